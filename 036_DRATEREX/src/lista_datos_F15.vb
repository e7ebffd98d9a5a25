''' <summary>
''' Holds one row of values keyed by idJugador and idEquipo, with the names nbJugador and nbEquipo
''' alongside. Most counts come in iNro/iPto pairs stored as Short, so each is limited to -32768 to
''' 32767. iMinPlayed, the Cabeza/PieIzq/PieDer counts, iPromedioGoles and iNroPartidosJugados are
''' Integer, so iPromedioGoles holds only whole numbers.
''' </summary>
Public Class lista_datos_F15
    Public Property nbJugador As String
    Public Property nbEquipo As String
    Public Property iNroGoles As Short
    Public Property iPtoGoles As Short
    Public Property iNroRemates As Short
    Public Property iPtoRemates As Short
    Public Property iNroAsistencias As Short
    Public Property iPtoAsistencias As Short
    Public Property iNroParadas As Short
    Public Property iPtoParadas As Short

    Public Property idEquipo As Integer
    Public Property idJugador As Integer
    Public Property iNroGolesPenalti As Short
    Public Property iPtoGolesPenalti As Short
    Public Property iNroGolesFalta As Short
    Public Property iPtoGolesFalta As Short
    Public Property iMinPlayed As Integer
    Public Property iNroGolesCabeza As Integer
    Public Property iNroGolesPieIzq As Integer
    Public Property iNroGolesPieDer As Integer
    Public Property iPromedioGoles As Integer
    Public Property iNroPartidosJugados As Integer
    Public Property iNroFaltas As Short
    Public Property iPtoFaltas As Short

End Class

''' <summary>
''' Has the same counts as lista_datos_F9_Eq_Graf, except that Posesion, iNroPar, iNroRemPost,
''' iNroRemBlo and iNroRemOff are absent. It is keyed additionally by idJugador and adds nbJugador,
''' numero and numeroMin. Every count is a Short, and no property holds logic.
''' </summary>
Public Class lista_datos_F9_Jug_Graf

    Public Property nbJugador As String
    Public Property numero As Short
    Public Property numeroMin As Short

    Public Property iNroGoles As Short
    Public Property iNroRem As Short
    Public Property iNroRemPor As Short
    Public Property iNroCentA As Short
    Public Property iNroFalR As Short
    Public Property iNroFalC As Short
    Public Property iNroFJ As Short
    Public Property iNroPases As Short
    Public Property iNroPasesOK As Short
    Public Property iNroRG As Short
    Public Property iNroRGOK As Short
    Public Property iNroBP As Short
    Public Property iNroBR As Short

    Public Property idEquipo As Integer
    Public Property nbEquipo As String
    Public Property idJugador As Integer
    Public Property idPartido As Integer
End Class

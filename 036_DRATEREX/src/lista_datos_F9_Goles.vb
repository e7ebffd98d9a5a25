''' <summary>
''' Carries one entry tied to idPartido, idEquipo and idJugador. idParte and iTipoGol are Strings,
''' while idParteGS and iTipoGolGS are Short.
''' </summary>
Public Class lista_datos_F9_Goles
    Public Property nbEquipo As String
    Public Property nbJugador As String
    Public Property idParte As String
    Public Property Minuto As Short
    Public Property iTipoGol As String
    Public Property idParteGS As Short
    Public Property iTipoGolGS As Short

    Public Property idEquipo As Integer
    Public Property idJugador As Integer
    Public Property idPartido As Integer
End Class

''' <summary>
''' Pairs idAccion (Short) and nbAccion (String) with the nbJugador, numero, numeroMin and
''' identifier fields also found in lista_datos_F9_Jug_Graf.
''' </summary>
Public Class lista_datos_F9_Stat
    Public Property nbJugador As String
    Public Property numero As Short
    Public Property numeroMin As Short
    Public Property idAccion As Short
    Public Property nbAccion As String

    Public Property idEquipo As Integer
    Public Property nbEquipo As String
    Public Property idJugador As Integer
    Public Property idPartido As Integer

End Class

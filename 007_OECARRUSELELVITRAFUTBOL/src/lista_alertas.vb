''' <summary>
''' Alerta del chequeo del carrusel (gol, cambio de estado) de un partido, con su resultado.
''' </summary>
Public Class lista_alertas
    Public Alerta As String
    Public Partido As String
    Public Resultado As String
End Class

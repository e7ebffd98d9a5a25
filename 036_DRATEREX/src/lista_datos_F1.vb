''' <summary>
''' Partido de un calendario (feed F1 de OMO o Garbeto): una fila por partido para las rejillas de
''' resultados. Las fechas van como "aaaa-mm-dd hh:mm:ss", así ordenar el texto ordena por hora.
''' </summary>
Public Class lista_datos_F1

    Property iFas As Short
    Property iJor As Short
    Property idPartido As Integer
    Property idLoc As Integer
    Property idVis As Integer
    Property EQUL As String
    Property EQUV As String
    Property RESL As String
    Property RESV As String
    Property FECHA As String
    Property HORA As String
    Property ESTADO As String
    Property GRUPO As String
    Property PARTIDO As String
    Property DIAMES As String
    Property DIAHORA As String
    Property DIAMESHORA As String
    Property DIAHORAABR As String
    Property Partido2 As String
    Property nbTV As String

End Class

''' <summary>
''' Partido de la próxima jornada: los mismos datos, con FECHA como nombre del día y la televisión.
''' </summary>
Public Class lista_datos_F1_PROX
    Inherits lista_datos_F1

End Class

''' <summary>
''' Cifra total de una acción en una jornada (goles, remates, faltas, tarjetas).
''' </summary>
Public Class lista_datos_Cifras

    Property idAccion As Short
    Property nbAccion As String
    Property iAccion As Short
    Property TOTAL As Integer
    Property MAX_TOTAL As Integer
    Property MAX_JOR As Short
    Property MIN_TOTAL As Integer
    Property MIN_JOR As Short

End Class

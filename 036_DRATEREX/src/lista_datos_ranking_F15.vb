' Holds one row as public auto-implemented properties with no behaviour, so the numeric fields
' default to 0 and the String fields to Nothing until the caller fills them.
Imports System.Data.SqlClient

Public Class lista_datos_ranking_F15
    Public Property nbTipo As String
    Public Property nbAccion As String
    Public Property puesto As Short
    Public Property JUG As String
    Public Property EQU As String
    Public Property TOT As Short
    Public Property PEN As Short
    Public Property ASI As Short
    Public Property FAL As Short
    Public Property PRO As Integer
    Public Property PAR_PJ As Integer
    ''' <summary>
    ''' PRO_PJ is a String while PRO and PAR_PJ are Integer, and since this class computes nothing,
    ''' PRO_PJ holds whatever text the caller sets.
    ''' </summary>
    Public Property PRO_PJ As String
    Public Property idTipo As Short
    Public Property idAccion As Short
    Public Property idJugador As Integer
End Class

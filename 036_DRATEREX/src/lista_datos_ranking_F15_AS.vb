' Holds one row as public auto-implemented properties without logic, with numeric fields
' defaulting to 0 and String fields to Nothing.
Imports System.Data.SqlClient


Public Class lista_datos_ranking_F15_AS
    Public Property nbTipo As String
    Public Property nbAccion As String
    Public Property puesto As Short
    Public Property idJugador As Integer
    Public Property JUG As String
    Public Property EQU As String
    Public Property TOT As Short
    Public Property PEN As Short
    Public Property FAL As Short
    Public Property PRO As Integer
    Public Property DER As Integer
    Public Property IZQ As Integer
    Public Property CAB As Integer
    ''' <summary>
    ''' puestoAS is a String alongside the Short puesto, and the class derives neither from the
    ''' other, so any agreement between them is up to the code that fills them.
    ''' </summary>
    Public Property puestoAS As String
    Public Property idTipo As Short
    Public Property idAccion As Short


End Class

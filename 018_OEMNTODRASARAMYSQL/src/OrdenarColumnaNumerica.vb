''' <summary>
''' Comparador de filas para DataGridView.Sort: ordena por el valor numérico de la columna.
''' </summary>
Public Class OrdenarColumnaNumerica
    Implements IComparer

    Private ordenSort As SortOrder
    Private iColumna As Integer

    Public Sub New(ByVal orden As SortOrder, ByVal columna As Integer)
        ordenSort = orden
        iColumna = columna
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim iResultado As Integer = Val(CType(x, DataGridViewRow).Cells(iColumna).Value & "").CompareTo(Val(CType(y, DataGridViewRow).Cells(iColumna).Value & ""))
        If ordenSort = SortOrder.Descending Then iResultado = -iResultado
        Return iResultado
    End Function

End Class

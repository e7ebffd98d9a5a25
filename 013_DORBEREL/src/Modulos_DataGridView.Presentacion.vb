''' <summary>
''' Resto de Modulos_DataGridView que usa la agencia.
''' </summary>
Partial Module Modulos_DataGridView

    ''' <summary>
    ''' En CellPainting: una celda igual a la de encima se pinta sin texto ni línea de separación,
    ''' así un valor repetido en filas seguidas se ve como una sola celda.
    ''' </summary>
    Public Sub Merge_DatagridView(ByVal dgv As DataGridView, ByVal e As DataGridViewCellPaintingEventArgs)
        If e.RowIndex < 1 OrElse e.ColumnIndex < 0 Then Exit Sub
        If Trim(CStr(If(IsDBNull(e.Value), "", e.Value))) = "" Then Exit Sub
        If Not Object.Equals(dgv.Item(e.ColumnIndex, e.RowIndex - 1).Value, e.Value) Then Exit Sub
        e.AdvancedBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None
        e.Paint(e.CellBounds, DataGridViewPaintParts.All And Not DataGridViewPaintParts.ContentForeground)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' bMax: la rejilla (gbGrid) ocupa todo el ancho del formulario tapando los datos (gbDatos); otra
    ''' pulsación la devuelve a su hueco a la izquierda de gbDatos.
    ''' </summary>
    Public Sub Maximizar_Minimizar_GroupBox(ByVal bMax As Boolean, ByVal frm As Form, ByVal gbGrid As GroupBox, ByVal gbDatos As GroupBox, ByVal dgv As DataGridView)
        If bMax AndAlso gbGrid.Right <= gbDatos.Left Then
            gbGrid.Width = frm.ClientSize.Width - gbGrid.Left * 2
            gbGrid.BringToFront()
        Else
            gbGrid.Width = gbDatos.Left - gbGrid.Left - 2
        End If
        dgv.Width = gbGrid.ClientSize.Width - dgv.Left * 2
    End Sub

End Module

Public Class frmCompeticiones_MNTO

    Private Sub frmCompeticiones_MNTO_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        'Tipos de clasificación: los conceptos de tipo 10, cuya descripción es el texto de ayuda
        Cargar_Conceptos_Combo(True, cb_idTipoClasificacion, 10, "nbConcepto", "", "-1")
    End Sub

    Public Sub Cambiar_de_Deporte()
        Cargar_Competiciones_DataGrid(dgvCompe, CodigoDeporte)
    End Sub

    Private Sub dgvCompe_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvCompe.CellClick
        If e.RowIndex < 0 Then Exit Sub
        'Se posiciona en el tipo de clasificación de la competición
        cb_idTipoClasificacion.SelectedIndex = -1
        For j As Short = 0 To cb_idTipoClasificacion.Items.Count - 1
            If cb_idTipoClasificacion.Items(j).indice = dgvCompe.Rows(e.RowIndex).Cells("idTipoClasificacion").Value Then
                cb_idTipoClasificacion.SelectedIndex = j
                Exit For
            End If
        Next
    End Sub

    Private Sub btnAyuda_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAyuda.Click
        Dim frmCom_AYU As New frmCompeticiones_AYUDA
        frmCom_AYU.ShowDialog()
    End Sub

End Class

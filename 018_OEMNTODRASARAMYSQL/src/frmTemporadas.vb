Public Class frmTemporadas

    Private Sub frmTemporadas_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Top = frmMenu.Top
        Left = frmMenu.Left
        Cargar_DataGrid(dgvMnto, "SELECT * FROM Temporadas")
    End Sub

End Class

Public Class frmListas

    Private Sub frmListas_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Top = frmMenu.Top
        Left = frmMenu.Left
        Cargar_DataGrid(dgvMnto, "SELECT * FROM Listas")
    End Sub

End Class

Public Class frmPresidentes

    Private Sub frmPresidentes_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Top = frmMenu.Top
        Left = frmMenu.Left
        Cargar_DataGrid(dgvMnto, "SELECT * FROM Presidentes")
    End Sub

End Class

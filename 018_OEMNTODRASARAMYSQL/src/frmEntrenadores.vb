Public Class frmEntrenadores

    Private Sub frmEntrenadores_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Top = frmMenu.Top
        Left = frmMenu.Left
        Cargar_DataGrid(dgvMnto, "SELECT * FROM Entrenadores")
    End Sub

End Class

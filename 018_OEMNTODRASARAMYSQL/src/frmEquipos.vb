Public Class frmEquipos

    Private Sub frmEquipos_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Top = frmMenu.Top
        Left = frmMenu.Left
        Cargar_DataGrid(dgvMnto, "SELECT * FROM Equipos")
    End Sub

End Class

Public Class frmSanciones

    Private Sub frmSanciones_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Top = frmMenu.Top
        Left = frmMenu.Left
        Cargar_DataGrid(dgvMnto, "SELECT * FROM Sanciones")
    End Sub

End Class

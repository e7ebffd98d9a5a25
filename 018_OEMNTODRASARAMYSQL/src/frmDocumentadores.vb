Public Class frmDocumentadores

    Private Sub frmDocumentadores_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Top = frmMenu.Top
        Left = frmMenu.Left
        Cargar_DataGrid(dgvMnto, "SELECT * FROM Documentadores")
    End Sub

End Class

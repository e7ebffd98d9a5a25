Public Class frmJugadores

    Private Sub frmJugadores_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Top = frmMenu.Top
        Left = frmMenu.Left
        Cargar_DataGrid(dgvMnto, "SELECT * FROM Jugadores")
    End Sub

End Class

Public Class frmMenuOtros

    Private Sub frmMenuOtros_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Top = frmMenu.Top
        Left = frmMenu.Left
    End Sub

End Class

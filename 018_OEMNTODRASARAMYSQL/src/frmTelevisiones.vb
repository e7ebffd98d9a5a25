Public Class frmTelevisiones

    Private Sub frmTelevisiones_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        'Se abre en la misma posición que el menú, con el mantenimiento como hijo
        Top = frmMenu.Top
        Left = frmMenu.Left
        Dim frmTV_MNTO As New frmTelevisiones_MNTO
        frmTV_MNTO.MdiParent = Me
        frmTV_MNTO.Show()
        frmTV_MNTO.Top = 0
        frmTV_MNTO.Left = 0
    End Sub

End Class

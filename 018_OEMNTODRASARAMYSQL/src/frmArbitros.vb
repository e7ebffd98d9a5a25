Public Class frmArbitros

    Private frmArb_MNTO As frmArbitros_MNTO

    Private Sub frmArbitros_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        'Se abre en la misma posición que el menú, con el mantenimiento como hijo
        Top = frmMenu.Top
        Left = frmMenu.Left
        frmArb_MNTO = New frmArbitros_MNTO
        frmArb_MNTO.MdiParent = Me
        frmArb_MNTO.Show()
        frmArb_MNTO.Top = 0
        frmArb_MNTO.Left = 0
        'Árbitros del deporte elegido en el menú
        Me.Text = "Á R B I T R O S   -   " & NombreDeporte
        frmArb_MNTO.Cambiar_de_Deporte()
    End Sub

End Class

''' <summary>
''' Lets the user pick between two modal forms, shown as a dialog centred over FrmMenu; each choice
''' disposes the opened form once it closes, then closes this chooser.
''' </summary>
Public Class FrmResultadosDirectos

    Private Sub FrmResultadosDirectos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Integer division keeps whole-pixel positions: with FrmMenu at Left 100 and Width 800,
        ' and this form 400 wide, Left becomes 100 + 400 \ 2 = 300.
        Me.Left = FrmMenu.Left + (FrmMenu.Width - Me.Width) \ 2
        Me.Top = FrmMenu.Top + (FrmMenu.Height - Me.Height) \ 2


    End Sub

    Private Sub btnResultados_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResultados.Click

        Dim objResultadosStats As New FrmResultadosStats

        objResultadosStats.ShowDialog()
        objResultadosStats.Dispose()
        ' ShowDialog blocks until the chosen form closes, so this chooser closes only after that.
        Me.Close()

    End Sub

    Private Sub btnDirecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDirecto.Click

        Dim objResultadosDirectos As New FrmDirectos
        objResultadosDirectos.ShowDialog()
        objResultadosDirectos.Dispose()
        Me.Close()

    End Sub

End Class

''' <summary>
''' Collects a free-text comment and records it as a play. ResetAccion runs on load, before any
''' input. Accept rejects blank text, then fills the shared sJugada with code 20, the trimmed text
''' and the current narration language. It then calls GrabarJugada and closes the form.
''' </summary>
Public Class FrmTweet
    Private Sub FrmTweet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CenterToParent()
        Me.Text = Mensajes(756)
        Me.GB1.Text = Mensajes(756)
        Me.BtnAceptar.Text = Mensajes(9)
        Me.BtnCancel.Text = Mensajes(42)
        ResetAccion()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        If Trim(TxtTexto.Text) = "" Then
            MsgBox(MensajesDeportes(109), MsgBoxStyle.Critical, Mensajes(14))
            Exit Sub
        End If

        sJugada.Hch = 20
        sJugada.Comentario = Trim(TxtTexto.Text)
        sJugada.JA1 = Trim(IdiomaNarracion)

        GrabarJugada()
        Me.Close()
    End Sub
End Class

''' <summary>
''' Dialog that records the entered text as an event of type EVENTO_TWITTER. Loading sets the
''' captions from Mensajes, hides Frame2 and sets idPeliculaSel to 0. Accept rejects blank text,
''' then calls LimpiarEvento(0), fills strEvento, saves it with GrabarOtroTiposJugada, calls
''' GenerarArhivosXml and SalvarCopiaPartido, and closes; Cancel only closes.
''' </summary>
Public Class FrmTwitt
    Dim bActivate As Boolean

    Private Sub FrmTwitt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CenterToParent()
        bActivate = False

        Me.Text = Mensajes(337)

        Frame1.Text = Mensajes(340)
        BtnAceptar.Text = Mensajes(9)
        BtnCancelar.Text = Mensajes(42)

        Frame2.Visible = False
        idPeliculaSel = 0
    End Sub

    Private Sub FrmTwitt_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If Not bActivate Then
            bActivate = True

        End If
    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click

        ' Trim makes text of only spaces count as empty, so it is rejected too.
        If Trim(TxtTwitt.Text) = "" Then
            MsgBox(Mensajes(338), MsgBoxStyle.Critical, Mensajes(14))

            Exit Sub
        End If

        LimpiarEvento(0)

        strEvento.iEv = EVENTO_TWITTER
        ' The stored comment is the trimmed text, not the raw box contents.
        strEvento.Comentario = Trim(TxtTwitt.Text)

        GrabarOtroTiposJugada(idPeliculaSel)

        GenerarArhivosXml()

        SalvarCopiaPartido()

        Close()

    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Close()
    End Sub
End Class

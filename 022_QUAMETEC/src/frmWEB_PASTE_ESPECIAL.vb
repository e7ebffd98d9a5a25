''' <summary>
''' Pegado especial de frmWEB_CARRERAS: el texto copiado de una web cuyas columnas vienen separadas por
''' espacios (no por tabuladores) se pega aquí, se retoca y al Aceptar pasa al grid de frmWEB_CIC, una
''' fila por línea. Escrito a partir de su llamada (frmWEB_CARRERAS.Controles.vb btnPegarEspecial).
''' </summary>
Public Class frmWEB_PASTE_ESPECIAL
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtTexto As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Both, .WordWrap = False,
                                                    .Left = 5, .Top = 5, .Width = 590, .Height = 350}
    Friend WithEvents btnAceptar As New Button With {.Text = "Aceptar", .Left = 420, .Top = 362, .Width = 85}
    Friend WithEvents btnCancelar As New Button With {.Text = "Cancelar", .Left = 510, .Top = 362, .Width = 85}

    Public Sub New()
        Me.Text = "PEGADO ESPECIAL"
        Me.ClientSize = New Size(600, 392)
        Me.Controls.AddRange(New Control() {txtTexto, btnAceptar, btnCancelar})
    End Sub

    Private Sub frmWEB_PASTE_ESPECIAL_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtTexto.Text = Clipboard.GetText()
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Pegar_Texto_en_Grid(frmWEB_CIC.dgv, txtTexto.Text, True, 0, New Char() {" "c, vbTab})
        Me.Close()
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub

End Class

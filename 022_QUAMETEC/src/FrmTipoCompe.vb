''' <summary>
''' Elección del tipo de competición de ciclismo en frmWEB: deja en iTipoCompeticion
''' TIPO_COMPETICION_CARRERAS o TIPO_COMPETICION_RANKINGS (0 si se cierra sin elegir). Escrito a partir
''' de su llamada (frmWEB.vb cbDep_SelectedIndexChanged).
''' </summary>
Public Class FrmTipoCompe
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnCarreras As New Button With {.Text = "CARRERAS", .Left = 10, .Top = 10, .Width = 130, .Height = 40}
    Friend WithEvents btnRankings As New Button With {.Text = "RANKINGS", .Left = 150, .Top = 10, .Width = 130, .Height = 40}

    Public Sub New()
        Me.Text = "TIPO DE COMPETICIÓN"
        Me.ClientSize = New Size(290, 60)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Controls.AddRange(New Control() {btnCarreras, btnRankings})
    End Sub

    Private Sub FrmTipoCompe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        iTipoCompeticion = 0
    End Sub

    Private Sub btnCarreras_Click(sender As Object, e As EventArgs) Handles btnCarreras.Click
        iTipoCompeticion = TIPO_COMPETICION_CARRERAS
        Me.Close()
    End Sub

    Private Sub btnRankings_Click(sender As Object, e As EventArgs) Handles btnRankings.Click
        iTipoCompeticion = TIPO_COMPETICION_RANKINGS
        Me.Close()
    End Sub

End Class

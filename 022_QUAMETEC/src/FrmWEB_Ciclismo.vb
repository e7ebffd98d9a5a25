''' <summary>
''' Ranking de ciclismo cargado desde web (frmWEB, deporte 9/109, tipo RANKINGS): hija MDI con la
''' jornada (txt_Jornada) del ranking cuya clasificación genera el botón XML de frmWEB. Escrita a partir
''' de sus llamadas (frmWEB.vb).
''' </summary>
Public Class FrmWEB_Ciclismo
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblJornada As New Label With {.Text = "Jornada", .Left = 10, .Top = 14, .Width = 60}
    Friend WithEvents txt_Jornada As New TextBox With {.Left = 75, .Top = 10, .Width = 60, .Text = "0"}

    Public Sub New()
        Me.Text = "RANKING CICLISMO"
        Me.ClientSize = New Size(300, 50)
        Me.Controls.Add(lblJornada)
        Me.Controls.Add(txt_Jornada)
    End Sub

End Class

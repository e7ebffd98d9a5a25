<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCalendario_COPIAR
    Inherits System.Windows.Forms.Form

    Friend WithEvents lbDestino As Label
    Friend WithEvents cbDestino As ComboBox
    Friend WithEvents btnAceptar As Button
    Friend WithEvents btnCancelar As Button

    Private Sub InitializeComponent()
        Me.lbDestino = New Label() With {.Text = "Duplicar el calendario en", .Location = New Point(8, 12), .AutoSize = True}
        Me.cbDestino = New ComboBox() With {.Name = "cbDestino", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(150, 8), .Width = 300}
        Me.btnAceptar = New Button() With {.Name = "btnAceptar", .Text = "Aceptar", .Location = New Point(282, 44), .Width = 80}
        Me.btnCancelar = New Button() With {.Name = "btnCancelar", .Text = "Cancelar", .Location = New Point(370, 44), .Width = 80, .DialogResult = DialogResult.Cancel}
        Me.Controls.AddRange(New Control() {Me.lbDestino, Me.cbDestino, Me.btnAceptar, Me.btnCancelar})
        Me.CancelButton = Me.btnCancelar
        Me.ClientSize = New Size(460, 76)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Name = "frmCalendario_COPIAR"
        Me.Text = "DUPLICAR CALENDARIO"
    End Sub

End Class

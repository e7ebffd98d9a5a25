<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmCalendario_Grupos
    Inherits System.Windows.Forms.Form

    Friend WithEvents lbGrupo As Label
    Friend WithEvents cbGrupo As ComboBox
    Friend WithEvents lbNuevo As Label
    Friend WithEvents txtNuevo As TextBox
    Friend WithEvents btnAceptar As Button
    Friend WithEvents btnCancelar As Button

    Private Sub InitializeComponent()
        Me.lbGrupo = New Label() With {.Text = "Grupo", .Location = New Point(8, 12), .AutoSize = True}
        Me.cbGrupo = New ComboBox() With {.Name = "cbGrupo", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(110, 8), .Width = 150}
        Me.lbNuevo = New Label() With {.Text = "Nuevo nombre", .Location = New Point(8, 42), .AutoSize = True}
        Me.txtNuevo = New TextBox() With {.Name = "txtNuevo", .Location = New Point(110, 38), .Width = 150}
        Me.btnAceptar = New Button() With {.Name = "btnAceptar", .Text = "Cambiar", .Location = New Point(92, 72), .Width = 80}
        Me.btnCancelar = New Button() With {.Name = "btnCancelar", .Text = "Cancelar", .Location = New Point(180, 72), .Width = 80, .DialogResult = DialogResult.Cancel}
        Me.Controls.AddRange(New Control() {Me.lbGrupo, Me.cbGrupo, Me.lbNuevo, Me.txtNuevo, Me.btnAceptar, Me.btnCancelar})
        Me.CancelButton = Me.btnCancelar
        Me.ClientSize = New Size(270, 104)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Name = "FrmCalendario_Grupos"
        Me.Text = "CAMBIAR NOMBRE DE GRUPO"
    End Sub

End Class

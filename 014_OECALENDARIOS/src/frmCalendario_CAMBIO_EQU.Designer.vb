<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCalendario_CAMBIO_EQU
    Inherits System.Windows.Forms.Form

    Friend WithEvents lbViejo As Label
    Friend WithEvents txtIdViejo As TextBox
    Friend WithEvents lbNbViejo As Label
    Friend WithEvents lbNuevo As Label
    Friend WithEvents txtIdNuevo As TextBox
    Friend WithEvents lbNbNuevo As Label
    Friend WithEvents btnAceptar As Button
    Friend WithEvents btnCancelar As Button

    Private Sub InitializeComponent()
        Me.lbViejo = New Label() With {.Text = "id Equipo a cambiar", .Location = New Point(8, 12), .AutoSize = True}
        Me.txtIdViejo = New TextBox() With {.Name = "txtIdViejo", .Location = New Point(130, 8), .Width = 70}
        Me.lbNbViejo = New Label() With {.Name = "lbNbViejo", .Location = New Point(210, 12), .AutoSize = True}
        Me.lbNuevo = New Label() With {.Text = "id Equipo nuevo", .Location = New Point(8, 42), .AutoSize = True}
        Me.txtIdNuevo = New TextBox() With {.Name = "txtIdNuevo", .Location = New Point(130, 38), .Width = 70}
        Me.lbNbNuevo = New Label() With {.Name = "lbNbNuevo", .Location = New Point(210, 42), .AutoSize = True}
        Me.btnAceptar = New Button() With {.Name = "btnAceptar", .Text = "Cambiar", .Location = New Point(252, 74), .Width = 80}
        Me.btnCancelar = New Button() With {.Name = "btnCancelar", .Text = "Cancelar", .Location = New Point(340, 74), .Width = 80, .DialogResult = DialogResult.Cancel}
        Me.Controls.AddRange(New Control() {Me.lbViejo, Me.txtIdViejo, Me.lbNbViejo, Me.lbNuevo, Me.txtIdNuevo, Me.lbNbNuevo, Me.btnAceptar, Me.btnCancelar})
        Me.CancelButton = Me.btnCancelar
        Me.ClientSize = New Size(430, 106)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Name = "frmCalendario_CAMBIO_EQU"
        Me.Text = "CAMBIAR UN EQUIPO POR OTRO EN EL CALENDARIO"
    End Sub

End Class

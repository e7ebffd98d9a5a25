<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCalendario_MODELOS
    Inherits System.Windows.Forms.Form

    Friend WithEvents lbEquipos As Label
    Friend WithEvents lbInicio As Label
    Friend WithEvents dtpInicio As DateTimePicker
    Friend WithEvents chkVuelta As CheckBox
    Friend WithEvents btnAceptar As Button
    Friend WithEvents btnCancelar As Button

    Private Sub InitializeComponent()
        Me.lbEquipos = New Label() With {.Location = New Point(8, 8), .AutoSize = True, .Font = New Font("Microsoft Sans Serif", 9.0!, FontStyle.Bold)}
        Me.lbInicio = New Label() With {.Text = "Primera jornada", .Location = New Point(8, 40), .AutoSize = True}
        Me.dtpInicio = New DateTimePicker() With {.Name = "dtpInicio", .Format = DateTimePickerFormat.Short, .Location = New Point(110, 36), .Width = 110}
        Me.chkVuelta = New CheckBox() With {.Name = "chkVuelta", .Text = "Ida y vuelta", .Location = New Point(240, 38), .AutoSize = True, .Checked = True}
        Me.btnAceptar = New Button() With {.Name = "btnAceptar", .Text = "Crear", .Location = New Point(172, 72), .Width = 80}
        Me.btnCancelar = New Button() With {.Name = "btnCancelar", .Text = "Cancelar", .Location = New Point(260, 72), .Width = 80, .DialogResult = DialogResult.Cancel}
        Me.Controls.AddRange(New Control() {Me.lbEquipos, Me.lbInicio, Me.dtpInicio, Me.chkVuelta, Me.btnAceptar, Me.btnCancelar})
        Me.CancelButton = Me.btnCancelar
        Me.ClientSize = New Size(350, 104)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Name = "frmCalendario_MODELOS"
        Me.Text = "CREAR CALENDARIO MODELO"
    End Sub

End Class

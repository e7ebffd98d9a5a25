<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCalendario_FECHAS
    Inherits System.Windows.Forms.Form

    Friend WithEvents lbTitulo As Label
    Friend WithEvents lbFecha As Label
    Friend WithEvents dtpFecha As DateTimePicker
    Friend WithEvents lbHora As Label
    Friend WithEvents txtHora As TextBox
    Friend WithEvents lbJornada As Label
    Friend WithEvents txtJornada As TextBox
    Friend WithEvents dgvCambio As DataGridView
    Friend WithEvents btnAceptar As Button
    Friend WithEvents btnCancelar As Button

    Private Sub InitializeComponent()
        Me.lbTitulo = New Label() With {.Location = New Point(8, 8), .AutoSize = True, .Font = New Font("Microsoft Sans Serif", 9.0!, FontStyle.Bold)}
        Me.lbFecha = New Label() With {.Text = "Fecha", .Location = New Point(8, 40), .AutoSize = True}
        Me.dtpFecha = New DateTimePicker() With {.Name = "dtpFecha", .Format = DateTimePickerFormat.Short, .Location = New Point(80, 36), .Width = 110}
        Me.lbHora = New Label() With {.Text = "Hora (HHMM)", .Location = New Point(200, 40), .AutoSize = True}
        Me.txtHora = New TextBox() With {.Name = "txtHora", .Location = New Point(280, 36), .Width = 50, .MaxLength = 4}
        Me.lbJornada = New Label() With {.Text = "Jornada", .Location = New Point(8, 70), .AutoSize = True}
        Me.txtJornada = New TextBox() With {.Name = "txtJornada", .Location = New Point(80, 66), .Width = 50}
        Me.dgvCambio = New DataGridView() With {.Name = "dgvCambio", .Location = New Point(8, 96), .Size = New Size(460, 250),
            .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .BackgroundColor = Color.White}
        Me.btnAceptar = New Button() With {.Name = "btnAceptar", .Text = "Aceptar", .Location = New Point(300, 356), .Width = 80}
        Me.btnCancelar = New Button() With {.Name = "btnCancelar", .Text = "Cancelar", .Location = New Point(388, 356), .Width = 80, .DialogResult = DialogResult.Cancel}
        Me.Controls.AddRange(New Control() {Me.lbTitulo, Me.lbFecha, Me.dtpFecha, Me.lbHora, Me.txtHora, Me.lbJornada, Me.txtJornada, Me.dgvCambio, Me.btnAceptar, Me.btnCancelar})
        Me.CancelButton = Me.btnCancelar
        Me.ClientSize = New Size(476, 388)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Name = "frmCalendario_FECHAS"
        Me.Text = "CAMBIOS EN EL CALENDARIO"
    End Sub

End Class

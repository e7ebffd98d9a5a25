<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCalendario_FECHAS_JORNADA
    Inherits System.Windows.Forms.Form

    Friend WithEvents lbTitulo As Label
    Friend WithEvents lbOrigen As Label
    Friend WithEvents cbOrigen As ComboBox
    Friend WithEvents lbFecha As Label
    Friend WithEvents dtpFecha As DateTimePicker
    Friend WithEvents lbHora As Label
    Friend WithEvents txtHora As TextBox
    Friend WithEvents btnAceptar As Button
    Friend WithEvents btnCancelar As Button

    Private Sub InitializeComponent()
        Me.lbTitulo = New Label() With {.Location = New Point(8, 8), .AutoSize = True, .Font = New Font("Microsoft Sans Serif", 9.0!, FontStyle.Bold)}
        Me.lbOrigen = New Label() With {.Location = New Point(8, 40), .AutoSize = True}
        Me.cbOrigen = New ComboBox() With {.Name = "cbOrigen", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(110, 36), .Width = 300}
        Me.lbFecha = New Label() With {.Text = "Fecha", .Location = New Point(8, 70), .AutoSize = True}
        Me.dtpFecha = New DateTimePicker() With {.Name = "dtpFecha", .Format = DateTimePickerFormat.Short, .Location = New Point(110, 66), .Width = 110}
        Me.lbHora = New Label() With {.Text = "Hora (HHMM)", .Location = New Point(230, 70), .AutoSize = True}
        Me.txtHora = New TextBox() With {.Name = "txtHora", .Location = New Point(310, 66), .Width = 50, .MaxLength = 4}
        Me.btnAceptar = New Button() With {.Name = "btnAceptar", .Text = "Aceptar", .Location = New Point(242, 104), .Width = 80}
        Me.btnCancelar = New Button() With {.Name = "btnCancelar", .Text = "Cancelar", .Location = New Point(330, 104), .Width = 80, .DialogResult = DialogResult.Cancel}
        Me.Controls.AddRange(New Control() {Me.lbTitulo, Me.lbOrigen, Me.cbOrigen, Me.lbFecha, Me.dtpFecha, Me.lbHora, Me.txtHora, Me.btnAceptar, Me.btnCancelar})
        Me.CancelButton = Me.btnCancelar
        Me.ClientSize = New Size(420, 136)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Name = "frmCalendario_FECHAS_JORNADA"
        Me.Text = "FECHAS POR JORNADA"
    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfiguracion
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblDato = New System.Windows.Forms.Label()
        Me.cbMaquinas = New System.Windows.Forms.ComboBox()
        Me.nudSegundos = New System.Windows.Forms.NumericUpDown()
        Me.dtpFecha = New System.Windows.Forms.DateTimePicker()
        Me.btnAceptar = New System.Windows.Forms.Button()
        CType(Me.nudSegundos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDato
        '
        Me.lblDato.AutoSize = True
        Me.lblDato.Location = New System.Drawing.Point(12, 15)
        Me.lblDato.Name = "lblDato"
        Me.lblDato.Size = New System.Drawing.Size(0, 13)
        Me.lblDato.TabIndex = 0
        '
        'cbMaquinas
        '
        Me.cbMaquinas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMaquinas.Location = New System.Drawing.Point(12, 36)
        Me.cbMaquinas.Name = "cbMaquinas"
        Me.cbMaquinas.Size = New System.Drawing.Size(260, 21)
        Me.cbMaquinas.TabIndex = 1
        '
        'nudSegundos
        '
        Me.nudSegundos.Location = New System.Drawing.Point(12, 36)
        Me.nudSegundos.Maximum = New Decimal(New Integer() {3600, 0, 0, 0})
        Me.nudSegundos.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudSegundos.Name = "nudSegundos"
        Me.nudSegundos.Size = New System.Drawing.Size(80, 20)
        Me.nudSegundos.TabIndex = 2
        Me.nudSegundos.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'dtpFecha
        '
        Me.dtpFecha.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFecha.Location = New System.Drawing.Point(12, 36)
        Me.dtpFecha.Name = "dtpFecha"
        Me.dtpFecha.Size = New System.Drawing.Size(120, 20)
        Me.dtpFecha.TabIndex = 3
        '
        'btnAceptar
        '
        Me.btnAceptar.Location = New System.Drawing.Point(197, 70)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(75, 23)
        Me.btnAceptar.TabIndex = 4
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'frmConfiguracion
        '
        Me.AcceptButton = Me.btnAceptar
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 105)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.dtpFecha)
        Me.Controls.Add(Me.nudSegundos)
        Me.Controls.Add(Me.cbMaquinas)
        Me.Controls.Add(Me.lblDato)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfiguracion"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "CONFIGURACIÓN"
        CType(Me.nudSegundos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDato As System.Windows.Forms.Label
    Friend WithEvents cbMaquinas As System.Windows.Forms.ComboBox
    Friend WithEvents nudSegundos As System.Windows.Forms.NumericUpDown
    Friend WithEvents dtpFecha As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
End Class

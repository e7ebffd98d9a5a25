<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLeyenda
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
        Me.lblResultado = New System.Windows.Forms.Label()
        Me.lblEstado = New System.Windows.Forms.Label()
        Me.lblSinComenzar = New System.Windows.Forms.Label()
        Me.lblSinElvitra = New System.Windows.Forms.Label()
        Me.lblManual = New System.Windows.Forms.Label()
        Me.lblDuplicada = New System.Windows.Forms.Label()
        Me.btnCerrar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblResultado
        '
        Me.lblResultado.BackColor = System.Drawing.Color.GreenYellow
        Me.lblResultado.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblResultado.ForeColor = System.Drawing.Color.Black
        Me.lblResultado.Location = New System.Drawing.Point(12, 12)
        Me.lblResultado.Name = "lblResultado"
        Me.lblResultado.Size = New System.Drawing.Size(300, 22)
        Me.lblResultado.TabIndex = 0
        Me.lblResultado.Text = "Cambio de resultado (columna R)"
        Me.lblResultado.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEstado
        '
        Me.lblEstado.BackColor = System.Drawing.Color.Yellow
        Me.lblEstado.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblEstado.ForeColor = System.Drawing.Color.Black
        Me.lblEstado.Location = New System.Drawing.Point(12, 40)
        Me.lblEstado.Name = "lblEstado"
        Me.lblEstado.Size = New System.Drawing.Size(300, 22)
        Me.lblEstado.TabIndex = 1
        Me.lblEstado.Text = "Cambio de estado (columna E)"
        Me.lblEstado.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSinComenzar
        '
        Me.lblSinComenzar.BackColor = System.Drawing.Color.Red
        Me.lblSinComenzar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSinComenzar.ForeColor = System.Drawing.Color.White
        Me.lblSinComenzar.Location = New System.Drawing.Point(12, 68)
        Me.lblSinComenzar.Name = "lblSinComenzar"
        Me.lblSinComenzar.Size = New System.Drawing.Size(300, 22)
        Me.lblSinComenzar.TabIndex = 2
        Me.lblSinComenzar.Text = "Partido que debería haber comenzado"
        Me.lblSinComenzar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSinElvitra
        '
        Me.lblSinElvitra.BackColor = System.Drawing.Color.White
        Me.lblSinElvitra.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSinElvitra.ForeColor = System.Drawing.Color.Blue
        Me.lblSinElvitra.Location = New System.Drawing.Point(12, 96)
        Me.lblSinElvitra.Name = "lblSinElvitra"
        Me.lblSinElvitra.Size = New System.Drawing.Size(300, 22)
        Me.lblSinElvitra.TabIndex = 3
        Me.lblSinElvitra.Text = "Partido sin id de Elvitra (no se actualiza)"
        Me.lblSinElvitra.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblManual
        '
        Me.lblManual.BackColor = System.Drawing.Color.Silver
        Me.lblManual.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblManual.ForeColor = System.Drawing.Color.Black
        Me.lblManual.Location = New System.Drawing.Point(12, 124)
        Me.lblManual.Name = "lblManual"
        Me.lblManual.Size = New System.Drawing.Size(300, 22)
        Me.lblManual.TabIndex = 4
        Me.lblManual.Text = "Partido modificado a mano (goles / tarjetas)"
        Me.lblManual.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDuplicada
        '
        Me.lblDuplicada.BackColor = System.Drawing.Color.Red
        Me.lblDuplicada.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDuplicada.ForeColor = System.Drawing.Color.White
        Me.lblDuplicada.Location = New System.Drawing.Point(12, 152)
        Me.lblDuplicada.Name = "lblDuplicada"
        Me.lblDuplicada.Size = New System.Drawing.Size(300, 22)
        Me.lblDuplicada.TabIndex = 5
        Me.lblDuplicada.Text = "Más de una jornada de la misma competición"
        Me.lblDuplicada.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCerrar
        '
        Me.btnCerrar.Location = New System.Drawing.Point(237, 186)
        Me.btnCerrar.Name = "btnCerrar"
        Me.btnCerrar.Size = New System.Drawing.Size(75, 23)
        Me.btnCerrar.TabIndex = 6
        Me.btnCerrar.Text = "Cerrar"
        Me.btnCerrar.UseVisualStyleBackColor = True
        '
        'frmLeyenda
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCerrar
        Me.ClientSize = New System.Drawing.Size(324, 221)
        Me.Controls.Add(Me.btnCerrar)
        Me.Controls.Add(Me.lblResultado)
        Me.Controls.Add(Me.lblEstado)
        Me.Controls.Add(Me.lblSinComenzar)
        Me.Controls.Add(Me.lblSinElvitra)
        Me.Controls.Add(Me.lblManual)
        Me.Controls.Add(Me.lblDuplicada)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLeyenda"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "LEYENDA DE COLORES"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblResultado As System.Windows.Forms.Label
    Friend WithEvents lblEstado As System.Windows.Forms.Label
    Friend WithEvents lblSinComenzar As System.Windows.Forms.Label
    Friend WithEvents lblSinElvitra As System.Windows.Forms.Label
    Friend WithEvents lblManual As System.Windows.Forms.Label
    Friend WithEvents lblDuplicada As System.Windows.Forms.Label
    Friend WithEvents btnCerrar As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStatsDescarga
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtTemporada = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbDep = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbPru = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbStats = New System.Windows.Forms.ComboBox()
        Me.btnDescargar = New System.Windows.Forms.Button()
        Me.btnSalir = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Temporada"
        '
        'TxtTemporada
        '
        Me.TxtTemporada.Location = New System.Drawing.Point(100, 12)
        Me.TxtTemporada.Name = "TxtTemporada"
        Me.TxtTemporada.Size = New System.Drawing.Size(80, 20)
        Me.TxtTemporada.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Deporte"
        '
        'cbDep
        '
        Me.cbDep.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDep.FormattingEnabled = True
        Me.cbDep.Location = New System.Drawing.Point(100, 42)
        Me.cbDep.Name = "cbDep"
        Me.cbDep.Size = New System.Drawing.Size(380, 21)
        Me.cbDep.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Prueba"
        '
        'cbPru
        '
        Me.cbPru.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPru.FormattingEnabled = True
        Me.cbPru.Location = New System.Drawing.Point(100, 72)
        Me.cbPru.Name = "cbPru"
        Me.cbPru.Size = New System.Drawing.Size(380, 21)
        Me.cbPru.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 105)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(82, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Deporte Stats"
        '
        'cbStats
        '
        Me.cbStats.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbStats.FormattingEnabled = True
        Me.cbStats.Location = New System.Drawing.Point(100, 102)
        Me.cbStats.Name = "cbStats"
        Me.cbStats.Size = New System.Drawing.Size(380, 21)
        Me.cbStats.TabIndex = 7
        '
        'btnDescargar
        '
        Me.btnDescargar.Location = New System.Drawing.Point(230, 140)
        Me.btnDescargar.Name = "btnDescargar"
        Me.btnDescargar.Size = New System.Drawing.Size(120, 30)
        Me.btnDescargar.TabIndex = 8
        Me.btnDescargar.Text = "Descargar"
        Me.btnDescargar.UseVisualStyleBackColor = True
        '
        'btnSalir
        '
        Me.btnSalir.Location = New System.Drawing.Point(360, 140)
        Me.btnSalir.Name = "btnSalir"
        Me.btnSalir.Size = New System.Drawing.Size(120, 30)
        Me.btnSalir.TabIndex = 9
        Me.btnSalir.Text = "Salir"
        Me.btnSalir.UseVisualStyleBackColor = True
        '
        'FrmStatsDescarga
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(495, 182)
        Me.Controls.Add(Me.btnSalir)
        Me.Controls.Add(Me.btnDescargar)
        Me.Controls.Add(Me.cbStats)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cbPru)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cbDep)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxtTemporada)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FrmStatsDescarga"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DESCARGA STATS"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtTemporada As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbDep As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbPru As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbStats As System.Windows.Forms.ComboBox
    Friend WithEvents btnDescargar As System.Windows.Forms.Button
    Friend WithEvents btnSalir As System.Windows.Forms.Button
End Class

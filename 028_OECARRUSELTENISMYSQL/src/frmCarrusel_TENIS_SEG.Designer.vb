<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCarrusel_TENIS_SEG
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
        Me.components = New System.ComponentModel.Container()
        Me.lbDTO = New System.Windows.Forms.Label()
        Me.dgvDTO = New System.Windows.Forms.DataGridView()
        Me.lbSC = New System.Windows.Forms.Label()
        Me.dgvSC = New System.Windows.Forms.DataGridView()
        Me.lbFIN = New System.Windows.Forms.Label()
        Me.dgvFIN = New System.Windows.Forms.DataGridView()
        Me.TimerSeguimiento = New System.Windows.Forms.Timer(Me.components)
        CType(Me.dgvDTO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvSC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvFIN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbDTO
        '
        Me.lbDTO.AutoSize = True
        Me.lbDTO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbDTO.Location = New System.Drawing.Point(6, 8)
        Me.lbDTO.Name = "lbDTO"
        Me.lbDTO.Text = "EN JUEGO"
        '
        'dgvDTO
        '
        Me.dgvDTO.BackgroundColor = System.Drawing.Color.White
        Me.dgvDTO.Location = New System.Drawing.Point(6, 26)
        Me.dgvDTO.Name = "dgvDTO"
        Me.dgvDTO.Size = New System.Drawing.Size(440, 660)
        Me.dgvDTO.TabIndex = 1
        '
        'lbSC
        '
        Me.lbSC.AutoSize = True
        Me.lbSC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbSC.Location = New System.Drawing.Point(458, 8)
        Me.lbSC.Name = "lbSC"
        Me.lbSC.Text = "SIN COMENZAR"
        '
        'dgvSC
        '
        Me.dgvSC.BackgroundColor = System.Drawing.Color.White
        Me.dgvSC.Location = New System.Drawing.Point(458, 26)
        Me.dgvSC.Name = "dgvSC"
        Me.dgvSC.Size = New System.Drawing.Size(440, 320)
        Me.dgvSC.TabIndex = 2
        '
        'lbFIN
        '
        Me.lbFIN.AutoSize = True
        Me.lbFIN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbFIN.Location = New System.Drawing.Point(458, 350)
        Me.lbFIN.Name = "lbFIN"
        Me.lbFIN.Text = "FINALIZADOS"
        '
        'dgvFIN
        '
        Me.dgvFIN.BackgroundColor = System.Drawing.Color.White
        Me.dgvFIN.Location = New System.Drawing.Point(458, 368)
        Me.dgvFIN.Name = "dgvFIN"
        Me.dgvFIN.Size = New System.Drawing.Size(440, 318)
        Me.dgvFIN.TabIndex = 3
        '
        'TimerSeguimiento
        '
        Me.TimerSeguimiento.Interval = 60000
        '
        'frmCarrusel_TENIS_SEG
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(908, 694)
        Me.Controls.Add(Me.lbDTO)
        Me.Controls.Add(Me.dgvDTO)
        Me.Controls.Add(Me.lbSC)
        Me.Controls.Add(Me.dgvSC)
        Me.Controls.Add(Me.lbFIN)
        Me.Controls.Add(Me.dgvFIN)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmCarrusel_TENIS_SEG"
        Me.Text = "frmCarrusel_SEG"
        CType(Me.dgvDTO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvSC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvFIN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbDTO As System.Windows.Forms.Label
    Friend WithEvents dgvDTO As System.Windows.Forms.DataGridView
    Friend WithEvents lbSC As System.Windows.Forms.Label
    Friend WithEvents dgvSC As System.Windows.Forms.DataGridView
    Friend WithEvents lbFIN As System.Windows.Forms.Label
    Friend WithEvents dgvFIN As System.Windows.Forms.DataGridView
    Friend WithEvents TimerSeguimiento As System.Windows.Forms.Timer
End Class

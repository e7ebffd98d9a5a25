<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenuWelrodorLio
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenuWelrodorLio))
        Me.StatusStripCAL = New System.Windows.Forms.StatusStrip()
        Me.StatusStripCAL1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL1_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btn_Española_CON = New System.Windows.Forms.Button()
        Me.btn_Española_SIN = New System.Windows.Forms.Button()
        Me.btn_Extranjeras = New System.Windows.Forms.Button()
        Me.btnVarios = New System.Windows.Forms.Button()
        Me.btn_Partidos = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btn_Española_1y2D = New System.Windows.Forms.Button()
        Me.btn_Española_1D = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnCalendario = New System.Windows.Forms.Button()
        Me.lbFecha = New System.Windows.Forms.Label()
        Me.StatusStripCAL.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStripCAL
        '
        Me.StatusStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripCAL1, Me.StatusStripCAL1_TEXT, Me.StatusStripCAL2, Me.StatusStripCAL2_TEXT, Me.StatusStripCAL4})
        Me.StatusStripCAL.Location = New System.Drawing.Point(0, 704)
        Me.StatusStripCAL.Name = "StatusStripCAL"
        Me.StatusStripCAL.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStripCAL.Size = New System.Drawing.Size(914, 22)
        Me.StatusStripCAL.TabIndex = 74
        Me.StatusStripCAL.Text = "StatusStrip1"
        '
        'StatusStripCAL1
        '
        Me.StatusStripCAL1.AutoSize = False
        Me.StatusStripCAL1.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.StatusStripCAL1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL1.ForeColor = System.Drawing.Color.Gray
        Me.StatusStripCAL1.Image = CType(resources.GetObject("StatusStripCAL1.Image"), System.Drawing.Image)
        Me.StatusStripCAL1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusStripCAL1.Name = "StatusStripCAL1"
        Me.StatusStripCAL1.Size = New System.Drawing.Size(120, 17)
        Me.StatusStripCAL1.Text = "Servidor MySQL"
        Me.StatusStripCAL1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL1_TEXT
        '
        Me.StatusStripCAL1_TEXT.AutoSize = False
        Me.StatusStripCAL1_TEXT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL1_TEXT.Name = "StatusStripCAL1_TEXT"
        Me.StatusStripCAL1_TEXT.Size = New System.Drawing.Size(110, 17)
        Me.StatusStripCAL1_TEXT.Text = "SERVER_MYSQL"
        Me.StatusStripCAL1_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL2
        '
        Me.StatusStripCAL2.AutoSize = False
        Me.StatusStripCAL2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.StatusStripCAL2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL2.ForeColor = System.Drawing.Color.Gray
        Me.StatusStripCAL2.Image = CType(resources.GetObject("StatusStripCAL2.Image"), System.Drawing.Image)
        Me.StatusStripCAL2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusStripCAL2.Name = "StatusStripCAL2"
        Me.StatusStripCAL2.Size = New System.Drawing.Size(110, 17)
        Me.StatusStripCAL2.Text = "Servidor GARBETO"
        Me.StatusStripCAL2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL2_TEXT
        '
        Me.StatusStripCAL2_TEXT.AutoSize = False
        Me.StatusStripCAL2_TEXT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL2_TEXT.Name = "StatusStripCAL2_TEXT"
        Me.StatusStripCAL2_TEXT.Size = New System.Drawing.Size(400, 17)
        Me.StatusStripCAL2_TEXT.Text = "SERVER_GARBETO"
        Me.StatusStripCAL2_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL4
        '
        Me.StatusStripCAL4.AutoSize = False
        Me.StatusStripCAL4.Name = "StatusStripCAL4"
        Me.StatusStripCAL4.Size = New System.Drawing.Size(100, 17)
        Me.StatusStripCAL4.Text = "versión 2014.12.11"
        Me.StatusStripCAL4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btn_Española_CON
        '
        Me.btn_Española_CON.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Española_CON.ForeColor = System.Drawing.Color.Gray
        Me.btn_Española_CON.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Española_CON.Location = New System.Drawing.Point(10, 29)
        Me.btn_Española_CON.Name = "btn_Española_CON"
        Me.btn_Española_CON.Size = New System.Drawing.Size(415, 75)
        Me.btn_Española_CON.TabIndex = 79
        Me.btn_Española_CON.Text = "GRÁFICO EL PAÍS 1ª, 2ª y 2ª B"
        Me.btn_Española_CON.UseVisualStyleBackColor = True
        '
        'btn_Española_SIN
        '
        Me.btn_Española_SIN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Española_SIN.ForeColor = System.Drawing.Color.Gray
        Me.btn_Española_SIN.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Española_SIN.Location = New System.Drawing.Point(10, 297)
        Me.btn_Española_SIN.Name = "btn_Española_SIN"
        Me.btn_Española_SIN.Size = New System.Drawing.Size(415, 75)
        Me.btn_Española_SIN.TabIndex = 80
        Me.btn_Española_SIN.Text = "GRÁFICO EL PAÍS 1ª, 2ª sin 2ª B"
        Me.btn_Española_SIN.UseVisualStyleBackColor = True
        '
        'btn_Extranjeras
        '
        Me.btn_Extranjeras.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Extranjeras.ForeColor = System.Drawing.Color.Gray
        Me.btn_Extranjeras.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Extranjeras.Location = New System.Drawing.Point(10, 157)
        Me.btn_Extranjeras.Name = "btn_Extranjeras"
        Me.btn_Extranjeras.Size = New System.Drawing.Size(415, 75)
        Me.btn_Extranjeras.TabIndex = 81
        Me.btn_Extranjeras.Text = "GRÁFICO EL PAÍS LÍGAS EXTRANJERAS"
        Me.btn_Extranjeras.UseVisualStyleBackColor = True
        '
        'btnVarios
        '
        Me.btnVarios.Location = New System.Drawing.Point(12, 658)
        Me.btnVarios.Name = "btnVarios"
        Me.btnVarios.Size = New System.Drawing.Size(254, 33)
        Me.btnVarios.TabIndex = 82
        Me.btnVarios.Text = "Varios"
        Me.btnVarios.UseVisualStyleBackColor = True
        Me.btnVarios.Visible = False
        '
        'btn_Partidos
        '
        Me.btn_Partidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Partidos.ForeColor = System.Drawing.Color.Gray
        Me.btn_Partidos.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Partidos.Location = New System.Drawing.Point(256, 542)
        Me.btn_Partidos.Name = "btn_Partidos"
        Me.btn_Partidos.Size = New System.Drawing.Size(415, 75)
        Me.btn_Partidos.TabIndex = 83
        Me.btn_Partidos.Text = "GRÁFICOS DE PARTIDO"
        Me.btn_Partidos.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Mistral", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(21, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(877, 67)
        Me.Label1.TabIndex = 84
        Me.Label1.Text = "G R Á F I C O S   EL   P A Í S"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_Española_1y2D
        '
        Me.btn_Española_1y2D.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Española_1y2D.ForeColor = System.Drawing.Color.Gray
        Me.btn_Española_1y2D.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Española_1y2D.Location = New System.Drawing.Point(8, 229)
        Me.btn_Española_1y2D.Name = "btn_Española_1y2D"
        Me.btn_Española_1y2D.Size = New System.Drawing.Size(415, 75)
        Me.btn_Española_1y2D.TabIndex = 87
        Me.btn_Española_1y2D.Text = "GRÁFICO EL PAÍS 1ª  y  2ª   DIVISIÓN"
        Me.btn_Española_1y2D.UseVisualStyleBackColor = True
        '
        'btn_Española_1D
        '
        Me.btn_Española_1D.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Española_1D.ForeColor = System.Drawing.Color.Gray
        Me.btn_Española_1D.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Española_1D.Location = New System.Drawing.Point(8, 93)
        Me.btn_Española_1D.Name = "btn_Española_1D"
        Me.btn_Española_1D.Size = New System.Drawing.Size(415, 75)
        Me.btn_Española_1D.TabIndex = 86
        Me.btn_Española_1D.Text = "GRÁFICO EL PAÍS 1ª DIVISIÓN"
        Me.btn_Española_1D.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.btn_Española_1y2D)
        Me.GroupBox1.Controls.Add(Me.btn_Española_1D)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 122)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(435, 393)
        Me.GroupBox1.TabIndex = 88
        Me.GroupBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Yellow
        Me.Label2.Location = New System.Drawing.Point(8, -4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(180, 20)
        Me.Label2.TabIndex = 90
        Me.Label2.Text = "VIERNES y SÁBADO"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.btn_Extranjeras)
        Me.GroupBox2.Controls.Add(Me.btn_Española_SIN)
        Me.GroupBox2.Controls.Add(Me.btn_Española_CON)
        Me.GroupBox2.Location = New System.Drawing.Point(475, 122)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(435, 393)
        Me.GroupBox2.TabIndex = 89
        Me.GroupBox2.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Yellow
        Me.Label3.Location = New System.Drawing.Point(17, -4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(94, 20)
        Me.Label3.TabIndex = 91
        Me.Label3.Text = "DOMINGO"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCalendario
        '
        Me.btnCalendario.Image = CType(resources.GetObject("btnCalendario.Image"), System.Drawing.Image)
        Me.btnCalendario.Location = New System.Drawing.Point(825, 633)
        Me.btnCalendario.Name = "btnCalendario"
        Me.btnCalendario.Size = New System.Drawing.Size(73, 58)
        Me.btnCalendario.TabIndex = 90
        Me.btnCalendario.UseVisualStyleBackColor = True
        '
        'lbFecha
        '
        Me.lbFecha.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFecha.ForeColor = System.Drawing.Color.White
        Me.lbFecha.Location = New System.Drawing.Point(21, 83)
        Me.lbFecha.Name = "lbFecha"
        Me.lbFecha.Size = New System.Drawing.Size(877, 26)
        Me.lbFecha.TabIndex = 85
        Me.lbFecha.Text = "Fecha del Gráfico"
        Me.lbFecha.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmMenuWelrodorLio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.btnCalendario)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lbFecha)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btn_Partidos)
        Me.Controls.Add(Me.btnVarios)
        Me.Controls.Add(Me.StatusStripCAL)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMenuWelrodorLio"
        Me.ShowInTaskbar = False
        Me.Text = "G R Á F I C O S"
        Me.StatusStripCAL.ResumeLayout(False)
        Me.StatusStripCAL.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStripCAL As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStripCAL1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL1_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btn_Española_CON As System.Windows.Forms.Button
    Friend WithEvents btn_Española_SIN As System.Windows.Forms.Button
    Friend WithEvents btn_Extranjeras As System.Windows.Forms.Button
    Friend WithEvents btnVarios As System.Windows.Forms.Button
    Friend WithEvents btn_Partidos As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_Española_1y2D As System.Windows.Forms.Button
    Friend WithEvents btn_Española_1D As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnCalendario As System.Windows.Forms.Button
    Friend WithEvents lbFecha As System.Windows.Forms.Label

End Class

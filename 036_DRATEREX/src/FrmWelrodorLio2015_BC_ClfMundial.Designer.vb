<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmWelrodorLio2015_BC_ClfMundial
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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmWelrodorLio2015_BC_ClfMundial))
        Me.dgvPRO = New System.Windows.Forms.DataGridView()
        Me.txt_JorProx = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_nbCompe = New System.Windows.Forms.TextBox()
        Me.txt_FasCLF = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ChkActPlantilla = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CbGrupos = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dgvRES = New System.Windows.Forms.DataGridView()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_Jor = New System.Windows.Forms.TextBox()
        Me.txt_Com = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF = New System.Windows.Forms.TextBox()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.dgvCLF = New System.Windows.Forms.DataGridView()
        Me.cbDep = New System.Windows.Forms.ToolStripComboBox()
        Me.chkCom = New DRATEREX.ToolStripCheckBox()
        Me.lblDep = New System.Windows.Forms.ToolStripLabel()
        Me.lblCom = New System.Windows.Forms.ToolStripLabel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbCom = New System.Windows.Forms.ToolStripComboBox()
        Me.btn_Generar_Grafico = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.GroupBoxRES = New System.Windows.Forms.GroupBox()
        Me.btn_Cargar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripGRA = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        CType(Me.dgvPRO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.dgvRES, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBoxRES.SuspendLayout()
        Me.ToolStripGRA.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvPRO
        '
        Me.dgvPRO.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPRO.Location = New System.Drawing.Point(6, 35)
        Me.dgvPRO.Name = "dgvPRO"
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvPRO.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvPRO.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvPRO.Size = New System.Drawing.Size(317, 260)
        Me.dgvPRO.TabIndex = 3
        '
        'txt_JorProx
        '
        Me.txt_JorProx.Location = New System.Drawing.Point(256, 9)
        Me.txt_JorProx.Name = "txt_JorProx"
        Me.txt_JorProx.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorProx.TabIndex = 37
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(198, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "Jornada"
        '
        'txt_nbCompe
        '
        Me.txt_nbCompe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbCompe.Location = New System.Drawing.Point(98, 9)
        Me.txt_nbCompe.Name = "txt_nbCompe"
        Me.txt_nbCompe.Size = New System.Drawing.Size(276, 21)
        Me.txt_nbCompe.TabIndex = 79
        '
        'txt_FasCLF
        '
        Me.txt_FasCLF.Location = New System.Drawing.Point(363, 176)
        Me.txt_FasCLF.Name = "txt_FasCLF"
        Me.txt_FasCLF.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF.TabIndex = 97
        Me.txt_FasCLF.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ChkActPlantilla)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.CbGrupos)
        Me.GroupBox4.Controls.Add(Me.txt_nbCompe)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 37)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(941, 36)
        Me.GroupBox4.TabIndex = 99
        Me.GroupBox4.TabStop = False
        '
        'ChkActPlantilla
        '
        Me.ChkActPlantilla.AutoSize = True
        Me.ChkActPlantilla.Checked = True
        Me.ChkActPlantilla.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkActPlantilla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkActPlantilla.Location = New System.Drawing.Point(728, 13)
        Me.ChkActPlantilla.Name = "ChkActPlantilla"
        Me.ChkActPlantilla.Size = New System.Drawing.Size(203, 17)
        Me.ChkActPlantilla.TabIndex = 108
        Me.ChkActPlantilla.Text = "Actualizar plantillas de gráficos"
        Me.ChkActPlantilla.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(380, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 15)
        Me.Label4.TabIndex = 81
        Me.Label4.Text = "Elige Grupo"
        '
        'CbGrupos
        '
        Me.CbGrupos.FormattingEnabled = True
        Me.CbGrupos.Location = New System.Drawing.Point(478, 9)
        Me.CbGrupos.Name = "CbGrupos"
        Me.CbGrupos.Size = New System.Drawing.Size(144, 21)
        Me.CbGrupos.TabIndex = 80
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(5, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 15)
        Me.Label3.TabIndex = 78
        Me.Label3.Text = "Competición"
        '
        'dgvRES
        '
        Me.dgvRES.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES.Location = New System.Drawing.Point(6, 31)
        Me.dgvRES.Name = "dgvRES"
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvRES.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvRES.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvRES.Size = New System.Drawing.Size(317, 316)
        Me.dgvRES.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(190, 13)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "Jornada"
        '
        'txt_Jor
        '
        Me.txt_Jor.Location = New System.Drawing.Point(244, 10)
        Me.txt_Jor.Name = "txt_Jor"
        Me.txt_Jor.Size = New System.Drawing.Size(35, 20)
        Me.txt_Jor.TabIndex = 37
        '
        'txt_Com
        '
        Me.txt_Com.Location = New System.Drawing.Point(254, 176)
        Me.txt_Com.Name = "txt_Com"
        Me.txt_Com.Size = New System.Drawing.Size(35, 20)
        Me.txt_Com.TabIndex = 94
        Me.txt_Com.Visible = False
        '
        'txt_JorCLF
        '
        Me.txt_JorCLF.Location = New System.Drawing.Point(305, 176)
        Me.txt_JorCLF.Name = "txt_JorCLF"
        Me.txt_JorCLF.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF.TabIndex = 93
        Me.txt_JorCLF.Visible = False
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 39)
        '
        'dgvCLF
        '
        Me.dgvCLF.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF.Location = New System.Drawing.Point(154, 80)
        Me.dgvCLF.Name = "dgvCLF"
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCLF.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvCLF.Size = New System.Drawing.Size(426, 649)
        Me.dgvCLF.TabIndex = 92
        '
        'cbDep
        '
        Me.cbDep.Name = "cbDep"
        Me.cbDep.Size = New System.Drawing.Size(150, 39)
        '
        'chkCom
        '
        Me.chkCom.BackColor = System.Drawing.Color.Transparent
        Me.chkCom.Checked = False
        Me.chkCom.Name = "chkCom"
        Me.chkCom.Size = New System.Drawing.Size(15, 36)
        Me.chkCom.ToolStripCheckBoxEnabled = True
        '
        'lblDep
        '
        Me.lblDep.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDep.ForeColor = System.Drawing.Color.Gray
        Me.lblDep.Name = "lblDep"
        Me.lblDep.Size = New System.Drawing.Size(54, 36)
        Me.lblDep.Text = "Deporte"
        '
        'lblCom
        '
        Me.lblCom.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCom.ForeColor = System.Drawing.Color.Gray
        Me.lblCom.Name = "lblCom"
        Me.lblCom.Size = New System.Drawing.Size(77, 36)
        Me.lblCom.Text = "Competición"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dgvPRO)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txt_JorProx)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(606, 434)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(333, 311)
        Me.GroupBox1.TabIndex = 96
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "PRÓXIMOS PARTIDOS"
        '
        'cbCom
        '
        Me.cbCom.Name = "cbCom"
        Me.cbCom.Size = New System.Drawing.Size(250, 39)
        '
        'btn_Generar_Grafico
        '
        Me.btn_Generar_Grafico.AutoSize = False
        Me.btn_Generar_Grafico.Enabled = False
        Me.btn_Generar_Grafico.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Generar_Grafico.ForeColor = System.Drawing.Color.Blue
        Me.btn_Generar_Grafico.Image = CType(resources.GetObject("btn_Generar_Grafico.Image"), System.Drawing.Image)
        Me.btn_Generar_Grafico.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Generar_Grafico.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_Generar_Grafico.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Generar_Grafico.Name = "btn_Generar_Grafico"
        Me.btn_Generar_Grafico.Size = New System.Drawing.Size(170, 36)
        Me.btn_Generar_Grafico.Text = "Generar Gráfico"
        Me.btn_Generar_Grafico.ToolTipText = "1ª, 2ª y 2ª B. GOLEADORES, QUINIELA, RECORDS Y ESTADÍSTICAS"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'GroupBoxRES
        '
        Me.GroupBoxRES.Controls.Add(Me.dgvRES)
        Me.GroupBoxRES.Controls.Add(Me.Label5)
        Me.GroupBoxRES.Controls.Add(Me.txt_Jor)
        Me.GroupBoxRES.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxRES.Location = New System.Drawing.Point(606, 73)
        Me.GroupBoxRES.Name = "GroupBoxRES"
        Me.GroupBoxRES.Size = New System.Drawing.Size(333, 351)
        Me.GroupBoxRES.TabIndex = 95
        Me.GroupBoxRES.TabStop = False
        Me.GroupBoxRES.Text = "RESULTADOS"
        '
        'btn_Cargar
        '
        Me.btn_Cargar.AutoSize = False
        Me.btn_Cargar.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Cargar.ForeColor = System.Drawing.Color.Blue
        Me.btn_Cargar.Image = CType(resources.GetObject("btn_Cargar.Image"), System.Drawing.Image)
        Me.btn_Cargar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Cargar.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_Cargar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Cargar.Name = "btn_Cargar"
        Me.btn_Cargar.Size = New System.Drawing.Size(170, 36)
        Me.btn_Cargar.Text = "Cargar Datos"
        '
        'ToolStripGRA
        '
        Me.ToolStripGRA.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblDep, Me.cbDep, Me.ToolStripSeparator5, Me.chkCom, Me.lblCom, Me.cbCom, Me.ToolStripSeparator6, Me.btn_Cargar, Me.ToolStripSeparator2, Me.btn_Generar_Grafico, Me.ToolStripSeparator3})
        Me.ToolStripGRA.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripGRA.Name = "ToolStripGRA"
        Me.ToolStripGRA.Size = New System.Drawing.Size(949, 39)
        Me.ToolStripGRA.TabIndex = 91
        Me.ToolStripGRA.Text = "ToolStrip1"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 39)
        '
        'FrmWelrodorLio2015_BC_ClfMundial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(949, 800)
        Me.Controls.Add(Me.txt_FasCLF)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.txt_Com)
        Me.Controls.Add(Me.txt_JorCLF)
        Me.Controls.Add(Me.dgvCLF)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBoxRES)
        Me.Controls.Add(Me.ToolStripGRA)
        Me.Name = "FrmWelrodorLio2015_BC_ClfMundial"
        Me.Text = "Graficos equipos"
        CType(Me.dgvPRO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.dgvRES, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBoxRES.ResumeLayout(False)
        Me.GroupBoxRES.PerformLayout()
        Me.ToolStripGRA.ResumeLayout(False)
        Me.ToolStripGRA.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents dgvPRO As DataGridView
    Friend WithEvents txt_JorProx As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txt_nbCompe As TextBox
    Friend WithEvents txt_FasCLF As TextBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents dgvRES As DataGridView
    Friend WithEvents Label5 As Label
    Friend WithEvents txt_Jor As TextBox
    Friend WithEvents txt_Com As TextBox
    Friend WithEvents txt_JorCLF As TextBox
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents dgvCLF As DataGridView
    Friend WithEvents cbDep As ToolStripComboBox
    Friend WithEvents chkCom As ToolStripCheckBox
    Friend WithEvents lblDep As ToolStripLabel
    Friend WithEvents lblCom As ToolStripLabel
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents cbCom As ToolStripComboBox
    Friend WithEvents btn_Generar_Grafico As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents GroupBoxRES As GroupBox
    Friend WithEvents btn_Cargar As ToolStripButton
    Friend WithEvents ToolStripGRA As ToolStrip
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents Label4 As Label
    Friend WithEvents CbGrupos As ComboBox
    Friend WithEvents ChkActPlantilla As CheckBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWelrodorLio2015_Eurocopa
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

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWelrodorLio2015_Eurocopa))
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.txt_FasCLF = New System.Windows.Forms.TextBox()
        Me.dgvCLF = New System.Windows.Forms.DataGridView()
        Me.dgvPRO = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txt_JorProx = New System.Windows.Forms.TextBox()
        Me.btn_Pro = New System.Windows.Forms.Button()
        Me.btn_Carpeta = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ChkActPlantilla = New System.Windows.Forms.CheckBox()
        Me.txt_nbCompe = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txt_Plantilla = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnGrupos = New System.Windows.Forms.Button()
        Me.lstGrupos = New System.Windows.Forms.CheckedListBox()
        Me.lstLog = New System.Windows.Forms.ListBox()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.dgvRES = New System.Windows.Forms.DataGridView()
        Me.GroupBoxRES = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_Jor = New System.Windows.Forms.TextBox()
        Me.btn_Res = New System.Windows.Forms.Button()
        Me.txt_JorCLF = New System.Windows.Forms.TextBox()
        Me.txt_Com = New System.Windows.Forms.TextBox()
        Me.ToolStripGRA = New System.Windows.Forms.ToolStrip()
        Me.txt_idCompeElvitra = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.txt_idSeasonElvitra = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Cargar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Generar_Grafico = New System.Windows.Forms.ToolStripButton()
        CType(Me.dgvCLF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPRO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.dgvRES, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxRES.SuspendLayout()
        Me.ToolStripGRA.SuspendLayout()
        Me.SuspendLayout()
        '
        'txt_FasCLF
        '
        Me.txt_FasCLF.Location = New System.Drawing.Point(349, 223)
        Me.txt_FasCLF.Name = "txt_FasCLF"
        Me.txt_FasCLF.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF.TabIndex = 91
        Me.txt_FasCLF.Visible = False
        '
        'dgvCLF
        '
        Me.dgvCLF.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF.Location = New System.Drawing.Point(157, 83)
        Me.dgvCLF.Name = "dgvCLF"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCLF.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvCLF.Size = New System.Drawing.Size(426, 649)
        Me.dgvCLF.TabIndex = 84
        '
        'dgvPRO
        '
        Me.dgvPRO.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPRO.Location = New System.Drawing.Point(6, 31)
        Me.dgvPRO.Name = "dgvPRO"
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvPRO.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvPRO.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvPRO.Size = New System.Drawing.Size(327, 316)
        Me.dgvPRO.TabIndex = 3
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
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dgvPRO)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txt_JorProx)
        Me.GroupBox1.Controls.Add(Me.btn_Pro)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(609, 437)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(333, 351)
        Me.GroupBox1.TabIndex = 90
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "PRÓXIMA JORNADA"
        '
        'txt_JorProx
        '
        Me.txt_JorProx.Location = New System.Drawing.Point(256, 9)
        Me.txt_JorProx.Name = "txt_JorProx"
        Me.txt_JorProx.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorProx.TabIndex = 37
        '
        'btn_Pro
        '
        Me.btn_Pro.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Pro.Location = New System.Drawing.Point(297, 11)
        Me.btn_Pro.Name = "btn_Pro"
        Me.btn_Pro.Size = New System.Drawing.Size(33, 18)
        Me.btn_Pro.TabIndex = 54
        Me.btn_Pro.Text = ">>"
        Me.btn_Pro.UseVisualStyleBackColor = True
        '
        'btn_Carpeta
        '
        Me.btn_Carpeta.Image = CType(resources.GetObject("btn_Carpeta.Image"), System.Drawing.Image)
        Me.btn_Carpeta.Location = New System.Drawing.Point(898, 9)
        Me.btn_Carpeta.Name = "btn_Carpeta"
        Me.btn_Carpeta.Size = New System.Drawing.Size(24, 24)
        Me.btn_Carpeta.TabIndex = 80
        Me.btn_Carpeta.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ChkActPlantilla)
        Me.GroupBox4.Controls.Add(Me.txt_nbCompe)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Location = New System.Drawing.Point(1, 36)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(941, 36)
        Me.GroupBox4.TabIndex = 94
        Me.GroupBox4.TabStop = False
        '
        'ChkActPlantilla
        '
        Me.ChkActPlantilla.AutoSize = True
        Me.ChkActPlantilla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkActPlantilla.Location = New System.Drawing.Point(732, 13)
        Me.ChkActPlantilla.Name = "ChkActPlantilla"
        Me.ChkActPlantilla.Size = New System.Drawing.Size(203, 17)
        Me.ChkActPlantilla.TabIndex = 108
        Me.ChkActPlantilla.Text = "Actualizar plantillas de gráficos"
        Me.ChkActPlantilla.UseVisualStyleBackColor = True
        '
        'txt_nbCompe
        '
        Me.txt_nbCompe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbCompe.Location = New System.Drawing.Point(98, 9)
        Me.txt_nbCompe.Name = "txt_nbCompe"
        Me.txt_nbCompe.Size = New System.Drawing.Size(458, 21)
        Me.txt_nbCompe.TabIndex = 79
        Me.txt_nbCompe.Text = "Clf Eurocopa"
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
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btn_Carpeta)
        Me.GroupBox2.Controls.Add(Me.txt_Plantilla)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 787)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(941, 30)
        Me.GroupBox2.TabIndex = 92
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Visible = False
        '
        'txt_Plantilla
        '
        Me.txt_Plantilla.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Plantilla.Location = New System.Drawing.Point(71, 10)
        Me.txt_Plantilla.Name = "txt_Plantilla"
        Me.txt_Plantilla.Size = New System.Drawing.Size(821, 21)
        Me.txt_Plantilla.TabIndex = 79
        Me.txt_Plantilla.Text = "X:\Drasara\Graficos\Plantillas\Illustrator\WelrodorLioCS4_2015\Futbol\WelrodorLio_Plantill" & _
    "a_Futbol_Champions"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Blue
        Me.Label18.Location = New System.Drawing.Point(5, 12)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(60, 15)
        Me.Label18.TabIndex = 78
        Me.Label18.Text = "Plantilla"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(19, 431)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 13)
        Me.Label2.TabIndex = 39
        Me.Label2.Text = "Máximo 9 grupos"
        Me.Label2.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.btnGrupos)
        Me.GroupBox3.Controls.Add(Me.lstGrupos)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(12, 82)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(133, 494)
        Me.GroupBox3.TabIndex = 93
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "GRUPOS"
        '
        'btnGrupos
        '
        Me.btnGrupos.Location = New System.Drawing.Point(6, 459)
        Me.btnGrupos.Name = "btnGrupos"
        Me.btnGrupos.Size = New System.Drawing.Size(114, 23)
        Me.btnGrupos.TabIndex = 1
        Me.btnGrupos.Text = "Refrescar Grupos"
        Me.btnGrupos.UseVisualStyleBackColor = True
        '
        'lstGrupos
        '
        Me.lstGrupos.FormattingEnabled = True
        Me.lstGrupos.Location = New System.Drawing.Point(6, 24)
        Me.lstGrupos.Name = "lstGrupos"
        Me.lstGrupos.Size = New System.Drawing.Size(116, 404)
        Me.lstGrupos.TabIndex = 0
        '
        'lstLog
        '
        Me.lstLog.FormattingEnabled = True
        Me.lstLog.Location = New System.Drawing.Point(12, 745)
        Me.lstLog.Name = "lstLog"
        Me.lstLog.Size = New System.Drawing.Size(425, 43)
        Me.lstLog.TabIndex = 89
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'dgvRES
        '
        Me.dgvRES.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES.Location = New System.Drawing.Point(6, 31)
        Me.dgvRES.Name = "dgvRES"
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvRES.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvRES.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvRES.Size = New System.Drawing.Size(317, 316)
        Me.dgvRES.TabIndex = 3
        '
        'GroupBoxRES
        '
        Me.GroupBoxRES.Controls.Add(Me.dgvRES)
        Me.GroupBoxRES.Controls.Add(Me.Label5)
        Me.GroupBoxRES.Controls.Add(Me.txt_Jor)
        Me.GroupBoxRES.Controls.Add(Me.btn_Res)
        Me.GroupBoxRES.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxRES.Location = New System.Drawing.Point(609, 76)
        Me.GroupBoxRES.Name = "GroupBoxRES"
        Me.GroupBoxRES.Size = New System.Drawing.Size(333, 351)
        Me.GroupBoxRES.TabIndex = 87
        Me.GroupBoxRES.TabStop = False
        Me.GroupBoxRES.Text = "RESULTADOS"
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
        'btn_Res
        '
        Me.btn_Res.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res.Location = New System.Drawing.Point(285, 11)
        Me.btn_Res.Name = "btn_Res"
        Me.btn_Res.Size = New System.Drawing.Size(33, 18)
        Me.btn_Res.TabIndex = 54
        Me.btn_Res.Text = ">>"
        Me.btn_Res.UseVisualStyleBackColor = True
        '
        'txt_JorCLF
        '
        Me.txt_JorCLF.Location = New System.Drawing.Point(308, 223)
        Me.txt_JorCLF.Name = "txt_JorCLF"
        Me.txt_JorCLF.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF.TabIndex = 85
        Me.txt_JorCLF.Visible = False
        '
        'txt_Com
        '
        Me.txt_Com.Location = New System.Drawing.Point(257, 223)
        Me.txt_Com.Name = "txt_Com"
        Me.txt_Com.Size = New System.Drawing.Size(35, 20)
        Me.txt_Com.TabIndex = 86
        Me.txt_Com.Visible = False
        '
        'ToolStripGRA
        '
        Me.ToolStripGRA.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.txt_idCompeElvitra, Me.ToolStripSeparator4, Me.ToolStripLabel1, Me.txt_idSeasonElvitra, Me.ToolStripSeparator1, Me.btn_Cargar, Me.ToolStripSeparator2, Me.btn_Generar_Grafico, Me.ToolStripSeparator3})
        Me.ToolStripGRA.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripGRA.Name = "ToolStripGRA"
        Me.ToolStripGRA.Size = New System.Drawing.Size(949, 39)
        Me.ToolStripGRA.TabIndex = 88
        Me.ToolStripGRA.Text = "ToolStrip1"
        '
        'txt_idCompeElvitra
        '
        Me.txt_idCompeElvitra.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idCompeElvitra.ForeColor = System.Drawing.Color.Gray
        Me.txt_idCompeElvitra.Name = "txt_idCompeElvitra"
        Me.txt_idCompeElvitra.Size = New System.Drawing.Size(40, 39)
        Me.txt_idCompeElvitra.Text = "235"
        Me.txt_idCompeElvitra.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.ForeColor = System.Drawing.Color.Gray
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(83, 36)
        Me.ToolStripLabel1.Text = "id Season"
        '
        'txt_idSeasonElvitra
        '
        Me.txt_idSeasonElvitra.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idSeasonElvitra.ForeColor = System.Drawing.Color.Gray
        Me.txt_idSeasonElvitra.Name = "txt_idSeasonElvitra"
        Me.txt_idSeasonElvitra.Size = New System.Drawing.Size(100, 39)
        Me.txt_idSeasonElvitra.Text = "112024"
        Me.txt_idSeasonElvitra.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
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
        Me.btn_Cargar.Size = New System.Drawing.Size(300, 36)
        Me.btn_Cargar.Text = "Cargar Datos"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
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
        Me.btn_Generar_Grafico.Size = New System.Drawing.Size(300, 36)
        Me.btn_Generar_Grafico.Text = "GRÁFICO"
        '
        'frmWelrodorLio2015_Eurocopa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(949, 818)
        Me.Controls.Add(Me.txt_FasCLF)
        Me.Controls.Add(Me.dgvCLF)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.lstLog)
        Me.Controls.Add(Me.GroupBoxRES)
        Me.Controls.Add(Me.txt_JorCLF)
        Me.Controls.Add(Me.txt_Com)
        Me.Controls.Add(Me.ToolStripGRA)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWelrodorLio2015_Eurocopa"
        Me.ShowInTaskbar = False
        Me.Text = "CLASIFICACION MUNDIAL"
        CType(Me.dgvCLF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPRO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.dgvRES, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxRES.ResumeLayout(False)
        Me.GroupBoxRES.PerformLayout()
        Me.ToolStripGRA.ResumeLayout(False)
        Me.ToolStripGRA.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txt_FasCLF As System.Windows.Forms.TextBox
    Friend WithEvents dgvCLF As System.Windows.Forms.DataGridView
    Friend WithEvents dgvPRO As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_JorProx As System.Windows.Forms.TextBox
    Friend WithEvents btn_Pro As System.Windows.Forms.Button
    Friend WithEvents btn_Carpeta As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_nbCompe As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Plantilla As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnGrupos As System.Windows.Forms.Button
    Friend WithEvents lstGrupos As System.Windows.Forms.CheckedListBox
    Friend WithEvents lstLog As System.Windows.Forms.ListBox
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents dgvRES As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBoxRES As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_Jor As System.Windows.Forms.TextBox
    Friend WithEvents btn_Res As System.Windows.Forms.Button
    Friend WithEvents txt_JorCLF As System.Windows.Forms.TextBox
    Friend WithEvents txt_Com As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripGRA As System.Windows.Forms.ToolStrip
    Friend WithEvents txt_idCompeElvitra As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txt_idSeasonElvitra As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_Cargar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_Generar_Grafico As System.Windows.Forms.ToolStripButton
    Friend WithEvents ChkActPlantilla As System.Windows.Forms.CheckBox
End Class

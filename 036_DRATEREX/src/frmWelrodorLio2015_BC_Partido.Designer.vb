<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWelrodorLio2015_BC_Partido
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWelrodorLio2015_BC_Partido))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ChkActPlantilla = New System.Windows.Forms.CheckBox()
        Me.txt_ResP = New System.Windows.Forms.TextBox()
        Me.txt_Res4 = New System.Windows.Forms.TextBox()
        Me.txt_Res3 = New System.Windows.Forms.TextBox()
        Me.txt_Res2 = New System.Windows.Forms.TextBox()
        Me.txt_Res1 = New System.Windows.Forms.TextBox()
        Me.txt_ResLoc = New System.Windows.Forms.TextBox()
        Me.txt_ResVis = New System.Windows.Forms.TextBox()
        Me.txt_nbLoc = New System.Windows.Forms.TextBox()
        Me.txt_idVis = New System.Windows.Forms.TextBox()
        Me.txt_nbVis = New System.Windows.Forms.TextBox()
        Me.txt_idLoc = New System.Windows.Forms.TextBox()
        Me.ToolStripGRA = New System.Windows.Forms.ToolStrip()
        Me.lbl_idCompe = New System.Windows.Forms.ToolStripLabel()
        Me.txt_idCompe = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.lbl_idcal = New System.Windows.Forms.ToolStripLabel()
        Me.txt_idCal = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Cargar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Generar_Grafico = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_Arbitros = New System.Windows.Forms.TextBox()
        Me.txt_Estadio = New System.Windows.Forms.TextBox()
        Me.GroupBoxLOC = New System.Windows.Forms.GroupBox()
        Me.txt_LOC = New System.Windows.Forms.TextBox()
        Me.dgvLOC = New System.Windows.Forms.DataGridView()
        Me.GroupBoxVIS = New System.Windows.Forms.GroupBox()
        Me.txt_VIS = New System.Windows.Forms.TextBox()
        Me.dgvVIS = New System.Windows.Forms.DataGridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cbCompe = New System.Windows.Forms.ComboBox()
        Me.cbPartidos = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStripGRA.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBoxLOC.SuspendLayout()
        CType(Me.dgvLOC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxVIS.SuspendLayout()
        CType(Me.dgvVIS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ChkActPlantilla)
        Me.GroupBox1.Controls.Add(Me.txt_ResP)
        Me.GroupBox1.Controls.Add(Me.txt_Res4)
        Me.GroupBox1.Controls.Add(Me.txt_Res3)
        Me.GroupBox1.Controls.Add(Me.txt_Res2)
        Me.GroupBox1.Controls.Add(Me.txt_Res1)
        Me.GroupBox1.Controls.Add(Me.txt_ResLoc)
        Me.GroupBox1.Controls.Add(Me.txt_ResVis)
        Me.GroupBox1.Controls.Add(Me.txt_nbLoc)
        Me.GroupBox1.Controls.Add(Me.txt_idVis)
        Me.GroupBox1.Controls.Add(Me.txt_nbVis)
        Me.GroupBox1.Controls.Add(Me.txt_idLoc)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(5, 85)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(937, 73)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'ChkActPlantilla
        '
        Me.ChkActPlantilla.AutoSize = True
        Me.ChkActPlantilla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkActPlantilla.Location = New System.Drawing.Point(466, 19)
        Me.ChkActPlantilla.Name = "ChkActPlantilla"
        Me.ChkActPlantilla.Size = New System.Drawing.Size(203, 17)
        Me.ChkActPlantilla.TabIndex = 108
        Me.ChkActPlantilla.Text = "Actualizar plantillas de gráficos"
        Me.ChkActPlantilla.UseVisualStyleBackColor = True
        '
        'txt_ResP
        '
        Me.txt_ResP.Location = New System.Drawing.Point(757, 44)
        Me.txt_ResP.Name = "txt_ResP"
        Me.txt_ResP.Size = New System.Drawing.Size(60, 21)
        Me.txt_ResP.TabIndex = 87
        Me.txt_ResP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_Res4
        '
        Me.txt_Res4.Location = New System.Drawing.Point(664, 44)
        Me.txt_Res4.Name = "txt_Res4"
        Me.txt_Res4.Size = New System.Drawing.Size(60, 21)
        Me.txt_Res4.TabIndex = 85
        Me.txt_Res4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_Res3
        '
        Me.txt_Res3.Location = New System.Drawing.Point(598, 44)
        Me.txt_Res3.Name = "txt_Res3"
        Me.txt_Res3.Size = New System.Drawing.Size(60, 21)
        Me.txt_Res3.TabIndex = 83
        Me.txt_Res3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_Res2
        '
        Me.txt_Res2.Location = New System.Drawing.Point(532, 44)
        Me.txt_Res2.Name = "txt_Res2"
        Me.txt_Res2.Size = New System.Drawing.Size(60, 21)
        Me.txt_Res2.TabIndex = 81
        Me.txt_Res2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_Res1
        '
        Me.txt_Res1.Location = New System.Drawing.Point(466, 44)
        Me.txt_Res1.Name = "txt_Res1"
        Me.txt_Res1.Size = New System.Drawing.Size(60, 21)
        Me.txt_Res1.TabIndex = 79
        Me.txt_Res1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_ResLoc
        '
        Me.txt_ResLoc.Location = New System.Drawing.Point(383, 19)
        Me.txt_ResLoc.Name = "txt_ResLoc"
        Me.txt_ResLoc.Size = New System.Drawing.Size(60, 21)
        Me.txt_ResLoc.TabIndex = 77
        Me.txt_ResLoc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_ResVis
        '
        Me.txt_ResVis.Location = New System.Drawing.Point(382, 45)
        Me.txt_ResVis.Name = "txt_ResVis"
        Me.txt_ResVis.Size = New System.Drawing.Size(60, 21)
        Me.txt_ResVis.TabIndex = 76
        Me.txt_ResVis.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_nbLoc
        '
        Me.txt_nbLoc.Location = New System.Drawing.Point(13, 19)
        Me.txt_nbLoc.Name = "txt_nbLoc"
        Me.txt_nbLoc.Size = New System.Drawing.Size(366, 21)
        Me.txt_nbLoc.TabIndex = 75
        '
        'txt_idVis
        '
        Me.txt_idVis.Location = New System.Drawing.Point(886, 45)
        Me.txt_idVis.Name = "txt_idVis"
        Me.txt_idVis.Size = New System.Drawing.Size(35, 21)
        Me.txt_idVis.TabIndex = 72
        Me.txt_idVis.Visible = False
        '
        'txt_nbVis
        '
        Me.txt_nbVis.Location = New System.Drawing.Point(12, 45)
        Me.txt_nbVis.Name = "txt_nbVis"
        Me.txt_nbVis.Size = New System.Drawing.Size(366, 21)
        Me.txt_nbVis.TabIndex = 74
        '
        'txt_idLoc
        '
        Me.txt_idLoc.Location = New System.Drawing.Point(887, 19)
        Me.txt_idLoc.Name = "txt_idLoc"
        Me.txt_idLoc.Size = New System.Drawing.Size(35, 21)
        Me.txt_idLoc.TabIndex = 73
        Me.txt_idLoc.Visible = False
        '
        'ToolStripGRA
        '
        Me.ToolStripGRA.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lbl_idCompe, Me.txt_idCompe, Me.ToolStripSeparator1, Me.lbl_idcal, Me.txt_idCal, Me.ToolStripSeparator6, Me.btn_Cargar, Me.ToolStripSeparator2, Me.btn_Generar_Grafico, Me.ToolStripSeparator3, Me.ToolStripSeparator4})
        Me.ToolStripGRA.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripGRA.Name = "ToolStripGRA"
        Me.ToolStripGRA.Size = New System.Drawing.Size(949, 39)
        Me.ToolStripGRA.TabIndex = 0
        Me.ToolStripGRA.Text = "ToolStrip1"
        '
        'lbl_idCompe
        '
        Me.lbl_idCompe.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_idCompe.ForeColor = System.Drawing.Color.Gray
        Me.lbl_idCompe.Name = "lbl_idCompe"
        Me.lbl_idCompe.Size = New System.Drawing.Size(83, 36)
        Me.lbl_idCompe.Text = "id Compe"
        '
        'txt_idCompe
        '
        Me.txt_idCompe.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idCompe.ForeColor = System.Drawing.Color.Gray
        Me.txt_idCompe.Name = "txt_idCompe"
        Me.txt_idCompe.Size = New System.Drawing.Size(100, 39)
        Me.txt_idCompe.Text = "30257"
        Me.txt_idCompe.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'lbl_idcal
        '
        Me.lbl_idcal.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_idcal.ForeColor = System.Drawing.Color.Gray
        Me.lbl_idcal.Name = "lbl_idcal"
        Me.lbl_idcal.Size = New System.Drawing.Size(53, 36)
        Me.lbl_idcal.Text = "id Cal"
        '
        'txt_idCal
        '
        Me.txt_idCal.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idCal.ForeColor = System.Drawing.Color.Gray
        Me.txt_idCal.Name = "txt_idCal"
        Me.txt_idCal.Size = New System.Drawing.Size(100, 39)
        Me.txt_idCal.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 39)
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
        Me.btn_Cargar.Size = New System.Drawing.Size(250, 36)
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
        Me.btn_Generar_Grafico.Size = New System.Drawing.Size(170, 36)
        Me.btn_Generar_Grafico.Text = "Generar Gráfico"
        Me.btn_Generar_Grafico.ToolTipText = "1ª, 2ª y 2ª B. GOLEADORES, QUINIELA, RECORDS Y ESTADÍSTICAS"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.TextBox1)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.txt_Arbitros)
        Me.GroupBox2.Controls.Add(Me.txt_Estadio)
        Me.GroupBox2.Location = New System.Drawing.Point(5, 164)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(937, 71)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(448, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 79
        Me.Label2.Text = "Ocupación"
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(522, 45)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(82, 21)
        Me.TextBox1.TabIndex = 78
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(7, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 77
        Me.Label1.Text = "Estadio"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(7, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 13)
        Me.Label5.TabIndex = 76
        Me.Label5.Text = "Arbitros"
        '
        'txt_Arbitros
        '
        Me.txt_Arbitros.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Arbitros.Location = New System.Drawing.Point(63, 19)
        Me.txt_Arbitros.Name = "txt_Arbitros"
        Me.txt_Arbitros.Size = New System.Drawing.Size(541, 21)
        Me.txt_Arbitros.TabIndex = 75
        '
        'txt_Estadio
        '
        Me.txt_Estadio.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Estadio.Location = New System.Drawing.Point(63, 45)
        Me.txt_Estadio.Name = "txt_Estadio"
        Me.txt_Estadio.Size = New System.Drawing.Size(379, 21)
        Me.txt_Estadio.TabIndex = 74
        '
        'GroupBoxLOC
        '
        Me.GroupBoxLOC.Controls.Add(Me.txt_LOC)
        Me.GroupBoxLOC.Controls.Add(Me.dgvLOC)
        Me.GroupBoxLOC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxLOC.Location = New System.Drawing.Point(6, 241)
        Me.GroupBoxLOC.Name = "GroupBoxLOC"
        Me.GroupBoxLOC.Size = New System.Drawing.Size(466, 503)
        Me.GroupBoxLOC.TabIndex = 3
        Me.GroupBoxLOC.TabStop = False
        '
        'txt_LOC
        '
        Me.txt_LOC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_LOC.Location = New System.Drawing.Point(12, 346)
        Me.txt_LOC.Multiline = True
        Me.txt_LOC.Name = "txt_LOC"
        Me.txt_LOC.Size = New System.Drawing.Size(451, 148)
        Me.txt_LOC.TabIndex = 1
        '
        'dgvLOC
        '
        Me.dgvLOC.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLOC.Location = New System.Drawing.Point(12, 30)
        Me.dgvLOC.Name = "dgvLOC"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvLOC.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvLOC.Size = New System.Drawing.Size(448, 310)
        Me.dgvLOC.TabIndex = 0
        '
        'GroupBoxVIS
        '
        Me.GroupBoxVIS.Controls.Add(Me.txt_VIS)
        Me.GroupBoxVIS.Controls.Add(Me.dgvVIS)
        Me.GroupBoxVIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxVIS.Location = New System.Drawing.Point(477, 241)
        Me.GroupBoxVIS.Name = "GroupBoxVIS"
        Me.GroupBoxVIS.Size = New System.Drawing.Size(466, 503)
        Me.GroupBoxVIS.TabIndex = 4
        Me.GroupBoxVIS.TabStop = False
        '
        'txt_VIS
        '
        Me.txt_VIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_VIS.Location = New System.Drawing.Point(6, 346)
        Me.txt_VIS.Multiline = True
        Me.txt_VIS.Name = "txt_VIS"
        Me.txt_VIS.Size = New System.Drawing.Size(451, 148)
        Me.txt_VIS.TabIndex = 2
        '
        'dgvVIS
        '
        Me.dgvVIS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvVIS.Location = New System.Drawing.Point(12, 30)
        Me.dgvVIS.Name = "dgvVIS"
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvVIS.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvVIS.Size = New System.Drawing.Size(448, 310)
        Me.dgvVIS.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cbPartidos)
        Me.GroupBox3.Controls.Add(Me.cbCompe)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 42)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(929, 45)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Elige competición/partido"
        '
        'cbCompe
        '
        Me.cbCompe.FormattingEnabled = True
        Me.cbCompe.Location = New System.Drawing.Point(10, 16)
        Me.cbCompe.Name = "cbCompe"
        Me.cbCompe.Size = New System.Drawing.Size(377, 21)
        Me.cbCompe.TabIndex = 0
        '
        'cbPartidos
        '
        Me.cbPartidos.FormattingEnabled = True
        Me.cbPartidos.Location = New System.Drawing.Point(448, 16)
        Me.cbPartidos.Name = "cbPartidos"
        Me.cbPartidos.Size = New System.Drawing.Size(470, 21)
        Me.cbPartidos.TabIndex = 1
        '
        'frmWelrodorLio2015_BC_Partido
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(949, 756)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBoxVIS)
        Me.Controls.Add(Me.GroupBoxLOC)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStripGRA)
        Me.Name = "frmWelrodorLio2015_BC_Partido"
        Me.Text = "frmWelrodorLio2015_BC_Partido"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStripGRA.ResumeLayout(False)
        Me.ToolStripGRA.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBoxLOC.ResumeLayout(False)
        Me.GroupBoxLOC.PerformLayout()
        CType(Me.dgvLOC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxVIS.ResumeLayout(False)
        Me.GroupBoxVIS.PerformLayout()
        CType(Me.dgvVIS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_ResP As System.Windows.Forms.TextBox
    Friend WithEvents txt_Res4 As System.Windows.Forms.TextBox
    Friend WithEvents txt_Res3 As System.Windows.Forms.TextBox
    Friend WithEvents txt_Res2 As System.Windows.Forms.TextBox
    Friend WithEvents txt_Res1 As System.Windows.Forms.TextBox
    Friend WithEvents txt_ResLoc As System.Windows.Forms.TextBox
    Friend WithEvents txt_ResVis As System.Windows.Forms.TextBox
    Friend WithEvents txt_nbLoc As System.Windows.Forms.TextBox
    Friend WithEvents txt_idVis As System.Windows.Forms.TextBox
    Friend WithEvents txt_nbVis As System.Windows.Forms.TextBox
    Friend WithEvents txt_idLoc As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripGRA As System.Windows.Forms.ToolStrip
    Friend WithEvents lbl_idCompe As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txt_idCompe As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lbl_idcal As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txt_idCal As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_Cargar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_Generar_Grafico As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Arbitros As System.Windows.Forms.TextBox
    Friend WithEvents txt_Estadio As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxLOC As GroupBox
    Friend WithEvents dgvLOC As DataGridView
    Friend WithEvents GroupBoxVIS As GroupBox
    Friend WithEvents dgvVIS As DataGridView
    Friend WithEvents txt_LOC As TextBox
    Friend WithEvents txt_VIS As TextBox
    Friend WithEvents ChkActPlantilla As CheckBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents cbPartidos As ComboBox
    Friend WithEvents cbCompe As ComboBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWelrodorLio2015_Ciclismo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWelrodorLio2015_Ciclismo))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStripGRA = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.cbCom = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.cbEtapa = New System.Windows.Forms.ToolStripComboBox()
        Me.btn_Cargar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Generar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dgvCLF_ETA = New System.Windows.Forms.DataGridView()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.dgvCLF_MON = New System.Windows.Forms.DataGridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.dgvCLF_PUN = New System.Windows.Forms.DataGridView()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.dgvCLF_GEN = New System.Windows.Forms.DataGridView()
        Me.lbl_Compe = New System.Windows.Forms.Label()
        Me.txt_Etapa = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ChkActPlantilla = New System.Windows.Forms.CheckBox()
        Me.ToolStripGRA.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvCLF_ETA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgvCLF_MON, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.dgvCLF_PUN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.dgvCLF_GEN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripGRA
        '
        Me.ToolStripGRA.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2, Me.cbCom, Me.ToolStripSeparator6, Me.ToolStripLabel1, Me.cbEtapa, Me.btn_Cargar, Me.ToolStripSeparator2, Me.btn_Generar, Me.ToolStripSeparator3})
        Me.ToolStripGRA.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripGRA.Name = "ToolStripGRA"
        Me.ToolStripGRA.Size = New System.Drawing.Size(949, 39)
        Me.ToolStripGRA.TabIndex = 49
        Me.ToolStripGRA.Text = "ToolStrip1"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel2.ForeColor = System.Drawing.Color.Gray
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(86, 36)
        Me.ToolStripLabel2.Text = "Competición"
        '
        'cbCom
        '
        Me.cbCom.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCom.ForeColor = System.Drawing.Color.Gray
        Me.cbCom.Name = "cbCom"
        Me.cbCom.Size = New System.Drawing.Size(200, 39)
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.ForeColor = System.Drawing.Color.Gray
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(42, 36)
        Me.ToolStripLabel1.Text = "Etapa"
        '
        'cbEtapa
        '
        Me.cbEtapa.AutoSize = False
        Me.cbEtapa.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEtapa.ForeColor = System.Drawing.Color.Gray
        Me.cbEtapa.Name = "cbEtapa"
        Me.cbEtapa.Size = New System.Drawing.Size(150, 25)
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
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'btn_Generar
        '
        Me.btn_Generar.AutoSize = False
        Me.btn_Generar.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Generar.ForeColor = System.Drawing.Color.Blue
        Me.btn_Generar.Image = CType(resources.GetObject("btn_Generar.Image"), System.Drawing.Image)
        Me.btn_Generar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Generar.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_Generar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Generar.Name = "btn_Generar"
        Me.btn_Generar.Size = New System.Drawing.Size(170, 36)
        Me.btn_Generar.Text = "Generar Gráfico"
        Me.btn_Generar.ToolTipText = "1ª, 2ª y 2ª B. GOLEADORES, QUINIELA, RECORDS Y ESTADÍSTICAS"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dgvCLF_ETA)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(4, 68)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(304, 685)
        Me.GroupBox1.TabIndex = 50
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Etapa"
        '
        'dgvCLF_ETA
        '
        Me.dgvCLF_ETA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_ETA.Location = New System.Drawing.Point(5, 16)
        Me.dgvCLF_ETA.Name = "dgvCLF_ETA"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCLF_ETA.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvCLF_ETA.Size = New System.Drawing.Size(295, 663)
        Me.dgvCLF_ETA.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.dgvCLF_MON)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(314, 68)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(288, 298)
        Me.GroupBox2.TabIndex = 51
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Montaña"
        '
        'dgvCLF_MON
        '
        Me.dgvCLF_MON.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_MON.Location = New System.Drawing.Point(9, 17)
        Me.dgvCLF_MON.Name = "dgvCLF_MON"
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCLF_MON.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvCLF_MON.Size = New System.Drawing.Size(276, 264)
        Me.dgvCLF_MON.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.dgvCLF_PUN)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(314, 449)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(288, 298)
        Me.GroupBox3.TabIndex = 52
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Puntos"
        '
        'dgvCLF_PUN
        '
        Me.dgvCLF_PUN.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_PUN.Location = New System.Drawing.Point(9, 17)
        Me.dgvCLF_PUN.Name = "dgvCLF_PUN"
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCLF_PUN.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvCLF_PUN.Size = New System.Drawing.Size(276, 264)
        Me.dgvCLF_PUN.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.dgvCLF_GEN)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(627, 68)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(317, 685)
        Me.GroupBox4.TabIndex = 53
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "General"
        '
        'dgvCLF_GEN
        '
        Me.dgvCLF_GEN.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_GEN.Location = New System.Drawing.Point(5, 16)
        Me.dgvCLF_GEN.Name = "dgvCLF_GEN"
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCLF_GEN.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvCLF_GEN.Size = New System.Drawing.Size(302, 663)
        Me.dgvCLF_GEN.TabIndex = 0
        '
        'lbl_Compe
        '
        Me.lbl_Compe.AutoSize = True
        Me.lbl_Compe.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Compe.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbl_Compe.Location = New System.Drawing.Point(505, 39)
        Me.lbl_Compe.Name = "lbl_Compe"
        Me.lbl_Compe.Size = New System.Drawing.Size(124, 18)
        Me.lbl_Compe.TabIndex = 55
        Me.lbl_Compe.Text = "COMPETICIÓN"
        '
        'txt_Etapa
        '
        Me.txt_Etapa.Location = New System.Drawing.Point(72, 38)
        Me.txt_Etapa.Name = "txt_Etapa"
        Me.txt_Etapa.Size = New System.Drawing.Size(385, 20)
        Me.txt_Etapa.TabIndex = 56
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(12, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 18)
        Me.Label1.TabIndex = 57
        Me.Label1.Text = "Etapa"
        '
        'ChkActPlantilla
        '
        Me.ChkActPlantilla.AutoSize = True
        Me.ChkActPlantilla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkActPlantilla.Location = New System.Drawing.Point(731, 45)
        Me.ChkActPlantilla.Name = "ChkActPlantilla"
        Me.ChkActPlantilla.Size = New System.Drawing.Size(203, 17)
        Me.ChkActPlantilla.TabIndex = 108
        Me.ChkActPlantilla.Text = "Actualizar plantillas de gráficos"
        Me.ChkActPlantilla.UseVisualStyleBackColor = True
        '
        'frmWelrodorLio2015_Ciclismo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(949, 756)
        Me.Controls.Add(Me.ChkActPlantilla)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txt_Etapa)
        Me.Controls.Add(Me.lbl_Compe)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStripGRA)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWelrodorLio2015_Ciclismo"
        Me.ShowInTaskbar = False
        Me.Text = "frmWelrodorLio2015_Ciclismo"
        Me.ToolStripGRA.ResumeLayout(False)
        Me.ToolStripGRA.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.dgvCLF_ETA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.dgvCLF_MON, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.dgvCLF_PUN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.dgvCLF_GEN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStripGRA As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cbCom As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_Cargar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_Generar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cbEtapa As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvCLF_ETA As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvCLF_MON As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvCLF_PUN As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvCLF_GEN As System.Windows.Forms.DataGridView
    Friend WithEvents lbl_Compe As System.Windows.Forms.Label
    Friend WithEvents txt_Etapa As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ChkActPlantilla As System.Windows.Forms.CheckBox
End Class

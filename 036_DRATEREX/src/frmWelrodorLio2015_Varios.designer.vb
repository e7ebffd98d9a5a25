<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWelrodorLio2015_Varios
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWelrodorLio2015_Varios))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStripGRA = New System.Windows.Forms.ToolStrip()
        Me.lblDep = New System.Windows.Forms.ToolStripLabel()
        Me.cbDep = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.chkCom = New DRATEREX.ToolStripCheckBox()
        Me.lblCom = New System.Windows.Forms.ToolStripLabel()
        Me.cbCom = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Cargar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Generar_Grafico = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnGrupos = New System.Windows.Forms.Button()
        Me.lstGrupos = New System.Windows.Forms.CheckedListBox()
        Me.txt_FasCLF = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dgvPRO = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_JorProx = New System.Windows.Forms.TextBox()
        Me.btn_Pro = New System.Windows.Forms.Button()
        Me.GroupBoxRES = New System.Windows.Forms.GroupBox()
        Me.dgvRES = New System.Windows.Forms.DataGridView()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_Jor = New System.Windows.Forms.TextBox()
        Me.btn_Res = New System.Windows.Forms.Button()
        Me.txt_Com = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF = New System.Windows.Forms.TextBox()
        Me.dgvCLF = New System.Windows.Forms.DataGridView()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txt_nbCompe = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ChkActPlantilla = New System.Windows.Forms.CheckBox()
        Me.ToolStripGRA.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvPRO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxRES.SuspendLayout()
        CType(Me.dgvRES, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripGRA
        '
        Me.ToolStripGRA.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblDep, Me.cbDep, Me.ToolStripSeparator5, Me.chkCom, Me.lblCom, Me.cbCom, Me.ToolStripSeparator6, Me.btn_Cargar, Me.ToolStripSeparator2, Me.btn_Generar_Grafico, Me.ToolStripSeparator3})
        Me.ToolStripGRA.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripGRA.Name = "ToolStripGRA"
        Me.ToolStripGRA.Size = New System.Drawing.Size(949, 39)
        Me.ToolStripGRA.TabIndex = 51
        Me.ToolStripGRA.Text = "ToolStrip1"
        '
        'lblDep
        '
        Me.lblDep.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDep.ForeColor = System.Drawing.Color.Gray
        Me.lblDep.Name = "lblDep"
        Me.lblDep.Size = New System.Drawing.Size(54, 36)
        Me.lblDep.Text = "Deporte"
        '
        'cbDep
        '
        Me.cbDep.Name = "cbDep"
        Me.cbDep.Size = New System.Drawing.Size(150, 39)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 39)
        '
        'chkCom
        '
        Me.chkCom.BackColor = System.Drawing.Color.Transparent
        Me.chkCom.Checked = False
        Me.chkCom.Name = "chkCom"
        Me.chkCom.Size = New System.Drawing.Size(15, 36)
        Me.chkCom.ToolStripCheckBoxEnabled = True
        '
        'lblCom
        '
        Me.lblCom.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCom.ForeColor = System.Drawing.Color.Gray
        Me.lblCom.Name = "lblCom"
        Me.lblCom.Size = New System.Drawing.Size(77, 36)
        Me.lblCom.Text = "Competición"
        '
        'cbCom
        '
        Me.cbCom.Name = "cbCom"
        Me.cbCom.Size = New System.Drawing.Size(250, 39)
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
        Me.btn_Cargar.Size = New System.Drawing.Size(170, 36)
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
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.btnGrupos)
        Me.GroupBox3.Controls.Add(Me.lstGrupos)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(9, 83)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(133, 494)
        Me.GroupBox3.TabIndex = 89
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "GRUPOS"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(19, 431)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 13)
        Me.Label2.TabIndex = 39
        Me.Label2.Text = "Máximo 8 grupos"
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
        'txt_FasCLF
        '
        Me.txt_FasCLF.Location = New System.Drawing.Point(363, 192)
        Me.txt_FasCLF.Name = "txt_FasCLF"
        Me.txt_FasCLF.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF.TabIndex = 88
        Me.txt_FasCLF.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dgvPRO)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txt_JorProx)
        Me.GroupBox1.Controls.Add(Me.btn_Pro)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(606, 438)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(333, 351)
        Me.GroupBox1.TabIndex = 87
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "PRÓXIMA JORNADA"
        '
        'dgvPRO
        '
        Me.dgvPRO.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPRO.Location = New System.Drawing.Point(6, 31)
        Me.dgvPRO.Name = "dgvPRO"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvPRO.RowsDefaultCellStyle = DataGridViewCellStyle1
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
        'GroupBoxRES
        '
        Me.GroupBoxRES.Controls.Add(Me.dgvRES)
        Me.GroupBoxRES.Controls.Add(Me.Label5)
        Me.GroupBoxRES.Controls.Add(Me.txt_Jor)
        Me.GroupBoxRES.Controls.Add(Me.btn_Res)
        Me.GroupBoxRES.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxRES.Location = New System.Drawing.Point(606, 77)
        Me.GroupBoxRES.Name = "GroupBoxRES"
        Me.GroupBoxRES.Size = New System.Drawing.Size(333, 351)
        Me.GroupBoxRES.TabIndex = 86
        Me.GroupBoxRES.TabStop = False
        Me.GroupBoxRES.Text = "RESULTADOS"
        '
        'dgvRES
        '
        Me.dgvRES.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES.Location = New System.Drawing.Point(6, 31)
        Me.dgvRES.Name = "dgvRES"
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvRES.RowsDefaultCellStyle = DataGridViewCellStyle2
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
        'txt_Com
        '
        Me.txt_Com.Location = New System.Drawing.Point(254, 192)
        Me.txt_Com.Name = "txt_Com"
        Me.txt_Com.Size = New System.Drawing.Size(35, 20)
        Me.txt_Com.TabIndex = 85
        Me.txt_Com.Visible = False
        '
        'txt_JorCLF
        '
        Me.txt_JorCLF.Location = New System.Drawing.Point(305, 192)
        Me.txt_JorCLF.Name = "txt_JorCLF"
        Me.txt_JorCLF.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF.TabIndex = 84
        Me.txt_JorCLF.Visible = False
        '
        'dgvCLF
        '
        Me.dgvCLF.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF.Location = New System.Drawing.Point(154, 84)
        Me.dgvCLF.Name = "dgvCLF"
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCLF.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvCLF.Size = New System.Drawing.Size(426, 649)
        Me.dgvCLF.TabIndex = 83
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ChkActPlantilla)
        Me.GroupBox4.Controls.Add(Me.Button1)
        Me.GroupBox4.Controls.Add(Me.txt_nbCompe)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 38)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(941, 36)
        Me.GroupBox4.TabIndex = 90
        Me.GroupBox4.TabStop = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(865, 9)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(66, 20)
        Me.Button1.TabIndex = 80
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'txt_nbCompe
        '
        Me.txt_nbCompe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbCompe.Location = New System.Drawing.Point(98, 9)
        Me.txt_nbCompe.Name = "txt_nbCompe"
        Me.txt_nbCompe.Size = New System.Drawing.Size(458, 21)
        Me.txt_nbCompe.TabIndex = 79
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
        'ChkActPlantilla
        '
        Me.ChkActPlantilla.AutoSize = True
        Me.ChkActPlantilla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkActPlantilla.Location = New System.Drawing.Point(622, 12)
        Me.ChkActPlantilla.Name = "ChkActPlantilla"
        Me.ChkActPlantilla.Size = New System.Drawing.Size(203, 17)
        Me.ChkActPlantilla.TabIndex = 109
        Me.ChkActPlantilla.Text = "Actualizar plantillas de gráficos"
        Me.ChkActPlantilla.UseVisualStyleBackColor = True
        '
        'frmWelrodorLio2015_Varios
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(949, 756)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.txt_FasCLF)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBoxRES)
        Me.Controls.Add(Me.txt_Com)
        Me.Controls.Add(Me.txt_JorCLF)
        Me.Controls.Add(Me.dgvCLF)
        Me.Controls.Add(Me.ToolStripGRA)
        Me.Name = "frmWelrodorLio2015_Varios"
        Me.Text = "frmWelrodorLio2015_DeportesEquipo"
        Me.ToolStripGRA.ResumeLayout(False)
        Me.ToolStripGRA.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgvPRO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxRES.ResumeLayout(False)
        Me.GroupBoxRES.PerformLayout()
        CType(Me.dgvRES, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStripGRA As System.Windows.Forms.ToolStrip
    Friend WithEvents btn_Cargar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_Generar_Grafico As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblDep As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cbDep As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblCom As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cbCom As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents chkCom As DRATEREX.ToolStripCheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnGrupos As System.Windows.Forms.Button
    Friend WithEvents lstGrupos As System.Windows.Forms.CheckedListBox
    Friend WithEvents txt_FasCLF As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvPRO As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_JorProx As System.Windows.Forms.TextBox
    Friend WithEvents btn_Pro As System.Windows.Forms.Button
    Friend WithEvents GroupBoxRES As System.Windows.Forms.GroupBox
    Friend WithEvents dgvRES As System.Windows.Forms.DataGridView
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_Jor As System.Windows.Forms.TextBox
    Friend WithEvents btn_Res As System.Windows.Forms.Button
    Friend WithEvents txt_Com As System.Windows.Forms.TextBox
    Friend WithEvents txt_JorCLF As System.Windows.Forms.TextBox
    Friend WithEvents dgvCLF As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_nbCompe As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ChkActPlantilla As System.Windows.Forms.CheckBox
End Class

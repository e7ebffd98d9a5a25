<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWelrodorLio2015_Baloncesto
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWelrodorLio2015_Baloncesto))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStripGRA = New System.Windows.Forms.ToolStrip()
        Me.lbl_idCompe = New System.Windows.Forms.ToolStripLabel()
        Me.txt_idCompe = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Cargar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Generar_Grafico = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.txt_Com = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF = New System.Windows.Forms.TextBox()
        Me.dgvRES = New System.Windows.Forms.DataGridView()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_Jor = New System.Windows.Forms.TextBox()
        Me.btn_Res = New System.Windows.Forms.Button()
        Me.dgvCLF = New System.Windows.Forms.DataGridView()
        Me.txt_FasCLF = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txt_nbCompe = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ChkActPlantilla = New System.Windows.Forms.CheckBox()
        Me.cbCompes = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolStripGRA.SuspendLayout()
        CType(Me.dgvRES, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripGRA
        '
        Me.ToolStripGRA.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lbl_idCompe, Me.txt_idCompe, Me.ToolStripSeparator1, Me.btn_Cargar, Me.ToolStripSeparator2, Me.btn_Generar_Grafico, Me.ToolStripSeparator3, Me.ToolStripSeparator4})
        Me.ToolStripGRA.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripGRA.Name = "ToolStripGRA"
        Me.ToolStripGRA.Size = New System.Drawing.Size(949, 39)
        Me.ToolStripGRA.TabIndex = 50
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
        'txt_Com
        '
        Me.txt_Com.Location = New System.Drawing.Point(633, 177)
        Me.txt_Com.Name = "txt_Com"
        Me.txt_Com.Size = New System.Drawing.Size(35, 20)
        Me.txt_Com.TabIndex = 70
        Me.txt_Com.Visible = False
        '
        'txt_JorCLF
        '
        Me.txt_JorCLF.Location = New System.Drawing.Point(684, 177)
        Me.txt_JorCLF.Name = "txt_JorCLF"
        Me.txt_JorCLF.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF.TabIndex = 69
        Me.txt_JorCLF.Visible = False
        '
        'dgvRES
        '
        Me.dgvRES.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES.Location = New System.Drawing.Point(181, 477)
        Me.dgvRES.Name = "dgvRES"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvRES.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvRES.Size = New System.Drawing.Size(756, 245)
        Me.dgvRES.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(44, 477)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "Jornada"
        '
        'txt_Jor
        '
        Me.txt_Jor.Location = New System.Drawing.Point(102, 474)
        Me.txt_Jor.Name = "txt_Jor"
        Me.txt_Jor.Size = New System.Drawing.Size(34, 20)
        Me.txt_Jor.TabIndex = 37
        '
        'btn_Res
        '
        Me.btn_Res.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res.Location = New System.Drawing.Point(143, 475)
        Me.btn_Res.Name = "btn_Res"
        Me.btn_Res.Size = New System.Drawing.Size(32, 18)
        Me.btn_Res.TabIndex = 54
        Me.btn_Res.Text = ">>"
        Me.btn_Res.UseVisualStyleBackColor = True
        '
        'dgvCLF
        '
        Me.dgvCLF.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF.Location = New System.Drawing.Point(12, 96)
        Me.dgvCLF.Name = "dgvCLF"
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCLF.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvCLF.Size = New System.Drawing.Size(925, 356)
        Me.dgvCLF.TabIndex = 67
        '
        'txt_FasCLF
        '
        Me.txt_FasCLF.Location = New System.Drawing.Point(734, 177)
        Me.txt_FasCLF.Name = "txt_FasCLF"
        Me.txt_FasCLF.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF.TabIndex = 71
        Me.txt_FasCLF.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.cbCompes)
        Me.GroupBox4.Controls.Add(Me.txt_nbCompe)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Location = New System.Drawing.Point(4, 42)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(941, 36)
        Me.GroupBox4.TabIndex = 106
        Me.GroupBox4.TabStop = False
        '
        'txt_nbCompe
        '
        Me.txt_nbCompe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbCompe.Location = New System.Drawing.Point(660, 9)
        Me.txt_nbCompe.Name = "txt_nbCompe"
        Me.txt_nbCompe.Size = New System.Drawing.Size(273, 21)
        Me.txt_nbCompe.TabIndex = 79
        Me.txt_nbCompe.Text = "Liga "
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(5, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(124, 15)
        Me.Label3.TabIndex = 78
        Me.Label3.Text = "Elige Competición"
        '
        'ChkActPlantilla
        '
        Me.ChkActPlantilla.AutoSize = True
        Me.ChkActPlantilla.Checked = True
        Me.ChkActPlantilla.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkActPlantilla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkActPlantilla.Location = New System.Drawing.Point(703, 10)
        Me.ChkActPlantilla.Name = "ChkActPlantilla"
        Me.ChkActPlantilla.Size = New System.Drawing.Size(203, 17)
        Me.ChkActPlantilla.TabIndex = 107
        Me.ChkActPlantilla.Text = "Actualizar plantillas de gráficos"
        Me.ChkActPlantilla.UseVisualStyleBackColor = True
        '
        'cbCompes
        '
        Me.cbCompes.FormattingEnabled = True
        Me.cbCompes.Location = New System.Drawing.Point(135, 11)
        Me.cbCompes.Name = "cbCompes"
        Me.cbCompes.Size = New System.Drawing.Size(348, 21)
        Me.cbCompes.TabIndex = 80
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(506, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(148, 15)
        Me.Label1.TabIndex = 81
        Me.Label1.Text = "Nb Compe. en Gráfico"
        '
        'frmWelrodorLio2015_Baloncesto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(949, 756)
        Me.Controls.Add(Me.ChkActPlantilla)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.dgvRES)
        Me.Controls.Add(Me.txt_FasCLF)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txt_Jor)
        Me.Controls.Add(Me.txt_Com)
        Me.Controls.Add(Me.btn_Res)
        Me.Controls.Add(Me.txt_JorCLF)
        Me.Controls.Add(Me.dgvCLF)
        Me.Controls.Add(Me.ToolStripGRA)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWelrodorLio2015_Baloncesto"
        Me.ShowInTaskbar = False
        Me.Text = "BALONCESTO. LIGA ACB"
        Me.ToolStripGRA.ResumeLayout(False)
        Me.ToolStripGRA.PerformLayout()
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
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txt_Com As System.Windows.Forms.TextBox
    Friend WithEvents txt_JorCLF As System.Windows.Forms.TextBox
    Friend WithEvents dgvRES As System.Windows.Forms.DataGridView
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_Jor As System.Windows.Forms.TextBox
    Friend WithEvents btn_Res As System.Windows.Forms.Button
    Friend WithEvents dgvCLF As System.Windows.Forms.DataGridView
    Friend WithEvents txt_idCompe As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents txt_FasCLF As System.Windows.Forms.TextBox
    Friend WithEvents lbl_idCompe As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_nbCompe As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ChkActPlantilla As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbCompes As System.Windows.Forms.ComboBox
End Class

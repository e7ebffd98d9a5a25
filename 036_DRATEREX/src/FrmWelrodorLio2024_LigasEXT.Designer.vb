<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmWelrodorLio2024_LigasEXT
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
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmWelrodorLio2024_LigasEXT))
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ChkActPlantilla = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbCompes = New System.Windows.Forms.ComboBox()
        Me.txt_nbCompe = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.dgvRES = New System.Windows.Forms.DataGridView()
        Me.btn_Generar_Grafico = New System.Windows.Forms.ToolStripButton()
        Me.txt_Com = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF = New System.Windows.Forms.TextBox()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.txt_elvitraSeason = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_Jor = New System.Windows.Forms.TextBox()
        Me.btn_Res = New System.Windows.Forms.Button()
        Me.dgvCLF = New System.Windows.Forms.DataGridView()
        Me.btn_Cargar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.txt_idCompe = New System.Windows.Forms.ToolStripTextBox()
        Me.lbl_idCompe = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripGRA = New System.Windows.Forms.ToolStrip()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Txt_ClfFase = New System.Windows.Forms.TextBox()
        Me.lstLog = New System.Windows.Forms.ListBox()
        Me.btn_CargarClf = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox4.SuspendLayout()
        CType(Me.dgvRES, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripGRA.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChkActPlantilla
        '
        Me.ChkActPlantilla.AutoSize = True
        Me.ChkActPlantilla.Checked = True
        Me.ChkActPlantilla.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkActPlantilla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkActPlantilla.Location = New System.Drawing.Point(703, 8)
        Me.ChkActPlantilla.Name = "ChkActPlantilla"
        Me.ChkActPlantilla.Size = New System.Drawing.Size(203, 17)
        Me.ChkActPlantilla.TabIndex = 118
        Me.ChkActPlantilla.Text = "Actualizar plantillas de gráficos"
        Me.ChkActPlantilla.UseVisualStyleBackColor = True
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
        'cbCompes
        '
        Me.cbCompes.FormattingEnabled = True
        Me.cbCompes.Location = New System.Drawing.Point(135, 11)
        Me.cbCompes.Name = "cbCompes"
        Me.cbCompes.Size = New System.Drawing.Size(348, 21)
        Me.cbCompes.TabIndex = 80
        '
        'txt_nbCompe
        '
        Me.txt_nbCompe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbCompe.Location = New System.Drawing.Point(660, 9)
        Me.txt_nbCompe.Name = "txt_nbCompe"
        Me.txt_nbCompe.Size = New System.Drawing.Size(232, 21)
        Me.txt_nbCompe.TabIndex = 79
        Me.txt_nbCompe.Text = "Liga "
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.cbCompes)
        Me.GroupBox4.Controls.Add(Me.txt_nbCompe)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Location = New System.Drawing.Point(4, 40)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(898, 36)
        Me.GroupBox4.TabIndex = 117
        Me.GroupBox4.TabStop = False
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
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'dgvRES
        '
        Me.dgvRES.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES.Location = New System.Drawing.Point(174, 444)
        Me.dgvRES.Name = "dgvRES"
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvRES.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvRES.Size = New System.Drawing.Size(697, 245)
        Me.dgvRES.TabIndex = 108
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
        'txt_Com
        '
        Me.txt_Com.Location = New System.Drawing.Point(81, 146)
        Me.txt_Com.Name = "txt_Com"
        Me.txt_Com.Size = New System.Drawing.Size(66, 20)
        Me.txt_Com.TabIndex = 115
        Me.txt_Com.Visible = False
        '
        'txt_JorCLF
        '
        Me.txt_JorCLF.Location = New System.Drawing.Point(81, 187)
        Me.txt_JorCLF.Name = "txt_JorCLF"
        Me.txt_JorCLF.Size = New System.Drawing.Size(74, 20)
        Me.txt_JorCLF.TabIndex = 114
        Me.txt_JorCLF.Visible = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'txt_elvitraSeason
        '
        Me.txt_elvitraSeason.Location = New System.Drawing.Point(81, 102)
        Me.txt_elvitraSeason.Name = "txt_elvitraSeason"
        Me.txt_elvitraSeason.Size = New System.Drawing.Size(66, 20)
        Me.txt_elvitraSeason.TabIndex = 116
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 472)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 110
        Me.Label5.Text = "Jornada"
        '
        'txt_Jor
        '
        Me.txt_Jor.Location = New System.Drawing.Point(70, 469)
        Me.txt_Jor.Name = "txt_Jor"
        Me.txt_Jor.Size = New System.Drawing.Size(31, 20)
        Me.txt_Jor.TabIndex = 109
        '
        'btn_Res
        '
        Me.btn_Res.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res.Location = New System.Drawing.Point(107, 469)
        Me.btn_Res.Name = "btn_Res"
        Me.btn_Res.Size = New System.Drawing.Size(26, 18)
        Me.btn_Res.TabIndex = 112
        Me.btn_Res.Text = ">>"
        Me.btn_Res.UseVisualStyleBackColor = True
        '
        'dgvCLF
        '
        Me.dgvCLF.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF.Location = New System.Drawing.Point(174, 82)
        Me.dgvCLF.Name = "dgvCLF"
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCLF.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvCLF.Size = New System.Drawing.Size(697, 356)
        Me.dgvCLF.TabIndex = 113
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
        Me.btn_Cargar.Size = New System.Drawing.Size(150, 36)
        Me.btn_Cargar.Text = "Cargar Datos"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'txt_idCompe
        '
        Me.txt_idCompe.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idCompe.ForeColor = System.Drawing.Color.Gray
        Me.txt_idCompe.Name = "txt_idCompe"
        Me.txt_idCompe.Size = New System.Drawing.Size(100, 39)
        Me.txt_idCompe.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_idCompe
        '
        Me.lbl_idCompe.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_idCompe.ForeColor = System.Drawing.Color.Gray
        Me.lbl_idCompe.Name = "lbl_idCompe"
        Me.lbl_idCompe.Size = New System.Drawing.Size(83, 36)
        Me.lbl_idCompe.Text = "id Compe"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripGRA
        '
        Me.ToolStripGRA.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lbl_idCompe, Me.txt_idCompe, Me.ToolStripSeparator1, Me.btn_Cargar, Me.ToolStripSeparator2, Me.btn_Generar_Grafico, Me.ToolStripSeparator3, Me.ToolStripSeparator4, Me.btn_CargarClf})
        Me.ToolStripGRA.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripGRA.Name = "ToolStripGRA"
        Me.ToolStripGRA.Size = New System.Drawing.Size(914, 39)
        Me.ToolStripGRA.TabIndex = 111
        Me.ToolStripGRA.Text = "ToolStrip1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(1, 102)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 15)
        Me.Label2.TabIndex = 82
        Me.Label2.Text = "Temporada"
        '
        'Txt_ClfFase
        '
        Me.Txt_ClfFase.Location = New System.Drawing.Point(81, 213)
        Me.Txt_ClfFase.Name = "Txt_ClfFase"
        Me.Txt_ClfFase.Size = New System.Drawing.Size(66, 20)
        Me.Txt_ClfFase.TabIndex = 119
        Me.Txt_ClfFase.Visible = False
        '
        'lstLog
        '
        Me.lstLog.FormattingEnabled = True
        Me.lstLog.Location = New System.Drawing.Point(12, 261)
        Me.lstLog.Name = "lstLog"
        Me.lstLog.Size = New System.Drawing.Size(155, 147)
        Me.lstLog.TabIndex = 120
        Me.lstLog.Visible = False
        '
        'btn_CargarClf
        '
        Me.btn_CargarClf.AutoSize = False
        Me.btn_CargarClf.Enabled = False
        Me.btn_CargarClf.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_CargarClf.ForeColor = System.Drawing.Color.Blue
        Me.btn_CargarClf.Image = CType(resources.GetObject("btn_CargarClf.Image"), System.Drawing.Image)
        Me.btn_CargarClf.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_CargarClf.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_CargarClf.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_CargarClf.Name = "btn_CargarClf"
        Me.btn_CargarClf.Size = New System.Drawing.Size(150, 36)
        Me.btn_CargarClf.Text = "Re-CargarClfs"
        '
        'FrmWelrodorLio2024_LigasEXT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.lstLog)
        Me.Controls.Add(Me.Txt_ClfFase)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ChkActPlantilla)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.dgvRES)
        Me.Controls.Add(Me.txt_Com)
        Me.Controls.Add(Me.txt_JorCLF)
        Me.Controls.Add(Me.txt_elvitraSeason)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txt_Jor)
        Me.Controls.Add(Me.btn_Res)
        Me.Controls.Add(Me.dgvCLF)
        Me.Controls.Add(Me.ToolStripGRA)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmWelrodorLio2024_LigasEXT"
        Me.ShowInTaskbar = False
        Me.Text = "FrmWelrodorLio2024_LigasEXT"
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.dgvRES, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripGRA.ResumeLayout(False)
        Me.ToolStripGRA.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ChkActPlantilla As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents cbCompes As ComboBox
    Friend WithEvents txt_nbCompe As TextBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents dgvRES As DataGridView
    Friend WithEvents btn_Generar_Grafico As ToolStripButton
    Friend WithEvents txt_Com As TextBox
    Friend WithEvents txt_JorCLF As TextBox
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents txt_elvitraSeason As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txt_Jor As TextBox
    Friend WithEvents btn_Res As Button
    Friend WithEvents dgvCLF As DataGridView
    Friend WithEvents btn_Cargar As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents txt_idCompe As ToolStripTextBox
    Friend WithEvents lbl_idCompe As ToolStripLabel
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripGRA As ToolStrip
    Friend WithEvents Label2 As Label
    Friend WithEvents Txt_ClfFase As TextBox
    Friend WithEvents lstLog As ListBox
    Friend WithEvents btn_CargarClf As ToolStripButton
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmImportarCal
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
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmImportarCal))
        Me.Label3 = New System.Windows.Forms.Label
        Me.dgvCal = New System.Windows.Forms.DataGridView
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnCargarCal = New System.Windows.Forms.Button
        Me.txtIdCompeOP = New System.Windows.Forms.TextBox
        Me.txtIdCompe = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtCompe = New System.Windows.Forms.TextBox
        Me.txtTempOP = New System.Windows.Forms.TextBox
        Me.btnCargar = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.cbTipoPartidos = New System.Windows.Forms.ComboBox
        Me.btnCargarRes = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBoxJOR = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.txt_HastaJor = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txt_DesdeJor = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cbFas = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBoxELI = New System.Windows.Forms.GroupBox
        CType(Me.dgvCal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBoxJOR.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxELI.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 15)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Season"
        '
        'dgvCal
        '
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCal.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCal.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvCal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvCal.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvCal.Location = New System.Drawing.Point(7, 13)
        Me.dgvCal.Name = "dgvCal"
        Me.dgvCal.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCal.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvCal.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvCal.Size = New System.Drawing.Size(802, 394)
        Me.dgvCal.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 15)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Competition"
        '
        'btnCargarCal
        '
        Me.btnCargarCal.Enabled = False
        Me.btnCargarCal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCargarCal.Location = New System.Drawing.Point(4, 620)
        Me.btnCargarCal.Name = "btnCargarCal"
        Me.btnCargarCal.Size = New System.Drawing.Size(156, 30)
        Me.btnCargarCal.TabIndex = 10
        Me.btnCargarCal.Text = "Grabar calendario"
        Me.btnCargarCal.UseVisualStyleBackColor = True
        '
        'txtIdCompeOP
        '
        Me.txtIdCompeOP.Location = New System.Drawing.Point(393, 20)
        Me.txtIdCompeOP.Name = "txtIdCompeOP"
        Me.txtIdCompeOP.Size = New System.Drawing.Size(56, 20)
        Me.txtIdCompeOP.TabIndex = 24
        '
        'txtIdCompe
        '
        Me.txtIdCompe.Enabled = False
        Me.txtIdCompe.Location = New System.Drawing.Point(455, 20)
        Me.txtIdCompe.Name = "txtIdCompe"
        Me.txtIdCompe.Size = New System.Drawing.Size(56, 20)
        Me.txtIdCompe.TabIndex = 18
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dgvCal)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 190)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(815, 424)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        '
        'txtCompe
        '
        Me.txtCompe.Location = New System.Drawing.Point(102, 20)
        Me.txtCompe.Name = "txtCompe"
        Me.txtCompe.Size = New System.Drawing.Size(285, 20)
        Me.txtCompe.TabIndex = 27
        '
        'txtTempOP
        '
        Me.txtTempOP.Location = New System.Drawing.Point(101, 47)
        Me.txtTempOP.Name = "txtTempOP"
        Me.txtTempOP.Size = New System.Drawing.Size(285, 20)
        Me.txtTempOP.TabIndex = 28
        '
        'btnCargar
        '
        Me.btnCargar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCargar.Location = New System.Drawing.Point(647, 154)
        Me.btnCargar.Name = "btnCargar"
        Me.btnCargar.Size = New System.Drawing.Size(156, 30)
        Me.btnCargar.TabIndex = 29
        Me.btnCargar.Text = "Cargar Calendario"
        Me.btnCargar.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 75)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 15)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "Tipo Partido"
        '
        'cbTipoPartidos
        '
        Me.cbTipoPartidos.FormattingEnabled = True
        Me.cbTipoPartidos.Location = New System.Drawing.Point(105, 74)
        Me.cbTipoPartidos.Name = "cbTipoPartidos"
        Me.cbTipoPartidos.Size = New System.Drawing.Size(280, 21)
        Me.cbTipoPartidos.TabIndex = 31
        '
        'btnCargarRes
        '
        Me.btnCargarRes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCargarRes.Location = New System.Drawing.Point(663, 620)
        Me.btnCargarRes.Name = "btnCargarRes"
        Me.btnCargarRes.Size = New System.Drawing.Size(156, 30)
        Me.btnCargarRes.TabIndex = 32
        Me.btnCargarRes.Text = "Actualizar Resultados"
        Me.btnCargarRes.UseVisualStyleBackColor = True
        Me.btnCargarRes.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(394, 2)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 15)
        Me.Label4.TabIndex = 33
        Me.Label4.Text = "id Elvitra"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(458, 2)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 15)
        Me.Label5.TabIndex = 34
        Me.Label5.Text = "id Garbeto"
        '
        'GroupBoxJOR
        '
        Me.GroupBoxJOR.Controls.Add(Me.Label9)
        Me.GroupBoxJOR.Controls.Add(Me.PictureBox1)
        Me.GroupBoxJOR.Controls.Add(Me.txt_HastaJor)
        Me.GroupBoxJOR.Controls.Add(Me.Label8)
        Me.GroupBoxJOR.Controls.Add(Me.txt_DesdeJor)
        Me.GroupBoxJOR.Controls.Add(Me.Label7)
        Me.GroupBoxJOR.Location = New System.Drawing.Point(190, 104)
        Me.GroupBoxJOR.Name = "GroupBoxJOR"
        Me.GroupBoxJOR.Size = New System.Drawing.Size(628, 44)
        Me.GroupBoxJOR.TabIndex = 36
        Me.GroupBoxJOR.TabStop = False
        Me.GroupBoxJOR.Visible = False
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Red
        Me.Label9.Location = New System.Drawing.Point(376, 13)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(250, 29)
        Me.Label9.TabIndex = 39
        Me.Label9.Text = "Si no estás seguro de como hacerlo. No lo hagas. Pregunta"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(333, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(34, 33)
        Me.PictureBox1.TabIndex = 38
        Me.PictureBox1.TabStop = False
        '
        'txt_HastaJor
        '
        Me.txt_HastaJor.Location = New System.Drawing.Point(271, 16)
        Me.txt_HastaJor.Name = "txt_HastaJor"
        Me.txt_HastaJor.Size = New System.Drawing.Size(35, 20)
        Me.txt_HastaJor.TabIndex = 37
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(161, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 15)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "Hasta Jornada"
        '
        'txt_DesdeJor
        '
        Me.txt_DesdeJor.Location = New System.Drawing.Point(118, 15)
        Me.txt_DesdeJor.Name = "txt_DesdeJor"
        Me.txt_DesdeJor.Size = New System.Drawing.Size(37, 20)
        Me.txt_DesdeJor.TabIndex = 35
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(8, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 15)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "Desde Jornada"
        '
        'cbFas
        '
        Me.cbFas.FormattingEnabled = True
        Me.cbFas.Location = New System.Drawing.Point(49, 16)
        Me.cbFas.Name = "cbFas"
        Me.cbFas.Size = New System.Drawing.Size(102, 21)
        Me.cbFas.TabIndex = 33
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(5, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(38, 15)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "Fase"
        '
        'GroupBoxELI
        '
        Me.GroupBoxELI.Controls.Add(Me.cbFas)
        Me.GroupBoxELI.Controls.Add(Me.Label6)
        Me.GroupBoxELI.Location = New System.Drawing.Point(10, 104)
        Me.GroupBoxELI.Name = "GroupBoxELI"
        Me.GroupBoxELI.Size = New System.Drawing.Size(168, 44)
        Me.GroupBoxELI.TabIndex = 37
        Me.GroupBoxELI.TabStop = False
        Me.GroupBoxELI.Visible = False
        '
        'FrmImportarCal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(831, 653)
        Me.Controls.Add(Me.GroupBoxELI)
        Me.Controls.Add(Me.GroupBoxJOR)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnCargarRes)
        Me.Controls.Add(Me.cbTipoPartidos)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCargar)
        Me.Controls.Add(Me.btnCargarCal)
        Me.Controls.Add(Me.txtTempOP)
        Me.Controls.Add(Me.txtCompe)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtIdCompeOP)
        Me.Controls.Add(Me.txtIdCompe)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmImportarCal"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "IMPORTAR CALENDARIOS"
        CType(Me.dgvCal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBoxJOR.ResumeLayout(False)
        Me.GroupBoxJOR.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxELI.ResumeLayout(False)
        Me.GroupBoxELI.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dgvCal As System.Windows.Forms.DataGridView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnCargarCal As System.Windows.Forms.Button
    Friend WithEvents txtIdCompeOP As System.Windows.Forms.TextBox
    Friend WithEvents txtIdCompe As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtCompe As System.Windows.Forms.TextBox
    Friend WithEvents txtTempOP As System.Windows.Forms.TextBox
    Friend WithEvents btnCargar As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbTipoPartidos As System.Windows.Forms.ComboBox
    Friend WithEvents btnCargarRes As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxJOR As System.Windows.Forms.GroupBox
    Friend WithEvents txt_HastaJor As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_DesdeJor As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cbFas As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBoxELI As System.Windows.Forms.GroupBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWelrodorLio_ESP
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWelrodorLio_ESP))
        Me.StatusStripCAL = New System.Windows.Forms.StatusStrip
        Me.StatusStripCAL1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusStripCAL1_TEXT = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusStripCAL2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusStripCAL2_TEXT = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusStripCAL3 = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusStripCAL3_TEXT = New System.Windows.Forms.ToolStripStatusLabel
        Me.btn_Generar = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txt_2d = New System.Windows.Forms.TextBox
        Me.txt_1d = New System.Windows.Forms.TextBox
        Me.cb_2d_sig = New System.Windows.Forms.ComboBox
        Me.cb_2d = New System.Windows.Forms.ComboBox
        Me.cb_1d_sig = New System.Windows.Forms.ComboBox
        Me.cb_1d = New System.Windows.Forms.ComboBox
        Me.lbl_jor_sig = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lbl_2d = New System.Windows.Forms.Label
        Me.lbl_1d = New System.Windows.Forms.Label
        Me.GroupBox_2B = New System.Windows.Forms.GroupBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.txt_2b4 = New System.Windows.Forms.TextBox
        Me.txt_2b3 = New System.Windows.Forms.TextBox
        Me.txt_2b2 = New System.Windows.Forms.TextBox
        Me.txt_2b1 = New System.Windows.Forms.TextBox
        Me.cb_2b4_sig = New System.Windows.Forms.ComboBox
        Me.cb_2b4 = New System.Windows.Forms.ComboBox
        Me.cb_2b3_sig = New System.Windows.Forms.ComboBox
        Me.cb_2b3 = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.cb_2b2_sig = New System.Windows.Forms.ComboBox
        Me.cb_2b2 = New System.Windows.Forms.ComboBox
        Me.cb_2b1_sig = New System.Windows.Forms.ComboBox
        Me.cb_2b1 = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.txt_Plantilla = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.GroupBoxGRA = New System.Windows.Forms.GroupBox
        Me.lstRecordsOK = New System.Windows.Forms.CheckedListBox
        Me.lstRecords = New System.Windows.Forms.CheckedListBox
        Me.lstRankingOK = New System.Windows.Forms.CheckedListBox
        Me.lstRanking = New System.Windows.Forms.CheckedListBox
        Me.lstGraficosOK = New System.Windows.Forms.CheckedListBox
        Me.lstGraficos = New System.Windows.Forms.CheckedListBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.lstLog = New System.Windows.Forms.ListBox
        Me.btn_Cuadro = New System.Windows.Forms.Button
        Me.StatusStripCAL.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox_2B.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBoxGRA.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStripCAL
        '
        Me.StatusStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripCAL1, Me.StatusStripCAL1_TEXT, Me.StatusStripCAL2, Me.StatusStripCAL2_TEXT, Me.StatusStripCAL3, Me.StatusStripCAL3_TEXT})
        Me.StatusStripCAL.Location = New System.Drawing.Point(0, 704)
        Me.StatusStripCAL.Name = "StatusStripCAL"
        Me.StatusStripCAL.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStripCAL.Size = New System.Drawing.Size(914, 22)
        Me.StatusStripCAL.TabIndex = 75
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
        Me.StatusStripCAL2_TEXT.Size = New System.Drawing.Size(150, 17)
        Me.StatusStripCAL2_TEXT.Text = "SERVER_GARBETO"
        Me.StatusStripCAL2_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL3
        '
        Me.StatusStripCAL3.AutoSize = False
        Me.StatusStripCAL3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL3.ForeColor = System.Drawing.Color.Gray
        Me.StatusStripCAL3.Image = CType(resources.GetObject("StatusStripCAL3.Image"), System.Drawing.Image)
        Me.StatusStripCAL3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusStripCAL3.Name = "StatusStripCAL3"
        Me.StatusStripCAL3.Size = New System.Drawing.Size(100, 17)
        Me.StatusStripCAL3.Text = "Fecha Gráfico"
        Me.StatusStripCAL3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL3_TEXT
        '
        Me.StatusStripCAL3_TEXT.AutoSize = False
        Me.StatusStripCAL3_TEXT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL3_TEXT.Name = "StatusStripCAL3_TEXT"
        Me.StatusStripCAL3_TEXT.Size = New System.Drawing.Size(300, 17)
        Me.StatusStripCAL3_TEXT.Text = "99/99/9999"
        Me.StatusStripCAL3_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_Generar
        '
        Me.btn_Generar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Generar.Image = CType(resources.GetObject("btn_Generar.Image"), System.Drawing.Image)
        Me.btn_Generar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Generar.Location = New System.Drawing.Point(749, 656)
        Me.btn_Generar.Name = "btn_Generar"
        Me.btn_Generar.Size = New System.Drawing.Size(153, 34)
        Me.btn_Generar.TabIndex = 78
        Me.btn_Generar.Text = "Generar Gráfico"
        Me.btn_Generar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_Generar.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.txt_2d)
        Me.GroupBox1.Controls.Add(Me.txt_1d)
        Me.GroupBox1.Controls.Add(Me.cb_2d_sig)
        Me.GroupBox1.Controls.Add(Me.cb_2d)
        Me.GroupBox1.Controls.Add(Me.cb_1d_sig)
        Me.GroupBox1.Controls.Add(Me.cb_1d)
        Me.GroupBox1.Controls.Add(Me.lbl_jor_sig)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.lbl_2d)
        Me.GroupBox1.Controls.Add(Me.lbl_1d)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(284, 112)
        Me.GroupBox1.TabIndex = 79
        Me.GroupBox1.TabStop = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(238, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(42, 13)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "Última"
        '
        'txt_2d
        '
        Me.txt_2d.Enabled = False
        Me.txt_2d.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_2d.Location = New System.Drawing.Point(238, 72)
        Me.txt_2d.Name = "txt_2d"
        Me.txt_2d.Size = New System.Drawing.Size(38, 20)
        Me.txt_2d.TabIndex = 21
        Me.txt_2d.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_1d
        '
        Me.txt_1d.Enabled = False
        Me.txt_1d.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_1d.Location = New System.Drawing.Point(238, 39)
        Me.txt_1d.Name = "txt_1d"
        Me.txt_1d.Size = New System.Drawing.Size(38, 20)
        Me.txt_1d.TabIndex = 20
        Me.txt_1d.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cb_2d_sig
        '
        Me.cb_2d_sig.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_2d_sig.FormattingEnabled = True
        Me.cb_2d_sig.Location = New System.Drawing.Point(175, 72)
        Me.cb_2d_sig.Name = "cb_2d_sig"
        Me.cb_2d_sig.Size = New System.Drawing.Size(58, 23)
        Me.cb_2d_sig.TabIndex = 7
        '
        'cb_2d
        '
        Me.cb_2d.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_2d.FormattingEnabled = True
        Me.cb_2d.Location = New System.Drawing.Point(105, 72)
        Me.cb_2d.Name = "cb_2d"
        Me.cb_2d.Size = New System.Drawing.Size(58, 23)
        Me.cb_2d.TabIndex = 6
        '
        'cb_1d_sig
        '
        Me.cb_1d_sig.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_1d_sig.FormattingEnabled = True
        Me.cb_1d_sig.Location = New System.Drawing.Point(175, 38)
        Me.cb_1d_sig.Name = "cb_1d_sig"
        Me.cb_1d_sig.Size = New System.Drawing.Size(58, 23)
        Me.cb_1d_sig.TabIndex = 5
        '
        'cb_1d
        '
        Me.cb_1d.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_1d.FormattingEnabled = True
        Me.cb_1d.Location = New System.Drawing.Point(105, 38)
        Me.cb_1d.Name = "cb_1d"
        Me.cb_1d.Size = New System.Drawing.Size(58, 23)
        Me.cb_1d.TabIndex = 4
        '
        'lbl_jor_sig
        '
        Me.lbl_jor_sig.AutoSize = True
        Me.lbl_jor_sig.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_jor_sig.Location = New System.Drawing.Point(172, 16)
        Me.lbl_jor_sig.Name = "lbl_jor_sig"
        Me.lbl_jor_sig.Size = New System.Drawing.Size(60, 13)
        Me.lbl_jor_sig.TabIndex = 3
        Me.lbl_jor_sig.Text = "Siguiente"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(106, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Actual"
        '
        'lbl_2d
        '
        Me.lbl_2d.AutoSize = True
        Me.lbl_2d.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_2d.Location = New System.Drawing.Point(12, 73)
        Me.lbl_2d.Name = "lbl_2d"
        Me.lbl_2d.Size = New System.Drawing.Size(75, 15)
        Me.lbl_2d.TabIndex = 1
        Me.lbl_2d.Text = "2ª División"
        '
        'lbl_1d
        '
        Me.lbl_1d.AutoSize = True
        Me.lbl_1d.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_1d.Location = New System.Drawing.Point(12, 43)
        Me.lbl_1d.Name = "lbl_1d"
        Me.lbl_1d.Size = New System.Drawing.Size(75, 15)
        Me.lbl_1d.TabIndex = 0
        Me.lbl_1d.Text = "1ª División"
        '
        'GroupBox_2B
        '
        Me.GroupBox_2B.Controls.Add(Me.Label16)
        Me.GroupBox_2B.Controls.Add(Me.Label15)
        Me.GroupBox_2B.Controls.Add(Me.txt_2b4)
        Me.GroupBox_2B.Controls.Add(Me.txt_2b3)
        Me.GroupBox_2B.Controls.Add(Me.txt_2b2)
        Me.GroupBox_2B.Controls.Add(Me.txt_2b1)
        Me.GroupBox_2B.Controls.Add(Me.cb_2b4_sig)
        Me.GroupBox_2B.Controls.Add(Me.cb_2b4)
        Me.GroupBox_2B.Controls.Add(Me.cb_2b3_sig)
        Me.GroupBox_2B.Controls.Add(Me.cb_2b3)
        Me.GroupBox_2B.Controls.Add(Me.Label9)
        Me.GroupBox_2B.Controls.Add(Me.Label10)
        Me.GroupBox_2B.Controls.Add(Me.Label11)
        Me.GroupBox_2B.Controls.Add(Me.Label12)
        Me.GroupBox_2B.Controls.Add(Me.cb_2b2_sig)
        Me.GroupBox_2B.Controls.Add(Me.cb_2b2)
        Me.GroupBox_2B.Controls.Add(Me.cb_2b1_sig)
        Me.GroupBox_2B.Controls.Add(Me.cb_2b1)
        Me.GroupBox_2B.Controls.Add(Me.Label5)
        Me.GroupBox_2B.Controls.Add(Me.Label6)
        Me.GroupBox_2B.Controls.Add(Me.Label7)
        Me.GroupBox_2B.Controls.Add(Me.Label8)
        Me.GroupBox_2B.Location = New System.Drawing.Point(303, 12)
        Me.GroupBox_2B.Name = "GroupBox_2B"
        Me.GroupBox_2B.Size = New System.Drawing.Size(598, 112)
        Me.GroupBox_2B.TabIndex = 80
        Me.GroupBox_2B.TabStop = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(549, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(42, 13)
        Me.Label16.TabIndex = 27
        Me.Label16.Text = "Última"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(236, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(42, 13)
        Me.Label15.TabIndex = 26
        Me.Label15.Text = "Última"
        '
        'txt_2b4
        '
        Me.txt_2b4.Enabled = False
        Me.txt_2b4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_2b4.Location = New System.Drawing.Point(554, 71)
        Me.txt_2b4.Name = "txt_2b4"
        Me.txt_2b4.Size = New System.Drawing.Size(38, 20)
        Me.txt_2b4.TabIndex = 25
        Me.txt_2b4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_2b3
        '
        Me.txt_2b3.Enabled = False
        Me.txt_2b3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_2b3.Location = New System.Drawing.Point(554, 38)
        Me.txt_2b3.Name = "txt_2b3"
        Me.txt_2b3.Size = New System.Drawing.Size(38, 20)
        Me.txt_2b3.TabIndex = 24
        Me.txt_2b3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_2b2
        '
        Me.txt_2b2.Enabled = False
        Me.txt_2b2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_2b2.Location = New System.Drawing.Point(240, 71)
        Me.txt_2b2.Name = "txt_2b2"
        Me.txt_2b2.Size = New System.Drawing.Size(38, 20)
        Me.txt_2b2.TabIndex = 23
        Me.txt_2b2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_2b1
        '
        Me.txt_2b1.Enabled = False
        Me.txt_2b1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_2b1.Location = New System.Drawing.Point(240, 38)
        Me.txt_2b1.Name = "txt_2b1"
        Me.txt_2b1.Size = New System.Drawing.Size(38, 20)
        Me.txt_2b1.TabIndex = 22
        Me.txt_2b1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cb_2b4_sig
        '
        Me.cb_2b4_sig.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_2b4_sig.FormattingEnabled = True
        Me.cb_2b4_sig.Location = New System.Drawing.Point(490, 72)
        Me.cb_2b4_sig.Name = "cb_2b4_sig"
        Me.cb_2b4_sig.Size = New System.Drawing.Size(58, 23)
        Me.cb_2b4_sig.TabIndex = 15
        '
        'cb_2b4
        '
        Me.cb_2b4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_2b4.FormattingEnabled = True
        Me.cb_2b4.Location = New System.Drawing.Point(419, 72)
        Me.cb_2b4.Name = "cb_2b4"
        Me.cb_2b4.Size = New System.Drawing.Size(58, 23)
        Me.cb_2b4.TabIndex = 14
        '
        'cb_2b3_sig
        '
        Me.cb_2b3_sig.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_2b3_sig.FormattingEnabled = True
        Me.cb_2b3_sig.Location = New System.Drawing.Point(490, 38)
        Me.cb_2b3_sig.Name = "cb_2b3_sig"
        Me.cb_2b3_sig.Size = New System.Drawing.Size(58, 23)
        Me.cb_2b3_sig.TabIndex = 13
        '
        'cb_2b3
        '
        Me.cb_2b3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_2b3.FormattingEnabled = True
        Me.cb_2b3.Location = New System.Drawing.Point(419, 38)
        Me.cb_2b3.Name = "cb_2b3"
        Me.cb_2b3.Size = New System.Drawing.Size(58, 23)
        Me.cb_2b3.TabIndex = 12
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(487, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 13)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "Siguiente"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(420, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(43, 13)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Actual"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(314, 73)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(88, 15)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "2ª B Grupo 4"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(314, 43)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(88, 15)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "2ª B Grupo 3"
        '
        'cb_2b2_sig
        '
        Me.cb_2b2_sig.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_2b2_sig.FormattingEnabled = True
        Me.cb_2b2_sig.Location = New System.Drawing.Point(176, 72)
        Me.cb_2b2_sig.Name = "cb_2b2_sig"
        Me.cb_2b2_sig.Size = New System.Drawing.Size(58, 23)
        Me.cb_2b2_sig.TabIndex = 7
        '
        'cb_2b2
        '
        Me.cb_2b2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_2b2.FormattingEnabled = True
        Me.cb_2b2.Location = New System.Drawing.Point(102, 72)
        Me.cb_2b2.Name = "cb_2b2"
        Me.cb_2b2.Size = New System.Drawing.Size(58, 23)
        Me.cb_2b2.TabIndex = 6
        '
        'cb_2b1_sig
        '
        Me.cb_2b1_sig.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_2b1_sig.FormattingEnabled = True
        Me.cb_2b1_sig.Location = New System.Drawing.Point(176, 38)
        Me.cb_2b1_sig.Name = "cb_2b1_sig"
        Me.cb_2b1_sig.Size = New System.Drawing.Size(58, 23)
        Me.cb_2b1_sig.TabIndex = 5
        '
        'cb_2b1
        '
        Me.cb_2b1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_2b1.FormattingEnabled = True
        Me.cb_2b1.Location = New System.Drawing.Point(102, 38)
        Me.cb_2b1.Name = "cb_2b1"
        Me.cb_2b1.Size = New System.Drawing.Size(58, 23)
        Me.cb_2b1.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(173, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Siguiente"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(103, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Actual"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 73)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 15)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "2ª B Grupo 2"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(12, 43)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(88, 15)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "2ª B Grupo 1"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txt_Plantilla)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 142)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(885, 50)
        Me.GroupBox3.TabIndex = 81
        Me.GroupBox3.TabStop = False
        '
        'txt_Plantilla
        '
        Me.txt_Plantilla.Location = New System.Drawing.Point(74, 16)
        Me.txt_Plantilla.Name = "txt_Plantilla"
        Me.txt_Plantilla.Size = New System.Drawing.Size(804, 20)
        Me.txt_Plantilla.TabIndex = 10
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(9, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(60, 15)
        Me.Label13.TabIndex = 9
        Me.Label13.Text = "Plantilla"
        '
        'GroupBoxGRA
        '
        Me.GroupBoxGRA.Controls.Add(Me.lstRecordsOK)
        Me.GroupBoxGRA.Controls.Add(Me.lstRecords)
        Me.GroupBoxGRA.Controls.Add(Me.lstRankingOK)
        Me.GroupBoxGRA.Controls.Add(Me.lstRanking)
        Me.GroupBoxGRA.Controls.Add(Me.lstGraficosOK)
        Me.GroupBoxGRA.Controls.Add(Me.lstGraficos)
        Me.GroupBoxGRA.Location = New System.Drawing.Point(16, 213)
        Me.GroupBoxGRA.Name = "GroupBoxGRA"
        Me.GroupBoxGRA.Size = New System.Drawing.Size(885, 239)
        Me.GroupBoxGRA.TabIndex = 82
        Me.GroupBoxGRA.TabStop = False
        '
        'lstRecordsOK
        '
        Me.lstRecordsOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstRecordsOK.FormattingEnabled = True
        Me.lstRecordsOK.Location = New System.Drawing.Point(843, 17)
        Me.lstRecordsOK.Name = "lstRecordsOK"
        Me.lstRecordsOK.Size = New System.Drawing.Size(22, 212)
        Me.lstRecordsOK.TabIndex = 5
        '
        'lstRecords
        '
        Me.lstRecords.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstRecords.FormattingEnabled = True
        Me.lstRecords.Location = New System.Drawing.Point(589, 17)
        Me.lstRecords.Name = "lstRecords"
        Me.lstRecords.Size = New System.Drawing.Size(247, 212)
        Me.lstRecords.TabIndex = 4
        '
        'lstRankingOK
        '
        Me.lstRankingOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstRankingOK.FormattingEnabled = True
        Me.lstRankingOK.Location = New System.Drawing.Point(555, 17)
        Me.lstRankingOK.Name = "lstRankingOK"
        Me.lstRankingOK.Size = New System.Drawing.Size(22, 212)
        Me.lstRankingOK.TabIndex = 3
        '
        'lstRanking
        '
        Me.lstRanking.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstRanking.FormattingEnabled = True
        Me.lstRanking.Location = New System.Drawing.Point(301, 17)
        Me.lstRanking.Name = "lstRanking"
        Me.lstRanking.Size = New System.Drawing.Size(247, 212)
        Me.lstRanking.TabIndex = 2
        '
        'lstGraficosOK
        '
        Me.lstGraficosOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstGraficosOK.FormattingEnabled = True
        Me.lstGraficosOK.Location = New System.Drawing.Point(268, 17)
        Me.lstGraficosOK.Name = "lstGraficosOK"
        Me.lstGraficosOK.Size = New System.Drawing.Size(22, 212)
        Me.lstGraficosOK.TabIndex = 1
        '
        'lstGraficos
        '
        Me.lstGraficos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstGraficos.FormattingEnabled = True
        Me.lstGraficos.Location = New System.Drawing.Point(14, 17)
        Me.lstGraficos.Name = "lstGraficos"
        Me.lstGraficos.Size = New System.Drawing.Size(247, 212)
        Me.lstGraficos.TabIndex = 0
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lstLog)
        Me.GroupBox5.Location = New System.Drawing.Point(17, 458)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(678, 240)
        Me.GroupBox5.TabIndex = 83
        Me.GroupBox5.TabStop = False
        '
        'lstLog
        '
        Me.lstLog.FormattingEnabled = True
        Me.lstLog.HorizontalScrollbar = True
        Me.lstLog.Location = New System.Drawing.Point(9, 18)
        Me.lstLog.Name = "lstLog"
        Me.lstLog.Size = New System.Drawing.Size(659, 212)
        Me.lstLog.TabIndex = 0
        '
        'btn_Cuadro
        '
        Me.btn_Cuadro.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Cuadro.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Cuadro.Location = New System.Drawing.Point(702, 476)
        Me.btn_Cuadro.Name = "btn_Cuadro"
        Me.btn_Cuadro.Size = New System.Drawing.Size(200, 41)
        Me.btn_Cuadro.TabIndex = 84
        Me.btn_Cuadro.Text = "Generar Cuadro Inicio temporada"
        Me.btn_Cuadro.UseVisualStyleBackColor = True
        '
        'frmWelrodorLio_ESP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.btn_Cuadro)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBoxGRA)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox_2B)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btn_Generar)
        Me.Controls.Add(Me.StatusStripCAL)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWelrodorLio_ESP"
        Me.ShowInTaskbar = False
        Me.Text = "frmWelrodorLio_ESP"
        Me.StatusStripCAL.ResumeLayout(False)
        Me.StatusStripCAL.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox_2B.ResumeLayout(False)
        Me.GroupBox_2B.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBoxGRA.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStripCAL As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStripCAL1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL1_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btn_Generar As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cb_2d_sig As System.Windows.Forms.ComboBox
    Friend WithEvents cb_2d As System.Windows.Forms.ComboBox
    Friend WithEvents cb_1d_sig As System.Windows.Forms.ComboBox
    Friend WithEvents cb_1d As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_jor_sig As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbl_2d As System.Windows.Forms.Label
    Friend WithEvents lbl_1d As System.Windows.Forms.Label
    Friend WithEvents GroupBox_2B As System.Windows.Forms.GroupBox
    Friend WithEvents cb_2b4_sig As System.Windows.Forms.ComboBox
    Friend WithEvents cb_2b4 As System.Windows.Forms.ComboBox
    Friend WithEvents cb_2b3_sig As System.Windows.Forms.ComboBox
    Friend WithEvents cb_2b3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cb_2b2_sig As System.Windows.Forms.ComboBox
    Friend WithEvents cb_2b2 As System.Windows.Forms.ComboBox
    Friend WithEvents cb_2b1_sig As System.Windows.Forms.ComboBox
    Friend WithEvents cb_2b1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxGRA As System.Windows.Forms.GroupBox
    Friend WithEvents lstRecordsOK As System.Windows.Forms.CheckedListBox
    Friend WithEvents lstRecords As System.Windows.Forms.CheckedListBox
    Friend WithEvents lstRankingOK As System.Windows.Forms.CheckedListBox
    Friend WithEvents lstRanking As System.Windows.Forms.CheckedListBox
    Friend WithEvents lstGraficosOK As System.Windows.Forms.CheckedListBox
    Friend WithEvents lstGraficos As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents lstLog As System.Windows.Forms.ListBox
    Friend WithEvents txt_Plantilla As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents btn_Cuadro As System.Windows.Forms.Button
    Friend WithEvents txt_2d As System.Windows.Forms.TextBox
    Friend WithEvents txt_1d As System.Windows.Forms.TextBox
    Friend WithEvents txt_2b4 As System.Windows.Forms.TextBox
    Friend WithEvents txt_2b3 As System.Windows.Forms.TextBox
    Friend WithEvents txt_2b2 As System.Windows.Forms.TextBox
    Friend WithEvents txt_2b1 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents StatusStripCAL3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL3_TEXT As System.Windows.Forms.ToolStripStatusLabel
End Class

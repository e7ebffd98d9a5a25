<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAs2022_futbol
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAs2022_futbol))
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBoxCLF1 = New System.Windows.Forms.GroupBox()
        Me.FrameDatosJ = New System.Windows.Forms.GroupBox()
        Me.TxtMinGoles = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtMaxGoles = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TxtGolesJ = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxtMinJ = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtMaxJ = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TxtAmarillas = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lstLog = New System.Windows.Forms.ListBox()
        Me.dgvCAB = New System.Windows.Forms.DataGridView()
        Me.GroupBoxCUADRO = New System.Windows.Forms.GroupBox()
        Me.dgvCUADRO = New System.Windows.Forms.DataGridView()
        Me.GroupBoxGOL = New System.Windows.Forms.GroupBox()
        Me.dgvEST_GOL_JUG_ACU = New System.Windows.Forms.DataGridView()
        Me.dgvCLF = New System.Windows.Forms.DataGridView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btn_Prox1 = New System.Windows.Forms.Button()
        Me.txt_ProxJor1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btn_Res1 = New System.Windows.Forms.Button()
        Me.txt_Jor1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dgvPRO1 = New System.Windows.Forms.DataGridView()
        Me.dgvRES1 = New System.Windows.Forms.DataGridView()
        Me.ToolStripGRA = New System.Windows.Forms.ToolStrip()
        Me.LabelCompe = New System.Windows.Forms.ToolStripLabel()
        Me.txt_idCompeElvitra = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.txt_idSeasonElvitra = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Cargar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_CargarGarbeto = New System.Windows.Forms.ToolStripButton()
        Me.btn_Generar_Modelo1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.GroupBoxQUI = New System.Windows.Forms.GroupBox()
        Me.txt_ComQui = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txt_JorQui = New System.Windows.Forms.TextBox()
        Me.dgvQUI = New System.Windows.Forms.DataGridView()
        Me.ChkActPlantilla = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.txt_JorQui_Pro = New System.Windows.Forms.TextBox()
        Me.DGVQUI_PRO = New System.Windows.Forms.DataGridView()
        Me.GroupBoxCLF1.SuspendLayout()
        Me.FrameDatosJ.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.dgvCAB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxCUADRO.SuspendLayout()
        CType(Me.dgvCUADRO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxGOL.SuspendLayout()
        CType(Me.dgvEST_GOL_JUG_ACU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPRO1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRES1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripGRA.SuspendLayout()
        Me.GroupBoxQUI.SuspendLayout()
        CType(Me.dgvQUI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DGVQUI_PRO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBoxCLF1
        '
        Me.GroupBoxCLF1.Controls.Add(Me.FrameDatosJ)
        Me.GroupBoxCLF1.Controls.Add(Me.GroupBox1)
        Me.GroupBoxCLF1.Controls.Add(Me.GroupBox3)
        Me.GroupBoxCLF1.Controls.Add(Me.dgvCAB)
        Me.GroupBoxCLF1.Controls.Add(Me.GroupBoxCUADRO)
        Me.GroupBoxCLF1.Controls.Add(Me.GroupBoxGOL)
        Me.GroupBoxCLF1.Controls.Add(Me.dgvCLF)
        Me.GroupBoxCLF1.Controls.Add(Me.Label3)
        Me.GroupBoxCLF1.Controls.Add(Me.btn_Prox1)
        Me.GroupBoxCLF1.Controls.Add(Me.txt_ProxJor1)
        Me.GroupBoxCLF1.Controls.Add(Me.Label4)
        Me.GroupBoxCLF1.Controls.Add(Me.Label2)
        Me.GroupBoxCLF1.Controls.Add(Me.btn_Res1)
        Me.GroupBoxCLF1.Controls.Add(Me.txt_Jor1)
        Me.GroupBoxCLF1.Controls.Add(Me.Label1)
        Me.GroupBoxCLF1.Controls.Add(Me.dgvPRO1)
        Me.GroupBoxCLF1.Controls.Add(Me.dgvRES1)
        Me.GroupBoxCLF1.Location = New System.Drawing.Point(12, 42)
        Me.GroupBoxCLF1.Name = "GroupBoxCLF1"
        Me.GroupBoxCLF1.Size = New System.Drawing.Size(1263, 932)
        Me.GroupBoxCLF1.TabIndex = 43
        Me.GroupBoxCLF1.TabStop = False
        '
        'FrameDatosJ
        '
        Me.FrameDatosJ.Controls.Add(Me.TxtMinGoles)
        Me.FrameDatosJ.Controls.Add(Me.Label10)
        Me.FrameDatosJ.Controls.Add(Me.txtMaxGoles)
        Me.FrameDatosJ.Controls.Add(Me.Label9)
        Me.FrameDatosJ.Controls.Add(Me.TxtGolesJ)
        Me.FrameDatosJ.Controls.Add(Me.Label8)
        Me.FrameDatosJ.Controls.Add(Me.TxtMinJ)
        Me.FrameDatosJ.Controls.Add(Me.Label7)
        Me.FrameDatosJ.Controls.Add(Me.TxtMaxJ)
        Me.FrameDatosJ.Controls.Add(Me.Label6)
        Me.FrameDatosJ.Location = New System.Drawing.Point(341, 719)
        Me.FrameDatosJ.Name = "FrameDatosJ"
        Me.FrameDatosJ.Size = New System.Drawing.Size(910, 100)
        Me.FrameDatosJ.TabIndex = 58
        Me.FrameDatosJ.TabStop = False
        Me.FrameDatosJ.Text = "Datos Jornada"
        '
        'TxtMinGoles
        '
        Me.TxtMinGoles.Location = New System.Drawing.Point(419, 60)
        Me.TxtMinGoles.Name = "TxtMinGoles"
        Me.TxtMinGoles.Size = New System.Drawing.Size(49, 20)
        Me.TxtMinGoles.TabIndex = 9
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(338, 67)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(57, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Min. Goles"
        '
        'txtMaxGoles
        '
        Me.txtMaxGoles.Location = New System.Drawing.Point(419, 23)
        Me.txtMaxGoles.Name = "txtMaxGoles"
        Me.txtMaxGoles.Size = New System.Drawing.Size(49, 20)
        Me.txtMaxGoles.TabIndex = 7
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(338, 30)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 13)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Max. Goles"
        '
        'TxtGolesJ
        '
        Me.TxtGolesJ.Location = New System.Drawing.Point(577, 16)
        Me.TxtGolesJ.Name = "TxtGolesJ"
        Me.TxtGolesJ.Size = New System.Drawing.Size(49, 20)
        Me.TxtGolesJ.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(496, 23)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(75, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Goles Jornada"
        '
        'TxtMinJ
        '
        Me.TxtMinJ.Location = New System.Drawing.Point(140, 64)
        Me.TxtMinJ.Name = "TxtMinJ"
        Me.TxtMinJ.Size = New System.Drawing.Size(164, 20)
        Me.TxtMinJ.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(33, 67)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(98, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Jornada Min. Goles"
        '
        'TxtMaxJ
        '
        Me.TxtMaxJ.Location = New System.Drawing.Point(140, 28)
        Me.TxtMaxJ.Name = "TxtMaxJ"
        Me.TxtMaxJ.Size = New System.Drawing.Size(164, 20)
        Me.TxtMaxJ.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(33, 31)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(101, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Jornada Max. Goles"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TxtAmarillas)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 825)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1234, 101)
        Me.GroupBox1.TabIndex = 55
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "No juegan proxima jornada"
        '
        'TxtAmarillas
        '
        Me.TxtAmarillas.Location = New System.Drawing.Point(6, 19)
        Me.TxtAmarillas.Multiline = True
        Me.TxtAmarillas.Name = "TxtAmarillas"
        Me.TxtAmarillas.Size = New System.Drawing.Size(1195, 64)
        Me.TxtAmarillas.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.lstLog)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 734)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(308, 81)
        Me.GroupBox3.TabIndex = 57
        Me.GroupBox3.TabStop = False
        '
        'lstLog
        '
        Me.lstLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLog.FormattingEnabled = True
        Me.lstLog.ItemHeight = 15
        Me.lstLog.Location = New System.Drawing.Point(15, 28)
        Me.lstLog.Name = "lstLog"
        Me.lstLog.Size = New System.Drawing.Size(275, 19)
        Me.lstLog.TabIndex = 1
        '
        'dgvCAB
        '
        Me.dgvCAB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCAB.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvCAB.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCAB.Location = New System.Drawing.Point(336, 27)
        Me.dgvCAB.Name = "dgvCAB"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCAB.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCAB.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvCAB.Size = New System.Drawing.Size(859, 21)
        Me.dgvCAB.TabIndex = 54
        '
        'GroupBoxCUADRO
        '
        Me.GroupBoxCUADRO.Controls.Add(Me.dgvCUADRO)
        Me.GroupBoxCUADRO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxCUADRO.Location = New System.Drawing.Point(334, 351)
        Me.GroupBoxCUADRO.Name = "GroupBoxCUADRO"
        Me.GroupBoxCUADRO.Size = New System.Drawing.Size(917, 362)
        Me.GroupBoxCUADRO.TabIndex = 53
        Me.GroupBoxCUADRO.TabStop = False
        Me.GroupBoxCUADRO.Text = "CUADRO"
        '
        'dgvCUADRO
        '
        Me.dgvCUADRO.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCUADRO.Location = New System.Drawing.Point(16, 19)
        Me.dgvCUADRO.Name = "dgvCUADRO"
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCUADRO.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvCUADRO.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCUADRO.Size = New System.Drawing.Size(888, 328)
        Me.dgvCUADRO.TabIndex = 31
        '
        'GroupBoxGOL
        '
        Me.GroupBoxGOL.Controls.Add(Me.dgvEST_GOL_JUG_ACU)
        Me.GroupBoxGOL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxGOL.Location = New System.Drawing.Point(6, 420)
        Me.GroupBoxGOL.Name = "GroupBoxGOL"
        Me.GroupBoxGOL.Size = New System.Drawing.Size(322, 308)
        Me.GroupBoxGOL.TabIndex = 50
        Me.GroupBoxGOL.TabStop = False
        Me.GroupBoxGOL.Text = "GOLEADORES"
        '
        'dgvEST_GOL_JUG_ACU
        '
        Me.dgvEST_GOL_JUG_ACU.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEST_GOL_JUG_ACU.Location = New System.Drawing.Point(16, 19)
        Me.dgvEST_GOL_JUG_ACU.Name = "dgvEST_GOL_JUG_ACU"
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvEST_GOL_JUG_ACU.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvEST_GOL_JUG_ACU.Size = New System.Drawing.Size(294, 274)
        Me.dgvEST_GOL_JUG_ACU.TabIndex = 31
        '
        'dgvCLF
        '
        Me.dgvCLF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvCLF.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF.Location = New System.Drawing.Point(336, 54)
        Me.dgvCLF.Name = "dgvCLF"
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCLF.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvCLF.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCLF.Size = New System.Drawing.Size(904, 291)
        Me.dgvCLF.TabIndex = 14
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(186, 217)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Jornada"
        '
        'btn_Prox1
        '
        Me.btn_Prox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Prox1.Location = New System.Drawing.Point(280, 214)
        Me.btn_Prox1.Name = "btn_Prox1"
        Me.btn_Prox1.Size = New System.Drawing.Size(33, 18)
        Me.btn_Prox1.TabIndex = 12
        Me.btn_Prox1.Text = ">>"
        Me.btn_Prox1.UseVisualStyleBackColor = True
        '
        'txt_ProxJor1
        '
        Me.txt_ProxJor1.Location = New System.Drawing.Point(240, 213)
        Me.txt_ProxJor1.Name = "txt_ProxJor1"
        Me.txt_ProxJor1.Size = New System.Drawing.Size(35, 20)
        Me.txt_ProxJor1.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 216)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(125, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "PRÓXIMA JORNADA"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(187, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Jornada"
        '
        'btn_Res1
        '
        Me.btn_Res1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res1.Location = New System.Drawing.Point(281, 8)
        Me.btn_Res1.Name = "btn_Res1"
        Me.btn_Res1.Size = New System.Drawing.Size(33, 18)
        Me.btn_Res1.TabIndex = 8
        Me.btn_Res1.Text = ">>"
        Me.btn_Res1.UseVisualStyleBackColor = True
        '
        'txt_Jor1
        '
        Me.txt_Jor1.Location = New System.Drawing.Point(241, 7)
        Me.txt_Jor1.Name = "txt_Jor1"
        Me.txt_Jor1.Size = New System.Drawing.Size(35, 20)
        Me.txt_Jor1.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(7, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "PRIMERA DIVISIÓN"
        '
        'dgvPRO1
        '
        Me.dgvPRO1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPRO1.Location = New System.Drawing.Point(9, 235)
        Me.dgvPRO1.Name = "dgvPRO1"
        Me.dgvPRO1.Size = New System.Drawing.Size(304, 179)
        Me.dgvPRO1.TabIndex = 5
        '
        'dgvRES1
        '
        Me.dgvRES1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES1.Location = New System.Drawing.Point(10, 27)
        Me.dgvRES1.Name = "dgvRES1"
        Me.dgvRES1.Size = New System.Drawing.Size(304, 179)
        Me.dgvRES1.TabIndex = 0
        '
        'ToolStripGRA
        '
        Me.ToolStripGRA.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LabelCompe, Me.txt_idCompeElvitra, Me.ToolStripLabel1, Me.txt_idSeasonElvitra, Me.ToolStripSeparator1, Me.btn_Cargar, Me.ToolStripSeparator2, Me.btn_CargarGarbeto, Me.btn_Generar_Modelo1, Me.ToolStripSeparator3, Me.ToolStripSeparator4, Me.ToolStripSeparator5})
        Me.ToolStripGRA.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripGRA.Name = "ToolStripGRA"
        Me.ToolStripGRA.Size = New System.Drawing.Size(1609, 39)
        Me.ToolStripGRA.TabIndex = 48
        Me.ToolStripGRA.Text = "ToolStrip1"
        '
        'LabelCompe
        '
        Me.LabelCompe.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCompe.ForeColor = System.Drawing.Color.Gray
        Me.LabelCompe.Name = "LabelCompe"
        Me.LabelCompe.Size = New System.Drawing.Size(83, 36)
        Me.LabelCompe.Text = "id Compe"
        '
        'txt_idCompeElvitra
        '
        Me.txt_idCompeElvitra.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idCompeElvitra.ForeColor = System.Drawing.Color.Gray
        Me.txt_idCompeElvitra.Name = "txt_idCompeElvitra"
        Me.txt_idCompeElvitra.Size = New System.Drawing.Size(100, 39)
        Me.txt_idCompeElvitra.Text = "23"
        Me.txt_idCompeElvitra.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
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
        Me.txt_idSeasonElvitra.Text = "2021"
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
        Me.btn_Cargar.Size = New System.Drawing.Size(150, 36)
        Me.btn_Cargar.Text = "Cargar Datos"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'btn_CargarGarbeto
        '
        Me.btn_CargarGarbeto.AutoSize = False
        Me.btn_CargarGarbeto.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_CargarGarbeto.ForeColor = System.Drawing.Color.Blue
        Me.btn_CargarGarbeto.Image = CType(resources.GetObject("btn_CargarGarbeto.Image"), System.Drawing.Image)
        Me.btn_CargarGarbeto.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_CargarGarbeto.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_CargarGarbeto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_CargarGarbeto.Name = "btn_CargarGarbeto"
        Me.btn_CargarGarbeto.Size = New System.Drawing.Size(150, 36)
        Me.btn_CargarGarbeto.Text = "Re-Cargar Clf"
        '
        'btn_Generar_Modelo1
        '
        Me.btn_Generar_Modelo1.AutoSize = False
        Me.btn_Generar_Modelo1.Enabled = False
        Me.btn_Generar_Modelo1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Generar_Modelo1.ForeColor = System.Drawing.Color.Blue
        Me.btn_Generar_Modelo1.Image = CType(resources.GetObject("btn_Generar_Modelo1.Image"), System.Drawing.Image)
        Me.btn_Generar_Modelo1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Generar_Modelo1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_Generar_Modelo1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Generar_Modelo1.Name = "btn_Generar_Modelo1"
        Me.btn_Generar_Modelo1.Size = New System.Drawing.Size(300, 36)
        Me.btn_Generar_Modelo1.Text = "Generar Gráficos"
        Me.btn_Generar_Modelo1.ToolTipText = "1ª, 2ª y 2ª B. GOLEADORES, QUINIELA, RECORDS Y ESTADÍSTICAS"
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
        Me.ToolStripSeparator4.Visible = False
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 39)
        '
        'GroupBoxQUI
        '
        Me.GroupBoxQUI.Controls.Add(Me.txt_ComQui)
        Me.GroupBoxQUI.Controls.Add(Me.Label21)
        Me.GroupBoxQUI.Controls.Add(Me.Button1)
        Me.GroupBoxQUI.Controls.Add(Me.txt_JorQui)
        Me.GroupBoxQUI.Controls.Add(Me.dgvQUI)
        Me.GroupBoxQUI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxQUI.Location = New System.Drawing.Point(1281, 49)
        Me.GroupBoxQUI.Name = "GroupBoxQUI"
        Me.GroupBoxQUI.Size = New System.Drawing.Size(324, 433)
        Me.GroupBoxQUI.TabIndex = 51
        Me.GroupBoxQUI.TabStop = False
        Me.GroupBoxQUI.Text = "QUINIELA"
        '
        'txt_ComQui
        '
        Me.txt_ComQui.Location = New System.Drawing.Point(16, 21)
        Me.txt_ComQui.Name = "txt_ComQui"
        Me.txt_ComQui.Size = New System.Drawing.Size(35, 20)
        Me.txt_ComQui.TabIndex = 35
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(215, 21)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(52, 13)
        Me.Label21.TabIndex = 34
        Me.Label21.Text = "Jornada"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(342, 18)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(33, 18)
        Me.Button1.TabIndex = 33
        Me.Button1.Text = ">>"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txt_JorQui
        '
        Me.txt_JorQui.Location = New System.Drawing.Point(273, 17)
        Me.txt_JorQui.Name = "txt_JorQui"
        Me.txt_JorQui.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorQui.TabIndex = 32
        '
        'dgvQUI
        '
        Me.dgvQUI.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvQUI.Location = New System.Drawing.Point(16, 45)
        Me.dgvQUI.Name = "dgvQUI"
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvQUI.RowsDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvQUI.Size = New System.Drawing.Size(298, 377)
        Me.dgvQUI.TabIndex = 31
        '
        'ChkActPlantilla
        '
        Me.ChkActPlantilla.AutoSize = True
        Me.ChkActPlantilla.Checked = True
        Me.ChkActPlantilla.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkActPlantilla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkActPlantilla.Location = New System.Drawing.Point(1359, 12)
        Me.ChkActPlantilla.Name = "ChkActPlantilla"
        Me.ChkActPlantilla.Size = New System.Drawing.Size(203, 17)
        Me.ChkActPlantilla.TabIndex = 109
        Me.ChkActPlantilla.Text = "Actualizar plantillas de gráficos"
        Me.ChkActPlantilla.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Button2)
        Me.GroupBox2.Controls.Add(Me.txt_JorQui_Pro)
        Me.GroupBox2.Controls.Add(Me.DGVQUI_PRO)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(1281, 488)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(324, 433)
        Me.GroupBox2.TabIndex = 110
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "QUINIELA"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(215, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 34
        Me.Label5.Text = "Jornada"
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(342, 18)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(33, 18)
        Me.Button2.TabIndex = 33
        Me.Button2.Text = ">>"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'txt_JorQui_Pro
        '
        Me.txt_JorQui_Pro.Location = New System.Drawing.Point(273, 17)
        Me.txt_JorQui_Pro.Name = "txt_JorQui_Pro"
        Me.txt_JorQui_Pro.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorQui_Pro.TabIndex = 32
        '
        'DGVQUI_PRO
        '
        Me.DGVQUI_PRO.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVQUI_PRO.Location = New System.Drawing.Point(16, 45)
        Me.DGVQUI_PRO.Name = "DGVQUI_PRO"
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGVQUI_PRO.RowsDefaultCellStyle = DataGridViewCellStyle8
        Me.DGVQUI_PRO.Size = New System.Drawing.Size(298, 377)
        Me.DGVQUI_PRO.TabIndex = 31
        '
        'FrmAs2022_futbol
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1609, 986)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.ChkActPlantilla)
        Me.Controls.Add(Me.GroupBoxQUI)
        Me.Controls.Add(Me.ToolStripGRA)
        Me.Controls.Add(Me.GroupBoxCLF1)
        Me.Name = "FrmAs2022_futbol"
        Me.Text = "Grafico de AS"
        Me.GroupBoxCLF1.ResumeLayout(False)
        Me.GroupBoxCLF1.PerformLayout()
        Me.FrameDatosJ.ResumeLayout(False)
        Me.FrameDatosJ.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.dgvCAB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxCUADRO.ResumeLayout(False)
        CType(Me.dgvCUADRO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxGOL.ResumeLayout(False)
        CType(Me.dgvEST_GOL_JUG_ACU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPRO1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRES1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripGRA.ResumeLayout(False)
        Me.ToolStripGRA.PerformLayout()
        Me.GroupBoxQUI.ResumeLayout(False)
        Me.GroupBoxQUI.PerformLayout()
        CType(Me.dgvQUI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.DGVQUI_PRO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBoxCLF1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btn_Prox1 As System.Windows.Forms.Button
    Friend WithEvents txt_ProxJor1 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btn_Res1 As System.Windows.Forms.Button
    Friend WithEvents txt_Jor1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgvPRO1 As System.Windows.Forms.DataGridView
    Friend WithEvents dgvRES1 As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripGRA As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txt_idSeasonElvitra As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_Cargar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_CargarGarbeto As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_Generar_Modelo1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents dgvCLF As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBoxGOL As System.Windows.Forms.GroupBox
    Friend WithEvents dgvEST_GOL_JUG_ACU As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBoxCUADRO As System.Windows.Forms.GroupBox
    Friend WithEvents dgvCUADRO As System.Windows.Forms.DataGridView
    Friend WithEvents dgvCAB As System.Windows.Forms.DataGridView
    Friend WithEvents LabelCompe As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txt_idCompeElvitra As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents GroupBoxQUI As System.Windows.Forms.GroupBox
    Friend WithEvents txt_ComQui As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txt_JorQui As System.Windows.Forms.TextBox
    Friend WithEvents dgvQUI As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtAmarillas As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lstLog As System.Windows.Forms.ListBox
    Friend WithEvents ChkActPlantilla As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txt_JorQui_Pro As System.Windows.Forms.TextBox
    Friend WithEvents DGVQUI_PRO As System.Windows.Forms.DataGridView
    Friend WithEvents FrameDatosJ As System.Windows.Forms.GroupBox
    Friend WithEvents TxtGolesJ As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtMinJ As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TxtMaxJ As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TxtMinGoles As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtMaxGoles As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
End Class

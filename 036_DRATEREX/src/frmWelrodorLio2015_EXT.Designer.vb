<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWelrodorLio2015_EXT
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWelrodorLio2015_EXT))
        Me.ToolStripGRA = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.txt_idSeasonElvitra = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Cargar = New System.Windows.Forms.ToolStripButton()
        Me.btn_CargarClfGarbeto = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Generar_Grafico = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.txt_FasCLF4 = New System.Windows.Forms.TextBox()
        Me.txt_FasCLF3 = New System.Windows.Forms.TextBox()
        Me.txt_FasCLF2 = New System.Windows.Forms.TextBox()
        Me.txt_FasCLF1 = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dgvGOL4 = New System.Windows.Forms.DataGridView()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.dgvGOL3 = New System.Windows.Forms.DataGridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.dgvGOL2 = New System.Windows.Forms.DataGridView()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.dgvGOL1 = New System.Windows.Forms.DataGridView()
        Me.chkGra4 = New System.Windows.Forms.CheckBox()
        Me.chkGra3 = New System.Windows.Forms.CheckBox()
        Me.chkGra2 = New System.Windows.Forms.CheckBox()
        Me.chkGra1 = New System.Windows.Forms.CheckBox()
        Me.cb_Com4 = New System.Windows.Forms.ComboBox()
        Me.cb_Com3 = New System.Windows.Forms.ComboBox()
        Me.cb_Com2 = New System.Windows.Forms.ComboBox()
        Me.cb_Com1 = New System.Windows.Forms.ComboBox()
        Me.chkCom4 = New System.Windows.Forms.CheckBox()
        Me.chkCom3 = New System.Windows.Forms.CheckBox()
        Me.chkCom2 = New System.Windows.Forms.CheckBox()
        Me.chkCom1 = New System.Windows.Forms.CheckBox()
        Me.txt_JorCLF4 = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF3 = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF2 = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF1 = New System.Windows.Forms.TextBox()
        Me.GroupBoxRES2b4 = New System.Windows.Forms.GroupBox()
        Me.dgvRES4 = New System.Windows.Forms.DataGridView()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txt_Jor4 = New System.Windows.Forms.TextBox()
        Me.btn_Res4 = New System.Windows.Forms.Button()
        Me.GroupBoxRES2b3 = New System.Windows.Forms.GroupBox()
        Me.dgvRES3 = New System.Windows.Forms.DataGridView()
        Me.txt_Jor3 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.btn_Res3 = New System.Windows.Forms.Button()
        Me.GroupBoxRES2b2 = New System.Windows.Forms.GroupBox()
        Me.dgvRES2 = New System.Windows.Forms.DataGridView()
        Me.btn_Res2 = New System.Windows.Forms.Button()
        Me.txt_Jor2 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBoxRES2b1 = New System.Windows.Forms.GroupBox()
        Me.dgvRES1 = New System.Windows.Forms.DataGridView()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_Jor1 = New System.Windows.Forms.TextBox()
        Me.btn_Res1 = New System.Windows.Forms.Button()
        Me.dgvCLF4 = New System.Windows.Forms.DataGridView()
        Me.dgvCLF3 = New System.Windows.Forms.DataGridView()
        Me.dgvCLF2 = New System.Windows.Forms.DataGridView()
        Me.dgvCLF1 = New System.Windows.Forms.DataGridView()
        Me.lstLog = New System.Windows.Forms.ListBox()
        Me.GroupBox_Com1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_Com1 = New System.Windows.Forms.TextBox()
        Me.btn_Com1 = New System.Windows.Forms.Button()
        Me.GroupBox_Com2 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_Com2 = New System.Windows.Forms.TextBox()
        Me.btn_Com2 = New System.Windows.Forms.Button()
        Me.GroupBox_Com3 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_Com3 = New System.Windows.Forms.TextBox()
        Me.btn_Com3 = New System.Windows.Forms.Button()
        Me.GroupBox_Com4 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_Com4 = New System.Windows.Forms.TextBox()
        Me.btn_Com4 = New System.Windows.Forms.Button()
        Me.ChkActPlantilla = New System.Windows.Forms.CheckBox()
        Me.ToolStripGRA.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvGOL4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgvGOL3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.dgvGOL2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.dgvGOL1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxRES2b4.SuspendLayout()
        CType(Me.dgvRES4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxRES2b3.SuspendLayout()
        CType(Me.dgvRES3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxRES2b2.SuspendLayout()
        CType(Me.dgvRES2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxRES2b1.SuspendLayout()
        CType(Me.dgvRES1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_Com1.SuspendLayout()
        Me.GroupBox_Com2.SuspendLayout()
        Me.GroupBox_Com3.SuspendLayout()
        Me.GroupBox_Com4.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripGRA
        '
        Me.ToolStripGRA.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.txt_idSeasonElvitra, Me.ToolStripSeparator1, Me.btn_Cargar, Me.btn_CargarClfGarbeto, Me.ToolStripSeparator2, Me.btn_Generar_Grafico, Me.ToolStripSeparator3})
        Me.ToolStripGRA.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripGRA.Name = "ToolStripGRA"
        Me.ToolStripGRA.Size = New System.Drawing.Size(1021, 39)
        Me.ToolStripGRA.TabIndex = 48
        Me.ToolStripGRA.Text = "ToolStrip1"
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
        'btn_CargarClfGarbeto
        '
        Me.btn_CargarClfGarbeto.AutoSize = False
        Me.btn_CargarClfGarbeto.Enabled = False
        Me.btn_CargarClfGarbeto.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_CargarClfGarbeto.ForeColor = System.Drawing.Color.Blue
        Me.btn_CargarClfGarbeto.Image = CType(resources.GetObject("btn_CargarClfGarbeto.Image"), System.Drawing.Image)
        Me.btn_CargarClfGarbeto.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_CargarClfGarbeto.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_CargarClfGarbeto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_CargarClfGarbeto.Name = "btn_CargarClfGarbeto"
        Me.btn_CargarClfGarbeto.Size = New System.Drawing.Size(150, 36)
        Me.btn_CargarClfGarbeto.Text = "Re-Cargar Clfs"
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
        Me.btn_Generar_Grafico.Size = New System.Drawing.Size(160, 36)
        Me.btn_Generar_Grafico.Text = "Generar Gráfico"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'txt_FasCLF4
        '
        Me.txt_FasCLF4.Location = New System.Drawing.Point(890, 148)
        Me.txt_FasCLF4.Name = "txt_FasCLF4"
        Me.txt_FasCLF4.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF4.TabIndex = 100
        Me.txt_FasCLF4.Visible = False
        '
        'txt_FasCLF3
        '
        Me.txt_FasCLF3.Location = New System.Drawing.Point(651, 148)
        Me.txt_FasCLF3.Name = "txt_FasCLF3"
        Me.txt_FasCLF3.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF3.TabIndex = 99
        Me.txt_FasCLF3.Visible = False
        '
        'txt_FasCLF2
        '
        Me.txt_FasCLF2.Location = New System.Drawing.Point(418, 148)
        Me.txt_FasCLF2.Name = "txt_FasCLF2"
        Me.txt_FasCLF2.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF2.TabIndex = 98
        Me.txt_FasCLF2.Visible = False
        '
        'txt_FasCLF1
        '
        Me.txt_FasCLF1.Location = New System.Drawing.Point(174, 148)
        Me.txt_FasCLF1.Name = "txt_FasCLF1"
        Me.txt_FasCLF1.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF1.TabIndex = 97
        Me.txt_FasCLF1.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dgvGOL4)
        Me.GroupBox1.Location = New System.Drawing.Point(717, 726)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(223, 113)
        Me.GroupBox1.TabIndex = 96
        Me.GroupBox1.TabStop = False
        '
        'dgvGOL4
        '
        Me.dgvGOL4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvGOL4.Location = New System.Drawing.Point(6, 13)
        Me.dgvGOL4.Name = "dgvGOL4"
        Me.dgvGOL4.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvGOL4.Size = New System.Drawing.Size(208, 91)
        Me.dgvGOL4.TabIndex = 44
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.dgvGOL3)
        Me.GroupBox2.Location = New System.Drawing.Point(479, 726)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(223, 113)
        Me.GroupBox2.TabIndex = 95
        Me.GroupBox2.TabStop = False
        '
        'dgvGOL3
        '
        Me.dgvGOL3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvGOL3.Location = New System.Drawing.Point(6, 13)
        Me.dgvGOL3.Name = "dgvGOL3"
        Me.dgvGOL3.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvGOL3.Size = New System.Drawing.Size(208, 91)
        Me.dgvGOL3.TabIndex = 43
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.dgvGOL2)
        Me.GroupBox3.Location = New System.Drawing.Point(241, 726)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(223, 113)
        Me.GroupBox3.TabIndex = 94
        Me.GroupBox3.TabStop = False
        '
        'dgvGOL2
        '
        Me.dgvGOL2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvGOL2.Location = New System.Drawing.Point(6, 13)
        Me.dgvGOL2.Name = "dgvGOL2"
        Me.dgvGOL2.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvGOL2.Size = New System.Drawing.Size(210, 91)
        Me.dgvGOL2.TabIndex = 42
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.dgvGOL1)
        Me.GroupBox4.Location = New System.Drawing.Point(5, 726)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(223, 113)
        Me.GroupBox4.TabIndex = 93
        Me.GroupBox4.TabStop = False
        '
        'dgvGOL1
        '
        Me.dgvGOL1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvGOL1.Location = New System.Drawing.Point(6, 13)
        Me.dgvGOL1.Name = "dgvGOL1"
        Me.dgvGOL1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvGOL1.Size = New System.Drawing.Size(210, 91)
        Me.dgvGOL1.TabIndex = 3
        '
        'chkGra4
        '
        Me.chkGra4.AutoSize = True
        Me.chkGra4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGra4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGra4.Location = New System.Drawing.Point(838, 496)
        Me.chkGra4.Name = "chkGra4"
        Me.chkGra4.Size = New System.Drawing.Size(101, 16)
        Me.chkGra4.TabIndex = 92
        Me.chkGra4.Text = "Gráfico emitido"
        Me.chkGra4.UseVisualStyleBackColor = True
        Me.chkGra4.Visible = False
        '
        'chkGra3
        '
        Me.chkGra3.AutoSize = True
        Me.chkGra3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGra3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGra3.Location = New System.Drawing.Point(600, 495)
        Me.chkGra3.Name = "chkGra3"
        Me.chkGra3.Size = New System.Drawing.Size(101, 16)
        Me.chkGra3.TabIndex = 91
        Me.chkGra3.Text = "Gráfico emitido"
        Me.chkGra3.UseVisualStyleBackColor = True
        Me.chkGra3.Visible = False
        '
        'chkGra2
        '
        Me.chkGra2.AutoSize = True
        Me.chkGra2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGra2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGra2.Location = New System.Drawing.Point(357, 496)
        Me.chkGra2.Name = "chkGra2"
        Me.chkGra2.Size = New System.Drawing.Size(101, 16)
        Me.chkGra2.TabIndex = 90
        Me.chkGra2.Text = "Gráfico emitido"
        Me.chkGra2.UseVisualStyleBackColor = True
        Me.chkGra2.Visible = False
        '
        'chkGra1
        '
        Me.chkGra1.AutoSize = True
        Me.chkGra1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGra1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGra1.Location = New System.Drawing.Point(120, 495)
        Me.chkGra1.Name = "chkGra1"
        Me.chkGra1.Size = New System.Drawing.Size(101, 16)
        Me.chkGra1.TabIndex = 89
        Me.chkGra1.Text = "Gráfico emitido"
        Me.chkGra1.UseVisualStyleBackColor = True
        Me.chkGra1.Visible = False
        '
        'cb_Com4
        '
        Me.cb_Com4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_Com4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cb_Com4.FormattingEnabled = True
        Me.cb_Com4.Location = New System.Drawing.Point(717, 42)
        Me.cb_Com4.Name = "cb_Com4"
        Me.cb_Com4.Size = New System.Drawing.Size(209, 23)
        Me.cb_Com4.TabIndex = 88
        '
        'cb_Com3
        '
        Me.cb_Com3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_Com3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cb_Com3.FormattingEnabled = True
        Me.cb_Com3.Location = New System.Drawing.Point(485, 42)
        Me.cb_Com3.Name = "cb_Com3"
        Me.cb_Com3.Size = New System.Drawing.Size(209, 23)
        Me.cb_Com3.TabIndex = 87
        '
        'cb_Com2
        '
        Me.cb_Com2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_Com2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cb_Com2.FormattingEnabled = True
        Me.cb_Com2.Location = New System.Drawing.Point(248, 42)
        Me.cb_Com2.Name = "cb_Com2"
        Me.cb_Com2.Size = New System.Drawing.Size(209, 23)
        Me.cb_Com2.TabIndex = 86
        '
        'cb_Com1
        '
        Me.cb_Com1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_Com1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cb_Com1.FormattingEnabled = True
        Me.cb_Com1.Location = New System.Drawing.Point(13, 42)
        Me.cb_Com1.Name = "cb_Com1"
        Me.cb_Com1.Size = New System.Drawing.Size(209, 23)
        Me.cb_Com1.TabIndex = 85
        '
        'chkCom4
        '
        Me.chkCom4.AutoSize = True
        Me.chkCom4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCom4.Location = New System.Drawing.Point(735, 495)
        Me.chkCom4.Name = "chkCom4"
        Me.chkCom4.Size = New System.Drawing.Size(84, 16)
        Me.chkCom4.TabIndex = 73
        Me.chkCom4.Text = "Sacar ahora"
        Me.chkCom4.UseVisualStyleBackColor = True
        Me.chkCom4.Visible = False
        '
        'chkCom3
        '
        Me.chkCom3.AutoSize = True
        Me.chkCom3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCom3.Location = New System.Drawing.Point(495, 495)
        Me.chkCom3.Name = "chkCom3"
        Me.chkCom3.Size = New System.Drawing.Size(84, 16)
        Me.chkCom3.TabIndex = 72
        Me.chkCom3.Text = "Sacar ahora"
        Me.chkCom3.UseVisualStyleBackColor = True
        Me.chkCom3.Visible = False
        '
        'chkCom2
        '
        Me.chkCom2.AutoSize = True
        Me.chkCom2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCom2.Location = New System.Drawing.Point(248, 496)
        Me.chkCom2.Name = "chkCom2"
        Me.chkCom2.Size = New System.Drawing.Size(84, 16)
        Me.chkCom2.TabIndex = 71
        Me.chkCom2.Text = "Sacar ahora"
        Me.chkCom2.UseVisualStyleBackColor = True
        Me.chkCom2.Visible = False
        '
        'chkCom1
        '
        Me.chkCom1.AutoSize = True
        Me.chkCom1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCom1.Location = New System.Drawing.Point(12, 495)
        Me.chkCom1.Name = "chkCom1"
        Me.chkCom1.Size = New System.Drawing.Size(84, 16)
        Me.chkCom1.TabIndex = 70
        Me.chkCom1.Text = "Sacar ahora"
        Me.chkCom1.UseVisualStyleBackColor = True
        Me.chkCom1.Visible = False
        '
        'txt_JorCLF4
        '
        Me.txt_JorCLF4.Location = New System.Drawing.Point(890, 122)
        Me.txt_JorCLF4.Name = "txt_JorCLF4"
        Me.txt_JorCLF4.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF4.TabIndex = 69
        Me.txt_JorCLF4.Visible = False
        '
        'txt_JorCLF3
        '
        Me.txt_JorCLF3.Location = New System.Drawing.Point(651, 122)
        Me.txt_JorCLF3.Name = "txt_JorCLF3"
        Me.txt_JorCLF3.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF3.TabIndex = 68
        Me.txt_JorCLF3.Visible = False
        '
        'txt_JorCLF2
        '
        Me.txt_JorCLF2.Location = New System.Drawing.Point(419, 122)
        Me.txt_JorCLF2.Name = "txt_JorCLF2"
        Me.txt_JorCLF2.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF2.TabIndex = 67
        Me.txt_JorCLF2.Visible = False
        '
        'txt_JorCLF1
        '
        Me.txt_JorCLF1.Location = New System.Drawing.Point(174, 122)
        Me.txt_JorCLF1.Name = "txt_JorCLF1"
        Me.txt_JorCLF1.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF1.TabIndex = 62
        Me.txt_JorCLF1.Visible = False
        '
        'GroupBoxRES2b4
        '
        Me.GroupBoxRES2b4.Controls.Add(Me.dgvRES4)
        Me.GroupBoxRES2b4.Controls.Add(Me.Label15)
        Me.GroupBoxRES2b4.Controls.Add(Me.txt_Jor4)
        Me.GroupBoxRES2b4.Controls.Add(Me.btn_Res4)
        Me.GroupBoxRES2b4.Location = New System.Drawing.Point(717, 508)
        Me.GroupBoxRES2b4.Name = "GroupBoxRES2b4"
        Me.GroupBoxRES2b4.Size = New System.Drawing.Size(223, 217)
        Me.GroupBoxRES2b4.TabIndex = 61
        Me.GroupBoxRES2b4.TabStop = False
        '
        'dgvRES4
        '
        Me.dgvRES4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES4.Location = New System.Drawing.Point(6, 29)
        Me.dgvRES4.Name = "dgvRES4"
        Me.dgvRES4.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvRES4.Size = New System.Drawing.Size(208, 184)
        Me.dgvRES4.TabIndex = 44
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(83, 13)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(52, 13)
        Me.Label15.TabIndex = 53
        Me.Label15.Text = "Jornada"
        '
        'txt_Jor4
        '
        Me.txt_Jor4.Location = New System.Drawing.Point(137, 10)
        Me.txt_Jor4.Name = "txt_Jor4"
        Me.txt_Jor4.Size = New System.Drawing.Size(33, 20)
        Me.txt_Jor4.TabIndex = 52
        '
        'btn_Res4
        '
        Me.btn_Res4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res4.Location = New System.Drawing.Point(178, 11)
        Me.btn_Res4.Name = "btn_Res4"
        Me.btn_Res4.Size = New System.Drawing.Size(33, 18)
        Me.btn_Res4.TabIndex = 57
        Me.btn_Res4.Text = ">>"
        Me.btn_Res4.UseVisualStyleBackColor = True
        '
        'GroupBoxRES2b3
        '
        Me.GroupBoxRES2b3.Controls.Add(Me.dgvRES3)
        Me.GroupBoxRES2b3.Controls.Add(Me.txt_Jor3)
        Me.GroupBoxRES2b3.Controls.Add(Me.Label13)
        Me.GroupBoxRES2b3.Controls.Add(Me.btn_Res3)
        Me.GroupBoxRES2b3.Location = New System.Drawing.Point(479, 508)
        Me.GroupBoxRES2b3.Name = "GroupBoxRES2b3"
        Me.GroupBoxRES2b3.Size = New System.Drawing.Size(223, 217)
        Me.GroupBoxRES2b3.TabIndex = 60
        Me.GroupBoxRES2b3.TabStop = False
        '
        'dgvRES3
        '
        Me.dgvRES3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES3.Location = New System.Drawing.Point(6, 29)
        Me.dgvRES3.Name = "dgvRES3"
        Me.dgvRES3.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvRES3.Size = New System.Drawing.Size(208, 184)
        Me.dgvRES3.TabIndex = 43
        '
        'txt_Jor3
        '
        Me.txt_Jor3.Location = New System.Drawing.Point(137, 10)
        Me.txt_Jor3.Name = "txt_Jor3"
        Me.txt_Jor3.Size = New System.Drawing.Size(33, 20)
        Me.txt_Jor3.TabIndex = 49
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(83, 13)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(52, 13)
        Me.Label13.TabIndex = 50
        Me.Label13.Text = "Jornada"
        '
        'btn_Res3
        '
        Me.btn_Res3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res3.Location = New System.Drawing.Point(178, 11)
        Me.btn_Res3.Name = "btn_Res3"
        Me.btn_Res3.Size = New System.Drawing.Size(33, 18)
        Me.btn_Res3.TabIndex = 56
        Me.btn_Res3.Text = ">>"
        Me.btn_Res3.UseVisualStyleBackColor = True
        '
        'GroupBoxRES2b2
        '
        Me.GroupBoxRES2b2.Controls.Add(Me.dgvRES2)
        Me.GroupBoxRES2b2.Controls.Add(Me.btn_Res2)
        Me.GroupBoxRES2b2.Controls.Add(Me.txt_Jor2)
        Me.GroupBoxRES2b2.Controls.Add(Me.Label7)
        Me.GroupBoxRES2b2.Location = New System.Drawing.Point(241, 508)
        Me.GroupBoxRES2b2.Name = "GroupBoxRES2b2"
        Me.GroupBoxRES2b2.Size = New System.Drawing.Size(223, 217)
        Me.GroupBoxRES2b2.TabIndex = 59
        Me.GroupBoxRES2b2.TabStop = False
        '
        'dgvRES2
        '
        Me.dgvRES2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES2.Location = New System.Drawing.Point(6, 29)
        Me.dgvRES2.Name = "dgvRES2"
        Me.dgvRES2.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvRES2.Size = New System.Drawing.Size(210, 184)
        Me.dgvRES2.TabIndex = 42
        '
        'btn_Res2
        '
        Me.btn_Res2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res2.Location = New System.Drawing.Point(178, 11)
        Me.btn_Res2.Name = "btn_Res2"
        Me.btn_Res2.Size = New System.Drawing.Size(33, 18)
        Me.btn_Res2.TabIndex = 55
        Me.btn_Res2.Text = ">>"
        Me.btn_Res2.UseVisualStyleBackColor = True
        '
        'txt_Jor2
        '
        Me.txt_Jor2.Location = New System.Drawing.Point(137, 10)
        Me.txt_Jor2.Name = "txt_Jor2"
        Me.txt_Jor2.Size = New System.Drawing.Size(35, 20)
        Me.txt_Jor2.TabIndex = 46
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(83, 13)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 13)
        Me.Label7.TabIndex = 47
        Me.Label7.Text = "Jornada"
        '
        'GroupBoxRES2b1
        '
        Me.GroupBoxRES2b1.Controls.Add(Me.dgvRES1)
        Me.GroupBoxRES2b1.Controls.Add(Me.Label5)
        Me.GroupBoxRES2b1.Controls.Add(Me.txt_Jor1)
        Me.GroupBoxRES2b1.Controls.Add(Me.btn_Res1)
        Me.GroupBoxRES2b1.Location = New System.Drawing.Point(5, 508)
        Me.GroupBoxRES2b1.Name = "GroupBoxRES2b1"
        Me.GroupBoxRES2b1.Size = New System.Drawing.Size(223, 217)
        Me.GroupBoxRES2b1.TabIndex = 58
        Me.GroupBoxRES2b1.TabStop = False
        '
        'dgvRES1
        '
        Me.dgvRES1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES1.Location = New System.Drawing.Point(6, 29)
        Me.dgvRES1.Name = "dgvRES1"
        Me.dgvRES1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvRES1.Size = New System.Drawing.Size(210, 184)
        Me.dgvRES1.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(83, 13)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "Jornada"
        '
        'txt_Jor1
        '
        Me.txt_Jor1.Location = New System.Drawing.Point(137, 10)
        Me.txt_Jor1.Name = "txt_Jor1"
        Me.txt_Jor1.Size = New System.Drawing.Size(35, 20)
        Me.txt_Jor1.TabIndex = 37
        '
        'btn_Res1
        '
        Me.btn_Res1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res1.Location = New System.Drawing.Point(178, 11)
        Me.btn_Res1.Name = "btn_Res1"
        Me.btn_Res1.Size = New System.Drawing.Size(33, 18)
        Me.btn_Res1.TabIndex = 54
        Me.btn_Res1.Text = ">>"
        Me.btn_Res1.UseVisualStyleBackColor = True
        '
        'dgvCLF4
        '
        Me.dgvCLF4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF4.Location = New System.Drawing.Point(719, 102)
        Me.dgvCLF4.Name = "dgvCLF4"
        Me.dgvCLF4.Size = New System.Drawing.Size(208, 380)
        Me.dgvCLF4.TabIndex = 41
        '
        'dgvCLF3
        '
        Me.dgvCLF3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF3.Location = New System.Drawing.Point(485, 102)
        Me.dgvCLF3.Name = "dgvCLF3"
        Me.dgvCLF3.Size = New System.Drawing.Size(208, 380)
        Me.dgvCLF3.TabIndex = 40
        '
        'dgvCLF2
        '
        Me.dgvCLF2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF2.Location = New System.Drawing.Point(249, 102)
        Me.dgvCLF2.Name = "dgvCLF2"
        Me.dgvCLF2.Size = New System.Drawing.Size(208, 380)
        Me.dgvCLF2.TabIndex = 39
        '
        'dgvCLF1
        '
        Me.dgvCLF1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF1.Location = New System.Drawing.Point(13, 102)
        Me.dgvCLF1.Name = "dgvCLF1"
        Me.dgvCLF1.Size = New System.Drawing.Size(208, 380)
        Me.dgvCLF1.TabIndex = 2
        '
        'lstLog
        '
        Me.lstLog.FormattingEnabled = True
        Me.lstLog.Location = New System.Drawing.Point(934, 42)
        Me.lstLog.Name = "lstLog"
        Me.lstLog.Size = New System.Drawing.Size(63, 95)
        Me.lstLog.TabIndex = 50
        '
        'GroupBox_Com1
        '
        Me.GroupBox_Com1.Controls.Add(Me.Label1)
        Me.GroupBox_Com1.Controls.Add(Me.txt_Com1)
        Me.GroupBox_Com1.Controls.Add(Me.btn_Com1)
        Me.GroupBox_Com1.Enabled = False
        Me.GroupBox_Com1.Location = New System.Drawing.Point(13, 64)
        Me.GroupBox_Com1.Name = "GroupBox_Com1"
        Me.GroupBox_Com1.Size = New System.Drawing.Size(208, 32)
        Me.GroupBox_Com1.TabIndex = 101
        Me.GroupBox_Com1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(17, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 13)
        Me.Label1.TabIndex = 56
        Me.Label1.Text = "idCompeElvitra"
        '
        'txt_Com1
        '
        Me.txt_Com1.Location = New System.Drawing.Point(101, 10)
        Me.txt_Com1.Name = "txt_Com1"
        Me.txt_Com1.Size = New System.Drawing.Size(60, 20)
        Me.txt_Com1.TabIndex = 55
        Me.txt_Com1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btn_Com1
        '
        Me.btn_Com1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Com1.Location = New System.Drawing.Point(168, 11)
        Me.btn_Com1.Name = "btn_Com1"
        Me.btn_Com1.Size = New System.Drawing.Size(33, 18)
        Me.btn_Com1.TabIndex = 57
        Me.btn_Com1.Text = ">>"
        Me.btn_Com1.UseVisualStyleBackColor = True
        '
        'GroupBox_Com2
        '
        Me.GroupBox_Com2.Controls.Add(Me.Label2)
        Me.GroupBox_Com2.Controls.Add(Me.txt_Com2)
        Me.GroupBox_Com2.Controls.Add(Me.btn_Com2)
        Me.GroupBox_Com2.Enabled = False
        Me.GroupBox_Com2.Location = New System.Drawing.Point(250, 64)
        Me.GroupBox_Com2.Name = "GroupBox_Com2"
        Me.GroupBox_Com2.Size = New System.Drawing.Size(208, 32)
        Me.GroupBox_Com2.TabIndex = 102
        Me.GroupBox_Com2.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(17, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 13)
        Me.Label2.TabIndex = 56
        Me.Label2.Text = "idCompeElvitra"
        '
        'txt_Com2
        '
        Me.txt_Com2.Location = New System.Drawing.Point(101, 10)
        Me.txt_Com2.Name = "txt_Com2"
        Me.txt_Com2.Size = New System.Drawing.Size(60, 20)
        Me.txt_Com2.TabIndex = 55
        Me.txt_Com2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btn_Com2
        '
        Me.btn_Com2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Com2.Location = New System.Drawing.Point(168, 11)
        Me.btn_Com2.Name = "btn_Com2"
        Me.btn_Com2.Size = New System.Drawing.Size(33, 18)
        Me.btn_Com2.TabIndex = 57
        Me.btn_Com2.Text = ">>"
        Me.btn_Com2.UseVisualStyleBackColor = True
        '
        'GroupBox_Com3
        '
        Me.GroupBox_Com3.Controls.Add(Me.Label3)
        Me.GroupBox_Com3.Controls.Add(Me.txt_Com3)
        Me.GroupBox_Com3.Controls.Add(Me.btn_Com3)
        Me.GroupBox_Com3.Enabled = False
        Me.GroupBox_Com3.Location = New System.Drawing.Point(486, 64)
        Me.GroupBox_Com3.Name = "GroupBox_Com3"
        Me.GroupBox_Com3.Size = New System.Drawing.Size(208, 32)
        Me.GroupBox_Com3.TabIndex = 103
        Me.GroupBox_Com3.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(17, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 13)
        Me.Label3.TabIndex = 56
        Me.Label3.Text = "idCompeElvitra"
        '
        'txt_Com3
        '
        Me.txt_Com3.Location = New System.Drawing.Point(101, 10)
        Me.txt_Com3.Name = "txt_Com3"
        Me.txt_Com3.Size = New System.Drawing.Size(60, 20)
        Me.txt_Com3.TabIndex = 55
        Me.txt_Com3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btn_Com3
        '
        Me.btn_Com3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Com3.Location = New System.Drawing.Point(168, 11)
        Me.btn_Com3.Name = "btn_Com3"
        Me.btn_Com3.Size = New System.Drawing.Size(33, 18)
        Me.btn_Com3.TabIndex = 57
        Me.btn_Com3.Text = ">>"
        Me.btn_Com3.UseVisualStyleBackColor = True
        '
        'GroupBox_Com4
        '
        Me.GroupBox_Com4.Controls.Add(Me.Label4)
        Me.GroupBox_Com4.Controls.Add(Me.txt_Com4)
        Me.GroupBox_Com4.Controls.Add(Me.btn_Com4)
        Me.GroupBox_Com4.Enabled = False
        Me.GroupBox_Com4.Location = New System.Drawing.Point(720, 64)
        Me.GroupBox_Com4.Name = "GroupBox_Com4"
        Me.GroupBox_Com4.Size = New System.Drawing.Size(208, 32)
        Me.GroupBox_Com4.TabIndex = 104
        Me.GroupBox_Com4.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(17, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(82, 13)
        Me.Label4.TabIndex = 56
        Me.Label4.Text = "idCompeElvitra"
        '
        'txt_Com4
        '
        Me.txt_Com4.Location = New System.Drawing.Point(101, 10)
        Me.txt_Com4.Name = "txt_Com4"
        Me.txt_Com4.Size = New System.Drawing.Size(60, 20)
        Me.txt_Com4.TabIndex = 55
        Me.txt_Com4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btn_Com4
        '
        Me.btn_Com4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Com4.Location = New System.Drawing.Point(168, 11)
        Me.btn_Com4.Name = "btn_Com4"
        Me.btn_Com4.Size = New System.Drawing.Size(33, 18)
        Me.btn_Com4.TabIndex = 57
        Me.btn_Com4.Text = ">>"
        Me.btn_Com4.UseVisualStyleBackColor = True
        '
        'ChkActPlantilla
        '
        Me.ChkActPlantilla.AutoSize = True
        Me.ChkActPlantilla.Checked = True
        Me.ChkActPlantilla.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkActPlantilla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkActPlantilla.Location = New System.Drawing.Point(717, 12)
        Me.ChkActPlantilla.Name = "ChkActPlantilla"
        Me.ChkActPlantilla.Size = New System.Drawing.Size(203, 17)
        Me.ChkActPlantilla.TabIndex = 108
        Me.ChkActPlantilla.Text = "Actualizar plantillas de gráficos"
        Me.ChkActPlantilla.UseVisualStyleBackColor = True
        '
        'frmWelrodorLio2015_EXT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1021, 832)
        Me.Controls.Add(Me.ChkActPlantilla)
        Me.Controls.Add(Me.GroupBox_Com4)
        Me.Controls.Add(Me.GroupBox_Com3)
        Me.Controls.Add(Me.GroupBox_Com2)
        Me.Controls.Add(Me.GroupBox_Com1)
        Me.Controls.Add(Me.txt_FasCLF4)
        Me.Controls.Add(Me.lstLog)
        Me.Controls.Add(Me.txt_FasCLF3)
        Me.Controls.Add(Me.txt_FasCLF2)
        Me.Controls.Add(Me.ToolStripGRA)
        Me.Controls.Add(Me.txt_FasCLF1)
        Me.Controls.Add(Me.chkCom1)
        Me.Controls.Add(Me.cb_Com4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cb_Com3)
        Me.Controls.Add(Me.GroupBoxRES2b1)
        Me.Controls.Add(Me.cb_Com2)
        Me.Controls.Add(Me.cb_Com1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.txt_JorCLF4)
        Me.Controls.Add(Me.GroupBoxRES2b2)
        Me.Controls.Add(Me.txt_JorCLF3)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.txt_JorCLF2)
        Me.Controls.Add(Me.GroupBoxRES2b3)
        Me.Controls.Add(Me.txt_JorCLF1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.dgvCLF4)
        Me.Controls.Add(Me.GroupBoxRES2b4)
        Me.Controls.Add(Me.dgvCLF3)
        Me.Controls.Add(Me.chkGra4)
        Me.Controls.Add(Me.dgvCLF2)
        Me.Controls.Add(Me.chkCom2)
        Me.Controls.Add(Me.dgvCLF1)
        Me.Controls.Add(Me.chkGra3)
        Me.Controls.Add(Me.chkCom3)
        Me.Controls.Add(Me.chkGra2)
        Me.Controls.Add(Me.chkCom4)
        Me.Controls.Add(Me.chkGra1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWelrodorLio2015_EXT"
        Me.ShowInTaskbar = False
        Me.Text = "LIGAS EXTRANJERAS"
        Me.ToolStripGRA.ResumeLayout(False)
        Me.ToolStripGRA.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.dgvGOL4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.dgvGOL3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.dgvGOL2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.dgvGOL1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxRES2b4.ResumeLayout(False)
        Me.GroupBoxRES2b4.PerformLayout()
        CType(Me.dgvRES4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxRES2b3.ResumeLayout(False)
        Me.GroupBoxRES2b3.PerformLayout()
        CType(Me.dgvRES3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxRES2b2.ResumeLayout(False)
        Me.GroupBoxRES2b2.PerformLayout()
        CType(Me.dgvRES2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxRES2b1.ResumeLayout(False)
        Me.GroupBoxRES2b1.PerformLayout()
        CType(Me.dgvRES1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_Com1.ResumeLayout(False)
        Me.GroupBox_Com1.PerformLayout()
        Me.GroupBox_Com2.ResumeLayout(False)
        Me.GroupBox_Com2.PerformLayout()
        Me.GroupBox_Com3.ResumeLayout(False)
        Me.GroupBox_Com3.PerformLayout()
        Me.GroupBox_Com4.ResumeLayout(False)
        Me.GroupBox_Com4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStripGRA As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txt_idSeasonElvitra As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_Cargar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_Generar_Grafico As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txt_JorCLF4 As System.Windows.Forms.TextBox
    Friend WithEvents txt_JorCLF3 As System.Windows.Forms.TextBox
    Friend WithEvents txt_JorCLF2 As System.Windows.Forms.TextBox
    Friend WithEvents txt_JorCLF1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxRES2b4 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvRES4 As System.Windows.Forms.DataGridView
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txt_Jor4 As System.Windows.Forms.TextBox
    Friend WithEvents btn_Res4 As System.Windows.Forms.Button
    Friend WithEvents GroupBoxRES2b3 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvRES3 As System.Windows.Forms.DataGridView
    Friend WithEvents txt_Jor3 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents btn_Res3 As System.Windows.Forms.Button
    Friend WithEvents GroupBoxRES2b2 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvRES2 As System.Windows.Forms.DataGridView
    Friend WithEvents btn_Res2 As System.Windows.Forms.Button
    Friend WithEvents txt_Jor2 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxRES2b1 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvRES1 As System.Windows.Forms.DataGridView
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_Jor1 As System.Windows.Forms.TextBox
    Friend WithEvents btn_Res1 As System.Windows.Forms.Button
    Friend WithEvents dgvCLF4 As System.Windows.Forms.DataGridView
    Friend WithEvents dgvCLF3 As System.Windows.Forms.DataGridView
    Friend WithEvents dgvCLF2 As System.Windows.Forms.DataGridView
    Friend WithEvents dgvCLF1 As System.Windows.Forms.DataGridView
    Friend WithEvents lstLog As System.Windows.Forms.ListBox
    Friend WithEvents chkCom4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkCom3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkCom2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkCom1 As System.Windows.Forms.CheckBox
    Friend WithEvents cb_Com4 As System.Windows.Forms.ComboBox
    Friend WithEvents cb_Com3 As System.Windows.Forms.ComboBox
    Friend WithEvents cb_Com2 As System.Windows.Forms.ComboBox
    Friend WithEvents cb_Com1 As System.Windows.Forms.ComboBox
    Friend WithEvents chkGra4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkGra3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkGra2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkGra1 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvGOL4 As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvGOL3 As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvGOL2 As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvGOL1 As System.Windows.Forms.DataGridView
    Friend WithEvents txt_FasCLF4 As System.Windows.Forms.TextBox
    Friend WithEvents txt_FasCLF3 As System.Windows.Forms.TextBox
    Friend WithEvents txt_FasCLF2 As System.Windows.Forms.TextBox
    Friend WithEvents txt_FasCLF1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox_Com1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_Com1 As System.Windows.Forms.TextBox
    Friend WithEvents btn_Com1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox_Com2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_Com2 As System.Windows.Forms.TextBox
    Friend WithEvents btn_Com2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox_Com3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_Com3 As System.Windows.Forms.TextBox
    Friend WithEvents btn_Com3 As System.Windows.Forms.Button
    Friend WithEvents GroupBox_Com4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_Com4 As System.Windows.Forms.TextBox
    Friend WithEvents btn_Com4 As System.Windows.Forms.Button
    Friend WithEvents btn_CargarClfGarbeto As System.Windows.Forms.ToolStripButton
    Friend WithEvents ChkActPlantilla As CheckBox
End Class

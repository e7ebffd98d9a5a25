<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWelrodorLio2015_ESP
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWelrodorLio2015_ESP))
        Me.ToolStripGRA = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.txt_idSeasonElvitra = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Cargar = New System.Windows.Forms.ToolStripButton()
        Me.btn_CargarClf = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Generar_Grafico = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_Jor1 = New System.Windows.Forms.TextBox()
        Me.btn_Res1 = New System.Windows.Forms.Button()
        Me.dgvRES1 = New System.Windows.Forms.DataGridView()
        Me.btn_Res2 = New System.Windows.Forms.Button()
        Me.dgvRES2 = New System.Windows.Forms.DataGridView()
        Me.txt_Jor2 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lstLog = New System.Windows.Forms.ListBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox_Com1 = New System.Windows.Forms.GroupBox()
        Me.txt_ComDescri1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_Com1 = New System.Windows.Forms.TextBox()
        Me.btn_Com1 = New System.Windows.Forms.Button()
        Me.txt_FasCLF1 = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF1 = New System.Windows.Forms.TextBox()
        Me.dgvCLF1 = New System.Windows.Forms.DataGridView()
        Me.dgvCLF2 = New System.Windows.Forms.DataGridView()
        Me.txt_JorCLF2 = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox_Com2 = New System.Windows.Forms.GroupBox()
        Me.txt_ComDescri2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_Com2 = New System.Windows.Forms.TextBox()
        Me.btn_Com2 = New System.Windows.Forms.Button()
        Me.txt_FasCLF2 = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox_Com3 = New System.Windows.Forms.GroupBox()
        Me.txt_ComDescri3 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_Com3 = New System.Windows.Forms.TextBox()
        Me.btn_Com3 = New System.Windows.Forms.Button()
        Me.txt_FasCLF3 = New System.Windows.Forms.TextBox()
        Me.txt_JorCLF3 = New System.Windows.Forms.TextBox()
        Me.dgvRES3 = New System.Windows.Forms.DataGridView()
        Me.btn_Res3 = New System.Windows.Forms.Button()
        Me.dgvCLF3 = New System.Windows.Forms.DataGridView()
        Me.txt_Jor3 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ChkActPlantilla = New System.Windows.Forms.CheckBox()
        Me.ToolStripGRA.SuspendLayout()
        CType(Me.dgvRES1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvRES2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox_Com1.SuspendLayout()
        CType(Me.dgvCLF1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox_Com2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox_Com3.SuspendLayout()
        CType(Me.dgvRES3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripGRA
        '
        Me.ToolStripGRA.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.txt_idSeasonElvitra, Me.ToolStripSeparator1, Me.btn_Cargar, Me.btn_CargarClf, Me.ToolStripSeparator2, Me.btn_Generar_Grafico, Me.ToolStripSeparator3})
        Me.ToolStripGRA.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripGRA.Name = "ToolStripGRA"
        Me.ToolStripGRA.Size = New System.Drawing.Size(1374, 39)
        Me.ToolStripGRA.TabIndex = 51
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
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(22, 463)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "Jornada"
        '
        'txt_Jor1
        '
        Me.txt_Jor1.Location = New System.Drawing.Point(76, 460)
        Me.txt_Jor1.Name = "txt_Jor1"
        Me.txt_Jor1.Size = New System.Drawing.Size(35, 20)
        Me.txt_Jor1.TabIndex = 37
        '
        'btn_Res1
        '
        Me.btn_Res1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res1.Location = New System.Drawing.Point(127, 460)
        Me.btn_Res1.Name = "btn_Res1"
        Me.btn_Res1.Size = New System.Drawing.Size(33, 18)
        Me.btn_Res1.TabIndex = 54
        Me.btn_Res1.Text = ">>"
        Me.btn_Res1.UseVisualStyleBackColor = True
        '
        'dgvRES1
        '
        Me.dgvRES1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES1.Location = New System.Drawing.Point(18, 480)
        Me.dgvRES1.Name = "dgvRES1"
        Me.dgvRES1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvRES1.Size = New System.Drawing.Size(395, 219)
        Me.dgvRES1.TabIndex = 3
        '
        'btn_Res2
        '
        Me.btn_Res2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res2.Location = New System.Drawing.Point(122, 460)
        Me.btn_Res2.Name = "btn_Res2"
        Me.btn_Res2.Size = New System.Drawing.Size(33, 18)
        Me.btn_Res2.TabIndex = 55
        Me.btn_Res2.Text = ">>"
        Me.btn_Res2.UseVisualStyleBackColor = True
        '
        'dgvRES2
        '
        Me.dgvRES2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES2.Location = New System.Drawing.Point(18, 480)
        Me.dgvRES2.Name = "dgvRES2"
        Me.dgvRES2.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvRES2.Size = New System.Drawing.Size(395, 219)
        Me.dgvRES2.TabIndex = 42
        '
        'txt_Jor2
        '
        Me.txt_Jor2.Location = New System.Drawing.Point(71, 460)
        Me.txt_Jor2.Name = "txt_Jor2"
        Me.txt_Jor2.Size = New System.Drawing.Size(35, 20)
        Me.txt_Jor2.TabIndex = 46
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(17, 463)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 13)
        Me.Label7.TabIndex = 47
        Me.Label7.Text = "Jornada"
        '
        'lstLog
        '
        Me.lstLog.FormattingEnabled = True
        Me.lstLog.Location = New System.Drawing.Point(1321, 100)
        Me.lstLog.Name = "lstLog"
        Me.lstLog.Size = New System.Drawing.Size(41, 199)
        Me.lstLog.TabIndex = 53
        Me.lstLog.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox_Com1)
        Me.GroupBox1.Controls.Add(Me.txt_FasCLF1)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txt_JorCLF1)
        Me.GroupBox1.Controls.Add(Me.dgvCLF1)
        Me.GroupBox1.Controls.Add(Me.txt_Jor1)
        Me.GroupBox1.Controls.Add(Me.dgvRES1)
        Me.GroupBox1.Controls.Add(Me.btn_Res1)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 38)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(424, 706)
        Me.GroupBox1.TabIndex = 58
        Me.GroupBox1.TabStop = False
        '
        'GroupBox_Com1
        '
        Me.GroupBox_Com1.Controls.Add(Me.txt_ComDescri1)
        Me.GroupBox_Com1.Controls.Add(Me.Label1)
        Me.GroupBox_Com1.Controls.Add(Me.txt_Com1)
        Me.GroupBox_Com1.Controls.Add(Me.btn_Com1)
        Me.GroupBox_Com1.Location = New System.Drawing.Point(18, 6)
        Me.GroupBox_Com1.Name = "GroupBox_Com1"
        Me.GroupBox_Com1.Size = New System.Drawing.Size(395, 32)
        Me.GroupBox_Com1.TabIndex = 102
        Me.GroupBox_Com1.TabStop = False
        '
        'txt_ComDescri1
        '
        Me.txt_ComDescri1.Location = New System.Drawing.Point(156, 10)
        Me.txt_ComDescri1.Name = "txt_ComDescri1"
        Me.txt_ComDescri1.Size = New System.Drawing.Size(194, 20)
        Me.txt_ComDescri1.TabIndex = 58
        Me.txt_ComDescri1.Text = "Liga Santander"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 13)
        Me.Label1.TabIndex = 56
        Me.Label1.Text = "idCompeElvitra"
        '
        'txt_Com1
        '
        Me.txt_Com1.Location = New System.Drawing.Point(90, 10)
        Me.txt_Com1.Name = "txt_Com1"
        Me.txt_Com1.Size = New System.Drawing.Size(60, 20)
        Me.txt_Com1.TabIndex = 55
        Me.txt_Com1.Text = "23"
        Me.txt_Com1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btn_Com1
        '
        Me.btn_Com1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Com1.Location = New System.Drawing.Point(356, 12)
        Me.btn_Com1.Name = "btn_Com1"
        Me.btn_Com1.Size = New System.Drawing.Size(33, 18)
        Me.btn_Com1.TabIndex = 57
        Me.btn_Com1.Text = ">>"
        Me.btn_Com1.UseVisualStyleBackColor = True
        '
        'txt_FasCLF1
        '
        Me.txt_FasCLF1.Location = New System.Drawing.Point(363, 86)
        Me.txt_FasCLF1.Name = "txt_FasCLF1"
        Me.txt_FasCLF1.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF1.TabIndex = 63
        Me.txt_FasCLF1.Visible = False
        '
        'txt_JorCLF1
        '
        Me.txt_JorCLF1.Location = New System.Drawing.Point(363, 49)
        Me.txt_JorCLF1.Name = "txt_JorCLF1"
        Me.txt_JorCLF1.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF1.TabIndex = 62
        Me.txt_JorCLF1.Visible = False
        '
        'dgvCLF1
        '
        Me.dgvCLF1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF1.Location = New System.Drawing.Point(18, 39)
        Me.dgvCLF1.Name = "dgvCLF1"
        Me.dgvCLF1.Size = New System.Drawing.Size(395, 380)
        Me.dgvCLF1.TabIndex = 2
        '
        'dgvCLF2
        '
        Me.dgvCLF2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF2.Location = New System.Drawing.Point(18, 39)
        Me.dgvCLF2.Name = "dgvCLF2"
        Me.dgvCLF2.Size = New System.Drawing.Size(395, 415)
        Me.dgvCLF2.TabIndex = 39
        '
        'txt_JorCLF2
        '
        Me.txt_JorCLF2.Location = New System.Drawing.Point(367, 62)
        Me.txt_JorCLF2.Name = "txt_JorCLF2"
        Me.txt_JorCLF2.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF2.TabIndex = 67
        Me.txt_JorCLF2.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox_Com2)
        Me.GroupBox2.Controls.Add(Me.txt_FasCLF2)
        Me.GroupBox2.Controls.Add(Me.txt_JorCLF2)
        Me.GroupBox2.Controls.Add(Me.dgvRES2)
        Me.GroupBox2.Controls.Add(Me.btn_Res2)
        Me.GroupBox2.Controls.Add(Me.dgvCLF2)
        Me.GroupBox2.Controls.Add(Me.txt_Jor2)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Location = New System.Drawing.Point(462, 38)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(424, 706)
        Me.GroupBox2.TabIndex = 59
        Me.GroupBox2.TabStop = False
        '
        'GroupBox_Com2
        '
        Me.GroupBox_Com2.Controls.Add(Me.txt_ComDescri2)
        Me.GroupBox_Com2.Controls.Add(Me.Label2)
        Me.GroupBox_Com2.Controls.Add(Me.txt_Com2)
        Me.GroupBox_Com2.Controls.Add(Me.btn_Com2)
        Me.GroupBox_Com2.Location = New System.Drawing.Point(18, 6)
        Me.GroupBox_Com2.Name = "GroupBox_Com2"
        Me.GroupBox_Com2.Size = New System.Drawing.Size(396, 32)
        Me.GroupBox_Com2.TabIndex = 103
        Me.GroupBox_Com2.TabStop = False
        '
        'txt_ComDescri2
        '
        Me.txt_ComDescri2.Location = New System.Drawing.Point(160, 10)
        Me.txt_ComDescri2.Name = "txt_ComDescri2"
        Me.txt_ComDescri2.Size = New System.Drawing.Size(194, 20)
        Me.txt_ComDescri2.TabIndex = 59
        Me.txt_ComDescri2.Text = "Liga 123"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 13)
        Me.Label2.TabIndex = 56
        Me.Label2.Text = "idCompeElvitra"
        '
        'txt_Com2
        '
        Me.txt_Com2.Location = New System.Drawing.Point(90, 10)
        Me.txt_Com2.Name = "txt_Com2"
        Me.txt_Com2.Size = New System.Drawing.Size(60, 20)
        Me.txt_Com2.TabIndex = 55
        Me.txt_Com2.Text = "102"
        Me.txt_Com2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btn_Com2
        '
        Me.btn_Com2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Com2.Location = New System.Drawing.Point(362, 13)
        Me.btn_Com2.Name = "btn_Com2"
        Me.btn_Com2.Size = New System.Drawing.Size(33, 18)
        Me.btn_Com2.TabIndex = 57
        Me.btn_Com2.Text = ">>"
        Me.btn_Com2.UseVisualStyleBackColor = True
        '
        'txt_FasCLF2
        '
        Me.txt_FasCLF2.Location = New System.Drawing.Point(367, 99)
        Me.txt_FasCLF2.Name = "txt_FasCLF2"
        Me.txt_FasCLF2.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF2.TabIndex = 68
        Me.txt_FasCLF2.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox_Com3)
        Me.GroupBox3.Controls.Add(Me.txt_FasCLF3)
        Me.GroupBox3.Controls.Add(Me.txt_JorCLF3)
        Me.GroupBox3.Controls.Add(Me.dgvRES3)
        Me.GroupBox3.Controls.Add(Me.btn_Res3)
        Me.GroupBox3.Controls.Add(Me.dgvCLF3)
        Me.GroupBox3.Controls.Add(Me.txt_Jor3)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Location = New System.Drawing.Point(892, 38)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(424, 706)
        Me.GroupBox3.TabIndex = 60
        Me.GroupBox3.TabStop = False
        '
        'GroupBox_Com3
        '
        Me.GroupBox_Com3.Controls.Add(Me.txt_ComDescri3)
        Me.GroupBox_Com3.Controls.Add(Me.Label3)
        Me.GroupBox_Com3.Controls.Add(Me.txt_Com3)
        Me.GroupBox_Com3.Controls.Add(Me.btn_Com3)
        Me.GroupBox_Com3.Location = New System.Drawing.Point(18, 6)
        Me.GroupBox_Com3.Name = "GroupBox_Com3"
        Me.GroupBox_Com3.Size = New System.Drawing.Size(396, 32)
        Me.GroupBox_Com3.TabIndex = 103
        Me.GroupBox_Com3.TabStop = False
        '
        'txt_ComDescri3
        '
        Me.txt_ComDescri3.Location = New System.Drawing.Point(160, 10)
        Me.txt_ComDescri3.Name = "txt_ComDescri3"
        Me.txt_ComDescri3.Size = New System.Drawing.Size(194, 20)
        Me.txt_ComDescri3.TabIndex = 59
        Me.txt_ComDescri3.Text = "Liga Femenina"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 13)
        Me.Label3.TabIndex = 56
        Me.Label3.Text = "idCompeElvitra"
        '
        'txt_Com3
        '
        Me.txt_Com3.Location = New System.Drawing.Point(90, 10)
        Me.txt_Com3.Name = "txt_Com3"
        Me.txt_Com3.Size = New System.Drawing.Size(60, 20)
        Me.txt_Com3.TabIndex = 55
        Me.txt_Com3.Text = "903"
        Me.txt_Com3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btn_Com3
        '
        Me.btn_Com3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Com3.Location = New System.Drawing.Point(362, 13)
        Me.btn_Com3.Name = "btn_Com3"
        Me.btn_Com3.Size = New System.Drawing.Size(33, 18)
        Me.btn_Com3.TabIndex = 57
        Me.btn_Com3.Text = ">>"
        Me.btn_Com3.UseVisualStyleBackColor = True
        '
        'txt_FasCLF3
        '
        Me.txt_FasCLF3.Location = New System.Drawing.Point(367, 99)
        Me.txt_FasCLF3.Name = "txt_FasCLF3"
        Me.txt_FasCLF3.Size = New System.Drawing.Size(35, 20)
        Me.txt_FasCLF3.TabIndex = 68
        Me.txt_FasCLF3.Visible = False
        '
        'txt_JorCLF3
        '
        Me.txt_JorCLF3.Location = New System.Drawing.Point(367, 62)
        Me.txt_JorCLF3.Name = "txt_JorCLF3"
        Me.txt_JorCLF3.Size = New System.Drawing.Size(35, 20)
        Me.txt_JorCLF3.TabIndex = 67
        Me.txt_JorCLF3.Visible = False
        '
        'dgvRES3
        '
        Me.dgvRES3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES3.Location = New System.Drawing.Point(18, 480)
        Me.dgvRES3.Name = "dgvRES3"
        Me.dgvRES3.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvRES3.Size = New System.Drawing.Size(395, 219)
        Me.dgvRES3.TabIndex = 42
        '
        'btn_Res3
        '
        Me.btn_Res3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Res3.Location = New System.Drawing.Point(122, 460)
        Me.btn_Res3.Name = "btn_Res3"
        Me.btn_Res3.Size = New System.Drawing.Size(33, 18)
        Me.btn_Res3.TabIndex = 55
        Me.btn_Res3.Text = ">>"
        Me.btn_Res3.UseVisualStyleBackColor = True
        '
        'dgvCLF3
        '
        Me.dgvCLF3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF3.Location = New System.Drawing.Point(18, 39)
        Me.dgvCLF3.Name = "dgvCLF3"
        Me.dgvCLF3.Size = New System.Drawing.Size(395, 415)
        Me.dgvCLF3.TabIndex = 39
        '
        'txt_Jor3
        '
        Me.txt_Jor3.Location = New System.Drawing.Point(71, 460)
        Me.txt_Jor3.Name = "txt_Jor3"
        Me.txt_Jor3.Size = New System.Drawing.Size(35, 20)
        Me.txt_Jor3.TabIndex = 46
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(17, 463)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 13)
        Me.Label4.TabIndex = 47
        Me.Label4.Text = "Jornada"
        '
        'ChkActPlantilla
        '
        Me.ChkActPlantilla.AutoSize = True
        Me.ChkActPlantilla.Checked = True
        Me.ChkActPlantilla.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkActPlantilla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkActPlantilla.Location = New System.Drawing.Point(1144, 15)
        Me.ChkActPlantilla.Name = "ChkActPlantilla"
        Me.ChkActPlantilla.Size = New System.Drawing.Size(203, 17)
        Me.ChkActPlantilla.TabIndex = 108
        Me.ChkActPlantilla.Text = "Actualizar plantillas de gráficos"
        Me.ChkActPlantilla.UseVisualStyleBackColor = True
        '
        'frmWelrodorLio2015_ESP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1374, 756)
        Me.Controls.Add(Me.ChkActPlantilla)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.ToolStripGRA)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.lstLog)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWelrodorLio2015_ESP"
        Me.ShowInTaskbar = False
        Me.Text = "frmWelrodorLio2015_ESP"
        Me.ToolStripGRA.ResumeLayout(False)
        Me.ToolStripGRA.PerformLayout()
        CType(Me.dgvRES1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvRES2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox_Com1.ResumeLayout(False)
        Me.GroupBox_Com1.PerformLayout()
        CType(Me.dgvCLF1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox_Com2.ResumeLayout(False)
        Me.GroupBox_Com2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox_Com3.ResumeLayout(False)
        Me.GroupBox_Com3.PerformLayout()
        CType(Me.dgvRES3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStripGRA As ToolStrip
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents txt_idSeasonElvitra As ToolStripTextBox
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents btn_Cargar As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents btn_Generar_Grafico As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents Label5 As Label
    Friend WithEvents txt_Jor1 As TextBox
    Friend WithEvents btn_Res1 As Button
    Friend WithEvents dgvRES1 As DataGridView
    Friend WithEvents btn_Res2 As Button
    Friend WithEvents dgvRES2 As DataGridView
    Friend WithEvents txt_Jor2 As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents lstLog As ListBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents txt_JorCLF1 As TextBox
    Friend WithEvents dgvCLF2 As DataGridView
    Friend WithEvents dgvCLF1 As DataGridView
    Friend WithEvents txt_JorCLF2 As TextBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents txt_FasCLF1 As TextBox
    Friend WithEvents txt_FasCLF2 As TextBox
    Friend WithEvents GroupBox_Com2 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txt_Com2 As TextBox
    Friend WithEvents btn_Com2 As Button
    Friend WithEvents GroupBox_Com1 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txt_Com1 As TextBox
    Friend WithEvents btn_Com1 As Button
    Friend WithEvents txt_ComDescri1 As TextBox
    Friend WithEvents txt_ComDescri2 As TextBox
    Friend WithEvents btn_CargarClf As ToolStripButton
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox_Com3 As GroupBox
    Friend WithEvents txt_ComDescri3 As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txt_Com3 As TextBox
    Friend WithEvents btn_Com3 As Button
    Friend WithEvents txt_FasCLF3 As TextBox
    Friend WithEvents txt_JorCLF3 As TextBox
    Friend WithEvents dgvRES3 As DataGridView
    Friend WithEvents btn_Res3 As Button
    Friend WithEvents dgvCLF3 As DataGridView
    Friend WithEvents txt_Jor3 As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents ChkActPlantilla As CheckBox
End Class

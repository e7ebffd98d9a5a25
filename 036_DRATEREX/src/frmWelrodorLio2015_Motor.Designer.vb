<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWelrodorLio2015_Motor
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
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWelrodorLio2015_Motor))
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvRES1 = New System.Windows.Forms.DataGridView()
        Me.GroupBoxRES1 = New System.Windows.Forms.GroupBox()
        Me.GroupBoxRES2 = New System.Windows.Forms.GroupBox()
        Me.dgvRES2 = New System.Windows.Forms.DataGridView()
        Me.lstLog = New System.Windows.Forms.ListBox()
        Me.ToolStripGRA = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.txt_idSeasonElvitra = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.cbDep = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Cargar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Generar_Modelo1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Btn_Cargar_Garbeto = New System.Windows.Forms.ToolStripButton()
        Me.GroupBoxRES3 = New System.Windows.Forms.GroupBox()
        Me.dgvRES3 = New System.Windows.Forms.DataGridView()
        Me.GroupBoxCLF3 = New System.Windows.Forms.GroupBox()
        Me.dgvCLF3 = New System.Windows.Forms.DataGridView()
        Me.GroupBoxCLF2 = New System.Windows.Forms.GroupBox()
        Me.dgvCLF2 = New System.Windows.Forms.DataGridView()
        Me.GroupBoxCLF1 = New System.Windows.Forms.GroupBox()
        Me.dgvCAL = New System.Windows.Forms.DataGridView()
        Me.dgvCLF1 = New System.Windows.Forms.DataGridView()
        Me.GroupBoxOTROS = New System.Windows.Forms.GroupBox()
        Me.txt_OD_Titulo3 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txt_OD_Texto3 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txt_OD_Titulo2 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txt_OD_Texto2 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txt_OD_Titulo1 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_OD_Texto1 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt_GP_Fecha = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_GP_Circuito = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cbPilotos = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_VR_Tiempo = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_VEL_Media = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_GP_Actual = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.ChkActPlantilla = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        CType(Me.dgvRES1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxRES1.SuspendLayout()
        Me.GroupBoxRES2.SuspendLayout()
        CType(Me.dgvRES2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripGRA.SuspendLayout()
        Me.GroupBoxRES3.SuspendLayout()
        CType(Me.dgvRES3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxCLF3.SuspendLayout()
        CType(Me.dgvCLF3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxCLF2.SuspendLayout()
        CType(Me.dgvCLF2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxCLF1.SuspendLayout()
        CType(Me.dgvCAL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCLF1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxOTROS.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvRES1
        '
        Me.dgvRES1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES1.Location = New System.Drawing.Point(17, 31)
        Me.dgvRES1.Name = "dgvRES1"
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvRES1.RowsDefaultCellStyle = DataGridViewCellStyle15
        Me.dgvRES1.Size = New System.Drawing.Size(282, 306)
        Me.dgvRES1.TabIndex = 0
        '
        'GroupBoxRES1
        '
        Me.GroupBoxRES1.Controls.Add(Me.dgvRES1)
        Me.GroupBoxRES1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxRES1.Location = New System.Drawing.Point(12, 80)
        Me.GroupBoxRES1.Name = "GroupBoxRES1"
        Me.GroupBoxRES1.Size = New System.Drawing.Size(315, 360)
        Me.GroupBoxRES1.TabIndex = 1
        Me.GroupBoxRES1.TabStop = False
        Me.GroupBoxRES1.Text = "CLASIFICACIÓN"
        '
        'GroupBoxRES2
        '
        Me.GroupBoxRES2.Controls.Add(Me.dgvRES2)
        Me.GroupBoxRES2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxRES2.Location = New System.Drawing.Point(333, 80)
        Me.GroupBoxRES2.Name = "GroupBoxRES2"
        Me.GroupBoxRES2.Size = New System.Drawing.Size(315, 360)
        Me.GroupBoxRES2.TabIndex = 3
        Me.GroupBoxRES2.TabStop = False
        Me.GroupBoxRES2.Text = "CLASIFICACIÓN"
        '
        'dgvRES2
        '
        Me.dgvRES2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES2.Location = New System.Drawing.Point(17, 31)
        Me.dgvRES2.Name = "dgvRES2"
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvRES2.RowsDefaultCellStyle = DataGridViewCellStyle16
        Me.dgvRES2.Size = New System.Drawing.Size(282, 306)
        Me.dgvRES2.TabIndex = 0
        '
        'lstLog
        '
        Me.lstLog.FormattingEnabled = True
        Me.lstLog.Location = New System.Drawing.Point(406, 446)
        Me.lstLog.Name = "lstLog"
        Me.lstLog.Size = New System.Drawing.Size(115, 17)
        Me.lstLog.TabIndex = 4
        '
        'ToolStripGRA
        '
        Me.ToolStripGRA.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.txt_idSeasonElvitra, Me.ToolStripSeparator1, Me.ToolStripLabel2, Me.cbDep, Me.ToolStripSeparator6, Me.btn_Cargar, Me.ToolStripSeparator2, Me.btn_Generar_Modelo1, Me.ToolStripSeparator3, Me.Btn_Cargar_Garbeto})
        Me.ToolStripGRA.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripGRA.Name = "ToolStripGRA"
        Me.ToolStripGRA.Size = New System.Drawing.Size(987, 39)
        Me.ToolStripGRA.TabIndex = 48
        Me.ToolStripGRA.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.ForeColor = System.Drawing.Color.Gray
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(75, 36)
        Me.ToolStripLabel1.Text = "id Season"
        '
        'txt_idSeasonElvitra
        '
        Me.txt_idSeasonElvitra.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idSeasonElvitra.ForeColor = System.Drawing.Color.Gray
        Me.txt_idSeasonElvitra.Name = "txt_idSeasonElvitra"
        Me.txt_idSeasonElvitra.Size = New System.Drawing.Size(70, 39)
        Me.txt_idSeasonElvitra.Text = "2014"
        Me.txt_idSeasonElvitra.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel2.ForeColor = System.Drawing.Color.Gray
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(66, 36)
        Me.ToolStripLabel2.Text = "Deporte"
        '
        'cbDep
        '
        Me.cbDep.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDep.ForeColor = System.Drawing.Color.Gray
        Me.cbDep.Name = "cbDep"
        Me.cbDep.Size = New System.Drawing.Size(135, 39)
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
        Me.btn_Cargar.Size = New System.Drawing.Size(150, 36)
        Me.btn_Cargar.Text = "Cargar Datos"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'btn_Generar_Modelo1
        '
        Me.btn_Generar_Modelo1.AutoSize = False
        Me.btn_Generar_Modelo1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Generar_Modelo1.ForeColor = System.Drawing.Color.Blue
        Me.btn_Generar_Modelo1.Image = CType(resources.GetObject("btn_Generar_Modelo1.Image"), System.Drawing.Image)
        Me.btn_Generar_Modelo1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Generar_Modelo1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_Generar_Modelo1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Generar_Modelo1.Name = "btn_Generar_Modelo1"
        Me.btn_Generar_Modelo1.Size = New System.Drawing.Size(180, 36)
        Me.btn_Generar_Modelo1.Text = "Generar Gráficos"
        Me.btn_Generar_Modelo1.ToolTipText = "1ª, 2ª y 2ª B. GOLEADORES, QUINIELA, RECORDS Y ESTADÍSTICAS"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'Btn_Cargar_Garbeto
        '
        Me.Btn_Cargar_Garbeto.AutoSize = False
        Me.Btn_Cargar_Garbeto.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Cargar_Garbeto.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.Btn_Cargar_Garbeto.Image = CType(resources.GetObject("Btn_Cargar_Garbeto.Image"), System.Drawing.Image)
        Me.Btn_Cargar_Garbeto.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Btn_Cargar_Garbeto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Btn_Cargar_Garbeto.Name = "Btn_Cargar_Garbeto"
        Me.Btn_Cargar_Garbeto.Size = New System.Drawing.Size(200, 36)
        Me.Btn_Cargar_Garbeto.Text = "Descargar Datos Garbeto"
        '
        'GroupBoxRES3
        '
        Me.GroupBoxRES3.Controls.Add(Me.dgvRES3)
        Me.GroupBoxRES3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxRES3.Location = New System.Drawing.Point(654, 80)
        Me.GroupBoxRES3.Name = "GroupBoxRES3"
        Me.GroupBoxRES3.Size = New System.Drawing.Size(315, 41)
        Me.GroupBoxRES3.TabIndex = 50
        Me.GroupBoxRES3.TabStop = False
        Me.GroupBoxRES3.Text = "CLASIFICACIÓN"
        '
        'dgvRES3
        '
        Me.dgvRES3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRES3.Location = New System.Drawing.Point(6, 20)
        Me.dgvRES3.Name = "dgvRES3"
        DataGridViewCellStyle25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvRES3.RowsDefaultCellStyle = DataGridViewCellStyle25
        Me.dgvRES3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvRES3.Size = New System.Drawing.Size(282, 13)
        Me.dgvRES3.TabIndex = 0
        '
        'GroupBoxCLF3
        '
        Me.GroupBoxCLF3.Controls.Add(Me.dgvCLF3)
        Me.GroupBoxCLF3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxCLF3.Location = New System.Drawing.Point(654, 467)
        Me.GroupBoxCLF3.Name = "GroupBoxCLF3"
        Me.GroupBoxCLF3.Size = New System.Drawing.Size(315, 360)
        Me.GroupBoxCLF3.TabIndex = 53
        Me.GroupBoxCLF3.TabStop = False
        Me.GroupBoxCLF3.Text = "ASÍ VA EL MUNDIAL"
        '
        'dgvCLF3
        '
        Me.dgvCLF3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF3.Location = New System.Drawing.Point(17, 31)
        Me.dgvCLF3.Name = "dgvCLF3"
        DataGridViewCellStyle26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCLF3.RowsDefaultCellStyle = DataGridViewCellStyle26
        Me.dgvCLF3.Size = New System.Drawing.Size(282, 306)
        Me.dgvCLF3.TabIndex = 0
        '
        'GroupBoxCLF2
        '
        Me.GroupBoxCLF2.Controls.Add(Me.dgvCLF2)
        Me.GroupBoxCLF2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxCLF2.Location = New System.Drawing.Point(333, 467)
        Me.GroupBoxCLF2.Name = "GroupBoxCLF2"
        Me.GroupBoxCLF2.Size = New System.Drawing.Size(315, 360)
        Me.GroupBoxCLF2.TabIndex = 52
        Me.GroupBoxCLF2.TabStop = False
        Me.GroupBoxCLF2.Text = "ASÍ VA EL MUNDIAL"
        '
        'dgvCLF2
        '
        Me.dgvCLF2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF2.Location = New System.Drawing.Point(17, 31)
        Me.dgvCLF2.Name = "dgvCLF2"
        DataGridViewCellStyle27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCLF2.RowsDefaultCellStyle = DataGridViewCellStyle27
        Me.dgvCLF2.Size = New System.Drawing.Size(282, 306)
        Me.dgvCLF2.TabIndex = 0
        '
        'GroupBoxCLF1
        '
        Me.GroupBoxCLF1.Controls.Add(Me.dgvCAL)
        Me.GroupBoxCLF1.Controls.Add(Me.dgvCLF1)
        Me.GroupBoxCLF1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxCLF1.Location = New System.Drawing.Point(12, 467)
        Me.GroupBoxCLF1.Name = "GroupBoxCLF1"
        Me.GroupBoxCLF1.Size = New System.Drawing.Size(315, 371)
        Me.GroupBoxCLF1.TabIndex = 51
        Me.GroupBoxCLF1.TabStop = False
        Me.GroupBoxCLF1.Text = "ASÍ VA EL MUNDIAL"
        '
        'dgvCAL
        '
        Me.dgvCAL.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCAL.Location = New System.Drawing.Point(17, 336)
        Me.dgvCAL.Name = "dgvCAL"
        DataGridViewCellStyle28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCAL.RowsDefaultCellStyle = DataGridViewCellStyle28
        Me.dgvCAL.Size = New System.Drawing.Size(282, 24)
        Me.dgvCAL.TabIndex = 1
        '
        'dgvCLF1
        '
        Me.dgvCLF1.Location = New System.Drawing.Point(17, 31)
        Me.dgvCLF1.Name = "dgvCLF1"
        DataGridViewCellStyle29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCLF1.RowsDefaultCellStyle = DataGridViewCellStyle29
        Me.dgvCLF1.Size = New System.Drawing.Size(282, 306)
        Me.dgvCLF1.TabIndex = 0
        '
        'GroupBoxOTROS
        '
        Me.GroupBoxOTROS.Controls.Add(Me.txt_OD_Titulo3)
        Me.GroupBoxOTROS.Controls.Add(Me.Label15)
        Me.GroupBoxOTROS.Controls.Add(Me.txt_OD_Texto3)
        Me.GroupBoxOTROS.Controls.Add(Me.Label16)
        Me.GroupBoxOTROS.Controls.Add(Me.Label17)
        Me.GroupBoxOTROS.Controls.Add(Me.txt_OD_Titulo2)
        Me.GroupBoxOTROS.Controls.Add(Me.Label12)
        Me.GroupBoxOTROS.Controls.Add(Me.txt_OD_Texto2)
        Me.GroupBoxOTROS.Controls.Add(Me.Label13)
        Me.GroupBoxOTROS.Controls.Add(Me.Label14)
        Me.GroupBoxOTROS.Controls.Add(Me.txt_OD_Titulo1)
        Me.GroupBoxOTROS.Controls.Add(Me.Label9)
        Me.GroupBoxOTROS.Controls.Add(Me.txt_OD_Texto1)
        Me.GroupBoxOTROS.Controls.Add(Me.Label10)
        Me.GroupBoxOTROS.Controls.Add(Me.Label11)
        Me.GroupBoxOTROS.Controls.Add(Me.txt_GP_Fecha)
        Me.GroupBoxOTROS.Controls.Add(Me.Label6)
        Me.GroupBoxOTROS.Controls.Add(Me.txt_GP_Circuito)
        Me.GroupBoxOTROS.Controls.Add(Me.Label7)
        Me.GroupBoxOTROS.Controls.Add(Me.Label8)
        Me.GroupBoxOTROS.Controls.Add(Me.cbPilotos)
        Me.GroupBoxOTROS.Controls.Add(Me.Label5)
        Me.GroupBoxOTROS.Controls.Add(Me.txt_VR_Tiempo)
        Me.GroupBoxOTROS.Controls.Add(Me.Label4)
        Me.GroupBoxOTROS.Controls.Add(Me.Label3)
        Me.GroupBoxOTROS.Controls.Add(Me.Label2)
        Me.GroupBoxOTROS.Controls.Add(Me.txt_VEL_Media)
        Me.GroupBoxOTROS.Controls.Add(Me.Label1)
        Me.GroupBoxOTROS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxOTROS.Location = New System.Drawing.Point(654, 125)
        Me.GroupBoxOTROS.Name = "GroupBoxOTROS"
        Me.GroupBoxOTROS.Size = New System.Drawing.Size(315, 367)
        Me.GroupBoxOTROS.TabIndex = 54
        Me.GroupBoxOTROS.TabStop = False
        Me.GroupBoxOTROS.Text = "OTROS DATOS"
        '
        'txt_OD_Titulo3
        '
        Me.txt_OD_Titulo3.Location = New System.Drawing.Point(118, 315)
        Me.txt_OD_Titulo3.Name = "txt_OD_Titulo3"
        Me.txt_OD_Titulo3.Size = New System.Drawing.Size(181, 21)
        Me.txt_OD_Titulo3.TabIndex = 28
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.Gray
        Me.Label15.Location = New System.Drawing.Point(56, 342)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(37, 15)
        Me.Label15.TabIndex = 27
        Me.Label15.Text = "Dato"
        '
        'txt_OD_Texto3
        '
        Me.txt_OD_Texto3.Location = New System.Drawing.Point(118, 342)
        Me.txt_OD_Texto3.Name = "txt_OD_Texto3"
        Me.txt_OD_Texto3.Size = New System.Drawing.Size(181, 21)
        Me.txt_OD_Texto3.TabIndex = 26
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.Gray
        Me.Label16.Location = New System.Drawing.Point(56, 318)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(43, 15)
        Me.Label16.TabIndex = 25
        Me.Label16.Text = "Título"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(15, 299)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(80, 15)
        Me.Label17.TabIndex = 24
        Me.Label17.Text = "Otro Dato 3"
        '
        'txt_OD_Titulo2
        '
        Me.txt_OD_Titulo2.Location = New System.Drawing.Point(117, 252)
        Me.txt_OD_Titulo2.Name = "txt_OD_Titulo2"
        Me.txt_OD_Titulo2.Size = New System.Drawing.Size(181, 21)
        Me.txt_OD_Titulo2.TabIndex = 23
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.Gray
        Me.Label12.Location = New System.Drawing.Point(55, 279)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(37, 15)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "Dato"
        '
        'txt_OD_Texto2
        '
        Me.txt_OD_Texto2.Location = New System.Drawing.Point(117, 279)
        Me.txt_OD_Texto2.Name = "txt_OD_Texto2"
        Me.txt_OD_Texto2.Size = New System.Drawing.Size(181, 21)
        Me.txt_OD_Texto2.TabIndex = 21
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Gray
        Me.Label13.Location = New System.Drawing.Point(55, 255)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(43, 15)
        Me.Label13.TabIndex = 20
        Me.Label13.Text = "Título"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(14, 236)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 15)
        Me.Label14.TabIndex = 19
        Me.Label14.Text = "Otro Dato 2"
        '
        'txt_OD_Titulo1
        '
        Me.txt_OD_Titulo1.Location = New System.Drawing.Point(118, 193)
        Me.txt_OD_Titulo1.Name = "txt_OD_Titulo1"
        Me.txt_OD_Titulo1.Size = New System.Drawing.Size(181, 21)
        Me.txt_OD_Titulo1.TabIndex = 18
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Gray
        Me.Label9.Location = New System.Drawing.Point(56, 220)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(37, 15)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Dato"
        '
        'txt_OD_Texto1
        '
        Me.txt_OD_Texto1.Location = New System.Drawing.Point(118, 220)
        Me.txt_OD_Texto1.Name = "txt_OD_Texto1"
        Me.txt_OD_Texto1.Size = New System.Drawing.Size(181, 21)
        Me.txt_OD_Texto1.TabIndex = 16
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Gray
        Me.Label10.Location = New System.Drawing.Point(56, 196)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(43, 15)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Título"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(15, 177)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 15)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Otro Dato 1"
        '
        'txt_GP_Fecha
        '
        Me.txt_GP_Fecha.Location = New System.Drawing.Point(118, 129)
        Me.txt_GP_Fecha.Name = "txt_GP_Fecha"
        Me.txt_GP_Fecha.Size = New System.Drawing.Size(181, 21)
        Me.txt_GP_Fecha.TabIndex = 13
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Gray
        Me.Label6.Location = New System.Drawing.Point(58, 159)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 15)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Circuito"
        '
        'txt_GP_Circuito
        '
        Me.txt_GP_Circuito.Location = New System.Drawing.Point(118, 156)
        Me.txt_GP_Circuito.Name = "txt_GP_Circuito"
        Me.txt_GP_Circuito.Size = New System.Drawing.Size(181, 21)
        Me.txt_GP_Circuito.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Gray
        Me.Label7.Location = New System.Drawing.Point(58, 132)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 15)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Fecha"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(15, 113)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(83, 15)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Próximo GP"
        '
        'cbPilotos
        '
        Me.cbPilotos.FormattingEnabled = True
        Me.cbPilotos.Location = New System.Drawing.Point(118, 65)
        Me.cbPilotos.Name = "cbPilotos"
        Me.cbPilotos.Size = New System.Drawing.Size(180, 23)
        Me.cbPilotos.Sorted = True
        Me.cbPilotos.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Gray
        Me.Label5.Location = New System.Drawing.Point(58, 93)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 15)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Tiempo"
        '
        'txt_VR_Tiempo
        '
        Me.txt_VR_Tiempo.Location = New System.Drawing.Point(118, 90)
        Me.txt_VR_Tiempo.Name = "txt_VR_Tiempo"
        Me.txt_VR_Tiempo.Size = New System.Drawing.Size(181, 21)
        Me.txt_VR_Tiempo.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Gray
        Me.Label4.Location = New System.Drawing.Point(58, 66)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 15)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Piloto"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 15)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Vuelta Rápida"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(243, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "km/h"
        '
        'txt_VEL_Media
        '
        Me.txt_VEL_Media.Location = New System.Drawing.Point(141, 19)
        Me.txt_VEL_Media.Name = "txt_VEL_Media"
        Me.txt_VEL_Media.Size = New System.Drawing.Size(96, 21)
        Me.txt_VEL_Media.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(114, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Velocidad Media"
        '
        'txt_GP_Actual
        '
        Me.txt_GP_Actual.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_GP_Actual.Location = New System.Drawing.Point(138, 49)
        Me.txt_GP_Actual.Name = "txt_GP_Actual"
        Me.txt_GP_Actual.Size = New System.Drawing.Size(189, 21)
        Me.txt_GP_Actual.TabIndex = 56
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Blue
        Me.Label18.Location = New System.Drawing.Point(12, 51)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(112, 15)
        Me.Label18.TabIndex = 55
        Me.Label18.Text = "Gran Premio de "
        '
        'ChkActPlantilla
        '
        Me.ChkActPlantilla.AutoSize = True
        Me.ChkActPlantilla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkActPlantilla.Location = New System.Drawing.Point(766, 57)
        Me.ChkActPlantilla.Name = "ChkActPlantilla"
        Me.ChkActPlantilla.Size = New System.Drawing.Size(203, 17)
        Me.ChkActPlantilla.TabIndex = 108
        Me.ChkActPlantilla.Text = "Actualizar plantillas de gráficos"
        Me.ChkActPlantilla.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(563, 53)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(197, 22)
        Me.Button1.TabIndex = 109
        Me.Button1.Text = "Actualizar nombres de pilotos desde Base Garbeto"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'frmWelrodorLio2015_Motor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(987, 875)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ChkActPlantilla)
        Me.Controls.Add(Me.GroupBoxOTROS)
        Me.Controls.Add(Me.txt_GP_Actual)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.GroupBoxCLF3)
        Me.Controls.Add(Me.GroupBoxCLF2)
        Me.Controls.Add(Me.GroupBoxCLF1)
        Me.Controls.Add(Me.GroupBoxRES3)
        Me.Controls.Add(Me.ToolStripGRA)
        Me.Controls.Add(Me.lstLog)
        Me.Controls.Add(Me.GroupBoxRES2)
        Me.Controls.Add(Me.GroupBoxRES1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWelrodorLio2015_Motor"
        Me.ShowInTaskbar = False
        Me.Text = "Gráficos SeltaRa. MOTOR"
        CType(Me.dgvRES1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxRES1.ResumeLayout(False)
        Me.GroupBoxRES2.ResumeLayout(False)
        CType(Me.dgvRES2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripGRA.ResumeLayout(False)
        Me.ToolStripGRA.PerformLayout()
        Me.GroupBoxRES3.ResumeLayout(False)
        CType(Me.dgvRES3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxCLF3.ResumeLayout(False)
        CType(Me.dgvCLF3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxCLF2.ResumeLayout(False)
        CType(Me.dgvCLF2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxCLF1.ResumeLayout(False)
        CType(Me.dgvCAL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCLF1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxOTROS.ResumeLayout(False)
        Me.GroupBoxOTROS.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents dgvRES1 As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBoxRES1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxRES2 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvRES2 As System.Windows.Forms.DataGridView
    Friend WithEvents lstLog As System.Windows.Forms.ListBox
    Friend WithEvents ToolStripGRA As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txt_idSeasonElvitra As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cbDep As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_Cargar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_Generar_Modelo1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GroupBoxRES3 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvRES3 As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBoxCLF3 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvCLF3 As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBoxCLF2 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvCLF2 As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBoxCLF1 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvCLF1 As System.Windows.Forms.DataGridView
    Friend WithEvents dgvCAL As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBoxOTROS As System.Windows.Forms.GroupBox
    Friend WithEvents txt_OD_Titulo3 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txt_OD_Texto3 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txt_OD_Titulo2 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txt_OD_Texto2 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txt_OD_Titulo1 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_OD_Texto1 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txt_GP_Fecha As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_GP_Circuito As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cbPilotos As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_VR_Tiempo As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_VEL_Media As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_GP_Actual As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ChkActPlantilla As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Btn_Cargar_Garbeto As System.Windows.Forms.ToolStripButton
End Class

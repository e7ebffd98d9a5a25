<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuiniela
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuiniela))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.menuFrmCAL = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuFrmREC = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuBtnXml = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.CambiarTemporadaDeQuinielaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStripCAL = New System.Windows.Forms.StatusStrip()
        Me.StatusStripCAL1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL1_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txt_idVisElvitra = New System.Windows.Forms.TextBox()
        Me.txt_idLocElvitra = New System.Windows.Forms.TextBox()
        Me.txt_idCalElvitra = New System.Windows.Forms.TextBox()
        Me.txt_FechaCAL = New System.Windows.Forms.TextBox()
        Me.btnActualizarSignos = New System.Windows.Forms.Button()
        Me.txt_idQuiniela = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txt_Signo = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_ResVis = New System.Windows.Forms.TextBox()
        Me.txt_ResLoc = New System.Windows.Forms.TextBox()
        Me.txt_idCompe = New System.Windows.Forms.TextBox()
        Me.txt_nbCompe = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnModificar = New System.Windows.Forms.Button()
        Me.chk_NoActualizar = New System.Windows.Forms.CheckBox()
        Me.btnEliminar = New System.Windows.Forms.Button()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_nbVis = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txt_nbLoc = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cb_Orden = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_Jornada = New System.Windows.Forms.TextBox()
        Me.txt_CodFas = New System.Windows.Forms.TextBox()
        Me.txt_idLoc = New System.Windows.Forms.TextBox()
        Me.txt_idVis = New System.Windows.Forms.TextBox()
        Me.cb_Signo = New System.Windows.Forms.ComboBox()
        Me.txt_idCal = New System.Windows.Forms.TextBox()
        Me.dgvQUI = New System.Windows.Forms.DataGridView()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnCambioEstado = New System.Windows.Forms.Button()
        Me.chk_Activas = New System.Windows.Forms.CheckBox()
        Me.chk_Fin = New System.Windows.Forms.CheckBox()
        Me.btnCal = New System.Windows.Forms.Button()
        Me.txt_Fecha = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cb_JornadaQuiniela = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbTrans = New System.Windows.Forms.ComboBox()
        Me.ToolStrip.SuspendLayout()
        Me.StatusStripCAL.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.dgvQUI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFrmCAL, Me.ToolStripSeparator1, Me.ToolStripSeparator2, Me.menuFrmREC, Me.ToolStripSeparator3, Me.ToolStripSeparator4, Me.ToolStripLabel1, Me.ToolStripSeparator5, Me.ToolStripSeparator8, Me.menuBtnXml, Me.ToolStripButton1})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(914, 25)
        Me.ToolStrip.TabIndex = 1
        Me.ToolStrip.Text = "ToolStrip1"
        '
        'menuFrmCAL
        '
        Me.menuFrmCAL.AutoSize = False
        Me.menuFrmCAL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuFrmCAL.Image = CType(resources.GetObject("menuFrmCAL.Image"), System.Drawing.Image)
        Me.menuFrmCAL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.menuFrmCAL.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.menuFrmCAL.Name = "menuFrmCAL"
        Me.menuFrmCAL.Size = New System.Drawing.Size(130, 22)
        Me.menuFrmCAL.Text = "Calendario"
        Me.menuFrmCAL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'menuFrmREC
        '
        Me.menuFrmREC.AutoSize = False
        Me.menuFrmREC.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuFrmREC.Image = CType(resources.GetObject("menuFrmREC.Image"), System.Drawing.Image)
        Me.menuFrmREC.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.menuFrmREC.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.menuFrmREC.Name = "menuFrmREC"
        Me.menuFrmREC.Size = New System.Drawing.Size(130, 22)
        Me.menuFrmREC.Text = "Recaudación"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.AutoSize = False
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.Image = CType(resources.GetObject("ToolStripLabel1.Image"), System.Drawing.Image)
        Me.ToolStripLabel1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripLabel1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(325, 22)
        Me.ToolStripLabel1.Text = "Transmisor"
        Me.ToolStripLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'menuBtnXml
        '
        Me.menuBtnXml.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuBtnXml.Image = CType(resources.GetObject("menuBtnXml.Image"), System.Drawing.Image)
        Me.menuBtnXml.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.menuBtnXml.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.menuBtnXml.Name = "menuBtnXml"
        Me.menuBtnXml.Size = New System.Drawing.Size(90, 22)
        Me.menuBtnXml.Text = "Quiniela"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.AutoSize = False
        Me.ToolStripButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CambiarTemporadaDeQuinielaToolStripMenuItem})
        Me.ToolStripButton1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(130, 22)
        Me.ToolStripButton1.Text = "Utilidades"
        '
        'CambiarTemporadaDeQuinielaToolStripMenuItem
        '
        Me.CambiarTemporadaDeQuinielaToolStripMenuItem.Name = "CambiarTemporadaDeQuinielaToolStripMenuItem"
        Me.CambiarTemporadaDeQuinielaToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.CambiarTemporadaDeQuinielaToolStripMenuItem.Text = "Cambiar Temporada de Quiniela"
        '
        'StatusStripCAL
        '
        Me.StatusStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripCAL1, Me.StatusStripCAL1_TEXT, Me.StatusStripCAL2, Me.StatusStripCAL2_TEXT, Me.StatusStripCAL4})
        Me.StatusStripCAL.Location = New System.Drawing.Point(0, 704)
        Me.StatusStripCAL.Name = "StatusStripCAL"
        Me.StatusStripCAL.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStripCAL.Size = New System.Drawing.Size(914, 22)
        Me.StatusStripCAL.TabIndex = 27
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
        Me.StatusStripCAL2_TEXT.Size = New System.Drawing.Size(450, 17)
        Me.StatusStripCAL2_TEXT.Text = "SERVER_GARBETO"
        Me.StatusStripCAL2_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL4
        '
        Me.StatusStripCAL4.AutoSize = False
        Me.StatusStripCAL4.Name = "StatusStripCAL4"
        Me.StatusStripCAL4.Size = New System.Drawing.Size(80, 17)
        Me.StatusStripCAL4.Text = "versión 2.0"
        Me.StatusStripCAL4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txt_idVisElvitra)
        Me.GroupBox3.Controls.Add(Me.txt_idLocElvitra)
        Me.GroupBox3.Controls.Add(Me.txt_idCalElvitra)
        Me.GroupBox3.Controls.Add(Me.txt_FechaCAL)
        Me.GroupBox3.Controls.Add(Me.btnActualizarSignos)
        Me.GroupBox3.Controls.Add(Me.txt_idQuiniela)
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Controls.Add(Me.txt_Jornada)
        Me.GroupBox3.Controls.Add(Me.txt_CodFas)
        Me.GroupBox3.Controls.Add(Me.txt_idLoc)
        Me.GroupBox3.Controls.Add(Me.txt_idVis)
        Me.GroupBox3.Controls.Add(Me.cb_Signo)
        Me.GroupBox3.Controls.Add(Me.txt_idCal)
        Me.GroupBox3.Controls.Add(Me.dgvQUI)
        Me.GroupBox3.Location = New System.Drawing.Point(4, 106)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(443, 596)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        '
        'txt_idVisElvitra
        '
        Me.txt_idVisElvitra.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idVisElvitra.Location = New System.Drawing.Point(132, 320)
        Me.txt_idVisElvitra.Name = "txt_idVisElvitra"
        Me.txt_idVisElvitra.Size = New System.Drawing.Size(43, 21)
        Me.txt_idVisElvitra.TabIndex = 65
        Me.txt_idVisElvitra.Visible = False
        '
        'txt_idLocElvitra
        '
        Me.txt_idLocElvitra.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idLocElvitra.Location = New System.Drawing.Point(84, 320)
        Me.txt_idLocElvitra.Name = "txt_idLocElvitra"
        Me.txt_idLocElvitra.Size = New System.Drawing.Size(43, 21)
        Me.txt_idLocElvitra.TabIndex = 64
        Me.txt_idLocElvitra.Visible = False
        '
        'txt_idCalElvitra
        '
        Me.txt_idCalElvitra.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idCalElvitra.Location = New System.Drawing.Point(33, 320)
        Me.txt_idCalElvitra.Name = "txt_idCalElvitra"
        Me.txt_idCalElvitra.Size = New System.Drawing.Size(43, 21)
        Me.txt_idCalElvitra.TabIndex = 63
        Me.txt_idCalElvitra.Visible = False
        '
        'txt_FechaCAL
        '
        Me.txt_FechaCAL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_FechaCAL.Location = New System.Drawing.Point(34, 276)
        Me.txt_FechaCAL.Name = "txt_FechaCAL"
        Me.txt_FechaCAL.Size = New System.Drawing.Size(43, 21)
        Me.txt_FechaCAL.TabIndex = 62
        Me.txt_FechaCAL.Visible = False
        '
        'btnActualizarSignos
        '
        Me.btnActualizarSignos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnActualizarSignos.Image = CType(resources.GetObject("btnActualizarSignos.Image"), System.Drawing.Image)
        Me.btnActualizarSignos.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnActualizarSignos.Location = New System.Drawing.Point(200, 565)
        Me.btnActualizarSignos.Name = "btnActualizarSignos"
        Me.btnActualizarSignos.Size = New System.Drawing.Size(233, 25)
        Me.btnActualizarSignos.TabIndex = 49
        Me.btnActualizarSignos.Text = "Actualizar Signos desde Calendario"
        Me.btnActualizarSignos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnActualizarSignos.UseVisualStyleBackColor = True
        '
        'txt_idQuiniela
        '
        Me.txt_idQuiniela.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idQuiniela.Location = New System.Drawing.Point(181, 251)
        Me.txt_idQuiniela.Name = "txt_idQuiniela"
        Me.txt_idQuiniela.Size = New System.Drawing.Size(43, 21)
        Me.txt_idQuiniela.TabIndex = 61
        Me.txt_idQuiniela.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txt_Signo)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.txt_ResVis)
        Me.GroupBox4.Controls.Add(Me.txt_ResLoc)
        Me.GroupBox4.Controls.Add(Me.txt_idCompe)
        Me.GroupBox4.Controls.Add(Me.txt_nbCompe)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.btnCancelar)
        Me.GroupBox4.Controls.Add(Me.btnModificar)
        Me.GroupBox4.Controls.Add(Me.chk_NoActualizar)
        Me.GroupBox4.Controls.Add(Me.btnEliminar)
        Me.GroupBox4.Controls.Add(Me.btnAceptar)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.txt_nbVis)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.txt_nbLoc)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.cb_Orden)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 9)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(430, 172)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        '
        'txt_Signo
        '
        Me.txt_Signo.Enabled = False
        Me.txt_Signo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Signo.Location = New System.Drawing.Point(361, 74)
        Me.txt_Signo.Name = "txt_Signo"
        Me.txt_Signo.Size = New System.Drawing.Size(60, 21)
        Me.txt_Signo.TabIndex = 61
        Me.txt_Signo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Gray
        Me.Label7.Location = New System.Drawing.Point(369, 58)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(39, 13)
        Me.Label7.TabIndex = 60
        Me.Label7.Text = "Signo"
        '
        'txt_ResVis
        '
        Me.txt_ResVis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ResVis.Location = New System.Drawing.Point(281, 89)
        Me.txt_ResVis.Name = "txt_ResVis"
        Me.txt_ResVis.Size = New System.Drawing.Size(60, 21)
        Me.txt_ResVis.TabIndex = 59
        Me.txt_ResVis.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_ResLoc
        '
        Me.txt_ResLoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ResLoc.Location = New System.Drawing.Point(281, 58)
        Me.txt_ResLoc.Name = "txt_ResLoc"
        Me.txt_ResLoc.Size = New System.Drawing.Size(60, 21)
        Me.txt_ResLoc.TabIndex = 58
        Me.txt_ResLoc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_idCompe
        '
        Me.txt_idCompe.Enabled = False
        Me.txt_idCompe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idCompe.Location = New System.Drawing.Point(361, 15)
        Me.txt_idCompe.Name = "txt_idCompe"
        Me.txt_idCompe.Size = New System.Drawing.Size(60, 21)
        Me.txt_idCompe.TabIndex = 57
        '
        'txt_nbCompe
        '
        Me.txt_nbCompe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbCompe.Location = New System.Drawing.Point(84, 15)
        Me.txt_nbCompe.Name = "txt_nbCompe"
        Me.txt_nbCompe.Size = New System.Drawing.Size(265, 21)
        Me.txt_nbCompe.TabIndex = 56
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Gray
        Me.Label5.Location = New System.Drawing.Point(4, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 13)
        Me.Label5.TabIndex = 55
        Me.Label5.Text = "Competición"
        '
        'btnCancelar
        '
        Me.btnCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelar.Image = CType(resources.GetObject("btnCancelar.Image"), System.Drawing.Image)
        Me.btnCancelar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancelar.Location = New System.Drawing.Point(232, 136)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(80, 25)
        Me.btnCancelar.TabIndex = 54
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnModificar
        '
        Me.btnModificar.Enabled = False
        Me.btnModificar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificar.Image = CType(resources.GetObject("btnModificar.Image"), System.Drawing.Image)
        Me.btnModificar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnModificar.Location = New System.Drawing.Point(119, 136)
        Me.btnModificar.Name = "btnModificar"
        Me.btnModificar.Size = New System.Drawing.Size(80, 25)
        Me.btnModificar.TabIndex = 53
        Me.btnModificar.Text = "Modificar"
        Me.btnModificar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnModificar.UseVisualStyleBackColor = True
        '
        'chk_NoActualizar
        '
        Me.chk_NoActualizar.AutoSize = True
        Me.chk_NoActualizar.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_NoActualizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_NoActualizar.Location = New System.Drawing.Point(217, 116)
        Me.chk_NoActualizar.Name = "chk_NoActualizar"
        Me.chk_NoActualizar.Size = New System.Drawing.Size(204, 17)
        Me.chk_NoActualizar.TabIndex = 52
        Me.chk_NoActualizar.Text = "NO actualizar desde calendario"
        Me.chk_NoActualizar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_NoActualizar.UseVisualStyleBackColor = True
        '
        'btnEliminar
        '
        Me.btnEliminar.Enabled = False
        Me.btnEliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminar.Image = CType(resources.GetObject("btnEliminar.Image"), System.Drawing.Image)
        Me.btnEliminar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEliminar.Location = New System.Drawing.Point(6, 136)
        Me.btnEliminar.Name = "btnEliminar"
        Me.btnEliminar.Size = New System.Drawing.Size(80, 25)
        Me.btnEliminar.TabIndex = 49
        Me.btnEliminar.Text = "Eliminar"
        Me.btnEliminar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEliminar.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.Image = CType(resources.GetObject("btnAceptar.Image"), System.Drawing.Image)
        Me.btnAceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAceptar.Location = New System.Drawing.Point(345, 136)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(80, 25)
        Me.btnAceptar.TabIndex = 48
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Gray
        Me.Label6.Location = New System.Drawing.Point(281, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Resultado"
        '
        'txt_nbVis
        '
        Me.txt_nbVis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbVis.Location = New System.Drawing.Point(119, 89)
        Me.txt_nbVis.Name = "txt_nbVis"
        Me.txt_nbVis.Size = New System.Drawing.Size(157, 21)
        Me.txt_nbVis.TabIndex = 7
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Gray
        Me.Label13.Location = New System.Drawing.Point(61, 94)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(56, 13)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "Visitante"
        '
        'txt_nbLoc
        '
        Me.txt_nbLoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbLoc.Location = New System.Drawing.Point(119, 58)
        Me.txt_nbLoc.Name = "txt_nbLoc"
        Me.txt_nbLoc.Size = New System.Drawing.Size(157, 21)
        Me.txt_nbLoc.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Gray
        Me.Label3.Location = New System.Drawing.Point(61, 63)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Local"
        '
        'cb_Orden
        '
        Me.cb_Orden.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_Orden.FormattingEnabled = True
        Me.cb_Orden.Location = New System.Drawing.Point(6, 58)
        Me.cb_Orden.Name = "cb_Orden"
        Me.cb_Orden.Size = New System.Drawing.Size(45, 23)
        Me.cb_Orden.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Gray
        Me.Label4.Location = New System.Drawing.Point(3, 44)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Orden"
        '
        'txt_Jornada
        '
        Me.txt_Jornada.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Jornada.Location = New System.Drawing.Point(132, 249)
        Me.txt_Jornada.Name = "txt_Jornada"
        Me.txt_Jornada.Size = New System.Drawing.Size(43, 21)
        Me.txt_Jornada.TabIndex = 60
        Me.txt_Jornada.Visible = False
        '
        'txt_CodFas
        '
        Me.txt_CodFas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_CodFas.Location = New System.Drawing.Point(82, 249)
        Me.txt_CodFas.Name = "txt_CodFas"
        Me.txt_CodFas.Size = New System.Drawing.Size(43, 21)
        Me.txt_CodFas.TabIndex = 59
        Me.txt_CodFas.Visible = False
        '
        'txt_idLoc
        '
        Me.txt_idLoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idLoc.Location = New System.Drawing.Point(32, 205)
        Me.txt_idLoc.Name = "txt_idLoc"
        Me.txt_idLoc.Size = New System.Drawing.Size(60, 21)
        Me.txt_idLoc.TabIndex = 51
        Me.txt_idLoc.Visible = False
        '
        'txt_idVis
        '
        Me.txt_idVis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idVis.Location = New System.Drawing.Point(195, 205)
        Me.txt_idVis.Name = "txt_idVis"
        Me.txt_idVis.Size = New System.Drawing.Size(60, 21)
        Me.txt_idVis.TabIndex = 50
        Me.txt_idVis.Visible = False
        '
        'cb_Signo
        '
        Me.cb_Signo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_Signo.FormattingEnabled = True
        Me.cb_Signo.Location = New System.Drawing.Point(290, 236)
        Me.cb_Signo.Name = "cb_Signo"
        Me.cb_Signo.Size = New System.Drawing.Size(68, 23)
        Me.cb_Signo.TabIndex = 9
        Me.cb_Signo.Visible = False
        '
        'txt_idCal
        '
        Me.txt_idCal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idCal.Location = New System.Drawing.Point(33, 249)
        Me.txt_idCal.Name = "txt_idCal"
        Me.txt_idCal.Size = New System.Drawing.Size(43, 21)
        Me.txt_idCal.TabIndex = 58
        Me.txt_idCal.Visible = False
        '
        'dgvQUI
        '
        Me.dgvQUI.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvQUI.Location = New System.Drawing.Point(8, 187)
        Me.dgvQUI.Name = "dgvQUI"
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvQUI.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvQUI.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvQUI.Size = New System.Drawing.Size(426, 376)
        Me.dgvQUI.TabIndex = 1
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Location = New System.Drawing.Point(201, 91)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.TabIndex = 30
        Me.MonthCalendar1.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnCambioEstado)
        Me.GroupBox2.Controls.Add(Me.chk_Activas)
        Me.GroupBox2.Controls.Add(Me.chk_Fin)
        Me.GroupBox2.Controls.Add(Me.btnCal)
        Me.GroupBox2.Controls.Add(Me.txt_Fecha)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cb_JornadaQuiniela)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(4, 27)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(902, 61)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        '
        'btnCambioEstado
        '
        Me.btnCambioEstado.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCambioEstado.Image = CType(resources.GetObject("btnCambioEstado.Image"), System.Drawing.Image)
        Me.btnCambioEstado.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCambioEstado.Location = New System.Drawing.Point(761, 19)
        Me.btnCambioEstado.Name = "btnCambioEstado"
        Me.btnCambioEstado.Size = New System.Drawing.Size(135, 25)
        Me.btnCambioEstado.TabIndex = 56
        Me.btnCambioEstado.Text = "Cambiar Estado"
        Me.btnCambioEstado.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCambioEstado.UseVisualStyleBackColor = True
        '
        'chk_Activas
        '
        Me.chk_Activas.AutoSize = True
        Me.chk_Activas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_Activas.Location = New System.Drawing.Point(529, 27)
        Me.chk_Activas.Name = "chk_Activas"
        Me.chk_Activas.Size = New System.Drawing.Size(132, 19)
        Me.chk_Activas.TabIndex = 54
        Me.chk_Activas.Text = "Apuestas Activas"
        Me.chk_Activas.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_Activas.UseVisualStyleBackColor = True
        '
        'chk_Fin
        '
        Me.chk_Fin.AutoSize = True
        Me.chk_Fin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_Fin.Location = New System.Drawing.Point(353, 27)
        Me.chk_Fin.Name = "chk_Fin"
        Me.chk_Fin.Size = New System.Drawing.Size(149, 19)
        Me.chk_Fin.TabIndex = 53
        Me.chk_Fin.Text = "Jornada Finalizada"
        Me.chk_Fin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_Fin.UseVisualStyleBackColor = True
        '
        'btnCal
        '
        Me.btnCal.Image = CType(resources.GetObject("btnCal.Image"), System.Drawing.Image)
        Me.btnCal.Location = New System.Drawing.Point(300, 23)
        Me.btnCal.Name = "btnCal"
        Me.btnCal.Size = New System.Drawing.Size(25, 23)
        Me.btnCal.TabIndex = 5
        Me.btnCal.UseVisualStyleBackColor = True
        '
        'txt_Fecha
        '
        Me.txt_Fecha.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Fecha.Location = New System.Drawing.Point(183, 25)
        Me.txt_Fecha.Name = "txt_Fecha"
        Me.txt_Fecha.Size = New System.Drawing.Size(110, 21)
        Me.txt_Fecha.TabIndex = 3
        Me.txt_Fecha.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Gray
        Me.Label2.Location = New System.Drawing.Point(135, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Fecha"
        '
        'cb_JornadaQuiniela
        '
        Me.cb_JornadaQuiniela.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_JornadaQuiniela.FormattingEnabled = True
        Me.cb_JornadaQuiniela.Location = New System.Drawing.Point(63, 25)
        Me.cb_JornadaQuiniela.Name = "cb_JornadaQuiniela"
        Me.cb_JornadaQuiniela.Size = New System.Drawing.Size(64, 23)
        Me.cb_JornadaQuiniela.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Gray
        Me.Label1.Location = New System.Drawing.Point(5, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Jornada"
        '
        'cbTrans
        '
        Me.cbTrans.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbTrans.FormattingEnabled = True
        Me.cbTrans.Location = New System.Drawing.Point(397, 2)
        Me.cbTrans.Name = "cbTrans"
        Me.cbTrans.Size = New System.Drawing.Size(217, 21)
        Me.cbTrans.TabIndex = 32
        '
        'frmQuiniela
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.cbTrans)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.StatusStripCAL)
        Me.Controls.Add(Me.ToolStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmQuiniela"
        Me.Text = "Q U I N I E L A"
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.StatusStripCAL.ResumeLayout(False)
        Me.StatusStripCAL.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.dgvQUI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents menuFrmCAL As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuFrmREC As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStripCAL As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStripCAL1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents dgvQUI As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCal As System.Windows.Forms.Button
    Friend WithEvents txt_Fecha As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cb_JornadaQuiniela As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
    Friend WithEvents StatusStripCAL1_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cb_Signo As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_nbVis As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txt_nbLoc As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cb_Orden As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnEliminar As System.Windows.Forms.Button
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents txt_idLoc As System.Windows.Forms.TextBox
    Friend WithEvents txt_idVis As System.Windows.Forms.TextBox
    Friend WithEvents chk_NoActualizar As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents btnModificar As System.Windows.Forms.Button
    Friend WithEvents txt_idCal As System.Windows.Forms.TextBox
    Friend WithEvents txt_idCompe As System.Windows.Forms.TextBox
    Friend WithEvents txt_nbCompe As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chk_Activas As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Fin As System.Windows.Forms.CheckBox
    Friend WithEvents btnActualizarSignos As System.Windows.Forms.Button
    Friend WithEvents txt_Jornada As System.Windows.Forms.TextBox
    Friend WithEvents txt_CodFas As System.Windows.Forms.TextBox
    Friend WithEvents txt_idQuiniela As System.Windows.Forms.TextBox
    Friend WithEvents txt_FechaCAL As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cbTrans As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuBtnXml As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCambioEstado As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_ResVis As System.Windows.Forms.TextBox
    Friend WithEvents txt_ResLoc As System.Windows.Forms.TextBox
    Friend WithEvents txt_Signo As System.Windows.Forms.TextBox
    Friend WithEvents txt_idCalElvitra As System.Windows.Forms.TextBox
    Friend WithEvents txt_idVisElvitra As System.Windows.Forms.TextBox
    Friend WithEvents txt_idLocElvitra As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents CambiarTemporadaDeQuinielaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class

Partial Class FrmMain
    Inherits System.Windows.Forms.Form
#Region "Código generado por el Diseñador de Windows Forms "
    Private components As System.ComponentModel.IContainer
    Private WithEvents LbComentar As System.Windows.Forms.Label
    Friend WithEvents UpVuelta As System.Windows.Forms.NumericUpDown
    Private WithEvents LbBandera As System.Windows.Forms.Label
    Private WithEvents BtnFTurno As System.Windows.Forms.Button
    Private WithEvents ChkQ As System.Windows.Forms.CheckBox
    Private WithEvents FrameTipoN As System.Windows.Forms.GroupBox
    Private WithEvents CbTN As System.Windows.Forms.ComboBox
    Private WithEvents CmdEliminarPClf As System.Windows.Forms.Button
    Private WithEvents FlexClf1 As System.Windows.Forms.DataGridView
    Private WithEvents MnPreparado As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnVueltas As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnTN As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnIdm As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnIdiomasGenerados As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents PuntosCarreraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnVueltasCarrera As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents Mn_CopFichDirectoAOnline As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnAut As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnEditarClf As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MnDifAut As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnClasificacion As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnClf As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnClfSprint As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnClfQ1 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnClfQ2 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnClfQ3 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MnBorrarDiferencias As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents Frame4 As System.Windows.Forms.GroupBox
    Private WithEvents Frame8 As System.Windows.Forms.GroupBox
    Private WithEvents FrameTipoN2 As System.Windows.Forms.GroupBox
    Private WithEvents CbTN2 As System.Windows.Forms.ComboBox
    Private WithEvents _Txt8_1 As System.Windows.Forms.TextBox
    Private WithEvents _Txt8_0 As System.Windows.Forms.TextBox
    Private WithEvents _Label8_1 As System.Windows.Forms.Label
    Private WithEvents _Label8_0 As System.Windows.Forms.Label
    Private WithEvents Frame5 As System.Windows.Forms.GroupBox
    Private WithEvents ChkRecord As System.Windows.Forms.CheckBox
    Private WithEvents MskVr As System.Windows.Forms.MaskedTextBox
    Private WithEvents _LstP_2 As System.Windows.Forms.ListBox
    Private WithEvents _CmdAccion_1 As System.Windows.Forms.Button
    Private WithEvents _CmdAccion_0 As System.Windows.Forms.Button
    Private WithEvents _LstP_1 As System.Windows.Forms.ListBox
    Private WithEvents _LstP_0 As System.Windows.Forms.ListBox
    Private WithEvents LstPilotos As System.Windows.Forms.ListBox
    Private WithEvents CbEstado As System.Windows.Forms.ComboBox
    Private WithEvents Frame1 As System.Windows.Forms.GroupBox
    Private WithEvents LbConectado As System.Windows.Forms.Label
    Private WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Private WithEvents Mn_EnBoxex As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents Mn_Adelantamientos As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents Mn_Spe As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents Mn_CMs As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents Mn_VRa As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents Mn_CTi As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents Mn_ECi As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents Mn_Isa As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents Mn_ICa As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents Mn_IPi As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents Mn_ComTw As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents Mn_Twitt As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents Mn_Comen As System.Windows.Forms.ToolStripMenuItem

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.Frame9 = New System.Windows.Forms.GroupBox()
        Me.CmdQuitar1 = New System.Windows.Forms.Button()
        Me.CmdCancel1 = New System.Windows.Forms.Button()
        Me.CbPuesto = New System.Windows.Forms.ComboBox()
        Me.CmdIntro = New System.Windows.Forms.Button()
        Me.Frame10 = New System.Windows.Forms.GroupBox()
        Me._Option1_0 = New System.Windows.Forms.RadioButton()
        Me._Option1_1 = New System.Windows.Forms.RadioButton()
        Me.MskTiempo = New System.Windows.Forms.MaskedTextBox()
        Me.Frame7 = New System.Windows.Forms.GroupBox()
        Me.LbComentar = New System.Windows.Forms.Label()
        Me.CmdComentario = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me._Label3_2 = New System.Windows.Forms.Label()
        Me._Label3_1 = New System.Windows.Forms.Label()
        Me._Label3_0 = New System.Windows.Forms.Label()
        Me.FrameEstado = New System.Windows.Forms.GroupBox()
        Me.UpVuelta = New System.Windows.Forms.NumericUpDown()
        Me.LbBandera = New System.Windows.Forms.Label()
        Me.BtnFTurno = New System.Windows.Forms.Button()
        Me._TxtVuelta_2 = New System.Windows.Forms.TextBox()
        Me.CmdEnviar = New System.Windows.Forms.Button()
        Me.CbCarrera = New System.Windows.Forms.ComboBox()
        Me._TxtVuelta_0 = New System.Windows.Forms.TextBox()
        Me._LabelVuelta_2 = New System.Windows.Forms.Label()
        Me.LabelDirecto = New System.Windows.Forms.Label()
        Me._LabelVuelta_1 = New System.Windows.Forms.Label()
        Me._LabelVuelta_0 = New System.Windows.Forms.Label()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.ChkQ = New System.Windows.Forms.CheckBox()
        Me.FrameTipoN = New System.Windows.Forms.GroupBox()
        Me.CbTN = New System.Windows.Forms.ComboBox()
        Me.CmdEliminarPClf = New System.Windows.Forms.Button()
        Me._TxtPuesto_1 = New System.Windows.Forms.TextBox()
        Me._TxtPuesto_2 = New System.Windows.Forms.TextBox()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdPasar = New System.Windows.Forms.Button()
        Me.TxtNid = New System.Windows.Forms.TextBox()
        Me.TxtPiloto = New System.Windows.Forms.TextBox()
        Me.CbTipoDif = New System.Windows.Forms.ComboBox()
        Me._TxtPuesto_0 = New System.Windows.Forms.TextBox()
        Me.MskTTotal = New System.Windows.Forms.MaskedTextBox()
        Me._LabelPuesto_2 = New System.Windows.Forms.Label()
        Me._LabelPuesto_1 = New System.Windows.Forms.Label()
        Me._LabelPuesto_0 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.FlexClf1 = New System.Windows.Forms.DataGridView()
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.MnPrincipal = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnPreparado = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnPilotos = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnParrilla = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnBase = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnRecargar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnInit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnTiempo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnVueltas = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnPilotos2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnClfParrilla = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnVacio = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnNombre = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnAnadir = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnVacio2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnUNombre = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnUApellido = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnUAbr = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnTN = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnConfiguracion = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnOnline = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnDirecto = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnIdm = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnIdiomasGenerados = New System.Windows.Forms.ToolStripMenuItem()
        Me.PuntosCarreraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnVueltasCarrera = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.Mn_CopFichDirectoAOnline = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnEliminar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnAut = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnEditarClf = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnDifAut = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnClasificacion = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnClf = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnClfSprint = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnClfQ1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnClfQ2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnClfQ3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnBorrarDiferencias = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnSalir = New System.Windows.Forms.ToolStripMenuItem()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.Frame8 = New System.Windows.Forms.GroupBox()
        Me.FrameTipoN2 = New System.Windows.Forms.GroupBox()
        Me.CbTN2 = New System.Windows.Forms.ComboBox()
        Me._Txt8_1 = New System.Windows.Forms.TextBox()
        Me._Txt8_0 = New System.Windows.Forms.TextBox()
        Me._Label8_1 = New System.Windows.Forms.Label()
        Me._Label8_0 = New System.Windows.Forms.Label()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.ChkRecord = New System.Windows.Forms.CheckBox()
        Me.MskVr = New System.Windows.Forms.MaskedTextBox()
        Me._LstP_2 = New System.Windows.Forms.ListBox()
        Me._CmdAccion_1 = New System.Windows.Forms.Button()
        Me._CmdAccion_0 = New System.Windows.Forms.Button()
        Me._LstP_1 = New System.Windows.Forms.ListBox()
        Me._LstP_0 = New System.Windows.Forms.ListBox()
        Me.LstPilotos = New System.Windows.Forms.ListBox()
        Me.CbEstado = New System.Windows.Forms.ComboBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.LbConectado = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.Mn_EnBoxex = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.Mn_Adelantamientos = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.Mn_Spe = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mn_CMs = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mn_VRa = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mn_CTi = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mn_ECi = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mn_Isa = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mn_ICa = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mn_IPi = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mn_ComTw = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mn_Twitt = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mn_Comen = New System.Windows.Forms.ToolStripMenuItem()
        Me.Frame9.SuspendLayout()
        Me.Frame10.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.FrameEstado.SuspendLayout()
        CType(Me.UpVuelta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        Me.FrameTipoN.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.FlexClf1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainMenu1.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame8.SuspendLayout()
        Me.FrameTipoN2.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame9
        '
        Me.Frame9.BackColor = System.Drawing.SystemColors.Control
        Me.Frame9.Controls.Add(Me.CmdQuitar1)
        Me.Frame9.Controls.Add(Me.CmdCancel1)
        Me.Frame9.Controls.Add(Me.CbPuesto)
        Me.Frame9.Controls.Add(Me.CmdIntro)
        Me.Frame9.Controls.Add(Me.Frame10)
        Me.Frame9.Controls.Add(Me.MskTiempo)
        Me.Frame9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame9.Location = New System.Drawing.Point(32, 32)
        Me.Frame9.Name = "Frame9"
        Me.Frame9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame9.Size = New System.Drawing.Size(297, 121)
        Me.Frame9.TabIndex = 59
        Me.Frame9.TabStop = False
        Me.Frame9.Text = "Frame9"
        Me.Frame9.Visible = False
        '
        'CmdQuitar1
        '
        Me.CmdQuitar1.BackColor = System.Drawing.SystemColors.Control
        Me.CmdQuitar1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdQuitar1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdQuitar1.Location = New System.Drawing.Point(136, 96)
        Me.CmdQuitar1.Name = "CmdQuitar1"
        Me.CmdQuitar1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdQuitar1.Size = New System.Drawing.Size(17, 21)
        Me.CmdQuitar1.TabIndex = 67
        Me.CmdQuitar1.Text = "X"
        Me.CmdQuitar1.UseVisualStyleBackColor = False
        '
        'CmdCancel1
        '
        Me.CmdCancel1.BackColor = System.Drawing.SystemColors.Control
        Me.CmdCancel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdCancel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdCancel1.Location = New System.Drawing.Point(8, 96)
        Me.CmdCancel1.Name = "CmdCancel1"
        Me.CmdCancel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdCancel1.Size = New System.Drawing.Size(105, 20)
        Me.CmdCancel1.TabIndex = 66
        Me.CmdCancel1.Text = "Command1"
        Me.CmdCancel1.UseVisualStyleBackColor = False
        '
        'CbPuesto
        '
        Me.CbPuesto.BackColor = System.Drawing.SystemColors.Window
        Me.CbPuesto.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbPuesto.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CbPuesto.Location = New System.Drawing.Point(8, 32)
        Me.CbPuesto.Name = "CbPuesto"
        Me.CbPuesto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbPuesto.Size = New System.Drawing.Size(81, 21)
        Me.CbPuesto.TabIndex = 64
        '
        'CmdIntro
        '
        Me.CmdIntro.BackColor = System.Drawing.SystemColors.Control
        Me.CmdIntro.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdIntro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdIntro.Location = New System.Drawing.Point(184, 96)
        Me.CmdIntro.Name = "CmdIntro"
        Me.CmdIntro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdIntro.Size = New System.Drawing.Size(105, 20)
        Me.CmdIntro.TabIndex = 63
        Me.CmdIntro.Text = "Command1"
        Me.CmdIntro.UseVisualStyleBackColor = False
        '
        'Frame10
        '
        Me.Frame10.BackColor = System.Drawing.SystemColors.Control
        Me.Frame10.Controls.Add(Me._Option1_0)
        Me.Frame10.Controls.Add(Me._Option1_1)
        Me.Frame10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame10.Location = New System.Drawing.Point(96, 24)
        Me.Frame10.Name = "Frame10"
        Me.Frame10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame10.Size = New System.Drawing.Size(121, 65)
        Me.Frame10.TabIndex = 60
        Me.Frame10.TabStop = False
        '
        '_Option1_0
        '
        Me._Option1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Option1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Option1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Option1_0.Location = New System.Drawing.Point(8, 16)
        Me._Option1_0.Name = "_Option1_0"
        Me._Option1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Option1_0.Size = New System.Drawing.Size(97, 13)
        Me._Option1_0.TabIndex = 62
        Me._Option1_0.TabStop = True
        Me._Option1_0.Text = "Option1"
        Me._Option1_0.UseVisualStyleBackColor = False
        '
        '_Option1_1
        '
        Me._Option1_1.BackColor = System.Drawing.SystemColors.Control
        Me._Option1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Option1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Option1_1.Location = New System.Drawing.Point(8, 40)
        Me._Option1_1.Name = "_Option1_1"
        Me._Option1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Option1_1.Size = New System.Drawing.Size(97, 13)
        Me._Option1_1.TabIndex = 61
        Me._Option1_1.TabStop = True
        Me._Option1_1.Text = "Option1"
        Me._Option1_1.UseVisualStyleBackColor = False
        '
        'MskTiempo
        '
        Me.MskTiempo.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.MskTiempo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MskTiempo.Location = New System.Drawing.Point(224, 32)
        Me.MskTiempo.Mask = "9:99.999"
        Me.MskTiempo.Name = "MskTiempo"
        Me.MskTiempo.PromptChar = "0"c
        Me.MskTiempo.Size = New System.Drawing.Size(65, 20)
        Me.MskTiempo.TabIndex = 65
        '
        'Frame7
        '
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.LbComentar)
        Me.Frame7.Controls.Add(Me.CmdComentario)
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(240, 272)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame7.Size = New System.Drawing.Size(361, 89)
        Me.Frame7.TabIndex = 49
        Me.Frame7.TabStop = False
        '
        'LbComentar
        '
        Me.LbComentar.AutoSize = True
        Me.LbComentar.BackColor = System.Drawing.SystemColors.Control
        Me.LbComentar.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbComentar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LbComentar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbComentar.Location = New System.Drawing.Point(221, 60)
        Me.LbComentar.Name = "LbComentar"
        Me.LbComentar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbComentar.Size = New System.Drawing.Size(68, 13)
        Me.LbComentar.TabIndex = 51
        Me.LbComentar.Text = "Diferencia 1º"
        '
        'CmdComentario
        '
        Me.CmdComentario.BackColor = System.Drawing.SystemColors.Control
        Me.CmdComentario.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdComentario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdComentario.Location = New System.Drawing.Point(8, 32)
        Me.CmdComentario.Name = "CmdComentario"
        Me.CmdComentario.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdComentario.Size = New System.Drawing.Size(345, 25)
        Me.CmdComentario.TabIndex = 50
        Me.CmdComentario.Text = "Command1"
        Me.CmdComentario.UseVisualStyleBackColor = False
        Me.CmdComentario.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 2000
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me._Label3_2)
        Me.Frame6.Controls.Add(Me._Label3_1)
        Me.Frame6.Controls.Add(Me._Label3_0)
        Me.Frame6.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Frame6.Location = New System.Drawing.Point(8, 466)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(265, 69)
        Me.Frame6.TabIndex = 45
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Frame4"
        '
        '_Label3_2
        '
        Me._Label3_2.BackColor = System.Drawing.SystemColors.Control
        Me._Label3_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label3_2.ForeColor = System.Drawing.SystemColors.Highlight
        Me._Label3_2.Location = New System.Drawing.Point(16, 48)
        Me._Label3_2.Name = "_Label3_2"
        Me._Label3_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label3_2.Size = New System.Drawing.Size(233, 17)
        Me._Label3_2.TabIndex = 48
        Me._Label3_2.Text = "Label3"
        '
        '_Label3_1
        '
        Me._Label3_1.BackColor = System.Drawing.SystemColors.Control
        Me._Label3_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label3_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me._Label3_1.Location = New System.Drawing.Point(16, 32)
        Me._Label3_1.Name = "_Label3_1"
        Me._Label3_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label3_1.Size = New System.Drawing.Size(233, 17)
        Me._Label3_1.TabIndex = 47
        Me._Label3_1.Text = "Label3"
        '
        '_Label3_0
        '
        Me._Label3_0.BackColor = System.Drawing.SystemColors.Control
        Me._Label3_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label3_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._Label3_0.Location = New System.Drawing.Point(16, 16)
        Me._Label3_0.Name = "_Label3_0"
        Me._Label3_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label3_0.Size = New System.Drawing.Size(233, 17)
        Me._Label3_0.TabIndex = 46
        Me._Label3_0.Text = "Label3"
        '
        'FrameEstado
        '
        Me.FrameEstado.BackColor = System.Drawing.SystemColors.Control
        Me.FrameEstado.Controls.Add(Me.UpVuelta)
        Me.FrameEstado.Controls.Add(Me.LbBandera)
        Me.FrameEstado.Controls.Add(Me.BtnFTurno)
        Me.FrameEstado.Controls.Add(Me._TxtVuelta_2)
        Me.FrameEstado.Controls.Add(Me.CmdEnviar)
        Me.FrameEstado.Controls.Add(Me.CbCarrera)
        Me.FrameEstado.Controls.Add(Me._TxtVuelta_0)
        Me.FrameEstado.Controls.Add(Me._LabelVuelta_2)
        Me.FrameEstado.Controls.Add(Me.LabelDirecto)
        Me.FrameEstado.Controls.Add(Me._LabelVuelta_1)
        Me.FrameEstado.Controls.Add(Me._LabelVuelta_0)
        Me.FrameEstado.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.FrameEstado.Location = New System.Drawing.Point(213, 56)
        Me.FrameEstado.Name = "FrameEstado"
        Me.FrameEstado.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameEstado.Size = New System.Drawing.Size(294, 107)
        Me.FrameEstado.TabIndex = 5
        Me.FrameEstado.TabStop = False
        Me.FrameEstado.Text = "Estado de la carrera"
        Me.FrameEstado.Visible = False
        '
        'UpVuelta
        '
        Me.UpVuelta.Location = New System.Drawing.Point(68, 77)
        Me.UpVuelta.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.UpVuelta.Name = "UpVuelta"
        Me.UpVuelta.Size = New System.Drawing.Size(56, 20)
        Me.UpVuelta.TabIndex = 61
        '
        'LbBandera
        '
        Me.LbBandera.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbBandera.Location = New System.Drawing.Point(87, 48)
        Me.LbBandera.Name = "LbBandera"
        Me.LbBandera.Size = New System.Drawing.Size(37, 21)
        Me.LbBandera.TabIndex = 60
        '
        'BtnFTurno
        '
        Me.BtnFTurno.Location = New System.Drawing.Point(223, 24)
        Me.BtnFTurno.Name = "BtnFTurno"
        Me.BtnFTurno.Size = New System.Drawing.Size(65, 20)
        Me.BtnFTurno.TabIndex = 59
        Me.BtnFTurno.Text = "Button1"
        Me.BtnFTurno.UseVisualStyleBackColor = True
        '
        '_TxtVuelta_2
        '
        Me._TxtVuelta_2.AcceptsReturn = True
        Me._TxtVuelta_2.BackColor = System.Drawing.SystemColors.Window
        Me._TxtVuelta_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtVuelta_2.Enabled = False
        Me._TxtVuelta_2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me._TxtVuelta_2.Location = New System.Drawing.Point(232, 80)
        Me._TxtVuelta_2.MaxLength = 0
        Me._TxtVuelta_2.Name = "_TxtVuelta_2"
        Me._TxtVuelta_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtVuelta_2.Size = New System.Drawing.Size(33, 20)
        Me._TxtVuelta_2.TabIndex = 57
        '
        'CmdEnviar
        '
        Me.CmdEnviar.BackColor = System.Drawing.SystemColors.Control
        Me.CmdEnviar.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdEnviar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdEnviar.Location = New System.Drawing.Point(8, 24)
        Me.CmdEnviar.Name = "CmdEnviar"
        Me.CmdEnviar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdEnviar.Size = New System.Drawing.Size(97, 20)
        Me.CmdEnviar.TabIndex = 27
        Me.CmdEnviar.Text = "Enviar  carrera"
        Me.CmdEnviar.UseVisualStyleBackColor = False
        '
        'CbCarrera
        '
        Me.CbCarrera.BackColor = System.Drawing.SystemColors.Window
        Me.CbCarrera.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbCarrera.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbCarrera.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CbCarrera.Location = New System.Drawing.Point(112, 24)
        Me.CbCarrera.Name = "CbCarrera"
        Me.CbCarrera.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbCarrera.Size = New System.Drawing.Size(105, 21)
        Me.CbCarrera.TabIndex = 16
        '
        '_TxtVuelta_0
        '
        Me._TxtVuelta_0.AcceptsReturn = True
        Me._TxtVuelta_0.BackColor = System.Drawing.SystemColors.Window
        Me._TxtVuelta_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtVuelta_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me._TxtVuelta_0.Location = New System.Drawing.Point(232, 56)
        Me._TxtVuelta_0.MaxLength = 0
        Me._TxtVuelta_0.Name = "_TxtVuelta_0"
        Me._TxtVuelta_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtVuelta_0.Size = New System.Drawing.Size(33, 20)
        Me._TxtVuelta_0.TabIndex = 6
        '
        '_LabelVuelta_2
        '
        Me._LabelVuelta_2.BackColor = System.Drawing.SystemColors.Control
        Me._LabelVuelta_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelVuelta_2.ForeColor = System.Drawing.SystemColors.Highlight
        Me._LabelVuelta_2.Location = New System.Drawing.Point(176, 80)
        Me._LabelVuelta_2.Name = "_LabelVuelta_2"
        Me._LabelVuelta_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelVuelta_2.Size = New System.Drawing.Size(49, 17)
        Me._LabelVuelta_2.TabIndex = 58
        Me._LabelVuelta_2.Text = "V.Faltan"
        '
        'LabelDirecto
        '
        Me.LabelDirecto.BackColor = System.Drawing.SystemColors.Control
        Me.LabelDirecto.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelDirecto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelDirecto.Location = New System.Drawing.Point(8, 56)
        Me.LabelDirecto.Name = "LabelDirecto"
        Me.LabelDirecto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelDirecto.Size = New System.Drawing.Size(73, 17)
        Me.LabelDirecto.TabIndex = 39
        Me.LabelDirecto.Text = "Label1"
        '
        '_LabelVuelta_1
        '
        Me._LabelVuelta_1.BackColor = System.Drawing.SystemColors.Control
        Me._LabelVuelta_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelVuelta_1.ForeColor = System.Drawing.SystemColors.Highlight
        Me._LabelVuelta_1.Location = New System.Drawing.Point(8, 80)
        Me._LabelVuelta_1.Name = "_LabelVuelta_1"
        Me._LabelVuelta_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelVuelta_1.Size = New System.Drawing.Size(49, 17)
        Me._LabelVuelta_1.TabIndex = 10
        Me._LabelVuelta_1.Text = "V.actual"
        '
        '_LabelVuelta_0
        '
        Me._LabelVuelta_0.BackColor = System.Drawing.SystemColors.Control
        Me._LabelVuelta_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelVuelta_0.ForeColor = System.Drawing.SystemColors.Highlight
        Me._LabelVuelta_0.Location = New System.Drawing.Point(153, 56)
        Me._LabelVuelta_0.Name = "_LabelVuelta_0"
        Me._LabelVuelta_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelVuelta_0.Size = New System.Drawing.Size(73, 17)
        Me._LabelVuelta_0.TabIndex = 9
        Me._LabelVuelta_0.Text = "Total vueltas"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.ChkQ)
        Me.Frame3.Controls.Add(Me.FrameTipoN)
        Me.Frame3.Controls.Add(Me.CmdEliminarPClf)
        Me.Frame3.Controls.Add(Me._TxtPuesto_1)
        Me.Frame3.Controls.Add(Me._TxtPuesto_2)
        Me.Frame3.Controls.Add(Me.CmdExit)
        Me.Frame3.Controls.Add(Me.CmdPasar)
        Me.Frame3.Controls.Add(Me.TxtNid)
        Me.Frame3.Controls.Add(Me.TxtPiloto)
        Me.Frame3.Controls.Add(Me.CbTipoDif)
        Me.Frame3.Controls.Add(Me._TxtPuesto_0)
        Me.Frame3.Controls.Add(Me.MskTTotal)
        Me.Frame3.Controls.Add(Me._LabelPuesto_2)
        Me.Frame3.Controls.Add(Me._LabelPuesto_1)
        Me.Frame3.Controls.Add(Me._LabelPuesto_0)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Frame3.Location = New System.Drawing.Point(280, 466)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(570, 116)
        Me.Frame3.TabIndex = 17
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Incluir piloto en clasificación actual"
        Me.Frame3.Visible = False
        '
        'ChkQ
        '
        Me.ChkQ.AutoSize = True
        Me.ChkQ.Location = New System.Drawing.Point(267, 74)
        Me.ChkQ.Name = "ChkQ"
        Me.ChkQ.Size = New System.Drawing.Size(102, 17)
        Me.ChkQ.TabIndex = 72
        Me.ChkQ.Text = "Eliminado de Qx"
        Me.ChkQ.UseVisualStyleBackColor = True
        '
        'FrameTipoN
        '
        Me.FrameTipoN.Controls.Add(Me.CbTN)
        Me.FrameTipoN.Location = New System.Drawing.Point(48, 66)
        Me.FrameTipoN.Name = "FrameTipoN"
        Me.FrameTipoN.Size = New System.Drawing.Size(201, 44)
        Me.FrameTipoN.TabIndex = 71
        Me.FrameTipoN.TabStop = False
        Me.FrameTipoN.Text = "GroupBox1"
        '
        'CbTN
        '
        Me.CbTN.FormattingEnabled = True
        Me.CbTN.Location = New System.Drawing.Point(21, 17)
        Me.CbTN.Name = "CbTN"
        Me.CbTN.Size = New System.Drawing.Size(168, 21)
        Me.CbTN.TabIndex = 0
        '
        'CmdEliminarPClf
        '
        Me.CmdEliminarPClf.ForeColor = System.Drawing.Color.Black
        Me.CmdEliminarPClf.Location = New System.Drawing.Point(344, 85)
        Me.CmdEliminarPClf.Name = "CmdEliminarPClf"
        Me.CmdEliminarPClf.Size = New System.Drawing.Size(199, 19)
        Me.CmdEliminarPClf.TabIndex = 70
        Me.CmdEliminarPClf.Text = "Button1"
        Me.CmdEliminarPClf.UseVisualStyleBackColor = True
        '
        '_TxtPuesto_1
        '
        Me._TxtPuesto_1.AcceptsReturn = True
        Me._TxtPuesto_1.BackColor = System.Drawing.SystemColors.Window
        Me._TxtPuesto_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtPuesto_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me._TxtPuesto_1.Location = New System.Drawing.Point(280, 24)
        Me._TxtPuesto_1.MaxLength = 0
        Me._TxtPuesto_1.Name = "_TxtPuesto_1"
        Me._TxtPuesto_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtPuesto_1.Size = New System.Drawing.Size(55, 20)
        Me._TxtPuesto_1.TabIndex = 69
        '
        '_TxtPuesto_2
        '
        Me._TxtPuesto_2.AcceptsReturn = True
        Me._TxtPuesto_2.BackColor = System.Drawing.SystemColors.Window
        Me._TxtPuesto_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtPuesto_2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me._TxtPuesto_2.Location = New System.Drawing.Point(424, 24)
        Me._TxtPuesto_2.MaxLength = 0
        Me._TxtPuesto_2.Name = "_TxtPuesto_2"
        Me._TxtPuesto_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtPuesto_2.Size = New System.Drawing.Size(17, 20)
        Me._TxtPuesto_2.TabIndex = 21
        '
        'CmdExit
        '
        Me.CmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.CmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdExit.Location = New System.Drawing.Point(526, 46)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdExit.Size = New System.Drawing.Size(17, 17)
        Me.CmdExit.TabIndex = 26
        Me.CmdExit.Text = "X"
        Me.CmdExit.UseVisualStyleBackColor = False
        '
        'CmdPasar
        '
        Me.CmdPasar.BackColor = System.Drawing.SystemColors.Control
        Me.CmdPasar.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdPasar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdPasar.Location = New System.Drawing.Point(479, 17)
        Me.CmdPasar.Name = "CmdPasar"
        Me.CmdPasar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdPasar.Size = New System.Drawing.Size(64, 24)
        Me.CmdPasar.TabIndex = 25
        Me.CmdPasar.Text = "--->"
        Me.CmdPasar.UseVisualStyleBackColor = False
        '
        'TxtNid
        '
        Me.TxtNid.AcceptsReturn = True
        Me.TxtNid.BackColor = System.Drawing.SystemColors.Window
        Me.TxtNid.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtNid.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtNid.Location = New System.Drawing.Point(344, 40)
        Me.TxtNid.MaxLength = 0
        Me.TxtNid.Name = "TxtNid"
        Me.TxtNid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtNid.Size = New System.Drawing.Size(49, 20)
        Me.TxtNid.TabIndex = 24
        Me.TxtNid.Text = "Text1"
        Me.TxtNid.Visible = False
        '
        'TxtPiloto
        '
        Me.TxtPiloto.AcceptsReturn = True
        Me.TxtPiloto.BackColor = System.Drawing.SystemColors.Window
        Me.TxtPiloto.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtPiloto.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtPiloto.Location = New System.Drawing.Point(16, 40)
        Me.TxtPiloto.MaxLength = 0
        Me.TxtPiloto.Name = "TxtPiloto"
        Me.TxtPiloto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtPiloto.Size = New System.Drawing.Size(113, 20)
        Me.TxtPiloto.TabIndex = 23
        Me.TxtPiloto.Text = "Text1"
        Me.TxtPiloto.Visible = False
        '
        'CbTipoDif
        '
        Me.CbTipoDif.BackColor = System.Drawing.SystemColors.Window
        Me.CbTipoDif.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbTipoDif.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbTipoDif.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CbTipoDif.Location = New System.Drawing.Point(96, 24)
        Me.CbTipoDif.Name = "CbTipoDif"
        Me.CbTipoDif.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbTipoDif.Size = New System.Drawing.Size(97, 21)
        Me.CbTipoDif.TabIndex = 20
        '
        '_TxtPuesto_0
        '
        Me._TxtPuesto_0.AcceptsReturn = True
        Me._TxtPuesto_0.BackColor = System.Drawing.SystemColors.Window
        Me._TxtPuesto_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtPuesto_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me._TxtPuesto_0.Location = New System.Drawing.Point(56, 24)
        Me._TxtPuesto_0.MaxLength = 0
        Me._TxtPuesto_0.Name = "_TxtPuesto_0"
        Me._TxtPuesto_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtPuesto_0.Size = New System.Drawing.Size(25, 20)
        Me._TxtPuesto_0.TabIndex = 19
        '
        'MskTTotal
        '
        Me.MskTTotal.Culture = New System.Globalization.CultureInfo("en-US")
        Me.MskTTotal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MskTTotal.Location = New System.Drawing.Point(280, 24)
        Me.MskTTotal.Mask = "9:99.999"
        Me.MskTTotal.Name = "MskTTotal"
        Me.MskTTotal.PromptChar = "0"c
        Me.MskTTotal.Size = New System.Drawing.Size(65, 20)
        Me.MskTTotal.TabIndex = 68
        Me.MskTTotal.Visible = False
        '
        '_LabelPuesto_2
        '
        Me._LabelPuesto_2.BackColor = System.Drawing.SystemColors.Control
        Me._LabelPuesto_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelPuesto_2.ForeColor = System.Drawing.SystemColors.Highlight
        Me._LabelPuesto_2.Location = New System.Drawing.Point(353, 23)
        Me._LabelPuesto_2.Name = "_LabelPuesto_2"
        Me._LabelPuesto_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelPuesto_2.Size = New System.Drawing.Size(65, 21)
        Me._LabelPuesto_2.TabIndex = 51
        Me._LabelPuesto_2.Text = "Nº P. Box."
        '
        '_LabelPuesto_1
        '
        Me._LabelPuesto_1.BackColor = System.Drawing.SystemColors.Control
        Me._LabelPuesto_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelPuesto_1.ForeColor = System.Drawing.SystemColors.Highlight
        Me._LabelPuesto_1.Location = New System.Drawing.Point(200, 24)
        Me._LabelPuesto_1.Name = "_LabelPuesto_1"
        Me._LabelPuesto_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelPuesto_1.Size = New System.Drawing.Size(81, 17)
        Me._LabelPuesto_1.TabIndex = 22
        Me._LabelPuesto_1.Text = "Diferencia 1º"
        '
        '_LabelPuesto_0
        '
        Me._LabelPuesto_0.BackColor = System.Drawing.SystemColors.Control
        Me._LabelPuesto_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelPuesto_0.ForeColor = System.Drawing.SystemColors.Highlight
        Me._LabelPuesto_0.Location = New System.Drawing.Point(8, 24)
        Me._LabelPuesto_0.Name = "_LabelPuesto_0"
        Me._LabelPuesto_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelPuesto_0.Size = New System.Drawing.Size(41, 17)
        Me._LabelPuesto_0.TabIndex = 18
        Me._LabelPuesto_0.Text = "Puesto"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.FlexClf1)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(512, 49)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(369, 416)
        Me.Frame2.TabIndex = 14
        Me.Frame2.TabStop = False
        '
        'FlexClf1
        '
        Me.FlexClf1.AllowUserToAddRows = False
        Me.FlexClf1.AllowUserToDeleteRows = False
        Me.FlexClf1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.FlexClf1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FlexClf1.Location = New System.Drawing.Point(6, 16)
        Me.FlexClf1.Name = "FlexClf1"
        Me.FlexClf1.RowHeadersVisible = False
        Me.FlexClf1.Size = New System.Drawing.Size(355, 394)
        Me.FlexClf1.TabIndex = 0
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnPrincipal, Me.MnPilotos2, Me.MnConfiguracion, Me.MnEliminar, Me.MnAut, Me.MnClasificacion, Me.MnSalir})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(893, 24)
        Me.MainMenu1.TabIndex = 61
        '
        'MnPrincipal
        '
        Me.MnPrincipal.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnPreparado, Me.MnPilotos, Me.MnInit, Me.ToolStripSeparator3, Me.MnTiempo, Me.ToolStripSeparator2, Me.MnVueltas, Me.ToolStripSeparator4, Me.MnLog, Me.RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem})
        Me.MnPrincipal.Name = "MnPrincipal"
        Me.MnPrincipal.Size = New System.Drawing.Size(65, 20)
        Me.MnPrincipal.Text = "Principal"
        '
        'MnPreparado
        '
        Me.MnPreparado.Name = "MnPreparado"
        Me.MnPreparado.Size = New System.Drawing.Size(281, 22)
        Me.MnPreparado.Text = "Preparado iniciar"
        '
        'MnPilotos
        '
        Me.MnPilotos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnParrilla, Me.MnBase, Me.MnRecargar})
        Me.MnPilotos.Name = "MnPilotos"
        Me.MnPilotos.Size = New System.Drawing.Size(281, 22)
        Me.MnPilotos.Text = "Cargar pilotos"
        '
        'MnParrilla
        '
        Me.MnParrilla.Name = "MnParrilla"
        Me.MnParrilla.Size = New System.Drawing.Size(182, 22)
        Me.MnParrilla.Text = "De la parrilla"
        '
        'MnBase
        '
        Me.MnBase.Name = "MnBase"
        Me.MnBase.Size = New System.Drawing.Size(182, 22)
        Me.MnBase.Text = "De la base de pilotos"
        '
        'MnRecargar
        '
        Me.MnRecargar.Name = "MnRecargar"
        Me.MnRecargar.Size = New System.Drawing.Size(182, 22)
        Me.MnRecargar.Text = "Recargar pilotos"
        '
        'MnInit
        '
        Me.MnInit.Name = "MnInit"
        Me.MnInit.Size = New System.Drawing.Size(281, 22)
        Me.MnInit.Text = "Comenzar carrera"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(278, 6)
        '
        'MnTiempo
        '
        Me.MnTiempo.Name = "MnTiempo"
        Me.MnTiempo.Size = New System.Drawing.Size(281, 22)
        Me.MnTiempo.Text = "Datos espectadores y tiempo"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(278, 6)
        '
        'MnVueltas
        '
        Me.MnVueltas.Name = "MnVueltas"
        Me.MnVueltas.Size = New System.Drawing.Size(281, 22)
        Me.MnVueltas.Text = "Cambiar Numero de vueltas"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(278, 6)
        '
        'MnLog
        '
        Me.MnLog.Name = "MnLog"
        Me.MnLog.Size = New System.Drawing.Size(281, 22)
        Me.MnLog.Text = "Ver logs"
        '
        'RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem
        '
        Me.RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem.Name = "RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem"
        Me.RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem.Size = New System.Drawing.Size(281, 22)
        Me.RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem.Text = "Recuperar copia antigua de este evento"
        '
        'MnPilotos2
        '
        Me.MnPilotos2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnClfParrilla, Me.MnVacio, Me.MnNombre, Me.MnAnadir, Me.MnVacio2, Me.MnUNombre, Me.MnUApellido, Me.MnUAbr, Me.ToolStripSeparator1, Me.MnTN})
        Me.MnPilotos2.Name = "MnPilotos2"
        Me.MnPilotos2.Size = New System.Drawing.Size(55, 20)
        Me.MnPilotos2.Text = "Pilotos"
        '
        'MnClfParrilla
        '
        Me.MnClfParrilla.Name = "MnClfParrilla"
        Me.MnClfParrilla.Size = New System.Drawing.Size(238, 22)
        Me.MnClfParrilla.Text = "Cargar Clasificación de parrilla"
        '
        'MnVacio
        '
        Me.MnVacio.Name = "MnVacio"
        Me.MnVacio.Size = New System.Drawing.Size(238, 22)
        Me.MnVacio.Text = "-------------------------"
        '
        'MnNombre
        '
        Me.MnNombre.Name = "MnNombre"
        Me.MnNombre.Size = New System.Drawing.Size(238, 22)
        Me.MnNombre.Text = "Cambiar nombre"
        '
        'MnAnadir
        '
        Me.MnAnadir.Name = "MnAnadir"
        Me.MnAnadir.Size = New System.Drawing.Size(238, 22)
        Me.MnAnadir.Text = "Añadir piloto"
        '
        'MnVacio2
        '
        Me.MnVacio2.Name = "MnVacio2"
        Me.MnVacio2.Size = New System.Drawing.Size(238, 22)
        Me.MnVacio2.Text = "-------------------------"
        '
        'MnUNombre
        '
        Me.MnUNombre.Name = "MnUNombre"
        Me.MnUNombre.Size = New System.Drawing.Size(238, 22)
        Me.MnUNombre.Text = "Utilizar nombre completo"
        '
        'MnUApellido
        '
        Me.MnUApellido.Name = "MnUApellido"
        Me.MnUApellido.Size = New System.Drawing.Size(238, 22)
        Me.MnUApellido.Text = "Utilizar apellido"
        '
        'MnUAbr
        '
        Me.MnUAbr.Name = "MnUAbr"
        Me.MnUAbr.Size = New System.Drawing.Size(238, 22)
        Me.MnUAbr.Text = "Utililizar abreviatura"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(235, 6)
        '
        'MnTN
        '
        Me.MnTN.Name = "MnTN"
        Me.MnTN.Size = New System.Drawing.Size(238, 22)
        Me.MnTN.Text = "Cambio te Tipo de Neumaticos"
        '
        'MnConfiguracion
        '
        Me.MnConfiguracion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnOnline, Me.MnDirecto, Me.MnIdm, Me.MnIdiomasGenerados, Me.PuntosCarreraToolStripMenuItem, Me.ToolStripSeparator10, Me.MnVueltasCarrera, Me.ToolStripSeparator11, Me.Mn_CopFichDirectoAOnline})
        Me.MnConfiguracion.Name = "MnConfiguracion"
        Me.MnConfiguracion.Size = New System.Drawing.Size(95, 20)
        Me.MnConfiguracion.Text = "Configuración"
        '
        'MnOnline
        '
        Me.MnOnline.Name = "MnOnline"
        Me.MnOnline.Size = New System.Drawing.Size(397, 22)
        Me.MnOnline.Text = "Máquina para online"
        '
        'MnDirecto
        '
        Me.MnDirecto.Name = "MnDirecto"
        Me.MnDirecto.Size = New System.Drawing.Size(397, 22)
        Me.MnDirecto.Text = "Poner ""en directo"""
        '
        'MnIdm
        '
        Me.MnIdm.Name = "MnIdm"
        Me.MnIdm.Size = New System.Drawing.Size(397, 22)
        Me.MnIdm.Text = "Cambiar idioma narración"
        '
        'MnIdiomasGenerados
        '
        Me.MnIdiomasGenerados.Name = "MnIdiomasGenerados"
        Me.MnIdiomasGenerados.Size = New System.Drawing.Size(397, 22)
        Me.MnIdiomasGenerados.Text = "Idiomas generados"
        '
        'PuntosCarreraToolStripMenuItem
        '
        Me.PuntosCarreraToolStripMenuItem.Name = "PuntosCarreraToolStripMenuItem"
        Me.PuntosCarreraToolStripMenuItem.Size = New System.Drawing.Size(397, 22)
        Me.PuntosCarreraToolStripMenuItem.Text = "Puntos carrera"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(394, 6)
        '
        'MnVueltasCarrera
        '
        Me.MnVueltasCarrera.Name = "MnVueltasCarrera"
        Me.MnVueltasCarrera.Size = New System.Drawing.Size(397, 22)
        Me.MnVueltasCarrera.Text = "Cambiar número de Vueltas de la Carrera"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(394, 6)
        '
        'Mn_CopFichDirectoAOnline
        '
        Me.Mn_CopFichDirectoAOnline.Name = "Mn_CopFichDirectoAOnline"
        Me.Mn_CopFichDirectoAOnline.Size = New System.Drawing.Size(397, 22)
        Me.Mn_CopFichDirectoAOnline.Text = "Copiar ficheros de directo TAMBIEN a online de esta máquina"
        '
        'MnEliminar
        '
        Me.MnEliminar.Name = "MnEliminar"
        Me.MnEliminar.Size = New System.Drawing.Size(106, 20)
        Me.MnEliminar.Text = "Eliminar Pelicula"
        '
        'MnAut
        '
        Me.MnAut.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnEditarClf, Me.ToolStripSeparator5, Me.MnDifAut})
        Me.MnAut.Name = "MnAut"
        Me.MnAut.Size = New System.Drawing.Size(87, 20)
        Me.MnAut.Text = "Automaticos"
        '
        'MnEditarClf
        '
        Me.MnEditarClf.Name = "MnEditarClf"
        Me.MnEditarClf.Size = New System.Drawing.Size(236, 22)
        Me.MnEditarClf.Text = "Editar Clasificacion"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(233, 6)
        '
        'MnDifAut
        '
        Me.MnDifAut.Name = "MnDifAut"
        Me.MnDifAut.Size = New System.Drawing.Size(236, 22)
        Me.MnDifAut.Text = "Poner Diferencias Automaticas"
        '
        'MnClasificacion
        '
        Me.MnClasificacion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnClf, Me.mnClfSprint, Me.MnClfQ1, Me.MnClfQ2, Me.MnClfQ3, Me.MnBorrarDiferencias})
        Me.MnClasificacion.Name = "MnClasificacion"
        Me.MnClasificacion.Size = New System.Drawing.Size(97, 20)
        Me.MnClasificacion.Text = "Clasificaciones"
        '
        'MnClf
        '
        Me.MnClf.Name = "MnClf"
        Me.MnClf.Size = New System.Drawing.Size(228, 22)
        Me.MnClf.Text = "Cargar clasificación oficial"
        '
        'mnClfSprint
        '
        Me.mnClfSprint.Name = "mnClfSprint"
        Me.mnClfSprint.Size = New System.Drawing.Size(228, 22)
        Me.mnClfSprint.Text = "Cargar clf de carrera al spring"
        '
        'MnClfQ1
        '
        Me.MnClfQ1.Name = "MnClfQ1"
        Me.MnClfQ1.Size = New System.Drawing.Size(228, 22)
        Me.MnClfQ1.Text = "Corregir Q1"
        '
        'MnClfQ2
        '
        Me.MnClfQ2.Name = "MnClfQ2"
        Me.MnClfQ2.Size = New System.Drawing.Size(228, 22)
        Me.MnClfQ2.Text = "Corregir Q2"
        '
        'MnClfQ3
        '
        Me.MnClfQ3.Name = "MnClfQ3"
        Me.MnClfQ3.Size = New System.Drawing.Size(228, 22)
        Me.MnClfQ3.Text = "Corregir Q3"
        '
        'MnBorrarDiferencias
        '
        Me.MnBorrarDiferencias.Name = "MnBorrarDiferencias"
        Me.MnBorrarDiferencias.Size = New System.Drawing.Size(228, 22)
        Me.MnBorrarDiferencias.Text = "Borrar diferencias de tiempos"
        '
        'MnSalir
        '
        Me.MnSalir.Name = "MnSalir"
        Me.MnSalir.Size = New System.Drawing.Size(41, 20)
        Me.MnSalir.Text = "Salir"
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.Frame8)
        Me.Frame4.Controls.Add(Me.Frame5)
        Me.Frame4.Controls.Add(Me._LstP_2)
        Me.Frame4.Controls.Add(Me._CmdAccion_1)
        Me.Frame4.Controls.Add(Me._CmdAccion_0)
        Me.Frame4.Controls.Add(Me._LstP_1)
        Me.Frame4.Controls.Add(Me._LstP_0)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Frame4.Location = New System.Drawing.Point(6, 56)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(433, 409)
        Me.Frame4.TabIndex = 28
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Frame4"
        Me.Frame4.Visible = False
        '
        'Frame8
        '
        Me.Frame8.BackColor = System.Drawing.SystemColors.Control
        Me.Frame8.Controls.Add(Me.FrameTipoN2)
        Me.Frame8.Controls.Add(Me.Frame9)
        Me.Frame8.Controls.Add(Me._Txt8_1)
        Me.Frame8.Controls.Add(Me._Txt8_0)
        Me.Frame8.Controls.Add(Me._Label8_1)
        Me.Frame8.Controls.Add(Me._Label8_0)
        Me.Frame8.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Frame8.Location = New System.Drawing.Point(194, 201)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame8.Size = New System.Drawing.Size(178, 124)
        Me.Frame8.TabIndex = 52
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "Frame8"
        Me.Frame8.Visible = False
        '
        'FrameTipoN2
        '
        Me.FrameTipoN2.Controls.Add(Me.CbTN2)
        Me.FrameTipoN2.ForeColor = System.Drawing.SystemColors.Highlight
        Me.FrameTipoN2.Location = New System.Drawing.Point(8, 72)
        Me.FrameTipoN2.Name = "FrameTipoN2"
        Me.FrameTipoN2.Size = New System.Drawing.Size(164, 44)
        Me.FrameTipoN2.TabIndex = 72
        Me.FrameTipoN2.TabStop = False
        Me.FrameTipoN2.Text = "Tipo nuematico"
        Me.FrameTipoN2.Visible = False
        '
        'CbTN2
        '
        Me.CbTN2.FormattingEnabled = True
        Me.CbTN2.Location = New System.Drawing.Point(6, 17)
        Me.CbTN2.Name = "CbTN2"
        Me.CbTN2.Size = New System.Drawing.Size(147, 21)
        Me.CbTN2.TabIndex = 0
        '
        '_Txt8_1
        '
        Me._Txt8_1.AcceptsReturn = True
        Me._Txt8_1.BackColor = System.Drawing.SystemColors.Window
        Me._Txt8_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Txt8_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Txt8_1.Location = New System.Drawing.Point(112, 48)
        Me._Txt8_1.MaxLength = 0
        Me._Txt8_1.Name = "_Txt8_1"
        Me._Txt8_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Txt8_1.Size = New System.Drawing.Size(25, 20)
        Me._Txt8_1.TabIndex = 56
        '
        '_Txt8_0
        '
        Me._Txt8_0.AcceptsReturn = True
        Me._Txt8_0.BackColor = System.Drawing.SystemColors.Window
        Me._Txt8_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._Txt8_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Txt8_0.Location = New System.Drawing.Point(112, 24)
        Me._Txt8_0.MaxLength = 0
        Me._Txt8_0.Name = "_Txt8_0"
        Me._Txt8_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Txt8_0.Size = New System.Drawing.Size(25, 20)
        Me._Txt8_0.TabIndex = 55
        '
        '_Label8_1
        '
        Me._Label8_1.BackColor = System.Drawing.SystemColors.Control
        Me._Label8_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label8_1.ForeColor = System.Drawing.SystemColors.Highlight
        Me._Label8_1.Location = New System.Drawing.Point(8, 48)
        Me._Label8_1.Name = "_Label8_1"
        Me._Label8_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label8_1.Size = New System.Drawing.Size(89, 17)
        Me._Label8_1.TabIndex = 54
        Me._Label8_1.Text = "Label1"
        '
        '_Label8_0
        '
        Me._Label8_0.BackColor = System.Drawing.SystemColors.Control
        Me._Label8_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label8_0.ForeColor = System.Drawing.SystemColors.Highlight
        Me._Label8_0.Location = New System.Drawing.Point(8, 24)
        Me._Label8_0.Name = "_Label8_0"
        Me._Label8_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label8_0.Size = New System.Drawing.Size(89, 17)
        Me._Label8_0.TabIndex = 53
        Me._Label8_0.Text = "Label1"
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.ChkRecord)
        Me.Frame5.Controls.Add(Me.MskVr)
        Me.Frame5.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Frame5.Location = New System.Drawing.Point(184, 85)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(233, 105)
        Me.Frame5.TabIndex = 42
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Frame5"
        Me.Frame5.Visible = False
        '
        'ChkRecord
        '
        Me.ChkRecord.BackColor = System.Drawing.SystemColors.Control
        Me.ChkRecord.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkRecord.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ChkRecord.Location = New System.Drawing.Point(24, 64)
        Me.ChkRecord.Name = "ChkRecord"
        Me.ChkRecord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkRecord.Size = New System.Drawing.Size(137, 25)
        Me.ChkRecord.TabIndex = 44
        Me.ChkRecord.Text = "Check1"
        Me.ChkRecord.UseVisualStyleBackColor = False
        '
        'MskVr
        '
        Me.MskVr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MskVr.Location = New System.Drawing.Point(24, 24)
        Me.MskVr.Mask = "0:00.000"
        Me.MskVr.Name = "MskVr"
        Me.MskVr.PromptChar = "0"c
        Me.MskVr.Size = New System.Drawing.Size(65, 20)
        Me.MskVr.TabIndex = 43
        Me.MskVr.Visible = False
        '
        '_LstP_2
        '
        Me._LstP_2.BackColor = System.Drawing.SystemColors.Window
        Me._LstP_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._LstP_2.ForeColor = System.Drawing.SystemColors.Highlight
        Me._LstP_2.Location = New System.Drawing.Point(16, 23)
        Me._LstP_2.Name = "_LstP_2"
        Me._LstP_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LstP_2.Size = New System.Drawing.Size(153, 342)
        Me._LstP_2.TabIndex = 40
        Me._LstP_2.Visible = False
        '
        '_CmdAccion_1
        '
        Me._CmdAccion_1.BackColor = System.Drawing.SystemColors.Control
        Me._CmdAccion_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdAccion_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdAccion_1.Location = New System.Drawing.Point(16, 376)
        Me._CmdAccion_1.Name = "_CmdAccion_1"
        Me._CmdAccion_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdAccion_1.Size = New System.Drawing.Size(113, 25)
        Me._CmdAccion_1.TabIndex = 32
        Me._CmdAccion_1.Text = "Cancelar"
        Me._CmdAccion_1.UseVisualStyleBackColor = False
        '
        '_CmdAccion_0
        '
        Me._CmdAccion_0.BackColor = System.Drawing.SystemColors.Control
        Me._CmdAccion_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdAccion_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdAccion_0.Location = New System.Drawing.Point(272, 376)
        Me._CmdAccion_0.Name = "_CmdAccion_0"
        Me._CmdAccion_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdAccion_0.Size = New System.Drawing.Size(113, 25)
        Me._CmdAccion_0.TabIndex = 31
        Me._CmdAccion_0.Text = "Aceptar"
        Me._CmdAccion_0.UseVisualStyleBackColor = False
        '
        '_LstP_1
        '
        Me._LstP_1.BackColor = System.Drawing.SystemColors.Window
        Me._LstP_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LstP_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me._LstP_1.Location = New System.Drawing.Point(264, 24)
        Me._LstP_1.Name = "_LstP_1"
        Me._LstP_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LstP_1.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me._LstP_1.Size = New System.Drawing.Size(153, 342)
        Me._LstP_1.TabIndex = 30
        '
        '_LstP_0
        '
        Me._LstP_0.BackColor = System.Drawing.SystemColors.Window
        Me._LstP_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LstP_0.ForeColor = System.Drawing.SystemColors.Highlight
        Me._LstP_0.Location = New System.Drawing.Point(16, 23)
        Me._LstP_0.Name = "_LstP_0"
        Me._LstP_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LstP_0.Size = New System.Drawing.Size(153, 342)
        Me._LstP_0.TabIndex = 29
        '
        'LstPilotos
        '
        Me.LstPilotos.BackColor = System.Drawing.SystemColors.Window
        Me.LstPilotos.Cursor = System.Windows.Forms.Cursors.Default
        Me.LstPilotos.ForeColor = System.Drawing.SystemColors.Highlight
        Me.LstPilotos.Location = New System.Drawing.Point(16, 26)
        Me.LstPilotos.Name = "LstPilotos"
        Me.LstPilotos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LstPilotos.Size = New System.Drawing.Size(153, 342)
        Me.LstPilotos.TabIndex = 12
        '
        'CbEstado
        '
        Me.CbEstado.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CbEstado.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbEstado.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbEstado.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CbEstado.Location = New System.Drawing.Point(16, 374)
        Me.CbEstado.Name = "CbEstado"
        Me.CbEstado.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbEstado.Size = New System.Drawing.Size(153, 21)
        Me.CbEstado.TabIndex = 13
        Me.CbEstado.Visible = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.CbEstado)
        Me.Frame1.Controls.Add(Me.LstPilotos)
        Me.Frame1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Frame1.Location = New System.Drawing.Point(8, 52)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(177, 433)
        Me.Frame1.TabIndex = 11
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Frame1"
        '
        'LbConectado
        '
        Me.LbConectado.AutoSize = True
        Me.LbConectado.ForeColor = System.Drawing.Color.Green
        Me.LbConectado.Location = New System.Drawing.Point(12, 588)
        Me.LbConectado.Name = "LbConectado"
        Me.LbConectado.Size = New System.Drawing.Size(39, 13)
        Me.LbConectado.TabIndex = 62
        Me.LbConectado.Text = "Label1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.White
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Mn_EnBoxex, Me.Mn_Adelantamientos, Me.Mn_Spe, Me.Mn_CMs, Me.Mn_VRa, Me.Mn_CTi, Me.Mn_ECi, Me.Mn_Isa, Me.Mn_ICa, Me.Mn_IPi, Me.Mn_ComTw})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 24)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(893, 24)
        Me.MenuStrip1.TabIndex = 66
        '
        'Mn_EnBoxex
        '
        Me.Mn_EnBoxex.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator6, Me.ToolStripSeparator7, Me.ToolStripSeparator8})
        Me.Mn_EnBoxex.Name = "Mn_EnBoxex"
        Me.Mn_EnBoxex.Size = New System.Drawing.Size(59, 20)
        Me.Mn_EnBoxex.Text = "E.Boxes"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(57, 6)
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(57, 6)
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(57, 6)
        '
        'Mn_Adelantamientos
        '
        Me.Mn_Adelantamientos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator9})
        Me.Mn_Adelantamientos.Name = "Mn_Adelantamientos"
        Me.Mn_Adelantamientos.Size = New System.Drawing.Size(63, 20)
        Me.Mn_Adelantamientos.Text = "Adelant."
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(57, 6)
        '
        'Mn_Spe
        '
        Me.Mn_Spe.Name = "Mn_Spe"
        Me.Mn_Spe.Size = New System.Drawing.Size(38, 20)
        Me.Mn_Spe.Text = "SpE"
        '
        'Mn_CMs
        '
        Me.Mn_CMs.Name = "Mn_CMs"
        Me.Mn_CMs.Size = New System.Drawing.Size(75, 20)
        Me.Mn_CMs.Text = "C. Masivas"
        '
        'Mn_VRa
        '
        Me.Mn_VRa.Name = "Mn_VRa"
        Me.Mn_VRa.Size = New System.Drawing.Size(65, 20)
        Me.Mn_VRa.Text = "V.Rápida"
        '
        'Mn_CTi
        '
        Me.Mn_CTi.Name = "Mn_CTi"
        Me.Mn_CTi.Size = New System.Drawing.Size(93, 20)
        Me.Mn_CTi.Text = "T.Atmosferico"
        '
        'Mn_ECi
        '
        Me.Mn_ECi.Name = "Mn_ECi"
        Me.Mn_ECi.Size = New System.Drawing.Size(70, 20)
        Me.Mn_ECi.Text = "E.Circuito"
        '
        'Mn_Isa
        '
        Me.Mn_Isa.Name = "Mn_Isa"
        Me.Mn_Isa.Size = New System.Drawing.Size(59, 20)
        Me.Mn_Isa.Text = "I. Salida"
        '
        'Mn_ICa
        '
        Me.Mn_ICa.Name = "Mn_ICa"
        Me.Mn_ICa.Size = New System.Drawing.Size(63, 20)
        Me.Mn_ICa.Text = "I.Carrera"
        '
        'Mn_IPi
        '
        Me.Mn_IPi.Name = "Mn_IPi"
        Me.Mn_IPi.Size = New System.Drawing.Size(85, 20)
        Me.Mn_IPi.Text = "Entre Pilotos"
        '
        'Mn_ComTw
        '
        Me.Mn_ComTw.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Mn_Twitt, Me.Mn_Comen})
        Me.Mn_ComTw.Name = "Mn_ComTw"
        Me.Mn_ComTw.Size = New System.Drawing.Size(111, 20)
        Me.Mn_ComTw.Text = "Comentario/Twiit"
        '
        'Mn_Twitt
        '
        Me.Mn_Twitt.Name = "Mn_Twitt"
        Me.Mn_Twitt.Size = New System.Drawing.Size(137, 22)
        Me.Mn_Twitt.Text = "Twitt"
        '
        'Mn_Comen
        '
        Me.Mn_Comen.Name = "Mn_Comen"
        Me.Mn_Comen.Size = New System.Drawing.Size(137, 22)
        Me.Mn_Comen.Text = "Comentario"
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(893, 617)
        Me.ControlBox = False
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.LbConectado)
        Me.Controls.Add(Me.FrameEstado)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame7)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.MainMenu1)
        Me.Controls.Add(Me.Frame3)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(11, 57)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Documentando carrera"
        Me.Frame9.ResumeLayout(False)
        Me.Frame9.PerformLayout()
        Me.Frame10.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        Me.Frame7.PerformLayout()
        Me.Frame6.ResumeLayout(False)
        Me.FrameEstado.ResumeLayout(False)
        Me.FrameEstado.PerformLayout()
        CType(Me.UpVuelta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.FrameTipoN.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        CType(Me.FlexClf1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.Frame8.ResumeLayout(False)
        Me.Frame8.PerformLayout()
        Me.FrameTipoN2.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class

Partial Class FrmMainFlow
    Inherits System.Windows.Forms.Form

#Region "Código generado por el Diseñador Windows Forms "
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMainFlow))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me._Label3_2 = New System.Windows.Forms.Label()
        Me._Label3_1 = New System.Windows.Forms.Label()
        Me._Label3_0 = New System.Windows.Forms.Label()
        Me._CmdFaltas_1 = New System.Windows.Forms.Button()
        Me._CmdFaltas_0 = New System.Windows.Forms.Button()
        Me.CmdEliminar = New System.Windows.Forms.Button()
        Me.ButtomEnviar = New System.Windows.Forms.Button()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me._CmdBasket_15 = New System.Windows.Forms.Button()
        Me._CmdBasket_13 = New System.Windows.Forms.Button()
        Me._CmdBasket_14 = New System.Windows.Forms.Button()
        Me._CmdBasket_12 = New System.Windows.Forms.Button()
        Me._CmdBasket_11 = New System.Windows.Forms.Button()
        Me._CmdBasket_6 = New System.Windows.Forms.Button()
        Me._CmdBasket_10 = New System.Windows.Forms.Button()
        Me._CmdBasket_5 = New System.Windows.Forms.Button()
        Me._CmdBasket_4 = New System.Windows.Forms.Button()
        Me._CmdBasket_7 = New System.Windows.Forms.Button()
        Me._CmdBasket_8 = New System.Windows.Forms.Button()
        Me._CmdBasket_2 = New System.Windows.Forms.Button()
        Me._CmdBasket_0 = New System.Windows.Forms.Button()
        Me._CmdBasket_3 = New System.Windows.Forms.Button()
        Me._CmdBasket_1 = New System.Windows.Forms.Button()
        Me._CmdBasket_9 = New System.Windows.Forms.Button()
        Me.Frame10 = New System.Windows.Forms.GroupBox()
        Me.Balonmano14 = New System.Windows.Forms.Button()
        Me.Balonmano13 = New System.Windows.Forms.Button()
        Me.Balonmano12 = New System.Windows.Forms.Button()
        Me.Balonmano11 = New System.Windows.Forms.Button()
        Me.Balonmano10 = New System.Windows.Forms.Button()
        Me.Balonmano9 = New System.Windows.Forms.Button()
        Me.Balonmano8 = New System.Windows.Forms.Button()
        Me.Balonmano7 = New System.Windows.Forms.Button()
        Me.Balonmano6 = New System.Windows.Forms.Button()
        Me.Balonmano5 = New System.Windows.Forms.Button()
        Me.Balonmano4 = New System.Windows.Forms.Button()
        Me.Balonmano3 = New System.Windows.Forms.Button()
        Me.Balonmano2 = New System.Windows.Forms.Button()
        Me.Balonmano1 = New System.Windows.Forms.Button()
        Me.LabelPosibles = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me._LabelMarcador_1 = New System.Windows.Forms.Label()
        Me._LabelMarcador_0 = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.TxtParte = New System.Windows.Forms.TextBox()
        Me._LabelT_1 = New System.Windows.Forms.Label()
        Me._Label4_1 = New System.Windows.Forms.Label()
        Me._Label4_0 = New System.Windows.Forms.Label()
        Me._LabelT_0 = New System.Windows.Forms.Label()
        Me.FrameEquipoPosesion = New System.Windows.Forms.GroupBox()
        Me.TextEquipoPosesion = New System.Windows.Forms.Label()
        Me.TimerGeneral = New System.Windows.Forms.Timer(Me.components)
        Me.ListVisitante = New System.Windows.Forms.ListBox()
        Me.ListLocal = New System.Windows.Forms.ListBox()
        Me._LabelBanquillo_0 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LabelOnline = New System.Windows.Forms.Label()
        Me.LabelEstado = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelVisitante = New System.Windows.Forms.Label()
        Me.LabelLocal = New System.Windows.Forms.Label()
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.MenuFuncion = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuComenzar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuDetener = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnPenaltis = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnSuspender = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuFin = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuOperacion = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuAlineacion = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnAnadirJugador = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnAnadirJugadorLoc = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnAnadirJugadorVis = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecargarJugadoresPlantillaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnPlantillaEqL = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnPlantillaEqV = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCDDorsal = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCDEquipoLocal = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCDEquipoVisitante = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnEquipacion = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnEquipacionEL = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnEquipacionEV = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnEspec = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnEliminar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnEliminarLoc = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnEliminarVis = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnChgNombre = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnChgNombreLoc = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnChgNombreVis = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnCbArbitros = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnCrrEsta = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnCrrEstaEqL = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnCrrEstaEqV = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnCargarestFinales = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnIncidencias = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuConfiguracion = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnSitio = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnCnfPrm = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnCnfMqn = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnPrtDfr = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnPartes = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnChgIdm = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnCrrJugada = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnAndJugada = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnEdtJugada = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnEspeciales = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuRotar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnSetMarcador = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnChgEstado = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnTipoPartido = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnCargarEst = New System.Windows.Forms.ToolStripMenuItem()
        Me.CambiarJugadorAñadidoPorUnoRealToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnCambiaJgEqL = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnCambiaJgEqv = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnTweet = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TS1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TS2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TS3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TS4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TS5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TS6 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Frame4.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame10.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.FrameEquipoPosesion.SuspendLayout()
        Me.MainMenu1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.Color.White
        Me.Frame4.Controls.Add(Me._Label3_2)
        Me.Frame4.Controls.Add(Me._Label3_1)
        Me.Frame4.Controls.Add(Me._Label3_0)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Frame4.Location = New System.Drawing.Point(368, 407)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(265, 73)
        Me.Frame4.TabIndex = 44
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Frame4"
        Me.Frame4.Visible = False
        '
        '_Label3_2
        '
        Me._Label3_2.BackColor = System.Drawing.Color.White
        Me._Label3_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label3_2.ForeColor = System.Drawing.Color.Black
        Me._Label3_2.Location = New System.Drawing.Point(16, 48)
        Me._Label3_2.Name = "_Label3_2"
        Me._Label3_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label3_2.Size = New System.Drawing.Size(233, 17)
        Me._Label3_2.TabIndex = 47
        Me._Label3_2.Text = "Label3"
        '
        '_Label3_1
        '
        Me._Label3_1.BackColor = System.Drawing.Color.White
        Me._Label3_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label3_1.ForeColor = System.Drawing.Color.Black
        Me._Label3_1.Location = New System.Drawing.Point(16, 32)
        Me._Label3_1.Name = "_Label3_1"
        Me._Label3_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label3_1.Size = New System.Drawing.Size(233, 17)
        Me._Label3_1.TabIndex = 46
        Me._Label3_1.Text = "Label3"
        '
        '_Label3_0
        '
        Me._Label3_0.BackColor = System.Drawing.Color.White
        Me._Label3_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label3_0.ForeColor = System.Drawing.Color.Black
        Me._Label3_0.Location = New System.Drawing.Point(16, 16)
        Me._Label3_0.Name = "_Label3_0"
        Me._Label3_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label3_0.Size = New System.Drawing.Size(233, 17)
        Me._Label3_0.TabIndex = 45
        Me._Label3_0.Text = "Label3"
        '
        '_CmdFaltas_1
        '
        Me._CmdFaltas_1.BackColor = System.Drawing.SystemColors.Control
        Me._CmdFaltas_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdFaltas_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdFaltas_1.Location = New System.Drawing.Point(648, 307)
        Me._CmdFaltas_1.Name = "_CmdFaltas_1"
        Me._CmdFaltas_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdFaltas_1.Size = New System.Drawing.Size(121, 33)
        Me._CmdFaltas_1.TabIndex = 43
        Me._CmdFaltas_1.Text = "Comprobar Faltas"
        Me._CmdFaltas_1.UseVisualStyleBackColor = False
        '
        '_CmdFaltas_0
        '
        Me._CmdFaltas_0.BackColor = System.Drawing.SystemColors.Control
        Me._CmdFaltas_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdFaltas_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdFaltas_0.Location = New System.Drawing.Point(8, 307)
        Me._CmdFaltas_0.Name = "_CmdFaltas_0"
        Me._CmdFaltas_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdFaltas_0.Size = New System.Drawing.Size(121, 33)
        Me._CmdFaltas_0.TabIndex = 42
        Me._CmdFaltas_0.Text = "Comprobar Faltas"
        Me._CmdFaltas_0.UseVisualStyleBackColor = False
        '
        'CmdEliminar
        '
        Me.CmdEliminar.BackColor = System.Drawing.SystemColors.Control
        Me.CmdEliminar.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdEliminar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdEliminar.Location = New System.Drawing.Point(616, 355)
        Me.CmdEliminar.Name = "CmdEliminar"
        Me.CmdEliminar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdEliminar.Size = New System.Drawing.Size(177, 41)
        Me.CmdEliminar.TabIndex = 36
        Me.CmdEliminar.Text = "Eliminar ultima jugada"
        Me.CmdEliminar.UseVisualStyleBackColor = False
        '
        'ButtomEnviar
        '
        Me.ButtomEnviar.BackColor = System.Drawing.SystemColors.Control
        Me.ButtomEnviar.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButtomEnviar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ButtomEnviar.Location = New System.Drawing.Point(640, 411)
        Me.ButtomEnviar.Name = "ButtomEnviar"
        Me.ButtomEnviar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ButtomEnviar.Size = New System.Drawing.Size(153, 33)
        Me.ButtomEnviar.TabIndex = 35
        Me.ButtomEnviar.Text = "Enviar"
        Me.ButtomEnviar.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.HighlightText
        Me.Frame3.Controls.Add(Me._CmdBasket_15)
        Me.Frame3.Controls.Add(Me._CmdBasket_13)
        Me.Frame3.Controls.Add(Me._CmdBasket_14)
        Me.Frame3.Controls.Add(Me._CmdBasket_12)
        Me.Frame3.Controls.Add(Me._CmdBasket_11)
        Me.Frame3.Controls.Add(Me._CmdBasket_6)
        Me.Frame3.Controls.Add(Me._CmdBasket_10)
        Me.Frame3.Controls.Add(Me._CmdBasket_5)
        Me.Frame3.Controls.Add(Me._CmdBasket_4)
        Me.Frame3.Controls.Add(Me._CmdBasket_7)
        Me.Frame3.Controls.Add(Me._CmdBasket_8)
        Me.Frame3.Controls.Add(Me._CmdBasket_2)
        Me.Frame3.Controls.Add(Me._CmdBasket_0)
        Me.Frame3.Controls.Add(Me._CmdBasket_3)
        Me.Frame3.Controls.Add(Me._CmdBasket_1)
        Me.Frame3.Controls.Add(Me._CmdBasket_9)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(184, 27)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(417, 313)
        Me.Frame3.TabIndex = 23
        Me.Frame3.TabStop = False
        '
        '_CmdBasket_15
        '
        Me._CmdBasket_15.BackColor = System.Drawing.SystemColors.Control
        Me._CmdBasket_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdBasket_15.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdBasket_15.Location = New System.Drawing.Point(248, 234)
        Me._CmdBasket_15.Name = "_CmdBasket_15"
        Me._CmdBasket_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdBasket_15.Size = New System.Drawing.Size(161, 33)
        Me._CmdBasket_15.TabIndex = 48
        Me._CmdBasket_15.UseVisualStyleBackColor = False
        '
        '_CmdBasket_13
        '
        Me._CmdBasket_13.BackColor = System.Drawing.SystemColors.Control
        Me._CmdBasket_13.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdBasket_13.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdBasket_13.Location = New System.Drawing.Point(16, 84)
        Me._CmdBasket_13.Name = "_CmdBasket_13"
        Me._CmdBasket_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdBasket_13.Size = New System.Drawing.Size(161, 33)
        Me._CmdBasket_13.TabIndex = 41
        Me._CmdBasket_13.UseVisualStyleBackColor = False
        '
        '_CmdBasket_14
        '
        Me._CmdBasket_14.BackColor = System.Drawing.SystemColors.Control
        Me._CmdBasket_14.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdBasket_14.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdBasket_14.Location = New System.Drawing.Point(248, 84)
        Me._CmdBasket_14.Name = "_CmdBasket_14"
        Me._CmdBasket_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdBasket_14.Size = New System.Drawing.Size(161, 33)
        Me._CmdBasket_14.TabIndex = 40
        Me._CmdBasket_14.UseVisualStyleBackColor = False
        '
        '_CmdBasket_12
        '
        Me._CmdBasket_12.BackColor = System.Drawing.SystemColors.Control
        Me._CmdBasket_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdBasket_12.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdBasket_12.Location = New System.Drawing.Point(248, 46)
        Me._CmdBasket_12.Name = "_CmdBasket_12"
        Me._CmdBasket_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdBasket_12.Size = New System.Drawing.Size(161, 33)
        Me._CmdBasket_12.TabIndex = 39
        Me._CmdBasket_12.UseVisualStyleBackColor = False
        '
        '_CmdBasket_11
        '
        Me._CmdBasket_11.BackColor = System.Drawing.SystemColors.Control
        Me._CmdBasket_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdBasket_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdBasket_11.Location = New System.Drawing.Point(16, 46)
        Me._CmdBasket_11.Name = "_CmdBasket_11"
        Me._CmdBasket_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdBasket_11.Size = New System.Drawing.Size(161, 33)
        Me._CmdBasket_11.TabIndex = 38
        Me._CmdBasket_11.UseVisualStyleBackColor = False
        '
        '_CmdBasket_6
        '
        Me._CmdBasket_6.BackColor = System.Drawing.SystemColors.Control
        Me._CmdBasket_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdBasket_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdBasket_6.Location = New System.Drawing.Point(248, 272)
        Me._CmdBasket_6.Name = "_CmdBasket_6"
        Me._CmdBasket_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdBasket_6.Size = New System.Drawing.Size(161, 33)
        Me._CmdBasket_6.TabIndex = 34
        Me._CmdBasket_6.UseVisualStyleBackColor = False
        '
        '_CmdBasket_10
        '
        Me._CmdBasket_10.BackColor = System.Drawing.SystemColors.Control
        Me._CmdBasket_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdBasket_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdBasket_10.Location = New System.Drawing.Point(248, 197)
        Me._CmdBasket_10.Name = "_CmdBasket_10"
        Me._CmdBasket_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdBasket_10.Size = New System.Drawing.Size(161, 33)
        Me._CmdBasket_10.TabIndex = 33
        Me._CmdBasket_10.UseVisualStyleBackColor = False
        '
        '_CmdBasket_5
        '
        Me._CmdBasket_5.BackColor = System.Drawing.SystemColors.Control
        Me._CmdBasket_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdBasket_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdBasket_5.Location = New System.Drawing.Point(248, 159)
        Me._CmdBasket_5.Name = "_CmdBasket_5"
        Me._CmdBasket_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdBasket_5.Size = New System.Drawing.Size(161, 33)
        Me._CmdBasket_5.TabIndex = 32
        Me._CmdBasket_5.UseVisualStyleBackColor = False
        '
        '_CmdBasket_4
        '
        Me._CmdBasket_4.BackColor = System.Drawing.SystemColors.Control
        Me._CmdBasket_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdBasket_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdBasket_4.Location = New System.Drawing.Point(248, 121)
        Me._CmdBasket_4.Name = "_CmdBasket_4"
        Me._CmdBasket_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdBasket_4.Size = New System.Drawing.Size(161, 33)
        Me._CmdBasket_4.TabIndex = 31
        Me._CmdBasket_4.UseVisualStyleBackColor = False
        '
        '_CmdBasket_7
        '
        Me._CmdBasket_7.BackColor = System.Drawing.SystemColors.Control
        Me._CmdBasket_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdBasket_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdBasket_7.Location = New System.Drawing.Point(16, 8)
        Me._CmdBasket_7.Name = "_CmdBasket_7"
        Me._CmdBasket_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdBasket_7.Size = New System.Drawing.Size(161, 33)
        Me._CmdBasket_7.TabIndex = 30
        Me._CmdBasket_7.UseVisualStyleBackColor = False
        '
        '_CmdBasket_8
        '
        Me._CmdBasket_8.BackColor = System.Drawing.SystemColors.Control
        Me._CmdBasket_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdBasket_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdBasket_8.Location = New System.Drawing.Point(16, 272)
        Me._CmdBasket_8.Name = "_CmdBasket_8"
        Me._CmdBasket_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdBasket_8.Size = New System.Drawing.Size(161, 33)
        Me._CmdBasket_8.TabIndex = 29
        Me._CmdBasket_8.UseVisualStyleBackColor = False
        '
        '_CmdBasket_2
        '
        Me._CmdBasket_2.BackColor = System.Drawing.SystemColors.Control
        Me._CmdBasket_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdBasket_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdBasket_2.Location = New System.Drawing.Point(16, 234)
        Me._CmdBasket_2.Name = "_CmdBasket_2"
        Me._CmdBasket_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdBasket_2.Size = New System.Drawing.Size(161, 33)
        Me._CmdBasket_2.TabIndex = 28
        Me._CmdBasket_2.UseVisualStyleBackColor = False
        '
        '_CmdBasket_0
        '
        Me._CmdBasket_0.BackColor = System.Drawing.SystemColors.Control
        Me._CmdBasket_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdBasket_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdBasket_0.Location = New System.Drawing.Point(16, 197)
        Me._CmdBasket_0.Name = "_CmdBasket_0"
        Me._CmdBasket_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdBasket_0.Size = New System.Drawing.Size(161, 33)
        Me._CmdBasket_0.TabIndex = 27
        Me._CmdBasket_0.UseVisualStyleBackColor = False
        '
        '_CmdBasket_3
        '
        Me._CmdBasket_3.BackColor = System.Drawing.SystemColors.Control
        Me._CmdBasket_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdBasket_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdBasket_3.Location = New System.Drawing.Point(16, 159)
        Me._CmdBasket_3.Name = "_CmdBasket_3"
        Me._CmdBasket_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdBasket_3.Size = New System.Drawing.Size(161, 33)
        Me._CmdBasket_3.TabIndex = 26
        Me._CmdBasket_3.UseVisualStyleBackColor = False
        '
        '_CmdBasket_1
        '
        Me._CmdBasket_1.BackColor = System.Drawing.SystemColors.Control
        Me._CmdBasket_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdBasket_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdBasket_1.Location = New System.Drawing.Point(16, 120)
        Me._CmdBasket_1.Name = "_CmdBasket_1"
        Me._CmdBasket_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdBasket_1.Size = New System.Drawing.Size(161, 33)
        Me._CmdBasket_1.TabIndex = 25
        Me._CmdBasket_1.UseVisualStyleBackColor = False
        '
        '_CmdBasket_9
        '
        Me._CmdBasket_9.BackColor = System.Drawing.SystemColors.Control
        Me._CmdBasket_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdBasket_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdBasket_9.Location = New System.Drawing.Point(248, 8)
        Me._CmdBasket_9.Name = "_CmdBasket_9"
        Me._CmdBasket_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdBasket_9.Size = New System.Drawing.Size(161, 33)
        Me._CmdBasket_9.TabIndex = 24
        Me._CmdBasket_9.UseVisualStyleBackColor = False
        '
        'Frame10
        '
        Me.Frame10.Controls.Add(Me.Balonmano14)
        Me.Frame10.Controls.Add(Me.Balonmano13)
        Me.Frame10.Controls.Add(Me.Balonmano12)
        Me.Frame10.Controls.Add(Me.Balonmano11)
        Me.Frame10.Controls.Add(Me.Balonmano10)
        Me.Frame10.Controls.Add(Me.Balonmano9)
        Me.Frame10.Controls.Add(Me.Balonmano8)
        Me.Frame10.Controls.Add(Me.Balonmano7)
        Me.Frame10.Controls.Add(Me.Balonmano6)
        Me.Frame10.Controls.Add(Me.Balonmano5)
        Me.Frame10.Controls.Add(Me.Balonmano4)
        Me.Frame10.Controls.Add(Me.Balonmano3)
        Me.Frame10.Controls.Add(Me.Balonmano2)
        Me.Frame10.Controls.Add(Me.Balonmano1)
        Me.Frame10.Controls.Add(Me.LabelPosibles)
        Me.Frame10.Location = New System.Drawing.Point(177, 46)
        Me.Frame10.Name = "Frame10"
        Me.Frame10.Size = New System.Drawing.Size(418, 294)
        Me.Frame10.TabIndex = 47
        Me.Frame10.TabStop = False
        '
        'Balonmano14
        '
        Me.Balonmano14.BackColor = System.Drawing.SystemColors.Control
        Me.Balonmano14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Balonmano14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Balonmano14.Location = New System.Drawing.Point(242, 253)
        Me.Balonmano14.Name = "Balonmano14"
        Me.Balonmano14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Balonmano14.Size = New System.Drawing.Size(161, 33)
        Me.Balonmano14.TabIndex = 53
        Me.Balonmano14.UseVisualStyleBackColor = False
        '
        'Balonmano13
        '
        Me.Balonmano13.BackColor = System.Drawing.SystemColors.Control
        Me.Balonmano13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Balonmano13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Balonmano13.Location = New System.Drawing.Point(19, 253)
        Me.Balonmano13.Name = "Balonmano13"
        Me.Balonmano13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Balonmano13.Size = New System.Drawing.Size(161, 33)
        Me.Balonmano13.TabIndex = 52
        Me.Balonmano13.UseVisualStyleBackColor = False
        '
        'Balonmano12
        '
        Me.Balonmano12.BackColor = System.Drawing.SystemColors.Control
        Me.Balonmano12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Balonmano12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Balonmano12.Location = New System.Drawing.Point(242, 214)
        Me.Balonmano12.Name = "Balonmano12"
        Me.Balonmano12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Balonmano12.Size = New System.Drawing.Size(161, 33)
        Me.Balonmano12.TabIndex = 50
        Me.Balonmano12.UseVisualStyleBackColor = False
        '
        'Balonmano11
        '
        Me.Balonmano11.BackColor = System.Drawing.SystemColors.Control
        Me.Balonmano11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Balonmano11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Balonmano11.Location = New System.Drawing.Point(242, 172)
        Me.Balonmano11.Name = "Balonmano11"
        Me.Balonmano11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Balonmano11.Size = New System.Drawing.Size(161, 33)
        Me.Balonmano11.TabIndex = 49
        Me.Balonmano11.UseVisualStyleBackColor = False
        '
        'Balonmano10
        '
        Me.Balonmano10.BackColor = System.Drawing.SystemColors.Control
        Me.Balonmano10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Balonmano10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Balonmano10.Location = New System.Drawing.Point(242, 133)
        Me.Balonmano10.Name = "Balonmano10"
        Me.Balonmano10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Balonmano10.Size = New System.Drawing.Size(161, 33)
        Me.Balonmano10.TabIndex = 48
        Me.Balonmano10.UseVisualStyleBackColor = False
        '
        'Balonmano9
        '
        Me.Balonmano9.BackColor = System.Drawing.SystemColors.Control
        Me.Balonmano9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Balonmano9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Balonmano9.Location = New System.Drawing.Point(242, 94)
        Me.Balonmano9.Name = "Balonmano9"
        Me.Balonmano9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Balonmano9.Size = New System.Drawing.Size(161, 33)
        Me.Balonmano9.TabIndex = 47
        Me.Balonmano9.UseVisualStyleBackColor = False
        '
        'Balonmano8
        '
        Me.Balonmano8.BackColor = System.Drawing.SystemColors.Control
        Me.Balonmano8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Balonmano8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Balonmano8.Location = New System.Drawing.Point(242, 55)
        Me.Balonmano8.Name = "Balonmano8"
        Me.Balonmano8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Balonmano8.Size = New System.Drawing.Size(161, 33)
        Me.Balonmano8.TabIndex = 46
        Me.Balonmano8.UseVisualStyleBackColor = False
        '
        'Balonmano7
        '
        Me.Balonmano7.BackColor = System.Drawing.SystemColors.Control
        Me.Balonmano7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Balonmano7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Balonmano7.Location = New System.Drawing.Point(242, 16)
        Me.Balonmano7.Name = "Balonmano7"
        Me.Balonmano7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Balonmano7.Size = New System.Drawing.Size(161, 33)
        Me.Balonmano7.TabIndex = 45
        Me.Balonmano7.UseVisualStyleBackColor = False
        '
        'Balonmano6
        '
        Me.Balonmano6.BackColor = System.Drawing.SystemColors.Control
        Me.Balonmano6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Balonmano6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Balonmano6.Location = New System.Drawing.Point(19, 214)
        Me.Balonmano6.Name = "Balonmano6"
        Me.Balonmano6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Balonmano6.Size = New System.Drawing.Size(161, 33)
        Me.Balonmano6.TabIndex = 44
        Me.Balonmano6.UseVisualStyleBackColor = False
        '
        'Balonmano5
        '
        Me.Balonmano5.BackColor = System.Drawing.SystemColors.Control
        Me.Balonmano5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Balonmano5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Balonmano5.Location = New System.Drawing.Point(19, 172)
        Me.Balonmano5.Name = "Balonmano5"
        Me.Balonmano5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Balonmano5.Size = New System.Drawing.Size(161, 33)
        Me.Balonmano5.TabIndex = 43
        Me.Balonmano5.UseVisualStyleBackColor = False
        '
        'Balonmano4
        '
        Me.Balonmano4.BackColor = System.Drawing.SystemColors.Control
        Me.Balonmano4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Balonmano4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Balonmano4.Location = New System.Drawing.Point(19, 133)
        Me.Balonmano4.Name = "Balonmano4"
        Me.Balonmano4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Balonmano4.Size = New System.Drawing.Size(161, 33)
        Me.Balonmano4.TabIndex = 42
        Me.Balonmano4.UseVisualStyleBackColor = False
        '
        'Balonmano3
        '
        Me.Balonmano3.BackColor = System.Drawing.SystemColors.Control
        Me.Balonmano3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Balonmano3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Balonmano3.Location = New System.Drawing.Point(19, 94)
        Me.Balonmano3.Name = "Balonmano3"
        Me.Balonmano3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Balonmano3.Size = New System.Drawing.Size(161, 33)
        Me.Balonmano3.TabIndex = 41
        Me.Balonmano3.UseVisualStyleBackColor = False
        '
        'Balonmano2
        '
        Me.Balonmano2.BackColor = System.Drawing.SystemColors.Control
        Me.Balonmano2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Balonmano2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Balonmano2.Location = New System.Drawing.Point(19, 55)
        Me.Balonmano2.Name = "Balonmano2"
        Me.Balonmano2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Balonmano2.Size = New System.Drawing.Size(161, 33)
        Me.Balonmano2.TabIndex = 40
        Me.Balonmano2.UseVisualStyleBackColor = False
        '
        'Balonmano1
        '
        Me.Balonmano1.BackColor = System.Drawing.SystemColors.Control
        Me.Balonmano1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Balonmano1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Balonmano1.Location = New System.Drawing.Point(21, 16)
        Me.Balonmano1.Name = "Balonmano1"
        Me.Balonmano1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Balonmano1.Size = New System.Drawing.Size(161, 33)
        Me.Balonmano1.TabIndex = 39
        Me.Balonmano1.UseVisualStyleBackColor = False
        '
        'LabelPosibles
        '
        Me.LabelPosibles.BackColor = System.Drawing.SystemColors.Info
        Me.LabelPosibles.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelPosibles.ForeColor = System.Drawing.SystemColors.Highlight
        Me.LabelPosibles.Location = New System.Drawing.Point(86, 26)
        Me.LabelPosibles.Name = "LabelPosibles"
        Me.LabelPosibles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelPosibles.Size = New System.Drawing.Size(239, 95)
        Me.LabelPosibles.TabIndex = 9
        Me.LabelPosibles.Visible = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.HighlightText
        Me.Frame2.Controls.Add(Me.Label9)
        Me.Frame2.Controls.Add(Me._LabelMarcador_1)
        Me.Frame2.Controls.Add(Me._LabelMarcador_0)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Frame2.Location = New System.Drawing.Point(176, 341)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(169, 145)
        Me.Frame2.TabIndex = 19
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Resultado"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(32, 72)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(52, 13)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Marcador"
        '
        '_LabelMarcador_1
        '
        Me._LabelMarcador_1.BackColor = System.Drawing.Color.White
        Me._LabelMarcador_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._LabelMarcador_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMarcador_1.Font = New System.Drawing.Font("Arial", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._LabelMarcador_1.ForeColor = System.Drawing.Color.Blue
        Me._LabelMarcador_1.Location = New System.Drawing.Point(24, 24)
        Me._LabelMarcador_1.Name = "_LabelMarcador_1"
        Me._LabelMarcador_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMarcador_1.Size = New System.Drawing.Size(107, 35)
        Me._LabelMarcador_1.TabIndex = 21
        Me._LabelMarcador_1.Text = "0 - 0"
        Me._LabelMarcador_1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_LabelMarcador_0
        '
        Me._LabelMarcador_0.BackColor = System.Drawing.Color.White
        Me._LabelMarcador_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._LabelMarcador_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelMarcador_0.Font = New System.Drawing.Font("Arial", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._LabelMarcador_0.ForeColor = System.Drawing.Color.Blue
        Me._LabelMarcador_0.Location = New System.Drawing.Point(8, 96)
        Me._LabelMarcador_0.Name = "_LabelMarcador_0"
        Me._LabelMarcador_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelMarcador_0.Size = New System.Drawing.Size(147, 35)
        Me._LabelMarcador_0.TabIndex = 20
        Me._LabelMarcador_0.Text = "0 - 0"
        Me._LabelMarcador_0.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Frame1.Controls.Add(Me.TxtParte)
        Me.Frame1.Controls.Add(Me._LabelT_1)
        Me.Frame1.Controls.Add(Me._Label4_1)
        Me.Frame1.Controls.Add(Me._Label4_0)
        Me.Frame1.Controls.Add(Me._LabelT_0)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Frame1.Location = New System.Drawing.Point(8, 376)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(161, 101)
        Me.Frame1.TabIndex = 10
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Tiempos de Juego"
        '
        'TxtParte
        '
        Me.TxtParte.AcceptsReturn = True
        Me.TxtParte.BackColor = System.Drawing.Color.White
        Me.TxtParte.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtParte.Enabled = False
        Me.TxtParte.ForeColor = System.Drawing.Color.Blue
        Me.TxtParte.Location = New System.Drawing.Point(88, 16)
        Me.TxtParte.MaxLength = 0
        Me.TxtParte.Name = "TxtParte"
        Me.TxtParte.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtParte.Size = New System.Drawing.Size(25, 20)
        Me.TxtParte.TabIndex = 16
        '
        '_LabelT_1
        '
        Me._LabelT_1.AutoSize = True
        Me._LabelT_1.BackColor = System.Drawing.Color.White
        Me._LabelT_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._LabelT_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelT_1.ForeColor = System.Drawing.Color.Blue
        Me._LabelT_1.Location = New System.Drawing.Point(184, 112)
        Me._LabelT_1.Name = "_LabelT_1"
        Me._LabelT_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelT_1.Size = New System.Drawing.Size(36, 15)
        Me._LabelT_1.TabIndex = 37
        Me._LabelT_1.Text = "00:00"
        Me._LabelT_1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me._LabelT_1.Visible = False
        '
        '_Label4_1
        '
        Me._Label4_1.BackColor = System.Drawing.Color.Transparent
        Me._Label4_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label4_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._Label4_1.Location = New System.Drawing.Point(16, 56)
        Me._Label4_1.Name = "_Label4_1"
        Me._Label4_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label4_1.Size = New System.Drawing.Size(69, 17)
        Me._Label4_1.TabIndex = 18
        Me._Label4_1.Text = "Parte:"
        '
        '_Label4_0
        '
        Me._Label4_0.BackColor = System.Drawing.Color.Transparent
        Me._Label4_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label4_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._Label4_0.Location = New System.Drawing.Point(16, 18)
        Me._Label4_0.Name = "_Label4_0"
        Me._Label4_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label4_0.Size = New System.Drawing.Size(165, 17)
        Me._Label4_0.TabIndex = 17
        Me._Label4_0.Text = "Parte:"
        '
        '_LabelT_0
        '
        Me._LabelT_0.AutoSize = True
        Me._LabelT_0.BackColor = System.Drawing.Color.White
        Me._LabelT_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._LabelT_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelT_0.ForeColor = System.Drawing.Color.Blue
        Me._LabelT_0.Location = New System.Drawing.Point(88, 48)
        Me._LabelT_0.Name = "_LabelT_0"
        Me._LabelT_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelT_0.Size = New System.Drawing.Size(36, 15)
        Me._LabelT_0.TabIndex = 11
        Me._LabelT_0.Text = "00:00"
        Me._LabelT_0.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'FrameEquipoPosesion
        '
        Me.FrameEquipoPosesion.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FrameEquipoPosesion.Controls.Add(Me.TextEquipoPosesion)
        Me.FrameEquipoPosesion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FrameEquipoPosesion.Location = New System.Drawing.Point(368, 352)
        Me.FrameEquipoPosesion.Name = "FrameEquipoPosesion"
        Me.FrameEquipoPosesion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameEquipoPosesion.Size = New System.Drawing.Size(241, 49)
        Me.FrameEquipoPosesion.TabIndex = 7
        Me.FrameEquipoPosesion.TabStop = False
        Me.FrameEquipoPosesion.Text = "Equipo  Posesión"
        '
        'TextEquipoPosesion
        '
        Me.TextEquipoPosesion.BackColor = System.Drawing.Color.White
        Me.TextEquipoPosesion.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TextEquipoPosesion.Cursor = System.Windows.Forms.Cursors.Default
        Me.TextEquipoPosesion.ForeColor = System.Drawing.Color.Blue
        Me.TextEquipoPosesion.Location = New System.Drawing.Point(8, 18)
        Me.TextEquipoPosesion.Name = "TextEquipoPosesion"
        Me.TextEquipoPosesion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextEquipoPosesion.Size = New System.Drawing.Size(225, 25)
        Me.TextEquipoPosesion.TabIndex = 8
        '
        'TimerGeneral
        '
        Me.TimerGeneral.Interval = 1000
        '
        'ListVisitante
        '
        Me.ListVisitante.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ListVisitante.Cursor = System.Windows.Forms.Cursors.Default
        Me.ListVisitante.ForeColor = System.Drawing.Color.Red
        Me.ListVisitante.Location = New System.Drawing.Point(616, 58)
        Me.ListVisitante.Name = "ListVisitante"
        Me.ListVisitante.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListVisitante.Size = New System.Drawing.Size(169, 238)
        Me.ListVisitante.TabIndex = 1
        Me.ListVisitante.TabStop = False
        '
        'ListLocal
        '
        Me.ListLocal.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ListLocal.Cursor = System.Windows.Forms.Cursors.Default
        Me.ListLocal.ForeColor = System.Drawing.Color.Blue
        Me.ListLocal.Location = New System.Drawing.Point(4, 58)
        Me.ListLocal.Name = "ListLocal"
        Me.ListLocal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListLocal.Size = New System.Drawing.Size(161, 238)
        Me.ListLocal.TabIndex = 0
        Me.ListLocal.TabStop = False
        '
        '_LabelBanquillo_0
        '
        Me._LabelBanquillo_0.BackColor = System.Drawing.SystemColors.HighlightText
        Me._LabelBanquillo_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelBanquillo_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me._LabelBanquillo_0.Location = New System.Drawing.Point(8, 252)
        Me._LabelBanquillo_0.Name = "_LabelBanquillo_0"
        Me._LabelBanquillo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelBanquillo_0.Size = New System.Drawing.Size(141, 13)
        Me._LabelBanquillo_0.TabIndex = 15
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(224, 489)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(170, 13)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "Barra espaciodora = Para el juego "
        '
        'LabelOnline
        '
        Me.LabelOnline.BackColor = System.Drawing.SystemColors.HighlightText
        Me.LabelOnline.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelOnline.ForeColor = System.Drawing.Color.Red
        Me.LabelOnline.Location = New System.Drawing.Point(632, 451)
        Me.LabelOnline.Name = "LabelOnline"
        Me.LabelOnline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelOnline.Size = New System.Drawing.Size(161, 17)
        Me.LabelOnline.TabIndex = 13
        Me.LabelOnline.Text = "Label10"
        Me.LabelOnline.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelEstado
        '
        Me.LabelEstado.BackColor = System.Drawing.SystemColors.HighlightText
        Me.LabelEstado.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelEstado.ForeColor = System.Drawing.Color.Red
        Me.LabelEstado.Location = New System.Drawing.Point(632, 483)
        Me.LabelEstado.Name = "LabelEstado"
        Me.LabelEstado.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelEstado.Size = New System.Drawing.Size(161, 17)
        Me.LabelEstado.TabIndex = 12
        Me.LabelEstado.Text = "Label10"
        Me.LabelEstado.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(422, 487)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(206, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "F6-F8 implican mantenimiento de posesión"
        Me.Label2.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(4, 487)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(157, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "F1-F5 implican pérdida de balón"
        Me.Label1.Visible = False
        '
        'LabelVisitante
        '
        Me.LabelVisitante.AutoSize = True
        Me.LabelVisitante.BackColor = System.Drawing.Color.Transparent
        Me.LabelVisitante.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelVisitante.Enabled = False
        Me.LabelVisitante.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelVisitante.Location = New System.Drawing.Point(616, 35)
        Me.LabelVisitante.Name = "LabelVisitante"
        Me.LabelVisitante.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelVisitante.Size = New System.Drawing.Size(116, 13)
        Me.LabelVisitante.TabIndex = 3
        Me.LabelVisitante.Text = "Deportivo de la Coruña"
        '
        'LabelLocal
        '
        Me.LabelLocal.AutoSize = True
        Me.LabelLocal.BackColor = System.Drawing.Color.Transparent
        Me.LabelLocal.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelLocal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelLocal.Location = New System.Drawing.Point(8, 35)
        Me.LabelLocal.Name = "LabelLocal"
        Me.LabelLocal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelLocal.Size = New System.Drawing.Size(116, 13)
        Me.LabelLocal.TabIndex = 2
        Me.LabelLocal.Text = "Deportivo de la Coruña"
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFuncion, Me.MenuOperacion, Me.MnIncidencias, Me.MenuConfiguracion, Me.MnCrrJugada, Me.MnEspeciales, Me.MnTweet})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(800, 24)
        Me.MainMenu1.TabIndex = 46
        '
        'MenuFuncion
        '
        Me.MenuFuncion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuComenzar, Me.MenuDetener, Me.ToolStripSeparator1, Me.MnPenaltis, Me.MnSuspender, Me.MenuFin, Me.RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem})
        Me.MenuFuncion.Name = "MenuFuncion"
        Me.MenuFuncion.Size = New System.Drawing.Size(62, 20)
        Me.MenuFuncion.Text = "&Función"
        '
        'MenuComenzar
        '
        Me.MenuComenzar.Name = "MenuComenzar"
        Me.MenuComenzar.Size = New System.Drawing.Size(283, 22)
        Me.MenuComenzar.Text = "Comenzar"
        '
        'MenuDetener
        '
        Me.MenuDetener.Enabled = False
        Me.MenuDetener.Name = "MenuDetener"
        Me.MenuDetener.Size = New System.Drawing.Size(283, 22)
        Me.MenuDetener.Text = "Detener"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(280, 6)
        '
        'MnPenaltis
        '
        Me.MnPenaltis.Name = "MnPenaltis"
        Me.MnPenaltis.Size = New System.Drawing.Size(283, 22)
        Me.MnPenaltis.Text = "Lz. Penaltis"
        Me.MnPenaltis.Visible = False
        '
        'MnSuspender
        '
        Me.MnSuspender.Name = "MnSuspender"
        Me.MnSuspender.Size = New System.Drawing.Size(283, 22)
        Me.MnSuspender.Text = "Suspender"
        '
        'MenuFin
        '
        Me.MenuFin.Name = "MenuFin"
        Me.MenuFin.Size = New System.Drawing.Size(283, 22)
        Me.MenuFin.Text = "Salir de Partido"
        '
        'RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem
        '
        Me.RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem.Name = "RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem"
        Me.RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem.Text = "Recuperar Copia antigua de este evento"
        '
        'MenuOperacion
        '
        Me.MenuOperacion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuAlineacion, Me.MnAnadirJugador, Me.RecargarJugadoresPlantillaToolStripMenuItem, Me.MenuCDDorsal, Me.ToolStripSeparator3, Me.MnEquipacion, Me.ToolStripSeparator4, Me.MnEspec, Me.ToolStripSeparator5, Me.MnEliminar, Me.MnChgNombre, Me.ToolStripSeparator6, Me.MnCbArbitros, Me.ToolStripSeparator2, Me.MnCrrEsta, Me.ToolStripSeparator7, Me.MnCargarestFinales})
        Me.MenuOperacion.Name = "MenuOperacion"
        Me.MenuOperacion.Size = New System.Drawing.Size(74, 20)
        Me.MenuOperacion.Text = "&Operación"
        '
        'MenuAlineacion
        '
        Me.MenuAlineacion.Name = "MenuAlineacion"
        Me.MenuAlineacion.Size = New System.Drawing.Size(261, 22)
        Me.MenuAlineacion.Text = "&Cambiar alineación"
        '
        'MnAnadirJugador
        '
        Me.MnAnadirJugador.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnAnadirJugadorLoc, Me.MnAnadirJugadorVis})
        Me.MnAnadirJugador.Name = "MnAnadirJugador"
        Me.MnAnadirJugador.Size = New System.Drawing.Size(261, 22)
        Me.MnAnadirJugador.Text = "&Añadir Jugador"
        '
        'MnAnadirJugadorLoc
        '
        Me.MnAnadirJugadorLoc.Name = "MnAnadirJugadorLoc"
        Me.MnAnadirJugadorLoc.Size = New System.Drawing.Size(159, 22)
        Me.MnAnadirJugadorLoc.Text = "Equipo Local"
        '
        'MnAnadirJugadorVis
        '
        Me.MnAnadirJugadorVis.Name = "MnAnadirJugadorVis"
        Me.MnAnadirJugadorVis.Size = New System.Drawing.Size(159, 22)
        Me.MnAnadirJugadorVis.Text = "Equipo Visitante"
        '
        'RecargarJugadoresPlantillaToolStripMenuItem
        '
        Me.RecargarJugadoresPlantillaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnPlantillaEqL, Me.MnPlantillaEqV})
        Me.RecargarJugadoresPlantillaToolStripMenuItem.Name = "RecargarJugadoresPlantillaToolStripMenuItem"
        Me.RecargarJugadoresPlantillaToolStripMenuItem.Size = New System.Drawing.Size(261, 22)
        Me.RecargarJugadoresPlantillaToolStripMenuItem.Text = "Recargar Jugadores Plantilla"
        '
        'MnPlantillaEqL
        '
        Me.MnPlantillaEqL.Name = "MnPlantillaEqL"
        Me.MnPlantillaEqL.Size = New System.Drawing.Size(156, 22)
        Me.MnPlantillaEqL.Text = "Equipo Local"
        '
        'MnPlantillaEqV
        '
        Me.MnPlantillaEqV.Name = "MnPlantillaEqV"
        Me.MnPlantillaEqV.Size = New System.Drawing.Size(156, 22)
        Me.MnPlantillaEqV.Text = "EquipoVisitante"
        '
        'MenuCDDorsal
        '
        Me.MenuCDDorsal.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuCDEquipoLocal, Me.MenuCDEquipoVisitante})
        Me.MenuCDDorsal.Name = "MenuCDDorsal"
        Me.MenuCDDorsal.Size = New System.Drawing.Size(261, 22)
        Me.MenuCDDorsal.Text = "Cambiar &Dorsal Jugador"
        '
        'MenuCDEquipoLocal
        '
        Me.MenuCDEquipoLocal.Name = "MenuCDEquipoLocal"
        Me.MenuCDEquipoLocal.Size = New System.Drawing.Size(159, 22)
        Me.MenuCDEquipoLocal.Text = "Equipo Local"
        '
        'MenuCDEquipoVisitante
        '
        Me.MenuCDEquipoVisitante.Name = "MenuCDEquipoVisitante"
        Me.MenuCDEquipoVisitante.Size = New System.Drawing.Size(159, 22)
        Me.MenuCDEquipoVisitante.Text = "Equipo Visitante"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(258, 6)
        '
        'MnEquipacion
        '
        Me.MnEquipacion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnEquipacionEL, Me.MnEquipacionEV})
        Me.MnEquipacion.Name = "MnEquipacion"
        Me.MnEquipacion.Size = New System.Drawing.Size(261, 22)
        Me.MnEquipacion.Text = "Equipación"
        '
        'MnEquipacionEL
        '
        Me.MnEquipacionEL.Name = "MnEquipacionEL"
        Me.MnEquipacionEL.Size = New System.Drawing.Size(159, 22)
        Me.MnEquipacionEL.Text = "Equipo Local"
        '
        'MnEquipacionEV
        '
        Me.MnEquipacionEV.Name = "MnEquipacionEV"
        Me.MnEquipacionEV.Size = New System.Drawing.Size(159, 22)
        Me.MnEquipacionEV.Text = "Equipo Visitante"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(258, 6)
        '
        'MnEspec
        '
        Me.MnEspec.Name = "MnEspec"
        Me.MnEspec.Size = New System.Drawing.Size(261, 22)
        Me.MnEspec.Text = "Datos Espec/Tiempo"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(258, 6)
        '
        'MnEliminar
        '
        Me.MnEliminar.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnEliminarLoc, Me.MnEliminarVis})
        Me.MnEliminar.Name = "MnEliminar"
        Me.MnEliminar.Size = New System.Drawing.Size(261, 22)
        Me.MnEliminar.Text = "Eliminar Jugador"
        '
        'MnEliminarLoc
        '
        Me.MnEliminarLoc.Name = "MnEliminarLoc"
        Me.MnEliminarLoc.Size = New System.Drawing.Size(159, 22)
        Me.MnEliminarLoc.Text = "Equipo Local"
        '
        'MnEliminarVis
        '
        Me.MnEliminarVis.Name = "MnEliminarVis"
        Me.MnEliminarVis.Size = New System.Drawing.Size(159, 22)
        Me.MnEliminarVis.Text = "Equipo Visitante"
        '
        'MnChgNombre
        '
        Me.MnChgNombre.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnChgNombreLoc, Me.MnChgNombreVis})
        Me.MnChgNombre.Enabled = False
        Me.MnChgNombre.Name = "MnChgNombre"
        Me.MnChgNombre.Size = New System.Drawing.Size(261, 22)
        Me.MnChgNombre.Text = "Cambiar Nombres"
        '
        'MnChgNombreLoc
        '
        Me.MnChgNombreLoc.Name = "MnChgNombreLoc"
        Me.MnChgNombreLoc.Size = New System.Drawing.Size(159, 22)
        Me.MnChgNombreLoc.Text = "Equipo Local"
        '
        'MnChgNombreVis
        '
        Me.MnChgNombreVis.Name = "MnChgNombreVis"
        Me.MnChgNombreVis.Size = New System.Drawing.Size(159, 22)
        Me.MnChgNombreVis.Text = "Equipo Visitante"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(258, 6)
        '
        'MnCbArbitros
        '
        Me.MnCbArbitros.Name = "MnCbArbitros"
        Me.MnCbArbitros.Size = New System.Drawing.Size(261, 22)
        Me.MnCbArbitros.Text = "Cambiar árbitros"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(258, 6)
        '
        'MnCrrEsta
        '
        Me.MnCrrEsta.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnCrrEstaEqL, Me.MnCrrEstaEqV})
        Me.MnCrrEsta.Name = "MnCrrEsta"
        Me.MnCrrEsta.Size = New System.Drawing.Size(261, 22)
        Me.MnCrrEsta.Text = "Corregir estadisticas"
        '
        'MnCrrEstaEqL
        '
        Me.MnCrrEstaEqL.Name = "MnCrrEstaEqL"
        Me.MnCrrEstaEqL.Size = New System.Drawing.Size(180, 22)
        Me.MnCrrEstaEqL.Text = "Eql"
        '
        'MnCrrEstaEqV
        '
        Me.MnCrrEstaEqV.Name = "MnCrrEstaEqV"
        Me.MnCrrEstaEqV.Size = New System.Drawing.Size(180, 22)
        Me.MnCrrEstaEqV.Text = "Eqv"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(258, 6)
        '
        'MnCargarestFinales
        '
        Me.MnCargarestFinales.Name = "MnCargarestFinales"
        Me.MnCargarestFinales.Size = New System.Drawing.Size(261, 22)
        Me.MnCargarestFinales.Text = "Cargar estadisticas desde ficha final"
        '
        'MnIncidencias
        '
        Me.MnIncidencias.Name = "MnIncidencias"
        Me.MnIncidencias.Size = New System.Drawing.Size(78, 20)
        Me.MnIncidencias.Text = "Incidencias"
        '
        'MenuConfiguracion
        '
        Me.MenuConfiguracion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnSitio, Me.MnCnfPrm, Me.MnCnfMqn, Me.MnPrtDfr, Me.MnPartes, Me.MnChgIdm})
        Me.MenuConfiguracion.Name = "MenuConfiguracion"
        Me.MenuConfiguracion.Size = New System.Drawing.Size(95, 20)
        Me.MenuConfiguracion.Text = "Confi&guración"
        '
        'MnSitio
        '
        Me.MnSitio.Name = "MnSitio"
        Me.MnSitio.Size = New System.Drawing.Size(271, 22)
        Me.MnSitio.Text = "Sitio de documentación"
        '
        'MnCnfPrm
        '
        Me.MnCnfPrm.Name = "MnCnfPrm"
        Me.MnCnfPrm.Size = New System.Drawing.Size(271, 22)
        Me.MnCnfPrm.Text = "Parametros de documentación"
        '
        'MnCnfMqn
        '
        Me.MnCnfMqn.Name = "MnCnfMqn"
        Me.MnCnfMqn.Size = New System.Drawing.Size(271, 22)
        Me.MnCnfMqn.Text = "Máquina para On Line "
        '
        'MnPrtDfr
        '
        Me.MnPrtDfr.Name = "MnPrtDfr"
        Me.MnPrtDfr.Size = New System.Drawing.Size(271, 22)
        Me.MnPrtDfr.Text = "Poner partido en diferido"
        '
        'MnPartes
        '
        Me.MnPartes.Name = "MnPartes"
        Me.MnPartes.Size = New System.Drawing.Size(271, 22)
        Me.MnPartes.Text = "Duración partes y max. Nº personales"
        '
        'MnChgIdm
        '
        Me.MnChgIdm.Name = "MnChgIdm"
        Me.MnChgIdm.Size = New System.Drawing.Size(271, 22)
        Me.MnChgIdm.Text = "Cambiar Idioma Narración"
        '
        'MnCrrJugada
        '
        Me.MnCrrJugada.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnAndJugada, Me.MnEdtJugada})
        Me.MnCrrJugada.Name = "MnCrrJugada"
        Me.MnCrrJugada.Size = New System.Drawing.Size(107, 20)
        Me.MnCrrJugada.Text = "Corregir Jugadas"
        '
        'MnAndJugada
        '
        Me.MnAndJugada.Enabled = False
        Me.MnAndJugada.Name = "MnAndJugada"
        Me.MnAndJugada.Size = New System.Drawing.Size(149, 22)
        Me.MnAndJugada.Text = "Añadir Jugada"
        '
        'MnEdtJugada
        '
        Me.MnEdtJugada.Name = "MnEdtJugada"
        Me.MnEdtJugada.Size = New System.Drawing.Size(149, 22)
        Me.MnEdtJugada.Text = "Editar Jugada"
        '
        'MnEspeciales
        '
        Me.MnEspeciales.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuRotar, Me.MnSetMarcador, Me.MnChgEstado, Me.MnTipoPartido, Me.MnCargarEst, Me.CambiarJugadorAñadidoPorUnoRealToolStripMenuItem})
        Me.MnEspeciales.Name = "MnEspeciales"
        Me.MnEspeciales.Size = New System.Drawing.Size(129, 20)
        Me.MnEspeciales.Text = "Funciones especiales"
        '
        'MenuRotar
        '
        Me.MenuRotar.Name = "MenuRotar"
        Me.MenuRotar.Size = New System.Drawing.Size(279, 22)
        Me.MenuRotar.Text = "Rotar equipos"
        '
        'MnSetMarcador
        '
        Me.MnSetMarcador.Name = "MnSetMarcador"
        Me.MnSetMarcador.Size = New System.Drawing.Size(279, 22)
        Me.MnSetMarcador.Text = "Poner marcador"
        '
        'MnChgEstado
        '
        Me.MnChgEstado.Name = "MnChgEstado"
        Me.MnChgEstado.Size = New System.Drawing.Size(279, 22)
        Me.MnChgEstado.Text = "Cambiar estado"
        '
        'MnTipoPartido
        '
        Me.MnTipoPartido.Name = "MnTipoPartido"
        Me.MnTipoPartido.Size = New System.Drawing.Size(279, 22)
        Me.MnTipoPartido.Text = "Cambiar Tipo de Partido"
        '
        'MnCargarEst
        '
        Me.MnCargarEst.Name = "MnCargarEst"
        Me.MnCargarEst.Size = New System.Drawing.Size(279, 22)
        Me.MnCargarEst.Text = "Cargar estadisticas de ficha final"
        '
        'CambiarJugadorAñadidoPorUnoRealToolStripMenuItem
        '
        Me.CambiarJugadorAñadidoPorUnoRealToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnCambiaJgEqL, Me.MnCambiaJgEqv})
        Me.CambiarJugadorAñadidoPorUnoRealToolStripMenuItem.Name = "CambiarJugadorAñadidoPorUnoRealToolStripMenuItem"
        Me.CambiarJugadorAñadidoPorUnoRealToolStripMenuItem.Size = New System.Drawing.Size(279, 22)
        Me.CambiarJugadorAñadidoPorUnoRealToolStripMenuItem.Text = "Cambiar Jugador Añadido por uno real"
        '
        'MnCambiaJgEqL
        '
        Me.MnCambiaJgEqL.Name = "MnCambiaJgEqL"
        Me.MnCambiaJgEqL.Size = New System.Drawing.Size(156, 22)
        Me.MnCambiaJgEqL.Text = "Equipo Local"
        '
        'MnCambiaJgEqv
        '
        Me.MnCambiaJgEqv.Name = "MnCambiaJgEqv"
        Me.MnCambiaJgEqv.Size = New System.Drawing.Size(156, 22)
        Me.MnCambiaJgEqv.Text = "EquipoVisitante"
        '
        'MnTweet
        '
        Me.MnTweet.Name = "MnTweet"
        Me.MnTweet.Size = New System.Drawing.Size(91, 20)
        Me.MnTweet.Text = "Insertar Tweet"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TS1, Me.TS2, Me.TS3, Me.TS4, Me.TS5, Me.TS6})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 499)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(800, 22)
        Me.StatusStrip1.TabIndex = 48
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'TS1
        '
        Me.TS1.ForeColor = System.Drawing.Color.Red
        Me.TS1.Margin = New System.Windows.Forms.Padding(5, 3, 7, 2)
        Me.TS1.Name = "TS1"
        Me.TS1.Size = New System.Drawing.Size(25, 17)
        Me.TS1.Text = "TS1"
        '
        'TS2
        '
        Me.TS2.ForeColor = System.Drawing.Color.Red
        Me.TS2.Margin = New System.Windows.Forms.Padding(5, 3, 7, 2)
        Me.TS2.Name = "TS2"
        Me.TS2.Size = New System.Drawing.Size(25, 17)
        Me.TS2.Text = "TS2"
        '
        'TS3
        '
        Me.TS3.ForeColor = System.Drawing.Color.Red
        Me.TS3.Margin = New System.Windows.Forms.Padding(5, 3, 7, 2)
        Me.TS3.Name = "TS3"
        Me.TS3.Size = New System.Drawing.Size(25, 17)
        Me.TS3.Text = "TS3"
        '
        'TS4
        '
        Me.TS4.ForeColor = System.Drawing.Color.Red
        Me.TS4.Margin = New System.Windows.Forms.Padding(5, 3, 7, 2)
        Me.TS4.Name = "TS4"
        Me.TS4.Size = New System.Drawing.Size(25, 17)
        Me.TS4.Text = "TS4"
        '
        'TS5
        '
        Me.TS5.ForeColor = System.Drawing.Color.Red
        Me.TS5.Margin = New System.Windows.Forms.Padding(5, 3, 7, 2)
        Me.TS5.Name = "TS5"
        Me.TS5.Size = New System.Drawing.Size(25, 17)
        Me.TS5.Text = "TS5"
        '
        'TS6
        '
        Me.TS6.ForeColor = System.Drawing.Color.Red
        Me.TS6.Margin = New System.Windows.Forms.Padding(5, 3, 7, 2)
        Me.TS6.Name = "TS6"
        Me.TS6.Size = New System.Drawing.Size(25, 17)
        Me.TS6.Text = "TS6"
        '
        'FrmMainFlow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(800, 521)
        Me.ControlBox = False
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Frame10)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me._CmdFaltas_1)
        Me.Controls.Add(Me._CmdFaltas_0)
        Me.Controls.Add(Me.CmdEliminar)
        Me.Controls.Add(Me.ButtomEnviar)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.FrameEquipoPosesion)
        Me.Controls.Add(Me.ListVisitante)
        Me.Controls.Add(Me.ListLocal)
        Me.Controls.Add(Me._LabelBanquillo_0)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.LabelOnline)
        Me.Controls.Add(Me.LabelEstado)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LabelVisitante)
        Me.Controls.Add(Me.LabelLocal)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(10, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMainFlow"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Flujo de partido"
        Me.Frame4.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame10.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.FrameEquipoPosesion.ResumeLayout(False)
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDeportes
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
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MnFuncion = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnInicioParte = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnFinParte = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnFin = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnLPenaltis = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnSalir = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnCambios = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnTitulares = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnAnadirJugador = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnAJEL = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnAJEV = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnCambiarDorsal = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnCDEL = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnCDEV = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnEliminar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnEliEL = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnEliEV = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnConfiguracion = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnSitio = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnCnfPrm = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnCnfMqn = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnPrtDfr = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnPartes = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnElimnar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnEspeciales = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnRotar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnChgEstado = New System.Windows.Forms.ToolStripMenuItem()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.BtnLocal = New System.Windows.Forms.Button()
        Me.LstLocal = New System.Windows.Forms.ListBox()
        Me.GB2 = New System.Windows.Forms.GroupBox()
        Me.BtnVisitante = New System.Windows.Forms.Button()
        Me.LstVisitante = New System.Windows.Forms.ListBox()
        Me.Gb3 = New System.Windows.Forms.GroupBox()
        Me.LabelOnline = New System.Windows.Forms.Label()
        Me.UDparte = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GB4 = New System.Windows.Forms.GroupBox()
        Me.GB_MS = New System.Windows.Forms.GroupBox()
        Me.UDPV = New System.Windows.Forms.NumericUpDown()
        Me.UDPL = New System.Windows.Forms.NumericUpDown()
        Me.GB_MP = New System.Windows.Forms.GroupBox()
        Me.UDMV = New System.Windows.Forms.NumericUpDown()
        Me.UDML = New System.Windows.Forms.NumericUpDown()
        Me.GB4_LabelVisitante = New System.Windows.Forms.Label()
        Me.GB4_LabelLocal = New System.Windows.Forms.Label()
        Me.LabelParte = New System.Windows.Forms.Label()
        Me.LabelEstado = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.BtnComentario = New System.Windows.Forms.Button()
        Me.BtnGol = New System.Windows.Forms.Button()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.LabelUlt = New System.Windows.Forms.Label()
        Me.LabelEERR = New System.Windows.Forms.Label()
        Me.LabelEOK = New System.Windows.Forms.Label()
        Me.CmdEnviar = New System.Windows.Forms.Button()
        Me.LabelHelp = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        Me.GB1.SuspendLayout()
        Me.GB2.SuspendLayout()
        Me.Gb3.SuspendLayout()
        Me.GB4.SuspendLayout()
        Me.GB_MS.SuspendLayout()
        CType(Me.UDPV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UDPL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB_MP.SuspendLayout()
        CType(Me.UDMV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UDML, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame4.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnFuncion, Me.MnCambios, Me.MnConfiguracion, Me.MnElimnar, Me.MnEspeciales})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(782, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MnFuncion
        '
        Me.MnFuncion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnInicioParte, Me.MnFinParte, Me.MnFin, Me.MnLPenaltis, Me.MnSalir})
        Me.MnFuncion.Name = "MnFuncion"
        Me.MnFuncion.Size = New System.Drawing.Size(62, 20)
        Me.MnFuncion.Text = "Función"
        '
        'MnInicioParte
        '
        Me.MnInicioParte.Name = "MnInicioParte"
        Me.MnInicioParte.Size = New System.Drawing.Size(152, 22)
        Me.MnInicioParte.Text = "InicioPart"
        '
        'MnFinParte
        '
        Me.MnFinParte.Name = "MnFinParte"
        Me.MnFinParte.Size = New System.Drawing.Size(152, 22)
        Me.MnFinParte.Text = "FinParte"
        '
        'MnFin
        '
        Me.MnFin.Name = "MnFin"
        Me.MnFin.Size = New System.Drawing.Size(152, 22)
        Me.MnFin.Text = "FinPartido"
        '
        'MnLPenaltis
        '
        Me.MnLPenaltis.Name = "MnLPenaltis"
        Me.MnLPenaltis.Size = New System.Drawing.Size(152, 22)
        Me.MnLPenaltis.Text = "L. Penaltis"
        '
        'MnSalir
        '
        Me.MnSalir.Name = "MnSalir"
        Me.MnSalir.Size = New System.Drawing.Size(152, 22)
        Me.MnSalir.Text = "Salir"
        '
        'MnCambios
        '
        Me.MnCambios.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnTitulares, Me.MnAnadirJugador, Me.MnCambiarDorsal, Me.MnEliminar})
        Me.MnCambios.Name = "MnCambios"
        Me.MnCambios.Size = New System.Drawing.Size(66, 20)
        Me.MnCambios.Text = "Cambios"
        '
        'MnTitulares
        '
        Me.MnTitulares.Name = "MnTitulares"
        Me.MnTitulares.Size = New System.Drawing.Size(155, 22)
        Me.MnTitulares.Text = "Titulares"
        '
        'MnAnadirJugador
        '
        Me.MnAnadirJugador.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnAJEL, Me.MnAJEV})
        Me.MnAnadirJugador.Name = "MnAnadirJugador"
        Me.MnAnadirJugador.Size = New System.Drawing.Size(155, 22)
        Me.MnAnadirJugador.Text = "AñadirJugador"
        '
        'MnAJEL
        '
        Me.MnAJEL.Name = "MnAJEL"
        Me.MnAJEL.Size = New System.Drawing.Size(156, 22)
        Me.MnAJEL.Text = "EquipoLocal"
        '
        'MnAJEV
        '
        Me.MnAJEV.Name = "MnAJEV"
        Me.MnAJEV.Size = New System.Drawing.Size(156, 22)
        Me.MnAJEV.Text = "EquipoVisitante"
        '
        'MnCambiarDorsal
        '
        Me.MnCambiarDorsal.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnCDEL, Me.MnCDEV})
        Me.MnCambiarDorsal.Name = "MnCambiarDorsal"
        Me.MnCambiarDorsal.Size = New System.Drawing.Size(155, 22)
        Me.MnCambiarDorsal.Text = "Cambiar Dorsal"
        '
        'MnCDEL
        '
        Me.MnCDEL.Name = "MnCDEL"
        Me.MnCDEL.Size = New System.Drawing.Size(156, 22)
        Me.MnCDEL.Text = "EquipoLocal"
        '
        'MnCDEV
        '
        Me.MnCDEV.Name = "MnCDEV"
        Me.MnCDEV.Size = New System.Drawing.Size(156, 22)
        Me.MnCDEV.Text = "EquipoVisitante"
        '
        'MnEliminar
        '
        Me.MnEliminar.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnEliEL, Me.MnEliEV})
        Me.MnEliminar.Name = "MnEliminar"
        Me.MnEliminar.Size = New System.Drawing.Size(155, 22)
        Me.MnEliminar.Text = "Eliminar"
        '
        'MnEliEL
        '
        Me.MnEliEL.Name = "MnEliEL"
        Me.MnEliEL.Size = New System.Drawing.Size(156, 22)
        Me.MnEliEL.Text = "EquipoLocal"
        '
        'MnEliEV
        '
        Me.MnEliEV.Name = "MnEliEV"
        Me.MnEliEV.Size = New System.Drawing.Size(156, 22)
        Me.MnEliEV.Text = "EquipoVisitante"
        '
        'MnConfiguracion
        '
        Me.MnConfiguracion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnSitio, Me.MnCnfPrm, Me.MnCnfMqn, Me.MnPrtDfr, Me.MnPartes})
        Me.MnConfiguracion.Name = "MnConfiguracion"
        Me.MnConfiguracion.Size = New System.Drawing.Size(95, 20)
        Me.MnConfiguracion.Text = "Configuracion"
        '
        'MnSitio
        '
        Me.MnSitio.Name = "MnSitio"
        Me.MnSitio.Size = New System.Drawing.Size(227, 22)
        Me.MnSitio.Text = "Sitio de doc"
        '
        'MnCnfPrm
        '
        Me.MnCnfPrm.Name = "MnCnfPrm"
        Me.MnCnfPrm.Size = New System.Drawing.Size(227, 22)
        Me.MnCnfPrm.Text = "Parametros de configuración"
        '
        'MnCnfMqn
        '
        Me.MnCnfMqn.Name = "MnCnfMqn"
        Me.MnCnfMqn.Size = New System.Drawing.Size(227, 22)
        Me.MnCnfMqn.Text = "MnCnfMqn"
        '
        'MnPrtDfr
        '
        Me.MnPrtDfr.Name = "MnPrtDfr"
        Me.MnPrtDfr.Size = New System.Drawing.Size(227, 22)
        Me.MnPrtDfr.Text = "Poner partido en diferido"
        '
        'MnPartes
        '
        Me.MnPartes.Name = "MnPartes"
        Me.MnPartes.Size = New System.Drawing.Size(227, 22)
        Me.MnPartes.Text = "Duracion partes"
        '
        'MnElimnar
        '
        Me.MnElimnar.Name = "MnElimnar"
        Me.MnElimnar.Size = New System.Drawing.Size(106, 20)
        Me.MnElimnar.Text = "Eliminar Pelicula"
        '
        'MnEspeciales
        '
        Me.MnEspeciales.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnRotar, Me.MnChgEstado})
        Me.MnEspeciales.Name = "MnEspeciales"
        Me.MnEspeciales.Size = New System.Drawing.Size(129, 20)
        Me.MnEspeciales.Text = "Funciones especiales"
        '
        'MnRotar
        '
        Me.MnRotar.Name = "MnRotar"
        Me.MnRotar.Size = New System.Drawing.Size(157, 22)
        Me.MnRotar.Text = "Rotar equipos"
        '
        'MnChgEstado
        '
        Me.MnChgEstado.Name = "MnChgEstado"
        Me.MnChgEstado.Size = New System.Drawing.Size(157, 22)
        Me.MnChgEstado.Text = "Cambiar estado"
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.BtnLocal)
        Me.GB1.Controls.Add(Me.LstLocal)
        Me.GB1.Location = New System.Drawing.Point(12, 27)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(200, 317)
        Me.GB1.TabIndex = 1
        Me.GB1.TabStop = False
        '
        'BtnLocal
        '
        Me.BtnLocal.Location = New System.Drawing.Point(22, 276)
        Me.BtnLocal.Name = "BtnLocal"
        Me.BtnLocal.Size = New System.Drawing.Size(142, 28)
        Me.BtnLocal.TabIndex = 1
        Me.BtnLocal.Text = "Button1"
        Me.BtnLocal.UseVisualStyleBackColor = True
        '
        'LstLocal
        '
        Me.LstLocal.FormattingEnabled = True
        Me.LstLocal.Location = New System.Drawing.Point(6, 19)
        Me.LstLocal.Name = "LstLocal"
        Me.LstLocal.Size = New System.Drawing.Size(187, 251)
        Me.LstLocal.TabIndex = 0
        '
        'GB2
        '
        Me.GB2.Controls.Add(Me.BtnVisitante)
        Me.GB2.Controls.Add(Me.LstVisitante)
        Me.GB2.Location = New System.Drawing.Point(570, 27)
        Me.GB2.Name = "GB2"
        Me.GB2.Size = New System.Drawing.Size(200, 317)
        Me.GB2.TabIndex = 2
        Me.GB2.TabStop = False
        Me.GB2.Text = "+"
        '
        'BtnVisitante
        '
        Me.BtnVisitante.Location = New System.Drawing.Point(46, 281)
        Me.BtnVisitante.Name = "BtnVisitante"
        Me.BtnVisitante.Size = New System.Drawing.Size(127, 23)
        Me.BtnVisitante.TabIndex = 1
        Me.BtnVisitante.Text = "Button2"
        Me.BtnVisitante.UseVisualStyleBackColor = True
        '
        'LstVisitante
        '
        Me.LstVisitante.FormattingEnabled = True
        Me.LstVisitante.Location = New System.Drawing.Point(6, 19)
        Me.LstVisitante.Name = "LstVisitante"
        Me.LstVisitante.Size = New System.Drawing.Size(187, 251)
        Me.LstVisitante.TabIndex = 0
        '
        'Gb3
        '
        Me.Gb3.Controls.Add(Me.LabelOnline)
        Me.Gb3.Controls.Add(Me.UDparte)
        Me.Gb3.Controls.Add(Me.Label1)
        Me.Gb3.Controls.Add(Me.GB4)
        Me.Gb3.Controls.Add(Me.LabelParte)
        Me.Gb3.Controls.Add(Me.LabelEstado)
        Me.Gb3.Location = New System.Drawing.Point(221, 34)
        Me.Gb3.Name = "Gb3"
        Me.Gb3.Size = New System.Drawing.Size(337, 263)
        Me.Gb3.TabIndex = 3
        Me.Gb3.TabStop = False
        Me.Gb3.Text = "GroupBox1"
        '
        'LabelOnline
        '
        Me.LabelOnline.BackColor = System.Drawing.SystemColors.Control
        Me.LabelOnline.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelOnline.ForeColor = System.Drawing.Color.Red
        Me.LabelOnline.Location = New System.Drawing.Point(165, 16)
        Me.LabelOnline.Name = "LabelOnline"
        Me.LabelOnline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelOnline.Size = New System.Drawing.Size(161, 17)
        Me.LabelOnline.TabIndex = 14
        Me.LabelOnline.Text = "Label10"
        Me.LabelOnline.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'UDparte
        '
        Me.UDparte.Location = New System.Drawing.Point(20, 69)
        Me.UDparte.Name = "UDparte"
        Me.UDparte.Size = New System.Drawing.Size(35, 20)
        Me.UDparte.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(114, 69)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Label1"
        '
        'GB4
        '
        Me.GB4.Controls.Add(Me.GB_MS)
        Me.GB4.Controls.Add(Me.GB_MP)
        Me.GB4.Controls.Add(Me.GB4_LabelVisitante)
        Me.GB4.Controls.Add(Me.GB4_LabelLocal)
        Me.GB4.Location = New System.Drawing.Point(20, 113)
        Me.GB4.Name = "GB4"
        Me.GB4.Size = New System.Drawing.Size(306, 138)
        Me.GB4.TabIndex = 3
        Me.GB4.TabStop = False
        Me.GB4.Text = "GroupBox1"
        '
        'GB_MS
        '
        Me.GB_MS.Controls.Add(Me.UDPV)
        Me.GB_MS.Controls.Add(Me.UDPL)
        Me.GB_MS.Location = New System.Drawing.Point(202, 19)
        Me.GB_MS.Name = "GB_MS"
        Me.GB_MS.Size = New System.Drawing.Size(98, 102)
        Me.GB_MS.TabIndex = 9
        Me.GB_MS.TabStop = False
        Me.GB_MS.Text = "GB6"
        '
        'UDPV
        '
        Me.UDPV.Location = New System.Drawing.Point(25, 77)
        Me.UDPV.Name = "UDPV"
        Me.UDPV.Size = New System.Drawing.Size(60, 20)
        Me.UDPV.TabIndex = 9
        '
        'UDPL
        '
        Me.UDPL.Location = New System.Drawing.Point(26, 24)
        Me.UDPL.Name = "UDPL"
        Me.UDPL.Size = New System.Drawing.Size(60, 20)
        Me.UDPL.TabIndex = 8
        '
        'GB_MP
        '
        Me.GB_MP.Controls.Add(Me.UDMV)
        Me.GB_MP.Controls.Add(Me.UDML)
        Me.GB_MP.Location = New System.Drawing.Point(86, 19)
        Me.GB_MP.Name = "GB_MP"
        Me.GB_MP.Size = New System.Drawing.Size(97, 106)
        Me.GB_MP.TabIndex = 8
        Me.GB_MP.TabStop = False
        Me.GB_MP.Text = "GB5"
        '
        'UDMV
        '
        Me.UDMV.Location = New System.Drawing.Point(17, 73)
        Me.UDMV.Name = "UDMV"
        Me.UDMV.Size = New System.Drawing.Size(63, 20)
        Me.UDMV.TabIndex = 8
        '
        'UDML
        '
        Me.UDML.Location = New System.Drawing.Point(14, 20)
        Me.UDML.Name = "UDML"
        Me.UDML.Size = New System.Drawing.Size(68, 20)
        Me.UDML.TabIndex = 7
        '
        'GB4_LabelVisitante
        '
        Me.GB4_LabelVisitante.AutoSize = True
        Me.GB4_LabelVisitante.Location = New System.Drawing.Point(18, 94)
        Me.GB4_LabelVisitante.Name = "GB4_LabelVisitante"
        Me.GB4_LabelVisitante.Size = New System.Drawing.Size(39, 13)
        Me.GB4_LabelVisitante.TabIndex = 1
        Me.GB4_LabelVisitante.Text = "Label2"
        '
        'GB4_LabelLocal
        '
        Me.GB4_LabelLocal.AutoSize = True
        Me.GB4_LabelLocal.Location = New System.Drawing.Point(18, 36)
        Me.GB4_LabelLocal.Name = "GB4_LabelLocal"
        Me.GB4_LabelLocal.Size = New System.Drawing.Size(39, 13)
        Me.GB4_LabelLocal.TabIndex = 0
        Me.GB4_LabelLocal.Text = "Label1"
        '
        'LabelParte
        '
        Me.LabelParte.AutoSize = True
        Me.LabelParte.Location = New System.Drawing.Point(17, 49)
        Me.LabelParte.Name = "LabelParte"
        Me.LabelParte.Size = New System.Drawing.Size(39, 13)
        Me.LabelParte.TabIndex = 2
        Me.LabelParte.Text = "Label1"
        '
        'LabelEstado
        '
        Me.LabelEstado.AutoSize = True
        Me.LabelEstado.Location = New System.Drawing.Point(15, 27)
        Me.LabelEstado.Name = "LabelEstado"
        Me.LabelEstado.Size = New System.Drawing.Size(39, 13)
        Me.LabelEstado.TabIndex = 1
        Me.LabelEstado.Text = "Label1"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'BtnComentario
        '
        Me.BtnComentario.Location = New System.Drawing.Point(437, 321)
        Me.BtnComentario.Name = "BtnComentario"
        Me.BtnComentario.Size = New System.Drawing.Size(103, 23)
        Me.BtnComentario.TabIndex = 5
        Me.BtnComentario.Text = "BtnComentario"
        Me.BtnComentario.UseVisualStyleBackColor = True
        '
        'BtnGol
        '
        Me.BtnGol.Location = New System.Drawing.Point(239, 322)
        Me.BtnGol.Name = "BtnGol"
        Me.BtnGol.Size = New System.Drawing.Size(132, 22)
        Me.BtnGol.TabIndex = 6
        Me.BtnGol.Text = "Button1"
        Me.BtnGol.UseVisualStyleBackColor = True
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.Color.White
        Me.Frame4.Controls.Add(Me.LabelUlt)
        Me.Frame4.Controls.Add(Me.LabelEERR)
        Me.Frame4.Controls.Add(Me.LabelEOK)
        Me.Frame4.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Frame4.Location = New System.Drawing.Point(11, 368)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(265, 73)
        Me.Frame4.TabIndex = 45
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Frame4"
        Me.Frame4.Visible = False
        '
        'LabelUlt
        '
        Me.LabelUlt.BackColor = System.Drawing.Color.White
        Me.LabelUlt.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelUlt.ForeColor = System.Drawing.Color.Black
        Me.LabelUlt.Location = New System.Drawing.Point(16, 48)
        Me.LabelUlt.Name = "LabelUlt"
        Me.LabelUlt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelUlt.Size = New System.Drawing.Size(233, 17)
        Me.LabelUlt.TabIndex = 47
        Me.LabelUlt.Text = "Label3"
        '
        'LabelEERR
        '
        Me.LabelEERR.BackColor = System.Drawing.Color.White
        Me.LabelEERR.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelEERR.ForeColor = System.Drawing.Color.Black
        Me.LabelEERR.Location = New System.Drawing.Point(16, 32)
        Me.LabelEERR.Name = "LabelEERR"
        Me.LabelEERR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelEERR.Size = New System.Drawing.Size(233, 17)
        Me.LabelEERR.TabIndex = 46
        Me.LabelEERR.Text = "Label3"
        '
        'LabelEOK
        '
        Me.LabelEOK.BackColor = System.Drawing.Color.White
        Me.LabelEOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelEOK.ForeColor = System.Drawing.Color.Black
        Me.LabelEOK.Location = New System.Drawing.Point(16, 16)
        Me.LabelEOK.Name = "LabelEOK"
        Me.LabelEOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelEOK.Size = New System.Drawing.Size(233, 17)
        Me.LabelEOK.TabIndex = 45
        Me.LabelEOK.Text = "Label3"
        '
        'CmdEnviar
        '
        Me.CmdEnviar.Location = New System.Drawing.Point(578, 368)
        Me.CmdEnviar.Name = "CmdEnviar"
        Me.CmdEnviar.Size = New System.Drawing.Size(191, 27)
        Me.CmdEnviar.TabIndex = 46
        Me.CmdEnviar.Text = "Button1"
        Me.CmdEnviar.UseVisualStyleBackColor = True
        '
        'LabelHelp
        '
        Me.LabelHelp.AutoSize = True
        Me.LabelHelp.Location = New System.Drawing.Point(21, 510)
        Me.LabelHelp.Name = "LabelHelp"
        Me.LabelHelp.Size = New System.Drawing.Size(55, 13)
        Me.LabelHelp.TabIndex = 47
        Me.LabelHelp.Text = "LabelHelp"
        '
        'FrmDeportes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(782, 532)
        Me.ControlBox = False
        Me.Controls.Add(Me.LabelHelp)
        Me.Controls.Add(Me.CmdEnviar)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.BtnGol)
        Me.Controls.Add(Me.BtnComentario)
        Me.Controls.Add(Me.Gb3)
        Me.Controls.Add(Me.GB2)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FrmDeportes"
        Me.Text = "FrmDeportes"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GB1.ResumeLayout(False)
        Me.GB2.ResumeLayout(False)
        Me.Gb3.ResumeLayout(False)
        Me.Gb3.PerformLayout()
        Me.GB4.ResumeLayout(False)
        Me.GB4.PerformLayout()
        Me.GB_MS.ResumeLayout(False)
        CType(Me.UDPV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UDPL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB_MP.ResumeLayout(False)
        CType(Me.UDMV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UDML, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MnFuncion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnSalir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnCambios As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnAnadirJugador As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnCambiarDorsal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnTitulares As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnAJEL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnAJEV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnCDEL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnCDEV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents LstLocal As System.Windows.Forms.ListBox
    Friend WithEvents GB2 As System.Windows.Forms.GroupBox
    Friend WithEvents LstVisitante As System.Windows.Forms.ListBox
    Friend WithEvents MnEspeciales As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnEliminar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnEliEL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnEliEV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnFin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnConfiguracion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Gb3 As System.Windows.Forms.GroupBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents LabelParte As System.Windows.Forms.Label
    Friend WithEvents LabelEstado As System.Windows.Forms.Label
    Friend WithEvents GB4 As System.Windows.Forms.GroupBox
    Friend WithEvents GB4_LabelVisitante As System.Windows.Forms.Label
    Friend WithEvents GB4_LabelLocal As System.Windows.Forms.Label
    Friend WithEvents GB_MS As System.Windows.Forms.GroupBox
    Friend WithEvents UDPV As System.Windows.Forms.NumericUpDown
    Friend WithEvents UDPL As System.Windows.Forms.NumericUpDown
    Friend WithEvents GB_MP As System.Windows.Forms.GroupBox
    Friend WithEvents UDMV As System.Windows.Forms.NumericUpDown
    Friend WithEvents UDML As System.Windows.Forms.NumericUpDown
    Friend WithEvents MnFinParte As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MnInicioParte As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UDparte As System.Windows.Forms.TextBox
    Friend WithEvents BtnComentario As System.Windows.Forms.Button
    Friend WithEvents MnLPenaltis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnGol As System.Windows.Forms.Button
    Friend WithEvents BtnLocal As System.Windows.Forms.Button
    Friend WithEvents BtnVisitante As System.Windows.Forms.Button
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents LabelUlt As System.Windows.Forms.Label
    Public WithEvents LabelEERR As System.Windows.Forms.Label
    Public WithEvents LabelEOK As System.Windows.Forms.Label
    Friend WithEvents MnCnfMqn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnSitio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnPrtDfr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnPartes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnCnfPrm As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents LabelOnline As System.Windows.Forms.Label
    Friend WithEvents MnElimnar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnRotar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnChgEstado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmdEnviar As System.Windows.Forms.Button
    Friend WithEvents LabelHelp As System.Windows.Forms.Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDaytona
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDaytona))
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
        Me.MnEliminar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnClasificacion = New System.Windows.Forms.ToolStripMenuItem()
        Me.SincronizarTiempoCarreraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mn_Twitt = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnSalir = New System.Windows.Forms.ToolStripMenuItem()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me._Label3_2 = New System.Windows.Forms.Label()
        Me._Label3_1 = New System.Windows.Forms.Label()
        Me._Label3_0 = New System.Windows.Forms.Label()
        Me.FrameEstado = New System.Windows.Forms.GroupBox()
        Me.TxtTCarrera = New System.Windows.Forms.TextBox()
        Me.LbBandera = New System.Windows.Forms.Label()
        Me.CmdEnviar = New System.Windows.Forms.Button()
        Me.CbCarrera = New System.Windows.Forms.ComboBox()
        Me.LabelDirecto = New System.Windows.Forms.Label()
        Me.TCarrera = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.TimerDaytona = New System.Windows.Forms.Timer(Me.components)
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.BtnSalvar = New System.Windows.Forms.Button()
        Me.TxtComentario = New System.Windows.Forms.TextBox()
        Me.MainMenu1.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.FrameEstado.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame4.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnPrincipal, Me.MnPilotos2, Me.MnConfiguracion, Me.MnEliminar, Me.MnClasificacion, Me.SincronizarTiempoCarreraToolStripMenuItem, Me.Mn_Twitt, Me.MnSalir})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(884, 24)
        Me.MainMenu1.TabIndex = 62
        '
        'MnPrincipal
        '
        Me.MnPrincipal.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnPreparado, Me.MnPilotos, Me.MnInit, Me.ToolStripSeparator3, Me.MnTiempo, Me.ToolStripSeparator2, Me.MnVueltas, Me.ToolStripSeparator4, Me.MnLog})
        Me.MnPrincipal.Name = "MnPrincipal"
        Me.MnPrincipal.Size = New System.Drawing.Size(65, 20)
        Me.MnPrincipal.Text = "Principal"
        '
        'MnPreparado
        '
        Me.MnPreparado.Name = "MnPreparado"
        Me.MnPreparado.Size = New System.Drawing.Size(226, 22)
        Me.MnPreparado.Text = "Preparado iniciar"
        Me.MnPreparado.Visible = False
        '
        'MnPilotos
        '
        Me.MnPilotos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnParrilla, Me.MnBase, Me.MnRecargar})
        Me.MnPilotos.Name = "MnPilotos"
        Me.MnPilotos.Size = New System.Drawing.Size(226, 22)
        Me.MnPilotos.Text = "Cargar pilotos"
        '
        'MnParrilla
        '
        Me.MnParrilla.Name = "MnParrilla"
        Me.MnParrilla.Size = New System.Drawing.Size(182, 22)
        Me.MnParrilla.Text = "De la parrilla"
        Me.MnParrilla.Visible = False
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
        Me.MnRecargar.Visible = False
        '
        'MnInit
        '
        Me.MnInit.Name = "MnInit"
        Me.MnInit.Size = New System.Drawing.Size(226, 22)
        Me.MnInit.Text = "Comenzar carrera"
        Me.MnInit.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(223, 6)
        '
        'MnTiempo
        '
        Me.MnTiempo.Name = "MnTiempo"
        Me.MnTiempo.Size = New System.Drawing.Size(226, 22)
        Me.MnTiempo.Text = "Datos espectadores y tiempo"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(223, 6)
        '
        'MnVueltas
        '
        Me.MnVueltas.Name = "MnVueltas"
        Me.MnVueltas.Size = New System.Drawing.Size(226, 22)
        Me.MnVueltas.Text = "Cambiar Numero de vueltas"
        Me.MnVueltas.Visible = False
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(223, 6)
        '
        'MnLog
        '
        Me.MnLog.Name = "MnLog"
        Me.MnLog.Size = New System.Drawing.Size(226, 22)
        Me.MnLog.Text = "Ver logs"
        Me.MnLog.Visible = False
        '
        'MnPilotos2
        '
        Me.MnPilotos2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnClfParrilla, Me.MnVacio, Me.MnNombre, Me.MnAnadir, Me.MnVacio2, Me.MnUNombre, Me.MnUApellido, Me.MnUAbr, Me.ToolStripSeparator1, Me.MnTN})
        Me.MnPilotos2.Name = "MnPilotos2"
        Me.MnPilotos2.Size = New System.Drawing.Size(55, 20)
        Me.MnPilotos2.Text = "Pilotos"
        Me.MnPilotos2.Visible = False
        '
        'MnClfParrilla
        '
        Me.MnClfParrilla.Name = "MnClfParrilla"
        Me.MnClfParrilla.Size = New System.Drawing.Size(238, 22)
        Me.MnClfParrilla.Text = "Cargar Clasificación de parrilla"
        Me.MnClfParrilla.Visible = False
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
        Me.MnUNombre.Visible = False
        '
        'MnUApellido
        '
        Me.MnUApellido.Name = "MnUApellido"
        Me.MnUApellido.Size = New System.Drawing.Size(238, 22)
        Me.MnUApellido.Text = "Utilizar apellido"
        Me.MnUApellido.Visible = False
        '
        'MnUAbr
        '
        Me.MnUAbr.Name = "MnUAbr"
        Me.MnUAbr.Size = New System.Drawing.Size(238, 22)
        Me.MnUAbr.Text = "Utililizar abreviatura"
        Me.MnUAbr.Visible = False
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
        Me.MnTN.Visible = False
        '
        'MnConfiguracion
        '
        Me.MnConfiguracion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnOnline, Me.MnDirecto, Me.MnIdm})
        Me.MnConfiguracion.Name = "MnConfiguracion"
        Me.MnConfiguracion.Size = New System.Drawing.Size(95, 20)
        Me.MnConfiguracion.Text = "Configuración"
        '
        'MnOnline
        '
        Me.MnOnline.Name = "MnOnline"
        Me.MnOnline.Size = New System.Drawing.Size(212, 22)
        Me.MnOnline.Text = "Máquina para online"
        '
        'MnDirecto
        '
        Me.MnDirecto.Name = "MnDirecto"
        Me.MnDirecto.Size = New System.Drawing.Size(212, 22)
        Me.MnDirecto.Text = "Poner ""en directo"""
        Me.MnDirecto.Visible = False
        '
        'MnIdm
        '
        Me.MnIdm.Name = "MnIdm"
        Me.MnIdm.Size = New System.Drawing.Size(212, 22)
        Me.MnIdm.Text = "Cambiar idioma narración"
        Me.MnIdm.Visible = False
        '
        'MnEliminar
        '
        Me.MnEliminar.Name = "MnEliminar"
        Me.MnEliminar.Size = New System.Drawing.Size(184, 20)
        Me.MnEliminar.Text = "Eliminar/Modificar Comentario"
        '
        'MnClasificacion
        '
        Me.MnClasificacion.Name = "MnClasificacion"
        Me.MnClasificacion.Size = New System.Drawing.Size(97, 20)
        Me.MnClasificacion.Text = "Clasificaciones"
        '
        'SincronizarTiempoCarreraToolStripMenuItem
        '
        Me.SincronizarTiempoCarreraToolStripMenuItem.Name = "SincronizarTiempoCarreraToolStripMenuItem"
        Me.SincronizarTiempoCarreraToolStripMenuItem.Size = New System.Drawing.Size(161, 20)
        Me.SincronizarTiempoCarreraToolStripMenuItem.Text = "Sincronizar Tiempo Carrera"
        '
        'Mn_Twitt
        '
        Me.Mn_Twitt.Enabled = False
        Me.Mn_Twitt.Name = "Mn_Twitt"
        Me.Mn_Twitt.Size = New System.Drawing.Size(44, 20)
        Me.Mn_Twitt.Text = "Twitt"
        '
        'MnSalir
        '
        Me.MnSalir.Name = "MnSalir"
        Me.MnSalir.Size = New System.Drawing.Size(41, 20)
        Me.MnSalir.Text = "Salir"
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me._Label3_2)
        Me.Frame6.Controls.Add(Me._Label3_1)
        Me.Frame6.Controls.Add(Me._Label3_0)
        Me.Frame6.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Frame6.Location = New System.Drawing.Point(378, 140)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(294, 69)
        Me.Frame6.TabIndex = 63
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
        Me.FrameEstado.Controls.Add(Me.TxtTCarrera)
        Me.FrameEstado.Controls.Add(Me.LbBandera)
        Me.FrameEstado.Controls.Add(Me.CmdEnviar)
        Me.FrameEstado.Controls.Add(Me.CbCarrera)
        Me.FrameEstado.Controls.Add(Me.LabelDirecto)
        Me.FrameEstado.Controls.Add(Me.TCarrera)
        Me.FrameEstado.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.FrameEstado.Location = New System.Drawing.Point(378, 27)
        Me.FrameEstado.Name = "FrameEstado"
        Me.FrameEstado.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameEstado.Size = New System.Drawing.Size(294, 107)
        Me.FrameEstado.TabIndex = 64
        Me.FrameEstado.TabStop = False
        Me.FrameEstado.Text = "Estado de la carrera"
        Me.FrameEstado.Visible = False
        '
        'TxtTCarrera
        '
        Me.TxtTCarrera.Location = New System.Drawing.Point(130, 77)
        Me.TxtTCarrera.Name = "TxtTCarrera"
        Me.TxtTCarrera.Size = New System.Drawing.Size(104, 20)
        Me.TxtTCarrera.TabIndex = 61
        '
        'LbBandera
        '
        Me.LbBandera.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbBandera.Location = New System.Drawing.Point(87, 52)
        Me.LbBandera.Name = "LbBandera"
        Me.LbBandera.Size = New System.Drawing.Size(37, 21)
        Me.LbBandera.TabIndex = 60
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
        Me.CbCarrera.Location = New System.Drawing.Point(161, 23)
        Me.CbCarrera.Name = "CbCarrera"
        Me.CbCarrera.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbCarrera.Size = New System.Drawing.Size(113, 21)
        Me.CbCarrera.TabIndex = 16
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
        Me.LabelDirecto.Text = "Bandera"
        '
        'TCarrera
        '
        Me.TCarrera.BackColor = System.Drawing.SystemColors.Control
        Me.TCarrera.Cursor = System.Windows.Forms.Cursors.Default
        Me.TCarrera.ForeColor = System.Drawing.SystemColors.Highlight
        Me.TCarrera.Location = New System.Drawing.Point(8, 80)
        Me.TCarrera.Name = "TCarrera"
        Me.TCarrera.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TCarrera.Size = New System.Drawing.Size(97, 17)
        Me.TCarrera.TabIndex = 10
        Me.TCarrera.Text = "Tiempo de carrera"
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.DG1)
        Me.Frame1.Location = New System.Drawing.Point(12, 64)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(360, 541)
        Me.Frame1.TabIndex = 65
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Equipos Pilotos"
        '
        'DG1
        '
        Me.DG1.AllowUserToAddRows = False
        Me.DG1.AllowUserToDeleteRows = False
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(6, 19)
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(350, 516)
        Me.DG1.TabIndex = 0
        '
        'TimerDaytona
        '
        Me.TimerDaytona.Interval = 2000
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.BtnSalvar)
        Me.Frame4.Controls.Add(Me.TxtComentario)
        Me.Frame4.Location = New System.Drawing.Point(384, 241)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(486, 298)
        Me.Frame4.TabIndex = 66
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Escribir comentario"
        '
        'BtnSalvar
        '
        Me.BtnSalvar.Location = New System.Drawing.Point(178, 253)
        Me.BtnSalvar.Name = "BtnSalvar"
        Me.BtnSalvar.Size = New System.Drawing.Size(188, 27)
        Me.BtnSalvar.TabIndex = 1
        Me.BtnSalvar.Text = "Salvar Comentario"
        Me.BtnSalvar.UseVisualStyleBackColor = True
        '
        'TxtComentario
        '
        Me.TxtComentario.Location = New System.Drawing.Point(11, 32)
        Me.TxtComentario.Multiline = True
        Me.TxtComentario.Name = "TxtComentario"
        Me.TxtComentario.Size = New System.Drawing.Size(462, 201)
        Me.TxtComentario.TabIndex = 0
        '
        'FrmDaytona
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 617)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.FrameEstado)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.MainMenu1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmDaytona"
        Me.Text = "FrmDaytona"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.Frame6.ResumeLayout(False)
        Me.FrameEstado.ResumeLayout(False)
        Me.FrameEstado.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents MnPrincipal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnPreparado As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnPilotos As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnParrilla As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnBase As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnRecargar As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnInit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents MnTiempo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnVueltas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents MnLog As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnPilotos2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnClfParrilla As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnVacio As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnNombre As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnAnadir As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnVacio2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnUNombre As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnUApellido As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnUAbr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnTN As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnConfiguracion As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnOnline As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnDirecto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnIdm As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnEliminar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnClasificacion As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnSalir As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Frame6 As System.Windows.Forms.GroupBox
    Public WithEvents _Label3_2 As System.Windows.Forms.Label
    Public WithEvents _Label3_1 As System.Windows.Forms.Label
    Public WithEvents _Label3_0 As System.Windows.Forms.Label
    Public WithEvents FrameEstado As System.Windows.Forms.GroupBox
    Friend WithEvents LbBandera As System.Windows.Forms.Label
    Public WithEvents CmdEnviar As System.Windows.Forms.Button
    Public WithEvents CbCarrera As System.Windows.Forms.ComboBox
    Public WithEvents LabelDirecto As System.Windows.Forms.Label
    Public WithEvents TCarrera As System.Windows.Forms.Label
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents TxtTCarrera As System.Windows.Forms.TextBox
    Friend WithEvents TimerDaytona As System.Windows.Forms.Timer
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnSalvar As System.Windows.Forms.Button
    Friend WithEvents TxtComentario As System.Windows.Forms.TextBox
    Friend WithEvents SincronizarTiempoCarreraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mn_Twitt As System.Windows.Forms.ToolStripMenuItem
End Class

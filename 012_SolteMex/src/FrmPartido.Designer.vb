<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPartido
    Inherits System.Windows.Forms.Form

    'Form invalida a Dispose para limpiar la lista de componentes.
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
        Me.MnInicio = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnFinSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnSuspender = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnDetener = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnSalir = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnOperaciones = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnCambiarNb = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnOrSaque = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnCorregir = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnTipoPista = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnViento = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnTemPista = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnTAtm = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnClf = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnSets = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnTiebreak = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnTipoPartido = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnRotar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnEliminarJg = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnConfiguracion = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnOnline = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnVerLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnCambiarEstado = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnDiferido = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnXML = New System.Windows.Forms.ToolStripMenuItem()
        Me.CorregirEstadisticasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.LbLado = New System.Windows.Forms.Label()
        Me.LstJugadores_1 = New System.Windows.Forms.ListBox()
        Me.LstJugadores_0 = New System.Windows.Forms.ListBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.LbTime = New System.Windows.Forms.Label()
        Me.LbMal = New System.Windows.Forms.Label()
        Me.LbOk = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Btn8 = New System.Windows.Forms.Button()
        Me.Btn7 = New System.Windows.Forms.Button()
        Me.Btn6 = New System.Windows.Forms.Button()
        Me.Btn5 = New System.Windows.Forms.Button()
        Me.Btn4 = New System.Windows.Forms.Button()
        Me.Btn3 = New System.Windows.Forms.Button()
        Me.Btn2 = New System.Windows.Forms.Button()
        Me.Btn1 = New System.Windows.Forms.Button()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.CmdInit = New System.Windows.Forms.Button()
        Me.LbSaque = New System.Windows.Forms.Label()
        Me.LbTipoJuego = New System.Windows.Forms.Label()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.LbTDur = New System.Windows.Forms.Label()
        Me.LbDur_4 = New System.Windows.Forms.Label()
        Me.LbDur_3 = New System.Windows.Forms.Label()
        Me.LbDur_2 = New System.Windows.Forms.Label()
        Me.LbDur_1 = New System.Windows.Forms.Label()
        Me.LbDur_0 = New System.Windows.Forms.Label()
        Me.LbJuego_1 = New System.Windows.Forms.Label()
        Me.LbJuego_0 = New System.Windows.Forms.Label()
        Me.LbJugador_1 = New System.Windows.Forms.Label()
        Me.LbJugador_0 = New System.Windows.Forms.Label()
        Me.LbSet_9 = New System.Windows.Forms.Label()
        Me.LbSet_8 = New System.Windows.Forms.Label()
        Me.LbSet_7 = New System.Windows.Forms.Label()
        Me.LbSet_6 = New System.Windows.Forms.Label()
        Me.LbSet_5 = New System.Windows.Forms.Label()
        Me.LbSet_4 = New System.Windows.Forms.Label()
        Me.LbSet_3 = New System.Windows.Forms.Label()
        Me.LbSet_2 = New System.Windows.Forms.Label()
        Me.LbSet_1 = New System.Windows.Forms.Label()
        Me.LbSet_0 = New System.Windows.Forms.Label()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.CmdGenerar = New System.Windows.Forms.Button()
        Me.LbDirCopia = New System.Windows.Forms.Label()
        Me.LbMsg = New System.Windows.Forms.Label()
        Me.LbEstado = New System.Windows.Forms.Label()
        Me.LbEnvio = New System.Windows.Forms.Label()
        Me.LabelTipoPartido = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnFuncion, Me.MnOperaciones, Me.MnRotar, Me.MnEliminarJg, Me.MnConfiguracion, Me.CorregirEstadisticasToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(782, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MnFuncion
        '
        Me.MnFuncion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnInicio, Me.ToolStripSeparator2, Me.MnFinSet, Me.ToolStripSeparator1, Me.MnSuspender, Me.ToolStripSeparator3, Me.MnDetener, Me.ToolStripSeparator4, Me.MnSalir})
        Me.MnFuncion.Name = "MnFuncion"
        Me.MnFuncion.Size = New System.Drawing.Size(62, 20)
        Me.MnFuncion.Text = "Funcion"
        '
        'MnInicio
        '
        Me.MnInicio.Name = "MnInicio"
        Me.MnInicio.Size = New System.Drawing.Size(152, 22)
        Me.MnInicio.Text = "Preparar inicio"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(149, 6)
        '
        'MnFinSet
        '
        Me.MnFinSet.Name = "MnFinSet"
        Me.MnFinSet.Size = New System.Drawing.Size(152, 22)
        Me.MnFinSet.Text = "Fin set"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(149, 6)
        '
        'MnSuspender
        '
        Me.MnSuspender.Name = "MnSuspender"
        Me.MnSuspender.Size = New System.Drawing.Size(152, 22)
        Me.MnSuspender.Text = "Supender"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(149, 6)
        '
        'MnDetener
        '
        Me.MnDetener.Name = "MnDetener"
        Me.MnDetener.Size = New System.Drawing.Size(152, 22)
        Me.MnDetener.Text = "Detener"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(149, 6)
        '
        'MnSalir
        '
        Me.MnSalir.Name = "MnSalir"
        Me.MnSalir.Size = New System.Drawing.Size(152, 22)
        Me.MnSalir.Text = "Salir"
        '
        'MnOperaciones
        '
        Me.MnOperaciones.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator8, Me.MnCambiarNb, Me.ToolStripSeparator9, Me.MnOrSaque, Me.ToolStripSeparator7, Me.MnCorregir, Me.ToolStripSeparator6, Me.MnTipoPista, Me.MnViento, Me.MnTemPista, Me.MnTAtm, Me.ToolStripSeparator11, Me.MnClf, Me.ToolStripSeparator5, Me.MnSets, Me.ToolStripSeparator10, Me.MnTiebreak, Me.MnTipoPartido})
        Me.MnOperaciones.Name = "MnOperaciones"
        Me.MnOperaciones.Size = New System.Drawing.Size(85, 20)
        Me.MnOperaciones.Text = "Operaciones"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(196, 6)
        '
        'MnCambiarNb
        '
        Me.MnCambiarNb.Name = "MnCambiarNb"
        Me.MnCambiarNb.Size = New System.Drawing.Size(199, 22)
        Me.MnCambiarNb.Text = "Cambiar Nombres"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(196, 6)
        '
        'MnOrSaque
        '
        Me.MnOrSaque.Name = "MnOrSaque"
        Me.MnOrSaque.Size = New System.Drawing.Size(199, 22)
        Me.MnOrSaque.Text = "Rdefinir orden de saque"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(196, 6)
        '
        'MnCorregir
        '
        Me.MnCorregir.Name = "MnCorregir"
        Me.MnCorregir.Size = New System.Drawing.Size(199, 22)
        Me.MnCorregir.Text = "Corregir marcador"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(196, 6)
        '
        'MnTipoPista
        '
        Me.MnTipoPista.Name = "MnTipoPista"
        Me.MnTipoPista.Size = New System.Drawing.Size(199, 22)
        Me.MnTipoPista.Text = "Tipo pista"
        '
        'MnViento
        '
        Me.MnViento.Name = "MnViento"
        Me.MnViento.Size = New System.Drawing.Size(199, 22)
        Me.MnViento.Text = "Condiciones del viento"
        '
        'MnTemPista
        '
        Me.MnTemPista.Name = "MnTemPista"
        Me.MnTemPista.Size = New System.Drawing.Size(199, 22)
        Me.MnTemPista.Text = "Tiempo en la pista"
        '
        'MnTAtm
        '
        Me.MnTAtm.Name = "MnTAtm"
        Me.MnTAtm.Size = New System.Drawing.Size(199, 22)
        Me.MnTAtm.Text = "Tiempo atmosferico"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(196, 6)
        '
        'MnClf
        '
        Me.MnClf.Name = "MnClf"
        Me.MnClf.Size = New System.Drawing.Size(199, 22)
        Me.MnClf.Text = "MnClf"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(196, 6)
        '
        'MnSets
        '
        Me.MnSets.Name = "MnSets"
        Me.MnSets.Size = New System.Drawing.Size(199, 22)
        Me.MnSets.Text = "MnSets"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(196, 6)
        '
        'MnTiebreak
        '
        Me.MnTiebreak.Name = "MnTiebreak"
        Me.MnTiebreak.Size = New System.Drawing.Size(199, 22)
        Me.MnTiebreak.Text = "MnTiebreak"
        '
        'MnTipoPartido
        '
        Me.MnTipoPartido.Name = "MnTipoPartido"
        Me.MnTipoPartido.Size = New System.Drawing.Size(199, 22)
        Me.MnTipoPartido.Text = "Cambiar Tipo Partido"
        '
        'MnRotar
        '
        Me.MnRotar.Name = "MnRotar"
        Me.MnRotar.Size = New System.Drawing.Size(92, 20)
        Me.MnRotar.Text = "Rotar Equipos"
        '
        'MnEliminarJg
        '
        Me.MnEliminarJg.Name = "MnEliminarJg"
        Me.MnEliminarJg.Size = New System.Drawing.Size(101, 20)
        Me.MnEliminarJg.Text = "Eliminar jugada"
        '
        'MnConfiguracion
        '
        Me.MnConfiguracion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnOnline, Me.MnVerLog, Me.MnCambiarEstado, Me.MnDiferido, Me.MnXML})
        Me.MnConfiguracion.Name = "MnConfiguracion"
        Me.MnConfiguracion.Size = New System.Drawing.Size(134, 20)
        Me.MnConfiguracion.Text = "Configuracion y otros"
        '
        'MnOnline
        '
        Me.MnOnline.Name = "MnOnline"
        Me.MnOnline.Size = New System.Drawing.Size(206, 22)
        Me.MnOnline.Text = "Maquina online"
        '
        'MnVerLog
        '
        Me.MnVerLog.Name = "MnVerLog"
        Me.MnVerLog.Size = New System.Drawing.Size(206, 22)
        Me.MnVerLog.Text = "Ver log"
        '
        'MnCambiarEstado
        '
        Me.MnCambiarEstado.Name = "MnCambiarEstado"
        Me.MnCambiarEstado.Size = New System.Drawing.Size(206, 22)
        Me.MnCambiarEstado.Text = "Cambiar estado"
        '
        'MnDiferido
        '
        Me.MnDiferido.Name = "MnDiferido"
        Me.MnDiferido.Size = New System.Drawing.Size(206, 22)
        Me.MnDiferido.Text = "MnDiferido"
        '
        'MnXML
        '
        Me.MnXML.Name = "MnXML"
        Me.MnXML.Size = New System.Drawing.Size(206, 22)
        Me.MnXML.Text = "Formatos Xml generados"
        '
        'CorregirEstadisticasToolStripMenuItem
        '
        Me.CorregirEstadisticasToolStripMenuItem.Name = "CorregirEstadisticasToolStripMenuItem"
        Me.CorregirEstadisticasToolStripMenuItem.Size = New System.Drawing.Size(125, 20)
        Me.CorregirEstadisticasToolStripMenuItem.Text = "Corregir Estadisticas"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Frame1.Controls.Add(Me.LbLado)
        Me.Frame1.Controls.Add(Me.LstJugadores_1)
        Me.Frame1.Controls.Add(Me.LstJugadores_0)
        Me.Frame1.Location = New System.Drawing.Point(12, 65)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(162, 305)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        '
        'LbLado
        '
        Me.LbLado.Location = New System.Drawing.Point(8, 46)
        Me.LbLado.Name = "LbLado"
        Me.LbLado.Size = New System.Drawing.Size(17, 13)
        Me.LbLado.TabIndex = 5
        Me.LbLado.Text = "Label1"
        '
        'LstJugadores_1
        '
        Me.LstJugadores_1.BackColor = System.Drawing.Color.White
        Me.LstJugadores_1.ForeColor = System.Drawing.Color.Black
        Me.LstJugadores_1.FormattingEnabled = True
        Me.LstJugadores_1.Location = New System.Drawing.Point(1, 262)
        Me.LstJugadores_1.Name = "LstJugadores_1"
        Me.LstJugadores_1.Size = New System.Drawing.Size(161, 43)
        Me.LstJugadores_1.TabIndex = 4
        '
        'LstJugadores_0
        '
        Me.LstJugadores_0.BackColor = System.Drawing.Color.White
        Me.LstJugadores_0.ForeColor = System.Drawing.Color.Black
        Me.LstJugadores_0.FormattingEnabled = True
        Me.LstJugadores_0.Location = New System.Drawing.Point(0, 0)
        Me.LstJugadores_0.Name = "LstJugadores_0"
        Me.LstJugadores_0.Size = New System.Drawing.Size(161, 43)
        Me.LstJugadores_0.TabIndex = 3
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.LbTime)
        Me.Frame4.Controls.Add(Me.LbMal)
        Me.Frame4.Controls.Add(Me.LbOk)
        Me.Frame4.Location = New System.Drawing.Point(536, 65)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(234, 133)
        Me.Frame4.TabIndex = 3
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "frame 4"
        '
        'LbTime
        '
        Me.LbTime.AutoSize = True
        Me.LbTime.Location = New System.Drawing.Point(18, 96)
        Me.LbTime.Name = "LbTime"
        Me.LbTime.Size = New System.Drawing.Size(39, 13)
        Me.LbTime.TabIndex = 2
        Me.LbTime.Text = "Label1"
        '
        'LbMal
        '
        Me.LbMal.AutoSize = True
        Me.LbMal.BackColor = System.Drawing.SystemColors.Control
        Me.LbMal.ForeColor = System.Drawing.Color.Red
        Me.LbMal.Location = New System.Drawing.Point(18, 56)
        Me.LbMal.Name = "LbMal"
        Me.LbMal.Size = New System.Drawing.Size(39, 13)
        Me.LbMal.TabIndex = 1
        Me.LbMal.Text = "Label1"
        '
        'LbOk
        '
        Me.LbOk.AutoSize = True
        Me.LbOk.Location = New System.Drawing.Point(18, 23)
        Me.LbOk.Name = "LbOk"
        Me.LbOk.Size = New System.Drawing.Size(39, 13)
        Me.LbOk.TabIndex = 0
        Me.LbOk.Text = "Label1"
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.Btn8)
        Me.Frame2.Controls.Add(Me.Btn7)
        Me.Frame2.Controls.Add(Me.Btn6)
        Me.Frame2.Controls.Add(Me.Btn5)
        Me.Frame2.Controls.Add(Me.Btn4)
        Me.Frame2.Controls.Add(Me.Btn3)
        Me.Frame2.Controls.Add(Me.Btn2)
        Me.Frame2.Controls.Add(Me.Btn1)
        Me.Frame2.Location = New System.Drawing.Point(191, 62)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(339, 184)
        Me.Frame2.TabIndex = 4
        Me.Frame2.TabStop = False
        '
        'Btn8
        '
        Me.Btn8.Location = New System.Drawing.Point(193, 144)
        Me.Btn8.Name = "Btn8"
        Me.Btn8.Size = New System.Drawing.Size(125, 24)
        Me.Btn8.TabIndex = 7
        Me.Btn8.Text = "Button1"
        Me.Btn8.UseVisualStyleBackColor = True
        '
        'Btn7
        '
        Me.Btn7.Location = New System.Drawing.Point(15, 144)
        Me.Btn7.Name = "Btn7"
        Me.Btn7.Size = New System.Drawing.Size(125, 24)
        Me.Btn7.TabIndex = 6
        Me.Btn7.Text = "Button1"
        Me.Btn7.UseVisualStyleBackColor = True
        '
        'Btn6
        '
        Me.Btn6.Location = New System.Drawing.Point(193, 99)
        Me.Btn6.Name = "Btn6"
        Me.Btn6.Size = New System.Drawing.Size(125, 24)
        Me.Btn6.TabIndex = 5
        Me.Btn6.Text = "Button1"
        Me.Btn6.UseVisualStyleBackColor = True
        '
        'Btn5
        '
        Me.Btn5.Location = New System.Drawing.Point(15, 99)
        Me.Btn5.Name = "Btn5"
        Me.Btn5.Size = New System.Drawing.Size(125, 24)
        Me.Btn5.TabIndex = 4
        Me.Btn5.Text = "Button1"
        Me.Btn5.UseVisualStyleBackColor = True
        '
        'Btn4
        '
        Me.Btn4.Location = New System.Drawing.Point(193, 59)
        Me.Btn4.Name = "Btn4"
        Me.Btn4.Size = New System.Drawing.Size(125, 24)
        Me.Btn4.TabIndex = 3
        Me.Btn4.Text = "Button1"
        Me.Btn4.UseVisualStyleBackColor = True
        '
        'Btn3
        '
        Me.Btn3.Location = New System.Drawing.Point(15, 59)
        Me.Btn3.Name = "Btn3"
        Me.Btn3.Size = New System.Drawing.Size(125, 24)
        Me.Btn3.TabIndex = 2
        Me.Btn3.Text = "Button1"
        Me.Btn3.UseVisualStyleBackColor = True
        '
        'Btn2
        '
        Me.Btn2.Location = New System.Drawing.Point(193, 21)
        Me.Btn2.Name = "Btn2"
        Me.Btn2.Size = New System.Drawing.Size(125, 24)
        Me.Btn2.TabIndex = 1
        Me.Btn2.Text = "Button1"
        Me.Btn2.UseVisualStyleBackColor = True
        '
        'Btn1
        '
        Me.Btn1.Location = New System.Drawing.Point(15, 21)
        Me.Btn1.Name = "Btn1"
        Me.Btn1.Size = New System.Drawing.Size(125, 24)
        Me.Btn1.TabIndex = 0
        Me.Btn1.Text = "Button1"
        Me.Btn1.UseVisualStyleBackColor = True
        '
        'Frame6
        '
        Me.Frame6.Controls.Add(Me.CmdInit)
        Me.Frame6.Controls.Add(Me.LbSaque)
        Me.Frame6.Controls.Add(Me.LbTipoJuego)
        Me.Frame6.Location = New System.Drawing.Point(193, 258)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(336, 111)
        Me.Frame6.TabIndex = 5
        Me.Frame6.TabStop = False
        '
        'CmdInit
        '
        Me.CmdInit.Location = New System.Drawing.Point(14, 69)
        Me.CmdInit.Name = "CmdInit"
        Me.CmdInit.Size = New System.Drawing.Size(301, 24)
        Me.CmdInit.TabIndex = 2
        Me.CmdInit.Text = "Button1"
        Me.CmdInit.UseVisualStyleBackColor = True
        '
        'LbSaque
        '
        Me.LbSaque.AutoSize = True
        Me.LbSaque.Location = New System.Drawing.Point(11, 49)
        Me.LbSaque.Name = "LbSaque"
        Me.LbSaque.Size = New System.Drawing.Size(39, 13)
        Me.LbSaque.TabIndex = 1
        Me.LbSaque.Text = "Label1"
        '
        'LbTipoJuego
        '
        Me.LbTipoJuego.AutoSize = True
        Me.LbTipoJuego.Location = New System.Drawing.Point(11, 20)
        Me.LbTipoJuego.Name = "LbTipoJuego"
        Me.LbTipoJuego.Size = New System.Drawing.Size(39, 13)
        Me.LbTipoJuego.TabIndex = 0
        Me.LbTipoJuego.Text = "Label1"
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.LbTDur)
        Me.Frame3.Controls.Add(Me.LbDur_4)
        Me.Frame3.Controls.Add(Me.LbDur_3)
        Me.Frame3.Controls.Add(Me.LbDur_2)
        Me.Frame3.Controls.Add(Me.LbDur_1)
        Me.Frame3.Controls.Add(Me.LbDur_0)
        Me.Frame3.Controls.Add(Me.LbJuego_1)
        Me.Frame3.Controls.Add(Me.LbJuego_0)
        Me.Frame3.Controls.Add(Me.LbJugador_1)
        Me.Frame3.Controls.Add(Me.LbJugador_0)
        Me.Frame3.Controls.Add(Me.LbSet_9)
        Me.Frame3.Controls.Add(Me.LbSet_8)
        Me.Frame3.Controls.Add(Me.LbSet_7)
        Me.Frame3.Controls.Add(Me.LbSet_6)
        Me.Frame3.Controls.Add(Me.LbSet_5)
        Me.Frame3.Controls.Add(Me.LbSet_4)
        Me.Frame3.Controls.Add(Me.LbSet_3)
        Me.Frame3.Controls.Add(Me.LbSet_2)
        Me.Frame3.Controls.Add(Me.LbSet_1)
        Me.Frame3.Controls.Add(Me.LbSet_0)
        Me.Frame3.Location = New System.Drawing.Point(104, 393)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(424, 109)
        Me.Frame3.TabIndex = 6
        Me.Frame3.TabStop = False
        '
        'LbTDur
        '
        Me.LbTDur.AutoSize = True
        Me.LbTDur.Location = New System.Drawing.Point(64, 74)
        Me.LbTDur.Name = "LbTDur"
        Me.LbTDur.Size = New System.Drawing.Size(63, 13)
        Me.LbTDur.TabIndex = 19
        Me.LbTDur.Text = "T. Duración"
        '
        'LbDur_4
        '
        Me.LbDur_4.AutoSize = True
        Me.LbDur_4.Location = New System.Drawing.Point(300, 74)
        Me.LbDur_4.Name = "LbDur_4"
        Me.LbDur_4.Size = New System.Drawing.Size(25, 13)
        Me.LbDur_4.TabIndex = 18
        Me.LbDur_4.Text = "120"
        '
        'LbDur_3
        '
        Me.LbDur_3.AutoSize = True
        Me.LbDur_3.Location = New System.Drawing.Point(275, 74)
        Me.LbDur_3.Name = "LbDur_3"
        Me.LbDur_3.Size = New System.Drawing.Size(25, 13)
        Me.LbDur_3.TabIndex = 17
        Me.LbDur_3.Text = "120"
        '
        'LbDur_2
        '
        Me.LbDur_2.AutoSize = True
        Me.LbDur_2.Location = New System.Drawing.Point(250, 74)
        Me.LbDur_2.Name = "LbDur_2"
        Me.LbDur_2.Size = New System.Drawing.Size(25, 13)
        Me.LbDur_2.TabIndex = 16
        Me.LbDur_2.Text = "120"
        '
        'LbDur_1
        '
        Me.LbDur_1.AutoSize = True
        Me.LbDur_1.Location = New System.Drawing.Point(225, 74)
        Me.LbDur_1.Name = "LbDur_1"
        Me.LbDur_1.Size = New System.Drawing.Size(25, 13)
        Me.LbDur_1.TabIndex = 15
        Me.LbDur_1.Text = "120"
        '
        'LbDur_0
        '
        Me.LbDur_0.AutoSize = True
        Me.LbDur_0.Location = New System.Drawing.Point(200, 74)
        Me.LbDur_0.Name = "LbDur_0"
        Me.LbDur_0.Size = New System.Drawing.Size(25, 13)
        Me.LbDur_0.TabIndex = 14
        Me.LbDur_0.Text = "120"
        '
        'LbJuego_1
        '
        Me.LbJuego_1.AutoSize = True
        Me.LbJuego_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbJuego_1.Location = New System.Drawing.Point(342, 48)
        Me.LbJuego_1.Name = "LbJuego_1"
        Me.LbJuego_1.Size = New System.Drawing.Size(19, 13)
        Me.LbJuego_1.TabIndex = 13
        Me.LbJuego_1.Text = "15"
        '
        'LbJuego_0
        '
        Me.LbJuego_0.AutoSize = True
        Me.LbJuego_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbJuego_0.Location = New System.Drawing.Point(342, 26)
        Me.LbJuego_0.Name = "LbJuego_0"
        Me.LbJuego_0.Size = New System.Drawing.Size(19, 13)
        Me.LbJuego_0.TabIndex = 12
        Me.LbJuego_0.Text = "15"
        '
        'LbJugador_1
        '
        Me.LbJugador_1.AutoSize = True
        Me.LbJugador_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbJugador_1.Location = New System.Drawing.Point(6, 48)
        Me.LbJugador_1.Name = "LbJugador_1"
        Me.LbJugador_1.Size = New System.Drawing.Size(39, 13)
        Me.LbJugador_1.TabIndex = 11
        Me.LbJugador_1.Text = "Label1"
        '
        'LbJugador_0
        '
        Me.LbJugador_0.AutoSize = True
        Me.LbJugador_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbJugador_0.Location = New System.Drawing.Point(6, 26)
        Me.LbJugador_0.Name = "LbJugador_0"
        Me.LbJugador_0.Size = New System.Drawing.Size(39, 13)
        Me.LbJugador_0.TabIndex = 10
        Me.LbJugador_0.Text = "Label1"
        '
        'LbSet_9
        '
        Me.LbSet_9.AutoSize = True
        Me.LbSet_9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbSet_9.Location = New System.Drawing.Point(300, 48)
        Me.LbSet_9.Name = "LbSet_9"
        Me.LbSet_9.Size = New System.Drawing.Size(19, 13)
        Me.LbSet_9.TabIndex = 9
        Me.LbSet_9.Text = "22"
        '
        'LbSet_8
        '
        Me.LbSet_8.AutoSize = True
        Me.LbSet_8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbSet_8.Location = New System.Drawing.Point(300, 26)
        Me.LbSet_8.Name = "LbSet_8"
        Me.LbSet_8.Size = New System.Drawing.Size(19, 13)
        Me.LbSet_8.TabIndex = 8
        Me.LbSet_8.Text = "22"
        '
        'LbSet_7
        '
        Me.LbSet_7.AutoSize = True
        Me.LbSet_7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbSet_7.Location = New System.Drawing.Point(275, 48)
        Me.LbSet_7.Name = "LbSet_7"
        Me.LbSet_7.Size = New System.Drawing.Size(19, 13)
        Me.LbSet_7.TabIndex = 7
        Me.LbSet_7.Text = "22"
        '
        'LbSet_6
        '
        Me.LbSet_6.AutoSize = True
        Me.LbSet_6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbSet_6.Location = New System.Drawing.Point(275, 26)
        Me.LbSet_6.Name = "LbSet_6"
        Me.LbSet_6.Size = New System.Drawing.Size(19, 13)
        Me.LbSet_6.TabIndex = 6
        Me.LbSet_6.Text = "22"
        '
        'LbSet_5
        '
        Me.LbSet_5.AutoSize = True
        Me.LbSet_5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbSet_5.Location = New System.Drawing.Point(250, 48)
        Me.LbSet_5.Name = "LbSet_5"
        Me.LbSet_5.Size = New System.Drawing.Size(19, 13)
        Me.LbSet_5.TabIndex = 5
        Me.LbSet_5.Text = "22"
        '
        'LbSet_4
        '
        Me.LbSet_4.AutoSize = True
        Me.LbSet_4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbSet_4.Location = New System.Drawing.Point(250, 26)
        Me.LbSet_4.Name = "LbSet_4"
        Me.LbSet_4.Size = New System.Drawing.Size(19, 13)
        Me.LbSet_4.TabIndex = 4
        Me.LbSet_4.Text = "22"
        '
        'LbSet_3
        '
        Me.LbSet_3.AutoSize = True
        Me.LbSet_3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbSet_3.Location = New System.Drawing.Point(225, 48)
        Me.LbSet_3.Name = "LbSet_3"
        Me.LbSet_3.Size = New System.Drawing.Size(19, 13)
        Me.LbSet_3.TabIndex = 3
        Me.LbSet_3.Text = "22"
        '
        'LbSet_2
        '
        Me.LbSet_2.AutoSize = True
        Me.LbSet_2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbSet_2.Location = New System.Drawing.Point(225, 26)
        Me.LbSet_2.Name = "LbSet_2"
        Me.LbSet_2.Size = New System.Drawing.Size(19, 13)
        Me.LbSet_2.TabIndex = 2
        Me.LbSet_2.Text = "22"
        '
        'LbSet_1
        '
        Me.LbSet_1.AutoSize = True
        Me.LbSet_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbSet_1.Location = New System.Drawing.Point(200, 48)
        Me.LbSet_1.Name = "LbSet_1"
        Me.LbSet_1.Size = New System.Drawing.Size(19, 13)
        Me.LbSet_1.TabIndex = 1
        Me.LbSet_1.Text = "22"
        '
        'LbSet_0
        '
        Me.LbSet_0.AutoSize = True
        Me.LbSet_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbSet_0.Location = New System.Drawing.Point(200, 26)
        Me.LbSet_0.Name = "LbSet_0"
        Me.LbSet_0.Size = New System.Drawing.Size(19, 13)
        Me.LbSet_0.TabIndex = 0
        Me.LbSet_0.Text = "22"
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.CmdGenerar)
        Me.Frame5.Location = New System.Drawing.Point(569, 431)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(187, 70)
        Me.Frame5.TabIndex = 7
        Me.Frame5.TabStop = False
        '
        'CmdGenerar
        '
        Me.CmdGenerar.Location = New System.Drawing.Point(23, 28)
        Me.CmdGenerar.Name = "CmdGenerar"
        Me.CmdGenerar.Size = New System.Drawing.Size(137, 20)
        Me.CmdGenerar.TabIndex = 0
        Me.CmdGenerar.Text = "Button1"
        Me.CmdGenerar.UseVisualStyleBackColor = True
        '
        'LbDirCopia
        '
        Me.LbDirCopia.AutoSize = True
        Me.LbDirCopia.Location = New System.Drawing.Point(536, 35)
        Me.LbDirCopia.Name = "LbDirCopia"
        Me.LbDirCopia.Size = New System.Drawing.Size(39, 13)
        Me.LbDirCopia.TabIndex = 8
        Me.LbDirCopia.Text = "Label1"
        '
        'LbMsg
        '
        Me.LbMsg.AutoSize = True
        Me.LbMsg.ForeColor = System.Drawing.Color.Maroon
        Me.LbMsg.Location = New System.Drawing.Point(230, 35)
        Me.LbMsg.Name = "LbMsg"
        Me.LbMsg.Size = New System.Drawing.Size(39, 13)
        Me.LbMsg.TabIndex = 9
        Me.LbMsg.Text = "Label1"
        '
        'LbEstado
        '
        Me.LbEstado.AutoSize = True
        Me.LbEstado.Location = New System.Drawing.Point(12, 35)
        Me.LbEstado.Name = "LbEstado"
        Me.LbEstado.Size = New System.Drawing.Size(39, 13)
        Me.LbEstado.TabIndex = 10
        Me.LbEstado.Text = "Label1"
        '
        'LbEnvio
        '
        Me.LbEnvio.AutoSize = True
        Me.LbEnvio.ForeColor = System.Drawing.Color.Maroon
        Me.LbEnvio.Location = New System.Drawing.Point(543, 210)
        Me.LbEnvio.Name = "LbEnvio"
        Me.LbEnvio.Size = New System.Drawing.Size(39, 13)
        Me.LbEnvio.TabIndex = 11
        Me.LbEnvio.Text = "Label1"
        '
        'LabelTipoPartido
        '
        Me.LabelTipoPartido.AutoSize = True
        Me.LabelTipoPartido.ForeColor = System.Drawing.Color.Maroon
        Me.LabelTipoPartido.Location = New System.Drawing.Point(543, 258)
        Me.LabelTipoPartido.Name = "LabelTipoPartido"
        Me.LabelTipoPartido.Size = New System.Drawing.Size(39, 13)
        Me.LabelTipoPartido.TabIndex = 12
        Me.LabelTipoPartido.Text = "Label1"
        '
        'FrmPartido
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(782, 527)
        Me.ControlBox = False
        Me.Controls.Add(Me.LabelTipoPartido)
        Me.Controls.Add(Me.LbEnvio)
        Me.Controls.Add(Me.LbEstado)
        Me.Controls.Add(Me.LbMsg)
        Me.Controls.Add(Me.LbDirCopia)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmPartido"
        Me.ShowInTaskbar = False
        Me.Text = "FrmPartido"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame6.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MnFuncion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnInicio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnFinSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnSuspender As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnDetener As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnSalir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnOperaciones As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnCambiarNb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnOrSaque As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnCorregir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnTipoPista As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnViento As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnTemPista As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnTAtm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnRotar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnEliminarJg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnConfiguracion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnOnline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnVerLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnCambiarEstado As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnDiferido As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents LstJugadores_1 As System.Windows.Forms.ListBox
    Friend WithEvents LstJugadores_0 As System.Windows.Forms.ListBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents LbMal As System.Windows.Forms.Label
    Friend WithEvents LbOk As System.Windows.Forms.Label
    Friend WithEvents LbTime As System.Windows.Forms.Label
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents Btn6 As System.Windows.Forms.Button
    Friend WithEvents Btn5 As System.Windows.Forms.Button
    Friend WithEvents Btn4 As System.Windows.Forms.Button
    Friend WithEvents Btn3 As System.Windows.Forms.Button
    Friend WithEvents Btn2 As System.Windows.Forms.Button
    Friend WithEvents Btn1 As System.Windows.Forms.Button
    Friend WithEvents Btn8 As System.Windows.Forms.Button
    Friend WithEvents Btn7 As System.Windows.Forms.Button
    Friend WithEvents Frame6 As System.Windows.Forms.GroupBox
    Friend WithEvents CmdInit As System.Windows.Forms.Button
    Friend WithEvents LbSaque As System.Windows.Forms.Label
    Friend WithEvents LbTipoJuego As System.Windows.Forms.Label
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents LbSet_0 As System.Windows.Forms.Label
    Friend WithEvents LbSet_3 As System.Windows.Forms.Label
    Friend WithEvents LbSet_2 As System.Windows.Forms.Label
    Friend WithEvents LbSet_1 As System.Windows.Forms.Label
    Friend WithEvents LbSet_9 As System.Windows.Forms.Label
    Friend WithEvents LbSet_8 As System.Windows.Forms.Label
    Friend WithEvents LbSet_7 As System.Windows.Forms.Label
    Friend WithEvents LbSet_6 As System.Windows.Forms.Label
    Friend WithEvents LbSet_5 As System.Windows.Forms.Label
    Friend WithEvents LbSet_4 As System.Windows.Forms.Label
    Friend WithEvents LbJugador_1 As System.Windows.Forms.Label
    Friend WithEvents LbJugador_0 As System.Windows.Forms.Label
    Friend WithEvents LbJuego_1 As System.Windows.Forms.Label
    Friend WithEvents LbJuego_0 As System.Windows.Forms.Label
    Friend WithEvents LbDur_4 As System.Windows.Forms.Label
    Friend WithEvents LbDur_3 As System.Windows.Forms.Label
    Friend WithEvents LbDur_2 As System.Windows.Forms.Label
    Friend WithEvents LbDur_1 As System.Windows.Forms.Label
    Friend WithEvents LbDur_0 As System.Windows.Forms.Label
    Friend WithEvents LbTDur As System.Windows.Forms.Label
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents CmdGenerar As System.Windows.Forms.Button
    Friend WithEvents LbDirCopia As System.Windows.Forms.Label
    Friend WithEvents LbMsg As System.Windows.Forms.Label
    Friend WithEvents LbEstado As System.Windows.Forms.Label
    Friend WithEvents LbEnvio As System.Windows.Forms.Label
    Friend WithEvents MnXML As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnClf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnSets As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LbLado As System.Windows.Forms.Label
    Friend WithEvents CorregirEstadisticasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnTiebreak As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnTipoPartido As ToolStripMenuItem
    Friend WithEvents LabelTipoPartido As Label
End Class

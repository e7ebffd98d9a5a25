Partial Class FrmResultadosStats
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbDep = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbMod = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbPru = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbFas = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CbSerie = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cbEstado = New System.Windows.Forms.ComboBox()
        Me.FrameRes1 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cbPais = New System.Windows.Forms.ComboBox()
        Me.lbLOC = New System.Windows.Forms.Label()
        Me.cbD = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cbMedalla = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TxtPto = New System.Windows.Forms.TextBox()
        Me.Resultado = New System.Windows.Forms.Label()
        Me.txtMarca = New System.Windows.Forms.TextBox()
        Me.TxtIdMedallaLoc = New System.Windows.Forms.TextBox()
        Me.BtnAnadir1 = New System.Windows.Forms.Button()
        Me.BtnModificar1 = New System.Windows.Forms.Button()
        Me.BtnEliminar1 = New System.Windows.Forms.Button()
        Me.Cancelar1 = New System.Windows.Forms.Button()
        Me.FrameRes2 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cbPaisG = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cbG = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cbMedallaG = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbPaisP = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CbP = New System.Windows.Forms.ComboBox()
        Me.cbMedallaP = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cbTipoResultado = New System.Windows.Forms.ComboBox()
        Me.TxtResult = New System.Windows.Forms.TextBox()
        Me.TxtIdMedallaVis = New System.Windows.Forms.TextBox()
        Me.BtnAnadir2 = New System.Windows.Forms.Button()
        Me.btnModificar2 = New System.Windows.Forms.Button()
        Me.btnEliminar2 = New System.Windows.Forms.Button()
        Me.btnCancelar2 = New System.Windows.Forms.Button()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnCopyPaste = New System.Windows.Forms.Button()
        Me.BtnDeportista = New System.Windows.Forms.Button()
        Me.btnXml = New System.Windows.Forms.Button()
        Me.BtnBorrar = New System.Windows.Forms.Button()
        Me.TxtidResultado = New System.Windows.Forms.TextBox()
        Me.Frame1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.FrameRes1.SuspendLayout()
        Me.FrameRes2.SuspendLayout()
        Me.Frame3.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.cbDep)
        Me.Frame1.Controls.Add(Me.Label5)
        Me.Frame1.Controls.Add(Me.cbMod)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.cbPru)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.cbFas)
        Me.Frame1.Controls.Add(Me.Label6)
        Me.Frame1.Controls.Add(Me.CbSerie)
        Me.Frame1.Controls.Add(Me.GroupBox1)
        Me.Frame1.Location = New System.Drawing.Point(10, 5)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(980, 110)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Evento"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Deporte"
        '
        'cbDep
        '
        Me.cbDep.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDep.FormattingEnabled = True
        Me.cbDep.Location = New System.Drawing.Point(10, 36)
        Me.cbDep.Name = "cbDep"
        Me.cbDep.Size = New System.Drawing.Size(230, 21)
        Me.cbDep.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(250, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Modalidad"
        '
        'cbMod
        '
        Me.cbMod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMod.FormattingEnabled = True
        Me.cbMod.Location = New System.Drawing.Point(250, 36)
        Me.cbMod.Name = "cbMod"
        Me.cbMod.Size = New System.Drawing.Size(150, 21)
        Me.cbMod.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(410, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Prueba"
        '
        'cbPru
        '
        Me.cbPru.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPru.FormattingEnabled = True
        Me.cbPru.Location = New System.Drawing.Point(410, 36)
        Me.cbPru.Name = "cbPru"
        Me.cbPru.Size = New System.Drawing.Size(300, 21)
        Me.cbPru.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 62)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Fase"
        '
        'cbFas
        '
        Me.cbFas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFas.FormattingEnabled = True
        Me.cbFas.Location = New System.Drawing.Point(10, 78)
        Me.cbFas.Name = "cbFas"
        Me.cbFas.Size = New System.Drawing.Size(300, 21)
        Me.cbFas.TabIndex = 7
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(320, 62)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Serie/Grupo"
        '
        'CbSerie
        '
        Me.CbSerie.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbSerie.FormattingEnabled = True
        Me.CbSerie.Location = New System.Drawing.Point(320, 78)
        Me.CbSerie.Name = "CbSerie"
        Me.CbSerie.Size = New System.Drawing.Size(240, 21)
        Me.CbSerie.TabIndex = 9
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.cbEstado)
        Me.GroupBox1.Location = New System.Drawing.Point(720, 14)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(250, 88)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Estado"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(10, 20)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 13)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Estado"
        '
        'cbEstado
        '
        Me.cbEstado.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEstado.FormattingEnabled = True
        Me.cbEstado.Location = New System.Drawing.Point(10, 38)
        Me.cbEstado.Name = "cbEstado"
        Me.cbEstado.Size = New System.Drawing.Size(230, 21)
        Me.cbEstado.TabIndex = 1
        '
        'FrameRes1
        '
        Me.FrameRes1.Controls.Add(Me.Label13)
        Me.FrameRes1.Controls.Add(Me.cbPais)
        Me.FrameRes1.Controls.Add(Me.lbLOC)
        Me.FrameRes1.Controls.Add(Me.cbD)
        Me.FrameRes1.Controls.Add(Me.Label9)
        Me.FrameRes1.Controls.Add(Me.cbMedalla)
        Me.FrameRes1.Controls.Add(Me.Label10)
        Me.FrameRes1.Controls.Add(Me.TxtPto)
        Me.FrameRes1.Controls.Add(Me.Resultado)
        Me.FrameRes1.Controls.Add(Me.txtMarca)
        Me.FrameRes1.Controls.Add(Me.TxtIdMedallaLoc)
        Me.FrameRes1.Controls.Add(Me.BtnAnadir1)
        Me.FrameRes1.Controls.Add(Me.BtnModificar1)
        Me.FrameRes1.Controls.Add(Me.BtnEliminar1)
        Me.FrameRes1.Controls.Add(Me.Cancelar1)
        Me.FrameRes1.Location = New System.Drawing.Point(10, 120)
        Me.FrameRes1.Name = "FrameRes1"
        Me.FrameRes1.Size = New System.Drawing.Size(980, 140)
        Me.FrameRes1.TabIndex = 1
        Me.FrameRes1.TabStop = False
        Me.FrameRes1.Text = "Resultado"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 20)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(29, 13)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "País"
        '
        'cbPais
        '
        Me.cbPais.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPais.FormattingEnabled = True
        Me.cbPais.Location = New System.Drawing.Point(10, 36)
        Me.cbPais.Name = "cbPais"
        Me.cbPais.Size = New System.Drawing.Size(200, 21)
        Me.cbPais.TabIndex = 1
        '
        'lbLOC
        '
        Me.lbLOC.AutoSize = True
        Me.lbLOC.Location = New System.Drawing.Point(220, 20)
        Me.lbLOC.Name = "lbLOC"
        Me.lbLOC.Size = New System.Drawing.Size(58, 13)
        Me.lbLOC.TabIndex = 2
        Me.lbLOC.Text = "Deportista"
        '
        'cbD
        '
        Me.cbD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbD.FormattingEnabled = True
        Me.cbD.Location = New System.Drawing.Point(220, 36)
        Me.cbD.Name = "cbD"
        Me.cbD.Size = New System.Drawing.Size(300, 21)
        Me.cbD.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(530, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(42, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Medalla"
        '
        'cbMedalla
        '
        Me.cbMedalla.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMedalla.FormattingEnabled = True
        Me.cbMedalla.Location = New System.Drawing.Point(530, 36)
        Me.cbMedalla.Name = "cbMedalla"
        Me.cbMedalla.Size = New System.Drawing.Size(150, 21)
        Me.cbMedalla.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(10, 66)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(40, 13)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Puesto"
        '
        'TxtPto
        '
        Me.TxtPto.Location = New System.Drawing.Point(10, 82)
        Me.TxtPto.Name = "TxtPto"
        Me.TxtPto.Size = New System.Drawing.Size(60, 20)
        Me.TxtPto.TabIndex = 7
        '
        'Resultado
        '
        Me.Resultado.AutoSize = True
        Me.Resultado.Location = New System.Drawing.Point(80, 66)
        Me.Resultado.Name = "Resultado"
        Me.Resultado.Size = New System.Drawing.Size(55, 13)
        Me.Resultado.TabIndex = 8
        Me.Resultado.Text = "Resultado"
        '
        'txtMarca
        '
        Me.txtMarca.Location = New System.Drawing.Point(80, 82)
        Me.txtMarca.Name = "txtMarca"
        Me.txtMarca.Size = New System.Drawing.Size(200, 20)
        Me.txtMarca.TabIndex = 9
        '
        'TxtIdMedallaLoc
        '
        Me.TxtIdMedallaLoc.Location = New System.Drawing.Point(290, 82)
        Me.TxtIdMedallaLoc.Name = "TxtIdMedallaLoc"
        Me.TxtIdMedallaLoc.Size = New System.Drawing.Size(60, 20)
        Me.TxtIdMedallaLoc.TabIndex = 10
        '
        'BtnAnadir1
        '
        Me.BtnAnadir1.Location = New System.Drawing.Point(690, 30)
        Me.BtnAnadir1.Name = "BtnAnadir1"
        Me.BtnAnadir1.Size = New System.Drawing.Size(130, 30)
        Me.BtnAnadir1.TabIndex = 11
        Me.BtnAnadir1.Text = "Añadir"
        Me.BtnAnadir1.UseVisualStyleBackColor = True
        '
        'BtnModificar1
        '
        Me.BtnModificar1.Location = New System.Drawing.Point(690, 30)
        Me.BtnModificar1.Name = "BtnModificar1"
        Me.BtnModificar1.Size = New System.Drawing.Size(130, 30)
        Me.BtnModificar1.TabIndex = 12
        Me.BtnModificar1.Text = "Modificar"
        Me.BtnModificar1.UseVisualStyleBackColor = True
        '
        'BtnEliminar1
        '
        Me.BtnEliminar1.Location = New System.Drawing.Point(830, 30)
        Me.BtnEliminar1.Name = "BtnEliminar1"
        Me.BtnEliminar1.Size = New System.Drawing.Size(130, 30)
        Me.BtnEliminar1.TabIndex = 13
        Me.BtnEliminar1.Text = "Eliminar"
        Me.BtnEliminar1.UseVisualStyleBackColor = True
        '
        'Cancelar1
        '
        Me.Cancelar1.Location = New System.Drawing.Point(830, 72)
        Me.Cancelar1.Name = "Cancelar1"
        Me.Cancelar1.Size = New System.Drawing.Size(130, 30)
        Me.Cancelar1.TabIndex = 14
        Me.Cancelar1.Text = "Cancelar"
        Me.Cancelar1.UseVisualStyleBackColor = True
        '
        'FrameRes2
        '
        Me.FrameRes2.Controls.Add(Me.Label12)
        Me.FrameRes2.Controls.Add(Me.cbPaisG)
        Me.FrameRes2.Controls.Add(Me.Label11)
        Me.FrameRes2.Controls.Add(Me.cbG)
        Me.FrameRes2.Controls.Add(Me.Label8)
        Me.FrameRes2.Controls.Add(Me.cbMedallaG)
        Me.FrameRes2.Controls.Add(Me.Label3)
        Me.FrameRes2.Controls.Add(Me.cbPaisP)
        Me.FrameRes2.Controls.Add(Me.Label7)
        Me.FrameRes2.Controls.Add(Me.CbP)
        Me.FrameRes2.Controls.Add(Me.cbMedallaP)
        Me.FrameRes2.Controls.Add(Me.Label15)
        Me.FrameRes2.Controls.Add(Me.cbTipoResultado)
        Me.FrameRes2.Controls.Add(Me.TxtResult)
        Me.FrameRes2.Controls.Add(Me.TxtIdMedallaVis)
        Me.FrameRes2.Controls.Add(Me.BtnAnadir2)
        Me.FrameRes2.Controls.Add(Me.btnModificar2)
        Me.FrameRes2.Controls.Add(Me.btnEliminar2)
        Me.FrameRes2.Controls.Add(Me.btnCancelar2)
        Me.FrameRes2.Location = New System.Drawing.Point(10, 120)
        Me.FrameRes2.Name = "FrameRes2"
        Me.FrameRes2.Size = New System.Drawing.Size(980, 140)
        Me.FrameRes2.TabIndex = 2
        Me.FrameRes2.TabStop = False
        Me.FrameRes2.Text = "Resultado enfrentamiento"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(10, 16)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(47, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "País G."
        '
        'cbPaisG
        '
        Me.cbPaisG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPaisG.FormattingEnabled = True
        Me.cbPaisG.Location = New System.Drawing.Point(10, 32)
        Me.cbPaisG.Name = "cbPaisG"
        Me.cbPaisG.Size = New System.Drawing.Size(180, 21)
        Me.cbPaisG.TabIndex = 1
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(200, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(46, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Ganador"
        '
        'cbG
        '
        Me.cbG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbG.FormattingEnabled = True
        Me.cbG.Location = New System.Drawing.Point(200, 32)
        Me.cbG.Name = "cbG"
        Me.cbG.Size = New System.Drawing.Size(260, 21)
        Me.cbG.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(470, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(63, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Medalla G."
        '
        'cbMedallaG
        '
        Me.cbMedallaG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMedallaG.FormattingEnabled = True
        Me.cbMedallaG.Location = New System.Drawing.Point(470, 32)
        Me.cbMedallaG.Name = "cbMedallaG"
        Me.cbMedallaG.Size = New System.Drawing.Size(130, 21)
        Me.cbMedallaG.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "País P."
        '
        'cbPaisP
        '
        Me.cbPaisP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPaisP.FormattingEnabled = True
        Me.cbPaisP.Location = New System.Drawing.Point(10, 76)
        Me.cbPaisP.Name = "cbPaisP"
        Me.cbPaisP.Size = New System.Drawing.Size(180, 21)
        Me.cbPaisP.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(200, 60)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Perdedor"
        '
        'CbP
        '
        Me.CbP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbP.FormattingEnabled = True
        Me.CbP.Location = New System.Drawing.Point(200, 76)
        Me.CbP.Name = "CbP"
        Me.CbP.Size = New System.Drawing.Size(260, 21)
        Me.CbP.TabIndex = 9
        '
        'cbMedallaP
        '
        Me.cbMedallaP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMedallaP.FormattingEnabled = True
        Me.cbMedallaP.Location = New System.Drawing.Point(470, 76)
        Me.cbMedallaP.Name = "cbMedallaP"
        Me.cbMedallaP.Size = New System.Drawing.Size(130, 21)
        Me.cbMedallaP.TabIndex = 10
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(10, 104)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(80, 13)
        Me.Label15.TabIndex = 11
        Me.Label15.Text = "Tipo resultado"
        '
        'cbTipoResultado
        '
        Me.cbTipoResultado.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTipoResultado.FormattingEnabled = True
        Me.cbTipoResultado.Location = New System.Drawing.Point(10, 116)
        Me.cbTipoResultado.Name = "cbTipoResultado"
        Me.cbTipoResultado.Size = New System.Drawing.Size(180, 21)
        Me.cbTipoResultado.TabIndex = 12
        '
        'TxtResult
        '
        Me.TxtResult.Location = New System.Drawing.Point(200, 116)
        Me.TxtResult.Name = "TxtResult"
        Me.TxtResult.Size = New System.Drawing.Size(260, 20)
        Me.TxtResult.TabIndex = 13
        '
        'TxtIdMedallaVis
        '
        Me.TxtIdMedallaVis.Location = New System.Drawing.Point(470, 116)
        Me.TxtIdMedallaVis.Name = "TxtIdMedallaVis"
        Me.TxtIdMedallaVis.Size = New System.Drawing.Size(60, 20)
        Me.TxtIdMedallaVis.TabIndex = 14
        Me.TxtIdMedallaVis.Visible = False
        '
        'BtnAnadir2
        '
        Me.BtnAnadir2.Location = New System.Drawing.Point(690, 30)
        Me.BtnAnadir2.Name = "BtnAnadir2"
        Me.BtnAnadir2.Size = New System.Drawing.Size(130, 30)
        Me.BtnAnadir2.TabIndex = 15
        Me.BtnAnadir2.Text = "Añadir"
        Me.BtnAnadir2.UseVisualStyleBackColor = True
        '
        'btnModificar2
        '
        Me.btnModificar2.Location = New System.Drawing.Point(690, 30)
        Me.btnModificar2.Name = "btnModificar2"
        Me.btnModificar2.Size = New System.Drawing.Size(130, 30)
        Me.btnModificar2.TabIndex = 16
        Me.btnModificar2.Text = "Modificar"
        Me.btnModificar2.UseVisualStyleBackColor = True
        '
        'btnEliminar2
        '
        Me.btnEliminar2.Location = New System.Drawing.Point(830, 30)
        Me.btnEliminar2.Name = "btnEliminar2"
        Me.btnEliminar2.Size = New System.Drawing.Size(130, 30)
        Me.btnEliminar2.TabIndex = 17
        Me.btnEliminar2.Text = "Eliminar"
        Me.btnEliminar2.UseVisualStyleBackColor = True
        '
        'btnCancelar2
        '
        Me.btnCancelar2.Location = New System.Drawing.Point(830, 72)
        Me.btnCancelar2.Name = "btnCancelar2"
        Me.btnCancelar2.Size = New System.Drawing.Size(130, 30)
        Me.btnCancelar2.TabIndex = 18
        Me.btnCancelar2.Text = "Cancelar"
        Me.btnCancelar2.UseVisualStyleBackColor = True
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.DG1)
        Me.Frame3.Location = New System.Drawing.Point(10, 265)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(980, 350)
        Me.Frame3.TabIndex = 3
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Resultados"
        '
        'DG1
        '
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(10, 18)
        Me.DG1.Name = "DG1"
        Me.DG1.Size = New System.Drawing.Size(960, 322)
        Me.DG1.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.Button1)
        Me.Frame2.Controls.Add(Me.btnCopyPaste)
        Me.Frame2.Controls.Add(Me.BtnDeportista)
        Me.Frame2.Controls.Add(Me.btnXml)
        Me.Frame2.Controls.Add(Me.BtnBorrar)
        Me.Frame2.Controls.Add(Me.TxtidResultado)
        Me.Frame2.Location = New System.Drawing.Point(10, 620)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(980, 55)
        Me.Frame2.TabIndex = 4
        Me.Frame2.TabStop = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(10, 15)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(170, 30)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Descargar de Stats"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btnCopyPaste
        '
        Me.btnCopyPaste.Location = New System.Drawing.Point(190, 15)
        Me.btnCopyPaste.Name = "btnCopyPaste"
        Me.btnCopyPaste.Size = New System.Drawing.Size(170, 30)
        Me.btnCopyPaste.TabIndex = 1
        Me.btnCopyPaste.Text = "Pegar lista"
        Me.btnCopyPaste.UseVisualStyleBackColor = True
        '
        'BtnDeportista
        '
        Me.BtnDeportista.Location = New System.Drawing.Point(370, 15)
        Me.BtnDeportista.Name = "BtnDeportista"
        Me.BtnDeportista.Size = New System.Drawing.Size(170, 30)
        Me.BtnDeportista.TabIndex = 2
        Me.BtnDeportista.Text = "Deportistas"
        Me.BtnDeportista.UseVisualStyleBackColor = True
        '
        'btnXml
        '
        Me.btnXml.Location = New System.Drawing.Point(550, 15)
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(170, 30)
        Me.btnXml.TabIndex = 3
        Me.btnXml.Text = "Generar XML"
        Me.btnXml.UseVisualStyleBackColor = True
        '
        'BtnBorrar
        '
        Me.BtnBorrar.Location = New System.Drawing.Point(730, 15)
        Me.BtnBorrar.Name = "BtnBorrar"
        Me.BtnBorrar.Size = New System.Drawing.Size(170, 30)
        Me.BtnBorrar.TabIndex = 4
        Me.BtnBorrar.Text = "Borrar resultados"
        Me.BtnBorrar.UseVisualStyleBackColor = True
        '
        'TxtidResultado
        '
        Me.TxtidResultado.Location = New System.Drawing.Point(910, 20)
        Me.TxtidResultado.Name = "TxtidResultado"
        Me.TxtidResultado.Size = New System.Drawing.Size(60, 20)
        Me.TxtidResultado.TabIndex = 5
        Me.TxtidResultado.Visible = False
        '
        'FrmResultadosStats
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 685)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.FrameRes2)
        Me.Controls.Add(Me.FrameRes1)
        Me.Controls.Add(Me.Frame1)
        Me.Name = "FrmResultadosStats"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "RESULTADOS"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.FrameRes1.ResumeLayout(False)
        Me.FrameRes1.PerformLayout()
        Me.FrameRes2.ResumeLayout(False)
        Me.FrameRes2.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents FrameRes1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cbMedalla As System.Windows.Forms.ComboBox
    Friend WithEvents lbLOC As System.Windows.Forms.Label
    Friend WithEvents cbD As System.Windows.Forms.ComboBox
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CbSerie As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbFas As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbPru As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbMod As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbDep As System.Windows.Forms.ComboBox
    Friend WithEvents Resultado As System.Windows.Forms.Label
    Friend WithEvents txtMarca As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TxtPto As System.Windows.Forms.TextBox
    Friend WithEvents BtnEliminar1 As System.Windows.Forms.Button
    Friend WithEvents BtnModificar1 As System.Windows.Forms.Button
    Friend WithEvents BtnAnadir1 As System.Windows.Forms.Button
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cbPais As System.Windows.Forms.ComboBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtidResultado As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btnCopyPaste As System.Windows.Forms.Button
    Friend WithEvents btnXml As System.Windows.Forms.Button
    Friend WithEvents BtnDeportista As System.Windows.Forms.Button
    Friend WithEvents FrameRes2 As System.Windows.Forms.GroupBox
    Friend WithEvents cbPaisP As System.Windows.Forms.ComboBox
    Friend WithEvents cbPaisG As System.Windows.Forms.ComboBox
    Friend WithEvents btnEliminar2 As System.Windows.Forms.Button
    Friend WithEvents btnModificar2 As System.Windows.Forms.Button
    Friend WithEvents BtnAnadir2 As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbMedallaP As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CbP As System.Windows.Forms.ComboBox
    Friend WithEvents TxtResult As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cbMedallaG As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cbG As System.Windows.Forms.ComboBox
    Friend WithEvents TxtIdMedallaLoc As System.Windows.Forms.TextBox
    Friend WithEvents TxtIdMedallaVis As System.Windows.Forms.TextBox
    Friend WithEvents btnCancelar2 As System.Windows.Forms.Button
    Friend WithEvents Cancelar1 As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cbEstado As System.Windows.Forms.ComboBox
    Friend WithEvents BtnBorrar As System.Windows.Forms.Button
    Friend WithEvents cbTipoResultado As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
End Class

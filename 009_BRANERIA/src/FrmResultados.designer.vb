Partial Class FrmResultados
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cbPru = New System.Windows.Forms.ComboBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cbDep = New System.Windows.Forms.ComboBox()
        Me.FrameGanador = New System.Windows.Forms.GroupBox()
        Me.FrameGeneral = New System.Windows.Forms.GroupBox()
        Me.BtnGeneral = New System.Windows.Forms.Button()
        Me.ChkSuma = New System.Windows.Forms.CheckBox()
        Me.FrameResultado = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtPun = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtRES = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtOBS = New System.Windows.Forms.TextBox()
        Me.cbTipoRes = New System.Windows.Forms.ComboBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cbClfLOC = New System.Windows.Forms.ComboBox()
        Me.lbLOC = New System.Windows.Forms.Label()
        Me.cbLOC = New System.Windows.Forms.ComboBox()
        Me.FramePerdedor = New System.Windows.Forms.GroupBox()
        Me.cbClfVIS = New System.Windows.Forms.ComboBox()
        Me.lbVIS = New System.Windows.Forms.Label()
        Me.cbVIS = New System.Windows.Forms.ComboBox()
        Me.BtnDeportista = New System.Windows.Forms.Button()
        Me.btnCopyPaste = New System.Windows.Forms.Button()
        Me.btnAyuda = New System.Windows.Forms.Button()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnXml = New System.Windows.Forms.Button()
        Me.txtPTO = New System.Windows.Forms.TextBox()
        Me.lbPTO = New System.Windows.Forms.Label()
        Me.btnEliminar = New System.Windows.Forms.Button()
        Me.btnModificar = New System.Windows.Forms.Button()
        Me.btnAñadir = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.BtnTodosResultados = New System.Windows.Forms.Button()
        Me.btnMAY = New System.Windows.Forms.Button()
        Me.btnMEN = New System.Windows.Forms.Button()
        Me.btnActualizar = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.cbNroFinal = New System.Windows.Forms.ComboBox()
        Me.cbFas = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.cbMod = New System.Windows.Forms.ComboBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.cbSubPru = New System.Windows.Forms.ComboBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.TxtTexto = New System.Windows.Forms.TextBox()
        Me.CbSerie = New System.Windows.Forms.ComboBox()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.FrameGanador.SuspendLayout()
        Me.FrameGeneral.SuspendLayout()
        Me.FrameResultado.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.FramePerdedor.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cbPru)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(252, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(167, 54)
        Me.GroupBox2.TabIndex = 22
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Prueba"
        '
        'cbPru
        '
        Me.cbPru.Enabled = False
        Me.cbPru.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPru.FormattingEnabled = True
        Me.cbPru.ItemHeight = 15
        Me.cbPru.Location = New System.Drawing.Point(6, 21)
        Me.cbPru.MaxDropDownItems = 30
        Me.cbPru.Name = "cbPru"
        Me.cbPru.Size = New System.Drawing.Size(152, 23)
        Me.cbPru.TabIndex = 15
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cbDep)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(6, 2)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(126, 54)
        Me.GroupBox5.TabIndex = 21
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Deporte"
        '
        'cbDep
        '
        Me.cbDep.Enabled = False
        Me.cbDep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDep.FormattingEnabled = True
        Me.cbDep.ItemHeight = 15
        Me.cbDep.Location = New System.Drawing.Point(6, 21)
        Me.cbDep.MaxDropDownItems = 30
        Me.cbDep.Name = "cbDep"
        Me.cbDep.Size = New System.Drawing.Size(110, 23)
        Me.cbDep.TabIndex = 15
        '
        'FrameGanador
        '
        Me.FrameGanador.Controls.Add(Me.FrameGeneral)
        Me.FrameGanador.Controls.Add(Me.FrameResultado)
        Me.FrameGanador.Controls.Add(Me.GroupBox10)
        Me.FrameGanador.Controls.Add(Me.FramePerdedor)
        Me.FrameGanador.Controls.Add(Me.BtnDeportista)
        Me.FrameGanador.Controls.Add(Me.btnCopyPaste)
        Me.FrameGanador.Controls.Add(Me.btnAyuda)
        Me.FrameGanador.Controls.Add(Me.btnCancelar)
        Me.FrameGanador.Controls.Add(Me.btnXml)
        Me.FrameGanador.Controls.Add(Me.txtPTO)
        Me.FrameGanador.Controls.Add(Me.lbPTO)
        Me.FrameGanador.Controls.Add(Me.btnEliminar)
        Me.FrameGanador.Controls.Add(Me.btnModificar)
        Me.FrameGanador.Controls.Add(Me.btnAñadir)
        Me.FrameGanador.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameGanador.Location = New System.Drawing.Point(6, 53)
        Me.FrameGanador.Name = "FrameGanador"
        Me.FrameGanador.Size = New System.Drawing.Size(970, 231)
        Me.FrameGanador.TabIndex = 23
        Me.FrameGanador.TabStop = False
        '
        'FrameGeneral
        '
        Me.FrameGeneral.Controls.Add(Me.BtnGeneral)
        Me.FrameGeneral.Controls.Add(Me.ChkSuma)
        Me.FrameGeneral.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.FrameGeneral.Location = New System.Drawing.Point(77, 153)
        Me.FrameGeneral.Name = "FrameGeneral"
        Me.FrameGeneral.Size = New System.Drawing.Size(883, 43)
        Me.FrameGeneral.TabIndex = 60
        Me.FrameGeneral.TabStop = False
        Me.FrameGeneral.Text = "Clasificacion general de la prueba"
        '
        'BtnGeneral
        '
        Me.BtnGeneral.ForeColor = System.Drawing.SystemColors.Highlight
        Me.BtnGeneral.Location = New System.Drawing.Point(655, 10)
        Me.BtnGeneral.Name = "BtnGeneral"
        Me.BtnGeneral.Size = New System.Drawing.Size(213, 26)
        Me.BtnGeneral.TabIndex = 1
        Me.BtnGeneral.Text = "Editar Clasificación general"
        Me.BtnGeneral.UseVisualStyleBackColor = True
        '
        'ChkSuma
        '
        Me.ChkSuma.AutoSize = True
        Me.ChkSuma.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.ChkSuma.Location = New System.Drawing.Point(94, 18)
        Me.ChkSuma.Name = "ChkSuma"
        Me.ChkSuma.Size = New System.Drawing.Size(264, 19)
        Me.ChkSuma.TabIndex = 0
        Me.ChkSuma.Text = "Sumar puntos a clasificacion general"
        Me.ChkSuma.UseVisualStyleBackColor = True
        '
        'FrameResultado
        '
        Me.FrameResultado.Controls.Add(Me.Label7)
        Me.FrameResultado.Controls.Add(Me.Label11)
        Me.FrameResultado.Controls.Add(Me.txtPun)
        Me.FrameResultado.Controls.Add(Me.Label5)
        Me.FrameResultado.Controls.Add(Me.txtRES)
        Me.FrameResultado.Controls.Add(Me.Label3)
        Me.FrameResultado.Controls.Add(Me.txtOBS)
        Me.FrameResultado.Controls.Add(Me.cbTipoRes)
        Me.FrameResultado.Location = New System.Drawing.Point(628, 19)
        Me.FrameResultado.Name = "FrameResultado"
        Me.FrameResultado.Size = New System.Drawing.Size(332, 128)
        Me.FrameResultado.TabIndex = 59
        Me.FrameResultado.TabStop = False
        Me.FrameResultado.Text = "Datos Resultado"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(10, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(124, 15)
        Me.Label7.TabIndex = 58
        Me.Label7.Text = "Tipo de Resultado"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(213, 78)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(51, 15)
        Me.Label11.TabIndex = 57
        Me.Label11.Text = "Puntos"
        '
        'txtPun
        '
        Me.txtPun.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPun.Location = New System.Drawing.Point(214, 94)
        Me.txtPun.MaxLength = 50
        Me.txtPun.Name = "txtPun"
        Me.txtPun.Size = New System.Drawing.Size(103, 21)
        Me.txtPun.TabIndex = 56
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(213, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 15)
        Me.Label5.TabIndex = 54
        Me.Label5.Text = "Resultado"
        '
        'txtRES
        '
        Me.txtRES.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRES.Location = New System.Drawing.Point(212, 39)
        Me.txtRES.MaxLength = 50
        Me.txtRES.Name = "txtRES"
        Me.txtRES.Size = New System.Drawing.Size(105, 21)
        Me.txtRES.TabIndex = 53
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(10, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(101, 15)
        Me.Label3.TabIndex = 52
        Me.Label3.Text = "Observaciones"
        '
        'txtOBS
        '
        Me.txtOBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOBS.Location = New System.Drawing.Point(11, 95)
        Me.txtOBS.MaxLength = 50
        Me.txtOBS.Name = "txtOBS"
        Me.txtOBS.Size = New System.Drawing.Size(164, 21)
        Me.txtOBS.TabIndex = 51
        '
        'cbTipoRes
        '
        Me.cbTipoRes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTipoRes.FormattingEnabled = True
        Me.cbTipoRes.Location = New System.Drawing.Point(7, 39)
        Me.cbTipoRes.MaxDropDownItems = 30
        Me.cbTipoRes.Name = "cbTipoRes"
        Me.cbTipoRes.Size = New System.Drawing.Size(168, 23)
        Me.cbTipoRes.TabIndex = 50
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Label8)
        Me.GroupBox10.Controls.Add(Me.cbClfLOC)
        Me.GroupBox10.Controls.Add(Me.lbLOC)
        Me.GroupBox10.Controls.Add(Me.cbLOC)
        Me.GroupBox10.Location = New System.Drawing.Point(77, 9)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(497, 59)
        Me.GroupBox10.TabIndex = 58
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "GroupBox10"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(303, 11)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(172, 13)
        Me.Label8.TabIndex = 52
        Me.Label8.Text = "Medallas / Tipo Clasificación"
        '
        'cbClfLOC
        '
        Me.cbClfLOC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbClfLOC.FormattingEnabled = True
        Me.cbClfLOC.Location = New System.Drawing.Point(304, 26)
        Me.cbClfLOC.Name = "cbClfLOC"
        Me.cbClfLOC.Size = New System.Drawing.Size(171, 23)
        Me.cbClfLOC.TabIndex = 50
        '
        'lbLOC
        '
        Me.lbLOC.AutoSize = True
        Me.lbLOC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLOC.Location = New System.Drawing.Point(104, 10)
        Me.lbLOC.Name = "lbLOC"
        Me.lbLOC.Size = New System.Drawing.Size(55, 13)
        Me.lbLOC.TabIndex = 37
        Me.lbLOC.Text = "Ganador"
        '
        'cbLOC
        '
        Me.cbLOC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbLOC.FormattingEnabled = True
        Me.cbLOC.Location = New System.Drawing.Point(15, 26)
        Me.cbLOC.MaxDropDownItems = 30
        Me.cbLOC.Name = "cbLOC"
        Me.cbLOC.Size = New System.Drawing.Size(216, 23)
        Me.cbLOC.Sorted = True
        Me.cbLOC.TabIndex = 36
        '
        'FramePerdedor
        '
        Me.FramePerdedor.Controls.Add(Me.cbClfVIS)
        Me.FramePerdedor.Controls.Add(Me.lbVIS)
        Me.FramePerdedor.Controls.Add(Me.cbVIS)
        Me.FramePerdedor.Location = New System.Drawing.Point(77, 74)
        Me.FramePerdedor.Name = "FramePerdedor"
        Me.FramePerdedor.Size = New System.Drawing.Size(497, 73)
        Me.FramePerdedor.TabIndex = 57
        Me.FramePerdedor.TabStop = False
        Me.FramePerdedor.Text = "GroupBox9"
        '
        'cbClfVIS
        '
        Me.cbClfVIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbClfVIS.FormattingEnabled = True
        Me.cbClfVIS.Location = New System.Drawing.Point(304, 31)
        Me.cbClfVIS.Name = "cbClfVIS"
        Me.cbClfVIS.Size = New System.Drawing.Size(170, 23)
        Me.cbClfVIS.TabIndex = 39
        '
        'lbVIS
        '
        Me.lbVIS.AutoSize = True
        Me.lbVIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVIS.Location = New System.Drawing.Point(11, 15)
        Me.lbVIS.Name = "lbVIS"
        Me.lbVIS.Size = New System.Drawing.Size(58, 13)
        Me.lbVIS.TabIndex = 38
        Me.lbVIS.Text = "Perdedor"
        '
        'cbVIS
        '
        Me.cbVIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbVIS.FormattingEnabled = True
        Me.cbVIS.Location = New System.Drawing.Point(15, 31)
        Me.cbVIS.MaxDropDownItems = 30
        Me.cbVIS.Name = "cbVIS"
        Me.cbVIS.Size = New System.Drawing.Size(216, 23)
        Me.cbVIS.Sorted = True
        Me.cbVIS.TabIndex = 37
        '
        'BtnDeportista
        '
        Me.BtnDeportista.Location = New System.Drawing.Point(17, 202)
        Me.BtnDeportista.Name = "BtnDeportista"
        Me.BtnDeportista.Size = New System.Drawing.Size(170, 25)
        Me.BtnDeportista.TabIndex = 56
        Me.BtnDeportista.Text = "Añadir Deportista"
        Me.BtnDeportista.UseVisualStyleBackColor = True
        '
        'btnCopyPaste
        '
        Me.btnCopyPaste.Location = New System.Drawing.Point(251, 202)
        Me.btnCopyPaste.Name = "btnCopyPaste"
        Me.btnCopyPaste.Size = New System.Drawing.Size(120, 25)
        Me.btnCopyPaste.TabIndex = 47
        Me.btnCopyPaste.Text = "Copy-Paste"
        Me.btnCopyPaste.UseVisualStyleBackColor = True
        '
        'btnAyuda
        '
        Me.btnAyuda.Location = New System.Drawing.Point(590, 109)
        Me.btnAyuda.Name = "btnAyuda"
        Me.btnAyuda.Size = New System.Drawing.Size(23, 22)
        Me.btnAyuda.TabIndex = 43
        Me.btnAyuda.Text = "?"
        Me.btnAyuda.UseVisualStyleBackColor = True
        '
        'btnCancelar
        '
        Me.btnCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelar.Location = New System.Drawing.Point(533, 202)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(100, 25)
        Me.btnCancelar.TabIndex = 42
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnXml
        '
        Me.btnXml.BackColor = System.Drawing.Color.Coral
        Me.btnXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml.ForeColor = System.Drawing.Color.White
        Me.btnXml.Location = New System.Drawing.Point(381, 203)
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(100, 25)
        Me.btnXml.TabIndex = 27
        Me.btnXml.Text = "XML"
        Me.btnXml.UseVisualStyleBackColor = False
        '
        'txtPTO
        '
        Me.txtPTO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPTO.Location = New System.Drawing.Point(44, 35)
        Me.txtPTO.Name = "txtPTO"
        Me.txtPTO.Size = New System.Drawing.Size(27, 21)
        Me.txtPTO.TabIndex = 32
        '
        'lbPTO
        '
        Me.lbPTO.AutoSize = True
        Me.lbPTO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPTO.Location = New System.Drawing.Point(6, 33)
        Me.lbPTO.Name = "lbPTO"
        Me.lbPTO.Size = New System.Drawing.Size(32, 15)
        Me.lbPTO.TabIndex = 31
        Me.lbPTO.Text = "Pto."
        '
        'btnEliminar
        '
        Me.btnEliminar.Enabled = False
        Me.btnEliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminar.Location = New System.Drawing.Point(648, 202)
        Me.btnEliminar.Name = "btnEliminar"
        Me.btnEliminar.Size = New System.Drawing.Size(100, 25)
        Me.btnEliminar.TabIndex = 30
        Me.btnEliminar.Text = "Eliminar"
        Me.btnEliminar.UseVisualStyleBackColor = True
        '
        'btnModificar
        '
        Me.btnModificar.Enabled = False
        Me.btnModificar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificar.Location = New System.Drawing.Point(754, 202)
        Me.btnModificar.Name = "btnModificar"
        Me.btnModificar.Size = New System.Drawing.Size(100, 25)
        Me.btnModificar.TabIndex = 29
        Me.btnModificar.Text = "Modificar"
        Me.btnModificar.UseVisualStyleBackColor = True
        '
        'btnAñadir
        '
        Me.btnAñadir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAñadir.Location = New System.Drawing.Point(860, 202)
        Me.btnAñadir.Name = "btnAñadir"
        Me.btnAñadir.Size = New System.Drawing.Size(100, 25)
        Me.btnAñadir.TabIndex = 28
        Me.btnAñadir.Text = "Añadir"
        Me.btnAñadir.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.DG1)
        Me.GroupBox3.Controls.Add(Me.BtnTodosResultados)
        Me.GroupBox3.Controls.Add(Me.btnMAY)
        Me.GroupBox3.Controls.Add(Me.btnMEN)
        Me.GroupBox3.Controls.Add(Me.btnActualizar)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(6, 282)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(970, 349)
        Me.GroupBox3.TabIndex = 24
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Visible = False
        '
        'DG1
        '
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(0, 20)
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(962, 293)
        Me.DG1.TabIndex = 35
        '
        'BtnTodosResultados
        '
        Me.BtnTodosResultados.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BtnTodosResultados.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnTodosResultados.ForeColor = System.Drawing.Color.White
        Me.BtnTodosResultados.Location = New System.Drawing.Point(9, 320)
        Me.BtnTodosResultados.Name = "BtnTodosResultados"
        Me.BtnTodosResultados.Size = New System.Drawing.Size(178, 25)
        Me.BtnTodosResultados.TabIndex = 34
        Me.BtnTodosResultados.Text = "Xml Todos los resultados"
        Me.BtnTodosResultados.UseVisualStyleBackColor = False
        Me.BtnTodosResultados.Visible = False
        '
        'btnMAY
        '
        Me.btnMAY.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMAY.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnMAY.Location = New System.Drawing.Point(282, 320)
        Me.btnMAY.Name = "btnMAY"
        Me.btnMAY.Size = New System.Drawing.Size(186, 25)
        Me.btnMAY.TabIndex = 33
        Me.btnMAY.Text = "Odenar de mayor a menor"
        Me.btnMAY.UseVisualStyleBackColor = True
        '
        'btnMEN
        '
        Me.btnMEN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMEN.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnMEN.Location = New System.Drawing.Point(563, 319)
        Me.btnMEN.Name = "btnMEN"
        Me.btnMEN.Size = New System.Drawing.Size(201, 25)
        Me.btnMEN.TabIndex = 32
        Me.btnMEN.Text = "Ordenar de menor a mayor"
        Me.btnMEN.UseVisualStyleBackColor = True
        '
        'btnActualizar
        '
        Me.btnActualizar.Enabled = False
        Me.btnActualizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnActualizar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnActualizar.Location = New System.Drawing.Point(859, 319)
        Me.btnActualizar.Name = "btnActualizar"
        Me.btnActualizar.Size = New System.Drawing.Size(102, 25)
        Me.btnActualizar.TabIndex = 31
        Me.btnActualizar.Text = "Actualizar"
        Me.btnActualizar.UseVisualStyleBackColor = True
        Me.btnActualizar.Visible = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.cbNroFinal)
        Me.GroupBox6.Controls.Add(Me.cbFas)
        Me.GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(555, 2)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(204, 54)
        Me.GroupBox6.TabIndex = 26
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Fase"
        '
        'cbNroFinal
        '
        Me.cbNroFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbNroFinal.FormattingEnabled = True
        Me.cbNroFinal.ItemHeight = 15
        Me.cbNroFinal.Location = New System.Drawing.Point(120, 21)
        Me.cbNroFinal.MaxDropDownItems = 30
        Me.cbNroFinal.Name = "cbNroFinal"
        Me.cbNroFinal.Size = New System.Drawing.Size(80, 23)
        Me.cbNroFinal.TabIndex = 17
        '
        'cbFas
        '
        Me.cbFas.Enabled = False
        Me.cbFas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFas.FormattingEnabled = True
        Me.cbFas.ItemHeight = 15
        Me.cbFas.Location = New System.Drawing.Point(6, 21)
        Me.cbFas.MaxDropDownItems = 30
        Me.cbFas.Name = "cbFas"
        Me.cbFas.Size = New System.Drawing.Size(111, 23)
        Me.cbFas.TabIndex = 16
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cbMod)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(138, 2)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(108, 54)
        Me.GroupBox4.TabIndex = 28
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Modalidad"
        '
        'cbMod
        '
        Me.cbMod.Enabled = False
        Me.cbMod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMod.FormattingEnabled = True
        Me.cbMod.ItemHeight = 15
        Me.cbMod.Location = New System.Drawing.Point(6, 21)
        Me.cbMod.MaxDropDownItems = 30
        Me.cbMod.Name = "cbMod"
        Me.cbMod.Size = New System.Drawing.Size(92, 23)
        Me.cbMod.TabIndex = 18
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.cbSubPru)
        Me.GroupBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.Location = New System.Drawing.Point(425, 2)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(124, 54)
        Me.GroupBox7.TabIndex = 29
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "SubPrueba"
        '
        'cbSubPru
        '
        Me.cbSubPru.Enabled = False
        Me.cbSubPru.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSubPru.FormattingEnabled = True
        Me.cbSubPru.ItemHeight = 15
        Me.cbSubPru.Location = New System.Drawing.Point(6, 21)
        Me.cbSubPru.MaxDropDownItems = 30
        Me.cbSubPru.Name = "cbSubPru"
        Me.cbSubPru.Size = New System.Drawing.Size(109, 23)
        Me.cbSubPru.TabIndex = 15
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.TxtTexto)
        Me.GroupBox8.Controls.Add(Me.CbSerie)
        Me.GroupBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox8.Location = New System.Drawing.Point(765, 2)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(221, 54)
        Me.GroupBox8.TabIndex = 30
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Serie"
        '
        'TxtTexto
        '
        Me.TxtTexto.Location = New System.Drawing.Point(131, 23)
        Me.TxtTexto.Name = "TxtTexto"
        Me.TxtTexto.Size = New System.Drawing.Size(79, 21)
        Me.TxtTexto.TabIndex = 16
        '
        'CbSerie
        '
        Me.CbSerie.Enabled = False
        Me.CbSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbSerie.FormattingEnabled = True
        Me.CbSerie.ItemHeight = 15
        Me.CbSerie.Location = New System.Drawing.Point(6, 21)
        Me.CbSerie.MaxDropDownItems = 30
        Me.CbSerie.Name = "CbSerie"
        Me.CbSerie.Size = New System.Drawing.Size(116, 23)
        Me.CbSerie.TabIndex = 15
        '
        'FrmResultados
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(988, 643)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.FrameGanador)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmResultados"
        Me.ShowInTaskbar = False
        Me.Text = "."
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.FrameGanador.ResumeLayout(False)
        Me.FrameGanador.PerformLayout()
        Me.FrameGeneral.ResumeLayout(False)
        Me.FrameGeneral.PerformLayout()
        Me.FrameResultado.ResumeLayout(False)
        Me.FrameResultado.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.FramePerdedor.ResumeLayout(False)
        Me.FramePerdedor.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class

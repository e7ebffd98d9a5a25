Partial Class frmResultados_RES
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResultados_RES))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox_ESTADO_CB = New System.Windows.Forms.GroupBox()
        Me.cbEstado = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblGol = New System.Windows.Forms.Label()
        Me.opcEstado_KK = New System.Windows.Forms.RadioButton()
        Me.txt_idDeporte = New System.Windows.Forms.TextBox()
        Me.txt_PenLoc = New System.Windows.Forms.TextBox()
        Me.txt_ResVis = New System.Windows.Forms.TextBox()
        Me.opcEstado_APL = New System.Windows.Forms.RadioButton()
        Me.txt_PenVis = New System.Windows.Forms.TextBox()
        Me.opcEstado_SUS = New System.Windows.Forms.RadioButton()
        Me.GroupBox_ESTADO = New System.Windows.Forms.GroupBox()
        Me.GroupBox_ESTADO_OPC = New System.Windows.Forms.GroupBox()
        Me.opcEstado_FIN = New System.Windows.Forms.RadioButton()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.dgvDep = New System.Windows.Forms.DataGridView()
        Me.dgvCom = New System.Windows.Forms.DataGridView()
        Me.txt_idCal = New System.Windows.Forms.TextBox()
        Me.GroupBox_RES = New System.Windows.Forms.GroupBox()
        Me.lblPen = New System.Windows.Forms.Label()
        Me.txt_ResLoc = New System.Windows.Forms.TextBox()
        Me.txt_idPrueba = New System.Windows.Forms.TextBox()
        Me.txt_idTipoCompe = New System.Windows.Forms.TextBox()
        Me.opcGanador_VIS = New System.Windows.Forms.RadioButton()
        Me.opcGanador_LOC = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox_JOR_FAS = New System.Windows.Forms.GroupBox()
        Me.txtJor = New System.Windows.Forms.TextBox()
        Me.txtCodFas = New System.Windows.Forms.TextBox()
        Me.cbFechaNBA = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cbGrupos = New System.Windows.Forms.ComboBox()
        Me.cbFases = New System.Windows.Forms.ComboBox()
        Me.cbJornadas = New System.Windows.Forms.ComboBox()
        Me.cbAbandono = New System.Windows.Forms.ComboBox()
        Me.StatusStripCAL1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL = New System.Windows.Forms.StatusStrip()
        Me.StatusStripCAL1_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnIrWEB = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.txt_nbVis = New System.Windows.Forms.Label()
        Me.txt_nbLoc = New System.Windows.Forms.Label()
        Me.ToolStripCOM = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.txt_nbDeporte = New System.Windows.Forms.ToolStripTextBox()
        Me.btnDep = New System.Windows.Forms.ToolStripButton()
        Me.btnFutbol = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel()
        Me.txt_idCompe = New System.Windows.Forms.ToolStripTextBox()
        Me.txt_nbCompe = New System.Windows.Forms.ToolStripTextBox()
        Me.btnCompe = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.txtMaquinaTrans = New System.Windows.Forms.ToolStripTextBox()
        Me.btnTransmisor = New System.Windows.Forms.ToolStripButton()
        Me.btnXml = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox_LESION = New System.Windows.Forms.GroupBox()
        Me.dgvTrans = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.GroupBox_PARTIDO = New System.Windows.Forms.GroupBox()
        Me.dgvPar = New System.Windows.Forms.DataGridView()
        Me.txt_idCompeUnico = New System.Windows.Forms.TextBox()
        Me.dgvPru = New System.Windows.Forms.DataGridView()
        Me.BtnAceptar2 = New System.Windows.Forms.Button()
        Me.GroupBox_ESTADO_CB.SuspendLayout()
        Me.GroupBox_ESTADO.SuspendLayout()
        Me.GroupBox_ESTADO_OPC.SuspendLayout()
        CType(Me.dgvDep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_RES.SuspendLayout()
        Me.GroupBox_JOR_FAS.SuspendLayout()
        Me.StatusStripCAL.SuspendLayout()
        Me.ToolStripCOM.SuspendLayout()
        Me.GroupBox_LESION.SuspendLayout()
        CType(Me.dgvTrans, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox_PARTIDO.SuspendLayout()
        CType(Me.dgvPar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPru, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox_ESTADO_CB
        '
        Me.GroupBox_ESTADO_CB.Controls.Add(Me.cbEstado)
        Me.GroupBox_ESTADO_CB.Controls.Add(Me.Label1)
        Me.GroupBox_ESTADO_CB.Location = New System.Drawing.Point(7, 8)
        Me.GroupBox_ESTADO_CB.Name = "GroupBox_ESTADO_CB"
        Me.GroupBox_ESTADO_CB.Size = New System.Drawing.Size(405, 41)
        Me.GroupBox_ESTADO_CB.TabIndex = 6
        Me.GroupBox_ESTADO_CB.TabStop = False
        '
        'cbEstado
        '
        Me.cbEstado.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEstado.FormattingEnabled = True
        Me.cbEstado.Location = New System.Drawing.Point(65, 12)
        Me.cbEstado.Name = "cbEstado"
        Me.cbEstado.Size = New System.Drawing.Size(323, 23)
        Me.cbEstado.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Estado"
        '
        'lblGol
        '
        Me.lblGol.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGol.ForeColor = System.Drawing.Color.Black
        Me.lblGol.Location = New System.Drawing.Point(4, 10)
        Me.lblGol.Name = "lblGol"
        Me.lblGol.Size = New System.Drawing.Size(60, 13)
        Me.lblGol.TabIndex = 33
        Me.lblGol.Text = "Goles"
        Me.lblGol.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'opcEstado_KK
        '
        Me.opcEstado_KK.AutoSize = True
        Me.opcEstado_KK.Checked = True
        Me.opcEstado_KK.Location = New System.Drawing.Point(346, 12)
        Me.opcEstado_KK.Name = "opcEstado_KK"
        Me.opcEstado_KK.Size = New System.Drawing.Size(39, 17)
        Me.opcEstado_KK.TabIndex = 3
        Me.opcEstado_KK.TabStop = True
        Me.opcEstado_KK.Text = "kk"
        Me.opcEstado_KK.UseVisualStyleBackColor = True
        Me.opcEstado_KK.Visible = False
        '
        'txt_idDeporte
        '
        Me.txt_idDeporte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idDeporte.Location = New System.Drawing.Point(767, 461)
        Me.txt_idDeporte.Name = "txt_idDeporte"
        Me.txt_idDeporte.Size = New System.Drawing.Size(59, 21)
        Me.txt_idDeporte.TabIndex = 41
        Me.txt_idDeporte.Text = "idDeporte"
        Me.txt_idDeporte.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_PenLoc
        '
        Me.txt_PenLoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_PenLoc.Location = New System.Drawing.Point(64, 26)
        Me.txt_PenLoc.Name = "txt_PenLoc"
        Me.txt_PenLoc.Size = New System.Drawing.Size(40, 21)
        Me.txt_PenLoc.TabIndex = 29
        Me.txt_PenLoc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_ResVis
        '
        Me.txt_ResVis.BackColor = System.Drawing.Color.LemonChiffon
        Me.txt_ResVis.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ResVis.Location = New System.Drawing.Point(14, 52)
        Me.txt_ResVis.Name = "txt_ResVis"
        Me.txt_ResVis.Size = New System.Drawing.Size(40, 24)
        Me.txt_ResVis.TabIndex = 28
        Me.txt_ResVis.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'opcEstado_APL
        '
        Me.opcEstado_APL.AutoSize = True
        Me.opcEstado_APL.Location = New System.Drawing.Point(262, 12)
        Me.opcEstado_APL.Name = "opcEstado_APL"
        Me.opcEstado_APL.Size = New System.Drawing.Size(77, 17)
        Me.opcEstado_APL.TabIndex = 2
        Me.opcEstado_APL.Text = "Aplazado"
        Me.opcEstado_APL.UseVisualStyleBackColor = True
        '
        'txt_PenVis
        '
        Me.txt_PenVis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_PenVis.Location = New System.Drawing.Point(64, 52)
        Me.txt_PenVis.Name = "txt_PenVis"
        Me.txt_PenVis.Size = New System.Drawing.Size(40, 21)
        Me.txt_PenVis.TabIndex = 30
        Me.txt_PenVis.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'opcEstado_SUS
        '
        Me.opcEstado_SUS.AutoSize = True
        Me.opcEstado_SUS.Location = New System.Drawing.Point(143, 12)
        Me.opcEstado_SUS.Name = "opcEstado_SUS"
        Me.opcEstado_SUS.Size = New System.Drawing.Size(91, 17)
        Me.opcEstado_SUS.TabIndex = 1
        Me.opcEstado_SUS.Text = "Suspendido"
        Me.opcEstado_SUS.UseVisualStyleBackColor = True
        '
        'GroupBox_ESTADO
        '
        Me.GroupBox_ESTADO.Controls.Add(Me.GroupBox_ESTADO_OPC)
        Me.GroupBox_ESTADO.Controls.Add(Me.GroupBox_ESTADO_CB)
        Me.GroupBox_ESTADO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_ESTADO.ForeColor = System.Drawing.Color.Black
        Me.GroupBox_ESTADO.Location = New System.Drawing.Point(7, 96)
        Me.GroupBox_ESTADO.Name = "GroupBox_ESTADO"
        Me.GroupBox_ESTADO.Size = New System.Drawing.Size(420, 94)
        Me.GroupBox_ESTADO.TabIndex = 36
        Me.GroupBox_ESTADO.TabStop = False
        '
        'GroupBox_ESTADO_OPC
        '
        Me.GroupBox_ESTADO_OPC.Controls.Add(Me.opcEstado_KK)
        Me.GroupBox_ESTADO_OPC.Controls.Add(Me.opcEstado_APL)
        Me.GroupBox_ESTADO_OPC.Controls.Add(Me.opcEstado_SUS)
        Me.GroupBox_ESTADO_OPC.Controls.Add(Me.opcEstado_FIN)
        Me.GroupBox_ESTADO_OPC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_ESTADO_OPC.ForeColor = System.Drawing.Color.Black
        Me.GroupBox_ESTADO_OPC.Location = New System.Drawing.Point(7, 55)
        Me.GroupBox_ESTADO_OPC.Name = "GroupBox_ESTADO_OPC"
        Me.GroupBox_ESTADO_OPC.Size = New System.Drawing.Size(404, 33)
        Me.GroupBox_ESTADO_OPC.TabIndex = 43
        Me.GroupBox_ESTADO_OPC.TabStop = False
        '
        'opcEstado_FIN
        '
        Me.opcEstado_FIN.AutoSize = True
        Me.opcEstado_FIN.Location = New System.Drawing.Point(15, 12)
        Me.opcEstado_FIN.Name = "opcEstado_FIN"
        Me.opcEstado_FIN.Size = New System.Drawing.Size(82, 17)
        Me.opcEstado_FIN.TabIndex = 0
        Me.opcEstado_FIN.Text = "Finalizado"
        Me.opcEstado_FIN.UseVisualStyleBackColor = True
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Location = New System.Drawing.Point(10, 72)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.TabIndex = 65
        Me.MonthCalendar1.Visible = False
        '
        'dgvDep
        '
        Me.dgvDep.BackgroundColor = System.Drawing.Color.White
        Me.dgvDep.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDep.Location = New System.Drawing.Point(11, 25)
        Me.dgvDep.Name = "dgvDep"
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvDep.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvDep.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDep.Size = New System.Drawing.Size(238, 280)
        Me.dgvDep.TabIndex = 66
        Me.dgvDep.Visible = False
        '
        'dgvCom
        '
        Me.dgvCom.BackgroundColor = System.Drawing.Color.White
        Me.dgvCom.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCom.Location = New System.Drawing.Point(267, 25)
        Me.dgvCom.Name = "dgvCom"
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCom.RowsDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvCom.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCom.Size = New System.Drawing.Size(344, 281)
        Me.dgvCom.TabIndex = 67
        Me.dgvCom.Visible = False
        '
        'txt_idCal
        '
        Me.txt_idCal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idCal.Location = New System.Drawing.Point(701, 461)
        Me.txt_idCal.Name = "txt_idCal"
        Me.txt_idCal.Size = New System.Drawing.Size(60, 21)
        Me.txt_idCal.TabIndex = 40
        Me.txt_idCal.Text = "idCal"
        Me.txt_idCal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox_RES
        '
        Me.GroupBox_RES.Controls.Add(Me.lblPen)
        Me.GroupBox_RES.Controls.Add(Me.lblGol)
        Me.GroupBox_RES.Controls.Add(Me.txt_PenVis)
        Me.GroupBox_RES.Controls.Add(Me.txt_PenLoc)
        Me.GroupBox_RES.Controls.Add(Me.txt_ResVis)
        Me.GroupBox_RES.Controls.Add(Me.txt_ResLoc)
        Me.GroupBox_RES.Location = New System.Drawing.Point(229, 7)
        Me.GroupBox_RES.Name = "GroupBox_RES"
        Me.GroupBox_RES.Size = New System.Drawing.Size(659, 77)
        Me.GroupBox_RES.TabIndex = 35
        Me.GroupBox_RES.TabStop = False
        '
        'lblPen
        '
        Me.lblPen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPen.ForeColor = System.Drawing.Color.Black
        Me.lblPen.Location = New System.Drawing.Point(57, 10)
        Me.lblPen.Name = "lblPen"
        Me.lblPen.Size = New System.Drawing.Size(60, 13)
        Me.lblPen.TabIndex = 34
        Me.lblPen.Text = "Penaltis"
        Me.lblPen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_ResLoc
        '
        Me.txt_ResLoc.BackColor = System.Drawing.Color.LemonChiffon
        Me.txt_ResLoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ResLoc.Location = New System.Drawing.Point(14, 26)
        Me.txt_ResLoc.Name = "txt_ResLoc"
        Me.txt_ResLoc.Size = New System.Drawing.Size(40, 24)
        Me.txt_ResLoc.TabIndex = 27
        Me.txt_ResLoc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_idPrueba
        '
        Me.txt_idPrueba.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idPrueba.Location = New System.Drawing.Point(635, 461)
        Me.txt_idPrueba.Name = "txt_idPrueba"
        Me.txt_idPrueba.Size = New System.Drawing.Size(60, 21)
        Me.txt_idPrueba.TabIndex = 43
        Me.txt_idPrueba.Text = "idPrueba"
        Me.txt_idPrueba.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_idTipoCompe
        '
        Me.txt_idTipoCompe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idTipoCompe.Location = New System.Drawing.Point(828, 461)
        Me.txt_idTipoCompe.Name = "txt_idTipoCompe"
        Me.txt_idTipoCompe.Size = New System.Drawing.Size(59, 21)
        Me.txt_idTipoCompe.TabIndex = 42
        Me.txt_idTipoCompe.Text = "idTipoCompe"
        Me.txt_idTipoCompe.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'opcGanador_VIS
        '
        Me.opcGanador_VIS.AutoSize = True
        Me.opcGanador_VIS.Location = New System.Drawing.Point(263, 44)
        Me.opcGanador_VIS.Name = "opcGanador_VIS"
        Me.opcGanador_VIS.Size = New System.Drawing.Size(142, 17)
        Me.opcGanador_VIS.TabIndex = 7
        Me.opcGanador_VIS.TabStop = True
        Me.opcGanador_VIS.Text = "Ganador VISITANTE"
        Me.opcGanador_VIS.UseVisualStyleBackColor = True
        '
        'opcGanador_LOC
        '
        Me.opcGanador_LOC.AutoSize = True
        Me.opcGanador_LOC.Location = New System.Drawing.Point(17, 44)
        Me.opcGanador_LOC.Name = "opcGanador_LOC"
        Me.opcGanador_LOC.Size = New System.Drawing.Size(116, 17)
        Me.opcGanador_LOC.TabIndex = 6
        Me.opcGanador_LOC.TabStop = True
        Me.opcGanador_LOC.Text = "Ganador LOCAL"
        Me.opcGanador_LOC.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Lesión o Abandono"
        '
        'GroupBox_JOR_FAS
        '
        Me.GroupBox_JOR_FAS.Controls.Add(Me.txtJor)
        Me.GroupBox_JOR_FAS.Controls.Add(Me.txtCodFas)
        Me.GroupBox_JOR_FAS.Controls.Add(Me.cbFechaNBA)
        Me.GroupBox_JOR_FAS.Controls.Add(Me.Label8)
        Me.GroupBox_JOR_FAS.Controls.Add(Me.Label3)
        Me.GroupBox_JOR_FAS.Controls.Add(Me.Label4)
        Me.GroupBox_JOR_FAS.Controls.Add(Me.Label9)
        Me.GroupBox_JOR_FAS.Controls.Add(Me.cbGrupos)
        Me.GroupBox_JOR_FAS.Controls.Add(Me.cbFases)
        Me.GroupBox_JOR_FAS.Controls.Add(Me.cbJornadas)
        Me.GroupBox_JOR_FAS.Location = New System.Drawing.Point(12, 25)
        Me.GroupBox_JOR_FAS.Name = "GroupBox_JOR_FAS"
        Me.GroupBox_JOR_FAS.Size = New System.Drawing.Size(668, 41)
        Me.GroupBox_JOR_FAS.TabIndex = 64
        Me.GroupBox_JOR_FAS.TabStop = False
        '
        'txtJor
        '
        Me.txtJor.Location = New System.Drawing.Point(248, 18)
        Me.txtJor.Name = "txtJor"
        Me.txtJor.Size = New System.Drawing.Size(36, 20)
        Me.txtJor.TabIndex = 45
        Me.txtJor.Visible = False
        '
        'txtCodFas
        '
        Me.txtCodFas.Location = New System.Drawing.Point(122, 18)
        Me.txtCodFas.Name = "txtCodFas"
        Me.txtCodFas.Size = New System.Drawing.Size(36, 20)
        Me.txtCodFas.TabIndex = 44
        Me.txtCodFas.Visible = False
        '
        'cbFechaNBA
        '
        Me.cbFechaNBA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFechaNBA.FormattingEnabled = True
        Me.cbFechaNBA.ItemHeight = 15
        Me.cbFechaNBA.Location = New System.Drawing.Point(486, 12)
        Me.cbFechaNBA.MaxDropDownItems = 40
        Me.cbFechaNBA.Name = "cbFechaNBA"
        Me.cbFechaNBA.Size = New System.Drawing.Size(90, 23)
        Me.cbFechaNBA.TabIndex = 43
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(413, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(73, 28)
        Me.Label8.TabIndex = 42
        Me.Label8.Text = "Fecha USA N.Y. (EDT)"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(306, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Grupo"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(181, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 15)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Jornada"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(5, 13)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(38, 15)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Fase"
        '
        'cbGrupos
        '
        Me.cbGrupos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbGrupos.FormattingEnabled = True
        Me.cbGrupos.Location = New System.Drawing.Point(354, 12)
        Me.cbGrupos.Name = "cbGrupos"
        Me.cbGrupos.Size = New System.Drawing.Size(50, 23)
        Me.cbGrupos.TabIndex = 2
        '
        'cbFases
        '
        Me.cbFases.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFases.FormattingEnabled = True
        Me.cbFases.Location = New System.Drawing.Point(43, 12)
        Me.cbFases.Name = "cbFases"
        Me.cbFases.Size = New System.Drawing.Size(132, 23)
        Me.cbFases.TabIndex = 1
        '
        'cbJornadas
        '
        Me.cbJornadas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbJornadas.FormattingEnabled = True
        Me.cbJornadas.Location = New System.Drawing.Point(242, 12)
        Me.cbJornadas.MaxDropDownItems = 42
        Me.cbJornadas.Name = "cbJornadas"
        Me.cbJornadas.Size = New System.Drawing.Size(59, 23)
        Me.cbJornadas.TabIndex = 0
        '
        'cbAbandono
        '
        Me.cbAbandono.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAbandono.FormattingEnabled = True
        Me.cbAbandono.Location = New System.Drawing.Point(125, 12)
        Me.cbAbandono.Name = "cbAbandono"
        Me.cbAbandono.Size = New System.Drawing.Size(280, 23)
        Me.cbAbandono.TabIndex = 3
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
        'StatusStripCAL
        '
        Me.StatusStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripCAL1, Me.StatusStripCAL1_TEXT, Me.StatusStripCAL2, Me.StatusStripCAL2_TEXT, Me.btnIrWEB, Me.StatusStripCAL4})
        Me.StatusStripCAL.Location = New System.Drawing.Point(0, 726)
        Me.StatusStripCAL.Name = "StatusStripCAL"
        Me.StatusStripCAL.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStripCAL.Size = New System.Drawing.Size(914, 22)
        Me.StatusStripCAL.TabIndex = 70
        Me.StatusStripCAL.Text = "StatusStrip1"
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
        Me.StatusStripCAL2_TEXT.Size = New System.Drawing.Size(280, 17)
        Me.StatusStripCAL2_TEXT.Text = "SERVER_GARBETO"
        Me.StatusStripCAL2_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnIrWEB
        '
        Me.btnIrWEB.Enabled = False
        Me.btnIrWEB.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIrWEB.Image = CType(resources.GetObject("btnIrWEB.Image"), System.Drawing.Image)
        Me.btnIrWEB.Name = "btnIrWEB"
        Me.btnIrWEB.Size = New System.Drawing.Size(133, 17)
        Me.btnIrWEB.Text = "Ir a Resultados Web"
        '
        'StatusStripCAL4
        '
        Me.StatusStripCAL4.AutoSize = False
        Me.StatusStripCAL4.Name = "StatusStripCAL4"
        Me.StatusStripCAL4.Size = New System.Drawing.Size(140, 17)
        Me.StatusStripCAL4.Text = "versión 2023-05-27"
        Me.StatusStripCAL4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_nbVis
        '
        Me.txt_nbVis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbVis.ForeColor = System.Drawing.Color.Black
        Me.txt_nbVis.Location = New System.Drawing.Point(10, 56)
        Me.txt_nbVis.Name = "txt_nbVis"
        Me.txt_nbVis.Size = New System.Drawing.Size(216, 30)
        Me.txt_nbVis.TabIndex = 32
        Me.txt_nbVis.Text = "Visitante"
        Me.txt_nbVis.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_nbLoc
        '
        Me.txt_nbLoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbLoc.ForeColor = System.Drawing.Color.Black
        Me.txt_nbLoc.Location = New System.Drawing.Point(7, 26)
        Me.txt_nbLoc.Name = "txt_nbLoc"
        Me.txt_nbLoc.Size = New System.Drawing.Size(216, 30)
        Me.txt_nbLoc.TabIndex = 31
        Me.txt_nbLoc.Text = "Local"
        Me.txt_nbLoc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripCOM
        '
        Me.ToolStripCOM.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStripCOM.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel5, Me.txt_nbDeporte, Me.btnDep, Me.btnFutbol, Me.ToolStripSeparator4, Me.ToolStripLabel6, Me.txt_idCompe, Me.txt_nbCompe, Me.btnCompe, Me.ToolStripSeparator5, Me.ToolStripLabel1, Me.txtMaquinaTrans, Me.btnTransmisor, Me.btnXml})
        Me.ToolStripCOM.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripCOM.Name = "ToolStripCOM"
        Me.ToolStripCOM.Size = New System.Drawing.Size(914, 25)
        Me.ToolStripCOM.TabIndex = 68
        Me.ToolStripCOM.Text = "ToolStrip1"
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        Me.ToolStripLabel5.Size = New System.Drawing.Size(45, 22)
        Me.ToolStripLabel5.Text = "Deporte"
        '
        'txt_nbDeporte
        '
        Me.txt_nbDeporte.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbDeporte.ForeColor = System.Drawing.Color.RoyalBlue
        Me.txt_nbDeporte.Name = "txt_nbDeporte"
        Me.txt_nbDeporte.Size = New System.Drawing.Size(150, 25)
        '
        'btnDep
        '
        Me.btnDep.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDep.Image = CType(resources.GetObject("btnDep.Image"), System.Drawing.Image)
        Me.btnDep.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDep.Name = "btnDep"
        Me.btnDep.Size = New System.Drawing.Size(23, 22)
        Me.btnDep.Text = "ToolStripButton1"
        Me.btnDep.ToolTipText = "Lista de Competiciones"
        '
        'btnFutbol
        '
        Me.btnFutbol.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFutbol.Image = CType(resources.GetObject("btnFutbol.Image"), System.Drawing.Image)
        Me.btnFutbol.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFutbol.Name = "btnFutbol"
        Me.btnFutbol.Size = New System.Drawing.Size(23, 22)
        Me.btnFutbol.Text = "ToolStripButton1"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.AutoSize = False
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(16, 25)
        '
        'ToolStripLabel6
        '
        Me.ToolStripLabel6.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        Me.ToolStripLabel6.Size = New System.Drawing.Size(66, 22)
        Me.ToolStripLabel6.Text = "Competición"
        '
        'txt_idCompe
        '
        Me.txt_idCompe.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idCompe.ForeColor = System.Drawing.Color.RoyalBlue
        Me.txt_idCompe.Name = "txt_idCompe"
        Me.txt_idCompe.Size = New System.Drawing.Size(55, 25)
        Me.txt_idCompe.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_nbCompe
        '
        Me.txt_nbCompe.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbCompe.ForeColor = System.Drawing.Color.RoyalBlue
        Me.txt_nbCompe.Name = "txt_nbCompe"
        Me.txt_nbCompe.Size = New System.Drawing.Size(200, 25)
        '
        'btnCompe
        '
        Me.btnCompe.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCompe.Image = CType(resources.GetObject("btnCompe.Image"), System.Drawing.Image)
        Me.btnCompe.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCompe.Name = "btnCompe"
        Me.btnCompe.Size = New System.Drawing.Size(23, 22)
        Me.btnCompe.Text = "ToolStripButton1"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(62, 22)
        Me.ToolStripLabel1.Text = "Transmisor"
        '
        'txtMaquinaTrans
        '
        Me.txtMaquinaTrans.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaquinaTrans.Name = "txtMaquinaTrans"
        Me.txtMaquinaTrans.Size = New System.Drawing.Size(120, 25)
        '
        'btnTransmisor
        '
        Me.btnTransmisor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTransmisor.Image = CType(resources.GetObject("btnTransmisor.Image"), System.Drawing.Image)
        Me.btnTransmisor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTransmisor.Name = "btnTransmisor"
        Me.btnTransmisor.Size = New System.Drawing.Size(23, 22)
        Me.btnTransmisor.Text = "ToolStripButton1"
        '
        'btnXml
        '
        Me.btnXml.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml.Image = CType(resources.GetObject("btnXml.Image"), System.Drawing.Image)
        Me.btnXml.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnXml.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(68, 22)
        Me.btnXml.Text = "CNC"
        '
        'GroupBox_LESION
        '
        Me.GroupBox_LESION.Controls.Add(Me.opcGanador_VIS)
        Me.GroupBox_LESION.Controls.Add(Me.opcGanador_LOC)
        Me.GroupBox_LESION.Controls.Add(Me.Label2)
        Me.GroupBox_LESION.Controls.Add(Me.cbAbandono)
        Me.GroupBox_LESION.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_LESION.ForeColor = System.Drawing.Color.Black
        Me.GroupBox_LESION.Location = New System.Drawing.Point(457, 95)
        Me.GroupBox_LESION.Name = "GroupBox_LESION"
        Me.GroupBox_LESION.Size = New System.Drawing.Size(439, 67)
        Me.GroupBox_LESION.TabIndex = 37
        Me.GroupBox_LESION.TabStop = False
        '
        'dgvTrans
        '
        Me.dgvTrans.BackgroundColor = System.Drawing.Color.White
        Me.dgvTrans.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTrans.Location = New System.Drawing.Point(635, 25)
        Me.dgvTrans.Name = "dgvTrans"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvTrans.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvTrans.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTrans.Size = New System.Drawing.Size(188, 280)
        Me.dgvTrans.TabIndex = 69
        Me.dgvTrans.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnAceptar)
        Me.GroupBox1.Controls.Add(Me.GroupBox_LESION)
        Me.GroupBox1.Controls.Add(Me.GroupBox_ESTADO)
        Me.GroupBox1.Controls.Add(Me.GroupBox_PARTIDO)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 522)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(902, 200)
        Me.GroupBox1.TabIndex = 62
        Me.GroupBox1.TabStop = False
        '
        'btnAceptar
        '
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.Image = CType(resources.GetObject("btnAceptar.Image"), System.Drawing.Image)
        Me.btnAceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAceptar.Location = New System.Drawing.Point(759, 163)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(117, 28)
        Me.btnAceptar.TabIndex = 38
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'GroupBox_PARTIDO
        '
        Me.GroupBox_PARTIDO.Controls.Add(Me.GroupBox_RES)
        Me.GroupBox_PARTIDO.Controls.Add(Me.txt_nbVis)
        Me.GroupBox_PARTIDO.Controls.Add(Me.txt_nbLoc)
        Me.GroupBox_PARTIDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_PARTIDO.ForeColor = System.Drawing.Color.Black
        Me.GroupBox_PARTIDO.Location = New System.Drawing.Point(8, 9)
        Me.GroupBox_PARTIDO.Name = "GroupBox_PARTIDO"
        Me.GroupBox_PARTIDO.Size = New System.Drawing.Size(874, 87)
        Me.GroupBox_PARTIDO.TabIndex = 35
        Me.GroupBox_PARTIDO.TabStop = False
        Me.GroupBox_PARTIDO.Text = "Partido"
        '
        'dgvPar
        '
        Me.dgvPar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvPar.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPar.Location = New System.Drawing.Point(6, 70)
        Me.dgvPar.Name = "dgvPar"
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvPar.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvPar.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPar.Size = New System.Drawing.Size(904, 447)
        Me.dgvPar.TabIndex = 63
        '
        'txt_idCompeUnico
        '
        Me.txt_idCompeUnico.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idCompeUnico.Location = New System.Drawing.Point(538, 461)
        Me.txt_idCompeUnico.Name = "txt_idCompeUnico"
        Me.txt_idCompeUnico.Size = New System.Drawing.Size(91, 21)
        Me.txt_idCompeUnico.TabIndex = 71
        Me.txt_idCompeUnico.Text = "idCompeUnico"
        Me.txt_idCompeUnico.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'dgvPru
        '
        Me.dgvPru.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvPru.BackgroundColor = System.Drawing.Color.Silver
        Me.dgvPru.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPru.Location = New System.Drawing.Point(6, 123)
        Me.dgvPru.Name = "dgvPru"
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvPru.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvPru.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPru.Size = New System.Drawing.Size(904, 190)
        Me.dgvPru.TabIndex = 72
        '
        'BtnAceptar2
        '
        Me.BtnAceptar2.Location = New System.Drawing.Point(829, 38)
        Me.BtnAceptar2.Name = "BtnAceptar2"
        Me.BtnAceptar2.Size = New System.Drawing.Size(72, 21)
        Me.BtnAceptar2.TabIndex = 73
        Me.BtnAceptar2.Text = "Aceptar2"
        Me.BtnAceptar2.UseVisualStyleBackColor = True
        '
        'frmResultados_RES
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 748)
        Me.Controls.Add(Me.BtnAceptar2)
        Me.Controls.Add(Me.txt_idCompeUnico)
        Me.Controls.Add(Me.txt_idPrueba)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.txt_idTipoCompe)
        Me.Controls.Add(Me.GroupBox_JOR_FAS)
        Me.Controls.Add(Me.StatusStripCAL)
        Me.Controls.Add(Me.ToolStripCOM)
        Me.Controls.Add(Me.txt_idDeporte)
        Me.Controls.Add(Me.dgvTrans)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.dgvCom)
        Me.Controls.Add(Me.txt_idCal)
        Me.Controls.Add(Me.dgvDep)
        Me.Controls.Add(Me.dgvPru)
        Me.Controls.Add(Me.dgvPar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmResultados_RES"
        Me.Text = "RESULTADOS"
        Me.GroupBox_ESTADO_CB.ResumeLayout(False)
        Me.GroupBox_ESTADO_CB.PerformLayout()
        Me.GroupBox_ESTADO.ResumeLayout(False)
        Me.GroupBox_ESTADO_OPC.ResumeLayout(False)
        Me.GroupBox_ESTADO_OPC.PerformLayout()
        CType(Me.dgvDep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_RES.ResumeLayout(False)
        Me.GroupBox_RES.PerformLayout()
        Me.GroupBox_JOR_FAS.ResumeLayout(False)
        Me.GroupBox_JOR_FAS.PerformLayout()
        Me.StatusStripCAL.ResumeLayout(False)
        Me.StatusStripCAL.PerformLayout()
        Me.ToolStripCOM.ResumeLayout(False)
        Me.ToolStripCOM.PerformLayout()
        Me.GroupBox_LESION.ResumeLayout(False)
        Me.GroupBox_LESION.PerformLayout()
        CType(Me.dgvTrans, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox_PARTIDO.ResumeLayout(False)
        CType(Me.dgvPar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPru, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class

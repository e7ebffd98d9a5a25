<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmXml_Compe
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmXml_Compe))
        Me.StatusStripCAL = New System.Windows.Forms.StatusStrip()
        Me.StatusStripCAL1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL1_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.dgvTrans = New System.Windows.Forms.DataGridView()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.dgvDep = New System.Windows.Forms.DataGridView()
        Me.dgvCom = New System.Windows.Forms.DataGridView()
        Me.dgvXml = New System.Windows.Forms.DataGridView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtChkCom = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.BtnBorrar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_NroCom = New System.Windows.Forms.TextBox()
        Me.btnXml = New System.Windows.Forms.Button()
        Me.btnRecalcular = New System.Windows.Forms.Button()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.btnModificar = New System.Windows.Forms.Button()
        Me.dgvClf = New System.Windows.Forms.DataGridView()
        Me.txt_codFase = New System.Windows.Forms.TextBox()
        Me.txt_Jornada = New System.Windows.Forms.TextBox()
        Me.txt_idCompe = New System.Windows.Forms.TextBox()
        Me.GroupBoxJOR = New System.Windows.Forms.GroupBox()
        Me.btnTodasJornadas = New System.Windows.Forms.Button()
        Me.btnMasFases = New System.Windows.Forms.Button()
        Me.btnCalculoJornadas = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cbFases = New System.Windows.Forms.ComboBox()
        Me.cbJornadas = New System.Windows.Forms.ComboBox()
        Me.txt_iTipoClf = New System.Windows.Forms.TextBox()
        Me.ToolTipMDI = New System.Windows.Forms.ToolTip(Me.components)
        Me.txt_idDeporte = New System.Windows.Forms.TextBox()
        Me.txt_FecFin = New System.Windows.Forms.TextBox()
        Me.txt_FecIni = New System.Windows.Forms.TextBox()
        Me.ToolStripCLI = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.cb_idCliente_Master = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.cb_idCliente = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripMENU = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuBtnCli = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.lbl_imagen = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.txtFechaTareas = New System.Windows.Forms.ToolStripTextBox()
        Me.menuBtnFec = New System.Windows.Forms.ToolStripButton()
        Me.menuBtnTodasFec = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.txt_nbDeporte = New System.Windows.Forms.ToolStripTextBox()
        Me.btnDep = New System.Windows.Forms.ToolStripButton()
        Me.btnFutbol = New System.Windows.Forms.ToolStripButton()
        Me.MenuBtnTodasCompe = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblMaquinaTrans = New System.Windows.Forms.ToolStripLabel()
        Me.txtMaquinaTrans = New System.Windows.Forms.ToolStripTextBox()
        Me.btnTrans = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.StatusStripCAL.SuspendLayout()
        CType(Me.dgvTrans, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvDep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvXml, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.dgvClf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxJOR.SuspendLayout()
        Me.ToolStripCLI.SuspendLayout()
        Me.ToolStripMENU.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStripCAL
        '
        Me.StatusStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripCAL1, Me.StatusStripCAL1_TEXT, Me.StatusStripCAL2, Me.StatusStripCAL2_TEXT, Me.StatusStripCAL4})
        Me.StatusStripCAL.Location = New System.Drawing.Point(0, 704)
        Me.StatusStripCAL.Name = "StatusStripCAL"
        Me.StatusStripCAL.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStripCAL.Size = New System.Drawing.Size(914, 22)
        Me.StatusStripCAL.TabIndex = 72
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
        Me.StatusStripCAL2_TEXT.Size = New System.Drawing.Size(550, 17)
        Me.StatusStripCAL2_TEXT.Text = "SERVER_GARBETO"
        Me.StatusStripCAL2_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL4
        '
        Me.StatusStripCAL4.AutoSize = False
        Me.StatusStripCAL4.Name = "StatusStripCAL4"
        Me.StatusStripCAL4.Size = New System.Drawing.Size(80, 17)
        Me.StatusStripCAL4.Text = "versión 1.0"
        Me.StatusStripCAL4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgvTrans
        '
        Me.dgvTrans.BackgroundColor = System.Drawing.Color.White
        Me.dgvTrans.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTrans.Location = New System.Drawing.Point(669, 181)
        Me.dgvTrans.Name = "dgvTrans"
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvTrans.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvTrans.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTrans.Size = New System.Drawing.Size(233, 148)
        Me.dgvTrans.TabIndex = 78
        Me.dgvTrans.Visible = False
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Location = New System.Drawing.Point(63, 55)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.TabIndex = 74
        Me.MonthCalendar1.Visible = False
        '
        'dgvDep
        '
        Me.dgvDep.BackgroundColor = System.Drawing.Color.White
        Me.dgvDep.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDep.Location = New System.Drawing.Point(317, 242)
        Me.dgvDep.Name = "dgvDep"
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvDep.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvDep.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDep.Size = New System.Drawing.Size(337, 166)
        Me.dgvDep.TabIndex = 76
        Me.dgvDep.Visible = False
        '
        'dgvCom
        '
        Me.dgvCom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgvCom.BackgroundColor = System.Drawing.Color.White
        Me.dgvCom.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCom.Location = New System.Drawing.Point(12, 79)
        Me.dgvCom.Name = "dgvCom"
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCom.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvCom.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCom.Size = New System.Drawing.Size(406, 578)
        Me.dgvCom.TabIndex = 73
        '
        'dgvXml
        '
        Me.dgvXml.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgvXml.BackgroundColor = System.Drawing.Color.White
        Me.dgvXml.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvXml.Location = New System.Drawing.Point(424, 155)
        Me.dgvXml.Name = "dgvXml"
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvXml.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvXml.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvXml.Size = New System.Drawing.Size(480, 501)
        Me.dgvXml.TabIndex = 79
        Me.dgvXml.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 12)
        Me.Label4.TabIndex = 81
        Me.Label4.Text = "Marcados"
        '
        'txtChkCom
        '
        Me.txtChkCom.Enabled = False
        Me.txtChkCom.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtChkCom.Location = New System.Drawing.Point(59, 11)
        Me.txtChkCom.Name = "txtChkCom"
        Me.txtChkCom.Size = New System.Drawing.Size(48, 18)
        Me.txtChkCom.TabIndex = 80
        Me.txtChkCom.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.BtnBorrar)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.txt_NroCom)
        Me.GroupBox4.Controls.Add(Me.btnXml)
        Me.GroupBox4.Controls.Add(Me.btnRecalcular)
        Me.GroupBox4.Controls.Add(Me.btnAceptar)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.txtChkCom)
        Me.GroupBox4.Controls.Add(Me.btnModificar)
        Me.GroupBox4.Location = New System.Drawing.Point(10, 656)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(892, 44)
        Me.GroupBox4.TabIndex = 82
        Me.GroupBox4.TabStop = False
        '
        'BtnBorrar
        '
        Me.BtnBorrar.Location = New System.Drawing.Point(536, 12)
        Me.BtnBorrar.Name = "BtnBorrar"
        Me.BtnBorrar.Size = New System.Drawing.Size(117, 24)
        Me.BtnBorrar.TabIndex = 85
        Me.BtnBorrar.Text = "Eliminar Ult. Jornada"
        Me.BtnBorrar.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(113, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(15, 12)
        Me.Label1.TabIndex = 84
        Me.Label1.Text = "de"
        '
        'txt_NroCom
        '
        Me.txt_NroCom.Enabled = False
        Me.txt_NroCom.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_NroCom.Location = New System.Drawing.Point(132, 10)
        Me.txt_NroCom.Name = "txt_NroCom"
        Me.txt_NroCom.Size = New System.Drawing.Size(48, 18)
        Me.txt_NroCom.TabIndex = 83
        Me.txt_NroCom.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnXml
        '
        Me.btnXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml.Image = CType(resources.GetObject("btnXml.Image"), System.Drawing.Image)
        Me.btnXml.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnXml.Location = New System.Drawing.Point(776, 13)
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(110, 25)
        Me.btnXml.TabIndex = 49
        Me.btnXml.Text = "Generar"
        Me.btnXml.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnXml.UseVisualStyleBackColor = True
        '
        'btnRecalcular
        '
        Me.btnRecalcular.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRecalcular.Image = CType(resources.GetObject("btnRecalcular.Image"), System.Drawing.Image)
        Me.btnRecalcular.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRecalcular.Location = New System.Drawing.Point(422, 13)
        Me.btnRecalcular.Name = "btnRecalcular"
        Me.btnRecalcular.Size = New System.Drawing.Size(108, 25)
        Me.btnRecalcular.TabIndex = 82
        Me.btnRecalcular.Text = "Recalcular"
        Me.btnRecalcular.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRecalcular.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.Image = CType(resources.GetObject("btnAceptar.Image"), System.Drawing.Image)
        Me.btnAceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAceptar.Location = New System.Drawing.Point(243, 13)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(165, 25)
        Me.btnAceptar.TabIndex = 47
        Me.btnAceptar.Text = "Chequear Clasificación"
        Me.btnAceptar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'btnModificar
        '
        Me.btnModificar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificar.Image = CType(resources.GetObject("btnModificar.Image"), System.Drawing.Image)
        Me.btnModificar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnModificar.Location = New System.Drawing.Point(659, 11)
        Me.btnModificar.Name = "btnModificar"
        Me.btnModificar.Size = New System.Drawing.Size(88, 25)
        Me.btnModificar.TabIndex = 45
        Me.btnModificar.Text = "Modificar"
        Me.btnModificar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnModificar.UseVisualStyleBackColor = True
        '
        'dgvClf
        '
        Me.dgvClf.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgvClf.BackgroundColor = System.Drawing.Color.White
        Me.dgvClf.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvClf.Location = New System.Drawing.Point(432, 288)
        Me.dgvClf.Name = "dgvClf"
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvClf.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvClf.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvClf.Size = New System.Drawing.Size(423, 196)
        Me.dgvClf.TabIndex = 83
        Me.dgvClf.Visible = False
        '
        'txt_codFase
        '
        Me.txt_codFase.Location = New System.Drawing.Point(804, 593)
        Me.txt_codFase.Name = "txt_codFase"
        Me.txt_codFase.Size = New System.Drawing.Size(45, 20)
        Me.txt_codFase.TabIndex = 84
        Me.txt_codFase.Visible = False
        '
        'txt_Jornada
        '
        Me.txt_Jornada.Location = New System.Drawing.Point(855, 593)
        Me.txt_Jornada.Name = "txt_Jornada"
        Me.txt_Jornada.Size = New System.Drawing.Size(45, 20)
        Me.txt_Jornada.TabIndex = 85
        Me.txt_Jornada.Visible = False
        '
        'txt_idCompe
        '
        Me.txt_idCompe.Location = New System.Drawing.Point(753, 593)
        Me.txt_idCompe.Name = "txt_idCompe"
        Me.txt_idCompe.Size = New System.Drawing.Size(45, 20)
        Me.txt_idCompe.TabIndex = 86
        Me.txt_idCompe.Visible = False
        '
        'GroupBoxJOR
        '
        Me.GroupBoxJOR.Controls.Add(Me.btnTodasJornadas)
        Me.GroupBoxJOR.Controls.Add(Me.btnMasFases)
        Me.GroupBoxJOR.Controls.Add(Me.btnCalculoJornadas)
        Me.GroupBoxJOR.Controls.Add(Me.Label2)
        Me.GroupBoxJOR.Controls.Add(Me.Label9)
        Me.GroupBoxJOR.Controls.Add(Me.cbFases)
        Me.GroupBoxJOR.Controls.Add(Me.cbJornadas)
        Me.GroupBoxJOR.Enabled = False
        Me.GroupBoxJOR.Location = New System.Drawing.Point(424, 77)
        Me.GroupBoxJOR.Name = "GroupBoxJOR"
        Me.GroupBoxJOR.Size = New System.Drawing.Size(480, 72)
        Me.GroupBoxJOR.TabIndex = 87
        Me.GroupBoxJOR.TabStop = False
        '
        'btnTodasJornadas
        '
        Me.btnTodasJornadas.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTodasJornadas.Image = CType(resources.GetObject("btnTodasJornadas.Image"), System.Drawing.Image)
        Me.btnTodasJornadas.Location = New System.Drawing.Point(447, 13)
        Me.btnTodasJornadas.Name = "btnTodasJornadas"
        Me.btnTodasJornadas.Size = New System.Drawing.Size(25, 22)
        Me.btnTodasJornadas.TabIndex = 49
        Me.btnTodasJornadas.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTodasJornadas.UseVisualStyleBackColor = True
        '
        'btnMasFases
        '
        Me.btnMasFases.Enabled = False
        Me.btnMasFases.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMasFases.Image = CType(resources.GetObject("btnMasFases.Image"), System.Drawing.Image)
        Me.btnMasFases.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMasFases.Location = New System.Drawing.Point(8, 38)
        Me.btnMasFases.Name = "btnMasFases"
        Me.btnMasFases.Size = New System.Drawing.Size(247, 25)
        Me.btnMasFases.TabIndex = 47
        Me.btnMasFases.Text = "Crear Clasificación de Fases Sin Comenzar"
        Me.btnMasFases.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTipMDI.SetToolTip(Me.btnMasFases, "Clasificación de Fases Sin Comenzar")
        Me.btnMasFases.UseVisualStyleBackColor = True
        '
        'btnCalculoJornadas
        '
        Me.btnCalculoJornadas.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCalculoJornadas.Image = CType(resources.GetObject("btnCalculoJornadas.Image"), System.Drawing.Image)
        Me.btnCalculoJornadas.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCalculoJornadas.Location = New System.Drawing.Point(275, 38)
        Me.btnCalculoJornadas.Name = "btnCalculoJornadas"
        Me.btnCalculoJornadas.Size = New System.Drawing.Size(198, 25)
        Me.btnCalculoJornadas.TabIndex = 46
        Me.btnCalculoJornadas.Text = "Cálculo y Xml Todas las Jornadas"
        Me.btnCalculoJornadas.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCalculoJornadas.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(264, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 15)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Jornada"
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
        Me.cbJornadas.Location = New System.Drawing.Point(326, 12)
        Me.cbJornadas.MaxDropDownItems = 42
        Me.cbJornadas.Name = "cbJornadas"
        Me.cbJornadas.Size = New System.Drawing.Size(116, 23)
        Me.cbJornadas.TabIndex = 0
        '
        'txt_iTipoClf
        '
        Me.txt_iTipoClf.Location = New System.Drawing.Point(702, 593)
        Me.txt_iTipoClf.Name = "txt_iTipoClf"
        Me.txt_iTipoClf.Size = New System.Drawing.Size(45, 20)
        Me.txt_iTipoClf.TabIndex = 88
        Me.txt_iTipoClf.Visible = False
        '
        'txt_idDeporte
        '
        Me.txt_idDeporte.Location = New System.Drawing.Point(651, 593)
        Me.txt_idDeporte.Name = "txt_idDeporte"
        Me.txt_idDeporte.Size = New System.Drawing.Size(45, 20)
        Me.txt_idDeporte.TabIndex = 89
        Me.txt_idDeporte.Visible = False
        '
        'txt_FecFin
        '
        Me.txt_FecFin.Location = New System.Drawing.Point(855, 567)
        Me.txt_FecFin.Name = "txt_FecFin"
        Me.txt_FecFin.Size = New System.Drawing.Size(45, 20)
        Me.txt_FecFin.TabIndex = 91
        Me.txt_FecFin.Visible = False
        '
        'txt_FecIni
        '
        Me.txt_FecIni.Location = New System.Drawing.Point(804, 567)
        Me.txt_FecIni.Name = "txt_FecIni"
        Me.txt_FecIni.Size = New System.Drawing.Size(45, 20)
        Me.txt_FecIni.TabIndex = 90
        Me.txt_FecIni.Visible = False
        '
        'ToolStripCLI
        '
        Me.ToolStripCLI.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripCLI.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel4, Me.ToolStripLabel1, Me.cb_idCliente_Master, Me.ToolStripSeparator3, Me.ToolStripLabel5, Me.cb_idCliente})
        Me.ToolStripCLI.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripCLI.Name = "ToolStripCLI"
        Me.ToolStripCLI.Size = New System.Drawing.Size(914, 25)
        Me.ToolStripCLI.TabIndex = 92
        Me.ToolStripCLI.Text = "ToolStrip1"
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.AutoSize = False
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(50, 22)
        Me.ToolStripLabel4.Text = "......."
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.ActiveLinkColor = System.Drawing.Color.Red
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(102, 22)
        Me.ToolStripLabel1.Text = "Cliente Master"
        '
        'cb_idCliente_Master
        '
        Me.cb_idCliente_Master.BackColor = System.Drawing.SystemColors.Window
        Me.cb_idCliente_Master.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_idCliente_Master.Name = "cb_idCliente_Master"
        Me.cb_idCliente_Master.Size = New System.Drawing.Size(200, 25)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        Me.ToolStripLabel5.Size = New System.Drawing.Size(90, 22)
        Me.ToolStripLabel5.Text = "Cliente Envío"
        '
        'cb_idCliente
        '
        Me.cb_idCliente.BackColor = System.Drawing.SystemColors.Window
        Me.cb_idCliente.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_idCliente.Name = "cb_idCliente"
        Me.cb_idCliente.Size = New System.Drawing.Size(250, 25)
        '
        'ToolStripMENU
        '
        Me.ToolStripMENU.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator4, Me.menuBtnCli, Me.ToolStripSeparator5, Me.lbl_imagen, Me.ToolStripLabel3, Me.txtFechaTareas, Me.menuBtnFec, Me.menuBtnTodasFec, Me.ToolStripSeparator2, Me.ToolStripLabel2, Me.txt_nbDeporte, Me.btnDep, Me.btnFutbol, Me.MenuBtnTodasCompe, Me.ToolStripSeparator8, Me.lblMaquinaTrans, Me.txtMaquinaTrans, Me.btnTrans, Me.ToolStripSeparator1})
        Me.ToolStripMENU.Location = New System.Drawing.Point(0, 25)
        Me.ToolStripMENU.Name = "ToolStripMENU"
        Me.ToolStripMENU.Size = New System.Drawing.Size(914, 51)
        Me.ToolStripMENU.TabIndex = 93
        Me.ToolStripMENU.Text = "ToolStrip1"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 51)
        '
        'menuBtnCli
        '
        Me.menuBtnCli.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.menuBtnCli.Image = CType(resources.GetObject("menuBtnCli.Image"), System.Drawing.Image)
        Me.menuBtnCli.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.menuBtnCli.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.menuBtnCli.Name = "menuBtnCli"
        Me.menuBtnCli.Size = New System.Drawing.Size(24, 48)
        Me.menuBtnCli.ToolTipText = "Elegir Clientes para sacar sólo sus competiciones"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 51)
        '
        'lbl_imagen
        '
        Me.lbl_imagen.Image = CType(resources.GetObject("lbl_imagen.Image"), System.Drawing.Image)
        Me.lbl_imagen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.lbl_imagen.Name = "lbl_imagen"
        Me.lbl_imagen.Size = New System.Drawing.Size(48, 48)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(40, 48)
        Me.ToolStripLabel3.Text = "Fecha"
        '
        'txtFechaTareas
        '
        Me.txtFechaTareas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFechaTareas.ForeColor = System.Drawing.Color.RoyalBlue
        Me.txtFechaTareas.Name = "txtFechaTareas"
        Me.txtFechaTareas.Size = New System.Drawing.Size(80, 51)
        Me.txtFechaTareas.Text = "dd-mm-aaaa"
        '
        'menuBtnFec
        '
        Me.menuBtnFec.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.menuBtnFec.Image = CType(resources.GetObject("menuBtnFec.Image"), System.Drawing.Image)
        Me.menuBtnFec.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.menuBtnFec.Name = "menuBtnFec"
        Me.menuBtnFec.Size = New System.Drawing.Size(23, 48)
        Me.menuBtnFec.Text = "ToolStripButton1"
        '
        'menuBtnTodasFec
        '
        Me.menuBtnTodasFec.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.menuBtnTodasFec.Image = CType(resources.GetObject("menuBtnTodasFec.Image"), System.Drawing.Image)
        Me.menuBtnTodasFec.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.menuBtnTodasFec.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.menuBtnTodasFec.Name = "menuBtnTodasFec"
        Me.menuBtnTodasFec.Size = New System.Drawing.Size(23, 48)
        Me.menuBtnTodasFec.Text = "Todos los días"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 51)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(53, 48)
        Me.ToolStripLabel2.Text = "Deporte"
        '
        'txt_nbDeporte
        '
        Me.txt_nbDeporte.AutoSize = False
        Me.txt_nbDeporte.Name = "txt_nbDeporte"
        Me.txt_nbDeporte.Size = New System.Drawing.Size(210, 25)
        Me.txt_nbDeporte.Text = "[TODOS]"
        '
        'btnDep
        '
        Me.btnDep.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDep.Image = CType(resources.GetObject("btnDep.Image"), System.Drawing.Image)
        Me.btnDep.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDep.Name = "btnDep"
        Me.btnDep.Size = New System.Drawing.Size(23, 48)
        Me.btnDep.Text = "ToolStripButton1"
        '
        'btnFutbol
        '
        Me.btnFutbol.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFutbol.Image = CType(resources.GetObject("btnFutbol.Image"), System.Drawing.Image)
        Me.btnFutbol.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFutbol.Name = "btnFutbol"
        Me.btnFutbol.Size = New System.Drawing.Size(23, 48)
        Me.btnFutbol.Text = "ToolStripButton1"
        '
        'MenuBtnTodasCompe
        '
        Me.MenuBtnTodasCompe.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MenuBtnTodasCompe.Image = CType(resources.GetObject("MenuBtnTodasCompe.Image"), System.Drawing.Image)
        Me.MenuBtnTodasCompe.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MenuBtnTodasCompe.Name = "MenuBtnTodasCompe"
        Me.MenuBtnTodasCompe.Size = New System.Drawing.Size(23, 48)
        Me.MenuBtnTodasCompe.Text = "Todos los deportes"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.AutoSize = False
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(16, 25)
        '
        'lblMaquinaTrans
        '
        Me.lblMaquinaTrans.AutoSize = False
        Me.lblMaquinaTrans.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaquinaTrans.Name = "lblMaquinaTrans"
        Me.lblMaquinaTrans.Size = New System.Drawing.Size(80, 22)
        Me.lblMaquinaTrans.Text = "Transmisor"
        Me.lblMaquinaTrans.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMaquinaTrans
        '
        Me.txtMaquinaTrans.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaquinaTrans.ForeColor = System.Drawing.Color.RoyalBlue
        Me.txtMaquinaTrans.Name = "txtMaquinaTrans"
        Me.txtMaquinaTrans.Size = New System.Drawing.Size(130, 51)
        '
        'btnTrans
        '
        Me.btnTrans.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTrans.Image = CType(resources.GetObject("btnTrans.Image"), System.Drawing.Image)
        Me.btnTrans.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTrans.Name = "btnTrans"
        Me.btnTrans.Size = New System.Drawing.Size(23, 48)
        Me.btnTrans.Text = "ToolStripButton1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 51)
        '
        'frmXml_Compe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.ToolStripMENU)
        Me.Controls.Add(Me.ToolStripCLI)
        Me.Controls.Add(Me.txt_FecFin)
        Me.Controls.Add(Me.txt_FecIni)
        Me.Controls.Add(Me.txt_idDeporte)
        Me.Controls.Add(Me.txt_iTipoClf)
        Me.Controls.Add(Me.txt_idCompe)
        Me.Controls.Add(Me.txt_Jornada)
        Me.Controls.Add(Me.txt_codFase)
        Me.Controls.Add(Me.dgvClf)
        Me.Controls.Add(Me.GroupBoxJOR)
        Me.Controls.Add(Me.dgvDep)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.dgvTrans)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.dgvCom)
        Me.Controls.Add(Me.StatusStripCAL)
        Me.Controls.Add(Me.dgvXml)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmXml_Compe"
        Me.ShowInTaskbar = False
        Me.Text = "frmXml"
        Me.StatusStripCAL.ResumeLayout(False)
        Me.StatusStripCAL.PerformLayout()
        CType(Me.dgvTrans, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvDep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvXml, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.dgvClf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxJOR.ResumeLayout(False)
        Me.GroupBoxJOR.PerformLayout()
        Me.ToolStripCLI.ResumeLayout(False)
        Me.ToolStripCLI.PerformLayout()
        Me.ToolStripMENU.ResumeLayout(False)
        Me.ToolStripMENU.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStripCAL As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStripCAL1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL1_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents dgvTrans As System.Windows.Forms.DataGridView
    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
    Friend WithEvents dgvDep As System.Windows.Forms.DataGridView
    Friend WithEvents dgvCom As System.Windows.Forms.DataGridView
    Friend WithEvents dgvXml As System.Windows.Forms.DataGridView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtChkCom As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btnXml As System.Windows.Forms.Button
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents btnModificar As System.Windows.Forms.Button
    Friend WithEvents dgvClf As System.Windows.Forms.DataGridView
    Friend WithEvents btnRecalcular As System.Windows.Forms.Button
    Friend WithEvents txt_codFase As System.Windows.Forms.TextBox
    Friend WithEvents txt_Jornada As System.Windows.Forms.TextBox
    Friend WithEvents txt_idCompe As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxJOR As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cbFases As System.Windows.Forms.ComboBox
    Friend WithEvents cbJornadas As System.Windows.Forms.ComboBox
    Friend WithEvents txt_iTipoClf As System.Windows.Forms.TextBox
    Friend WithEvents btnCalculoJornadas As System.Windows.Forms.Button
    Friend WithEvents ToolTipMDI As System.Windows.Forms.ToolTip
    Friend WithEvents txt_idDeporte As System.Windows.Forms.TextBox
    Friend WithEvents txt_FecFin As System.Windows.Forms.TextBox
    Friend WithEvents txt_FecIni As System.Windows.Forms.TextBox
    Friend WithEvents btnMasFases As System.Windows.Forms.Button
    Friend WithEvents btnTodasJornadas As System.Windows.Forms.Button
    Friend WithEvents ToolStripCLI As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripMENU As System.Windows.Forms.ToolStrip
    Friend WithEvents lbl_imagen As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtFechaTareas As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents menuBtnFec As System.Windows.Forms.ToolStripButton
    Friend WithEvents menuBtnTodasFec As System.Windows.Forms.ToolStripButton
    Friend WithEvents menuBtnCli As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txt_nbDeporte As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents btnDep As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFutbol As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuBtnTodasCompe As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblMaquinaTrans As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtMaquinaTrans As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents btnTrans As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cb_idCliente_Master As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel5 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cb_idCliente As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_NroCom As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnBorrar As System.Windows.Forms.Button

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEspeciales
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEspeciales))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBoxFEC = New System.Windows.Forms.GroupBox()
        Me.btnCal = New System.Windows.Forms.Button()
        Me.btnModificarCAL = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_Hora = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_Fecha = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txt_idCli = New System.Windows.Forms.TextBox()
        Me.cbCli = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txt_SiglasPro = New System.Windows.Forms.TextBox()
        Me.txt_idTipoPro = New System.Windows.Forms.TextBox()
        Me.cbPro = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txt_idCom = New System.Windows.Forms.TextBox()
        Me.cbCom = New System.Windows.Forms.ComboBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.txt_idDep = New System.Windows.Forms.TextBox()
        Me.cbDep = New System.Windows.Forms.ComboBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.dgvCal = New System.Windows.Forms.DataGridView()
        Me.GroupBoxPAR = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt_codFase = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt_Jornada = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_idVis = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_idLoc = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_idCal = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_nbVis = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_nbLoc = New System.Windows.Forms.TextBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.btnModificar = New System.Windows.Forms.Button()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnEliminar = New System.Windows.Forms.Button()
        Me.GroupBoxPRE = New System.Windows.Forms.GroupBox()
        Me.lbl_PrecioTel = New System.Windows.Forms.Label()
        Me.txt_PrecioTel = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_Precio = New System.Windows.Forms.TextBox()
        Me.GroupBoxLOC = New System.Windows.Forms.GroupBox()
        Me.txt_Loc = New System.Windows.Forms.TextBox()
        Me.cb_Pro = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.btnAlta = New System.Windows.Forms.Button()
        Me.GroupBoxFEC.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.dgvCal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxPAR.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBoxPRE.SuspendLayout()
        Me.GroupBoxLOC.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBoxFEC
        '
        Me.GroupBoxFEC.Controls.Add(Me.btnCal)
        Me.GroupBoxFEC.Controls.Add(Me.btnModificarCAL)
        Me.GroupBoxFEC.Controls.Add(Me.Label2)
        Me.GroupBoxFEC.Controls.Add(Me.txt_Hora)
        Me.GroupBoxFEC.Controls.Add(Me.Label1)
        Me.GroupBoxFEC.Controls.Add(Me.txt_Fecha)
        Me.GroupBoxFEC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxFEC.Location = New System.Drawing.Point(12, 12)
        Me.GroupBoxFEC.Name = "GroupBoxFEC"
        Me.GroupBoxFEC.Size = New System.Drawing.Size(422, 56)
        Me.GroupBoxFEC.TabIndex = 0
        Me.GroupBoxFEC.TabStop = False
        Me.GroupBoxFEC.Text = "Calendario"
        '
        'btnCal
        '
        Me.btnCal.Image = CType(resources.GetObject("btnCal.Image"), System.Drawing.Image)
        Me.btnCal.Location = New System.Drawing.Point(167, 24)
        Me.btnCal.Name = "btnCal"
        Me.btnCal.Size = New System.Drawing.Size(25, 23)
        Me.btnCal.TabIndex = 48
        Me.btnCal.UseVisualStyleBackColor = True
        '
        'btnModificarCAL
        '
        Me.btnModificarCAL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificarCAL.Image = CType(resources.GetObject("btnModificarCAL.Image"), System.Drawing.Image)
        Me.btnModificarCAL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnModificarCAL.Location = New System.Drawing.Point(324, 23)
        Me.btnModificarCAL.Name = "btnModificarCAL"
        Me.btnModificarCAL.Size = New System.Drawing.Size(88, 25)
        Me.btnModificarCAL.TabIndex = 47
        Me.btnModificarCAL.Text = "Modificar"
        Me.btnModificarCAL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnModificarCAL.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(207, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Hora"
        '
        'txt_Hora
        '
        Me.txt_Hora.Location = New System.Drawing.Point(250, 26)
        Me.txt_Hora.Name = "txt_Hora"
        Me.txt_Hora.Size = New System.Drawing.Size(58, 21)
        Me.txt_Hora.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Fecha"
        '
        'txt_Fecha
        '
        Me.txt_Fecha.Location = New System.Drawing.Point(65, 26)
        Me.txt_Fecha.Name = "txt_Fecha"
        Me.txt_Fecha.Size = New System.Drawing.Size(96, 21)
        Me.txt_Fecha.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txt_idCli)
        Me.GroupBox2.Controls.Add(Me.cbCli)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 86)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(430, 56)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Cliente"
        '
        'txt_idCli
        '
        Me.txt_idCli.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idCli.Location = New System.Drawing.Point(366, 21)
        Me.txt_idCli.Name = "txt_idCli"
        Me.txt_idCli.Size = New System.Drawing.Size(58, 21)
        Me.txt_idCli.TabIndex = 3
        '
        'cbCli
        '
        Me.cbCli.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCli.FormattingEnabled = True
        Me.cbCli.Location = New System.Drawing.Point(17, 21)
        Me.cbCli.Name = "cbCli"
        Me.cbCli.Size = New System.Drawing.Size(343, 23)
        Me.cbCli.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txt_SiglasPro)
        Me.GroupBox3.Controls.Add(Me.txt_idTipoPro)
        Me.GroupBox3.Controls.Add(Me.cbPro)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(466, 86)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(430, 56)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Producto"
        '
        'txt_SiglasPro
        '
        Me.txt_SiglasPro.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_SiglasPro.Location = New System.Drawing.Point(366, 20)
        Me.txt_SiglasPro.Name = "txt_SiglasPro"
        Me.txt_SiglasPro.Size = New System.Drawing.Size(58, 21)
        Me.txt_SiglasPro.TabIndex = 5
        '
        'txt_idTipoPro
        '
        Me.txt_idTipoPro.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idTipoPro.Location = New System.Drawing.Point(275, 21)
        Me.txt_idTipoPro.Name = "txt_idTipoPro"
        Me.txt_idTipoPro.Size = New System.Drawing.Size(58, 21)
        Me.txt_idTipoPro.TabIndex = 4
        Me.txt_idTipoPro.Visible = False
        '
        'cbPro
        '
        Me.cbPro.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPro.FormattingEnabled = True
        Me.cbPro.Location = New System.Drawing.Point(17, 21)
        Me.cbPro.Name = "cbPro"
        Me.cbPro.Size = New System.Drawing.Size(343, 23)
        Me.cbPro.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txt_idCom)
        Me.GroupBox4.Controls.Add(Me.cbCom)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(466, 148)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(430, 56)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Competición"
        '
        'txt_idCom
        '
        Me.txt_idCom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idCom.Location = New System.Drawing.Point(366, 21)
        Me.txt_idCom.Name = "txt_idCom"
        Me.txt_idCom.Size = New System.Drawing.Size(58, 21)
        Me.txt_idCom.TabIndex = 3
        '
        'cbCom
        '
        Me.cbCom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCom.FormattingEnabled = True
        Me.cbCom.Location = New System.Drawing.Point(17, 21)
        Me.cbCom.Name = "cbCom"
        Me.cbCom.Size = New System.Drawing.Size(343, 23)
        Me.cbCom.TabIndex = 0
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.txt_idDep)
        Me.GroupBox5.Controls.Add(Me.cbDep)
        Me.GroupBox5.Controls.Add(Me.GroupBox1)
        Me.GroupBox5.Controls.Add(Me.GroupBox7)
        Me.GroupBox5.Controls.Add(Me.GroupBox9)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(12, 148)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(430, 56)
        Me.GroupBox5.TabIndex = 3
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Deporte"
        '
        'txt_idDep
        '
        Me.txt_idDep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idDep.Location = New System.Drawing.Point(366, 21)
        Me.txt_idDep.Name = "txt_idDep"
        Me.txt_idDep.Size = New System.Drawing.Size(58, 21)
        Me.txt_idDep.TabIndex = 3
        '
        'cbDep
        '
        Me.cbDep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDep.FormattingEnabled = True
        Me.cbDep.Location = New System.Drawing.Point(17, 21)
        Me.cbDep.Name = "cbDep"
        Me.cbDep.Size = New System.Drawing.Size(343, 23)
        Me.cbDep.TabIndex = 0
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.btnAlta)
        Me.GroupBox6.Controls.Add(Me.dgvCal)
        Me.GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(12, 209)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(884, 291)
        Me.GroupBox6.TabIndex = 5
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Calendario"
        '
        'dgvCal
        '
        Me.dgvCal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCal.Location = New System.Drawing.Point(6, 45)
        Me.dgvCal.Name = "dgvCal"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCal.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvCal.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCal.Size = New System.Drawing.Size(871, 233)
        Me.dgvCal.TabIndex = 0
        '
        'GroupBoxPAR
        '
        Me.GroupBoxPAR.Controls.Add(Me.Label10)
        Me.GroupBoxPAR.Controls.Add(Me.txt_codFase)
        Me.GroupBoxPAR.Controls.Add(Me.Label11)
        Me.GroupBoxPAR.Controls.Add(Me.txt_Jornada)
        Me.GroupBoxPAR.Controls.Add(Me.Label7)
        Me.GroupBoxPAR.Controls.Add(Me.txt_idVis)
        Me.GroupBoxPAR.Controls.Add(Me.Label6)
        Me.GroupBoxPAR.Controls.Add(Me.txt_idLoc)
        Me.GroupBoxPAR.Controls.Add(Me.Label5)
        Me.GroupBoxPAR.Controls.Add(Me.txt_idCal)
        Me.GroupBoxPAR.Controls.Add(Me.Label4)
        Me.GroupBoxPAR.Controls.Add(Me.txt_nbVis)
        Me.GroupBoxPAR.Controls.Add(Me.Label3)
        Me.GroupBoxPAR.Controls.Add(Me.txt_nbLoc)
        Me.GroupBoxPAR.Enabled = False
        Me.GroupBoxPAR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxPAR.Location = New System.Drawing.Point(12, 503)
        Me.GroupBoxPAR.Name = "GroupBoxPAR"
        Me.GroupBoxPAR.Size = New System.Drawing.Size(884, 68)
        Me.GroupBoxPAR.TabIndex = 6
        Me.GroupBoxPAR.TabStop = False
        Me.GroupBoxPAR.Text = "Partido"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Gray
        Me.Label10.Location = New System.Drawing.Point(647, 23)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(63, 15)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "CodFase"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label10.Visible = False
        '
        'txt_codFase
        '
        Me.txt_codFase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_codFase.Location = New System.Drawing.Point(647, 41)
        Me.txt_codFase.Name = "txt_codFase"
        Me.txt_codFase.Size = New System.Drawing.Size(58, 21)
        Me.txt_codFase.TabIndex = 13
        Me.txt_codFase.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_codFase.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Gray
        Me.Label11.Location = New System.Drawing.Point(581, 23)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(59, 15)
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "Jornada"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label11.Visible = False
        '
        'txt_Jornada
        '
        Me.txt_Jornada.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Jornada.Location = New System.Drawing.Point(581, 41)
        Me.txt_Jornada.Name = "txt_Jornada"
        Me.txt_Jornada.Size = New System.Drawing.Size(58, 21)
        Me.txt_Jornada.TabIndex = 11
        Me.txt_Jornada.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_Jornada.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Gray
        Me.Label7.Location = New System.Drawing.Point(517, 23)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(38, 15)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "idVis"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label7.Visible = False
        '
        'txt_idVis
        '
        Me.txt_idVis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idVis.Location = New System.Drawing.Point(517, 41)
        Me.txt_idVis.Name = "txt_idVis"
        Me.txt_idVis.Size = New System.Drawing.Size(58, 21)
        Me.txt_idVis.TabIndex = 9
        Me.txt_idVis.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_idVis.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Gray
        Me.Label6.Location = New System.Drawing.Point(451, 23)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 15)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "idLoc"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label6.Visible = False
        '
        'txt_idLoc
        '
        Me.txt_idLoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idLoc.Location = New System.Drawing.Point(451, 41)
        Me.txt_idLoc.Name = "txt_idLoc"
        Me.txt_idLoc.Size = New System.Drawing.Size(58, 21)
        Me.txt_idLoc.TabIndex = 7
        Me.txt_idLoc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_idLoc.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Gray
        Me.Label5.Location = New System.Drawing.Point(382, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 15)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "idCal"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_idCal
        '
        Me.txt_idCal.Enabled = False
        Me.txt_idCal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idCal.Location = New System.Drawing.Point(382, 41)
        Me.txt_idCal.Name = "txt_idCal"
        Me.txt_idCal.Size = New System.Drawing.Size(58, 21)
        Me.txt_idCal.TabIndex = 5
        Me.txt_idCal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Gray
        Me.Label4.Location = New System.Drawing.Point(190, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 15)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Visitante"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_nbVis
        '
        Me.txt_nbVis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbVis.Location = New System.Drawing.Point(190, 41)
        Me.txt_nbVis.Name = "txt_nbVis"
        Me.txt_nbVis.Size = New System.Drawing.Size(178, 21)
        Me.txt_nbVis.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Gray
        Me.Label3.Location = New System.Drawing.Point(6, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 15)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Local"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_nbLoc
        '
        Me.txt_nbLoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbLoc.Location = New System.Drawing.Point(6, 41)
        Me.txt_nbLoc.Name = "txt_nbLoc"
        Me.txt_nbLoc.Size = New System.Drawing.Size(178, 21)
        Me.txt_nbLoc.TabIndex = 1
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.btnModificar)
        Me.GroupBox8.Controls.Add(Me.btnAceptar)
        Me.GroupBox8.Controls.Add(Me.btnCancelar)
        Me.GroupBox8.Controls.Add(Me.btnEliminar)
        Me.GroupBox8.Location = New System.Drawing.Point(12, 705)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(894, 43)
        Me.GroupBox8.TabIndex = 7
        Me.GroupBox8.TabStop = False
        '
        'btnModificar
        '
        Me.btnModificar.Enabled = False
        Me.btnModificar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificar.Image = CType(resources.GetObject("btnModificar.Image"), System.Drawing.Image)
        Me.btnModificar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnModificar.Location = New System.Drawing.Point(283, 12)
        Me.btnModificar.Name = "btnModificar"
        Me.btnModificar.Size = New System.Drawing.Size(85, 25)
        Me.btnModificar.TabIndex = 52
        Me.btnModificar.Text = "Modificar"
        Me.btnModificar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnModificar.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.ForeColor = System.Drawing.Color.Black
        Me.btnAceptar.Image = CType(resources.GetObject("btnAceptar.Image"), System.Drawing.Image)
        Me.btnAceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAceptar.Location = New System.Drawing.Point(801, 12)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(80, 25)
        Me.btnAceptar.TabIndex = 51
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'btnCancelar
        '
        Me.btnCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelar.Image = CType(resources.GetObject("btnCancelar.Image"), System.Drawing.Image)
        Me.btnCancelar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancelar.Location = New System.Drawing.Point(543, 12)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(80, 25)
        Me.btnCancelar.TabIndex = 50
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnEliminar
        '
        Me.btnEliminar.Enabled = False
        Me.btnEliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminar.Image = CType(resources.GetObject("btnEliminar.Image"), System.Drawing.Image)
        Me.btnEliminar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEliminar.Location = New System.Drawing.Point(22, 12)
        Me.btnEliminar.Name = "btnEliminar"
        Me.btnEliminar.Size = New System.Drawing.Size(80, 25)
        Me.btnEliminar.TabIndex = 48
        Me.btnEliminar.Text = "Eliminar"
        Me.btnEliminar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEliminar.UseVisualStyleBackColor = True
        '
        'GroupBoxPRE
        '
        Me.GroupBoxPRE.Controls.Add(Me.lbl_PrecioTel)
        Me.GroupBoxPRE.Controls.Add(Me.txt_PrecioTel)
        Me.GroupBoxPRE.Controls.Add(Me.Label9)
        Me.GroupBoxPRE.Controls.Add(Me.txt_Precio)
        Me.GroupBoxPRE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxPRE.Location = New System.Drawing.Point(12, 587)
        Me.GroupBoxPRE.Name = "GroupBoxPRE"
        Me.GroupBoxPRE.Size = New System.Drawing.Size(379, 68)
        Me.GroupBoxPRE.TabIndex = 8
        Me.GroupBoxPRE.TabStop = False
        Me.GroupBoxPRE.Text = "Precios"
        '
        'lbl_PrecioTel
        '
        Me.lbl_PrecioTel.AutoSize = True
        Me.lbl_PrecioTel.ForeColor = System.Drawing.Color.Gray
        Me.lbl_PrecioTel.Location = New System.Drawing.Point(190, 17)
        Me.lbl_PrecioTel.Name = "lbl_PrecioTel"
        Me.lbl_PrecioTel.Size = New System.Drawing.Size(74, 15)
        Me.lbl_PrecioTel.TabIndex = 8
        Me.lbl_PrecioTel.Text = "Telefónico"
        Me.lbl_PrecioTel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_PrecioTel
        '
        Me.txt_PrecioTel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_PrecioTel.Location = New System.Drawing.Point(190, 35)
        Me.txt_PrecioTel.Name = "txt_PrecioTel"
        Me.txt_PrecioTel.Size = New System.Drawing.Size(178, 21)
        Me.txt_PrecioTel.TabIndex = 7
        Me.txt_PrecioTel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Gray
        Me.Label9.Location = New System.Drawing.Point(6, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(76, 15)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Redactado"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_Precio
        '
        Me.txt_Precio.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Precio.Location = New System.Drawing.Point(6, 35)
        Me.txt_Precio.Name = "txt_Precio"
        Me.txt_Precio.Size = New System.Drawing.Size(178, 21)
        Me.txt_Precio.TabIndex = 5
        Me.txt_Precio.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBoxLOC
        '
        Me.GroupBoxLOC.Controls.Add(Me.txt_Loc)
        Me.GroupBoxLOC.Controls.Add(Me.cb_Pro)
        Me.GroupBoxLOC.Controls.Add(Me.Label12)
        Me.GroupBoxLOC.Controls.Add(Me.Label13)
        Me.GroupBoxLOC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxLOC.Location = New System.Drawing.Point(453, 587)
        Me.GroupBoxLOC.Name = "GroupBoxLOC"
        Me.GroupBoxLOC.Size = New System.Drawing.Size(440, 68)
        Me.GroupBoxLOC.TabIndex = 9
        Me.GroupBoxLOC.TabStop = False
        '
        'txt_Loc
        '
        Me.txt_Loc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Loc.Location = New System.Drawing.Point(6, 36)
        Me.txt_Loc.Name = "txt_Loc"
        Me.txt_Loc.Size = New System.Drawing.Size(178, 21)
        Me.txt_Loc.TabIndex = 8
        '
        'cb_Pro
        '
        Me.cb_Pro.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_Pro.FormattingEnabled = True
        Me.cb_Pro.Location = New System.Drawing.Point(233, 36)
        Me.cb_Pro.Name = "cb_Pro"
        Me.cb_Pro.Size = New System.Drawing.Size(195, 23)
        Me.cb_Pro.TabIndex = 3
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Gray
        Me.Label12.Location = New System.Drawing.Point(239, 18)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(66, 15)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Provincia"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Gray
        Me.Label13.Location = New System.Drawing.Point(8, 18)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(70, 15)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Localidad"
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Location = New System.Drawing.Point(463, -76)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.TabIndex = 31
        Me.MonthCalendar1.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(430, 56)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Deporte"
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(366, 21)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(58, 21)
        Me.TextBox1.TabIndex = 3
        '
        'ComboBox1
        '
        Me.ComboBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(17, 21)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(343, 23)
        Me.ComboBox1.TabIndex = 0
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.TextBox2)
        Me.GroupBox7.Controls.Add(Me.ComboBox2)
        Me.GroupBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.Location = New System.Drawing.Point(454, 0)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(430, 56)
        Me.GroupBox7.TabIndex = 4
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Competición"
        '
        'TextBox2
        '
        Me.TextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(366, 21)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(58, 21)
        Me.TextBox2.TabIndex = 3
        '
        'ComboBox2
        '
        Me.ComboBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(17, 21)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(343, 23)
        Me.ComboBox2.TabIndex = 0
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.DataGridView1)
        Me.GroupBox9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox9.Location = New System.Drawing.Point(0, 81)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(884, 258)
        Me.GroupBox9.TabIndex = 5
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Calendario"
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(6, 32)
        Me.DataGridView1.Name = "DataGridView1"
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridView1.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(871, 193)
        Me.DataGridView1.TabIndex = 0
        '
        'btnAlta
        '
        Me.btnAlta.Enabled = False
        Me.btnAlta.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAlta.ForeColor = System.Drawing.Color.Black
        Me.btnAlta.Image = CType(resources.GetObject("btnAlta.Image"), System.Drawing.Image)
        Me.btnAlta.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAlta.Location = New System.Drawing.Point(581, 14)
        Me.btnAlta.Name = "btnAlta"
        Me.btnAlta.Size = New System.Drawing.Size(296, 25)
        Me.btnAlta.TabIndex = 52
        Me.btnAlta.Text = "Dar de Alta un Partido en el calendario"
        Me.btnAlta.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAlta.UseVisualStyleBackColor = True
        '
        'frmEspeciales
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(908, 748)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.GroupBoxLOC)
        Me.Controls.Add(Me.GroupBoxPRE)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.GroupBoxPAR)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBoxFEC)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEspeciales"
        Me.ShowInTaskbar = False
        Me.Text = "S E R V I C I O S      E S P E C I A L E S"
        Me.GroupBoxFEC.ResumeLayout(False)
        Me.GroupBoxFEC.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.dgvCal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxPAR.ResumeLayout(False)
        Me.GroupBoxPAR.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBoxPRE.ResumeLayout(False)
        Me.GroupBoxPRE.PerformLayout()
        Me.GroupBoxLOC.ResumeLayout(False)
        Me.GroupBoxLOC.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxFEC As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_Hora As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_Fecha As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_idCli As System.Windows.Forms.TextBox
    Friend WithEvents cbCli As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cbPro As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_idCom As System.Windows.Forms.TextBox
    Friend WithEvents cbCom As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_idDep As System.Windows.Forms.TextBox
    Friend WithEvents cbDep As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvCal As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBoxPAR As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents btnEliminar As System.Windows.Forms.Button
    Friend WithEvents GroupBoxPRE As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_idVis As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_idLoc As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_idCal As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_nbVis As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_nbLoc As System.Windows.Forms.TextBox
    Friend WithEvents lbl_PrecioTel As System.Windows.Forms.Label
    Friend WithEvents txt_PrecioTel As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_Precio As System.Windows.Forms.TextBox
    Friend WithEvents txt_SiglasPro As System.Windows.Forms.TextBox
    Friend WithEvents txt_idTipoPro As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txt_codFase As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txt_Jornada As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxLOC As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Loc As System.Windows.Forms.TextBox
    Friend WithEvents cb_Pro As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents btnModificar As System.Windows.Forms.Button
    Friend WithEvents btnModificarCAL As System.Windows.Forms.Button
    Friend WithEvents btnCal As System.Windows.Forms.Button
    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents btnAlta As System.Windows.Forms.Button
End Class

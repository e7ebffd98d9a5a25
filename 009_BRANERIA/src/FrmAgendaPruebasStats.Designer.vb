Partial Class FrmAgendaPruebasStats
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAgendaPruebasStats))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.cbMedalla = New System.Windows.Forms.ComboBox()
        Me.BtnActHora = New System.Windows.Forms.Button()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.CbEnf = New System.Windows.Forms.ComboBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CbEstadios = New System.Windows.Forms.ComboBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.CbTv = New System.Windows.Forms.ComboBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.cbEstado = New System.Windows.Forms.ComboBox()
        Me.btnXml = New System.Windows.Forms.Button()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnDirecto = New System.Windows.Forms.Button()
        Me.btnResultados = New System.Windows.Forms.Button()
        Me.btnEliminar = New System.Windows.Forms.Button()
        Me.btnModificar = New System.Windows.Forms.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.PictureDTO = New System.Windows.Forms.PictureBox()
        Me.chkDTO = New System.Windows.Forms.CheckBox()
        Me.PictureBAN = New System.Windows.Forms.PictureBox()
        Me.chkESP = New System.Windows.Forms.CheckBox()
        Me.btnAñadir = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnBuscar3 = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Txt_Utc = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NumericUpDownH = New System.Windows.Forms.NumericUpDown()
        Me.txtHora = New System.Windows.Forms.TextBox()
        Me.txtHorPek = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbFechas = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnBuscar2 = New System.Windows.Forms.Button()
        Me.FrameSerie = New System.Windows.Forms.GroupBox()
        Me.CbSerie = New System.Windows.Forms.ComboBox()
        Me.cbFas = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbPru = New System.Windows.Forms.ComboBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbMod = New System.Windows.Forms.ComboBox()
        Me.cbDep = New System.Windows.Forms.ComboBox()
        Me.GroupFlex = New System.Windows.Forms.GroupBox()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.labelPTE = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.PictureDTO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBAN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.NumericUpDownH, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.FrameSerie.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupFlex.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.GroupBox10)
        Me.GroupBox1.Controls.Add(Me.BtnActHora)
        Me.GroupBox1.Controls.Add(Me.GroupBox8)
        Me.GroupBox1.Controls.Add(Me.Frame2)
        Me.GroupBox1.Controls.Add(Me.GroupBox9)
        Me.GroupBox1.Controls.Add(Me.GroupBox6)
        Me.GroupBox1.Controls.Add(Me.btnXml)
        Me.GroupBox1.Controls.Add(Me.btnCancelar)
        Me.GroupBox1.Controls.Add(Me.btnDirecto)
        Me.GroupBox1.Controls.Add(Me.btnResultados)
        Me.GroupBox1.Controls.Add(Me.btnEliminar)
        Me.GroupBox1.Controls.Add(Me.btnModificar)
        Me.GroupBox1.Controls.Add(Me.GroupBox7)
        Me.GroupBox1.Controls.Add(Me.btnAñadir)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.GroupBox5)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 11)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(882, 292)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Teal
        Me.Button1.Location = New System.Drawing.Point(274, 260)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(160, 25)
        Me.Button1.TabIndex = 38
        Me.Button1.Text = "Buscar Series Nuevas"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.cbMedalla)
        Me.GroupBox10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox10.Location = New System.Drawing.Point(694, 91)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(178, 41)
        Me.GroupBox10.TabIndex = 37
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Medalla más alta en juego"
        '
        'cbMedalla
        '
        Me.cbMedalla.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMedalla.FormattingEnabled = True
        Me.cbMedalla.ItemHeight = 15
        Me.cbMedalla.Location = New System.Drawing.Point(11, 15)
        Me.cbMedalla.MaxDropDownItems = 30
        Me.cbMedalla.Name = "cbMedalla"
        Me.cbMedalla.Size = New System.Drawing.Size(146, 23)
        Me.cbMedalla.TabIndex = 24
        '
        'BtnActHora
        '
        Me.BtnActHora.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnActHora.ForeColor = System.Drawing.Color.Teal
        Me.BtnActHora.Location = New System.Drawing.Point(144, 261)
        Me.BtnActHora.Name = "BtnActHora"
        Me.BtnActHora.Size = New System.Drawing.Size(124, 25)
        Me.BtnActHora.TabIndex = 36
        Me.BtnActHora.Text = "A. Horario Serie"
        Me.BtnActHora.UseVisualStyleBackColor = True
        Me.BtnActHora.Visible = False
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.CbEnf)
        Me.GroupBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox8.Location = New System.Drawing.Point(307, 92)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(229, 41)
        Me.GroupBox8.TabIndex = 35
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Tipo Enfrentamiento"
        '
        'CbEnf
        '
        Me.CbEnf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbEnf.FormattingEnabled = True
        Me.CbEnf.ItemHeight = 15
        Me.CbEnf.Location = New System.Drawing.Point(3, 15)
        Me.CbEnf.MaxDropDownItems = 30
        Me.CbEnf.Name = "CbEnf"
        Me.CbEnf.Size = New System.Drawing.Size(216, 23)
        Me.CbEnf.TabIndex = 24
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.Label15)
        Me.Frame2.Controls.Add(Me.CbEstadios)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.Location = New System.Drawing.Point(307, 205)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(472, 49)
        Me.Frame2.TabIndex = 34
        Me.Frame2.TabStop = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(7, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(55, 15)
        Me.Label15.TabIndex = 26
        Me.Label15.Text = "Estadio"
        '
        'CbEstadios
        '
        Me.CbEstadios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbEstadios.FormattingEnabled = True
        Me.CbEstadios.Location = New System.Drawing.Point(81, 16)
        Me.CbEstadios.Name = "CbEstadios"
        Me.CbEstadios.Size = New System.Drawing.Size(363, 21)
        Me.CbEstadios.TabIndex = 0
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.CbTv)
        Me.GroupBox9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox9.Location = New System.Drawing.Point(550, 141)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(301, 46)
        Me.GroupBox9.TabIndex = 33
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "TV que retransmite prueba"
        '
        'CbTv
        '
        Me.CbTv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbTv.FormattingEnabled = True
        Me.CbTv.Location = New System.Drawing.Point(13, 20)
        Me.CbTv.Name = "CbTv"
        Me.CbTv.Size = New System.Drawing.Size(276, 21)
        Me.CbTv.TabIndex = 0
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.cbEstado)
        Me.GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(550, 91)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(138, 41)
        Me.GroupBox6.TabIndex = 32
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Estado"
        '
        'cbEstado
        '
        Me.cbEstado.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEstado.FormattingEnabled = True
        Me.cbEstado.ItemHeight = 15
        Me.cbEstado.Location = New System.Drawing.Point(6, 15)
        Me.cbEstado.MaxDropDownItems = 30
        Me.cbEstado.Name = "cbEstado"
        Me.cbEstado.Size = New System.Drawing.Size(127, 23)
        Me.cbEstado.TabIndex = 24
        '
        'btnXml
        '
        Me.btnXml.BackColor = System.Drawing.Color.Coral
        Me.btnXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml.ForeColor = System.Drawing.Color.White
        Me.btnXml.Location = New System.Drawing.Point(90, 261)
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(48, 23)
        Me.btnXml.TabIndex = 31
        Me.btnXml.Text = "XML"
        Me.btnXml.UseVisualStyleBackColor = False
        '
        'btnCancelar
        '
        Me.btnCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelar.Location = New System.Drawing.Point(6, 260)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(78, 25)
        Me.btnCancelar.TabIndex = 30
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnDirecto
        '
        Me.btnDirecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDirecto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnDirecto.Location = New System.Drawing.Point(440, 263)
        Me.btnDirecto.Name = "btnDirecto"
        Me.btnDirecto.Size = New System.Drawing.Size(71, 25)
        Me.btnDirecto.TabIndex = 29
        Me.btnDirecto.Text = "Directo"
        Me.btnDirecto.UseVisualStyleBackColor = True
        Me.btnDirecto.Visible = False
        '
        'btnResultados
        '
        Me.btnResultados.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResultados.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnResultados.Location = New System.Drawing.Point(517, 263)
        Me.btnResultados.Name = "btnResultados"
        Me.btnResultados.Size = New System.Drawing.Size(105, 25)
        Me.btnResultados.TabIndex = 28
        Me.btnResultados.Text = "Resultados"
        Me.btnResultados.UseVisualStyleBackColor = True
        '
        'btnEliminar
        '
        Me.btnEliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminar.Location = New System.Drawing.Point(628, 261)
        Me.btnEliminar.Name = "btnEliminar"
        Me.btnEliminar.Size = New System.Drawing.Size(78, 25)
        Me.btnEliminar.TabIndex = 27
        Me.btnEliminar.Text = "Eliminar"
        Me.btnEliminar.UseVisualStyleBackColor = True
        '
        'btnModificar
        '
        Me.btnModificar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificar.Location = New System.Drawing.Point(712, 260)
        Me.btnModificar.Name = "btnModificar"
        Me.btnModificar.Size = New System.Drawing.Size(78, 25)
        Me.btnModificar.TabIndex = 26
        Me.btnModificar.Text = "Modificar"
        Me.btnModificar.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.PictureDTO)
        Me.GroupBox7.Controls.Add(Me.chkDTO)
        Me.GroupBox7.Controls.Add(Me.PictureBAN)
        Me.GroupBox7.Controls.Add(Me.chkESP)
        Me.GroupBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.Location = New System.Drawing.Point(306, 132)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(230, 75)
        Me.GroupBox7.TabIndex = 24
        Me.GroupBox7.TabStop = False
        '
        'PictureDTO
        '
        Me.PictureDTO.Image = CType(resources.GetObject("PictureDTO.Image"), System.Drawing.Image)
        Me.PictureDTO.Location = New System.Drawing.Point(4, 51)
        Me.PictureDTO.Name = "PictureDTO"
        Me.PictureDTO.Size = New System.Drawing.Size(31, 16)
        Me.PictureDTO.TabIndex = 28
        Me.PictureDTO.TabStop = False
        '
        'chkDTO
        '
        Me.chkDTO.AutoSize = True
        Me.chkDTO.Location = New System.Drawing.Point(42, 50)
        Me.chkDTO.Name = "chkDTO"
        Me.chkDTO.Size = New System.Drawing.Size(132, 19)
        Me.chkDTO.TabIndex = 27
        Me.chkDTO.Text = "¿Tiene Directo ?"
        Me.chkDTO.UseVisualStyleBackColor = True
        '
        'PictureBAN
        '
        Me.PictureBAN.Image = CType(resources.GetObject("PictureBAN.Image"), System.Drawing.Image)
        Me.PictureBAN.Location = New System.Drawing.Point(3, 19)
        Me.PictureBAN.Name = "PictureBAN"
        Me.PictureBAN.Size = New System.Drawing.Size(31, 16)
        Me.PictureBAN.TabIndex = 26
        Me.PictureBAN.TabStop = False
        '
        'chkESP
        '
        Me.chkESP.AutoSize = True
        Me.chkESP.Location = New System.Drawing.Point(42, 18)
        Me.chkESP.Name = "chkESP"
        Me.chkESP.Size = New System.Drawing.Size(178, 19)
        Me.chkESP.TabIndex = 0
        Me.chkESP.Text = "¿Participan Españoles?"
        Me.chkESP.UseVisualStyleBackColor = True
        '
        'btnAñadir
        '
        Me.btnAñadir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAñadir.Location = New System.Drawing.Point(794, 260)
        Me.btnAñadir.Name = "btnAñadir"
        Me.btnAñadir.Size = New System.Drawing.Size(78, 25)
        Me.btnAñadir.TabIndex = 23
        Me.btnAñadir.Text = "Añadir"
        Me.btnAñadir.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnBuscar3)
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Controls.Add(Me.cbFechas)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(307, 9)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(569, 75)
        Me.GroupBox3.TabIndex = 21
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Fechas"
        '
        'btnBuscar3
        '
        Me.btnBuscar3.Image = CType(resources.GetObject("btnBuscar3.Image"), System.Drawing.Image)
        Me.btnBuscar3.Location = New System.Drawing.Point(140, 32)
        Me.btnBuscar3.Name = "btnBuscar3"
        Me.btnBuscar3.Size = New System.Drawing.Size(23, 23)
        Me.btnBuscar3.TabIndex = 37
        Me.btnBuscar3.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.Txt_Utc)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.NumericUpDownH)
        Me.GroupBox4.Controls.Add(Me.txtHora)
        Me.GroupBox4.Controls.Add(Me.txtHorPek)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(169, 10)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(397, 58)
        Me.GroupBox4.TabIndex = 23
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Hora"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(149, 11)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(34, 15)
        Me.Label16.TabIndex = 12
        Me.Label16.Text = "UTC"
        '
        'Txt_Utc
        '
        Me.Txt_Utc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_Utc.Location = New System.Drawing.Point(134, 29)
        Me.Txt_Utc.MaxLength = 4
        Me.Txt_Utc.Name = "Txt_Utc"
        Me.Txt_Utc.Size = New System.Drawing.Size(127, 21)
        Me.Txt_Utc.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(62, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 15)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Dif. Madrid"
        '
        'NumericUpDownH
        '
        Me.NumericUpDownH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDownH.Location = New System.Drawing.Point(90, 30)
        Me.NumericUpDownH.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.NumericUpDownH.Minimum = New Decimal(New Integer() {12, 0, 0, -2147483648})
        Me.NumericUpDownH.Name = "NumericUpDownH"
        Me.NumericUpDownH.Size = New System.Drawing.Size(38, 21)
        Me.NumericUpDownH.TabIndex = 9
        Me.NumericUpDownH.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtHora
        '
        Me.txtHora.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHora.Location = New System.Drawing.Point(266, 29)
        Me.txtHora.MaxLength = 4
        Me.txtHora.Name = "txtHora"
        Me.txtHora.Size = New System.Drawing.Size(127, 21)
        Me.txtHora.TabIndex = 8
        '
        'txtHorPek
        '
        Me.txtHorPek.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHorPek.Location = New System.Drawing.Point(8, 30)
        Me.txtHorPek.MaxLength = 4
        Me.txtHorPek.Name = "txtHorPek"
        Me.txtHorPek.Size = New System.Drawing.Size(52, 21)
        Me.txtHorPek.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(262, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 15)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Madrid"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 15)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Local"
        '
        'cbFechas
        '
        Me.cbFechas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFechas.FormattingEnabled = True
        Me.cbFechas.ItemHeight = 15
        Me.cbFechas.Location = New System.Drawing.Point(6, 34)
        Me.cbFechas.Name = "cbFechas"
        Me.cbFechas.Size = New System.Drawing.Size(129, 23)
        Me.cbFechas.TabIndex = 15
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnBuscar2)
        Me.GroupBox2.Controls.Add(Me.FrameSerie)
        Me.GroupBox2.Controls.Add(Me.cbFas)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.cbPru)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(6, 91)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(296, 164)
        Me.GroupBox2.TabIndex = 20
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Prueba"
        '
        'btnBuscar2
        '
        Me.btnBuscar2.Image = CType(resources.GetObject("btnBuscar2.Image"), System.Drawing.Image)
        Me.btnBuscar2.Location = New System.Drawing.Point(266, 17)
        Me.btnBuscar2.Name = "btnBuscar2"
        Me.btnBuscar2.Size = New System.Drawing.Size(23, 23)
        Me.btnBuscar2.TabIndex = 38
        Me.btnBuscar2.UseVisualStyleBackColor = True
        '
        'FrameSerie
        '
        Me.FrameSerie.Controls.Add(Me.CbSerie)
        Me.FrameSerie.Location = New System.Drawing.Point(8, 96)
        Me.FrameSerie.Margin = New System.Windows.Forms.Padding(2)
        Me.FrameSerie.Name = "FrameSerie"
        Me.FrameSerie.Padding = New System.Windows.Forms.Padding(2)
        Me.FrameSerie.Size = New System.Drawing.Size(241, 49)
        Me.FrameSerie.TabIndex = 26
        Me.FrameSerie.TabStop = False
        Me.FrameSerie.Text = "Serie/Grupo/Jornada"
        '
        'CbSerie
        '
        Me.CbSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbSerie.FormattingEnabled = True
        Me.CbSerie.ItemHeight = 15
        Me.CbSerie.Location = New System.Drawing.Point(5, 20)
        Me.CbSerie.MaxDropDownItems = 20
        Me.CbSerie.Name = "CbSerie"
        Me.CbSerie.Size = New System.Drawing.Size(228, 23)
        Me.CbSerie.TabIndex = 26
        '
        'cbFas
        '
        Me.cbFas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFas.FormattingEnabled = True
        Me.cbFas.ItemHeight = 15
        Me.cbFas.Location = New System.Drawing.Point(8, 66)
        Me.cbFas.MaxDropDownItems = 20
        Me.cbFas.Name = "cbFas"
        Me.cbFas.Size = New System.Drawing.Size(234, 23)
        Me.cbFas.TabIndex = 17
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 15)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Fase"
        '
        'cbPru
        '
        Me.cbPru.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPru.FormattingEnabled = True
        Me.cbPru.ItemHeight = 15
        Me.cbPru.Location = New System.Drawing.Point(6, 19)
        Me.cbPru.MaxDropDownItems = 30
        Me.cbPru.Name = "cbPru"
        Me.cbPru.Size = New System.Drawing.Size(236, 23)
        Me.cbPru.TabIndex = 15
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btnBuscar)
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Controls.Add(Me.cbMod)
        Me.GroupBox5.Controls.Add(Me.cbDep)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(8, 9)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(293, 75)
        Me.GroupBox5.TabIndex = 19
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Deporte"
        '
        'btnBuscar
        '
        Me.btnBuscar.Image = CType(resources.GetObject("btnBuscar.Image"), System.Drawing.Image)
        Me.btnBuscar.Location = New System.Drawing.Point(265, 21)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(23, 23)
        Me.btnBuscar.TabIndex = 37
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 53)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 15)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Modalidad"
        '
        'cbMod
        '
        Me.cbMod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMod.FormattingEnabled = True
        Me.cbMod.ItemHeight = 15
        Me.cbMod.Location = New System.Drawing.Point(87, 48)
        Me.cbMod.MaxDropDownItems = 30
        Me.cbMod.Name = "cbMod"
        Me.cbMod.Size = New System.Drawing.Size(173, 23)
        Me.cbMod.TabIndex = 20
        '
        'cbDep
        '
        Me.cbDep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDep.FormattingEnabled = True
        Me.cbDep.ItemHeight = 15
        Me.cbDep.Location = New System.Drawing.Point(6, 21)
        Me.cbDep.MaxDropDownItems = 40
        Me.cbDep.Name = "cbDep"
        Me.cbDep.Size = New System.Drawing.Size(254, 23)
        Me.cbDep.TabIndex = 15
        '
        'GroupFlex
        '
        Me.GroupFlex.Controls.Add(Me.DG1)
        Me.GroupFlex.Controls.Add(Me.Label12)
        Me.GroupFlex.Controls.Add(Me.Label13)
        Me.GroupFlex.Controls.Add(Me.Label11)
        Me.GroupFlex.Controls.Add(Me.Label10)
        Me.GroupFlex.Controls.Add(Me.Label9)
        Me.GroupFlex.Controls.Add(Me.labelPTE)
        Me.GroupFlex.Location = New System.Drawing.Point(8, 303)
        Me.GroupFlex.Name = "GroupFlex"
        Me.GroupFlex.Size = New System.Drawing.Size(874, 300)
        Me.GroupFlex.TabIndex = 2
        Me.GroupFlex.TabStop = False
        '
        'DG1
        '
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(6, 10)
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(862, 277)
        Me.DG1.TabIndex = 41
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label12.Location = New System.Drawing.Point(498, 331)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(148, 19)
        Me.Label12.TabIndex = 40
        Me.Label12.Text = "Prueba Finalizada"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Red
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(447, 331)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(45, 19)
        Me.Label13.TabIndex = 39
        Me.Label13.Text = "FIN"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label11.Location = New System.Drawing.Point(277, 331)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(148, 19)
        Me.Label11.TabIndex = 38
        Me.Label11.Text = "Prueba Disputándose"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Orange
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(226, 331)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(45, 19)
        Me.Label10.TabIndex = 37
        Me.Label10.Text = "DISP."
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Green
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(13, 331)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(45, 19)
        Me.Label9.TabIndex = 36
        Me.Label9.Text = "S.C."
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labelPTE
        '
        Me.labelPTE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelPTE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labelPTE.Location = New System.Drawing.Point(64, 331)
        Me.labelPTE.Name = "labelPTE"
        Me.labelPTE.Size = New System.Drawing.Size(148, 19)
        Me.labelPTE.TabIndex = 34
        Me.labelPTE.Text = "Prueba Sin comenzar"
        Me.labelPTE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmAgendaPruebasStats
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(890, 631)
        Me.Controls.Add(Me.GroupFlex)
        Me.Controls.Add(Me.GroupBox1)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAgendaPruebasStats"
        Me.ShowInTaskbar = False
        Me.Text = "Calendario de Pruebas"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.PictureDTO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBAN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.NumericUpDownH, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.FrameSerie.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupFlex.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmHis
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmHis))
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.BtnCancelar = New System.Windows.Forms.Button
        Me.BtnEliminar = New System.Windows.Forms.Button
        Me.BtnAñadir = New System.Windows.Forms.Button
        Me.CbNTR = New System.Windows.Forms.ComboBox
        Me.CbNTA = New System.Windows.Forms.ComboBox
        Me.CbNGE = New System.Windows.Forms.ComboBox
        Me.CbNGM = New System.Windows.Forms.ComboBox
        Me.CbNPJ = New System.Windows.Forms.ComboBox
        Me.CbTComp = New System.Windows.Forms.ComboBox
        Me.CbTEq = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.CbDivision = New System.Windows.Forms.ComboBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.CbEqT = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.CbPaisT = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.CbYearT = New System.Windows.Forms.ComboBox
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.TxtExtra = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.CbEq2 = New System.Windows.Forms.ComboBox
        Me.BtnAnadir = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.CbPais = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.CbTit = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.CbAnno = New System.Windows.Forms.ComboBox
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.DG2 = New System.Windows.Forms.DataGridView
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.DG1 = New System.Windows.Forms.DataGridView
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.BtnBuscar3 = New System.Windows.Forms.Button
        Me.TxtIdElvitra = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.btnBuscar2 = New System.Windows.Forms.Button
        Me.btnBuscar = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.TxtNB = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TxtNidJ = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.CbEq = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CbComp = New System.Windows.Forms.ComboBox
        Me.Frame1.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Frame5)
        Me.Frame1.Controls.Add(Me.Frame4)
        Me.Frame1.Controls.Add(Me.Frame2)
        Me.Frame1.Controls.Add(Me.Frame3)
        Me.Frame1.Controls.Add(Me.GroupBox1)
        Me.Frame1.Location = New System.Drawing.Point(12, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(816, 604)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Trayectoria de jugadores"
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.BtnCancelar)
        Me.Frame5.Controls.Add(Me.BtnEliminar)
        Me.Frame5.Controls.Add(Me.BtnAñadir)
        Me.Frame5.Controls.Add(Me.CbNTR)
        Me.Frame5.Controls.Add(Me.CbNTA)
        Me.Frame5.Controls.Add(Me.CbNGE)
        Me.Frame5.Controls.Add(Me.CbNGM)
        Me.Frame5.Controls.Add(Me.CbNPJ)
        Me.Frame5.Controls.Add(Me.CbTComp)
        Me.Frame5.Controls.Add(Me.CbTEq)
        Me.Frame5.Controls.Add(Me.Label21)
        Me.Frame5.Controls.Add(Me.Label20)
        Me.Frame5.Controls.Add(Me.CbDivision)
        Me.Frame5.Controls.Add(Me.Label19)
        Me.Frame5.Controls.Add(Me.Label18)
        Me.Frame5.Controls.Add(Me.Label17)
        Me.Frame5.Controls.Add(Me.Label16)
        Me.Frame5.Controls.Add(Me.Label15)
        Me.Frame5.Controls.Add(Me.Label14)
        Me.Frame5.Controls.Add(Me.Label12)
        Me.Frame5.Controls.Add(Me.CbEqT)
        Me.Frame5.Controls.Add(Me.Label13)
        Me.Frame5.Controls.Add(Me.CbPaisT)
        Me.Frame5.Controls.Add(Me.Label11)
        Me.Frame5.Controls.Add(Me.CbYearT)
        Me.Frame5.Location = New System.Drawing.Point(6, 280)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(804, 130)
        Me.Frame5.TabIndex = 4
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Datos de"
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(681, 101)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(74, 23)
        Me.BtnCancelar.TabIndex = 31
        Me.BtnCancelar.Text = "Cancelar"
        Me.BtnCancelar.UseVisualStyleBackColor = True
        '
        'BtnEliminar
        '
        Me.BtnEliminar.Location = New System.Drawing.Point(724, 72)
        Me.BtnEliminar.Name = "BtnEliminar"
        Me.BtnEliminar.Size = New System.Drawing.Size(74, 27)
        Me.BtnEliminar.TabIndex = 30
        Me.BtnEliminar.Text = "Eliminar"
        Me.BtnEliminar.UseVisualStyleBackColor = False
        '
        'BtnAñadir
        '
        Me.BtnAñadir.Location = New System.Drawing.Point(650, 72)
        Me.BtnAñadir.Name = "BtnAñadir"
        Me.BtnAñadir.Size = New System.Drawing.Size(74, 27)
        Me.BtnAñadir.TabIndex = 29
        Me.BtnAñadir.Text = "Añadir"
        Me.BtnAñadir.UseVisualStyleBackColor = True
        '
        'CbNTR
        '
        Me.CbNTR.FormattingEnabled = True
        Me.CbNTR.Location = New System.Drawing.Point(454, 78)
        Me.CbNTR.Name = "CbNTR"
        Me.CbNTR.Size = New System.Drawing.Size(96, 21)
        Me.CbNTR.TabIndex = 28
        '
        'CbNTA
        '
        Me.CbNTA.FormattingEnabled = True
        Me.CbNTA.Location = New System.Drawing.Point(345, 78)
        Me.CbNTA.Name = "CbNTA"
        Me.CbNTA.Size = New System.Drawing.Size(96, 21)
        Me.CbNTA.TabIndex = 27
        '
        'CbNGE
        '
        Me.CbNGE.FormattingEnabled = True
        Me.CbNGE.Location = New System.Drawing.Point(234, 78)
        Me.CbNGE.Name = "CbNGE"
        Me.CbNGE.Size = New System.Drawing.Size(96, 21)
        Me.CbNGE.TabIndex = 26
        '
        'CbNGM
        '
        Me.CbNGM.FormattingEnabled = True
        Me.CbNGM.Location = New System.Drawing.Point(120, 78)
        Me.CbNGM.Name = "CbNGM"
        Me.CbNGM.Size = New System.Drawing.Size(91, 21)
        Me.CbNGM.TabIndex = 25
        '
        'CbNPJ
        '
        Me.CbNPJ.FormattingEnabled = True
        Me.CbNPJ.Location = New System.Drawing.Point(15, 78)
        Me.CbNPJ.Name = "CbNPJ"
        Me.CbNPJ.Size = New System.Drawing.Size(68, 21)
        Me.CbNPJ.TabIndex = 24
        '
        'CbTComp
        '
        Me.CbTComp.FormattingEnabled = True
        Me.CbTComp.Location = New System.Drawing.Point(503, 28)
        Me.CbTComp.Name = "CbTComp"
        Me.CbTComp.Size = New System.Drawing.Size(178, 21)
        Me.CbTComp.TabIndex = 23
        '
        'CbTEq
        '
        Me.CbTEq.FormattingEnabled = True
        Me.CbTEq.Location = New System.Drawing.Point(83, 28)
        Me.CbTEq.Name = "CbTEq"
        Me.CbTEq.Size = New System.Drawing.Size(80, 21)
        Me.CbTEq.TabIndex = 22
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(80, 12)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(61, 13)
        Me.Label21.TabIndex = 21
        Me.Label21.Text = "TipoEquipo"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(507, 12)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(65, 13)
        Me.Label20.TabIndex = 20
        Me.Label20.Text = "Competición"
        '
        'CbDivision
        '
        Me.CbDivision.FormattingEnabled = True
        Me.CbDivision.Location = New System.Drawing.Point(687, 28)
        Me.CbDivision.Name = "CbDivision"
        Me.CbDivision.Size = New System.Drawing.Size(105, 21)
        Me.CbDivision.TabIndex = 19
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(687, 16)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(44, 13)
        Me.Label19.TabIndex = 18
        Me.Label19.Text = "Division"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(451, 62)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(62, 13)
        Me.Label18.TabIndex = 17
        Me.Label18.Text = "Nº T. Rojas"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(342, 62)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(79, 13)
        Me.Label17.TabIndex = 16
        Me.Label17.Text = "Nº T. Amarillas "
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(231, 62)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(86, 13)
        Me.Label16.TabIndex = 15
        Me.Label16.Text = "Nº G. Encajados"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(117, 62)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(83, 13)
        Me.Label15.TabIndex = 14
        Me.Label15.Text = "Nº G. Marcados"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(12, 62)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(72, 13)
        Me.Label14.TabIndex = 13
        Me.Label14.Text = "Nº P. jugados"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(333, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(78, 13)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "Equipo militaba"
        '
        'CbEqT
        '
        Me.CbEqT.FormattingEnabled = True
        Me.CbEqT.Location = New System.Drawing.Point(332, 28)
        Me.CbEqT.Name = "CbEqT"
        Me.CbEqT.Size = New System.Drawing.Size(160, 21)
        Me.CbEqT.TabIndex = 11
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(166, 12)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(27, 13)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "Pais"
        '
        'CbPaisT
        '
        Me.CbPaisT.FormattingEnabled = True
        Me.CbPaisT.Location = New System.Drawing.Point(169, 28)
        Me.CbPaisT.Name = "CbPaisT"
        Me.CbPaisT.Size = New System.Drawing.Size(157, 21)
        Me.CbPaisT.TabIndex = 9
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 12)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(26, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Año"
        '
        'CbYearT
        '
        Me.CbYearT.FormattingEnabled = True
        Me.CbYearT.Location = New System.Drawing.Point(15, 28)
        Me.CbYearT.Name = "CbYearT"
        Me.CbYearT.Size = New System.Drawing.Size(61, 21)
        Me.CbYearT.TabIndex = 1
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.Label9)
        Me.Frame4.Controls.Add(Me.TxtExtra)
        Me.Frame4.Controls.Add(Me.Label8)
        Me.Frame4.Controls.Add(Me.CbEq2)
        Me.Frame4.Controls.Add(Me.BtnAnadir)
        Me.Frame4.Controls.Add(Me.Label7)
        Me.Frame4.Controls.Add(Me.CbPais)
        Me.Frame4.Controls.Add(Me.Label6)
        Me.Frame4.Controls.Add(Me.CbTit)
        Me.Frame4.Controls.Add(Me.Label5)
        Me.Frame4.Controls.Add(Me.CbAnno)
        Me.Frame4.Location = New System.Drawing.Point(414, 108)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(396, 167)
        Me.Frame4.TabIndex = 3
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Datos del titulo/premio"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 114)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(218, 13)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Estado/Región (si titulo es de estado/región)"
        '
        'TxtExtra
        '
        Me.TxtExtra.Location = New System.Drawing.Point(9, 130)
        Me.TxtExtra.Name = "TxtExtra"
        Me.TxtExtra.Size = New System.Drawing.Size(267, 20)
        Me.TxtExtra.TabIndex = 9
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(183, 70)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(78, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Equipo militaba"
        '
        'CbEq2
        '
        Me.CbEq2.FormattingEnabled = True
        Me.CbEq2.Location = New System.Drawing.Point(178, 86)
        Me.CbEq2.Name = "CbEq2"
        Me.CbEq2.Size = New System.Drawing.Size(208, 21)
        Me.CbEq2.TabIndex = 7
        '
        'BtnAnadir
        '
        Me.BtnAnadir.Location = New System.Drawing.Point(293, 130)
        Me.BtnAnadir.Name = "BtnAnadir"
        Me.BtnAnadir.Size = New System.Drawing.Size(93, 24)
        Me.BtnAnadir.TabIndex = 6
        Me.BtnAnadir.Text = "Añadir"
        Me.BtnAnadir.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 70)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(27, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Pais"
        '
        'CbPais
        '
        Me.CbPais.FormattingEnabled = True
        Me.CbPais.Location = New System.Drawing.Point(9, 86)
        Me.CbPais.Name = "CbPais"
        Me.CbPais.Size = New System.Drawing.Size(157, 21)
        Me.CbPais.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(175, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(86, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Evento palmares"
        '
        'CbTit
        '
        Me.CbTit.FormattingEnabled = True
        Me.CbTit.Location = New System.Drawing.Point(178, 37)
        Me.CbTit.Name = "CbTit"
        Me.CbTit.Size = New System.Drawing.Size(207, 21)
        Me.CbTit.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(26, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Año"
        '
        'CbAnno
        '
        Me.CbAnno.FormattingEnabled = True
        Me.CbAnno.Location = New System.Drawing.Point(9, 37)
        Me.CbAnno.Name = "CbAnno"
        Me.CbAnno.Size = New System.Drawing.Size(81, 21)
        Me.CbAnno.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.DG2)
        Me.Frame2.Location = New System.Drawing.Point(6, 108)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(402, 166)
        Me.Frame2.TabIndex = 2
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Selecciona jugador"
        '
        'DG2
        '
        Me.DG2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DG2.ColumnHeadersHeight = 20
        Me.DG2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DG2.Location = New System.Drawing.Point(6, 19)
        Me.DG2.Name = "DG2"
        Me.DG2.RowHeadersVisible = False
        Me.DG2.Size = New System.Drawing.Size(390, 138)
        Me.DG2.TabIndex = 1
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.DG1)
        Me.Frame3.Location = New System.Drawing.Point(6, 416)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(804, 181)
        Me.Frame3.TabIndex = 1
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Trayectoria de..."
        '
        'DG1
        '
        Me.DG1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(8, 19)
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(778, 156)
        Me.DG1.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BtnBuscar3)
        Me.GroupBox1.Controls.Add(Me.TxtIdElvitra)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.btnBuscar2)
        Me.GroupBox1.Controls.Add(Me.btnBuscar)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TxtNB)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TxtNidJ)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.CbEq)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.CbComp)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 19)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(804, 81)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Selecciona jugador por equipo o NID o nombre"
        '
        'BtnBuscar3
        '
        Me.BtnBuscar3.Image = CType(resources.GetObject("BtnBuscar3.Image"), System.Drawing.Image)
        Me.BtnBuscar3.Location = New System.Drawing.Point(761, 13)
        Me.BtnBuscar3.Name = "BtnBuscar3"
        Me.BtnBuscar3.Size = New System.Drawing.Size(23, 23)
        Me.BtnBuscar3.TabIndex = 12
        Me.BtnBuscar3.UseVisualStyleBackColor = True
        '
        'TxtIdElvitra
        '
        Me.TxtIdElvitra.Location = New System.Drawing.Point(669, 15)
        Me.TxtIdElvitra.Name = "TxtIdElvitra"
        Me.TxtIdElvitra.Size = New System.Drawing.Size(86, 20)
        Me.TxtIdElvitra.TabIndex = 11
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(625, 18)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(44, 13)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "ID Elvitra"
        '
        'btnBuscar2
        '
        Me.btnBuscar2.Image = CType(resources.GetObject("btnBuscar2.Image"), System.Drawing.Image)
        Me.btnBuscar2.Location = New System.Drawing.Point(761, 45)
        Me.btnBuscar2.Name = "btnBuscar2"
        Me.btnBuscar2.Size = New System.Drawing.Size(23, 23)
        Me.btnBuscar2.TabIndex = 9
        Me.btnBuscar2.UseVisualStyleBackColor = True
        '
        'btnBuscar
        '
        Me.btnBuscar.Image = CType(resources.GetObject("btnBuscar.Image"), System.Drawing.Image)
        Me.btnBuscar.Location = New System.Drawing.Point(586, 13)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(23, 23)
        Me.btnBuscar.TabIndex = 8
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(464, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Nombre Jugador"
        '
        'TxtNB
        '
        Me.TxtNB.Location = New System.Drawing.Point(553, 45)
        Me.TxtNB.Name = "TxtNB"
        Me.TxtNB.Size = New System.Drawing.Size(202, 20)
        Me.TxtNB.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(451, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "ID Gs "
        '
        'TxtNidJ
        '
        Me.TxtNidJ.Location = New System.Drawing.Point(494, 15)
        Me.TxtNidJ.Name = "TxtNidJ"
        Me.TxtNidJ.Size = New System.Drawing.Size(86, 20)
        Me.TxtNidJ.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(262, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Equipo"
        '
        'CbEq
        '
        Me.CbEq.FormattingEnabled = True
        Me.CbEq.Location = New System.Drawing.Point(265, 45)
        Me.CbEq.Name = "CbEq"
        Me.CbEq.Size = New System.Drawing.Size(176, 21)
        Me.CbEq.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Competición"
        '
        'CbComp
        '
        Me.CbComp.FormattingEnabled = True
        Me.CbComp.Location = New System.Drawing.Point(6, 45)
        Me.CbComp.Name = "CbComp"
        Me.CbComp.Size = New System.Drawing.Size(253, 21)
        Me.CbComp.TabIndex = 0
        '
        'FrmHis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(910, 694)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmHis"
        Me.Text = "FrmHis"
        Me.Frame1.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TxtExtra As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CbEq2 As System.Windows.Forms.ComboBox
    Friend WithEvents BtnAnadir As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CbPais As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CbTit As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CbAnno As System.Windows.Forms.ComboBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents DG2 As System.Windows.Forms.DataGridView
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnBuscar3 As System.Windows.Forms.Button
    Friend WithEvents TxtIdElvitra As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnBuscar2 As System.Windows.Forms.Button
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtNB As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtNidJ As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CbEq As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CbComp As System.Windows.Forms.ComboBox
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CbYearT As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CbEqT As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CbPaisT As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents CbDivision As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents CbTComp As System.Windows.Forms.ComboBox
    Friend WithEvents CbTEq As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents CbNPJ As System.Windows.Forms.ComboBox
    Friend WithEvents BtnAñadir As System.Windows.Forms.Button
    Friend WithEvents CbNTR As System.Windows.Forms.ComboBox
    Friend WithEvents CbNTA As System.Windows.Forms.ComboBox
    Friend WithEvents CbNGE As System.Windows.Forms.ComboBox
    Friend WithEvents CbNGM As System.Windows.Forms.ComboBox
    Friend WithEvents BtnCancelar As System.Windows.Forms.Button
    Friend WithEvents BtnEliminar As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPal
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPal))
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnPalmaresI = New System.Windows.Forms.Button()
        Me.btnPalmares = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LblFecha = New System.Windows.Forms.Label()
        Me.btnCompleto = New System.Windows.Forms.Button()
        Me.chkCompleto = New System.Windows.Forms.CheckBox()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TxtExtra = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CbEq2 = New System.Windows.Forms.ComboBox()
        Me.BtnAnadir = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CbPais = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CbTit = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CbAnno = New System.Windows.Forms.ComboBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.DG2 = New System.Windows.Forms.DataGridView()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TxtIdGSM = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.BtnBuscar3 = New System.Windows.Forms.Button()
        Me.TxtIdElvitra = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnBuscar2 = New System.Windows.Forms.Button()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtNB = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtNidJ = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CbEq = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CbComp = New System.Windows.Forms.ComboBox()
        Me.Frame1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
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
        Me.Frame1.Controls.Add(Me.Button1)
        Me.Frame1.Controls.Add(Me.btnPalmaresI)
        Me.Frame1.Controls.Add(Me.btnPalmares)
        Me.Frame1.Controls.Add(Me.GroupBox2)
        Me.Frame1.Controls.Add(Me.Frame4)
        Me.Frame1.Controls.Add(Me.Frame2)
        Me.Frame1.Controls.Add(Me.Frame3)
        Me.Frame1.Controls.Add(Me.GroupBox1)
        Me.Frame1.Location = New System.Drawing.Point(12, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(886, 670)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Palmarés de jugadores"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button1.Location = New System.Drawing.Point(417, 499)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(403, 36)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "Cargar Trayectoria de Jugador de GSM"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btnPalmaresI
        '
        Me.btnPalmaresI.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPalmaresI.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnPalmaresI.Location = New System.Drawing.Point(417, 262)
        Me.btnPalmaresI.Name = "btnPalmaresI"
        Me.btnPalmaresI.Size = New System.Drawing.Size(403, 36)
        Me.btnPalmaresI.TabIndex = 6
        Me.btnPalmaresI.Text = "Sacar Palmarés titulos individuales"
        Me.btnPalmaresI.UseVisualStyleBackColor = True
        '
        'btnPalmares
        '
        Me.btnPalmares.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPalmares.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnPalmares.Location = New System.Drawing.Point(418, 221)
        Me.btnPalmares.Name = "btnPalmares"
        Me.btnPalmares.Size = New System.Drawing.Size(403, 36)
        Me.btnPalmares.TabIndex = 5
        Me.btnPalmares.Text = "Sacar Palmarés"
        Me.btnPalmares.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LblFecha)
        Me.GroupBox2.Controls.Add(Me.btnCompleto)
        Me.GroupBox2.Controls.Add(Me.chkCompleto)
        Me.GroupBox2.Location = New System.Drawing.Point(417, 109)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(405, 92)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "GroupBox2"
        '
        'LblFecha
        '
        Me.LblFecha.AutoSize = True
        Me.LblFecha.Location = New System.Drawing.Point(22, 69)
        Me.LblFecha.Name = "LblFecha"
        Me.LblFecha.Size = New System.Drawing.Size(92, 13)
        Me.LblFecha.TabIndex = 8
        Me.LblFecha.Text = "Fecha última Act: "
        '
        'btnCompleto
        '
        Me.btnCompleto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCompleto.Location = New System.Drawing.Point(300, 62)
        Me.btnCompleto.Name = "btnCompleto"
        Me.btnCompleto.Size = New System.Drawing.Size(93, 24)
        Me.btnCompleto.TabIndex = 7
        Me.btnCompleto.Text = "Aceptar"
        Me.btnCompleto.UseVisualStyleBackColor = True
        '
        'chkCompleto
        '
        Me.chkCompleto.AutoSize = True
        Me.chkCompleto.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompleto.Location = New System.Drawing.Point(25, 29)
        Me.chkCompleto.Name = "chkCompleto"
        Me.chkCompleto.Size = New System.Drawing.Size(196, 22)
        Me.chkCompleto.TabIndex = 0
        Me.chkCompleto.Text = "Palmarés COMPLETO"
        Me.chkCompleto.UseVisualStyleBackColor = True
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
        Me.Frame4.Location = New System.Drawing.Point(417, 304)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(396, 170)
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
        Me.CbEq2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbEq2.FormattingEnabled = True
        Me.CbEq2.Location = New System.Drawing.Point(178, 86)
        Me.CbEq2.Name = "CbEq2"
        Me.CbEq2.Size = New System.Drawing.Size(208, 23)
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
        Me.CbPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbPais.FormattingEnabled = True
        Me.CbPais.Location = New System.Drawing.Point(9, 86)
        Me.CbPais.Name = "CbPais"
        Me.CbPais.Size = New System.Drawing.Size(157, 23)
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
        Me.CbTit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbTit.FormattingEnabled = True
        Me.CbTit.Location = New System.Drawing.Point(178, 37)
        Me.CbTit.Name = "CbTit"
        Me.CbTit.Size = New System.Drawing.Size(207, 23)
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
        Me.CbAnno.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbAnno.FormattingEnabled = True
        Me.CbAnno.Location = New System.Drawing.Point(9, 37)
        Me.CbAnno.Name = "CbAnno"
        Me.CbAnno.Size = New System.Drawing.Size(81, 23)
        Me.CbAnno.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.DG2)
        Me.Frame2.Location = New System.Drawing.Point(6, 109)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(402, 524)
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
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DG2.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DG2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DG2.Size = New System.Drawing.Size(390, 499)
        Me.DG2.TabIndex = 1
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.DG1)
        Me.Frame3.Location = New System.Drawing.Point(6, 639)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(804, 33)
        Me.Frame3.TabIndex = 1
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Palmares de..."
        Me.Frame3.Visible = False
        '
        'DG1
        '
        Me.DG1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(15, 18)
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(778, 11)
        Me.DG1.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TxtIdGSM)
        Me.GroupBox1.Controls.Add(Me.Label11)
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
        Me.GroupBox1.Size = New System.Drawing.Size(874, 81)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Selecciona jugador por equipo o NID o nombre"
        '
        'TxtIdGSM
        '
        Me.TxtIdGSM.Location = New System.Drawing.Point(768, 13)
        Me.TxtIdGSM.Name = "TxtIdGSM"
        Me.TxtIdGSM.Size = New System.Drawing.Size(86, 20)
        Me.TxtIdGSM.TabIndex = 14
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(717, 18)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(45, 13)
        Me.Label11.TabIndex = 13
        Me.Label11.Text = "ID GSM"
        '
        'BtnBuscar3
        '
        Me.BtnBuscar3.Image = CType(resources.GetObject("BtnBuscar3.Image"), System.Drawing.Image)
        Me.BtnBuscar3.Location = New System.Drawing.Point(675, 13)
        Me.BtnBuscar3.Name = "BtnBuscar3"
        Me.BtnBuscar3.Size = New System.Drawing.Size(23, 23)
        Me.BtnBuscar3.TabIndex = 12
        Me.BtnBuscar3.UseVisualStyleBackColor = True
        '
        'TxtIdElvitra
        '
        Me.TxtIdElvitra.Location = New System.Drawing.Point(583, 15)
        Me.TxtIdElvitra.Name = "TxtIdElvitra"
        Me.TxtIdElvitra.Size = New System.Drawing.Size(86, 20)
        Me.TxtIdElvitra.TabIndex = 11
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(533, 18)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(44, 13)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "ID Elvitra"
        '
        'btnBuscar2
        '
        Me.btnBuscar2.Image = CType(resources.GetObject("btnBuscar2.Image"), System.Drawing.Image)
        Me.btnBuscar2.Location = New System.Drawing.Point(657, 45)
        Me.btnBuscar2.Name = "btnBuscar2"
        Me.btnBuscar2.Size = New System.Drawing.Size(23, 23)
        Me.btnBuscar2.TabIndex = 9
        Me.btnBuscar2.UseVisualStyleBackColor = True
        '
        'btnBuscar
        '
        Me.btnBuscar.Image = CType(resources.GetObject("btnBuscar.Image"), System.Drawing.Image)
        Me.btnBuscar.Location = New System.Drawing.Point(500, 13)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(23, 23)
        Me.btnBuscar.TabIndex = 8
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(360, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Nombre Jugador"
        '
        'TxtNB
        '
        Me.TxtNB.Location = New System.Drawing.Point(449, 45)
        Me.TxtNB.Name = "TxtNB"
        Me.TxtNB.Size = New System.Drawing.Size(202, 20)
        Me.TxtNB.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(365, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "ID Gs "
        '
        'TxtNidJ
        '
        Me.TxtNidJ.Location = New System.Drawing.Point(408, 15)
        Me.TxtNidJ.Name = "TxtNidJ"
        Me.TxtNidJ.Size = New System.Drawing.Size(86, 20)
        Me.TxtNidJ.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Equipo"
        '
        'CbEq
        '
        Me.CbEq.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbEq.FormattingEnabled = True
        Me.CbEq.Location = New System.Drawing.Point(82, 49)
        Me.CbEq.Name = "CbEq"
        Me.CbEq.Size = New System.Drawing.Size(176, 23)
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
        Me.CbComp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbComp.FormattingEnabled = True
        Me.CbComp.Location = New System.Drawing.Point(82, 22)
        Me.CbComp.Name = "CbComp"
        Me.CbComp.Size = New System.Drawing.Size(253, 23)
        Me.CbComp.TabIndex = 0
        '
        'FrmPal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(910, 694)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmPal"
        Me.Text = " "
        Me.Frame1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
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
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtNB As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtNidJ As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CbEq As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CbComp As System.Windows.Forms.ComboBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CbTit As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CbAnno As System.Windows.Forms.ComboBox
    Friend WithEvents BtnAnadir As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CbPais As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CbEq2 As System.Windows.Forms.ComboBox
    Friend WithEvents TxtExtra As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnBuscar2 As System.Windows.Forms.Button
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents BtnBuscar3 As System.Windows.Forms.Button
    Friend WithEvents TxtIdElvitra As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents DG2 As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCompleto As System.Windows.Forms.Button
    Friend WithEvents chkCompleto As System.Windows.Forms.CheckBox
    Friend WithEvents btnPalmares As System.Windows.Forms.Button
    Friend WithEvents LblFecha As System.Windows.Forms.Label
    Friend WithEvents btnPalmaresI As System.Windows.Forms.Button
    Friend WithEvents TxtIdGSM As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPartidosSeleccion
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPartidosSeleccion))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CbNMT = New System.Windows.Forms.ComboBox()
        Me.CbNMJ = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CbNAG = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CbNTR = New System.Windows.Forms.ComboBox()
        Me.CbNTA = New System.Windows.Forms.ComboBox()
        Me.CbNGE = New System.Windows.Forms.ComboBox()
        Me.CbNGM = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.BtnCancelar = New System.Windows.Forms.Button()
        Me.BtnActualizar = New System.Windows.Forms.Button()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.CbEquipo = New System.Windows.Forms.ComboBox()
        Me.CbPais = New System.Windows.Forms.ComboBox()
        Me.BtnAnadir = New System.Windows.Forms.GroupBox()
        Me.Btn4 = New System.Windows.Forms.Button()
        Me.TxtJug = New System.Windows.Forms.TextBox()
        Me.BtnBuscarJ = New System.Windows.Forms.Button()
        Me.TxtId = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.TxtNMS = New System.Windows.Forms.TextBox()
        Me.Lst1 = New System.Windows.Forms.ListBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.CbTemp = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cbPar = New System.Windows.Forms.ComboBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.cbCom = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
        Me.Frame4.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.BtnAnadir.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.SuspendLayout()
        '
        'CbNMT
        '
        Me.CbNMT.FormattingEnabled = True
        Me.CbNMT.Location = New System.Drawing.Point(265, 119)
        Me.CbNMT.Name = "CbNMT"
        Me.CbNMT.Size = New System.Drawing.Size(44, 21)
        Me.CbNMT.TabIndex = 83
        Me.ToolTip1.SetToolTip(Me.CbNMT, "Minutos Titular")
        '
        'CbNMJ
        '
        Me.CbNMJ.FormattingEnabled = True
        Me.CbNMJ.Location = New System.Drawing.Point(215, 119)
        Me.CbNMJ.Name = "CbNMJ"
        Me.CbNMJ.Size = New System.Drawing.Size(44, 21)
        Me.CbNMJ.TabIndex = 82
        Me.ToolTip1.SetToolTip(Me.CbNMJ, "Minutos Jugados")
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(320, 103)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(28, 13)
        Me.Label9.TabIndex = 78
        Me.Label9.Text = "A.G."
        Me.ToolTip1.SetToolTip(Me.Label9, "Aistencias de Gol")
        '
        'CbNAG
        '
        Me.CbNAG.FormattingEnabled = True
        Me.CbNAG.Location = New System.Drawing.Point(315, 119)
        Me.CbNAG.Name = "CbNAG"
        Me.CbNAG.Size = New System.Drawing.Size(33, 21)
        Me.CbNAG.TabIndex = 77
        Me.ToolTip1.SetToolTip(Me.CbNAG, "Aistencias de Gol")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(269, 103)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 13)
        Me.Label7.TabIndex = 75
        Me.Label7.Text = "M.T."
        Me.ToolTip1.SetToolTip(Me.Label7, "Minutos Titular")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(221, 104)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(27, 13)
        Me.Label6.TabIndex = 74
        Me.Label6.Text = "M.J."
        Me.ToolTip1.SetToolTip(Me.Label6, "Minutos Jugados")
        '
        'CbNTR
        '
        Me.CbNTR.FormattingEnabled = True
        Me.CbNTR.Location = New System.Drawing.Point(165, 119)
        Me.CbNTR.Name = "CbNTR"
        Me.CbNTR.Size = New System.Drawing.Size(33, 21)
        Me.CbNTR.TabIndex = 73
        Me.ToolTip1.SetToolTip(Me.CbNTR, "Tarjetas Rojas")
        '
        'CbNTA
        '
        Me.CbNTA.FormattingEnabled = True
        Me.CbNTA.Location = New System.Drawing.Point(115, 119)
        Me.CbNTA.Name = "CbNTA"
        Me.CbNTA.Size = New System.Drawing.Size(33, 21)
        Me.CbNTA.TabIndex = 72
        Me.ToolTip1.SetToolTip(Me.CbNTA, "Tarjetas Amarillas")
        '
        'CbNGE
        '
        Me.CbNGE.FormattingEnabled = True
        Me.CbNGE.Location = New System.Drawing.Point(65, 119)
        Me.CbNGE.Name = "CbNGE"
        Me.CbNGE.Size = New System.Drawing.Size(33, 21)
        Me.CbNGE.TabIndex = 71
        Me.ToolTip1.SetToolTip(Me.CbNGE, "Goles Encajados")
        '
        'CbNGM
        '
        Me.CbNGM.FormattingEnabled = True
        Me.CbNGM.Location = New System.Drawing.Point(15, 119)
        Me.CbNGM.Name = "CbNGM"
        Me.CbNGM.Size = New System.Drawing.Size(33, 21)
        Me.CbNGM.TabIndex = 70
        Me.ToolTip1.SetToolTip(Me.CbNGM, "Goles marcados")
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(170, 103)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(28, 13)
        Me.Label18.TabIndex = 69
        Me.Label18.Text = "T.R."
        Me.ToolTip1.SetToolTip(Me.Label18, "Tarjetas Rojas")
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(121, 105)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(27, 13)
        Me.Label17.TabIndex = 68
        Me.Label17.Text = "T.A."
        Me.ToolTip1.SetToolTip(Me.Label17, "Tarjetas Amarillas")
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(70, 106)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(28, 13)
        Me.Label16.TabIndex = 67
        Me.Label16.Text = "G.E."
        Me.ToolTip1.SetToolTip(Me.Label16, "Goles Encajados")
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(18, 106)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(30, 13)
        Me.Label15.TabIndex = 66
        Me.Label15.Text = "G.M."
        Me.ToolTip1.SetToolTip(Me.Label15, "Goles marcados")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 85
        Me.Label1.Text = "ID Jug"
        Me.ToolTip1.SetToolTip(Me.Label1, "Goles marcados")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.BtnCancelar)
        Me.GroupBox1.Controls.Add(Me.BtnActualizar)
        Me.GroupBox1.Controls.Add(Me.Frame4)
        Me.GroupBox1.Controls.Add(Me.Frame2)
        Me.GroupBox1.Controls.Add(Me.Frame1)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(895, 679)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(359, 647)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(51, 26)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(39, 636)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(120, 27)
        Me.BtnCancelar.TabIndex = 7
        Me.BtnCancelar.Text = "Cancelar"
        Me.BtnCancelar.UseVisualStyleBackColor = True
        '
        'BtnActualizar
        '
        Me.BtnActualizar.Location = New System.Drawing.Point(652, 636)
        Me.BtnActualizar.Name = "BtnActualizar"
        Me.BtnActualizar.Size = New System.Drawing.Size(197, 27)
        Me.BtnActualizar.TabIndex = 6
        Me.BtnActualizar.Text = "Actualizar jugadores  seleccionados"
        Me.BtnActualizar.UseVisualStyleBackColor = True
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.DG1)
        Me.Frame4.Location = New System.Drawing.Point(24, 348)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(847, 273)
        Me.Frame4.TabIndex = 5
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Datos  jugadores en el partido"
        '
        'DG1
        '
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(15, 19)
        Me.DG1.MultiSelect = False
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(810, 248)
        Me.DG1.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.Frame5)
        Me.Frame2.Controls.Add(Me.BtnAnadir)
        Me.Frame2.Controls.Add(Me.Lst1)
        Me.Frame2.Location = New System.Drawing.Point(24, 108)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(836, 221)
        Me.Frame2.TabIndex = 4
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Selecciona jugadores que ha jugado"
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.CbEquipo)
        Me.Frame5.Controls.Add(Me.CbPais)
        Me.Frame5.Location = New System.Drawing.Point(15, 19)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(346, 51)
        Me.Frame5.TabIndex = 3
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Para busqueda jugadores: Selecciona Pais-Equipo"
        '
        'CbEquipo
        '
        Me.CbEquipo.FormattingEnabled = True
        Me.CbEquipo.Location = New System.Drawing.Point(184, 19)
        Me.CbEquipo.Name = "CbEquipo"
        Me.CbEquipo.Size = New System.Drawing.Size(156, 21)
        Me.CbEquipo.TabIndex = 1
        '
        'CbPais
        '
        Me.CbPais.FormattingEnabled = True
        Me.CbPais.Location = New System.Drawing.Point(16, 17)
        Me.CbPais.Name = "CbPais"
        Me.CbPais.Size = New System.Drawing.Size(126, 21)
        Me.CbPais.TabIndex = 0
        '
        'BtnAnadir
        '
        Me.BtnAnadir.Controls.Add(Me.Btn4)
        Me.BtnAnadir.Controls.Add(Me.TxtJug)
        Me.BtnAnadir.Controls.Add(Me.BtnBuscarJ)
        Me.BtnAnadir.Controls.Add(Me.TxtId)
        Me.BtnAnadir.Controls.Add(Me.Label1)
        Me.BtnAnadir.Controls.Add(Me.Button3)
        Me.BtnAnadir.Controls.Add(Me.CbNMT)
        Me.BtnAnadir.Controls.Add(Me.CbNMJ)
        Me.BtnAnadir.Controls.Add(Me.TxtNMS)
        Me.BtnAnadir.Controls.Add(Me.Label9)
        Me.BtnAnadir.Controls.Add(Me.CbNAG)
        Me.BtnAnadir.Controls.Add(Me.Label7)
        Me.BtnAnadir.Controls.Add(Me.Label6)
        Me.BtnAnadir.Controls.Add(Me.CbNTR)
        Me.BtnAnadir.Controls.Add(Me.CbNTA)
        Me.BtnAnadir.Controls.Add(Me.CbNGE)
        Me.BtnAnadir.Controls.Add(Me.CbNGM)
        Me.BtnAnadir.Controls.Add(Me.Label18)
        Me.BtnAnadir.Controls.Add(Me.Label17)
        Me.BtnAnadir.Controls.Add(Me.Label16)
        Me.BtnAnadir.Controls.Add(Me.Label15)
        Me.BtnAnadir.Location = New System.Drawing.Point(467, 19)
        Me.BtnAnadir.Name = "BtnAnadir"
        Me.BtnAnadir.Size = New System.Drawing.Size(352, 186)
        Me.BtnAnadir.TabIndex = 2
        Me.BtnAnadir.TabStop = False
        Me.BtnAnadir.Text = "Datos Jugador en partido"
        '
        'Btn4
        '
        Me.Btn4.Location = New System.Drawing.Point(15, 155)
        Me.Btn4.Name = "Btn4"
        Me.Btn4.Size = New System.Drawing.Size(79, 22)
        Me.Btn4.TabIndex = 89
        Me.Btn4.Text = "Cancelar"
        Me.Btn4.UseVisualStyleBackColor = True
        '
        'TxtJug
        '
        Me.TxtJug.Location = New System.Drawing.Point(138, 40)
        Me.TxtJug.Name = "TxtJug"
        Me.TxtJug.Size = New System.Drawing.Size(208, 20)
        Me.TxtJug.TabIndex = 88
        '
        'BtnBuscarJ
        '
        Me.BtnBuscarJ.Image = CType(resources.GetObject("BtnBuscarJ.Image"), System.Drawing.Image)
        Me.BtnBuscarJ.Location = New System.Drawing.Point(102, 37)
        Me.BtnBuscarJ.Name = "BtnBuscarJ"
        Me.BtnBuscarJ.Size = New System.Drawing.Size(23, 23)
        Me.BtnBuscarJ.TabIndex = 87
        Me.BtnBuscarJ.UseVisualStyleBackColor = True
        '
        'TxtId
        '
        Me.TxtId.Location = New System.Drawing.Point(21, 41)
        Me.TxtId.Name = "TxtId"
        Me.TxtId.Size = New System.Drawing.Size(77, 20)
        Me.TxtId.TabIndex = 86
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(239, 155)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(109, 24)
        Me.Button3.TabIndex = 84
        Me.Button3.Text = "Añadir jugador"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'TxtNMS
        '
        Me.TxtNMS.Location = New System.Drawing.Point(376, 54)
        Me.TxtNMS.Name = "TxtNMS"
        Me.TxtNMS.Size = New System.Drawing.Size(33, 20)
        Me.TxtNMS.TabIndex = 81
        '
        'Lst1
        '
        Me.Lst1.FormattingEnabled = True
        Me.Lst1.Location = New System.Drawing.Point(15, 76)
        Me.Lst1.Name = "Lst1"
        Me.Lst1.Size = New System.Drawing.Size(322, 134)
        Me.Lst1.TabIndex = 0
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Frame3)
        Me.Frame1.Controls.Add(Me.GroupBox2)
        Me.Frame1.Controls.Add(Me.GroupBox8)
        Me.Frame1.Location = New System.Drawing.Point(24, 17)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(836, 85)
        Me.Frame1.TabIndex = 3
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Selecciona partido"
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.CbTemp)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.Location = New System.Drawing.Point(288, 19)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(148, 47)
        Me.Frame3.TabIndex = 13
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Temporada"
        '
        'CbTemp
        '
        Me.CbTemp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbTemp.FormattingEnabled = True
        Me.CbTemp.Location = New System.Drawing.Point(6, 18)
        Me.CbTemp.MaxDropDownItems = 40
        Me.CbTemp.Name = "CbTemp"
        Me.CbTemp.Size = New System.Drawing.Size(122, 23)
        Me.CbTemp.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cbPar)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(505, 19)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(320, 47)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Partido"
        '
        'cbPar
        '
        Me.cbPar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPar.FormattingEnabled = True
        Me.cbPar.Location = New System.Drawing.Point(6, 18)
        Me.cbPar.MaxDropDownItems = 40
        Me.cbPar.Name = "cbPar"
        Me.cbPar.Size = New System.Drawing.Size(308, 23)
        Me.cbPar.TabIndex = 0
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.cbCom)
        Me.GroupBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox8.Location = New System.Drawing.Point(15, 19)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(243, 47)
        Me.GroupBox8.TabIndex = 11
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Competición"
        '
        'cbCom
        '
        Me.cbCom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCom.FormattingEnabled = True
        Me.cbCom.Location = New System.Drawing.Point(6, 18)
        Me.cbCom.MaxDropDownItems = 40
        Me.cbCom.Name = "cbCom"
        Me.cbCom.Size = New System.Drawing.Size(228, 23)
        Me.cbCom.TabIndex = 0
        '
        'FrmPartidosSeleccion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(910, 694)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmPartidosSeleccion"
        Me.Text = "FrmPartidosSeleccion"
        Me.GroupBox1.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.BtnAnadir.ResumeLayout(False)
        Me.BtnAnadir.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnCancelar As System.Windows.Forms.Button
    Friend WithEvents BtnActualizar As System.Windows.Forms.Button
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnAnadir As System.Windows.Forms.GroupBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents CbNMT As System.Windows.Forms.ComboBox
    Friend WithEvents CbNMJ As System.Windows.Forms.ComboBox
    Friend WithEvents TxtNMS As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CbNAG As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CbNTR As System.Windows.Forms.ComboBox
    Friend WithEvents CbNTA As System.Windows.Forms.ComboBox
    Friend WithEvents CbNGE As System.Windows.Forms.ComboBox
    Friend WithEvents CbNGM As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Lst1 As System.Windows.Forms.ListBox
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents CbTemp As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cbPar As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents cbCom As System.Windows.Forms.ComboBox
    Friend WithEvents TxtId As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtJug As System.Windows.Forms.TextBox
    Friend WithEvents BtnBuscarJ As System.Windows.Forms.Button
    Friend WithEvents Btn4 As System.Windows.Forms.Button
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents CbEquipo As System.Windows.Forms.ComboBox
    Friend WithEvents CbPais As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class

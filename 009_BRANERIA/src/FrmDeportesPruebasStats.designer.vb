<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDeportesPruebasStats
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDeportesPruebasStats))
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.lstPru = New System.Windows.Forms.ListBox()
        Me.FrameDep = New System.Windows.Forms.GroupBox()
        Me.btnBuscarPruebas = New System.Windows.Forms.Button()
        Me.FrameMod = New System.Windows.Forms.GroupBox()
        Me.cbMod = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cbDep = New System.Windows.Forms.ComboBox()
        Me.FramePrueba = New System.Windows.Forms.GroupBox()
        Me.BtnCancelarPrueba = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cbEnfrentamiento = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtDesIng = New System.Windows.Forms.TextBox()
        Me.BtnEliminar = New System.Windows.Forms.Button()
        Me.BtnModificarPrb = New System.Windows.Forms.Button()
        Me.btnAnadirPrb = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CbParticipante = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPru = New System.Windows.Forms.TextBox()
        Me.FrameFases = New System.Windows.Forms.GroupBox()
        Me.ChkClfG = New System.Windows.Forms.CheckBox()
        Me.BtnCancelarFase = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TxtFaseING = New System.Windows.Forms.TextBox()
        Me.BtnModifFase = New System.Windows.Forms.Button()
        Me.BtnAnadirFase = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbFase = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtFase = New System.Windows.Forms.TextBox()
        Me.FrameSerie = New System.Windows.Forms.GroupBox()
        Me.BtnCancelSerie = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TxtSerieING = New System.Windows.Forms.TextBox()
        Me.ChkMedallas = New System.Windows.Forms.CheckBox()
        Me.ChkClf = New System.Windows.Forms.CheckBox()
        Me.BtnModifSerie = New System.Windows.Forms.Button()
        Me.BtnAnadirSerie = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CbSerie = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtSerie = New System.Windows.Forms.TextBox()
        Me.Frame1.SuspendLayout()
        Me.FrameDep.SuspendLayout()
        Me.FrameMod.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.FramePrueba.SuspendLayout()
        Me.FrameFases.SuspendLayout()
        Me.FrameSerie.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.lstPru)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.Location = New System.Drawing.Point(12, 173)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(293, 394)
        Me.Frame1.TabIndex = 15
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Pruebas"
        '
        'lstPru
        '
        Me.lstPru.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPru.FormattingEnabled = True
        Me.lstPru.ItemHeight = 15
        Me.lstPru.Location = New System.Drawing.Point(4, 20)
        Me.lstPru.Name = "lstPru"
        Me.lstPru.Size = New System.Drawing.Size(272, 364)
        Me.lstPru.Sorted = True
        Me.lstPru.TabIndex = 6
        '
        'FrameDep
        '
        Me.FrameDep.Controls.Add(Me.btnBuscarPruebas)
        Me.FrameDep.Controls.Add(Me.FrameMod)
        Me.FrameDep.Controls.Add(Me.GroupBox2)
        Me.FrameDep.Location = New System.Drawing.Point(12, 0)
        Me.FrameDep.Name = "FrameDep"
        Me.FrameDep.Size = New System.Drawing.Size(293, 156)
        Me.FrameDep.TabIndex = 16
        Me.FrameDep.TabStop = False
        '
        'btnBuscarPruebas
        '
        Me.btnBuscarPruebas.Image = CType(resources.GetObject("btnBuscarPruebas.Image"), System.Drawing.Image)
        Me.btnBuscarPruebas.Location = New System.Drawing.Point(264, 60)
        Me.btnBuscarPruebas.Name = "btnBuscarPruebas"
        Me.btnBuscarPruebas.Size = New System.Drawing.Size(23, 23)
        Me.btnBuscarPruebas.TabIndex = 38
        Me.btnBuscarPruebas.UseVisualStyleBackColor = True
        '
        'FrameMod
        '
        Me.FrameMod.Controls.Add(Me.cbMod)
        Me.FrameMod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameMod.Location = New System.Drawing.Point(6, 78)
        Me.FrameMod.Name = "FrameMod"
        Me.FrameMod.Size = New System.Drawing.Size(253, 50)
        Me.FrameMod.TabIndex = 16
        Me.FrameMod.TabStop = False
        Me.FrameMod.Text = "Modalidad"
        '
        'cbMod
        '
        Me.cbMod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMod.FormattingEnabled = True
        Me.cbMod.ItemHeight = 15
        Me.cbMod.Location = New System.Drawing.Point(6, 21)
        Me.cbMod.MaxDropDownItems = 30
        Me.cbMod.Name = "cbMod"
        Me.cbMod.Size = New System.Drawing.Size(237, 23)
        Me.cbMod.TabIndex = 15
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cbDep)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(6, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(253, 50)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Deporte"
        '
        'cbDep
        '
        Me.cbDep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDep.FormattingEnabled = True
        Me.cbDep.ItemHeight = 15
        Me.cbDep.Location = New System.Drawing.Point(6, 21)
        Me.cbDep.MaxDropDownItems = 30
        Me.cbDep.Name = "cbDep"
        Me.cbDep.Size = New System.Drawing.Size(237, 23)
        Me.cbDep.TabIndex = 15
        '
        'FramePrueba
        '
        Me.FramePrueba.Controls.Add(Me.BtnCancelarPrueba)
        Me.FramePrueba.Controls.Add(Me.Label8)
        Me.FramePrueba.Controls.Add(Me.cbEnfrentamiento)
        Me.FramePrueba.Controls.Add(Me.Label6)
        Me.FramePrueba.Controls.Add(Me.TxtDesIng)
        Me.FramePrueba.Controls.Add(Me.BtnEliminar)
        Me.FramePrueba.Controls.Add(Me.BtnModificarPrb)
        Me.FramePrueba.Controls.Add(Me.btnAnadirPrb)
        Me.FramePrueba.Controls.Add(Me.Label7)
        Me.FramePrueba.Controls.Add(Me.CbParticipante)
        Me.FramePrueba.Controls.Add(Me.Label1)
        Me.FramePrueba.Controls.Add(Me.txtPru)
        Me.FramePrueba.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FramePrueba.Location = New System.Drawing.Point(334, 1)
        Me.FramePrueba.Name = "FramePrueba"
        Me.FramePrueba.Size = New System.Drawing.Size(544, 172)
        Me.FramePrueba.TabIndex = 17
        Me.FramePrueba.TabStop = False
        Me.FramePrueba.Text = "Prueba"
        '
        'BtnCancelarPrueba
        '
        Me.BtnCancelarPrueba.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCancelarPrueba.Location = New System.Drawing.Point(20, 141)
        Me.BtnCancelarPrueba.Name = "BtnCancelarPrueba"
        Me.BtnCancelarPrueba.Size = New System.Drawing.Size(92, 26)
        Me.BtnCancelarPrueba.TabIndex = 20
        Me.BtnCancelarPrueba.Text = "Cancelar"
        Me.BtnCancelarPrueba.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 89)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(121, 15)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "T. Enfrentamiento"
        '
        'cbEnfrentamiento
        '
        Me.cbEnfrentamiento.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEnfrentamiento.FormattingEnabled = True
        Me.cbEnfrentamiento.Location = New System.Drawing.Point(127, 86)
        Me.cbEnfrentamiento.Name = "cbEnfrentamiento"
        Me.cbEnfrentamiento.Size = New System.Drawing.Size(297, 23)
        Me.cbEnfrentamiento.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(6, 59)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(46, 15)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Ingles"
        '
        'TxtDesIng
        '
        Me.TxtDesIng.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDesIng.Location = New System.Drawing.Point(80, 59)
        Me.TxtDesIng.Name = "TxtDesIng"
        Me.TxtDesIng.Size = New System.Drawing.Size(458, 21)
        Me.TxtDesIng.TabIndex = 13
        '
        'BtnEliminar
        '
        Me.BtnEliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnEliminar.Location = New System.Drawing.Point(242, 142)
        Me.BtnEliminar.Name = "BtnEliminar"
        Me.BtnEliminar.Size = New System.Drawing.Size(92, 24)
        Me.BtnEliminar.TabIndex = 12
        Me.BtnEliminar.Text = "Eliminar"
        Me.BtnEliminar.UseVisualStyleBackColor = True
        Me.BtnEliminar.Visible = False
        '
        'BtnModificarPrb
        '
        Me.BtnModificarPrb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnModificarPrb.Location = New System.Drawing.Point(346, 142)
        Me.BtnModificarPrb.Name = "BtnModificarPrb"
        Me.BtnModificarPrb.Size = New System.Drawing.Size(92, 24)
        Me.BtnModificarPrb.TabIndex = 11
        Me.BtnModificarPrb.Text = "Modificar"
        Me.BtnModificarPrb.UseVisualStyleBackColor = True
        '
        'btnAnadirPrb
        '
        Me.btnAnadirPrb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAnadirPrb.Location = New System.Drawing.Point(459, 142)
        Me.btnAnadirPrb.Name = "btnAnadirPrb"
        Me.btnAnadirPrb.Size = New System.Drawing.Size(68, 24)
        Me.btnAnadirPrb.TabIndex = 10
        Me.btnAnadirPrb.Text = "Añadir"
        Me.btnAnadirPrb.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 118)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(115, 15)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Tipo participante"
        '
        'CbParticipante
        '
        Me.CbParticipante.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbParticipante.FormattingEnabled = True
        Me.CbParticipante.Location = New System.Drawing.Point(127, 115)
        Me.CbParticipante.Name = "CbParticipante"
        Me.CbParticipante.Size = New System.Drawing.Size(173, 23)
        Me.CbParticipante.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Desc."
        '
        'txtPru
        '
        Me.txtPru.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPru.Location = New System.Drawing.Point(80, 20)
        Me.txtPru.Name = "txtPru"
        Me.txtPru.Size = New System.Drawing.Size(458, 21)
        Me.txtPru.TabIndex = 0
        '
        'FrameFases
        '
        Me.FrameFases.Controls.Add(Me.ChkClfG)
        Me.FrameFases.Controls.Add(Me.BtnCancelarFase)
        Me.FrameFases.Controls.Add(Me.Label9)
        Me.FrameFases.Controls.Add(Me.TxtFaseING)
        Me.FrameFases.Controls.Add(Me.BtnModifFase)
        Me.FrameFases.Controls.Add(Me.BtnAnadirFase)
        Me.FrameFases.Controls.Add(Me.Label3)
        Me.FrameFases.Controls.Add(Me.cbFase)
        Me.FrameFases.Controls.Add(Me.Label2)
        Me.FrameFases.Controls.Add(Me.TxtFase)
        Me.FrameFases.Location = New System.Drawing.Point(334, 179)
        Me.FrameFases.Name = "FrameFases"
        Me.FrameFases.Size = New System.Drawing.Size(544, 171)
        Me.FrameFases.TabIndex = 18
        Me.FrameFases.TabStop = False
        Me.FrameFases.Text = "Fases de la prueba"
        '
        'ChkClfG
        '
        Me.ChkClfG.AutoSize = True
        Me.ChkClfG.CheckAlign = System.Drawing.ContentAlignment.BottomRight
        Me.ChkClfG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkClfG.Location = New System.Drawing.Point(12, 106)
        Me.ChkClfG.Name = "ChkClfG"
        Me.ChkClfG.Size = New System.Drawing.Size(350, 17)
        Me.ChkClfG.TabIndex = 20
        Me.ChkClfG.Text = "Es una fase de Clasificación acumulada de varias fases: "
        Me.ChkClfG.UseVisualStyleBackColor = True
        '
        'BtnCancelarFase
        '
        Me.BtnCancelarFase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCancelarFase.Location = New System.Drawing.Point(29, 139)
        Me.BtnCancelarFase.Name = "BtnCancelarFase"
        Me.BtnCancelarFase.Size = New System.Drawing.Size(92, 26)
        Me.BtnCancelarFase.TabIndex = 19
        Me.BtnCancelarFase.Text = "Cancelar"
        Me.BtnCancelarFase.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(20, 82)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 15)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "Ingles"
        '
        'TxtFaseING
        '
        Me.TxtFaseING.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtFaseING.Location = New System.Drawing.Point(72, 79)
        Me.TxtFaseING.Name = "TxtFaseING"
        Me.TxtFaseING.Size = New System.Drawing.Size(458, 21)
        Me.TxtFaseING.TabIndex = 14
        '
        'BtnModifFase
        '
        Me.BtnModifFase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnModifFase.Location = New System.Drawing.Point(297, 139)
        Me.BtnModifFase.Name = "BtnModifFase"
        Me.BtnModifFase.Size = New System.Drawing.Size(92, 24)
        Me.BtnModifFase.TabIndex = 13
        Me.BtnModifFase.Text = "Modificar"
        Me.BtnModifFase.UseVisualStyleBackColor = True
        '
        'BtnAnadirFase
        '
        Me.BtnAnadirFase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAnadirFase.Location = New System.Drawing.Point(410, 139)
        Me.BtnAnadirFase.Name = "BtnAnadirFase"
        Me.BtnAnadirFase.Size = New System.Drawing.Size(68, 24)
        Me.BtnAnadirFase.TabIndex = 12
        Me.BtnAnadirFase.Text = "Añadir"
        Me.BtnAnadirFase.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Fases existentes"
        '
        'cbFase
        '
        Me.cbFase.FormattingEnabled = True
        Me.cbFase.Location = New System.Drawing.Point(108, 19)
        Me.cbFase.Name = "cbFase"
        Me.cbFase.Size = New System.Drawing.Size(370, 21)
        Me.cbFase.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 15)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Nb Fase"
        '
        'TxtFase
        '
        Me.TxtFase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtFase.Location = New System.Drawing.Point(72, 52)
        Me.TxtFase.Name = "TxtFase"
        Me.TxtFase.Size = New System.Drawing.Size(458, 21)
        Me.TxtFase.TabIndex = 3
        '
        'FrameSerie
        '
        Me.FrameSerie.Controls.Add(Me.BtnCancelSerie)
        Me.FrameSerie.Controls.Add(Me.Label10)
        Me.FrameSerie.Controls.Add(Me.TxtSerieING)
        Me.FrameSerie.Controls.Add(Me.ChkMedallas)
        Me.FrameSerie.Controls.Add(Me.ChkClf)
        Me.FrameSerie.Controls.Add(Me.BtnModifSerie)
        Me.FrameSerie.Controls.Add(Me.BtnAnadirSerie)
        Me.FrameSerie.Controls.Add(Me.Label4)
        Me.FrameSerie.Controls.Add(Me.CbSerie)
        Me.FrameSerie.Controls.Add(Me.Label5)
        Me.FrameSerie.Controls.Add(Me.TxtSerie)
        Me.FrameSerie.Location = New System.Drawing.Point(334, 365)
        Me.FrameSerie.Name = "FrameSerie"
        Me.FrameSerie.Size = New System.Drawing.Size(544, 208)
        Me.FrameSerie.TabIndex = 19
        Me.FrameSerie.TabStop = False
        Me.FrameSerie.Text = "Series de la fase seleccionada"
        '
        'BtnCancelSerie
        '
        Me.BtnCancelSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCancelSerie.Location = New System.Drawing.Point(47, 176)
        Me.BtnCancelSerie.Name = "BtnCancelSerie"
        Me.BtnCancelSerie.Size = New System.Drawing.Size(92, 26)
        Me.BtnCancelSerie.TabIndex = 18
        Me.BtnCancelSerie.Text = "Cancelar"
        Me.BtnCancelSerie.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(28, 89)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(46, 15)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "Ingles"
        '
        'TxtSerieING
        '
        Me.TxtSerieING.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSerieING.Location = New System.Drawing.Point(80, 86)
        Me.TxtSerieING.Name = "TxtSerieING"
        Me.TxtSerieING.Size = New System.Drawing.Size(458, 21)
        Me.TxtSerieING.TabIndex = 16
        '
        'ChkMedallas
        '
        Me.ChkMedallas.AutoSize = True
        Me.ChkMedallas.Location = New System.Drawing.Point(346, 126)
        Me.ChkMedallas.Name = "ChkMedallas"
        Me.ChkMedallas.Size = New System.Drawing.Size(102, 17)
        Me.ChkMedallas.TabIndex = 15
        Me.ChkMedallas.Text = "Asigna medallas"
        Me.ChkMedallas.UseVisualStyleBackColor = True
        '
        'ChkClf
        '
        Me.ChkClf.AutoSize = True
        Me.ChkClf.Location = New System.Drawing.Point(80, 126)
        Me.ChkClf.Name = "ChkClf"
        Me.ChkClf.Size = New System.Drawing.Size(224, 17)
        Me.ChkClf.TabIndex = 14
        Me.ChkClf.Text = "Es la clasificación acumulada de una fase"
        Me.ChkClf.UseVisualStyleBackColor = True
        '
        'BtnModifSerie
        '
        Me.BtnModifSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnModifSerie.Location = New System.Drawing.Point(297, 176)
        Me.BtnModifSerie.Name = "BtnModifSerie"
        Me.BtnModifSerie.Size = New System.Drawing.Size(92, 26)
        Me.BtnModifSerie.TabIndex = 13
        Me.BtnModifSerie.Text = "Modificar"
        Me.BtnModifSerie.UseVisualStyleBackColor = True
        '
        'BtnAnadirSerie
        '
        Me.BtnAnadirSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAnadirSerie.Location = New System.Drawing.Point(410, 176)
        Me.BtnAnadirSerie.Name = "BtnAnadirSerie"
        Me.BtnAnadirSerie.Size = New System.Drawing.Size(68, 26)
        Me.BtnAnadirSerie.TabIndex = 12
        Me.BtnAnadirSerie.Text = "Añadir"
        Me.BtnAnadirSerie.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(86, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Series existentes"
        '
        'CbSerie
        '
        Me.CbSerie.FormattingEnabled = True
        Me.CbSerie.Location = New System.Drawing.Point(108, 19)
        Me.CbSerie.Name = "CbSerie"
        Me.CbSerie.Size = New System.Drawing.Size(370, 21)
        Me.CbSerie.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(11, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 15)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Nb Serie"
        '
        'TxtSerie
        '
        Me.TxtSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSerie.Location = New System.Drawing.Point(80, 49)
        Me.TxtSerie.Name = "TxtSerie"
        Me.TxtSerie.Size = New System.Drawing.Size(458, 21)
        Me.TxtSerie.TabIndex = 3
        '
        'FrmDeportesPruebasStats
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(890, 631)
        Me.Controls.Add(Me.FrameSerie)
        Me.Controls.Add(Me.FrameFases)
        Me.Controls.Add(Me.FramePrueba)
        Me.Controls.Add(Me.FrameDep)
        Me.Controls.Add(Me.Frame1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDeportesPruebasStats"
        Me.Text = "Definición de pruebas"
        Me.Frame1.ResumeLayout(False)
        Me.FrameDep.ResumeLayout(False)
        Me.FrameMod.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.FramePrueba.ResumeLayout(False)
        Me.FramePrueba.PerformLayout()
        Me.FrameFases.ResumeLayout(False)
        Me.FrameFases.PerformLayout()
        Me.FrameSerie.ResumeLayout(False)
        Me.FrameSerie.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As GroupBox
    Friend WithEvents lstPru As ListBox
    Friend WithEvents FrameDep As GroupBox
    Friend WithEvents FrameMod As GroupBox
    Friend WithEvents cbMod As ComboBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents cbDep As ComboBox
    Friend WithEvents btnBuscarPruebas As Button
    Friend WithEvents FramePrueba As GroupBox
    Friend WithEvents Label7 As Label
    Friend WithEvents CbParticipante As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txtPru As TextBox
    Friend WithEvents BtnEliminar As Button
    Friend WithEvents BtnModificarPrb As Button
    Friend WithEvents btnAnadirPrb As Button
    Friend WithEvents FrameFases As GroupBox
    Friend WithEvents BtnModifFase As Button
    Friend WithEvents BtnAnadirFase As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents cbFase As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TxtFase As TextBox
    Friend WithEvents FrameSerie As GroupBox
    Friend WithEvents BtnModifSerie As Button
    Friend WithEvents BtnAnadirSerie As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents CbSerie As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents TxtSerie As TextBox
    Friend WithEvents ChkClf As CheckBox
    Friend WithEvents ChkMedallas As CheckBox
    Friend WithEvents Label6 As Label
    Friend WithEvents TxtDesIng As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents cbEnfrentamiento As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents TxtFaseING As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents TxtSerieING As TextBox
    Friend WithEvents BtnCancelSerie As Button
    Friend WithEvents BtnCancelarFase As Button
    Friend WithEvents BtnCancelarPrueba As Button
    Friend WithEvents ChkClfG As CheckBox
End Class

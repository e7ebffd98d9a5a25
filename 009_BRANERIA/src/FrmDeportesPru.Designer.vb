<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDeportesPru
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnEliminar = New System.Windows.Forms.Button()
        Me.btnAñadir = New System.Windows.Forms.Button()
        Me.txtPru = New System.Windows.Forms.TextBox()
        Me.btnModificar = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cbClf = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CbParticipante = New System.Windows.Forms.ComboBox()
        Me.ChkSeries = New System.Windows.Forms.CheckBox()
        Me.chkPru = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtIdPru = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cbDep = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lstPru = New System.Windows.Forms.ListBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.ChkGeneral = New System.Windows.Forms.CheckBox()
        Me.lstSubPru = New System.Windows.Forms.ListBox()
        Me.btnEliminarSub = New System.Windows.Forms.Button()
        Me.btnModificarSub = New System.Windows.Forms.Button()
        Me.btnAñadirSub = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtIdSubPru = New System.Windows.Forms.TextBox()
        Me.txtSubPru = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.LstSeries = New System.Windows.Forms.ListBox()
        Me.btnEliminarSerie = New System.Windows.Forms.Button()
        Me.btnModifSerie = New System.Windows.Forms.Button()
        Me.BtnAnadirSerie = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtIdSerie = New System.Windows.Forms.TextBox()
        Me.TxtSerie = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnEliminar
        '
        Me.btnEliminar.Enabled = False
        Me.btnEliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminar.Location = New System.Drawing.Point(27, 539)
        Me.btnEliminar.Name = "btnEliminar"
        Me.btnEliminar.Size = New System.Drawing.Size(118, 24)
        Me.btnEliminar.TabIndex = 8
        Me.btnEliminar.Text = "Eliminar"
        Me.btnEliminar.UseVisualStyleBackColor = True
        '
        'btnAñadir
        '
        Me.btnAñadir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAñadir.Location = New System.Drawing.Point(615, 539)
        Me.btnAñadir.Name = "btnAñadir"
        Me.btnAñadir.Size = New System.Drawing.Size(118, 24)
        Me.btnAñadir.TabIndex = 7
        Me.btnAñadir.Text = "Añadir"
        Me.btnAñadir.UseVisualStyleBackColor = True
        '
        'txtPru
        '
        Me.txtPru.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPru.Location = New System.Drawing.Point(6, 35)
        Me.txtPru.Name = "txtPru"
        Me.txtPru.Size = New System.Drawing.Size(283, 21)
        Me.txtPru.TabIndex = 0
        '
        'btnModificar
        '
        Me.btnModificar.Enabled = False
        Me.btnModificar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificar.Location = New System.Drawing.Point(309, 539)
        Me.btnModificar.Name = "btnModificar"
        Me.btnModificar.Size = New System.Drawing.Size(118, 24)
        Me.btnModificar.TabIndex = 9
        Me.btnModificar.Text = "Modificar"
        Me.btnModificar.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.cbClf)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.CbParticipante)
        Me.GroupBox1.Controls.Add(Me.ChkSeries)
        Me.GroupBox1.Controls.Add(Me.chkPru)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtIdPru)
        Me.GroupBox1.Controls.Add(Me.txtPru)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(355, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(431, 142)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Prueba"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(21, 114)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(115, 15)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Orden Clf Puntos"
        '
        'cbClf
        '
        Me.cbClf.FormattingEnabled = True
        Me.cbClf.Location = New System.Drawing.Point(179, 111)
        Me.cbClf.Name = "cbClf"
        Me.cbClf.Size = New System.Drawing.Size(173, 23)
        Me.cbClf.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(21, 85)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(115, 15)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Tipo participante"
        '
        'CbParticipante
        '
        Me.CbParticipante.FormattingEnabled = True
        Me.CbParticipante.Location = New System.Drawing.Point(180, 82)
        Me.CbParticipante.Name = "CbParticipante"
        Me.CbParticipante.Size = New System.Drawing.Size(173, 23)
        Me.CbParticipante.TabIndex = 6
        '
        'ChkSeries
        '
        Me.ChkSeries.AutoSize = True
        Me.ChkSeries.Location = New System.Drawing.Point(191, 62)
        Me.ChkSeries.Name = "ChkSeries"
        Me.ChkSeries.Size = New System.Drawing.Size(173, 19)
        Me.ChkSeries.TabIndex = 5
        Me.ChkSeries.Text = "¿Tiene Series/Grupos?"
        Me.ChkSeries.UseVisualStyleBackColor = True
        '
        'chkPru
        '
        Me.chkPru.AutoSize = True
        Me.chkPru.Location = New System.Drawing.Point(10, 62)
        Me.chkPru.Name = "chkPru"
        Me.chkPru.Size = New System.Drawing.Size(162, 19)
        Me.chkPru.TabIndex = 4
        Me.chkPru.Text = "¿Tiene sub-pruebas?"
        Me.chkPru.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(319, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(21, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "ID"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Descripción"
        '
        'txtIdPru
        '
        Me.txtIdPru.Location = New System.Drawing.Point(305, 35)
        Me.txtIdPru.Name = "txtIdPru"
        Me.txtIdPru.Size = New System.Drawing.Size(48, 21)
        Me.txtIdPru.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cbDep)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(28, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(301, 50)
        Me.GroupBox2.TabIndex = 12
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
        Me.cbDep.Size = New System.Drawing.Size(256, 23)
        Me.cbDep.TabIndex = 15
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lstPru)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(28, 68)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(301, 419)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Pruebas"
        '
        'lstPru
        '
        Me.lstPru.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPru.FormattingEnabled = True
        Me.lstPru.ItemHeight = 15
        Me.lstPru.Location = New System.Drawing.Point(4, 20)
        Me.lstPru.Name = "lstPru"
        Me.lstPru.Size = New System.Drawing.Size(253, 394)
        Me.lstPru.Sorted = True
        Me.lstPru.TabIndex = 6
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.ChkGeneral)
        Me.GroupBox5.Controls.Add(Me.lstSubPru)
        Me.GroupBox5.Controls.Add(Me.btnEliminarSub)
        Me.GroupBox5.Controls.Add(Me.btnModificarSub)
        Me.GroupBox5.Controls.Add(Me.btnAñadirSub)
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Controls.Add(Me.txtIdSubPru)
        Me.GroupBox5.Controls.Add(Me.txtSubPru)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(354, 154)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(432, 192)
        Me.GroupBox5.TabIndex = 15
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "SubPruebas"
        Me.GroupBox5.Visible = False
        '
        'ChkGeneral
        '
        Me.ChkGeneral.AutoSize = True
        Me.ChkGeneral.Location = New System.Drawing.Point(14, 64)
        Me.ChkGeneral.Name = "ChkGeneral"
        Me.ChkGeneral.Size = New System.Drawing.Size(161, 19)
        Me.ChkGeneral.TabIndex = 13
        Me.ChkGeneral.Text = "Clasificación general"
        Me.ChkGeneral.UseVisualStyleBackColor = True
        '
        'lstSubPru
        '
        Me.lstSubPru.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSubPru.FormattingEnabled = True
        Me.lstSubPru.ItemHeight = 15
        Me.lstSubPru.Location = New System.Drawing.Point(10, 92)
        Me.lstSubPru.Name = "lstSubPru"
        Me.lstSubPru.Size = New System.Drawing.Size(416, 94)
        Me.lstSubPru.TabIndex = 12
        '
        'btnEliminarSub
        '
        Me.btnEliminarSub.Enabled = False
        Me.btnEliminarSub.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminarSub.Location = New System.Drawing.Point(181, 62)
        Me.btnEliminarSub.Name = "btnEliminarSub"
        Me.btnEliminarSub.Size = New System.Drawing.Size(74, 24)
        Me.btnEliminarSub.TabIndex = 11
        Me.btnEliminarSub.Text = "Eliminar"
        Me.btnEliminarSub.UseVisualStyleBackColor = True
        '
        'btnModificarSub
        '
        Me.btnModificarSub.Enabled = False
        Me.btnModificarSub.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificarSub.Location = New System.Drawing.Point(261, 62)
        Me.btnModificarSub.Name = "btnModificarSub"
        Me.btnModificarSub.Size = New System.Drawing.Size(88, 24)
        Me.btnModificarSub.TabIndex = 10
        Me.btnModificarSub.Text = "Modificar"
        Me.btnModificarSub.UseVisualStyleBackColor = True
        '
        'btnAñadirSub
        '
        Me.btnAñadirSub.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAñadirSub.Location = New System.Drawing.Point(358, 62)
        Me.btnAñadirSub.Name = "btnAñadirSub"
        Me.btnAñadirSub.Size = New System.Drawing.Size(68, 24)
        Me.btnAñadirSub.TabIndex = 8
        Me.btnAñadirSub.Text = "Añadir"
        Me.btnAñadirSub.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(385, 2)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 15)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "ID"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(6, 23)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(83, 15)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Descripción"
        '
        'txtIdSubPru
        '
        Me.txtIdSubPru.Location = New System.Drawing.Point(378, 20)
        Me.txtIdSubPru.Name = "txtIdSubPru"
        Me.txtIdSubPru.Size = New System.Drawing.Size(48, 21)
        Me.txtIdSubPru.TabIndex = 1
        '
        'txtSubPru
        '
        Me.txtSubPru.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubPru.Location = New System.Drawing.Point(91, 20)
        Me.txtSubPru.Name = "txtSubPru"
        Me.txtSubPru.Size = New System.Drawing.Size(283, 21)
        Me.txtSubPru.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.LstSeries)
        Me.GroupBox4.Controls.Add(Me.btnEliminarSerie)
        Me.GroupBox4.Controls.Add(Me.btnModifSerie)
        Me.GroupBox4.Controls.Add(Me.BtnAnadirSerie)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.txtIdSerie)
        Me.GroupBox4.Controls.Add(Me.TxtSerie)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(355, 352)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(431, 181)
        Me.GroupBox4.TabIndex = 17
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Series/Grupos"
        Me.GroupBox4.Visible = False
        '
        'LstSeries
        '
        Me.LstSeries.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstSeries.FormattingEnabled = True
        Me.LstSeries.ItemHeight = 15
        Me.LstSeries.Location = New System.Drawing.Point(10, 92)
        Me.LstSeries.Name = "LstSeries"
        Me.LstSeries.Size = New System.Drawing.Size(362, 79)
        Me.LstSeries.TabIndex = 12
        '
        'btnEliminarSerie
        '
        Me.btnEliminarSerie.Enabled = False
        Me.btnEliminarSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminarSerie.Location = New System.Drawing.Point(6, 62)
        Me.btnEliminarSerie.Name = "btnEliminarSerie"
        Me.btnEliminarSerie.Size = New System.Drawing.Size(68, 24)
        Me.btnEliminarSerie.TabIndex = 11
        Me.btnEliminarSerie.Text = "Eliminar"
        Me.btnEliminarSerie.UseVisualStyleBackColor = True
        '
        'btnModifSerie
        '
        Me.btnModifSerie.Enabled = False
        Me.btnModifSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModifSerie.Location = New System.Drawing.Point(142, 62)
        Me.btnModifSerie.Name = "btnModifSerie"
        Me.btnModifSerie.Size = New System.Drawing.Size(88, 24)
        Me.btnModifSerie.TabIndex = 10
        Me.btnModifSerie.Text = "Modificar"
        Me.btnModifSerie.UseVisualStyleBackColor = True
        '
        'BtnAnadirSerie
        '
        Me.BtnAnadirSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAnadirSerie.Location = New System.Drawing.Point(305, 62)
        Me.BtnAnadirSerie.Name = "BtnAnadirSerie"
        Me.BtnAnadirSerie.Size = New System.Drawing.Size(68, 24)
        Me.BtnAnadirSerie.TabIndex = 8
        Me.BtnAnadirSerie.Text = "Añadir"
        Me.BtnAnadirSerie.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(327, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 15)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "ID"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 15)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Descripción"
        '
        'txtIdSerie
        '
        Me.txtIdSerie.Location = New System.Drawing.Point(322, 34)
        Me.txtIdSerie.Name = "txtIdSerie"
        Me.txtIdSerie.Size = New System.Drawing.Size(48, 21)
        Me.txtIdSerie.TabIndex = 1
        '
        'TxtSerie
        '
        Me.TxtSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSerie.Location = New System.Drawing.Point(6, 35)
        Me.TxtSerie.Name = "TxtSerie"
        Me.TxtSerie.Size = New System.Drawing.Size(283, 21)
        Me.TxtSerie.TabIndex = 0
        '
        'FrmDeportesPru
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(890, 631)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.btnEliminar)
        Me.Controls.Add(Me.btnAñadir)
        Me.Controls.Add(Me.btnModificar)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDeportesPru"
        Me.ShowInTaskbar = False
        Me.Text = "PRUEBAS"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnEliminar As System.Windows.Forms.Button
    Friend WithEvents btnAñadir As System.Windows.Forms.Button
    Friend WithEvents txtPru As System.Windows.Forms.TextBox
    Friend WithEvents btnModificar As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtIdPru As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lstPru As System.Windows.Forms.ListBox
    Friend WithEvents cbDep As System.Windows.Forms.ComboBox
    Friend WithEvents chkPru As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents btnEliminarSub As System.Windows.Forms.Button
    Friend WithEvents btnModificarSub As System.Windows.Forms.Button
    Friend WithEvents btnAñadirSub As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtIdSubPru As System.Windows.Forms.TextBox
    Friend WithEvents txtSubPru As System.Windows.Forms.TextBox
    Friend WithEvents lstSubPru As System.Windows.Forms.ListBox
    Friend WithEvents ChkSeries As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents LstSeries As System.Windows.Forms.ListBox
    Friend WithEvents btnEliminarSerie As System.Windows.Forms.Button
    Friend WithEvents btnModifSerie As System.Windows.Forms.Button
    Friend WithEvents BtnAnadirSerie As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtIdSerie As System.Windows.Forms.TextBox
    Friend WithEvents TxtSerie As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CbParticipante As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cbClf As System.Windows.Forms.ComboBox
    Friend WithEvents ChkGeneral As System.Windows.Forms.CheckBox
End Class

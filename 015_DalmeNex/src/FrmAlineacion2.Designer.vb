<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAlineacion2
#Region "Windows Form Designer generated code "
	Inherits System.Windows.Forms.Form
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form reemplaza a Dispose para limpiar la lista de componentes.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Requerido por el Diseñador de Windows Forms
	Private components As System.ComponentModel.IContainer
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents _TxtArbitro_6 As System.Windows.Forms.TextBox
	Public WithEvents _TxtArbitro_5 As System.Windows.Forms.TextBox
	Public WithEvents _TxtArbitro_4 As System.Windows.Forms.TextBox
	Public WithEvents _LabelArbitro_6 As System.Windows.Forms.Label
	Public WithEvents _LabelArbitro_5 As System.Windows.Forms.Label
	Public WithEvents _LabelArbitro_4 As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents _TxtArbitro_3 As System.Windows.Forms.TextBox
    Public WithEvents _TxtArbitro_2 As System.Windows.Forms.TextBox
    Public WithEvents _TxtArbitro_1 As System.Windows.Forms.TextBox
    Public WithEvents _TxtArbitro_0 As System.Windows.Forms.TextBox
    Public WithEvents _LabelArbitro_3 As System.Windows.Forms.Label
    Public WithEvents _LabelArbitro_2 As System.Windows.Forms.Label
    Public WithEvents _LabelArbitro_1 As System.Windows.Forms.Label
    Public WithEvents _LabelArbitro_0 As System.Windows.Forms.Label
    Public WithEvents _CmdAli_3 As System.Windows.Forms.Button
    Public WithEvents _TxtCount_1 As System.Windows.Forms.TextBox
    Public WithEvents _TxtCount_0 As System.Windows.Forms.TextBox
    Public WithEvents _CmdAli_2 As System.Windows.Forms.Button
    Public WithEvents _CmdAli_1 As System.Windows.Forms.Button
    Public WithEvents _CmdAli_0 As System.Windows.Forms.Button
    Public WithEvents _LstEq_1 As System.Windows.Forms.CheckedListBox
    Public WithEvents _LstEq_0 As System.Windows.Forms.CheckedListBox

    'REQUERIDO POR EL DISEÑADOR DE WINDOWS FORMS
    'NOTA: el Diseñador de Windows Forms lo necesita
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me._TxtArbitro_6 = New System.Windows.Forms.TextBox()
        Me._TxtArbitro_5 = New System.Windows.Forms.TextBox()
        Me._TxtArbitro_4 = New System.Windows.Forms.TextBox()
        Me._LabelArbitro_6 = New System.Windows.Forms.Label()
        Me._LabelArbitro_5 = New System.Windows.Forms.Label()
        Me._LabelArbitro_4 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me._TxtArbitro_3 = New System.Windows.Forms.TextBox()
        Me._TxtArbitro_2 = New System.Windows.Forms.TextBox()
        Me._TxtArbitro_1 = New System.Windows.Forms.TextBox()
        Me._TxtArbitro_0 = New System.Windows.Forms.TextBox()
        Me._LabelArbitro_3 = New System.Windows.Forms.Label()
        Me._LabelArbitro_2 = New System.Windows.Forms.Label()
        Me._LabelArbitro_1 = New System.Windows.Forms.Label()
        Me._LabelArbitro_0 = New System.Windows.Forms.Label()
        Me._CmdAli_3 = New System.Windows.Forms.Button()
        Me._TxtCount_1 = New System.Windows.Forms.TextBox()
        Me._TxtCount_0 = New System.Windows.Forms.TextBox()
        Me._CmdAli_2 = New System.Windows.Forms.Button()
        Me._CmdAli_1 = New System.Windows.Forms.Button()
        Me._CmdAli_0 = New System.Windows.Forms.Button()
        Me._LstEq_1 = New System.Windows.Forms.CheckedListBox()
        Me._LstEq_0 = New System.Windows.Forms.CheckedListBox()
        Me.Frame1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Frame3)
        Me.Frame1.Controls.Add(Me.Frame2)
        Me.Frame1.Controls.Add(Me._CmdAli_3)
        Me.Frame1.Controls.Add(Me._TxtCount_1)
        Me.Frame1.Controls.Add(Me._TxtCount_0)
        Me.Frame1.Controls.Add(Me._CmdAli_2)
        Me.Frame1.Controls.Add(Me._CmdAli_1)
        Me.Frame1.Controls.Add(Me._CmdAli_0)
        Me.Frame1.Controls.Add(Me._LstEq_1)
        Me.Frame1.Controls.Add(Me._LstEq_0)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(44, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(633, 513)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Seleccionar Alineaciones"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me._TxtArbitro_6)
        Me.Frame3.Controls.Add(Me._TxtArbitro_5)
        Me.Frame3.Controls.Add(Me._TxtArbitro_4)
        Me.Frame3.Controls.Add(Me._LabelArbitro_6)
        Me.Frame3.Controls.Add(Me._LabelArbitro_5)
        Me.Frame3.Controls.Add(Me._LabelArbitro_4)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(368, 24)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(257, 137)
        Me.Frame3.TabIndex = 13
        Me.Frame3.TabStop = False
        '
        '_TxtArbitro_6
        '
        Me._TxtArbitro_6.AcceptsReturn = True
        Me._TxtArbitro_6.BackColor = System.Drawing.Color.White
        Me._TxtArbitro_6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtArbitro_6.ForeColor = System.Drawing.Color.Black
        Me._TxtArbitro_6.Location = New System.Drawing.Point(80, 88)
        Me._TxtArbitro_6.MaxLength = 0
        Me._TxtArbitro_6.Name = "_TxtArbitro_6"
        Me._TxtArbitro_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtArbitro_6.Size = New System.Drawing.Size(169, 20)
        Me._TxtArbitro_6.TabIndex = 23
        '
        '_TxtArbitro_5
        '
        Me._TxtArbitro_5.AcceptsReturn = True
        Me._TxtArbitro_5.BackColor = System.Drawing.Color.White
        Me._TxtArbitro_5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtArbitro_5.ForeColor = System.Drawing.Color.Black
        Me._TxtArbitro_5.Location = New System.Drawing.Point(80, 56)
        Me._TxtArbitro_5.MaxLength = 0
        Me._TxtArbitro_5.Name = "_TxtArbitro_5"
        Me._TxtArbitro_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtArbitro_5.Size = New System.Drawing.Size(169, 20)
        Me._TxtArbitro_5.TabIndex = 21
        '
        '_TxtArbitro_4
        '
        Me._TxtArbitro_4.AcceptsReturn = True
        Me._TxtArbitro_4.BackColor = System.Drawing.Color.White
        Me._TxtArbitro_4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtArbitro_4.ForeColor = System.Drawing.Color.Black
        Me._TxtArbitro_4.Location = New System.Drawing.Point(80, 24)
        Me._TxtArbitro_4.MaxLength = 0
        Me._TxtArbitro_4.Name = "_TxtArbitro_4"
        Me._TxtArbitro_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtArbitro_4.Size = New System.Drawing.Size(169, 20)
        Me._TxtArbitro_4.TabIndex = 19
        '
        '_LabelArbitro_6
        '
        Me._LabelArbitro_6.BackColor = System.Drawing.SystemColors.Control
        Me._LabelArbitro_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelArbitro_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._LabelArbitro_6.Location = New System.Drawing.Point(8, 88)
        Me._LabelArbitro_6.Name = "_LabelArbitro_6"
        Me._LabelArbitro_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelArbitro_6.Size = New System.Drawing.Size(73, 17)
        Me._LabelArbitro_6.TabIndex = 24
        Me._LabelArbitro_6.Text = "Entrenador L"
        '
        '_LabelArbitro_5
        '
        Me._LabelArbitro_5.BackColor = System.Drawing.SystemColors.Control
        Me._LabelArbitro_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelArbitro_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._LabelArbitro_5.Location = New System.Drawing.Point(8, 56)
        Me._LabelArbitro_5.Name = "_LabelArbitro_5"
        Me._LabelArbitro_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelArbitro_5.Size = New System.Drawing.Size(73, 17)
        Me._LabelArbitro_5.TabIndex = 22
        Me._LabelArbitro_5.Text = "Entrenador L"
        '
        '_LabelArbitro_4
        '
        Me._LabelArbitro_4.BackColor = System.Drawing.SystemColors.Control
        Me._LabelArbitro_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelArbitro_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._LabelArbitro_4.Location = New System.Drawing.Point(8, 24)
        Me._LabelArbitro_4.Name = "_LabelArbitro_4"
        Me._LabelArbitro_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelArbitro_4.Size = New System.Drawing.Size(73, 17)
        Me._LabelArbitro_4.TabIndex = 20
        Me._LabelArbitro_4.Text = "Entrenador L"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me._TxtArbitro_3)
        Me.Frame2.Controls.Add(Me._TxtArbitro_2)
        Me.Frame2.Controls.Add(Me._TxtArbitro_1)
        Me.Frame2.Controls.Add(Me._TxtArbitro_0)
        Me.Frame2.Controls.Add(Me._LabelArbitro_3)
        Me.Frame2.Controls.Add(Me._LabelArbitro_2)
        Me.Frame2.Controls.Add(Me._LabelArbitro_1)
        Me.Frame2.Controls.Add(Me._LabelArbitro_0)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(24, 24)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(281, 137)
        Me.Frame2.TabIndex = 9
        Me.Frame2.TabStop = False
        '
        '_TxtArbitro_3
        '
        Me._TxtArbitro_3.AcceptsReturn = True
        Me._TxtArbitro_3.BackColor = System.Drawing.Color.White
        Me._TxtArbitro_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtArbitro_3.ForeColor = System.Drawing.Color.Black
        Me._TxtArbitro_3.Location = New System.Drawing.Point(72, 112)
        Me._TxtArbitro_3.MaxLength = 0
        Me._TxtArbitro_3.Name = "_TxtArbitro_3"
        Me._TxtArbitro_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtArbitro_3.Size = New System.Drawing.Size(169, 20)
        Me._TxtArbitro_3.TabIndex = 17
        '
        '_TxtArbitro_2
        '
        Me._TxtArbitro_2.AcceptsReturn = True
        Me._TxtArbitro_2.BackColor = System.Drawing.Color.White
        Me._TxtArbitro_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtArbitro_2.ForeColor = System.Drawing.Color.Black
        Me._TxtArbitro_2.Location = New System.Drawing.Point(72, 80)
        Me._TxtArbitro_2.MaxLength = 0
        Me._TxtArbitro_2.Name = "_TxtArbitro_2"
        Me._TxtArbitro_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtArbitro_2.Size = New System.Drawing.Size(169, 20)
        Me._TxtArbitro_2.TabIndex = 12
        '
        '_TxtArbitro_1
        '
        Me._TxtArbitro_1.AcceptsReturn = True
        Me._TxtArbitro_1.BackColor = System.Drawing.Color.White
        Me._TxtArbitro_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtArbitro_1.ForeColor = System.Drawing.Color.Black
        Me._TxtArbitro_1.Location = New System.Drawing.Point(72, 48)
        Me._TxtArbitro_1.MaxLength = 0
        Me._TxtArbitro_1.Name = "_TxtArbitro_1"
        Me._TxtArbitro_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtArbitro_1.Size = New System.Drawing.Size(169, 20)
        Me._TxtArbitro_1.TabIndex = 11
        '
        '_TxtArbitro_0
        '
        Me._TxtArbitro_0.AcceptsReturn = True
        Me._TxtArbitro_0.BackColor = System.Drawing.Color.White
        Me._TxtArbitro_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtArbitro_0.ForeColor = System.Drawing.Color.Black
        Me._TxtArbitro_0.Location = New System.Drawing.Point(72, 16)
        Me._TxtArbitro_0.MaxLength = 0
        Me._TxtArbitro_0.Name = "_TxtArbitro_0"
        Me._TxtArbitro_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtArbitro_0.Size = New System.Drawing.Size(169, 20)
        Me._TxtArbitro_0.TabIndex = 10
        '
        '_LabelArbitro_3
        '
        Me._LabelArbitro_3.BackColor = System.Drawing.SystemColors.Control
        Me._LabelArbitro_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelArbitro_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._LabelArbitro_3.Location = New System.Drawing.Point(8, 112)
        Me._LabelArbitro_3.Name = "_LabelArbitro_3"
        Me._LabelArbitro_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelArbitro_3.Size = New System.Drawing.Size(73, 17)
        Me._LabelArbitro_3.TabIndex = 18
        Me._LabelArbitro_3.Text = "Auxiliar 1"
        '
        '_LabelArbitro_2
        '
        Me._LabelArbitro_2.BackColor = System.Drawing.SystemColors.Control
        Me._LabelArbitro_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelArbitro_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._LabelArbitro_2.Location = New System.Drawing.Point(8, 80)
        Me._LabelArbitro_2.Name = "_LabelArbitro_2"
        Me._LabelArbitro_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelArbitro_2.Size = New System.Drawing.Size(73, 17)
        Me._LabelArbitro_2.TabIndex = 16
        Me._LabelArbitro_2.Text = "Auxiliar 1"
        '
        '_LabelArbitro_1
        '
        Me._LabelArbitro_1.BackColor = System.Drawing.SystemColors.Control
        Me._LabelArbitro_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelArbitro_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._LabelArbitro_1.Location = New System.Drawing.Point(8, 48)
        Me._LabelArbitro_1.Name = "_LabelArbitro_1"
        Me._LabelArbitro_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelArbitro_1.Size = New System.Drawing.Size(73, 17)
        Me._LabelArbitro_1.TabIndex = 15
        Me._LabelArbitro_1.Text = "Auxiliar 1"
        '
        '_LabelArbitro_0
        '
        Me._LabelArbitro_0.BackColor = System.Drawing.SystemColors.Control
        Me._LabelArbitro_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelArbitro_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._LabelArbitro_0.Location = New System.Drawing.Point(8, 16)
        Me._LabelArbitro_0.Name = "_LabelArbitro_0"
        Me._LabelArbitro_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelArbitro_0.Size = New System.Drawing.Size(65, 17)
        Me._LabelArbitro_0.TabIndex = 14
        Me._LabelArbitro_0.Text = "Árbitro"
        '
        '_CmdAli_3
        '
        Me._CmdAli_3.BackColor = System.Drawing.SystemColors.Control
        Me._CmdAli_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdAli_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdAli_3.Location = New System.Drawing.Point(240, 432)
        Me._CmdAli_3.Name = "_CmdAli_3"
        Me._CmdAli_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdAli_3.Size = New System.Drawing.Size(129, 25)
        Me._CmdAli_3.TabIndex = 8
        Me._CmdAli_3.Text = "Añadir jugador"
        Me._CmdAli_3.UseVisualStyleBackColor = False
        Me._CmdAli_3.Visible = False
        '
        '_TxtCount_1
        '
        Me._TxtCount_1.AcceptsReturn = True
        Me._TxtCount_1.BackColor = System.Drawing.Color.White
        Me._TxtCount_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtCount_1.ForeColor = System.Drawing.Color.Black
        Me._TxtCount_1.Location = New System.Drawing.Point(600, 168)
        Me._TxtCount_1.MaxLength = 0
        Me._TxtCount_1.Name = "_TxtCount_1"
        Me._TxtCount_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtCount_1.Size = New System.Drawing.Size(25, 20)
        Me._TxtCount_1.TabIndex = 7
        '
        '_TxtCount_0
        '
        Me._TxtCount_0.AcceptsReturn = True
        Me._TxtCount_0.BackColor = System.Drawing.Color.White
        Me._TxtCount_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtCount_0.ForeColor = System.Drawing.Color.Black
        Me._TxtCount_0.Location = New System.Drawing.Point(232, 168)
        Me._TxtCount_0.MaxLength = 0
        Me._TxtCount_0.Name = "_TxtCount_0"
        Me._TxtCount_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtCount_0.Size = New System.Drawing.Size(25, 20)
        Me._TxtCount_0.TabIndex = 6
        '
        '_CmdAli_2
        '
        Me._CmdAli_2.BackColor = System.Drawing.SystemColors.Control
        Me._CmdAli_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdAli_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdAli_2.Location = New System.Drawing.Point(480, 480)
        Me._CmdAli_2.Name = "_CmdAli_2"
        Me._CmdAli_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdAli_2.Size = New System.Drawing.Size(129, 25)
        Me._CmdAli_2.TabIndex = 5
        Me._CmdAli_2.Text = "Aceptar"
        Me._CmdAli_2.UseVisualStyleBackColor = False
        '
        '_CmdAli_1
        '
        Me._CmdAli_1.BackColor = System.Drawing.SystemColors.Control
        Me._CmdAli_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdAli_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdAli_1.Location = New System.Drawing.Point(256, 480)
        Me._CmdAli_1.Name = "_CmdAli_1"
        Me._CmdAli_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdAli_1.Size = New System.Drawing.Size(201, 25)
        Me._CmdAli_1.TabIndex = 4
        Me._CmdAli_1.Text = "Cargar plantillas y seleccionar"
        Me._CmdAli_1.UseVisualStyleBackColor = False
        '
        '_CmdAli_0
        '
        Me._CmdAli_0.BackColor = System.Drawing.SystemColors.Control
        Me._CmdAli_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._CmdAli_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CmdAli_0.Location = New System.Drawing.Point(24, 480)
        Me._CmdAli_0.Name = "_CmdAli_0"
        Me._CmdAli_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CmdAli_0.Size = New System.Drawing.Size(201, 25)
        Me._CmdAli_0.TabIndex = 3
        Me._CmdAli_0.Text = "Cargar Alineaciones Predefinidas"
        Me._CmdAli_0.UseVisualStyleBackColor = False
        '
        '_LstEq_1
        '
        Me._LstEq_1.BackColor = System.Drawing.Color.White
        Me._LstEq_1.CheckOnClick = True
        Me._LstEq_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LstEq_1.ForeColor = System.Drawing.Color.Black
        Me._LstEq_1.Location = New System.Drawing.Point(384, 168)
        Me._LstEq_1.Name = "_LstEq_1"
        Me._LstEq_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LstEq_1.Size = New System.Drawing.Size(209, 289)
        Me._LstEq_1.TabIndex = 2
        '
        '_LstEq_0
        '
        Me._LstEq_0.BackColor = System.Drawing.Color.White
        Me._LstEq_0.CheckOnClick = True
        Me._LstEq_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LstEq_0.ForeColor = System.Drawing.Color.Black
        Me._LstEq_0.Location = New System.Drawing.Point(24, 168)
        Me._LstEq_0.Name = "_LstEq_0"
        Me._LstEq_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LstEq_0.Size = New System.Drawing.Size(201, 289)
        Me._LstEq_0.TabIndex = 1
        '
        'FrmAlineacion2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(788, 545)
        Me.Controls.Add(Me.Frame1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAlineacion2"
        Me.Text = "FrmAlineacion2"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class

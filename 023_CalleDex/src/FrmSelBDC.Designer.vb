<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSelBDC
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents CmdDescargar As System.Windows.Forms.Button
	Public WithEvents CbFechas As System.Windows.Forms.ComboBox
	Public WithEvents List1 As System.Windows.Forms.ListBox
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents LstDescripcion As System.Windows.Forms.ListBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents BtnSalir As System.Windows.Forms.Button
	Public WithEvents BtnActivar As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSelBDC))
        Me.CmdDescargar = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.CbFechas = New System.Windows.Forms.ComboBox()
        Me.List1 = New System.Windows.Forms.ListBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.LstDescripcion = New System.Windows.Forms.ListBox()
        Me.BtnSalir = New System.Windows.Forms.Button()
        Me.BtnActivar = New System.Windows.Forms.Button()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdDescargar
        '
        Me.CmdDescargar.BackColor = System.Drawing.SystemColors.Control
        Me.CmdDescargar.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdDescargar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdDescargar.Location = New System.Drawing.Point(40, 408)
        Me.CmdDescargar.Name = "CmdDescargar"
        Me.CmdDescargar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdDescargar.Size = New System.Drawing.Size(585, 25)
        Me.CmdDescargar.TabIndex = 7
        Me.CmdDescargar.Text = "Command1"
        Me.CmdDescargar.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.DateTimePicker1)
        Me.Frame2.Controls.Add(Me.CbFechas)
        Me.Frame2.Controls.Add(Me.List1)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(368, 16)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(289, 369)
        Me.Frame2.TabIndex = 4
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Frame2"
        Me.Frame2.Visible = False
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(16, 24)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(241, 20)
        Me.DateTimePicker1.TabIndex = 8
        '
        'CbFechas
        '
        Me.CbFechas.BackColor = System.Drawing.SystemColors.Window
        Me.CbFechas.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbFechas.ForeColor = System.Drawing.SystemColors.MenuText
        Me.CbFechas.Location = New System.Drawing.Point(16, 86)
        Me.CbFechas.Name = "CbFechas"
        Me.CbFechas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbFechas.Size = New System.Drawing.Size(241, 21)
        Me.CbFechas.TabIndex = 6
        Me.CbFechas.Text = "Combo1"
        '
        'List1
        '
        Me.List1.BackColor = System.Drawing.SystemColors.Window
        Me.List1.Cursor = System.Windows.Forms.Cursors.Default
        Me.List1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.List1.Location = New System.Drawing.Point(16, 128)
        Me.List1.Name = "List1"
        Me.List1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.List1.Size = New System.Drawing.Size(265, 212)
        Me.List1.TabIndex = 5
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.LstDescripcion)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(16, 16)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(329, 369)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Frame1"
        '
        'LstDescripcion
        '
        Me.LstDescripcion.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LstDescripcion.Cursor = System.Windows.Forms.Cursors.Default
        Me.LstDescripcion.ForeColor = System.Drawing.Color.Blue
        Me.LstDescripcion.Location = New System.Drawing.Point(8, 24)
        Me.LstDescripcion.Name = "LstDescripcion"
        Me.LstDescripcion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LstDescripcion.Size = New System.Drawing.Size(305, 316)
        Me.LstDescripcion.TabIndex = 3
        '
        'BtnSalir
        '
        Me.BtnSalir.BackColor = System.Drawing.SystemColors.Control
        Me.BtnSalir.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnSalir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnSalir.Location = New System.Drawing.Point(48, 464)
        Me.BtnSalir.Name = "BtnSalir"
        Me.BtnSalir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnSalir.Size = New System.Drawing.Size(97, 41)
        Me.BtnSalir.TabIndex = 1
        Me.BtnSalir.Text = "Salir"
        Me.BtnSalir.UseVisualStyleBackColor = False
        '
        'BtnActivar
        '
        Me.BtnActivar.BackColor = System.Drawing.SystemColors.Control
        Me.BtnActivar.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnActivar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnActivar.Location = New System.Drawing.Point(464, 464)
        Me.BtnActivar.Name = "BtnActivar"
        Me.BtnActivar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnActivar.Size = New System.Drawing.Size(105, 41)
        Me.BtnActivar.TabIndex = 0
        Me.BtnActivar.Text = "Aceptar"
        Me.BtnActivar.UseVisualStyleBackColor = False
        '
        'FrmSelBDC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(670, 510)
        Me.ControlBox = False
        Me.Controls.Add(Me.CmdDescargar)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.BtnSalir)
        Me.Controls.Add(Me.BtnActivar)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSelBDC"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Seleccionar  Competición"
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
#End Region
End Class

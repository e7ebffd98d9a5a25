<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FrmCampoBaloncesto
#Region "Código generado por el Diseñador de Windows Forms "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'InitializeComponent() se requiere para el Diseñador de Windows Forms
		InitializeComponent()
	End Sub
	'Form reemplaza a Dispose para limpiar la lista de componentes.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Requerido por el Diseñador de Windows Forms
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents CmdCancelar As System.Windows.Forms.Button
	Public WithEvents _CmdAceptar_0 As System.Windows.Forms.Button
	Public WithEvents CmdCancel As System.Windows.Forms.Button
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Picture1 As System.Windows.Forms.Panel
	Public WithEvents Label6 As System.Windows.Forms.Label
	'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
	'Se puede modificar mediante el Diseñador de Windows Forms.  
	'No lo modifique con el editor de código.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Picture1 = New System.Windows.Forms.Panel()
		Me.CmdAceptar1 = New System.Windows.Forms.Button()
		Me.CmdCancelar = New System.Windows.Forms.Button()
		Me._CmdAceptar_0 = New System.Windows.Forms.Button()
		Me.CmdCancel = New System.Windows.Forms.Button()
		Me.Frame1 = New System.Windows.Forms.GroupBox()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.PictureBox1 = New System.Windows.Forms.PictureBox()
		Me.PictureBox2 = New System.Windows.Forms.PictureBox()
		Me.Picture1.SuspendLayout
		CType(Me.PictureBox1,System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.PictureBox2,System.ComponentModel.ISupportInitialize).BeginInit
		Me.SuspendLayout
		Me.Picture1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(192,Byte),Integer), CType(CType(0,Byte),Integer))
		Me.Picture1.Controls.Add(Me.CmdAceptar1)
		Me.Picture1.Controls.Add(Me.CmdCancelar)
		Me.Picture1.Controls.Add(Me._CmdAceptar_0)
		Me.Picture1.Controls.Add(Me.CmdCancel)
		Me.Picture1.Controls.Add(Me.Frame1)
		Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture1.Location = New System.Drawing.Point(56, 48)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture1.Size = New System.Drawing.Size(678, 368)
		Me.Picture1.TabIndex = 0
		Me.Picture1.TabStop = true
		'
		'CmdAceptar1
		'
		Me.CmdAceptar1.BackColor = System.Drawing.SystemColors.Control
		Me.CmdAceptar1.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdAceptar1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdAceptar1.Location = New System.Drawing.Point(475, 272)
		Me.CmdAceptar1.Name = "CmdAceptar1"
		Me.CmdAceptar1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdAceptar1.Size = New System.Drawing.Size(113, 25)
		Me.CmdAceptar1.TabIndex = 11
		Me.CmdAceptar1.Text = "Command1"
		Me.CmdAceptar1.UseVisualStyleBackColor = false
		Me.CmdAceptar1.Visible = false
		'
		'CmdCancelar
		'
		Me.CmdCancelar.BackColor = System.Drawing.SystemColors.Control
		Me.CmdCancelar.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdCancelar.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdCancelar.Location = New System.Drawing.Point(40, 272)
		Me.CmdCancelar.Name = "CmdCancelar"
		Me.CmdCancelar.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdCancelar.Size = New System.Drawing.Size(113, 25)
		Me.CmdCancelar.TabIndex = 10
		Me.CmdCancelar.Text = "Command1"
		Me.CmdCancelar.UseVisualStyleBackColor = false
		Me.CmdCancelar.Visible = false
		'
		'_CmdAceptar_0
		'
		Me._CmdAceptar_0.BackColor = System.Drawing.SystemColors.Control
		Me._CmdAceptar_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._CmdAceptar_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._CmdAceptar_0.Location = New System.Drawing.Point(464, 404)
		Me._CmdAceptar_0.Name = "_CmdAceptar_0"
		Me._CmdAceptar_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._CmdAceptar_0.Size = New System.Drawing.Size(113, 25)
		Me._CmdAceptar_0.TabIndex = 8
		Me._CmdAceptar_0.Text = "Command1"
		Me._CmdAceptar_0.UseVisualStyleBackColor = false
		Me._CmdAceptar_0.Visible = false
		'
		'CmdCancel
		'
		Me.CmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.CmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdCancel.Location = New System.Drawing.Point(24, 404)
		Me.CmdCancel.Name = "CmdCancel"
		Me.CmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdCancel.Size = New System.Drawing.Size(113, 25)
		Me.CmdCancel.TabIndex = 7
		Me.CmdCancel.Text = "Command1"
		Me.CmdCancel.UseVisualStyleBackColor = false
		Me.CmdCancel.Visible = false
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.Color.White
		Me.Frame1.ForeColor = System.Drawing.SystemColors.Highlight
		Me.Frame1.Location = New System.Drawing.Point(56, 144)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(281, 81)
		Me.Frame1.TabIndex = 2
		Me.Frame1.TabStop = false
		Me.Frame1.Text = "Seleccione quien juega en este lado"
		Me.Frame1.Visible = false
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer))
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.ForeColor = System.Drawing.Color.Yellow
		Me.Label6.Location = New System.Drawing.Point(56, 464)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(657, 21)
		Me.Label6.TabIndex = 1
		Me.Label6.Text = "Label6"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'PictureBox1
		'
		Me.PictureBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(0,Byte),Integer))
		Me.PictureBox1.Location = New System.Drawing.Point(16, 215)
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.Size = New System.Drawing.Size(34, 18)
		Me.PictureBox1.TabIndex = 2
		Me.PictureBox1.TabStop = false
		'
		'PictureBox2
		'
		Me.PictureBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(0,Byte),Integer))
		Me.PictureBox2.Location = New System.Drawing.Point(745, 216)
		Me.PictureBox2.Name = "PictureBox2"
		Me.PictureBox2.Size = New System.Drawing.Size(34, 18)
		Me.PictureBox2.TabIndex = 3
		Me.PictureBox2.TabStop = false
		'
		'FrmCampoBaloncesto
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer))
		Me.ClientSize = New System.Drawing.Size(791, 499)
		Me.ControlBox = false
		Me.Controls.Add(Me.PictureBox2)
		Me.Controls.Add(Me.PictureBox1)
		Me.Controls.Add(Me.Picture1)
		Me.Controls.Add(Me.Label6)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.KeyPreview = true
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = false
		Me.MinimizeBox = false
		Me.Name = "FrmCampoBaloncesto"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = false
		Me.Text = "Dibujo de las Líneas del campo y las zonas"
		Me.Picture1.ResumeLayout(false)
		CType(Me.PictureBox1,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.PictureBox2,System.ComponentModel.ISupportInitialize).EndInit
		Me.ResumeLayout(false)

	End Sub
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
	Public WithEvents CmdAceptar1 As System.Windows.Forms.Button
#End Region 
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDatos2
#Region "Windows Form Designer generated code "
	Public Sub New()
        MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents FrameEquipos As System.Windows.Forms.GroupBox
    Public WithEvents _Frame1_0 As System.Windows.Forms.GroupBox
    Public WithEvents _LstJugadores_0 As System.Windows.Forms.ListBox
    Public WithEvents _Frame1_1 As System.Windows.Forms.GroupBox
    Public WithEvents _LstJugadores_1 As System.Windows.Forms.ListBox
    Public WithEvents _Frame2_0 As System.Windows.Forms.GroupBox
    Public WithEvents _Frame2_1 As System.Windows.Forms.GroupBox
    Public WithEvents CmdSalir As System.Windows.Forms.Button
	Public WithEvents CmdCancelar As System.Windows.Forms.Button
	Public WithEvents CmdAceptar As System.Windows.Forms.Button
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents Frame6 As System.Windows.Forms.GroupBox
	Public WithEvents TxtTexto As System.Windows.Forms.TextBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.FrameEquipos = New System.Windows.Forms.GroupBox
        Me._Frame1_0 = New System.Windows.Forms.GroupBox
        Me._LstJugadores_0 = New System.Windows.Forms.ListBox
        Me._Frame1_1 = New System.Windows.Forms.GroupBox
        Me._LstJugadores_1 = New System.Windows.Forms.ListBox
        Me._Frame2_0 = New System.Windows.Forms.GroupBox
        Me._Frame2_1 = New System.Windows.Forms.GroupBox
        Me.CmdSalir = New System.Windows.Forms.Button
        Me.CmdCancelar = New System.Windows.Forms.Button
        Me.CmdAceptar = New System.Windows.Forms.Button
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.Frame6 = New System.Windows.Forms.GroupBox
        Me.TxtTexto = New System.Windows.Forms.TextBox
        Me._Frame1_0.SuspendLayout()
        Me._Frame1_1.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.SuspendLayout()
        '
        'FrameEquipos
        '
        Me.FrameEquipos.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FrameEquipos.ForeColor = System.Drawing.Color.Blue
        Me.FrameEquipos.Location = New System.Drawing.Point(12, 12)
        Me.FrameEquipos.Name = "FrameEquipos"
        Me.FrameEquipos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameEquipos.Size = New System.Drawing.Size(249, 89)
        Me.FrameEquipos.TabIndex = 16
        Me.FrameEquipos.TabStop = False
        Me.FrameEquipos.Text = "Frame3"
        '
        '_Frame1_0
        '
        Me._Frame1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Frame1_0.Controls.Add(Me._LstJugadores_0)
        Me._Frame1_0.ForeColor = System.Drawing.SystemColors.Highlight
        Me._Frame1_0.Location = New System.Drawing.Point(12, 117)
        Me._Frame1_0.Name = "_Frame1_0"
        Me._Frame1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame1_0.Size = New System.Drawing.Size(249, 335)
        Me._Frame1_0.TabIndex = 17
        Me._Frame1_0.TabStop = False
        Me._Frame1_0.Text = "Frame1"
        Me._Frame1_0.Visible = False
        '
        '_LstJugadores_0
        '
        Me._LstJugadores_0.BackColor = System.Drawing.Color.White
        Me._LstJugadores_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LstJugadores_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me._LstJugadores_0.Location = New System.Drawing.Point(16, 23)
        Me._LstJugadores_0.Name = "_LstJugadores_0"
        Me._LstJugadores_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LstJugadores_0.Size = New System.Drawing.Size(217, 303)
        Me._LstJugadores_0.TabIndex = 1
        '
        '_Frame1_1
        '
        Me._Frame1_1.BackColor = System.Drawing.SystemColors.Control
        Me._Frame1_1.Controls.Add(Me._LstJugadores_1)
        Me._Frame1_1.ForeColor = System.Drawing.SystemColors.Highlight
        Me._Frame1_1.Location = New System.Drawing.Point(544, 140)
        Me._Frame1_1.Name = "_Frame1_1"
        Me._Frame1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame1_1.Size = New System.Drawing.Size(241, 329)
        Me._Frame1_1.TabIndex = 18
        Me._Frame1_1.TabStop = False
        Me._Frame1_1.Text = "Frame1"
        Me._Frame1_1.Visible = False
        '
        '_LstJugadores_1
        '
        Me._LstJugadores_1.BackColor = System.Drawing.Color.White
        Me._LstJugadores_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LstJugadores_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me._LstJugadores_1.Location = New System.Drawing.Point(8, 24)
        Me._LstJugadores_1.Name = "_LstJugadores_1"
        Me._LstJugadores_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LstJugadores_1.Size = New System.Drawing.Size(225, 290)
        Me._LstJugadores_1.TabIndex = 3
        '
        '_Frame2_0
        '
        Me._Frame2_0.BackColor = System.Drawing.Color.White
        Me._Frame2_0.ForeColor = System.Drawing.SystemColors.Highlight
        Me._Frame2_0.Location = New System.Drawing.Point(267, 12)
        Me._Frame2_0.Name = "_Frame2_0"
        Me._Frame2_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame2_0.Size = New System.Drawing.Size(265, 201)
        Me._Frame2_0.TabIndex = 19
        Me._Frame2_0.TabStop = False
        Me._Frame2_0.Text = "Frame2"
        Me._Frame2_0.Visible = False
        '
        '_Frame2_1
        '
        Me._Frame2_1.BackColor = System.Drawing.Color.White
        Me._Frame2_1.ForeColor = System.Drawing.SystemColors.Highlight
        Me._Frame2_1.Location = New System.Drawing.Point(267, 219)
        Me._Frame2_1.Name = "_Frame2_1"
        Me._Frame2_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame2_1.Size = New System.Drawing.Size(265, 145)
        Me._Frame2_1.TabIndex = 20
        Me._Frame2_1.TabStop = False
        Me._Frame2_1.Text = "Frame2"
        Me._Frame2_1.Visible = False
        '
        'CmdSalir
        '
        Me.CmdSalir.BackColor = System.Drawing.SystemColors.Control
        Me.CmdSalir.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdSalir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdSalir.Location = New System.Drawing.Point(14, 472)
        Me.CmdSalir.Name = "CmdSalir"
        Me.CmdSalir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdSalir.Size = New System.Drawing.Size(185, 49)
        Me.CmdSalir.TabIndex = 23
        Me.CmdSalir.Text = "Command1"
        Me.CmdSalir.UseVisualStyleBackColor = False
        '
        'CmdCancelar
        '
        Me.CmdCancelar.BackColor = System.Drawing.SystemColors.Control
        Me.CmdCancelar.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdCancelar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdCancelar.Location = New System.Drawing.Point(302, 488)
        Me.CmdCancelar.Name = "CmdCancelar"
        Me.CmdCancelar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdCancelar.Size = New System.Drawing.Size(153, 33)
        Me.CmdCancelar.TabIndex = 22
        Me.CmdCancelar.Text = "Command1"
        Me.CmdCancelar.UseVisualStyleBackColor = False
        '
        'CmdAceptar
        '
        Me.CmdAceptar.BackColor = System.Drawing.SystemColors.Control
        Me.CmdAceptar.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdAceptar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdAceptar.Location = New System.Drawing.Point(606, 472)
        Me.CmdAceptar.Name = "CmdAceptar"
        Me.CmdAceptar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdAceptar.Size = New System.Drawing.Size(169, 49)
        Me.CmdAceptar.TabIndex = 21
        Me.CmdAceptar.Text = "Command1"
        Me.CmdAceptar.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.Color.White
        Me.Frame4.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Frame4.Location = New System.Drawing.Point(267, 370)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(265, 105)
        Me.Frame4.TabIndex = 24
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Frame4"
        Me.Frame4.Visible = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.Color.White
        Me.Frame5.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Frame5.Location = New System.Drawing.Point(538, 12)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(241, 121)
        Me.Frame5.TabIndex = 25
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Frame5"
        Me.Frame5.Visible = False
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.TxtTexto)
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(0, 326)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(785, 137)
        Me.Frame6.TabIndex = 26
        Me.Frame6.TabStop = False
        '
        'TxtTexto
        '
        Me.TxtTexto.AcceptsReturn = True
        Me.TxtTexto.BackColor = System.Drawing.Color.White
        Me.TxtTexto.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtTexto.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtTexto.Location = New System.Drawing.Point(8, 24)
        Me.TxtTexto.MaxLength = 0
        Me.TxtTexto.Multiline = True
        Me.TxtTexto.Name = "TxtTexto"
        Me.TxtTexto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtTexto.Size = New System.Drawing.Size(769, 97)
        Me.TxtTexto.TabIndex = 20
        '
        'FrmDatos2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(788, 524)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.CmdSalir)
        Me.Controls.Add(Me.CmdCancelar)
        Me.Controls.Add(Me.CmdAceptar)
        Me.Controls.Add(Me._Frame2_1)
        Me.Controls.Add(Me._Frame2_0)
        Me.Controls.Add(Me._Frame1_1)
        Me.Controls.Add(Me._Frame1_0)
        Me.Controls.Add(Me.FrameEquipos)
        Me.KeyPreview = True
        Me.Name = "FrmDatos2"
        Me.Text = "FrmDatos2"
        Me._Frame1_0.ResumeLayout(False)
        Me._Frame1_1.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTipoPartido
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents CbMaquinas As System.Windows.Forms.ComboBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents _OptionSitio_2 As System.Windows.Forms.RadioButton
    Public WithEvents _OptionSitio_1 As System.Windows.Forms.RadioButton
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents CmdCancelar As System.Windows.Forms.Button
    Public WithEvents CmdAceptar As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.CbMaquinas = New System.Windows.Forms.ComboBox()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me._OptionSitio_2 = New System.Windows.Forms.RadioButton()
        Me._OptionSitio_1 = New System.Windows.Forms.RadioButton()
        Me.CmdCancelar = New System.Windows.Forms.Button()
        Me.CmdAceptar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.White
        Me.Frame1.Controls.Add(Me.CbMaquinas)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Frame1.Location = New System.Drawing.Point(24, 24)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(337, 57)
        Me.Frame1.TabIndex = 7
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Frame1"
        Me.Frame1.Visible = False
        '
        'CbMaquinas
        '
        Me.CbMaquinas.BackColor = System.Drawing.SystemColors.Window
        Me.CbMaquinas.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbMaquinas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbMaquinas.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CbMaquinas.Location = New System.Drawing.Point(24, 24)
        Me.CbMaquinas.Name = "CbMaquinas"
        Me.CbMaquinas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbMaquinas.Size = New System.Drawing.Size(273, 21)
        Me.CbMaquinas.TabIndex = 8
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.HighlightText
        Me.Frame5.Controls.Add(Me._OptionSitio_2)
        Me.Frame5.Controls.Add(Me._OptionSitio_1)
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(16, 88)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(361, 105)
        Me.Frame5.TabIndex = 3
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Frame5"
        Me.Frame5.Visible = False
        '
        '_OptionSitio_2
        '
        Me._OptionSitio_2.BackColor = System.Drawing.SystemColors.HighlightText
        Me._OptionSitio_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._OptionSitio_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._OptionSitio_2.Location = New System.Drawing.Point(16, 57)
        Me._OptionSitio_2.Name = "_OptionSitio_2"
        Me._OptionSitio_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OptionSitio_2.Size = New System.Drawing.Size(337, 17)
        Me._OptionSitio_2.TabIndex = 6
        Me._OptionSitio_2.TabStop = True
        Me._OptionSitio_2.Text = "Option1"
        Me._OptionSitio_2.UseVisualStyleBackColor = False
        '
        '_OptionSitio_1
        '
        Me._OptionSitio_1.BackColor = System.Drawing.SystemColors.HighlightText
        Me._OptionSitio_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._OptionSitio_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._OptionSitio_1.Location = New System.Drawing.Point(16, 24)
        Me._OptionSitio_1.Name = "_OptionSitio_1"
        Me._OptionSitio_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OptionSitio_1.Size = New System.Drawing.Size(337, 17)
        Me._OptionSitio_1.TabIndex = 5
        Me._OptionSitio_1.TabStop = True
        Me._OptionSitio_1.Text = "Option1"
        Me._OptionSitio_1.UseVisualStyleBackColor = False
        '
        'CmdCancelar
        '
        Me.CmdCancelar.BackColor = System.Drawing.SystemColors.Control
        Me.CmdCancelar.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdCancelar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdCancelar.Location = New System.Drawing.Point(68, 232)
        Me.CmdCancelar.Name = "CmdCancelar"
        Me.CmdCancelar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdCancelar.Size = New System.Drawing.Size(101, 41)
        Me.CmdCancelar.TabIndex = 2
        Me.CmdCancelar.Text = "Command1"
        Me.CmdCancelar.UseVisualStyleBackColor = False
        Me.CmdCancelar.Visible = False
        '
        'CmdAceptar
        '
        Me.CmdAceptar.BackColor = System.Drawing.SystemColors.Control
        Me.CmdAceptar.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdAceptar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdAceptar.Location = New System.Drawing.Point(248, 230)
        Me.CmdAceptar.Name = "CmdAceptar"
        Me.CmdAceptar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdAceptar.Size = New System.Drawing.Size(103, 41)
        Me.CmdAceptar.TabIndex = 0
        Me.CmdAceptar.Text = "Aceptar"
        Me.CmdAceptar.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(8, 192)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(85, 29)
        Me.Label1.TabIndex = 1
        Me.Label1.Visible = False
        '
        'FrmTipoPartido
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(393, 284)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.CmdCancelar)
        Me.Controls.Add(Me.CmdAceptar)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmTipoPartido"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Tipo de partido"
        Me.Frame1.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSelDir2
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
        Me._Frame3_0 = New System.Windows.Forms.GroupBox()
        Me._CbMaquinas_0 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me._Frame3_1 = New System.Windows.Forms.GroupBox()
        Me._CbMaquinas_1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me._Frame3_2 = New System.Windows.Forms.GroupBox()
        Me._CbMaquinas_2 = New System.Windows.Forms.ComboBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me._Frame3_0.SuspendLayout()
        Me._Frame3_1.SuspendLayout()
        Me._Frame3_2.SuspendLayout()
        Me.SuspendLayout()
        '
        '_Frame3_0
        '
        Me._Frame3_0.BackColor = System.Drawing.SystemColors.Control
        Me._Frame3_0.Controls.Add(Me._CbMaquinas_0)
        Me._Frame3_0.Controls.Add(Me.Label2)
        Me._Frame3_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me._Frame3_0.Location = New System.Drawing.Point(24, 12)
        Me._Frame3_0.Name = "_Frame3_0"
        Me._Frame3_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame3_0.Size = New System.Drawing.Size(409, 105)
        Me._Frame3_0.TabIndex = 3
        Me._Frame3_0.TabStop = False
        Me._Frame3_0.Text = "Frame3"
        '
        '_CbMaquinas_0
        '
        Me._CbMaquinas_0.BackColor = System.Drawing.SystemColors.Window
        Me._CbMaquinas_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._CbMaquinas_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._CbMaquinas_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._CbMaquinas_0.Location = New System.Drawing.Point(40, 56)
        Me._CbMaquinas_0.Name = "_CbMaquinas_0"
        Me._CbMaquinas_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CbMaquinas_0.Size = New System.Drawing.Size(273, 21)
        Me._CbMaquinas_0.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(24, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(353, 17)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Label2"
        Me.Label2.Visible = False
        '
        '_Frame3_1
        '
        Me._Frame3_1.BackColor = System.Drawing.SystemColors.Control
        Me._Frame3_1.Controls.Add(Me._CbMaquinas_1)
        Me._Frame3_1.Controls.Add(Me.Label1)
        Me._Frame3_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me._Frame3_1.Location = New System.Drawing.Point(24, 135)
        Me._Frame3_1.Name = "_Frame3_1"
        Me._Frame3_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame3_1.Size = New System.Drawing.Size(409, 121)
        Me._Frame3_1.TabIndex = 5
        Me._Frame3_1.TabStop = False
        Me._Frame3_1.Text = "Frame3"
        Me._Frame3_1.Visible = False
        '
        '_CbMaquinas_1
        '
        Me._CbMaquinas_1.BackColor = System.Drawing.SystemColors.Window
        Me._CbMaquinas_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._CbMaquinas_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._CbMaquinas_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._CbMaquinas_1.Location = New System.Drawing.Point(40, 48)
        Me._CbMaquinas_1.Name = "_CbMaquinas_1"
        Me._CbMaquinas_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CbMaquinas_1.Size = New System.Drawing.Size(273, 21)
        Me._CbMaquinas_1.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(393, 17)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Label1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label1.Visible = False
        '
        '_Frame3_2
        '
        Me._Frame3_2.BackColor = System.Drawing.SystemColors.Control
        Me._Frame3_2.Controls.Add(Me._CbMaquinas_2)
        Me._Frame3_2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me._Frame3_2.Location = New System.Drawing.Point(24, 283)
        Me._Frame3_2.Name = "_Frame3_2"
        Me._Frame3_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame3_2.Size = New System.Drawing.Size(409, 105)
        Me._Frame3_2.TabIndex = 7
        Me._Frame3_2.TabStop = False
        Me._Frame3_2.Text = "Frame3"
        '
        '_CbMaquinas_2
        '
        Me._CbMaquinas_2.BackColor = System.Drawing.SystemColors.Window
        Me._CbMaquinas_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._CbMaquinas_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._CbMaquinas_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._CbMaquinas_2.Location = New System.Drawing.Point(40, 40)
        Me._CbMaquinas_2.Name = "_CbMaquinas_2"
        Me._CbMaquinas_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CbMaquinas_2.Size = New System.Drawing.Size(273, 21)
        Me._CbMaquinas_2.TabIndex = 7
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(355, 399)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(121, 41)
        Me.Command1.TabIndex = 8
        Me.Command1.Text = "Aceptar"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.SystemColors.Control
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Location = New System.Drawing.Point(24, 399)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(105, 41)
        Me.Command2.TabIndex = 9
        Me.Command2.Text = "Salir"
        Me.Command2.UseVisualStyleBackColor = False
        Me.Command2.Visible = False
        '
        'FrmSelDir2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(505, 452)
        Me.ControlBox = False
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me._Frame3_2)
        Me.Controls.Add(Me._Frame3_1)
        Me.Controls.Add(Me._Frame3_0)
        Me.Name = "FrmSelDir2"
        Me.Text = "FrmSelDir2"
        Me._Frame3_0.ResumeLayout(False)
        Me._Frame3_1.ResumeLayout(False)
        Me._Frame3_2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents _Frame3_0 As System.Windows.Forms.GroupBox
    Public WithEvents _CbMaquinas_0 As System.Windows.Forms.ComboBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents _Frame3_1 As System.Windows.Forms.GroupBox
    Public WithEvents _CbMaquinas_1 As System.Windows.Forms.ComboBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents _Frame3_2 As System.Windows.Forms.GroupBox
    Public WithEvents _CbMaquinas_2 As System.Windows.Forms.ComboBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Command2 As System.Windows.Forms.Button
End Class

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
        Me.Frame01 = New System.Windows.Forms.GroupBox()
        Me.CbMaquinas0 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Frame02 = New System.Windows.Forms.GroupBox()
        Me.CbMaquinas1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Frame03 = New System.Windows.Forms.GroupBox()
        Me.CbMaquinas2 = New System.Windows.Forms.ComboBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Frame01.SuspendLayout()
        Me.Frame02.SuspendLayout()
        Me.Frame03.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame01
        '
        Me.Frame01.BackColor = System.Drawing.SystemColors.Control
        Me.Frame01.Controls.Add(Me.CbMaquinas0)
        Me.Frame01.Controls.Add(Me.Label2)
        Me.Frame01.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.Frame01.Location = New System.Drawing.Point(28, 12)
        Me.Frame01.Name = "Frame01"
        Me.Frame01.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame01.Size = New System.Drawing.Size(409, 105)
        Me.Frame01.TabIndex = 3
        Me.Frame01.TabStop = false
        Me.Frame01.Text = "Frame3"
        '
        'CbMaquinas0
        '
        Me.CbMaquinas0.BackColor = System.Drawing.SystemColors.Window
        Me.CbMaquinas0.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbMaquinas0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbMaquinas0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CbMaquinas0.Location = New System.Drawing.Point(40, 56)
        Me.CbMaquinas0.Name = "CbMaquinas0"
        Me.CbMaquinas0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbMaquinas0.Size = New System.Drawing.Size(273, 21)
        Me.CbMaquinas0.TabIndex = 3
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
        Me.Label2.Visible = false
        '
        'Frame02
        '
        Me.Frame02.BackColor = System.Drawing.SystemColors.Control
        Me.Frame02.Controls.Add(Me.CbMaquinas1)
        Me.Frame02.Controls.Add(Me.Label1)
        Me.Frame02.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))
        Me.Frame02.Location = New System.Drawing.Point(28, 134)
        Me.Frame02.Name = "Frame02"
        Me.Frame02.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame02.Size = New System.Drawing.Size(409, 121)
        Me.Frame02.TabIndex = 5
        Me.Frame02.TabStop = false
        Me.Frame02.Text = "Frame3"
        '
        'CbMaquinas1
        '
        Me.CbMaquinas1.BackColor = System.Drawing.SystemColors.Window
        Me.CbMaquinas1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbMaquinas1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbMaquinas1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CbMaquinas1.Location = New System.Drawing.Point(40, 48)
        Me.CbMaquinas1.Name = "CbMaquinas1"
        Me.CbMaquinas1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbMaquinas1.Size = New System.Drawing.Size(273, 21)
        Me.CbMaquinas1.TabIndex = 5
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
        Me.Label1.Visible = false
        '
        'Frame03
        '
        Me.Frame03.BackColor = System.Drawing.SystemColors.Control
        Me.Frame03.Controls.Add(Me.CbMaquinas2)
        Me.Frame03.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))
        Me.Frame03.Location = New System.Drawing.Point(28, 277)
        Me.Frame03.Name = "Frame03"
        Me.Frame03.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame03.Size = New System.Drawing.Size(409, 105)
        Me.Frame03.TabIndex = 7
        Me.Frame03.TabStop = false
        Me.Frame03.Text = "Frame3"
        '
        'CbMaquinas2
        '
        Me.CbMaquinas2.BackColor = System.Drawing.SystemColors.Window
        Me.CbMaquinas2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbMaquinas2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbMaquinas2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CbMaquinas2.Location = New System.Drawing.Point(40, 40)
        Me.CbMaquinas2.Name = "CbMaquinas2"
        Me.CbMaquinas2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbMaquinas2.Size = New System.Drawing.Size(273, 21)
        Me.CbMaquinas2.TabIndex = 7
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(363, 399)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(121, 41)
        Me.Command1.TabIndex = 8
        Me.Command1.Text = "Aceptar"
        Me.Command1.UseVisualStyleBackColor = false
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.SystemColors.Control
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Location = New System.Drawing.Point(28, 399)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(105, 41)
        Me.Command2.TabIndex = 9
        Me.Command2.Text = "Salir"
        Me.Command2.UseVisualStyleBackColor = false
        Me.Command2.Visible = false
        '
        'FrmSelDir2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(505, 452)
        Me.ControlBox = false
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Frame03)
        Me.Controls.Add(Me.Frame02)
        Me.Controls.Add(Me.Frame01)
        Me.Name = "FrmSelDir2"
        Me.Text = "FrmSelDir2"
        Me.Frame01.ResumeLayout(false)
        Me.Frame02.ResumeLayout(false)
        Me.Frame03.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Public WithEvents Frame01 As System.Windows.Forms.GroupBox
    Public WithEvents CbMaquinas0 As System.Windows.Forms.ComboBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Frame02 As System.Windows.Forms.GroupBox
    Public WithEvents CbMaquinas1 As System.Windows.Forms.ComboBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Frame03 As System.Windows.Forms.GroupBox
    Public WithEvents CbMaquinas2 As System.Windows.Forms.ComboBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Command2 As System.Windows.Forms.Button
End Class

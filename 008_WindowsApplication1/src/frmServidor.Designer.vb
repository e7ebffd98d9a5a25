<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmServidor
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TxtId = New System.Windows.Forms.TextBox()
        Me.LbId = New System.Windows.Forms.Label()
        Me.TxtPort = New System.Windows.Forms.TextBox()
        Me.TxtBD = New System.Windows.Forms.TextBox()
        Me.TxtPass = New System.Windows.Forms.TextBox()
        Me.TxtUser = New System.Windows.Forms.TextBox()
        Me.TxtHost = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Lb4 = New System.Windows.Forms.Label()
        Me.Lb3 = New System.Windows.Forms.Label()
        Me.Lb2 = New System.Windows.Forms.Label()
        Me.Lb1 = New System.Windows.Forms.Label()
        Me.BtnAdd = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TxtId)
        Me.GroupBox1.Controls.Add(Me.LbId)
        Me.GroupBox1.Controls.Add(Me.TxtPort)
        Me.GroupBox1.Controls.Add(Me.TxtBD)
        Me.GroupBox1.Controls.Add(Me.TxtPass)
        Me.GroupBox1.Controls.Add(Me.TxtUser)
        Me.GroupBox1.Controls.Add(Me.TxtHost)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Lb4)
        Me.GroupBox1.Controls.Add(Me.Lb3)
        Me.GroupBox1.Controls.Add(Me.Lb2)
        Me.GroupBox1.Controls.Add(Me.Lb1)
        Me.GroupBox1.Location = New System.Drawing.Point(41, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(482, 250)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'TxtId
        '
        Me.TxtId.Location = New System.Drawing.Point(98, 188)
        Me.TxtId.Name = "TxtId"
        Me.TxtId.Size = New System.Drawing.Size(46, 20)
        Me.TxtId.TabIndex = 11
        '
        'LbId
        '
        Me.LbId.AutoSize = True
        Me.LbId.Location = New System.Drawing.Point(18, 191)
        Me.LbId.Name = "LbId"
        Me.LbId.Size = New System.Drawing.Size(18, 13)
        Me.LbId.TabIndex = 10
        Me.LbId.Text = "ID"
        '
        'TxtPort
        '
        Me.TxtPort.Location = New System.Drawing.Point(96, 157)
        Me.TxtPort.Name = "TxtPort"
        Me.TxtPort.Size = New System.Drawing.Size(287, 20)
        Me.TxtPort.TabIndex = 9
        '
        'TxtBD
        '
        Me.TxtBD.Location = New System.Drawing.Point(96, 119)
        Me.TxtBD.Name = "TxtBD"
        Me.TxtBD.Size = New System.Drawing.Size(287, 20)
        Me.TxtBD.TabIndex = 8
        '
        'TxtPass
        '
        Me.TxtPass.Location = New System.Drawing.Point(96, 84)
        Me.TxtPass.Name = "TxtPass"
        Me.TxtPass.Size = New System.Drawing.Size(287, 20)
        Me.TxtPass.TabIndex = 7
        '
        'TxtUser
        '
        Me.TxtUser.Location = New System.Drawing.Point(96, 54)
        Me.TxtUser.Name = "TxtUser"
        Me.TxtUser.Size = New System.Drawing.Size(287, 20)
        Me.TxtUser.TabIndex = 6
        '
        'TxtHost
        '
        Me.TxtHost.Location = New System.Drawing.Point(96, 25)
        Me.TxtHost.Name = "TxtHost"
        Me.TxtHost.Size = New System.Drawing.Size(287, 20)
        Me.TxtHost.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 160)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(26, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Port"
        '
        'Lb4
        '
        Me.Lb4.AutoSize = True
        Me.Lb4.Location = New System.Drawing.Point(19, 122)
        Me.Lb4.Name = "Lb4"
        Me.Lb4.Size = New System.Drawing.Size(54, 13)
        Me.Lb4.TabIndex = 3
        Me.Lb4.Text = "DataBase"
        '
        'Lb3
        '
        Me.Lb3.AutoSize = True
        Me.Lb3.Location = New System.Drawing.Point(19, 91)
        Me.Lb3.Name = "Lb3"
        Me.Lb3.Size = New System.Drawing.Size(53, 13)
        Me.Lb3.TabIndex = 2
        Me.Lb3.Text = "Password"
        '
        'Lb2
        '
        Me.Lb2.AutoSize = True
        Me.Lb2.Location = New System.Drawing.Point(19, 57)
        Me.Lb2.Name = "Lb2"
        Me.Lb2.Size = New System.Drawing.Size(29, 13)
        Me.Lb2.TabIndex = 1
        Me.Lb2.Text = "User"
        '
        'Lb1
        '
        Me.Lb1.AutoSize = True
        Me.Lb1.Location = New System.Drawing.Point(19, 28)
        Me.Lb1.Name = "Lb1"
        Me.Lb1.Size = New System.Drawing.Size(29, 13)
        Me.Lb1.TabIndex = 0
        Me.Lb1.Text = "Host"
        '
        'BtnAdd
        '
        Me.BtnAdd.Location = New System.Drawing.Point(381, 286)
        Me.BtnAdd.Name = "BtnAdd"
        Me.BtnAdd.Size = New System.Drawing.Size(142, 26)
        Me.BtnAdd.TabIndex = 12
        Me.BtnAdd.Text = "Añadir "
        Me.BtnAdd.UseVisualStyleBackColor = True
        '
        'FrmServidor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(565, 324)
        Me.Controls.Add(Me.BtnAdd)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmServidor"
        Me.Text = "FrmServidor"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtId As System.Windows.Forms.TextBox
    Friend WithEvents LbId As System.Windows.Forms.Label
    Friend WithEvents TxtPort As System.Windows.Forms.TextBox
    Friend WithEvents TxtBD As System.Windows.Forms.TextBox
    Friend WithEvents TxtPass As System.Windows.Forms.TextBox
    Friend WithEvents TxtUser As System.Windows.Forms.TextBox
    Friend WithEvents TxtHost As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Lb4 As System.Windows.Forms.Label
    Friend WithEvents Lb3 As System.Windows.Forms.Label
    Friend WithEvents Lb2 As System.Windows.Forms.Label
    Friend WithEvents Lb1 As System.Windows.Forms.Label
    Friend WithEvents BtnAdd As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmOMO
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmOMO))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RT_message = New System.Windows.Forms.RichTextBox()
        Me.TxtPassNew = New System.Windows.Forms.TextBox()
        Me.txtPassAct = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BtnCancelar = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RT_message)
        Me.GroupBox1.Controls.Add(Me.TxtPassNew)
        Me.GroupBox1.Controls.Add(Me.txtPassAct)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 25)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(583, 469)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Password usada por el usuario OMO en los progrmas de Garbeto"
        '
        'RT_message
        '
        Me.RT_message.Location = New System.Drawing.Point(17, 274)
        Me.RT_message.Name = "RT_message"
        Me.RT_message.Size = New System.Drawing.Size(560, 148)
        Me.RT_message.TabIndex = 6
        Me.RT_message.Text = resources.GetString("RT_message.Text")
        '
        'TxtPassNew
        '
        Me.TxtPassNew.Location = New System.Drawing.Point(123, 106)
        Me.TxtPassNew.Name = "TxtPassNew"
        Me.TxtPassNew.Size = New System.Drawing.Size(331, 20)
        Me.TxtPassNew.TabIndex = 5
        '
        'txtPassAct
        '
        Me.txtPassAct.Location = New System.Drawing.Point(123, 59)
        Me.txtPassAct.Name = "txtPassAct"
        Me.txtPassAct.Size = New System.Drawing.Size(331, 20)
        Me.txtPassAct.TabIndex = 4
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(235, 208)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(342, 28)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Salvar  password nueva"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(123, 132)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(342, 28)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Comprobar que funciona nueva password"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(31, 109)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Password nueva"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(32, 62)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Password actual"
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCancelar.Location = New System.Drawing.Point(12, 516)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(171, 46)
        Me.BtnCancelar.TabIndex = 4
        Me.BtnCancelar.Text = "Salir"
        Me.BtnCancelar.UseVisualStyleBackColor = True
        '
        'FrmOMO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(806, 586)
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmOMO"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents TxtPassNew As TextBox
    Friend WithEvents txtPassAct As TextBox
    Friend WithEvents Button2 As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents BtnCancelar As Button
    Friend WithEvents RT_message As RichTextBox
End Class

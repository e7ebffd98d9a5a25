<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLogEnvios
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
    Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
    Me.List1 = New System.Windows.Forms.ListBox()
    Me.Btn1 = New System.Windows.Forms.Button()
    Me.SuspendLayout()
    '
    'RichTextBox1
    '
    Me.RichTextBox1.BackColor = System.Drawing.Color.White
    Me.RichTextBox1.ForeColor = System.Drawing.Color.Black
    Me.RichTextBox1.Location = New System.Drawing.Point(178, 11)
    Me.RichTextBox1.Name = "RichTextBox1"
    Me.RichTextBox1.Size = New System.Drawing.Size(582, 469)
    Me.RichTextBox1.TabIndex = 0
    Me.RichTextBox1.Text = ""
    '
    'List1
    '
    Me.List1.BackColor = System.Drawing.Color.White
    Me.List1.ForeColor = System.Drawing.Color.Black
    Me.List1.FormattingEnabled = True
    Me.List1.Location = New System.Drawing.Point(1, 12)
    Me.List1.Name = "List1"
    Me.List1.Size = New System.Drawing.Size(171, 472)
    Me.List1.TabIndex = 1
    '
    'Btn1
    '
    Me.Btn1.Location = New System.Drawing.Point(178, 490)
    Me.Btn1.Name = "Btn1"
    Me.Btn1.Size = New System.Drawing.Size(199, 22)
    Me.Btn1.TabIndex = 2
    Me.Btn1.Text = "Button1"
    Me.Btn1.UseVisualStyleBackColor = True
    '
    'FrmLogEnvios
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(774, 524)
    Me.Controls.Add(Me.Btn1)
    Me.Controls.Add(Me.List1)
    Me.Controls.Add(Me.RichTextBox1)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FrmLogEnvios"
    Me.ShowInTaskbar = False
    Me.Text = "FrmLogEnvios"
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
  Friend WithEvents List1 As System.Windows.Forms.ListBox
  Friend WithEvents Btn1 As System.Windows.Forms.Button
End Class

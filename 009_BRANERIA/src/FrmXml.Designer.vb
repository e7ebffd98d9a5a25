<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmXml
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblTxt = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LblTxt
        '
        Me.LblTxt.AutoSize = True
        Me.LblTxt.Location = New System.Drawing.Point(129, 51)
        Me.LblTxt.Name = "LblTxt"
        Me.LblTxt.Size = New System.Drawing.Size(39, 13)
        Me.LblTxt.TabIndex = 0
        Me.LblTxt.Text = "Label1"
        '
        'FrmXml
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(751, 120)
        Me.ControlBox = False
        Me.Controls.Add(Me.LblTxt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmXml"
        Me.Text = "FrmXml"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblTxt As System.Windows.Forms.Label
End Class

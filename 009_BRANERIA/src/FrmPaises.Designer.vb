<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPaises
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstPaises = New System.Windows.Forms.ListBox()
        Me.lbPais = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lstPaises
        '
        Me.lstPaises.Location = New System.Drawing.Point(10, 10)
        Me.lstPaises.Name = "lstPaises"
        Me.lstPaises.Size = New System.Drawing.Size(300, 400)
        Me.lstPaises.TabIndex = 0
        '
        'lbPais
        '
        Me.lbPais.Location = New System.Drawing.Point(10, 415)
        Me.lbPais.Name = "lbPais"
        Me.lbPais.Size = New System.Drawing.Size(300, 20)
        Me.lbPais.TabIndex = 1
        Me.lbPais.AutoSize = False
        '
        'FrmPaises
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 440)
        Me.Controls.Add(Me.lbPais)
        Me.Controls.Add(Me.lstPaises)
        Me.Name = "FrmPaises"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "PAISES"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lstPaises As System.Windows.Forms.ListBox
    Friend WithEvents lbPais As System.Windows.Forms.Label
End Class

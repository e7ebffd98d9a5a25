<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTwitt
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
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.BtnCancelar = New System.Windows.Forms.Button
        Me.BtnAceptar = New System.Windows.Forms.Button
        Me.TxtTwitt = New System.Windows.Forms.TextBox
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.cbIdm = New System.Windows.Forms.ComboBox
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Frame2)
        Me.Frame1.Controls.Add(Me.BtnCancelar)
        Me.Frame1.Controls.Add(Me.BtnAceptar)
        Me.Frame1.Controls.Add(Me.TxtTwitt)
        Me.Frame1.Location = New System.Drawing.Point(12, 30)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(736, 474)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "GroupBox1"
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(17, 413)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(148, 44)
        Me.BtnCancelar.TabIndex = 2
        Me.BtnCancelar.Text = "Button2"
        Me.BtnCancelar.UseVisualStyleBackColor = True
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(470, 413)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(244, 44)
        Me.BtnAceptar.TabIndex = 1
        Me.BtnAceptar.Text = "Button1"
        Me.BtnAceptar.UseVisualStyleBackColor = True
        '
        'TxtTwitt
        '
        Me.TxtTwitt.Location = New System.Drawing.Point(17, 105)
        Me.TxtTwitt.Multiline = True
        Me.TxtTwitt.Name = "TxtTwitt"
        Me.TxtTwitt.Size = New System.Drawing.Size(697, 283)
        Me.TxtTwitt.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.cbIdm)
        Me.Frame2.Location = New System.Drawing.Point(151, 19)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(319, 61)
        Me.Frame2.TabIndex = 3
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Selecciona Idioma del Tweet"
        '
        'cbIdm
        '
        Me.cbIdm.FormattingEnabled = True
        Me.cbIdm.Location = New System.Drawing.Point(27, 19)
        Me.cbIdm.Name = "cbIdm"
        Me.cbIdm.Size = New System.Drawing.Size(213, 21)
        Me.cbIdm.TabIndex = 0
        '
        'FrmTwitt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(774, 552)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame1)
        Me.Name = "FrmTwitt"
        Me.Text = "FrmTwitt"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtTwitt As System.Windows.Forms.TextBox
    Friend WithEvents BtnCancelar As System.Windows.Forms.Button
    Friend WithEvents BtnAceptar As System.Windows.Forms.Button
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents cbIdm As System.Windows.Forms.ComboBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmModo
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptLocal = New System.Windows.Forms.RadioButton()
        Me.OptServidor = New System.Windows.Forms.RadioButton()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.OptLocal)
        Me.GroupBox1.Controls.Add(Me.OptServidor)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(260, 80)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Modo de trabajo"
        '
        'OptLocal
        '
        Me.OptLocal.AutoSize = True
        Me.OptLocal.Location = New System.Drawing.Point(16, 22)
        Me.OptLocal.Name = "OptLocal"
        Me.OptLocal.Size = New System.Drawing.Size(120, 17)
        Me.OptLocal.TabIndex = 0
        Me.OptLocal.Text = "1 - Local (este PC)"
        '
        'OptServidor
        '
        Me.OptServidor.AutoSize = True
        Me.OptServidor.Location = New System.Drawing.Point(16, 48)
        Me.OptServidor.Name = "OptServidor"
        Me.OptServidor.Size = New System.Drawing.Size(120, 17)
        Me.OptServidor.TabIndex = 1
        Me.OptServidor.Text = "2 - Servidor"
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(197, 104)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(75, 23)
        Me.BtnAceptar.TabIndex = 1
        Me.BtnAceptar.Text = "Aceptar"
        '
        'FrmModo
        '
        Me.AcceptButton = Me.BtnAceptar
        Me.ClientSize = New System.Drawing.Size(284, 139)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BtnAceptar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmModo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Modo de trabajo"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OptLocal As System.Windows.Forms.RadioButton
    Friend WithEvents OptServidor As System.Windows.Forms.RadioButton
    Friend WithEvents BtnAceptar As System.Windows.Forms.Button
End Class

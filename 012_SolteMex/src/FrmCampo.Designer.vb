<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCampo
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
        Me.Label1_0 = New System.Windows.Forms.Label()
        Me.Label1_1 = New System.Windows.Forms.Label()
        Me.Picture2 = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'Label1_0
        '
        Me.Label1_0.AutoSize = True
        Me.Label1_0.ForeColor = System.Drawing.Color.Yellow
        Me.Label1_0.Location = New System.Drawing.Point(90, 25)
        Me.Label1_0.Name = "Label1_0"
        Me.Label1_0.Size = New System.Drawing.Size(39, 13)
        Me.Label1_0.TabIndex = 1
        Me.Label1_0.Text = "Label1"
        '
        'Label1_1
        '
        Me.Label1_1.AutoSize = True
        Me.Label1_1.ForeColor = System.Drawing.Color.Yellow
        Me.Label1_1.Location = New System.Drawing.Point(550, 481)
        Me.Label1_1.Name = "Label1_1"
        Me.Label1_1.Size = New System.Drawing.Size(39, 13)
        Me.Label1_1.TabIndex = 2
        Me.Label1_1.Text = "Label2"
        '
        'Picture2
        '
        Me.Picture2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Picture2.Location = New System.Drawing.Point(283, 49)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.Size = New System.Drawing.Size(200, 371)
        Me.Picture2.TabIndex = 3
        Me.Picture2.TabStop = True
        '
        'FrmCampo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(782, 527)
        Me.ControlBox = False
        Me.Controls.Add(Me.Picture2)
        Me.Controls.Add(Me.Label1_1)
        Me.Controls.Add(Me.Label1_0)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCampo"
        Me.ShowInTaskbar = False
        Me.Text = "FrmCampo"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1_0 As System.Windows.Forms.Label
    Friend WithEvents Label1_1 As System.Windows.Forms.Label
    Public WithEvents Picture2 As System.Windows.Forms.Panel
End Class

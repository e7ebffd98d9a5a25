<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStats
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(40, 143)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(245, 39)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Descargar Fechas Deportes"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(40, 36)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(245, 39)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Descargar Decodes"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(40, 334)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(245, 39)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "Descargar resultados Deporte"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(40, 397)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(245, 39)
        Me.Button4.TabIndex = 3
        Me.Button4.Text = "Descargar Todos los resultados"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(40, 260)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(245, 39)
        Me.Button5.TabIndex = 4
        Me.Button5.Text = "Descargar resultados Deporte Prueba"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(61, 489)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(245, 39)
        Me.Button6.TabIndex = 5
        Me.Button6.Text = "Casar Deportes"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'FrmStats
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(890, 631)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmStats"
        Me.ShowInTaskbar = False
        Me.Text = "FrmStats"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArreglos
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
        Me.txtJor = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(26, 50)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(336, 78)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "ARREGLAR CLASIFICACION GENERAL DE CADA JORNADA (MOTOS)"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txtJor
        '
        Me.txtJor.Location = New System.Drawing.Point(453, 96)
        Me.txtJor.Name = "txtJor"
        Me.txtJor.Size = New System.Drawing.Size(89, 20)
        Me.txtJor.TabIndex = 1
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(26, 224)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(336, 78)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "hipervinculo excel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'frmArreglos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(777, 626)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.txtJor)
        Me.Controls.Add(Me.Button1)
        Me.Name = "frmArreglos"
        Me.Text = "frmArreglos"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtJor As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class

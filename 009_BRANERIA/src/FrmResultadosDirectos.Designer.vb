<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmResultadosDirectos
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnDirecto = New System.Windows.Forms.Button()
        Me.btnResultados = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnDirecto
        '
        Me.btnDirecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDirecto.ForeColor = System.Drawing.Color.Black
        Me.btnDirecto.Location = New System.Drawing.Point(56, 53)
        Me.btnDirecto.Name = "btnDirecto"
        Me.btnDirecto.Size = New System.Drawing.Size(275, 46)
        Me.btnDirecto.TabIndex = 7
        Me.btnDirecto.Text = "Directo"
        Me.btnDirecto.UseVisualStyleBackColor = True
        '
        'btnResultados
        '
        Me.btnResultados.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResultados.ForeColor = System.Drawing.Color.Black
        Me.btnResultados.Location = New System.Drawing.Point(56, 159)
        Me.btnResultados.Name = "btnResultados"
        Me.btnResultados.Size = New System.Drawing.Size(275, 46)
        Me.btnResultados.TabIndex = 8
        Me.btnResultados.Text = "Resultados"
        Me.btnResultados.UseVisualStyleBackColor = True
        '
        'FrmResultadosDirectos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(384, 266)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnResultados)
        Me.Controls.Add(Me.btnDirecto)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmResultadosDirectos"
        Me.ShowInTaskbar = False
        Me.Text = " "
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnDirecto As System.Windows.Forms.Button
    Friend WithEvents btnResultados As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTransmisor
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
        Me.cbTra = New System.Windows.Forms.ComboBox()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbMaquina = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cbTra
        '
        Me.cbTra.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTra.FormattingEnabled = True
        Me.cbTra.Location = New System.Drawing.Point(48, 51)
        Me.cbTra.Name = "cbTra"
        Me.cbTra.Size = New System.Drawing.Size(349, 24)
        Me.cbTra.TabIndex = 0
        '
        'btnAceptar
        '
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.Location = New System.Drawing.Point(327, 108)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(110, 28)
        Me.btnAceptar.TabIndex = 16
        Me.btnAceptar.Text = "Continuar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(45, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(293, 15)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Elija una máquina para enviar el fichero Xml"
        '
        'lbMaquina
        '
        Me.lbMaquina.AutoSize = True
        Me.lbMaquina.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMaquina.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lbMaquina.Location = New System.Drawing.Point(45, 78)
        Me.lbMaquina.Name = "lbMaquina"
        Me.lbMaquina.Size = New System.Drawing.Size(293, 15)
        Me.lbMaquina.TabIndex = 18
        Me.lbMaquina.Text = "Elija una máquina para enviar el fichero Xml"
        '
        'FrmTransmisor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(449, 148)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbMaquina)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.cbTra)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmTransmisor"
        Me.ShowInTaskbar = False
        Me.Text = "T R A N S M I S O R "
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbTra As System.Windows.Forms.ComboBox
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbMaquina As System.Windows.Forms.Label
End Class

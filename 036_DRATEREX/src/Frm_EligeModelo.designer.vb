<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_EligeModelo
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
        Me.lbFecha = New System.Windows.Forms.Label()
        Me.btn_aceptar = New System.Windows.Forms.Button()
        Me.cbModelos = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'lbFecha
        '
        Me.lbFecha.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFecha.Location = New System.Drawing.Point(18, 37)
        Me.lbFecha.Name = "lbFecha"
        Me.lbFecha.Size = New System.Drawing.Size(361, 30)
        Me.lbFecha.TabIndex = 7
        Me.lbFecha.Text = "ELIGE MODELO DE GRAFICO"
        Me.lbFecha.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_aceptar
        '
        Me.btn_aceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_aceptar.Location = New System.Drawing.Point(372, 337)
        Me.btn_aceptar.Name = "btn_aceptar"
        Me.btn_aceptar.Size = New System.Drawing.Size(128, 35)
        Me.btn_aceptar.TabIndex = 6
        Me.btn_aceptar.Text = "Aceptar"
        Me.btn_aceptar.UseVisualStyleBackColor = True
        '
        'cbModelos
        '
        Me.cbModelos.FormattingEnabled = True
        Me.cbModelos.Location = New System.Drawing.Point(21, 80)
        Me.cbModelos.Name = "cbModelos"
        Me.cbModelos.Size = New System.Drawing.Size(408, 21)
        Me.cbModelos.TabIndex = 8
        '
        'Frm_EligeModelo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(519, 408)
        Me.ControlBox = False
        Me.Controls.Add(Me.cbModelos)
        Me.Controls.Add(Me.lbFecha)
        Me.Controls.Add(Me.btn_aceptar)
        Me.Name = "Frm_EligeModelo"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "ELIGE MODELO DE GRAFICO"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbFecha As System.Windows.Forms.Label
    Friend WithEvents btn_aceptar As System.Windows.Forms.Button
    Friend WithEvents cbModelos As System.Windows.Forms.ComboBox
End Class

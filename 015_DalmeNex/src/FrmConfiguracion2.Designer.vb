<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConfiguracion2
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
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me._TxtDir_2 = New System.Windows.Forms.TextBox()
        Me._TxtDir_1 = New System.Windows.Forms.TextBox()
        Me._TxtDir_0 = New System.Windows.Forms.TextBox()
        Me.CmdCancelar = New System.Windows.Forms.Button()
        Me.CmdAceptar = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me._TxtDir_2)
        Me.Frame1.Controls.Add(Me._TxtDir_1)
        Me.Frame1.Controls.Add(Me._TxtDir_0)
        Me.Frame1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Frame1.Location = New System.Drawing.Point(12, 28)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(345, 129)
        Me.Frame1.TabIndex = 3
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Frame1"
        '
        '_TxtDir_2
        '
        Me._TxtDir_2.AcceptsReturn = True
        Me._TxtDir_2.BackColor = System.Drawing.Color.White
        Me._TxtDir_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtDir_2.Enabled = False
        Me._TxtDir_2.ForeColor = System.Drawing.Color.Black
        Me._TxtDir_2.Location = New System.Drawing.Point(16, 92)
        Me._TxtDir_2.MaxLength = 0
        Me._TxtDir_2.Name = "_TxtDir_2"
        Me._TxtDir_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtDir_2.Size = New System.Drawing.Size(313, 20)
        Me._TxtDir_2.TabIndex = 5
        '
        '_TxtDir_1
        '
        Me._TxtDir_1.AcceptsReturn = True
        Me._TxtDir_1.BackColor = System.Drawing.Color.White
        Me._TxtDir_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtDir_1.Enabled = False
        Me._TxtDir_1.ForeColor = System.Drawing.Color.Black
        Me._TxtDir_1.Location = New System.Drawing.Point(16, 56)
        Me._TxtDir_1.MaxLength = 0
        Me._TxtDir_1.Name = "_TxtDir_1"
        Me._TxtDir_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtDir_1.Size = New System.Drawing.Size(313, 20)
        Me._TxtDir_1.TabIndex = 4
        '
        '_TxtDir_0
        '
        Me._TxtDir_0.AcceptsReturn = True
        Me._TxtDir_0.BackColor = System.Drawing.Color.White
        Me._TxtDir_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtDir_0.Enabled = False
        Me._TxtDir_0.ForeColor = System.Drawing.Color.Black
        Me._TxtDir_0.Location = New System.Drawing.Point(16, 20)
        Me._TxtDir_0.MaxLength = 0
        Me._TxtDir_0.Name = "_TxtDir_0"
        Me._TxtDir_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtDir_0.Size = New System.Drawing.Size(313, 20)
        Me._TxtDir_0.TabIndex = 3
        '
        'CmdCancelar
        '
        Me.CmdCancelar.BackColor = System.Drawing.SystemColors.Control
        Me.CmdCancelar.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdCancelar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdCancelar.Location = New System.Drawing.Point(28, 319)
        Me.CmdCancelar.Name = "CmdCancelar"
        Me.CmdCancelar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdCancelar.Size = New System.Drawing.Size(89, 35)
        Me.CmdCancelar.TabIndex = 5
        Me.CmdCancelar.Text = "Cancelar"
        Me.CmdCancelar.UseVisualStyleBackColor = False
        '
        'CmdAceptar
        '
        Me.CmdAceptar.BackColor = System.Drawing.SystemColors.Control
        Me.CmdAceptar.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdAceptar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdAceptar.Location = New System.Drawing.Point(236, 321)
        Me.CmdAceptar.Name = "CmdAceptar"
        Me.CmdAceptar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdAceptar.Size = New System.Drawing.Size(97, 35)
        Me.CmdAceptar.TabIndex = 4
        Me.CmdAceptar.Text = "Aceptar"
        Me.CmdAceptar.UseVisualStyleBackColor = False
        '
        'FrmConfiguracion2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(377, 387)
        Me.ControlBox = False
        Me.Controls.Add(Me.CmdCancelar)
        Me.Controls.Add(Me.CmdAceptar)
        Me.Controls.Add(Me.Frame1)
        Me.Name = "FrmConfiguracion2"
        Me.Text = "FrmConfiguracion2"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents _TxtDir_2 As System.Windows.Forms.TextBox
    Public WithEvents _TxtDir_1 As System.Windows.Forms.TextBox
    Public WithEvents _TxtDir_0 As System.Windows.Forms.TextBox
    Public WithEvents CmdCancelar As System.Windows.Forms.Button
    Public WithEvents CmdAceptar As System.Windows.Forms.Button
End Class

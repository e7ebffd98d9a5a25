<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCambiarDorsal2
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
        Me.LstJugadores = New System.Windows.Forms.ListBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.CheckPortero = New System.Windows.Forms.CheckBox
        Me.TxtDorsalNuevo = New System.Windows.Forms.TextBox
        Me.TxtDorsalActual = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Command2 = New System.Windows.Forms.Button
        Me.Command1 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LstJugadores
        '
        Me.LstJugadores.BackColor = System.Drawing.Color.White
        Me.LstJugadores.Cursor = System.Windows.Forms.Cursors.Default
        Me.LstJugadores.ForeColor = System.Drawing.Color.Red
        Me.LstJugadores.Location = New System.Drawing.Point(3, 12)
        Me.LstJugadores.Name = "LstJugadores"
        Me.LstJugadores.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LstJugadores.Size = New System.Drawing.Size(201, 316)
        Me.LstJugadores.Sorted = True
        Me.LstJugadores.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(240, 180)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(201, 33)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Nota: Solo pueden eliminarse jugadores que no hayan jugado."
        Me.Label3.Visible = False
        '
        'CheckPortero
        '
        Me.CheckPortero.BackColor = System.Drawing.SystemColors.Control
        Me.CheckPortero.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckPortero.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CheckPortero.Location = New System.Drawing.Point(243, 75)
        Me.CheckPortero.Name = "CheckPortero"
        Me.CheckPortero.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckPortero.Size = New System.Drawing.Size(111, 21)
        Me.CheckPortero.TabIndex = 13
        Me.CheckPortero.Text = "Portero"
        Me.CheckPortero.UseVisualStyleBackColor = False
        Me.CheckPortero.Visible = False
        '
        'TxtDorsalNuevo
        '
        Me.TxtDorsalNuevo.AcceptsReturn = True
        Me.TxtDorsalNuevo.BackColor = System.Drawing.Color.White
        Me.TxtDorsalNuevo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtDorsalNuevo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TxtDorsalNuevo.Location = New System.Drawing.Point(336, 49)
        Me.TxtDorsalNuevo.MaxLength = 0
        Me.TxtDorsalNuevo.Name = "TxtDorsalNuevo"
        Me.TxtDorsalNuevo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtDorsalNuevo.Size = New System.Drawing.Size(29, 20)
        Me.TxtDorsalNuevo.TabIndex = 17
        '
        'TxtDorsalActual
        '
        Me.TxtDorsalActual.AcceptsReturn = True
        Me.TxtDorsalActual.BackColor = System.Drawing.Color.White
        Me.TxtDorsalActual.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtDorsalActual.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TxtDorsalActual.Location = New System.Drawing.Point(336, 12)
        Me.TxtDorsalActual.MaxLength = 0
        Me.TxtDorsalActual.Name = "TxtDorsalActual"
        Me.TxtDorsalActual.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtDorsalActual.Size = New System.Drawing.Size(29, 20)
        Me.TxtDorsalActual.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(225, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(89, 17)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Dorsal Nuevo"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(224, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(105, 17)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Dorsal Actual:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.SystemColors.Control
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Location = New System.Drawing.Point(12, 344)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(111, 37)
        Me.Command2.TabIndex = 19
        Me.Command2.Text = "Salir"
        Me.Command2.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(295, 341)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(109, 43)
        Me.Command1.TabIndex = 18
        Me.Command1.Text = "Aceptar"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'FrmCambiarDorsal2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(438, 407)
        Me.ControlBox = False
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.TxtDorsalNuevo)
        Me.Controls.Add(Me.TxtDorsalActual)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CheckPortero)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LstJugadores)
        Me.Name = "FrmCambiarDorsal2"
        Me.Text = "FrmCambiarDorsal2"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents LstJugadores As System.Windows.Forms.ListBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents CheckPortero As System.Windows.Forms.CheckBox
    Public WithEvents TxtDorsalNuevo As System.Windows.Forms.TextBox
    Public WithEvents TxtDorsalActual As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTexto
    Inherits System.Windows.Forms.Form

    'Form redefine a ser llamado por dispose para seguir limpiando.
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BtnCancelar = New System.Windows.Forms.Button()
        Me.BntAceptar = New System.Windows.Forms.Button()
        Me.LstJugadores = New System.Windows.Forms.ListBox()
        Me.TxtTexto = New System.Windows.Forms.TextBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.LbJuego_1 = New System.Windows.Forms.Label()
        Me.LbJuego_0 = New System.Windows.Forms.Label()
        Me.LbJugador_1 = New System.Windows.Forms.Label()
        Me.LbJugador_0 = New System.Windows.Forms.Label()
        Me.LbSet_9 = New System.Windows.Forms.Label()
        Me.LbSet_8 = New System.Windows.Forms.Label()
        Me.LbSet_7 = New System.Windows.Forms.Label()
        Me.LbSet_6 = New System.Windows.Forms.Label()
        Me.LbSet_5 = New System.Windows.Forms.Label()
        Me.LbSet_4 = New System.Windows.Forms.Label()
        Me.LbSet_3 = New System.Windows.Forms.Label()
        Me.LbSet_2 = New System.Windows.Forms.Label()
        Me.LbSet_1 = New System.Windows.Forms.Label()
        Me.LbSet_0 = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.BtnCancelar)
        Me.Frame1.Controls.Add(Me.BntAceptar)
        Me.Frame1.Controls.Add(Me.LstJugadores)
        Me.Frame1.Controls.Add(Me.TxtTexto)
        Me.Frame1.Controls.Add(Me.Frame3)
        Me.Frame1.Location = New System.Drawing.Point(12, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(750, 490)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "GroupBox1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(519, 272)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(158, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Fn: escribe jugador n en le texto"
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(15, 454)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(100, 24)
        Me.BtnCancelar.TabIndex = 11
        Me.BtnCancelar.Text = "Button2"
        Me.BtnCancelar.UseVisualStyleBackColor = True
        '
        'BntAceptar
        '
        Me.BntAceptar.Location = New System.Drawing.Point(609, 435)
        Me.BntAceptar.Name = "BntAceptar"
        Me.BntAceptar.Size = New System.Drawing.Size(130, 40)
        Me.BntAceptar.TabIndex = 10
        Me.BntAceptar.Text = "Button1"
        Me.BntAceptar.UseVisualStyleBackColor = True
        '
        'LstJugadores
        '
        Me.LstJugadores.BackColor = System.Drawing.Color.White
        Me.LstJugadores.ForeColor = System.Drawing.Color.Black
        Me.LstJugadores.FormattingEnabled = True
        Me.LstJugadores.Location = New System.Drawing.Point(515, 20)
        Me.LstJugadores.Name = "LstJugadores"
        Me.LstJugadores.Size = New System.Drawing.Size(224, 238)
        Me.LstJugadores.TabIndex = 9
        '
        'TxtTexto
        '
        Me.TxtTexto.BackColor = System.Drawing.Color.White
        Me.TxtTexto.ForeColor = System.Drawing.Color.Black
        Me.TxtTexto.Location = New System.Drawing.Point(6, 19)
        Me.TxtTexto.Multiline = True
        Me.TxtTexto.Name = "TxtTexto"
        Me.TxtTexto.Size = New System.Drawing.Size(484, 313)
        Me.TxtTexto.TabIndex = 8
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.LbJuego_1)
        Me.Frame3.Controls.Add(Me.LbJuego_0)
        Me.Frame3.Controls.Add(Me.LbJugador_1)
        Me.Frame3.Controls.Add(Me.LbJugador_0)
        Me.Frame3.Controls.Add(Me.LbSet_9)
        Me.Frame3.Controls.Add(Me.LbSet_8)
        Me.Frame3.Controls.Add(Me.LbSet_7)
        Me.Frame3.Controls.Add(Me.LbSet_6)
        Me.Frame3.Controls.Add(Me.LbSet_5)
        Me.Frame3.Controls.Add(Me.LbSet_4)
        Me.Frame3.Controls.Add(Me.LbSet_3)
        Me.Frame3.Controls.Add(Me.LbSet_2)
        Me.Frame3.Controls.Add(Me.LbSet_1)
        Me.Frame3.Controls.Add(Me.LbSet_0)
        Me.Frame3.Location = New System.Drawing.Point(6, 339)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(424, 109)
        Me.Frame3.TabIndex = 7
        Me.Frame3.TabStop = False
        '
        'LbJuego_1
        '
        Me.LbJuego_1.AutoSize = True
        Me.LbJuego_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbJuego_1.Location = New System.Drawing.Point(342, 48)
        Me.LbJuego_1.Name = "LbJuego_1"
        Me.LbJuego_1.Size = New System.Drawing.Size(19, 13)
        Me.LbJuego_1.TabIndex = 13
        Me.LbJuego_1.Text = "15"
        '
        'LbJuego_0
        '
        Me.LbJuego_0.AutoSize = True
        Me.LbJuego_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbJuego_0.Location = New System.Drawing.Point(342, 26)
        Me.LbJuego_0.Name = "LbJuego_0"
        Me.LbJuego_0.Size = New System.Drawing.Size(19, 13)
        Me.LbJuego_0.TabIndex = 12
        Me.LbJuego_0.Text = "15"
        '
        'LbJugador_1
        '
        Me.LbJugador_1.AutoSize = True
        Me.LbJugador_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbJugador_1.Location = New System.Drawing.Point(6, 48)
        Me.LbJugador_1.Name = "LbJugador_1"
        Me.LbJugador_1.Size = New System.Drawing.Size(39, 13)
        Me.LbJugador_1.TabIndex = 11
        Me.LbJugador_1.Text = "Label1"
        '
        'LbJugador_0
        '
        Me.LbJugador_0.AutoSize = True
        Me.LbJugador_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbJugador_0.Location = New System.Drawing.Point(6, 26)
        Me.LbJugador_0.Name = "LbJugador_0"
        Me.LbJugador_0.Size = New System.Drawing.Size(39, 13)
        Me.LbJugador_0.TabIndex = 10
        Me.LbJugador_0.Text = "Label1"
        '
        'LbSet_9
        '
        Me.LbSet_9.AutoSize = True
        Me.LbSet_9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbSet_9.Location = New System.Drawing.Point(300, 48)
        Me.LbSet_9.Name = "LbSet_9"
        Me.LbSet_9.Size = New System.Drawing.Size(19, 13)
        Me.LbSet_9.TabIndex = 9
        Me.LbSet_9.Text = "22"
        '
        'LbSet_8
        '
        Me.LbSet_8.AutoSize = True
        Me.LbSet_8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbSet_8.Location = New System.Drawing.Point(300, 26)
        Me.LbSet_8.Name = "LbSet_8"
        Me.LbSet_8.Size = New System.Drawing.Size(19, 13)
        Me.LbSet_8.TabIndex = 8
        Me.LbSet_8.Text = "22"
        '
        'LbSet_7
        '
        Me.LbSet_7.AutoSize = True
        Me.LbSet_7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbSet_7.Location = New System.Drawing.Point(275, 48)
        Me.LbSet_7.Name = "LbSet_7"
        Me.LbSet_7.Size = New System.Drawing.Size(19, 13)
        Me.LbSet_7.TabIndex = 7
        Me.LbSet_7.Text = "22"
        '
        'LbSet_6
        '
        Me.LbSet_6.AutoSize = True
        Me.LbSet_6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbSet_6.Location = New System.Drawing.Point(275, 26)
        Me.LbSet_6.Name = "LbSet_6"
        Me.LbSet_6.Size = New System.Drawing.Size(19, 13)
        Me.LbSet_6.TabIndex = 6
        Me.LbSet_6.Text = "22"
        '
        'LbSet_5
        '
        Me.LbSet_5.AutoSize = True
        Me.LbSet_5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbSet_5.Location = New System.Drawing.Point(250, 48)
        Me.LbSet_5.Name = "LbSet_5"
        Me.LbSet_5.Size = New System.Drawing.Size(19, 13)
        Me.LbSet_5.TabIndex = 5
        Me.LbSet_5.Text = "22"
        '
        'LbSet_4
        '
        Me.LbSet_4.AutoSize = True
        Me.LbSet_4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbSet_4.Location = New System.Drawing.Point(250, 26)
        Me.LbSet_4.Name = "LbSet_4"
        Me.LbSet_4.Size = New System.Drawing.Size(19, 13)
        Me.LbSet_4.TabIndex = 4
        Me.LbSet_4.Text = "22"
        '
        'LbSet_3
        '
        Me.LbSet_3.AutoSize = True
        Me.LbSet_3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbSet_3.Location = New System.Drawing.Point(225, 48)
        Me.LbSet_3.Name = "LbSet_3"
        Me.LbSet_3.Size = New System.Drawing.Size(19, 13)
        Me.LbSet_3.TabIndex = 3
        Me.LbSet_3.Text = "22"
        '
        'LbSet_2
        '
        Me.LbSet_2.AutoSize = True
        Me.LbSet_2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbSet_2.Location = New System.Drawing.Point(225, 26)
        Me.LbSet_2.Name = "LbSet_2"
        Me.LbSet_2.Size = New System.Drawing.Size(19, 13)
        Me.LbSet_2.TabIndex = 2
        Me.LbSet_2.Text = "22"
        '
        'LbSet_1
        '
        Me.LbSet_1.AutoSize = True
        Me.LbSet_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbSet_1.Location = New System.Drawing.Point(200, 48)
        Me.LbSet_1.Name = "LbSet_1"
        Me.LbSet_1.Size = New System.Drawing.Size(19, 13)
        Me.LbSet_1.TabIndex = 1
        Me.LbSet_1.Text = "22"
        '
        'LbSet_0
        '
        Me.LbSet_0.AutoSize = True
        Me.LbSet_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbSet_0.Location = New System.Drawing.Point(200, 26)
        Me.LbSet_0.Name = "LbSet_0"
        Me.LbSet_0.Size = New System.Drawing.Size(19, 13)
        Me.LbSet_0.TabIndex = 0
        Me.LbSet_0.Text = "22"
        '
        'FrmTexto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(774, 514)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmTexto"
        Me.ShowInTaskbar = False
        Me.Text = "FrmTexto"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents LbJuego_1 As System.Windows.Forms.Label
    Friend WithEvents LbJuego_0 As System.Windows.Forms.Label
    Friend WithEvents LbJugador_1 As System.Windows.Forms.Label
    Friend WithEvents LbJugador_0 As System.Windows.Forms.Label
    Friend WithEvents LbSet_9 As System.Windows.Forms.Label
    Friend WithEvents LbSet_8 As System.Windows.Forms.Label
    Friend WithEvents LbSet_7 As System.Windows.Forms.Label
    Friend WithEvents LbSet_6 As System.Windows.Forms.Label
    Friend WithEvents LbSet_5 As System.Windows.Forms.Label
    Friend WithEvents LbSet_4 As System.Windows.Forms.Label
    Friend WithEvents LbSet_3 As System.Windows.Forms.Label
    Friend WithEvents LbSet_2 As System.Windows.Forms.Label
    Friend WithEvents LbSet_1 As System.Windows.Forms.Label
    Friend WithEvents LbSet_0 As System.Windows.Forms.Label
    Friend WithEvents BtnCancelar As System.Windows.Forms.Button
    Friend WithEvents BntAceptar As System.Windows.Forms.Button
    Friend WithEvents LstJugadores As System.Windows.Forms.ListBox
    Friend WithEvents TxtTexto As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class

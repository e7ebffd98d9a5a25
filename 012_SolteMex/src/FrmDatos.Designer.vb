<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDatos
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
        Me.LstJugadores_0 = New System.Windows.Forms.ListBox()
        Me.FrameSaque = New System.Windows.Forms.GroupBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.FrameSRed = New System.Windows.Forms.GroupBox()
        Me.OptionSRed_1 = New System.Windows.Forms.RadioButton()
        Me.OptionSRed_0 = New System.Windows.Forms.RadioButton()
        Me.FrameEquipos = New System.Windows.Forms.GroupBox()
        Me.Optionequipo_1 = New System.Windows.Forms.RadioButton()
        Me.OptionEquipo_0 = New System.Windows.Forms.RadioButton()
        Me.CmdAceptar = New System.Windows.Forms.Button()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.Frame1_1 = New System.Windows.Forms.GroupBox()
        Me.LstJugadores_1 = New System.Windows.Forms.ListBox()
        Me.Frame1_2 = New System.Windows.Forms.GroupBox()
        Me.LstJugadores_2 = New System.Windows.Forms.ListBox()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.CmdSalir = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.FrameSRed.SuspendLayout()
        Me.FrameEquipos.SuspendLayout()
        Me.Frame1_1.SuspendLayout()
        Me.Frame1_2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.LstJugadores_0)
        Me.Frame1.Location = New System.Drawing.Point(546, 8)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(224, 68)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "GroupBox1"
        '
        'LstJugadores_0
        '
        Me.LstJugadores_0.BackColor = System.Drawing.Color.White
        Me.LstJugadores_0.ForeColor = System.Drawing.Color.Black
        Me.LstJugadores_0.FormattingEnabled = True
        Me.LstJugadores_0.Location = New System.Drawing.Point(6, 19)
        Me.LstJugadores_0.Name = "LstJugadores_0"
        Me.LstJugadores_0.Size = New System.Drawing.Size(211, 43)
        Me.LstJugadores_0.TabIndex = 0
        '
        'FrameSaque
        '
        Me.FrameSaque.Location = New System.Drawing.Point(12, 8)
        Me.FrameSaque.Name = "FrameSaque"
        Me.FrameSaque.Size = New System.Drawing.Size(245, 153)
        Me.FrameSaque.TabIndex = 1
        Me.FrameSaque.TabStop = False
        Me.FrameSaque.Text = "GroupBox1"
        '
        'Frame2
        '
        Me.Frame2.Location = New System.Drawing.Point(280, 8)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(245, 234)
        Me.Frame2.TabIndex = 2
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "GroupBox2"
        '
        'FrameSRed
        '
        Me.FrameSRed.Controls.Add(Me.OptionSRed_1)
        Me.FrameSRed.Controls.Add(Me.OptionSRed_0)
        Me.FrameSRed.Location = New System.Drawing.Point(546, 93)
        Me.FrameSRed.Name = "FrameSRed"
        Me.FrameSRed.Size = New System.Drawing.Size(224, 68)
        Me.FrameSRed.TabIndex = 3
        Me.FrameSRed.TabStop = False
        Me.FrameSRed.Text = "GroupBox1"
        '
        'OptionSRed_1
        '
        Me.OptionSRed_1.AutoSize = True
        Me.OptionSRed_1.Location = New System.Drawing.Point(19, 45)
        Me.OptionSRed_1.Name = "OptionSRed_1"
        Me.OptionSRed_1.Size = New System.Drawing.Size(90, 17)
        Me.OptionSRed_1.TabIndex = 1
        Me.OptionSRed_1.TabStop = True
        Me.OptionSRed_1.Text = "RadioButton1"
        Me.OptionSRed_1.UseVisualStyleBackColor = True
        '
        'OptionSRed_0
        '
        Me.OptionSRed_0.AutoSize = True
        Me.OptionSRed_0.Location = New System.Drawing.Point(19, 22)
        Me.OptionSRed_0.Name = "OptionSRed_0"
        Me.OptionSRed_0.Size = New System.Drawing.Size(90, 17)
        Me.OptionSRed_0.TabIndex = 0
        Me.OptionSRed_0.TabStop = True
        Me.OptionSRed_0.Text = "RadioButton1"
        Me.OptionSRed_0.UseVisualStyleBackColor = True
        '
        'FrameEquipos
        '
        Me.FrameEquipos.Controls.Add(Me.Optionequipo_1)
        Me.FrameEquipos.Controls.Add(Me.OptionEquipo_0)
        Me.FrameEquipos.Location = New System.Drawing.Point(12, 183)
        Me.FrameEquipos.Name = "FrameEquipos"
        Me.FrameEquipos.Size = New System.Drawing.Size(245, 75)
        Me.FrameEquipos.TabIndex = 4
        Me.FrameEquipos.TabStop = False
        '
        'Optionequipo_1
        '
        Me.Optionequipo_1.AutoSize = True
        Me.Optionequipo_1.Location = New System.Drawing.Point(6, 42)
        Me.Optionequipo_1.Name = "OptionEquipo_1"
        Me.Optionequipo_1.Size = New System.Drawing.Size(90, 17)
        Me.Optionequipo_1.TabIndex = 3
        Me.Optionequipo_1.TabStop = True
        Me.Optionequipo_1.Text = "RadioButton1"
        Me.Optionequipo_1.UseVisualStyleBackColor = True
        '
        'OptionEquipo_0
        '
        Me.OptionEquipo_0.AutoSize = True
        Me.OptionEquipo_0.Location = New System.Drawing.Point(6, 19)
        Me.OptionEquipo_0.Name = "OptionEquipo_0"
        Me.OptionEquipo_0.Size = New System.Drawing.Size(90, 17)
        Me.OptionEquipo_0.TabIndex = 2
        Me.OptionEquipo_0.TabStop = True
        Me.OptionEquipo_0.Text = "RadioButton1"
        Me.OptionEquipo_0.UseVisualStyleBackColor = True
        '
        'CmdAceptar
        '
        Me.CmdAceptar.Location = New System.Drawing.Point(626, 473)
        Me.CmdAceptar.Name = "CmdAceptar"
        Me.CmdAceptar.Size = New System.Drawing.Size(121, 32)
        Me.CmdAceptar.TabIndex = 5
        Me.CmdAceptar.Text = "Button1"
        Me.CmdAceptar.UseVisualStyleBackColor = True
        '
        'Frame4
        '
        Me.Frame4.Location = New System.Drawing.Point(546, 183)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(222, 237)
        Me.Frame4.TabIndex = 6
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "GroupBox2"
        '
        'Frame6
        '
        Me.Frame6.Location = New System.Drawing.Point(280, 249)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(245, 193)
        Me.Frame6.TabIndex = 7
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "GroupBox2"
        '
        'Frame1_1
        '
        Me.Frame1_1.Controls.Add(Me.LstJugadores_1)
        Me.Frame1_1.Location = New System.Drawing.Point(12, 277)
        Me.Frame1_1.Name = "Frame1_1"
        Me.Frame1_1.Size = New System.Drawing.Size(245, 64)
        Me.Frame1_1.TabIndex = 8
        Me.Frame1_1.TabStop = False
        Me.Frame1_1.Text = "GroupBox1"
        '
        'LstJugadores_1
        '
        Me.LstJugadores_1.BackColor = System.Drawing.Color.White
        Me.LstJugadores_1.ForeColor = System.Drawing.Color.Black
        Me.LstJugadores_1.FormattingEnabled = True
        Me.LstJugadores_1.Location = New System.Drawing.Point(17, 15)
        Me.LstJugadores_1.Name = "LstJugadores_1"
        Me.LstJugadores_1.Size = New System.Drawing.Size(222, 43)
        Me.LstJugadores_1.TabIndex = 1
        '
        'Frame1_2
        '
        Me.Frame1_2.Controls.Add(Me.LstJugadores_2)
        Me.Frame1_2.Location = New System.Drawing.Point(12, 347)
        Me.Frame1_2.Name = "Frame1_2"
        Me.Frame1_2.Size = New System.Drawing.Size(245, 64)
        Me.Frame1_2.TabIndex = 9
        Me.Frame1_2.TabStop = False
        Me.Frame1_2.Text = "GroupBox1"
        '
        'LstJugadores_2
        '
        Me.LstJugadores_2.BackColor = System.Drawing.Color.White
        Me.LstJugadores_2.ForeColor = System.Drawing.Color.Black
        Me.LstJugadores_2.FormattingEnabled = True
        Me.LstJugadores_2.Location = New System.Drawing.Point(17, 15)
        Me.LstJugadores_2.Name = "LstJugadores_2"
        Me.LstJugadores_2.Size = New System.Drawing.Size(222, 43)
        Me.LstJugadores_2.TabIndex = 2
        '
        'Frame5
        '
        Me.Frame5.Location = New System.Drawing.Point(280, 448)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(245, 63)
        Me.Frame5.TabIndex = 10
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "GroupBox1"
        '
        'CmdSalir
        '
        Me.CmdSalir.Location = New System.Drawing.Point(44, 469)
        Me.CmdSalir.Name = "CmdSalir"
        Me.CmdSalir.Size = New System.Drawing.Size(130, 36)
        Me.CmdSalir.TabIndex = 12
        Me.CmdSalir.Text = "Button1"
        Me.CmdSalir.UseVisualStyleBackColor = True
        '
        'FrmDatos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(782, 527)
        Me.ControlBox = False
        Me.Controls.Add(Me.CmdSalir)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame1_2)
        Me.Controls.Add(Me.Frame1_1)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.CmdAceptar)
        Me.Controls.Add(Me.FrameEquipos)
        Me.Controls.Add(Me.FrameSRed)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.FrameSaque)
        Me.Controls.Add(Me.Frame1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDatos"
        Me.ShowInTaskbar = False
        Me.Text = "FrmDatos"
        Me.Frame1.ResumeLayout(False)
        Me.FrameSRed.ResumeLayout(False)
        Me.FrameSRed.PerformLayout()
        Me.FrameEquipos.ResumeLayout(False)
        Me.FrameEquipos.PerformLayout()
        Me.Frame1_1.ResumeLayout(False)
        Me.Frame1_2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents FrameSaque As System.Windows.Forms.GroupBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents FrameSRed As System.Windows.Forms.GroupBox
    Friend WithEvents FrameEquipos As System.Windows.Forms.GroupBox
    Friend WithEvents CmdAceptar As System.Windows.Forms.Button
    Friend WithEvents LstJugadores_0 As System.Windows.Forms.ListBox
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents OptionSRed_0 As System.Windows.Forms.RadioButton
    Friend WithEvents OptionSRed_1 As System.Windows.Forms.RadioButton
    Friend WithEvents Optionequipo_1 As System.Windows.Forms.RadioButton
    Friend WithEvents OptionEquipo_0 As System.Windows.Forms.RadioButton
    Friend WithEvents Frame6 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame1_1 As System.Windows.Forms.GroupBox
    Friend WithEvents LstJugadores_1 As System.Windows.Forms.ListBox
    Friend WithEvents Frame1_2 As System.Windows.Forms.GroupBox
    Friend WithEvents LstJugadores_2 As System.Windows.Forms.ListBox
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents CmdSalir As System.Windows.Forms.Button
End Class

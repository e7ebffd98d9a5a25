<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAJg1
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
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.TxtNombre = New System.Windows.Forms.TextBox()
        Me.Frame7 = New System.Windows.Forms.GroupBox()
        Me.CbJugadores = New System.Windows.Forms.ComboBox()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.CbEquipos = New System.Windows.Forms.ComboBox()
        Me.TxtSet_4 = New System.Windows.Forms.TextBox()
        Me.LbJugador_4 = New System.Windows.Forms.Label()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.LbJugador_3 = New System.Windows.Forms.Label()
        Me.LbJugador_2 = New System.Windows.Forms.Label()
        Me.TxtSet_3 = New System.Windows.Forms.TextBox()
        Me.TxtSet_2 = New System.Windows.Forms.TextBox()
        Me.TxtSet_1 = New System.Windows.Forms.TextBox()
        Me.TxtSet_0 = New System.Windows.Forms.TextBox()
        Me.LbJugador_1 = New System.Windows.Forms.Label()
        Me.LbJugador_0 = New System.Windows.Forms.Label()
        Me.Frame8 = New System.Windows.Forms.GroupBox()
        Me.Option1_2 = New System.Windows.Forms.RadioButton()
        Me.Option1_1 = New System.Windows.Forms.RadioButton()
        Me.OPtion1_0 = New System.Windows.Forms.RadioButton()
        Me.CbSet = New System.Windows.Forms.ComboBox()
        Me.CmdAceptar = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame8.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Frame5)
        Me.Frame1.Controls.Add(Me.TxtSet_4)
        Me.Frame1.Controls.Add(Me.LbJugador_4)
        Me.Frame1.Controls.Add(Me.Frame4)
        Me.Frame1.Controls.Add(Me.TxtSet_1)
        Me.Frame1.Controls.Add(Me.TxtSet_0)
        Me.Frame1.Controls.Add(Me.LbJugador_1)
        Me.Frame1.Controls.Add(Me.LbJugador_0)
        Me.Frame1.Controls.Add(Me.Frame8)
        Me.Frame1.Controls.Add(Me.CbSet)
        Me.Frame1.Location = New System.Drawing.Point(41, 21)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(423, 343)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.TxtNombre)
        Me.Frame5.Controls.Add(Me.Frame7)
        Me.Frame5.Controls.Add(Me.Frame6)
        Me.Frame5.Location = New System.Drawing.Point(0, 5)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(444, 338)
        Me.Frame5.TabIndex = 9
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "GroupBox1"
        '
        'TxtNombre
        '
        Me.TxtNombre.BackColor = System.Drawing.Color.White
        Me.TxtNombre.ForeColor = System.Drawing.Color.Black
        Me.TxtNombre.Location = New System.Drawing.Point(41, 227)
        Me.TxtNombre.Name = "TxtNombre"
        Me.TxtNombre.Size = New System.Drawing.Size(375, 20)
        Me.TxtNombre.TabIndex = 2
        '
        'Frame7
        '
        Me.Frame7.Controls.Add(Me.CbJugadores)
        Me.Frame7.Location = New System.Drawing.Point(39, 130)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Size = New System.Drawing.Size(376, 79)
        Me.Frame7.TabIndex = 1
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "GroupBox1"
        '
        'CbJugadores
        '
        Me.CbJugadores.BackColor = System.Drawing.Color.White
        Me.CbJugadores.ForeColor = System.Drawing.Color.Black
        Me.CbJugadores.FormattingEnabled = True
        Me.CbJugadores.Location = New System.Drawing.Point(29, 31)
        Me.CbJugadores.Name = "CbJugadores"
        Me.CbJugadores.Size = New System.Drawing.Size(322, 21)
        Me.CbJugadores.TabIndex = 0
        '
        'Frame6
        '
        Me.Frame6.Controls.Add(Me.CbEquipos)
        Me.Frame6.Location = New System.Drawing.Point(39, 39)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(377, 58)
        Me.Frame6.TabIndex = 0
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "GroupBox1"
        '
        'CbEquipos
        '
        Me.CbEquipos.BackColor = System.Drawing.Color.White
        Me.CbEquipos.ForeColor = System.Drawing.Color.Black
        Me.CbEquipos.FormattingEnabled = True
        Me.CbEquipos.Location = New System.Drawing.Point(22, 21)
        Me.CbEquipos.Name = "CbEquipos"
        Me.CbEquipos.Size = New System.Drawing.Size(330, 21)
        Me.CbEquipos.TabIndex = 0
        '
        'TxtSet_4
        '
        Me.TxtSet_4.Location = New System.Drawing.Point(317, 309)
        Me.TxtSet_4.Name = "TxtSet_4"
        Me.TxtSet_4.Size = New System.Drawing.Size(26, 20)
        Me.TxtSet_4.TabIndex = 8
        '
        'LbJugador_4
        '
        Me.LbJugador_4.AutoSize = True
        Me.LbJugador_4.Location = New System.Drawing.Point(52, 312)
        Me.LbJugador_4.Name = "LbJugador_4"
        Me.LbJugador_4.Size = New System.Drawing.Size(39, 13)
        Me.LbJugador_4.TabIndex = 7
        Me.LbJugador_4.Text = "Label1"
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.LbJugador_3)
        Me.Frame4.Controls.Add(Me.LbJugador_2)
        Me.Frame4.Controls.Add(Me.TxtSet_3)
        Me.Frame4.Controls.Add(Me.TxtSet_2)
        Me.Frame4.Location = New System.Drawing.Point(36, 230)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(321, 73)
        Me.Frame4.TabIndex = 6
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "GroupBox1"
        '
        'LbJugador_3
        '
        Me.LbJugador_3.AutoSize = True
        Me.LbJugador_3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbJugador_3.Location = New System.Drawing.Point(16, 47)
        Me.LbJugador_3.Name = "LbJugador_3"
        Me.LbJugador_3.Size = New System.Drawing.Size(39, 13)
        Me.LbJugador_3.TabIndex = 8
        Me.LbJugador_3.Text = "Label1"
        '
        'LbJugador_2
        '
        Me.LbJugador_2.AutoSize = True
        Me.LbJugador_2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbJugador_2.Location = New System.Drawing.Point(16, 22)
        Me.LbJugador_2.Name = "LbJugador_2"
        Me.LbJugador_2.Size = New System.Drawing.Size(39, 13)
        Me.LbJugador_2.TabIndex = 7
        Me.LbJugador_2.Text = "Label1"
        '
        'TxtSet_3
        '
        Me.TxtSet_3.Location = New System.Drawing.Point(281, 47)
        Me.TxtSet_3.Name = "TxtSet_3"
        Me.TxtSet_3.Size = New System.Drawing.Size(26, 20)
        Me.TxtSet_3.TabIndex = 6
        '
        'TxtSet_2
        '
        Me.TxtSet_2.Location = New System.Drawing.Point(281, 19)
        Me.TxtSet_2.Name = "TxtSet_2"
        Me.TxtSet_2.Size = New System.Drawing.Size(26, 20)
        Me.TxtSet_2.TabIndex = 5
        '
        'TxtSet_1
        '
        Me.TxtSet_1.Location = New System.Drawing.Point(331, 87)
        Me.TxtSet_1.Name = "TxtSet_1"
        Me.TxtSet_1.Size = New System.Drawing.Size(26, 20)
        Me.TxtSet_1.TabIndex = 5
        '
        'TxtSet_0
        '
        Me.TxtSet_0.Location = New System.Drawing.Point(331, 61)
        Me.TxtSet_0.Name = "TxtSet_0"
        Me.TxtSet_0.Size = New System.Drawing.Size(26, 20)
        Me.TxtSet_0.TabIndex = 4
        '
        'LbJugador_1
        '
        Me.LbJugador_1.AutoSize = True
        Me.LbJugador_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbJugador_1.Location = New System.Drawing.Point(52, 90)
        Me.LbJugador_1.Name = "LbJugador_1"
        Me.LbJugador_1.Size = New System.Drawing.Size(39, 13)
        Me.LbJugador_1.TabIndex = 3
        Me.LbJugador_1.Text = "Label1"
        '
        'LbJugador_0
        '
        Me.LbJugador_0.AutoSize = True
        Me.LbJugador_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LbJugador_0.Location = New System.Drawing.Point(52, 61)
        Me.LbJugador_0.Name = "LbJugador_0"
        Me.LbJugador_0.Size = New System.Drawing.Size(39, 13)
        Me.LbJugador_0.TabIndex = 2
        Me.LbJugador_0.Text = "Label1"
        '
        'Frame8
        '
        Me.Frame8.Controls.Add(Me.Option1_2)
        Me.Frame8.Controls.Add(Me.Option1_1)
        Me.Frame8.Controls.Add(Me.OPtion1_0)
        Me.Frame8.Location = New System.Drawing.Point(36, 113)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Size = New System.Drawing.Size(321, 102)
        Me.Frame8.TabIndex = 1
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "GroupBox1"
        '
        'Option1_2
        '
        Me.Option1_2.AutoSize = True
        Me.Option1_2.Location = New System.Drawing.Point(42, 74)
        Me.Option1_2.Name = "Option1_2"
        Me.Option1_2.Size = New System.Drawing.Size(90, 17)
        Me.Option1_2.TabIndex = 2
        Me.Option1_2.TabStop = True
        Me.Option1_2.Text = "RadioButton1"
        Me.Option1_2.UseVisualStyleBackColor = True
        '
        'Option1_1
        '
        Me.Option1_1.AutoSize = True
        Me.Option1_1.Location = New System.Drawing.Point(42, 51)
        Me.Option1_1.Name = "Option1_1"
        Me.Option1_1.Size = New System.Drawing.Size(90, 17)
        Me.Option1_1.TabIndex = 1
        Me.Option1_1.TabStop = True
        Me.Option1_1.Text = "RadioButton1"
        Me.Option1_1.UseVisualStyleBackColor = True
        '
        'OPtion1_0
        '
        Me.OPtion1_0.AutoSize = True
        Me.OPtion1_0.Location = New System.Drawing.Point(42, 28)
        Me.OPtion1_0.Name = "OPtion1_0"
        Me.OPtion1_0.Size = New System.Drawing.Size(90, 17)
        Me.OPtion1_0.TabIndex = 0
        Me.OPtion1_0.TabStop = True
        Me.OPtion1_0.Text = "RadioButton1"
        Me.OPtion1_0.UseVisualStyleBackColor = True
        '
        'CbSet
        '
        Me.CbSet.FormattingEnabled = True
        Me.CbSet.Location = New System.Drawing.Point(36, 28)
        Me.CbSet.Name = "CbSet"
        Me.CbSet.Size = New System.Drawing.Size(257, 21)
        Me.CbSet.TabIndex = 0
        '
        'CmdAceptar
        '
        Me.CmdAceptar.Location = New System.Drawing.Point(358, 381)
        Me.CmdAceptar.Name = "CmdAceptar"
        Me.CmdAceptar.Size = New System.Drawing.Size(106, 29)
        Me.CmdAceptar.TabIndex = 1
        Me.CmdAceptar.Text = "Button1"
        Me.CmdAceptar.UseVisualStyleBackColor = True
        '
        'FrmAJg1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(541, 422)
        Me.Controls.Add(Me.CmdAceptar)
        Me.Controls.Add(Me.Frame1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAJg1"
        Me.ShowInTaskbar = False
        Me.Text = "FrmAJg1"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        Me.Frame7.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.Frame8.ResumeLayout(False)
        Me.Frame8.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents CbSet As System.Windows.Forms.ComboBox
    Friend WithEvents Frame8 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtSet_1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtSet_0 As System.Windows.Forms.TextBox
    Friend WithEvents LbJugador_1 As System.Windows.Forms.Label
    Friend WithEvents LbJugador_0 As System.Windows.Forms.Label
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents Option1_2 As System.Windows.Forms.RadioButton
    Friend WithEvents Option1_1 As System.Windows.Forms.RadioButton
    Friend WithEvents OPtion1_0 As System.Windows.Forms.RadioButton
    Friend WithEvents TxtSet_4 As System.Windows.Forms.TextBox
    Friend WithEvents LbJugador_4 As System.Windows.Forms.Label
    Friend WithEvents LbJugador_3 As System.Windows.Forms.Label
    Friend WithEvents LbJugador_2 As System.Windows.Forms.Label
    Friend WithEvents TxtSet_3 As System.Windows.Forms.TextBox
    Friend WithEvents TxtSet_2 As System.Windows.Forms.TextBox
    Friend WithEvents CmdAceptar As System.Windows.Forms.Button
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame7 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame6 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtNombre As System.Windows.Forms.TextBox
    Friend WithEvents CbJugadores As System.Windows.Forms.ComboBox
    Friend WithEvents CbEquipos As System.Windows.Forms.ComboBox
End Class

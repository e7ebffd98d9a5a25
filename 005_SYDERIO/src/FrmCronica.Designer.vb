<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCronica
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
        Me.CmdAdd = New System.Windows.Forms.Button()
        Me.CmdAceptar = New System.Windows.Forms.Button()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.cbPar = New System.Windows.Forms.ComboBox()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.CbCompe = New System.Windows.Forms.ComboBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.cb1 = New System.Windows.Forms.ComboBox()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.Frame11 = New System.Windows.Forms.GroupBox()
        Me.TxtCronica = New System.Windows.Forms.TextBox()
        Me.Frame10 = New System.Windows.Forms.GroupBox()
        Me.TxtEstadio = New System.Windows.Forms.TextBox()
        Me.Frame9 = New System.Windows.Forms.GroupBox()
        Me.TxtArb = New System.Windows.Forms.TextBox()
        Me.Frame8 = New System.Windows.Forms.GroupBox()
        Me.TxtGoles = New System.Windows.Forms.TextBox()
        Me.Frame7 = New System.Windows.Forms.GroupBox()
        Me.TxtEqV = New System.Windows.Forms.TextBox()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.TxtEqL = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TxtTitulo = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TxtSubtitulo = New System.Windows.Forms.TextBox()
        Me.Frame1.SuspendLayout
        Me.Frame4.SuspendLayout
        Me.Frame3.SuspendLayout
        Me.Frame2.SuspendLayout
        Me.Frame5.SuspendLayout
        Me.Frame11.SuspendLayout
        Me.Frame10.SuspendLayout
        Me.Frame9.SuspendLayout
        Me.Frame8.SuspendLayout
        Me.Frame7.SuspendLayout
        Me.Frame6.SuspendLayout
        Me.GroupBox1.SuspendLayout
        Me.GroupBox2.SuspendLayout
        Me.SuspendLayout
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.CmdAdd)
        Me.Frame1.Controls.Add(Me.CmdAceptar)
        Me.Frame1.Controls.Add(Me.Frame4)
        Me.Frame1.Controls.Add(Me.Frame3)
        Me.Frame1.Controls.Add(Me.Frame2)
        Me.Frame1.Location = New System.Drawing.Point(0, 1)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(816, 104)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = false
        Me.Frame1.Text = "Selecciona Partido"
        '
        'CmdAdd
        '
        Me.CmdAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.CmdAdd.Location = New System.Drawing.Point(12, 66)
        Me.CmdAdd.Name = "CmdAdd"
        Me.CmdAdd.Size = New System.Drawing.Size(279, 26)
        Me.CmdAdd.TabIndex = 28
        Me.CmdAdd.Text = "Añadir Alineaciones, Valoraciones y Tarjetas"
        Me.CmdAdd.UseVisualStyleBackColor = true
        '
        'CmdAceptar
        '
        Me.CmdAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.CmdAceptar.Location = New System.Drawing.Point(351, 66)
        Me.CmdAceptar.Name = "CmdAceptar"
        Me.CmdAceptar.Size = New System.Drawing.Size(136, 26)
        Me.CmdAceptar.TabIndex = 27
        Me.CmdAceptar.Text = "Salvar Crónica"
        Me.CmdAceptar.UseVisualStyleBackColor = true
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.cbPar)
        Me.Frame4.Controls.Add(Me.DateTimePicker1)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Frame4.Location = New System.Drawing.Point(515, 15)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(292, 86)
        Me.Frame4.TabIndex = 26
        Me.Frame4.TabStop = false
        Me.Frame4.Text = "Selecciona Partido"
        '
        'cbPar
        '
        Me.cbPar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cbPar.FormattingEnabled = true
        Me.cbPar.ItemHeight = 15
        Me.cbPar.Location = New System.Drawing.Point(6, 47)
        Me.cbPar.Name = "cbPar"
        Me.cbPar.Size = New System.Drawing.Size(280, 23)
        Me.cbPar.TabIndex = 16
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(6, 20)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(280, 21)
        Me.DateTimePicker1.TabIndex = 0
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.CbCompe)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Frame3.Location = New System.Drawing.Point(266, 15)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(241, 45)
        Me.Frame3.TabIndex = 25
        Me.Frame3.TabStop = false
        Me.Frame3.Text = "Selecciona Competición"
        '
        'CbCompe
        '
        Me.CbCompe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.CbCompe.FormattingEnabled = true
        Me.CbCompe.ItemHeight = 15
        Me.CbCompe.Location = New System.Drawing.Point(6, 17)
        Me.CbCompe.Name = "CbCompe"
        Me.CbCompe.Size = New System.Drawing.Size(228, 23)
        Me.CbCompe.TabIndex = 15
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.cb1)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Frame2.Location = New System.Drawing.Point(6, 15)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(254, 45)
        Me.Frame2.TabIndex = 24
        Me.Frame2.TabStop = false
        Me.Frame2.Text = "Selecciona Grupo de Competiciones"
        '
        'cb1
        '
        Me.cb1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cb1.FormattingEnabled = true
        Me.cb1.ItemHeight = 15
        Me.cb1.Location = New System.Drawing.Point(6, 17)
        Me.cb1.Name = "cb1"
        Me.cb1.Size = New System.Drawing.Size(242, 23)
        Me.cb1.TabIndex = 15
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.GroupBox2)
        Me.Frame5.Controls.Add(Me.GroupBox1)
        Me.Frame5.Controls.Add(Me.Frame11)
        Me.Frame5.Controls.Add(Me.Frame10)
        Me.Frame5.Controls.Add(Me.Frame9)
        Me.Frame5.Controls.Add(Me.Frame8)
        Me.Frame5.Controls.Add(Me.Frame7)
        Me.Frame5.Controls.Add(Me.Frame6)
        Me.Frame5.Location = New System.Drawing.Point(0, 111)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(859, 476)
        Me.Frame5.TabIndex = 1
        Me.Frame5.TabStop = false
        Me.Frame5.Text = "Copia la Crónica"
        '
        'Frame11
        '
        Me.Frame11.Controls.Add(Me.TxtCronica)
        Me.Frame11.Location = New System.Drawing.Point(6, 356)
        Me.Frame11.Name = "Frame11"
        Me.Frame11.Size = New System.Drawing.Size(850, 114)
        Me.Frame11.TabIndex = 5
        Me.Frame11.TabStop = false
        Me.Frame11.Text = "Crónica"
        '
        'TxtCronica
        '
        Me.TxtCronica.Location = New System.Drawing.Point(6, 19)
        Me.TxtCronica.Multiline = true
        Me.TxtCronica.Name = "TxtCronica"
        Me.TxtCronica.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtCronica.Size = New System.Drawing.Size(838, 90)
        Me.TxtCronica.TabIndex = 0
        '
        'Frame10
        '
        Me.Frame10.Controls.Add(Me.TxtEstadio)
        Me.Frame10.Location = New System.Drawing.Point(6, 257)
        Me.Frame10.Name = "Frame10"
        Me.Frame10.Size = New System.Drawing.Size(847, 48)
        Me.Frame10.TabIndex = 4
        Me.Frame10.TabStop = false
        Me.Frame10.Text = "Estadio, espectadores"
        '
        'TxtEstadio
        '
        Me.TxtEstadio.Location = New System.Drawing.Point(6, 19)
        Me.TxtEstadio.Multiline = true
        Me.TxtEstadio.Name = "TxtEstadio"
        Me.TxtEstadio.Size = New System.Drawing.Size(835, 22)
        Me.TxtEstadio.TabIndex = 0
        '
        'Frame9
        '
        Me.Frame9.Controls.Add(Me.TxtArb)
        Me.Frame9.Location = New System.Drawing.Point(6, 198)
        Me.Frame9.Name = "Frame9"
        Me.Frame9.Size = New System.Drawing.Size(847, 55)
        Me.Frame9.TabIndex = 3
        Me.Frame9.TabStop = false
        Me.Frame9.Text = "Arbitro, tarjetas"
        '
        'TxtArb
        '
        Me.TxtArb.Location = New System.Drawing.Point(6, 19)
        Me.TxtArb.Multiline = true
        Me.TxtArb.Name = "TxtArb"
        Me.TxtArb.Size = New System.Drawing.Size(835, 33)
        Me.TxtArb.TabIndex = 0
        '
        'Frame8
        '
        Me.Frame8.Controls.Add(Me.TxtGoles)
        Me.Frame8.Location = New System.Drawing.Point(6, 136)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Size = New System.Drawing.Size(847, 56)
        Me.Frame8.TabIndex = 2
        Me.Frame8.TabStop = false
        Me.Frame8.Text = "Descripcion de Goles"
        '
        'TxtGoles
        '
        Me.TxtGoles.Location = New System.Drawing.Point(6, 19)
        Me.TxtGoles.Multiline = true
        Me.TxtGoles.Name = "TxtGoles"
        Me.TxtGoles.Size = New System.Drawing.Size(836, 33)
        Me.TxtGoles.TabIndex = 0
        '
        'Frame7
        '
        Me.Frame7.Controls.Add(Me.TxtEqV)
        Me.Frame7.Location = New System.Drawing.Point(6, 74)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Size = New System.Drawing.Size(847, 56)
        Me.Frame7.TabIndex = 1
        Me.Frame7.TabStop = false
        Me.Frame7.Text = "Equipo Visitante (alineacion), formateada "
        '
        'TxtEqV
        '
        Me.TxtEqV.Location = New System.Drawing.Point(6, 19)
        Me.TxtEqV.Multiline = true
        Me.TxtEqV.Name = "TxtEqV"
        Me.TxtEqV.Size = New System.Drawing.Size(835, 34)
        Me.TxtEqV.TabIndex = 0
        '
        'Frame6
        '
        Me.Frame6.Controls.Add(Me.TxtEqL)
        Me.Frame6.Location = New System.Drawing.Point(6, 15)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(847, 57)
        Me.Frame6.TabIndex = 0
        Me.Frame6.TabStop = false
        Me.Frame6.Text = "Equipo Local (alineacion), formateada "
        '
        'TxtEqL
        '
        Me.TxtEqL.Location = New System.Drawing.Point(6, 19)
        Me.TxtEqL.Multiline = true
        Me.TxtEqL.Name = "TxtEqL"
        Me.TxtEqL.Size = New System.Drawing.Size(835, 34)
        Me.TxtEqL.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TxtTitulo)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 304)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(396, 48)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = false
        Me.GroupBox1.Text = "Titulo crónica"
        '
        'TxtTitulo
        '
        Me.TxtTitulo.Location = New System.Drawing.Point(6, 19)
        Me.TxtTitulo.Multiline = true
        Me.TxtTitulo.Name = "TxtTitulo"
        Me.TxtTitulo.Size = New System.Drawing.Size(386, 22)
        Me.TxtTitulo.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TxtSubtitulo)
        Me.GroupBox2.Location = New System.Drawing.Point(411, 304)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(442, 48)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = false
        Me.GroupBox2.Text = "Subtitulo crónica"
        '
        'TxtSubtitulo
        '
        Me.TxtSubtitulo.Location = New System.Drawing.Point(6, 19)
        Me.TxtSubtitulo.Multiline = true
        Me.TxtSubtitulo.Name = "TxtSubtitulo"
        Me.TxtSubtitulo.Size = New System.Drawing.Size(430, 22)
        Me.TxtSubtitulo.TabIndex = 0
        '
        'FrmCronica
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(860, 590)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame1)
        Me.MinimizeBox = false
        Me.Name = "FrmCronica"
        Me.Text = "Crear crónica de partido"
        Me.Frame1.ResumeLayout(false)
        Me.Frame4.ResumeLayout(false)
        Me.Frame3.ResumeLayout(false)
        Me.Frame2.ResumeLayout(false)
        Me.Frame5.ResumeLayout(false)
        Me.Frame11.ResumeLayout(false)
        Me.Frame11.PerformLayout
        Me.Frame10.ResumeLayout(false)
        Me.Frame10.PerformLayout
        Me.Frame9.ResumeLayout(false)
        Me.Frame9.PerformLayout
        Me.Frame8.ResumeLayout(false)
        Me.Frame8.PerformLayout
        Me.Frame7.ResumeLayout(false)
        Me.Frame7.PerformLayout
        Me.Frame6.ResumeLayout(false)
        Me.Frame6.PerformLayout
        Me.GroupBox1.ResumeLayout(false)
        Me.GroupBox1.PerformLayout
        Me.GroupBox2.ResumeLayout(false)
        Me.GroupBox2.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents cb1 As System.Windows.Forms.ComboBox
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents CbCompe As System.Windows.Forms.ComboBox
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents cbPar As System.Windows.Forms.ComboBox
    Friend WithEvents CmdAceptar As System.Windows.Forms.Button
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame11 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtCronica As System.Windows.Forms.TextBox
    Friend WithEvents Frame10 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtEstadio As System.Windows.Forms.TextBox
    Friend WithEvents Frame9 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtArb As System.Windows.Forms.TextBox
    Friend WithEvents Frame8 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtGoles As System.Windows.Forms.TextBox
    Friend WithEvents Frame7 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtEqV As System.Windows.Forms.TextBox
    Friend WithEvents Frame6 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtEqL As System.Windows.Forms.TextBox
    Friend WithEvents CmdAdd As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtSubtitulo As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtTitulo As System.Windows.Forms.TextBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmConfiguracion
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
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.CbMaquinas1 = New System.Windows.Forms.ComboBox()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.CbDias = New System.Windows.Forms.ComboBox()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.CbMaquinas2 = New System.Windows.Forms.ComboBox()
        Me.Frame7 = New System.Windows.Forms.GroupBox()
        Me.CbMaquinas3 = New System.Windows.Forms.ComboBox()
        Me.Frame8 = New System.Windows.Forms.GroupBox()
        Me.MtnModif = New System.Windows.Forms.Button()
        Me.BtnAddSrv = New System.Windows.Forms.Button()
        Me.CbServidores = New System.Windows.Forms.ComboBox()
        Me.ChkErr = New System.Windows.Forms.CheckBox()
        Me.Frame9 = New System.Windows.Forms.GroupBox()
        Me.CbMaquinas4 = New System.Windows.Forms.ComboBox()
        Me.Frame2.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame8.SuspendLayout()
        Me.Frame9.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.CbMaquinas1)
        Me.Frame2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Frame2.Location = New System.Drawing.Point(79, 183)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(455, 57)
        Me.Frame2.TabIndex = 5
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Máquina donde esta el transmisor"
        '
        'CbMaquinas1
        '
        Me.CbMaquinas1.BackColor = System.Drawing.Color.White
        Me.CbMaquinas1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbMaquinas1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbMaquinas1.ForeColor = System.Drawing.Color.Black
        Me.CbMaquinas1.Location = New System.Drawing.Point(42, 19)
        Me.CbMaquinas1.Name = "CbMaquinas1"
        Me.CbMaquinas1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbMaquinas1.Size = New System.Drawing.Size(324, 21)
        Me.CbMaquinas1.TabIndex = 3
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(559, 515)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(156, 36)
        Me.BtnAceptar.TabIndex = 6
        Me.BtnAceptar.Text = "Aceptar"
        Me.BtnAceptar.UseVisualStyleBackColor = True
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.CbDias)
        Me.Frame5.Controls.Add(Me.DateTimePicker1)
        Me.Frame5.ForeColor = System.Drawing.Color.Navy
        Me.Frame5.Location = New System.Drawing.Point(79, 3)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(636, 71)
        Me.Frame5.TabIndex = 10
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Fecha en la que se juegan los partidos a importar"
        '
        'CbDias
        '
        Me.CbDias.FormattingEnabled = True
        Me.CbDias.Location = New System.Drawing.Point(393, 30)
        Me.CbDias.Name = "CbDias"
        Me.CbDias.Size = New System.Drawing.Size(212, 21)
        Me.CbDias.TabIndex = 11
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(20, 30)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(304, 20)
        Me.DateTimePicker1.TabIndex = 10
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.CbMaquinas2)
        Me.Frame6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Frame6.Location = New System.Drawing.Point(79, 246)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Size = New System.Drawing.Size(455, 69)
        Me.Frame6.TabIndex = 11
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Máquina a la que se exportará el partido"
        '
        'CbMaquinas2
        '
        Me.CbMaquinas2.BackColor = System.Drawing.Color.White
        Me.CbMaquinas2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbMaquinas2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbMaquinas2.ForeColor = System.Drawing.Color.Black
        Me.CbMaquinas2.Location = New System.Drawing.Point(42, 28)
        Me.CbMaquinas2.Name = "CbMaquinas2"
        Me.CbMaquinas2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbMaquinas2.Size = New System.Drawing.Size(324, 21)
        Me.CbMaquinas2.TabIndex = 3
        '
        'Frame7
        '
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.CbMaquinas3)
        Me.Frame7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Frame7.Location = New System.Drawing.Point(79, 93)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame7.Size = New System.Drawing.Size(455, 81)
        Me.Frame7.TabIndex = 12
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Máquia en la que se reciben los archivos F24 de Elvitra (a importar)"
        '
        'CbMaquinas3
        '
        Me.CbMaquinas3.BackColor = System.Drawing.Color.White
        Me.CbMaquinas3.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbMaquinas3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbMaquinas3.ForeColor = System.Drawing.Color.Black
        Me.CbMaquinas3.Location = New System.Drawing.Point(42, 38)
        Me.CbMaquinas3.Name = "CbMaquinas3"
        Me.CbMaquinas3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbMaquinas3.Size = New System.Drawing.Size(324, 21)
        Me.CbMaquinas3.TabIndex = 3
        '
        'Frame8
        '
        Me.Frame8.BackColor = System.Drawing.SystemColors.Control
        Me.Frame8.Controls.Add(Me.MtnModif)
        Me.Frame8.Controls.Add(Me.BtnAddSrv)
        Me.Frame8.Controls.Add(Me.CbServidores)
        Me.Frame8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Frame8.Location = New System.Drawing.Point(79, 321)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame8.Size = New System.Drawing.Size(455, 112)
        Me.Frame8.TabIndex = 13
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "Servidor de Base de Datos Elvitra"
        '
        'MtnModif
        '
        Me.MtnModif.Location = New System.Drawing.Point(6, 81)
        Me.MtnModif.Name = "MtnModif"
        Me.MtnModif.Size = New System.Drawing.Size(163, 21)
        Me.MtnModif.TabIndex = 5
        Me.MtnModif.Text = "Ver datos detallados"
        Me.MtnModif.UseVisualStyleBackColor = True
        '
        'BtnAddSrv
        '
        Me.BtnAddSrv.Location = New System.Drawing.Point(286, 81)
        Me.BtnAddSrv.Name = "BtnAddSrv"
        Me.BtnAddSrv.Size = New System.Drawing.Size(163, 21)
        Me.BtnAddSrv.TabIndex = 4
        Me.BtnAddSrv.Text = "Añadir nuevo servidor"
        Me.BtnAddSrv.UseVisualStyleBackColor = True
        '
        'CbServidores
        '
        Me.CbServidores.BackColor = System.Drawing.Color.White
        Me.CbServidores.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbServidores.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbServidores.ForeColor = System.Drawing.Color.Black
        Me.CbServidores.Location = New System.Drawing.Point(42, 28)
        Me.CbServidores.Name = "CbServidores"
        Me.CbServidores.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbServidores.Size = New System.Drawing.Size(324, 21)
        Me.CbServidores.TabIndex = 3
        '
        'ChkErr
        '
        Me.ChkErr.AutoSize = True
        Me.ChkErr.Location = New System.Drawing.Point(558, 93)
        Me.ChkErr.Name = "ChkErr"
        Me.ChkErr.Size = New System.Drawing.Size(157, 17)
        Me.ChkErr.TabIndex = 14
        Me.ChkErr.Text = "Enviar correos cuando error"
        Me.ChkErr.UseVisualStyleBackColor = True
        '
        'Frame9
        '
        Me.Frame9.BackColor = System.Drawing.SystemColors.Control
        Me.Frame9.Controls.Add(Me.CbMaquinas4)
        Me.Frame9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Frame9.Location = New System.Drawing.Point(79, 449)
        Me.Frame9.Name = "Frame9"
        Me.Frame9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame9.Size = New System.Drawing.Size(455, 80)
        Me.Frame9.TabIndex = 15
        Me.Frame9.TabStop = False
        Me.Frame9.Text = "Partidos que se estan hacindo con GSMIX, máquina donde se dejan los partidos"
        '
        'CbMaquinas4
        '
        Me.CbMaquinas4.BackColor = System.Drawing.Color.White
        Me.CbMaquinas4.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbMaquinas4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbMaquinas4.ForeColor = System.Drawing.Color.Black
        Me.CbMaquinas4.Location = New System.Drawing.Point(42, 33)
        Me.CbMaquinas4.Name = "CbMaquinas4"
        Me.CbMaquinas4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbMaquinas4.Size = New System.Drawing.Size(324, 21)
        Me.CbMaquinas4.TabIndex = 3
        '
        'FrmConfiguracion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(791, 566)
        Me.Controls.Add(Me.Frame9)
        Me.Controls.Add(Me.ChkErr)
        Me.Controls.Add(Me.Frame8)
        Me.Controls.Add(Me.Frame7)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.Frame2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmConfiguracion"
        Me.Text = "FrmConfiguracion"
        Me.Frame2.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        Me.Frame8.ResumeLayout(False)
        Me.Frame9.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents CbMaquinas1 As System.Windows.Forms.ComboBox
    Friend WithEvents BtnAceptar As System.Windows.Forms.Button
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Public WithEvents Frame6 As System.Windows.Forms.GroupBox
    Public WithEvents CbMaquinas2 As System.Windows.Forms.ComboBox
    Public WithEvents Frame7 As System.Windows.Forms.GroupBox
    Public WithEvents CbMaquinas3 As System.Windows.Forms.ComboBox
    Public WithEvents Frame8 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnAddSrv As System.Windows.Forms.Button
    Public WithEvents CbServidores As System.Windows.Forms.ComboBox
    Friend WithEvents MtnModif As System.Windows.Forms.Button
    Friend WithEvents ChkErr As System.Windows.Forms.CheckBox
    Public WithEvents Frame9 As System.Windows.Forms.GroupBox
    Public WithEvents CbMaquinas4 As System.Windows.Forms.ComboBox
    Friend WithEvents CbDias As System.Windows.Forms.ComboBox
End Class

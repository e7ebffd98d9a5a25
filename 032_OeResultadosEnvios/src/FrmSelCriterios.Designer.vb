<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSelCriterios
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
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.DTP4 = New System.Windows.Forms.DateTimePicker()
        Me.DTP3 = New System.Windows.Forms.DateTimePicker()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.DTP2 = New System.Windows.Forms.DateTimePicker()
        Me.DTP1 = New System.Windows.Forms.DateTimePicker()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.ChkLst1 = New System.Windows.Forms.CheckedListBox()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.Frame9 = New System.Windows.Forms.GroupBox()
        Me.cbCM = New System.Windows.Forms.ComboBox()
        Me.ChkLst2 = New System.Windows.Forms.CheckedListBox()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.ChkLst3 = New System.Windows.Forms.CheckedListBox()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.BtnCancelar = New System.Windows.Forms.Button()
        Me.Frame7 = New System.Windows.Forms.GroupBox()
        Me.Frame8 = New System.Windows.Forms.GroupBox()
        Me.cbDep = New System.Windows.Forms.ComboBox()
        Me.ChkLst4 = New System.Windows.Forms.CheckedListBox()
        Me.ChkSoloErr = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame9.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame8.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.DTP4)
        Me.Frame3.Controls.Add(Me.DTP3)
        Me.Frame3.Location = New System.Drawing.Point(252, 12)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(220, 50)
        Me.Frame3.TabIndex = 5
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Hasta"
        '
        'DTP4
        '
        Me.DTP4.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.DTP4.Location = New System.Drawing.Point(124, 19)
        Me.DTP4.Name = "DTP4"
        Me.DTP4.ShowUpDown = True
        Me.DTP4.Size = New System.Drawing.Size(78, 20)
        Me.DTP4.TabIndex = 3
        '
        'DTP3
        '
        Me.DTP3.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTP3.Location = New System.Drawing.Point(17, 19)
        Me.DTP3.Name = "DTP3"
        Me.DTP3.Size = New System.Drawing.Size(101, 20)
        Me.DTP3.TabIndex = 2
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.DTP2)
        Me.Frame2.Controls.Add(Me.DTP1)
        Me.Frame2.Location = New System.Drawing.Point(12, 12)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(220, 50)
        Me.Frame2.TabIndex = 4
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Desde"
        '
        'DTP2
        '
        Me.DTP2.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.DTP2.Location = New System.Drawing.Point(124, 19)
        Me.DTP2.Name = "DTP2"
        Me.DTP2.ShowUpDown = True
        Me.DTP2.Size = New System.Drawing.Size(78, 20)
        Me.DTP2.TabIndex = 3
        '
        'DTP1
        '
        Me.DTP1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTP1.Location = New System.Drawing.Point(17, 19)
        Me.DTP1.Name = "DTP1"
        Me.DTP1.Size = New System.Drawing.Size(101, 20)
        Me.DTP1.TabIndex = 2
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.ChkLst1)
        Me.Frame4.Location = New System.Drawing.Point(12, 136)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(189, 432)
        Me.Frame4.TabIndex = 6
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Máquinas (todas no selección)"
        '
        'ChkLst1
        '
        Me.ChkLst1.CheckOnClick = True
        Me.ChkLst1.FormattingEnabled = True
        Me.ChkLst1.Location = New System.Drawing.Point(6, 19)
        Me.ChkLst1.Name = "ChkLst1"
        Me.ChkLst1.Size = New System.Drawing.Size(172, 394)
        Me.ChkLst1.TabIndex = 8
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.Frame9)
        Me.Frame5.Controls.Add(Me.ChkLst2)
        Me.Frame5.Location = New System.Drawing.Point(539, 69)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(232, 499)
        Me.Frame5.TabIndex = 7
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Clientes"
        '
        'Frame9
        '
        Me.Frame9.Controls.Add(Me.cbCM)
        Me.Frame9.Location = New System.Drawing.Point(6, 19)
        Me.Frame9.Name = "Frame9"
        Me.Frame9.Size = New System.Drawing.Size(220, 50)
        Me.Frame9.TabIndex = 14
        Me.Frame9.TabStop = False
        Me.Frame9.Text = "Cliente Master"
        '
        'cbCM
        '
        Me.cbCM.FormattingEnabled = True
        Me.cbCM.Location = New System.Drawing.Point(6, 21)
        Me.cbCM.Name = "cbCM"
        Me.cbCM.Size = New System.Drawing.Size(208, 21)
        Me.cbCM.TabIndex = 0
        '
        'ChkLst2
        '
        Me.ChkLst2.CheckOnClick = True
        Me.ChkLst2.FormattingEnabled = True
        Me.ChkLst2.Location = New System.Drawing.Point(12, 86)
        Me.ChkLst2.Name = "ChkLst2"
        Me.ChkLst2.Size = New System.Drawing.Size(214, 394)
        Me.ChkLst2.TabIndex = 8
        '
        'Frame6
        '
        Me.Frame6.Controls.Add(Me.ChkLst3)
        Me.Frame6.Location = New System.Drawing.Point(207, 136)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(308, 432)
        Me.Frame6.TabIndex = 8
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Productos (todos no selección)"
        '
        'ChkLst3
        '
        Me.ChkLst3.CheckOnClick = True
        Me.ChkLst3.FormattingEnabled = True
        Me.ChkLst3.Location = New System.Drawing.Point(6, 19)
        Me.ChkLst3.Name = "ChkLst3"
        Me.ChkLst3.Size = New System.Drawing.Size(285, 394)
        Me.ChkLst3.TabIndex = 8
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(825, 574)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(183, 50)
        Me.BtnAceptar.TabIndex = 9
        Me.BtnAceptar.Text = "Aceptar"
        Me.BtnAceptar.UseVisualStyleBackColor = True
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(18, 574)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(183, 50)
        Me.BtnCancelar.TabIndex = 10
        Me.BtnCancelar.Text = "Cancelar"
        Me.BtnCancelar.UseVisualStyleBackColor = True
        '
        'Frame7
        '
        Me.Frame7.Controls.Add(Me.Frame8)
        Me.Frame7.Controls.Add(Me.ChkLst4)
        Me.Frame7.Location = New System.Drawing.Point(788, 69)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Size = New System.Drawing.Size(232, 499)
        Me.Frame7.TabIndex = 11
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Competiciones"
        '
        'Frame8
        '
        Me.Frame8.Controls.Add(Me.cbDep)
        Me.Frame8.Location = New System.Drawing.Point(6, 19)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Size = New System.Drawing.Size(220, 50)
        Me.Frame8.TabIndex = 13
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "Seleccionar deporte"
        '
        'cbDep
        '
        Me.cbDep.FormattingEnabled = True
        Me.cbDep.Location = New System.Drawing.Point(6, 21)
        Me.cbDep.Name = "cbDep"
        Me.cbDep.Size = New System.Drawing.Size(199, 21)
        Me.cbDep.TabIndex = 0
        '
        'ChkLst4
        '
        Me.ChkLst4.CheckOnClick = True
        Me.ChkLst4.FormattingEnabled = True
        Me.ChkLst4.Location = New System.Drawing.Point(6, 86)
        Me.ChkLst4.Name = "ChkLst4"
        Me.ChkLst4.Size = New System.Drawing.Size(214, 394)
        Me.ChkLst4.TabIndex = 8
        '
        'ChkSoloErr
        '
        Me.ChkSoloErr.AutoSize = True
        Me.ChkSoloErr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkSoloErr.Location = New System.Drawing.Point(18, 88)
        Me.ChkSoloErr.Name = "ChkSoloErr"
        Me.ChkSoloErr.Size = New System.Drawing.Size(296, 20)
        Me.ChkSoloErr.TabIndex = 12
        Me.ChkSoloErr.Text = "Solo clientes a los que no llegaron los envios"
        Me.ChkSoloErr.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(526, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(346, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Consejo: Usa los criterios de selección para reducir tiempo de busqueda"
        '
        'FrmSelCriterios
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1032, 636)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ChkSoloErr)
        Me.Controls.Add(Me.Frame7)
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Name = "FrmSelCriterios"
        Me.Text = "FrmSelCriterios"
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame9.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        Me.Frame8.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents DTP4 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTP3 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents DTP2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTP1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkLst1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkLst2 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Frame6 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkLst3 As System.Windows.Forms.CheckedListBox
    Friend WithEvents BtnAceptar As System.Windows.Forms.Button
    Friend WithEvents BtnCancelar As System.Windows.Forms.Button
    Friend WithEvents Frame7 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkLst4 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Frame8 As System.Windows.Forms.GroupBox
    Friend WithEvents cbDep As System.Windows.Forms.ComboBox
    Friend WithEvents Frame9 As System.Windows.Forms.GroupBox
    Friend WithEvents cbCM As System.Windows.Forms.ComboBox
    Friend WithEvents ChkSoloErr As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class

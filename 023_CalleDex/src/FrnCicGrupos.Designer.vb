<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrnCicGrupos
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
        Me.ChkJovenes = New System.Windows.Forms.CheckBox()
        Me.ChkPuntos = New System.Windows.Forms.CheckBox()
        Me.ChkMontana = New System.Windows.Forms.CheckBox()
        Me.MskTiempo = New System.Windows.Forms.MaskedTextBox()
        Me.ChkPeloton = New System.Windows.Forms.CheckBox()
        Me.LbCrr = New System.Windows.Forms.Label()
        Me.ChkLider = New System.Windows.Forms.CheckBox()
        Me.TxtNCrr = New System.Windows.Forms.TextBox()
        Me.TxtKmSit = New System.Windows.Forms.TextBox()
        Me.LbKm = New System.Windows.Forms.Label()
        Me.LbGrp = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.BtnAddGrupo = New System.Windows.Forms.Button()
        Me.TxtNb = New System.Windows.Forms.TextBox()
        Me.LbDorsal = New System.Windows.Forms.Label()
        Me.TxtDor = New System.Windows.Forms.TextBox()
        Me.BtnAdd = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbGrupos = New System.Windows.Forms.ComboBox()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.BtnSalir = New System.Windows.Forms.Button()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.Lst2 = New System.Windows.Forms.ListBox()
        Me.Lst1 = New System.Windows.Forms.ListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.ChkJovenes)
        Me.Frame1.Controls.Add(Me.ChkPuntos)
        Me.Frame1.Controls.Add(Me.ChkMontana)
        Me.Frame1.Controls.Add(Me.MskTiempo)
        Me.Frame1.Controls.Add(Me.ChkPeloton)
        Me.Frame1.Controls.Add(Me.LbCrr)
        Me.Frame1.Controls.Add(Me.ChkLider)
        Me.Frame1.Controls.Add(Me.TxtNCrr)
        Me.Frame1.Controls.Add(Me.TxtKmSit)
        Me.Frame1.Controls.Add(Me.LbKm)
        Me.Frame1.Controls.Add(Me.LbGrp)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.Frame2)
        Me.Frame1.Controls.Add(Me.BtnAdd)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.cbGrupos)
        Me.Frame1.Controls.Add(Me.DG1)
        Me.Frame1.Location = New System.Drawing.Point(318, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(432, 441)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "zzz"
        '
        'ChkJovenes
        '
        Me.ChkJovenes.AutoSize = True
        Me.ChkJovenes.Location = New System.Drawing.Point(216, 121)
        Me.ChkJovenes.Name = "ChkJovenes"
        Me.ChkJovenes.Size = New System.Drawing.Size(181, 17)
        Me.ChkJovenes.TabIndex = 18
        Me.ChkJovenes.Text = "Esta el maillot blanco en el grupo"
        Me.ChkJovenes.UseVisualStyleBackColor = True
        '
        'ChkPuntos
        '
        Me.ChkPuntos.AutoSize = True
        Me.ChkPuntos.Location = New System.Drawing.Point(9, 121)
        Me.ChkPuntos.Name = "ChkPuntos"
        Me.ChkPuntos.Size = New System.Drawing.Size(174, 17)
        Me.ChkPuntos.TabIndex = 17
        Me.ChkPuntos.Text = "Esta el jersey verde en el grupo"
        Me.ChkPuntos.UseVisualStyleBackColor = True
        '
        'ChkMontana
        '
        Me.ChkMontana.AutoSize = True
        Me.ChkMontana.Location = New System.Drawing.Point(216, 98)
        Me.ChkMontana.Name = "ChkMontana"
        Me.ChkMontana.Size = New System.Drawing.Size(209, 17)
        Me.ChkMontana.TabIndex = 16
        Me.ChkMontana.Text = "Esta el lider de la montaña  en el grupo"
        Me.ChkMontana.UseVisualStyleBackColor = True
        '
        'MskTiempo
        '
        Me.MskTiempo.Location = New System.Drawing.Point(377, 72)
        Me.MskTiempo.Mask = "00:00"
        Me.MskTiempo.Name = "MskTiempo"
        Me.MskTiempo.Size = New System.Drawing.Size(37, 20)
        Me.MskTiempo.TabIndex = 15
        '
        'ChkPeloton
        '
        Me.ChkPeloton.AutoSize = True
        Me.ChkPeloton.Location = New System.Drawing.Point(310, 49)
        Me.ChkPeloton.Name = "ChkPeloton"
        Me.ChkPeloton.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ChkPeloton.Size = New System.Drawing.Size(104, 17)
        Me.ChkPeloton.TabIndex = 14
        Me.ChkPeloton.Text = "Pelotón principal"
        Me.ChkPeloton.UseVisualStyleBackColor = True
        '
        'LbCrr
        '
        Me.LbCrr.AutoSize = True
        Me.LbCrr.Location = New System.Drawing.Point(213, 19)
        Me.LbCrr.Name = "LbCrr"
        Me.LbCrr.Size = New System.Drawing.Size(90, 13)
        Me.LbCrr.TabIndex = 13
        Me.LbCrr.Text = "Nº de corredores "
        '
        'ChkLider
        '
        Me.ChkLider.AutoSize = True
        Me.ChkLider.Location = New System.Drawing.Point(9, 98)
        Me.ChkLider.Name = "ChkLider"
        Me.ChkLider.Size = New System.Drawing.Size(136, 17)
        Me.ChkLider.TabIndex = 12
        Me.ChkLider.Text = "Esta el lider en el grupo"
        Me.ChkLider.UseVisualStyleBackColor = True
        '
        'TxtNCrr
        '
        Me.TxtNCrr.Location = New System.Drawing.Point(377, 19)
        Me.TxtNCrr.Name = "TxtNCrr"
        Me.TxtNCrr.Size = New System.Drawing.Size(39, 20)
        Me.TxtNCrr.TabIndex = 11
        '
        'TxtKmSit
        '
        Me.TxtKmSit.Location = New System.Drawing.Point(148, 16)
        Me.TxtKmSit.Name = "TxtKmSit"
        Me.TxtKmSit.Size = New System.Drawing.Size(53, 20)
        Me.TxtKmSit.TabIndex = 10
        '
        'LbKm
        '
        Me.LbKm.AutoSize = True
        Me.LbKm.Location = New System.Drawing.Point(92, 19)
        Me.LbKm.Name = "LbKm"
        Me.LbKm.Size = New System.Drawing.Size(50, 13)
        Me.LbKm.TabIndex = 9
        Me.LbKm.Text = "Kilometro"
        '
        'LbGrp
        '
        Me.LbGrp.AutoSize = True
        Me.LbGrp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LbGrp.Location = New System.Drawing.Point(6, 19)
        Me.LbGrp.Name = "LbGrp"
        Me.LbGrp.Size = New System.Drawing.Size(36, 13)
        Me.LbGrp.TabIndex = 8
        Me.LbGrp.Text = "Grupo"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(224, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Elige grupo desde el que crear el grupo actual"
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.BtnAddGrupo)
        Me.Frame2.Controls.Add(Me.TxtNb)
        Me.Frame2.Controls.Add(Me.LbDorsal)
        Me.Frame2.Controls.Add(Me.TxtDor)
        Me.Frame2.Location = New System.Drawing.Point(15, 153)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(344, 98)
        Me.Frame2.TabIndex = 6
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Añadir corredor"
        '
        'BtnAddGrupo
        '
        Me.BtnAddGrupo.Location = New System.Drawing.Point(143, 68)
        Me.BtnAddGrupo.Name = "BtnAddGrupo"
        Me.BtnAddGrupo.Size = New System.Drawing.Size(184, 24)
        Me.BtnAddGrupo.TabIndex = 3
        Me.BtnAddGrupo.Text = "Añadir corredor a Grupo"
        Me.BtnAddGrupo.UseVisualStyleBackColor = True
        '
        'TxtNb
        '
        Me.TxtNb.Location = New System.Drawing.Point(137, 35)
        Me.TxtNb.Name = "TxtNb"
        Me.TxtNb.Size = New System.Drawing.Size(190, 20)
        Me.TxtNb.TabIndex = 2
        '
        'LbDorsal
        '
        Me.LbDorsal.AutoSize = True
        Me.LbDorsal.Location = New System.Drawing.Point(6, 38)
        Me.LbDorsal.Name = "LbDorsal"
        Me.LbDorsal.Size = New System.Drawing.Size(37, 13)
        Me.LbDorsal.TabIndex = 1
        Me.LbDorsal.Text = "Dorsal"
        '
        'TxtDor
        '
        Me.TxtDor.Location = New System.Drawing.Point(60, 35)
        Me.TxtDor.Name = "TxtDor"
        Me.TxtDor.Size = New System.Drawing.Size(26, 20)
        Me.TxtDor.TabIndex = 0
        '
        'BtnAdd
        '
        Me.BtnAdd.Location = New System.Drawing.Point(268, 407)
        Me.BtnAdd.Name = "BtnAdd"
        Me.BtnAdd.Size = New System.Drawing.Size(158, 28)
        Me.BtnAdd.TabIndex = 3
        Me.BtnAdd.Text = "Añadir Grupo"
        Me.BtnAdd.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(231, 75)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(121, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Diferencia con 1º Grupo"
        '
        'cbGrupos
        '
        Me.cbGrupos.FormattingEnabled = True
        Me.cbGrupos.Location = New System.Drawing.Point(9, 71)
        Me.cbGrupos.Name = "cbGrupos"
        Me.cbGrupos.Size = New System.Drawing.Size(161, 21)
        Me.cbGrupos.TabIndex = 1
        '
        'DG1
        '
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(15, 257)
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(344, 145)
        Me.DG1.TabIndex = 0
        '
        'BtnSalir
        '
        Me.BtnSalir.Location = New System.Drawing.Point(648, 475)
        Me.BtnSalir.Name = "BtnSalir"
        Me.BtnSalir.Size = New System.Drawing.Size(102, 25)
        Me.BtnSalir.TabIndex = 1
        Me.BtnSalir.Text = "Salir"
        Me.BtnSalir.UseVisualStyleBackColor = True
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.Lst2)
        Me.Frame3.Controls.Add(Me.Lst1)
        Me.Frame3.Location = New System.Drawing.Point(12, 12)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(276, 457)
        Me.Frame3.TabIndex = 2
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Equipos y corredores"
        '
        'Lst2
        '
        Me.Lst2.FormattingEnabled = True
        Me.Lst2.Location = New System.Drawing.Point(17, 288)
        Me.Lst2.Name = "Lst2"
        Me.Lst2.Size = New System.Drawing.Size(237, 147)
        Me.Lst2.TabIndex = 1
        '
        'Lst1
        '
        Me.Lst1.FormattingEnabled = True
        Me.Lst1.Location = New System.Drawing.Point(17, 19)
        Me.Lst1.Name = "Lst1"
        Me.Lst1.Size = New System.Drawing.Size(239, 251)
        Me.Lst1.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(9, 487)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Label3"
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(315, 459)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(104, 21)
        Me.BtnCancel.TabIndex = 4
        Me.BtnCancel.Text = "Cancelar"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'FrnCicGrupos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(782, 512)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.BtnSalir)
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrnCicGrupos"
        Me.Text = "FrnCicGrupos"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents BtnAdd As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbGrupos As System.Windows.Forms.ComboBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnSalir As System.Windows.Forms.Button
    Friend WithEvents BtnAddGrupo As System.Windows.Forms.Button
    Friend WithEvents TxtNb As System.Windows.Forms.TextBox
    Friend WithEvents LbDorsal As System.Windows.Forms.Label
    Friend WithEvents TxtDor As System.Windows.Forms.TextBox
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents Lst2 As System.Windows.Forms.ListBox
    Friend WithEvents Lst1 As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LbGrp As System.Windows.Forms.Label
    Friend WithEvents TxtKmSit As System.Windows.Forms.TextBox
    Friend WithEvents LbKm As System.Windows.Forms.Label
    Friend WithEvents TxtNCrr As System.Windows.Forms.TextBox
    Friend WithEvents LbCrr As System.Windows.Forms.Label
    Friend WithEvents ChkLider As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPeloton As System.Windows.Forms.CheckBox
    Friend WithEvents MskTiempo As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ChkMontana As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPuntos As System.Windows.Forms.CheckBox
    Friend WithEvents ChkJovenes As System.Windows.Forms.CheckBox
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
End Class

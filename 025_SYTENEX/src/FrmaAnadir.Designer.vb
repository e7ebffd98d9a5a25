<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmaAnadir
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
        Me.TxtNMT = New System.Windows.Forms.TextBox()
        Me.TxtNMJ = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CbNPJ = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CbNAG = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CbNTR = New System.Windows.Forms.ComboBox()
        Me.CbNTA = New System.Windows.Forms.ComboBox()
        Me.CbNGE = New System.Windows.Forms.ComboBox()
        Me.CbNGM = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.BtnCancelar = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.TxtFecha = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CbComp = New System.Windows.Forms.ComboBox()
        Me.CbEq = New System.Windows.Forms.ComboBox()
        Me.CbGF = New System.Windows.Forms.ComboBox()
        Me.CbGPC = New System.Windows.Forms.ComboBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.CbGC = New System.Windows.Forms.ComboBox()
        Me.CbGPF = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CbLV = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CbTemp = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.TxtNMT)
        Me.Frame1.Controls.Add(Me.TxtNMJ)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.CbNPJ)
        Me.Frame1.Controls.Add(Me.Label9)
        Me.Frame1.Controls.Add(Me.CbNAG)
        Me.Frame1.Controls.Add(Me.Label6)
        Me.Frame1.Controls.Add(Me.CbNTR)
        Me.Frame1.Controls.Add(Me.CbNTA)
        Me.Frame1.Controls.Add(Me.CbNGE)
        Me.Frame1.Controls.Add(Me.CbNGM)
        Me.Frame1.Controls.Add(Me.Label18)
        Me.Frame1.Controls.Add(Me.Label17)
        Me.Frame1.Controls.Add(Me.Label16)
        Me.Frame1.Controls.Add(Me.Label15)
        Me.Frame1.Location = New System.Drawing.Point(39, 86)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(684, 130)
        Me.Frame1.TabIndex = 3
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Datos Jugador para  completar su historial con la selección"
        '
        'TxtNMT
        '
        Me.TxtNMT.Location = New System.Drawing.Point(442, 55)
        Me.TxtNMT.Name = "TxtNMT"
        Me.TxtNMT.Size = New System.Drawing.Size(90, 20)
        Me.TxtNMT.TabIndex = 88
        '
        'TxtNMJ
        '
        Me.TxtNMJ.Location = New System.Drawing.Point(328, 54)
        Me.TxtNMJ.Name = "TxtNMJ"
        Me.TxtNMJ.Size = New System.Drawing.Size(90, 20)
        Me.TxtNMJ.TabIndex = 87
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(444, 41)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 13)
        Me.Label3.TabIndex = 86
        Me.Label3.Text = "Min. Tit."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(331, 41)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 13)
        Me.Label4.TabIndex = 85
        Me.Label4.Text = "Min. Jug."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(66, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 13)
        Me.Label1.TabIndex = 67
        Me.Label1.Text = "P.J."
        '
        'CbNPJ
        '
        Me.CbNPJ.FormattingEnabled = True
        Me.CbNPJ.Location = New System.Drawing.Point(63, 56)
        Me.CbNPJ.Name = "CbNPJ"
        Me.CbNPJ.Size = New System.Drawing.Size(33, 21)
        Me.CbNPJ.TabIndex = 84
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(546, 40)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(28, 13)
        Me.Label9.TabIndex = 78
        Me.Label9.Text = "A.G."
        '
        'CbNAG
        '
        Me.CbNAG.FormattingEnabled = True
        Me.CbNAG.Location = New System.Drawing.Point(541, 56)
        Me.CbNAG.Name = "CbNAG"
        Me.CbNAG.Size = New System.Drawing.Size(33, 21)
        Me.CbNAG.TabIndex = 77
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(447, 41)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(27, 13)
        Me.Label6.TabIndex = 74
        Me.Label6.Text = "M.J."
        '
        'CbNTR
        '
        Me.CbNTR.FormattingEnabled = True
        Me.CbNTR.Location = New System.Drawing.Point(268, 54)
        Me.CbNTR.Name = "CbNTR"
        Me.CbNTR.Size = New System.Drawing.Size(33, 21)
        Me.CbNTR.TabIndex = 73
        '
        'CbNTA
        '
        Me.CbNTA.FormattingEnabled = True
        Me.CbNTA.Location = New System.Drawing.Point(218, 54)
        Me.CbNTA.Name = "CbNTA"
        Me.CbNTA.Size = New System.Drawing.Size(33, 21)
        Me.CbNTA.TabIndex = 72
        '
        'CbNGE
        '
        Me.CbNGE.FormattingEnabled = True
        Me.CbNGE.Location = New System.Drawing.Point(168, 54)
        Me.CbNGE.Name = "CbNGE"
        Me.CbNGE.Size = New System.Drawing.Size(33, 21)
        Me.CbNGE.TabIndex = 71
        '
        'CbNGM
        '
        Me.CbNGM.FormattingEnabled = True
        Me.CbNGM.Location = New System.Drawing.Point(118, 54)
        Me.CbNGM.Name = "CbNGM"
        Me.CbNGM.Size = New System.Drawing.Size(33, 21)
        Me.CbNGM.TabIndex = 70
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(273, 38)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(28, 13)
        Me.Label18.TabIndex = 69
        Me.Label18.Text = "T.R."
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(224, 40)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(27, 13)
        Me.Label17.TabIndex = 68
        Me.Label17.Text = "T.A."
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(173, 41)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(28, 13)
        Me.Label16.TabIndex = 67
        Me.Label16.Text = "G.E."
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(121, 41)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(30, 13)
        Me.Label15.TabIndex = 66
        Me.Label15.Text = "G.M."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(36, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(384, 44)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Estos datos sirver para completar los datos de intenacionalidades, goles, etc del" & _
    " jugador seleccionado porque se desconcen los partidos donde jugo" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(572, 361)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(151, 28)
        Me.BtnAceptar.TabIndex = 5
        Me.BtnAceptar.Text = "Añadir/modificar"
        Me.BtnAceptar.UseVisualStyleBackColor = True
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(40, 361)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(151, 28)
        Me.BtnCancelar.TabIndex = 6
        Me.BtnCancelar.Text = "Cancelar"
        Me.BtnCancelar.UseVisualStyleBackColor = True
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.Label19)
        Me.Frame2.Controls.Add(Me.CbTemp)
        Me.Frame2.Controls.Add(Me.Label14)
        Me.Frame2.Controls.Add(Me.Label13)
        Me.Frame2.Controls.Add(Me.Label12)
        Me.Frame2.Controls.Add(Me.CbLV)
        Me.Frame2.Controls.Add(Me.Frame3)
        Me.Frame2.Controls.Add(Me.CbEq)
        Me.Frame2.Controls.Add(Me.CbComp)
        Me.Frame2.Controls.Add(Me.Label5)
        Me.Frame2.Controls.Add(Me.TxtFecha)
        Me.Frame2.Location = New System.Drawing.Point(39, 222)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(774, 133)
        Me.Frame2.TabIndex = 7
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Datos del partido"
        '
        'TxtFecha
        '
        Me.TxtFecha.Location = New System.Drawing.Point(19, 31)
        Me.TxtFecha.Name = "TxtFecha"
        Me.TxtFecha.Size = New System.Drawing.Size(102, 20)
        Me.TxtFecha.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(130, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Fecha partido(aaaammdd)"
        '
        'CbComp
        '
        Me.CbComp.FormattingEnabled = True
        Me.CbComp.Location = New System.Drawing.Point(168, 30)
        Me.CbComp.Name = "CbComp"
        Me.CbComp.Size = New System.Drawing.Size(187, 21)
        Me.CbComp.TabIndex = 2
        '
        'CbEq
        '
        Me.CbEq.FormattingEnabled = True
        Me.CbEq.Location = New System.Drawing.Point(387, 32)
        Me.CbEq.Name = "CbEq"
        Me.CbEq.Size = New System.Drawing.Size(187, 21)
        Me.CbEq.TabIndex = 3
        '
        'CbGF
        '
        Me.CbGF.FormattingEnabled = True
        Me.CbGF.Location = New System.Drawing.Point(18, 33)
        Me.CbGF.Name = "CbGF"
        Me.CbGF.Size = New System.Drawing.Size(40, 21)
        Me.CbGF.TabIndex = 4
        '
        'CbGPC
        '
        Me.CbGPC.FormattingEnabled = True
        Me.CbGPC.Location = New System.Drawing.Point(166, 32)
        Me.CbGPC.Name = "CbGPC"
        Me.CbGPC.Size = New System.Drawing.Size(40, 21)
        Me.CbGPC.TabIndex = 7
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.Label11)
        Me.Frame3.Controls.Add(Me.Label10)
        Me.Frame3.Controls.Add(Me.Label8)
        Me.Frame3.Controls.Add(Me.Label7)
        Me.Frame3.Controls.Add(Me.CbGPF)
        Me.Frame3.Controls.Add(Me.CbGPC)
        Me.Frame3.Controls.Add(Me.CbGC)
        Me.Frame3.Controls.Add(Me.ComboBox7)
        Me.Frame3.Controls.Add(Me.CbGF)
        Me.Frame3.Location = New System.Drawing.Point(355, 67)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(262, 60)
        Me.Frame3.TabIndex = 8
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Resultado partido (incluida serie de penaltis)"
        '
        'ComboBox7
        '
        Me.ComboBox7.FormattingEnabled = True
        Me.ComboBox7.Location = New System.Drawing.Point(166, 33)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(40, 21)
        Me.ComboBox7.TabIndex = 6
        '
        'CbGC
        '
        Me.CbGC.FormattingEnabled = True
        Me.CbGC.Location = New System.Drawing.Point(64, 33)
        Me.CbGC.Name = "CbGC"
        Me.CbGC.Size = New System.Drawing.Size(40, 21)
        Me.CbGC.TabIndex = 4
        '
        'CbGPF
        '
        Me.CbGPF.FormattingEnabled = True
        Me.CbGPF.Location = New System.Drawing.Point(120, 33)
        Me.CbGPF.Name = "CbGPF"
        Me.CbGPF.Size = New System.Drawing.Size(40, 21)
        Me.CbGPF.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(27, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(21, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "GF"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(78, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(22, 13)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "GC"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(127, 17)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(28, 13)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "GPF"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(173, 17)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(29, 13)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "GPC"
        '
        'CbLV
        '
        Me.CbLV.FormattingEnabled = True
        Me.CbLV.Location = New System.Drawing.Point(622, 32)
        Me.CbLV.Name = "CbLV"
        Me.CbLV.Size = New System.Drawing.Size(129, 21)
        Me.CbLV.TabIndex = 9
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(173, 14)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(65, 13)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "Competición"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(384, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(76, 13)
        Me.Label13.TabIndex = 11
        Me.Label13.Text = "Selección rival"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(621, 14)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(135, 13)
        Me.Label14.TabIndex = 12
        Me.Label14.Text = "Jugo como local o visitante"
        '
        'CbTemp
        '
        Me.CbTemp.FormattingEnabled = True
        Me.CbTemp.Location = New System.Drawing.Point(19, 84)
        Me.CbTemp.Name = "CbTemp"
        Me.CbTemp.Size = New System.Drawing.Size(166, 21)
        Me.CbTemp.TabIndex = 13
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(20, 68)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(165, 13)
        Me.Label19.TabIndex = 14
        Me.Label19.Text = "Temporada de dicha competición"
        '
        'FrmaAnadir
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(825, 401)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Frame1)
        Me.Name = "FrmaAnadir"
        Me.Text = "FrmaAnadir"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CbNAG As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CbNTR As System.Windows.Forms.ComboBox
    Friend WithEvents CbNTA As System.Windows.Forms.ComboBox
    Friend WithEvents CbNGE As System.Windows.Forms.ComboBox
    Friend WithEvents CbNGM As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CbNPJ As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnAceptar As System.Windows.Forms.Button
    Friend WithEvents BtnCancelar As System.Windows.Forms.Button
    Friend WithEvents TxtNMT As System.Windows.Forms.TextBox
    Friend WithEvents TxtNMJ As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CbLV As System.Windows.Forms.ComboBox
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CbGPF As System.Windows.Forms.ComboBox
    Friend WithEvents CbGPC As System.Windows.Forms.ComboBox
    Friend WithEvents CbGC As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents CbGF As System.Windows.Forms.ComboBox
    Friend WithEvents CbEq As System.Windows.Forms.ComboBox
    Friend WithEvents CbComp As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtFecha As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents CbTemp As System.Windows.Forms.ComboBox
End Class

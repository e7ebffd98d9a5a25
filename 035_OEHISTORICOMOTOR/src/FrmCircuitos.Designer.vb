<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCircuitos
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbDep = New System.Windows.Forms.ComboBox()
        Me.cbCat = New System.Windows.Forms.ComboBox()
        Me.cbCircuito = New System.Windows.Forms.ComboBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Btn2 = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.CbTipoRecord = New System.Windows.Forms.ComboBox()
        Me.cbTem2 = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TxtRecord2 = New System.Windows.Forms.TextBox()
        Me.cbEquipo2 = New System.Windows.Forms.ComboBox()
        Me.CbPiloto2 = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CbTem = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TxtRecord = New System.Windows.Forms.TextBox()
        Me.cbEquipo = New System.Windows.Forms.ComboBox()
        Me.CbPiloto = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtVueltas = New System.Windows.Forms.TextBox()
        Me.Btn1 = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt1Gp = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxtDir = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtVelo = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtCurvasIzq = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtCurvasDcha = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtCurvas = New System.Windows.Forms.TextBox()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Label20)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.cbDep)
        Me.Frame1.Controls.Add(Me.cbCat)
        Me.Frame1.Controls.Add(Me.cbCircuito)
        Me.Frame1.Location = New System.Drawing.Point(12, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(832, 59)
        Me.Frame1.TabIndex = 76
        Me.Frame1.TabStop = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(217, 12)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(61, 13)
        Me.Label20.TabIndex = 5
        Me.Label20.Text = "Categoria"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(463, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Circuito"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(11, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Deporte"
        '
        'cbDep
        '
        Me.cbDep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDep.FormattingEnabled = True
        Me.cbDep.Location = New System.Drawing.Point(10, 28)
        Me.cbDep.Name = "cbDep"
        Me.cbDep.Size = New System.Drawing.Size(196, 23)
        Me.cbDep.TabIndex = 2
        '
        'cbCat
        '
        Me.cbCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCat.FormattingEnabled = True
        Me.cbCat.Location = New System.Drawing.Point(220, 28)
        Me.cbCat.Name = "cbCat"
        Me.cbCat.Size = New System.Drawing.Size(175, 23)
        Me.cbCat.TabIndex = 1
        '
        'cbCircuito
        '
        Me.cbCircuito.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCircuito.FormattingEnabled = True
        Me.cbCircuito.Location = New System.Drawing.Point(463, 28)
        Me.cbCircuito.Name = "cbCircuito"
        Me.cbCircuito.Size = New System.Drawing.Size(235, 23)
        Me.cbCircuito.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.DG1)
        Me.Frame2.Controls.Add(Me.GroupBox1)
        Me.Frame2.Controls.Add(Me.GroupBox2)
        Me.Frame2.Location = New System.Drawing.Point(12, 77)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(871, 611)
        Me.Frame2.TabIndex = 77
        Me.Frame2.TabStop = False
        '
        'DG1
        '
        Me.DG1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(10, 261)
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(846, 335)
        Me.DG1.TabIndex = 17
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Btn2)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.CbTipoRecord)
        Me.GroupBox1.Controls.Add(Me.cbTem2)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.TxtRecord2)
        Me.GroupBox1.Controls.Add(Me.cbEquipo2)
        Me.GroupBox1.Controls.Add(Me.CbPiloto2)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 159)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(846, 96)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Records Circuito"
        '
        'Btn2
        '
        Me.Btn2.Location = New System.Drawing.Point(735, 43)
        Me.Btn2.Name = "Btn2"
        Me.Btn2.Size = New System.Drawing.Size(105, 23)
        Me.Btn2.TabIndex = 23
        Me.Btn2.Text = "Añadir"
        Me.Btn2.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(16, 30)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(76, 13)
        Me.Label19.TabIndex = 22
        Me.Label19.Text = "Tipo de record"
        '
        'CbTipoRecord
        '
        Me.CbTipoRecord.FormattingEnabled = True
        Me.CbTipoRecord.Location = New System.Drawing.Point(10, 46)
        Me.CbTipoRecord.Name = "CbTipoRecord"
        Me.CbTipoRecord.Size = New System.Drawing.Size(154, 21)
        Me.CbTipoRecord.TabIndex = 21
        '
        'cbTem2
        '
        Me.cbTem2.FormattingEnabled = True
        Me.cbTem2.Location = New System.Drawing.Point(514, 46)
        Me.cbTem2.Name = "cbTem2"
        Me.cbTem2.Size = New System.Drawing.Size(79, 21)
        Me.cbTem2.TabIndex = 20
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(511, 30)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(61, 13)
        Me.Label15.TabIndex = 19
        Me.Label15.Text = "Temporada"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(190, 28)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(33, 13)
        Me.Label16.TabIndex = 17
        Me.Label16.Text = "Piloto"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(364, 30)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(40, 13)
        Me.Label17.TabIndex = 16
        Me.Label17.Text = "Equipo"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(608, 28)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(107, 13)
        Me.Label18.TabIndex = 15
        Me.Label18.Text = "Tiempo (mm:ss.mmm)"
        '
        'TxtRecord2
        '
        Me.TxtRecord2.Location = New System.Drawing.Point(611, 46)
        Me.TxtRecord2.Name = "TxtRecord2"
        Me.TxtRecord2.Size = New System.Drawing.Size(104, 20)
        Me.TxtRecord2.TabIndex = 11
        '
        'cbEquipo2
        '
        Me.cbEquipo2.FormattingEnabled = True
        Me.cbEquipo2.Location = New System.Drawing.Point(352, 46)
        Me.cbEquipo2.Name = "cbEquipo2"
        Me.cbEquipo2.Size = New System.Drawing.Size(147, 21)
        Me.cbEquipo2.TabIndex = 1
        '
        'CbPiloto2
        '
        Me.CbPiloto2.FormattingEnabled = True
        Me.CbPiloto2.Location = New System.Drawing.Point(179, 46)
        Me.CbPiloto2.Name = "CbPiloto2"
        Me.CbPiloto2.Size = New System.Drawing.Size(167, 21)
        Me.CbPiloto2.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.txtVueltas)
        Me.GroupBox2.Controls.Add(Me.Btn1)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txt1Gp)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.TxtDir)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.TxtVelo)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.TxtCurvasIzq)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.TxtCurvasDcha)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TxtCurvas)
        Me.GroupBox2.Location = New System.Drawing.Point(14, 19)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(828, 134)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Datos generales"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CbTem)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.TxtRecord)
        Me.GroupBox3.Controls.Add(Me.cbEquipo)
        Me.GroupBox3.Controls.Add(Me.CbPiloto)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 69)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(660, 59)
        Me.GroupBox3.TabIndex = 15
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Record absoluto de vuelta rápida del circuito"
        '
        'CbTem
        '
        Me.CbTem.FormattingEnabled = True
        Me.CbTem.Location = New System.Drawing.Point(442, 31)
        Me.CbTem.Name = "CbTem"
        Me.CbTem.Size = New System.Drawing.Size(79, 21)
        Me.CbTem.TabIndex = 20
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(443, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(61, 13)
        Me.Label14.TabIndex = 19
        Me.Label14.Text = "Temporada"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 30)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(33, 13)
        Me.Label13.TabIndex = 17
        Me.Label13.Text = "Piloto"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(218, 30)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 13)
        Me.Label12.TabIndex = 16
        Me.Label12.Text = "Equipo"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(537, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(107, 13)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "Tiempo (mm:ss.mmm)"
        '
        'TxtRecord
        '
        Me.TxtRecord.Location = New System.Drawing.Point(540, 31)
        Me.TxtRecord.Name = "TxtRecord"
        Me.TxtRecord.Size = New System.Drawing.Size(104, 20)
        Me.TxtRecord.TabIndex = 11
        '
        'cbEquipo
        '
        Me.cbEquipo.FormattingEnabled = True
        Me.cbEquipo.Location = New System.Drawing.Point(264, 25)
        Me.cbEquipo.Name = "cbEquipo"
        Me.cbEquipo.Size = New System.Drawing.Size(147, 21)
        Me.cbEquipo.TabIndex = 1
        '
        'CbPiloto
        '
        Me.CbPiloto.FormattingEnabled = True
        Me.CbPiloto.Location = New System.Drawing.Point(45, 27)
        Me.CbPiloto.Name = "CbPiloto"
        Me.CbPiloto.Size = New System.Drawing.Size(167, 21)
        Me.CbPiloto.TabIndex = 0
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(507, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(42, 13)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "Vueltas"
        '
        'txtVueltas
        '
        Me.txtVueltas.Location = New System.Drawing.Point(510, 32)
        Me.txtVueltas.Name = "txtVueltas"
        Me.txtVueltas.Size = New System.Drawing.Size(54, 20)
        Me.txtVueltas.TabIndex = 13
        '
        'Btn1
        '
        Me.Btn1.Location = New System.Drawing.Point(697, 94)
        Me.Btn1.Name = "Btn1"
        Me.Btn1.Size = New System.Drawing.Size(121, 23)
        Me.Btn1.TabIndex = 12
        Me.Btn1.Text = "Actualizar"
        Me.Btn1.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(573, 15)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(111, 13)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "Temporada Primer GP"
        '
        'txt1Gp
        '
        Me.txt1Gp.Location = New System.Drawing.Point(595, 31)
        Me.txt1Gp.Name = "txt1Gp"
        Me.txt1Gp.Size = New System.Drawing.Size(76, 20)
        Me.txt1Gp.TabIndex = 10
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(427, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 13)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Dirección"
        '
        'TxtDir
        '
        Me.TxtDir.Location = New System.Drawing.Point(430, 32)
        Me.TxtDir.Name = "TxtDir"
        Me.TxtDir.Size = New System.Drawing.Size(54, 20)
        Me.TxtDir.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(337, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 13)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Velocidad Max."
        '
        'TxtVelo
        '
        Me.TxtVelo.Location = New System.Drawing.Point(340, 32)
        Me.TxtVelo.Name = "TxtVelo"
        Me.TxtVelo.Size = New System.Drawing.Size(54, 20)
        Me.TxtVelo.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(254, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(69, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Curvas Izqda"
        '
        'TxtCurvasIzq
        '
        Me.TxtCurvasIzq.Location = New System.Drawing.Point(257, 32)
        Me.TxtCurvasIzq.Name = "TxtCurvasIzq"
        Me.TxtCurvasIzq.Size = New System.Drawing.Size(54, 20)
        Me.TxtCurvasIzq.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(172, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(69, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Curvas Dcha"
        '
        'TxtCurvasDcha
        '
        Me.TxtCurvasDcha.Location = New System.Drawing.Point(175, 32)
        Me.TxtCurvasDcha.Name = "TxtCurvasDcha"
        Me.TxtCurvasDcha.Size = New System.Drawing.Size(54, 20)
        Me.TxtCurvasDcha.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(97, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Curvas"
        '
        'TxtCurvas
        '
        Me.TxtCurvas.Location = New System.Drawing.Point(93, 32)
        Me.TxtCurvas.Name = "TxtCurvas"
        Me.TxtCurvas.Size = New System.Drawing.Size(54, 20)
        Me.TxtCurvas.TabIndex = 0
        '
        'FrmCircuitos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(910, 694)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmCircuitos"
        Me.Text = "FrmCircuitos"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbDep As System.Windows.Forms.ComboBox
    Friend WithEvents cbCat As System.Windows.Forms.ComboBox
    Friend WithEvents cbCircuito As System.Windows.Forms.ComboBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Btn1 As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt1Gp As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtDir As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TxtVelo As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TxtCurvasIzq As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtCurvasDcha As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtCurvas As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtVueltas As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TxtRecord As System.Windows.Forms.TextBox
    Friend WithEvents cbEquipo As System.Windows.Forms.ComboBox
    Friend WithEvents CbPiloto As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents CbTipoRecord As System.Windows.Forms.ComboBox
    Friend WithEvents cbTem2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TxtRecord2 As System.Windows.Forms.TextBox
    Friend WithEvents cbEquipo2 As System.Windows.Forms.ComboBox
    Friend WithEvents CbPiloto2 As System.Windows.Forms.ComboBox
    Friend WithEvents CbTem As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Btn2 As System.Windows.Forms.Button
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
End Class

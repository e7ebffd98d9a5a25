<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExcel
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
        Me.dgv = New System.Windows.Forms.DataGridView()
        Me.btnPegar = New System.Windows.Forms.Button()
        Me.txtColPto = New System.Windows.Forms.TextBox()
        Me.lbPTO = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lbLOC = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TxtColMedalla = New System.Windows.Forms.TextBox()
        Me.txtColPun = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.chkDep = New System.Windows.Forms.CheckBox()
        Me.txtColObs = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtColRes = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtColPais = New System.Windows.Forms.TextBox()
        Me.txtColNom = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnGrabar = New System.Windows.Forms.Button()
        Me.btnComprobar = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbMod = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cbDep = New System.Windows.Forms.ComboBox()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgv
        '
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.Location = New System.Drawing.Point(5, 19)
        Me.dgv.Name = "dgv"
        Me.dgv.Size = New System.Drawing.Size(876, 365)
        Me.dgv.TabIndex = 0
        '
        'btnPegar
        '
        Me.btnPegar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPegar.Location = New System.Drawing.Point(671, 33)
        Me.btnPegar.Name = "btnPegar"
        Me.btnPegar.Size = New System.Drawing.Size(116, 28)
        Me.btnPegar.TabIndex = 1
        Me.btnPegar.Text = "Pegar"
        Me.btnPegar.UseVisualStyleBackColor = True
        '
        'txtColPto
        '
        Me.txtColPto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtColPto.Location = New System.Drawing.Point(15, 40)
        Me.txtColPto.Name = "txtColPto"
        Me.txtColPto.Size = New System.Drawing.Size(49, 21)
        Me.txtColPto.TabIndex = 37
        '
        'lbPTO
        '
        Me.lbPTO.AutoSize = True
        Me.lbPTO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPTO.Location = New System.Drawing.Point(13, 22)
        Me.lbPTO.Name = "lbPTO"
        Me.lbPTO.Size = New System.Drawing.Size(51, 15)
        Me.lbPTO.TabIndex = 36
        Me.lbPTO.Text = "Puesto"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(191, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 15)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "Pais"
        '
        'lbLOC
        '
        Me.lbLOC.AutoSize = True
        Me.lbLOC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLOC.Location = New System.Drawing.Point(87, 23)
        Me.lbLOC.Name = "lbLOC"
        Me.lbLOC.Size = New System.Drawing.Size(80, 16)
        Me.lbLOC.TabIndex = 33
        Me.lbLOC.Text = "Deportista"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.TxtColMedalla)
        Me.GroupBox1.Controls.Add(Me.txtColPun)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.chkDep)
        Me.GroupBox1.Controls.Add(Me.txtColObs)
        Me.GroupBox1.Controls.Add(Me.btnPegar)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtColRes)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtColPais)
        Me.GroupBox1.Controls.Add(Me.txtColNom)
        Me.GroupBox1.Controls.Add(Me.lbLOC)
        Me.GroupBox1.Controls.Add(Me.txtColPto)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.lbPTO)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(866, 111)
        Me.GroupBox1.TabIndex = 38
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Columnas"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(337, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(111, 15)
        Me.Label12.TabIndex = 48
        Me.Label12.Text = "Tipo de medalla"
        '
        'TxtColMedalla
        '
        Me.TxtColMedalla.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtColMedalla.Location = New System.Drawing.Point(364, 40)
        Me.TxtColMedalla.Name = "TxtColMedalla"
        Me.TxtColMedalla.Size = New System.Drawing.Size(49, 21)
        Me.TxtColMedalla.TabIndex = 47
        '
        'txtColPun
        '
        Me.txtColPun.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtColPun.Location = New System.Drawing.Point(576, 42)
        Me.txtColPun.Name = "txtColPun"
        Me.txtColPun.Size = New System.Drawing.Size(49, 21)
        Me.txtColPun.TabIndex = 46
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(572, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(51, 15)
        Me.Label11.TabIndex = 45
        Me.Label11.Text = "Puntos"
        '
        'chkDep
        '
        Me.chkDep.AutoSize = True
        Me.chkDep.Location = New System.Drawing.Point(90, 77)
        Me.chkDep.Name = "chkDep"
        Me.chkDep.Size = New System.Drawing.Size(189, 19)
        Me.chkDep.TabIndex = 44
        Me.chkDep.Text = "Sacar Deportista delraNex"
        Me.chkDep.UseVisualStyleBackColor = True
        Me.chkDep.Visible = False
        '
        'txtColObs
        '
        Me.txtColObs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtColObs.Location = New System.Drawing.Point(493, 42)
        Me.txtColObs.Name = "txtColObs"
        Me.txtColObs.Size = New System.Drawing.Size(49, 21)
        Me.txtColObs.TabIndex = 43
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(465, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 15)
        Me.Label2.TabIndex = 42
        Me.Label2.Text = "Observaciones"
        '
        'txtColRes
        '
        Me.txtColRes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtColRes.Location = New System.Drawing.Point(264, 40)
        Me.txtColRes.Name = "txtColRes"
        Me.txtColRes.Size = New System.Drawing.Size(49, 21)
        Me.txtColRes.TabIndex = 41
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(248, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 15)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "Resultado"
        '
        'txtColPais
        '
        Me.txtColPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtColPais.Location = New System.Drawing.Point(182, 40)
        Me.txtColPais.Name = "txtColPais"
        Me.txtColPais.Size = New System.Drawing.Size(49, 21)
        Me.txtColPais.TabIndex = 39
        '
        'txtColNom
        '
        Me.txtColNom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtColNom.Location = New System.Drawing.Point(98, 40)
        Me.txtColNom.Name = "txtColNom"
        Me.txtColNom.Size = New System.Drawing.Size(49, 21)
        Me.txtColNom.TabIndex = 38
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnGrabar)
        Me.GroupBox2.Controls.Add(Me.btnComprobar)
        Me.GroupBox2.Controls.Add(Me.dgv)
        Me.GroupBox2.Location = New System.Drawing.Point(5, 205)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(889, 424)
        Me.GroupBox2.TabIndex = 39
        Me.GroupBox2.TabStop = False
        '
        'btnGrabar
        '
        Me.btnGrabar.Enabled = False
        Me.btnGrabar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGrabar.Location = New System.Drawing.Point(403, 390)
        Me.btnGrabar.Name = "btnGrabar"
        Me.btnGrabar.Size = New System.Drawing.Size(188, 28)
        Me.btnGrabar.TabIndex = 40
        Me.btnGrabar.Text = "Grabar Resultados"
        Me.btnGrabar.UseVisualStyleBackColor = True
        '
        'btnComprobar
        '
        Me.btnComprobar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnComprobar.Location = New System.Drawing.Point(632, 390)
        Me.btnComprobar.Name = "btnComprobar"
        Me.btnComprobar.Size = New System.Drawing.Size(188, 28)
        Me.btnComprobar.TabIndex = 45
        Me.btnComprobar.Text = "Comprobar Datos"
        Me.btnComprobar.UseVisualStyleBackColor = True
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.Label5)
        Me.Frame2.Controls.Add(Me.Label3)
        Me.Frame2.Controls.Add(Me.cbMod)
        Me.Frame2.Controls.Add(Me.Label18)
        Me.Frame2.Controls.Add(Me.cbDep)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.Location = New System.Drawing.Point(10, 129)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(876, 70)
        Me.Frame2.TabIndex = 45
        Me.Frame2.TabStop = False
        Me.Frame2.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(468, 33)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(306, 15)
        Me.Label5.TabIndex = 65
        Me.Label5.Text = "SI SON PAREJAS USAR '/' COMO SEPARADOR"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(241, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 13)
        Me.Label3.TabIndex = 64
        Me.Label3.Text = "Modalidad"
        '
        'cbMod
        '
        Me.cbMod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMod.FormattingEnabled = True
        Me.cbMod.Location = New System.Drawing.Point(244, 34)
        Me.cbMod.Name = "cbMod"
        Me.cbMod.Size = New System.Drawing.Size(171, 23)
        Me.cbMod.TabIndex = 60
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(6, 15)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(58, 15)
        Me.Label18.TabIndex = 56
        Me.Label18.Text = "Deporte"
        '
        'cbDep
        '
        Me.cbDep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDep.FormattingEnabled = True
        Me.cbDep.Location = New System.Drawing.Point(6, 33)
        Me.cbDep.MaxDropDownItems = 30
        Me.cbDep.Name = "cbDep"
        Me.cbDep.Size = New System.Drawing.Size(208, 23)
        Me.cbDep.TabIndex = 53
        '
        'frmExcel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(890, 631)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "frmExcel"
        Me.Text = "frmExcel"
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgv As System.Windows.Forms.DataGridView
    Friend WithEvents btnPegar As System.Windows.Forms.Button
    Friend WithEvents txtColPto As System.Windows.Forms.TextBox
    Friend WithEvents lbPTO As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lbLOC As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtColObs As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtColRes As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtColPais As System.Windows.Forms.TextBox
    Friend WithEvents txtColNom As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnComprobar As Button
    Friend WithEvents btnGrabar As Button
    Friend WithEvents chkDep As CheckBox
    Friend WithEvents txtColPun As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents TxtColMedalla As TextBox
    Friend WithEvents Frame2 As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents cbMod As ComboBox
    Friend WithEvents Label18 As Label
    Friend WithEvents cbDep As ComboBox
    Friend WithEvents Label5 As Label
End Class

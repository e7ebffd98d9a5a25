<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWEB_TENIS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWEB_TENIS))
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cbCom = New System.Windows.Forms.ComboBox()
        Me.dgv = New System.Windows.Forms.DataGridView()
        Me.btnComprobar = New System.Windows.Forms.Button()
        Me.btnGrabar = New System.Windows.Forms.Button()
        Me.btnPegar = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txt_ColPais = New System.Windows.Forms.TextBox()
        Me.txt_ColNom = New System.Windows.Forms.TextBox()
        Me.lbl_ColNom = New System.Windows.Forms.Label()
        Me.txt_ColPto = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BtnCargarElvitra = New System.Windows.Forms.Button()
        Me.txt_ColTor = New System.Windows.Forms.TextBox()
        Me.lbl_ColTor = New System.Windows.Forms.Label()
        Me.txt_ColMov = New System.Windows.Forms.TextBox()
        Me.lbl_ColMov = New System.Windows.Forms.Label()
        Me.txt_ColPuntos = New System.Windows.Forms.TextBox()
        Me.lbl_ColPuntos = New System.Windows.Forms.Label()
        Me.lbl_ColPais = New System.Windows.Forms.Label()
        Me.lbl_ColPto = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txt_Jornada = New System.Windows.Forms.TextBox()
        Me.cbJor = New System.Windows.Forms.ComboBox()
        Me.GroupBox3.SuspendLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cbCom)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(14, 10)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(321, 47)
        Me.GroupBox3.TabIndex = 47
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Competición"
        '
        'cbCom
        '
        Me.cbCom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCom.FormattingEnabled = True
        Me.cbCom.Location = New System.Drawing.Point(7, 17)
        Me.cbCom.Name = "cbCom"
        Me.cbCom.Size = New System.Drawing.Size(308, 23)
        Me.cbCom.TabIndex = 0
        '
        'dgv
        '
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.Location = New System.Drawing.Point(6, 19)
        Me.dgv.Name = "dgv"
        Me.dgv.Size = New System.Drawing.Size(875, 493)
        Me.dgv.TabIndex = 0
        '
        'btnComprobar
        '
        Me.btnComprobar.Enabled = False
        Me.btnComprobar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnComprobar.Image = CType(resources.GetObject("btnComprobar.Image"), System.Drawing.Image)
        Me.btnComprobar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnComprobar.Location = New System.Drawing.Point(405, 518)
        Me.btnComprobar.Name = "btnComprobar"
        Me.btnComprobar.Size = New System.Drawing.Size(188, 28)
        Me.btnComprobar.TabIndex = 45
        Me.btnComprobar.Text = "Comprobar Datos"
        Me.btnComprobar.UseVisualStyleBackColor = True
        '
        'btnGrabar
        '
        Me.btnGrabar.Enabled = False
        Me.btnGrabar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGrabar.Image = CType(resources.GetObject("btnGrabar.Image"), System.Drawing.Image)
        Me.btnGrabar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGrabar.Location = New System.Drawing.Point(693, 518)
        Me.btnGrabar.Name = "btnGrabar"
        Me.btnGrabar.Size = New System.Drawing.Size(188, 28)
        Me.btnGrabar.TabIndex = 40
        Me.btnGrabar.Text = "Grabar Resultados"
        Me.btnGrabar.UseVisualStyleBackColor = True
        '
        'btnPegar
        '
        Me.btnPegar.Enabled = False
        Me.btnPegar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPegar.Location = New System.Drawing.Point(529, 33)
        Me.btnPegar.Name = "btnPegar"
        Me.btnPegar.Size = New System.Drawing.Size(92, 28)
        Me.btnPegar.TabIndex = 1
        Me.btnPegar.Text = "Pegar"
        Me.btnPegar.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnGrabar)
        Me.GroupBox2.Controls.Add(Me.btnComprobar)
        Me.GroupBox2.Controls.Add(Me.dgv)
        Me.GroupBox2.Location = New System.Drawing.Point(5, 137)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(894, 554)
        Me.GroupBox2.TabIndex = 45
        Me.GroupBox2.TabStop = False
        '
        'txt_ColPais
        '
        Me.txt_ColPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ColPais.Location = New System.Drawing.Point(179, 40)
        Me.txt_ColPais.Name = "txt_ColPais"
        Me.txt_ColPais.Size = New System.Drawing.Size(49, 21)
        Me.txt_ColPais.TabIndex = 39
        '
        'txt_ColNom
        '
        Me.txt_ColNom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ColNom.Location = New System.Drawing.Point(94, 40)
        Me.txt_ColNom.Name = "txt_ColNom"
        Me.txt_ColNom.Size = New System.Drawing.Size(49, 21)
        Me.txt_ColNom.TabIndex = 38
        '
        'lbl_ColNom
        '
        Me.lbl_ColNom.AutoSize = True
        Me.lbl_ColNom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_ColNom.Location = New System.Drawing.Point(88, 22)
        Me.lbl_ColNom.Name = "lbl_ColNom"
        Me.lbl_ColNom.Size = New System.Drawing.Size(50, 13)
        Me.lbl_ColNom.TabIndex = 33
        Me.lbl_ColNom.Text = "Nombre"
        '
        'txt_ColPto
        '
        Me.txt_ColPto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ColPto.Location = New System.Drawing.Point(9, 40)
        Me.txt_ColPto.Name = "txt_ColPto"
        Me.txt_ColPto.Size = New System.Drawing.Size(49, 21)
        Me.txt_ColPto.TabIndex = 37
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BtnCargarElvitra)
        Me.GroupBox1.Controls.Add(Me.txt_ColTor)
        Me.GroupBox1.Controls.Add(Me.lbl_ColTor)
        Me.GroupBox1.Controls.Add(Me.txt_ColMov)
        Me.GroupBox1.Controls.Add(Me.lbl_ColMov)
        Me.GroupBox1.Controls.Add(Me.txt_ColPuntos)
        Me.GroupBox1.Controls.Add(Me.lbl_ColPuntos)
        Me.GroupBox1.Controls.Add(Me.btnPegar)
        Me.GroupBox1.Controls.Add(Me.txt_ColPais)
        Me.GroupBox1.Controls.Add(Me.txt_ColNom)
        Me.GroupBox1.Controls.Add(Me.lbl_ColNom)
        Me.GroupBox1.Controls.Add(Me.txt_ColPto)
        Me.GroupBox1.Controls.Add(Me.lbl_ColPais)
        Me.GroupBox1.Controls.Add(Me.lbl_ColPto)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(11, 63)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(891, 70)
        Me.GroupBox1.TabIndex = 44
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Columnas"
        '
        'BtnCargarElvitra
        '
        Me.BtnCargarElvitra.Location = New System.Drawing.Point(688, 34)
        Me.BtnCargarElvitra.Name = "BtnCargarElvitra"
        Me.BtnCargarElvitra.Size = New System.Drawing.Size(168, 26)
        Me.BtnCargarElvitra.TabIndex = 46
        Me.BtnCargarElvitra.Text = "Cargar de Elvitra/Stats"
        Me.BtnCargarElvitra.UseVisualStyleBackColor = True
        '
        'txt_ColTor
        '
        Me.txt_ColTor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ColTor.Location = New System.Drawing.Point(434, 40)
        Me.txt_ColTor.Name = "txt_ColTor"
        Me.txt_ColTor.Size = New System.Drawing.Size(49, 21)
        Me.txt_ColTor.TabIndex = 45
        '
        'lbl_ColTor
        '
        Me.lbl_ColTor.AutoSize = True
        Me.lbl_ColTor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_ColTor.Location = New System.Drawing.Point(430, 22)
        Me.lbl_ColTor.Name = "lbl_ColTor"
        Me.lbl_ColTor.Size = New System.Drawing.Size(53, 13)
        Me.lbl_ColTor.TabIndex = 44
        Me.lbl_ColTor.Text = "Torneos"
        '
        'txt_ColMov
        '
        Me.txt_ColMov.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ColMov.Location = New System.Drawing.Point(349, 40)
        Me.txt_ColMov.Name = "txt_ColMov"
        Me.txt_ColMov.Size = New System.Drawing.Size(49, 21)
        Me.txt_ColMov.TabIndex = 43
        '
        'lbl_ColMov
        '
        Me.lbl_ColMov.AutoSize = True
        Me.lbl_ColMov.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_ColMov.Location = New System.Drawing.Point(345, 22)
        Me.lbl_ColMov.Name = "lbl_ColMov"
        Me.lbl_ColMov.Size = New System.Drawing.Size(65, 13)
        Me.lbl_ColMov.TabIndex = 42
        Me.lbl_ColMov.Text = "Diferencia"
        '
        'txt_ColPuntos
        '
        Me.txt_ColPuntos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ColPuntos.Location = New System.Drawing.Point(264, 40)
        Me.txt_ColPuntos.Name = "txt_ColPuntos"
        Me.txt_ColPuntos.Size = New System.Drawing.Size(49, 21)
        Me.txt_ColPuntos.TabIndex = 41
        '
        'lbl_ColPuntos
        '
        Me.lbl_ColPuntos.AutoSize = True
        Me.lbl_ColPuntos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_ColPuntos.Location = New System.Drawing.Point(263, 22)
        Me.lbl_ColPuntos.Name = "lbl_ColPuntos"
        Me.lbl_ColPuntos.Size = New System.Drawing.Size(46, 13)
        Me.lbl_ColPuntos.TabIndex = 40
        Me.lbl_ColPuntos.Text = "Puntos"
        '
        'lbl_ColPais
        '
        Me.lbl_ColPais.AutoSize = True
        Me.lbl_ColPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_ColPais.Location = New System.Drawing.Point(185, 22)
        Me.lbl_ColPais.Name = "lbl_ColPais"
        Me.lbl_ColPais.Size = New System.Drawing.Size(33, 13)
        Me.lbl_ColPais.TabIndex = 34
        Me.lbl_ColPais.Text = "País"
        '
        'lbl_ColPto
        '
        Me.lbl_ColPto.AutoSize = True
        Me.lbl_ColPto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_ColPto.Location = New System.Drawing.Point(7, 22)
        Me.lbl_ColPto.Name = "lbl_ColPto"
        Me.lbl_ColPto.Size = New System.Drawing.Size(46, 13)
        Me.lbl_ColPto.TabIndex = 36
        Me.lbl_ColPto.Text = "Puesto"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txt_Jornada)
        Me.GroupBox4.Controls.Add(Me.cbJor)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(341, 10)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(381, 47)
        Me.GroupBox4.TabIndex = 50
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Fecha"
        '
        'txt_Jornada
        '
        Me.txt_Jornada.Enabled = False
        Me.txt_Jornada.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Jornada.Location = New System.Drawing.Point(321, 19)
        Me.txt_Jornada.Name = "txt_Jornada"
        Me.txt_Jornada.Size = New System.Drawing.Size(52, 21)
        Me.txt_Jornada.TabIndex = 16
        Me.txt_Jornada.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cbJor
        '
        Me.cbJor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbJor.FormattingEnabled = True
        Me.cbJor.Location = New System.Drawing.Point(7, 17)
        Me.cbJor.Name = "cbJor"
        Me.cbJor.Size = New System.Drawing.Size(308, 23)
        Me.cbJor.TabIndex = 0
        '
        'frmWEB_TENIS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(910, 695)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmWEB_TENIS"
        Me.Text = "T E N I S"
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cbCom As System.Windows.Forms.ComboBox
    Friend WithEvents dgv As System.Windows.Forms.DataGridView
    Friend WithEvents btnComprobar As System.Windows.Forms.Button
    Friend WithEvents btnGrabar As System.Windows.Forms.Button
    Friend WithEvents btnPegar As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_ColPais As System.Windows.Forms.TextBox
    Friend WithEvents txt_ColNom As System.Windows.Forms.TextBox
    Friend WithEvents lbl_ColNom As System.Windows.Forms.Label
    Friend WithEvents txt_ColPto As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_ColPais As System.Windows.Forms.Label
    Friend WithEvents lbl_ColPto As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cbJor As System.Windows.Forms.ComboBox
    Friend WithEvents txt_ColPuntos As System.Windows.Forms.TextBox
    Friend WithEvents lbl_ColPuntos As System.Windows.Forms.Label
    Friend WithEvents txt_ColTor As System.Windows.Forms.TextBox
    Friend WithEvents lbl_ColTor As System.Windows.Forms.Label
    Friend WithEvents txt_ColMov As System.Windows.Forms.TextBox
    Friend WithEvents lbl_ColMov As System.Windows.Forms.Label
    Friend WithEvents txt_Jornada As System.Windows.Forms.TextBox
    Friend WithEvents BtnCargarElvitra As System.Windows.Forms.Button
End Class

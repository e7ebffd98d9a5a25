<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTitulares
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmTitulares))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtLong = New System.Windows.Forms.TextBox()
        Me.txtTitular = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cbDep = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cbCat = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cbFec = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.btnEliminar = New System.Windows.Forms.Button()
        Me.btnModificar = New System.Windows.Forms.Button()
        Me.btnAñadir = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtHora = New System.Windows.Forms.TextBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.PictureMED = New System.Windows.Forms.PictureBox()
        Me.chkMED = New System.Windows.Forms.CheckBox()
        Me.PictureBAN = New System.Windows.Forms.PictureBox()
        Me.chkESP = New System.Windows.Forms.CheckBox()
        Me.btnXml = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.cbTra = New System.Windows.Forms.ComboBox()
        Me.btnXmlTodos = New System.Windows.Forms.Button()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.cbTipo = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.FrameIdioma = New System.Windows.Forms.GroupBox()
        Me.cbIdioma = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.PictureMED, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBAN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.FrameIdioma.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtLong)
        Me.GroupBox1.Controls.Add(Me.txtTitular)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 96)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(584, 152)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Titular (máximo 200 caracteres incluido espacios)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(392, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(111, 15)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "nº de caracteres"
        '
        'txtLong
        '
        Me.txtLong.Location = New System.Drawing.Point(507, 9)
        Me.txtLong.Name = "txtLong"
        Me.txtLong.Size = New System.Drawing.Size(51, 21)
        Me.txtLong.TabIndex = 2
        '
        'txtTitular
        '
        Me.txtTitular.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTitular.Location = New System.Drawing.Point(10, 36)
        Me.txtTitular.MaxLength = 200
        Me.txtTitular.Multiline = True
        Me.txtTitular.Name = "txtTitular"
        Me.txtTitular.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTitular.Size = New System.Drawing.Size(558, 105)
        Me.txtTitular.TabIndex = 1
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cbDep)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(154, 4)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(281, 49)
        Me.GroupBox5.TabIndex = 20
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Deporte"
        '
        'cbDep
        '
        Me.cbDep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDep.FormattingEnabled = True
        Me.cbDep.ItemHeight = 15
        Me.cbDep.Location = New System.Drawing.Point(13, 21)
        Me.cbDep.MaxDropDownItems = 30
        Me.cbDep.Name = "cbDep"
        Me.cbDep.Size = New System.Drawing.Size(254, 23)
        Me.cbDep.TabIndex = 15
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cbCat)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(444, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(279, 49)
        Me.GroupBox2.TabIndex = 21
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Categoría"
        '
        'cbCat
        '
        Me.cbCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCat.FormattingEnabled = True
        Me.cbCat.ItemHeight = 15
        Me.cbCat.Location = New System.Drawing.Point(13, 21)
        Me.cbCat.MaxDropDownItems = 30
        Me.cbCat.Name = "cbCat"
        Me.cbCat.Size = New System.Drawing.Size(254, 23)
        Me.cbCat.TabIndex = 16
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cbFec)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(12, 4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(136, 49)
        Me.GroupBox3.TabIndex = 22
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Fecha"
        '
        'cbFec
        '
        Me.cbFec.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFec.FormattingEnabled = True
        Me.cbFec.ItemHeight = 15
        Me.cbFec.Location = New System.Drawing.Point(13, 21)
        Me.cbFec.MaxDropDownItems = 30
        Me.cbFec.Name = "cbFec"
        Me.cbFec.Size = New System.Drawing.Size(113, 23)
        Me.cbFec.TabIndex = 15
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.DG1)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(12, 253)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(866, 344)
        Me.GroupBox4.TabIndex = 23
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Titulares"
        '
        'DG1
        '
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(6, 31)
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(854, 294)
        Me.DG1.TabIndex = 0
        '
        'btnEliminar
        '
        Me.btnEliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminar.Location = New System.Drawing.Point(625, 224)
        Me.btnEliminar.Name = "btnEliminar"
        Me.btnEliminar.Size = New System.Drawing.Size(78, 25)
        Me.btnEliminar.TabIndex = 30
        Me.btnEliminar.Text = "Eliminar"
        Me.btnEliminar.UseVisualStyleBackColor = True
        '
        'btnModificar
        '
        Me.btnModificar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificar.Location = New System.Drawing.Point(712, 225)
        Me.btnModificar.Name = "btnModificar"
        Me.btnModificar.Size = New System.Drawing.Size(78, 25)
        Me.btnModificar.TabIndex = 29
        Me.btnModificar.Text = "Modificar"
        Me.btnModificar.UseVisualStyleBackColor = True
        '
        'btnAñadir
        '
        Me.btnAñadir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAñadir.Location = New System.Drawing.Point(796, 225)
        Me.btnAñadir.Name = "btnAñadir"
        Me.btnAñadir.Size = New System.Drawing.Size(78, 25)
        Me.btnAñadir.TabIndex = 28
        Me.btnAñadir.Text = "Añadir"
        Me.btnAñadir.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label2)
        Me.GroupBox6.Controls.Add(Me.txtHora)
        Me.GroupBox6.Location = New System.Drawing.Point(624, 96)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(248, 49)
        Me.GroupBox6.TabIndex = 31
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 15)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Hora"
        '
        'txtHora
        '
        Me.txtHora.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHora.Location = New System.Drawing.Point(50, 19)
        Me.txtHora.MaxLength = 4
        Me.txtHora.Name = "txtHora"
        Me.txtHora.Size = New System.Drawing.Size(45, 21)
        Me.txtHora.TabIndex = 9
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.PictureMED)
        Me.GroupBox7.Controls.Add(Me.chkMED)
        Me.GroupBox7.Controls.Add(Me.PictureBAN)
        Me.GroupBox7.Controls.Add(Me.chkESP)
        Me.GroupBox7.Location = New System.Drawing.Point(625, 146)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(248, 69)
        Me.GroupBox7.TabIndex = 36
        Me.GroupBox7.TabStop = False
        '
        'PictureMED
        '
        Me.PictureMED.Image = CType(resources.GetObject("PictureMED.Image"), System.Drawing.Image)
        Me.PictureMED.Location = New System.Drawing.Point(11, 42)
        Me.PictureMED.Name = "PictureMED"
        Me.PictureMED.Size = New System.Drawing.Size(31, 16)
        Me.PictureMED.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureMED.TabIndex = 36
        Me.PictureMED.TabStop = False
        Me.PictureMED.Visible = False
        '
        'chkMED
        '
        Me.chkMED.AutoSize = True
        Me.chkMED.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMED.Location = New System.Drawing.Point(49, 41)
        Me.chkMED.Name = "chkMED"
        Me.chkMED.Size = New System.Drawing.Size(170, 19)
        Me.chkMED.TabIndex = 35
        Me.chkMED.Text = "¿Titular de medallas ?"
        Me.chkMED.UseVisualStyleBackColor = True
        '
        'PictureBAN
        '
        Me.PictureBAN.Image = CType(resources.GetObject("PictureBAN.Image"), System.Drawing.Image)
        Me.PictureBAN.Location = New System.Drawing.Point(10, 14)
        Me.PictureBAN.Name = "PictureBAN"
        Me.PictureBAN.Size = New System.Drawing.Size(31, 16)
        Me.PictureBAN.TabIndex = 34
        Me.PictureBAN.TabStop = False
        '
        'chkESP
        '
        Me.chkESP.AutoSize = True
        Me.chkESP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkESP.Location = New System.Drawing.Point(49, 13)
        Me.chkESP.Name = "chkESP"
        Me.chkESP.Size = New System.Drawing.Size(174, 19)
        Me.chkESP.TabIndex = 33
        Me.chkESP.Text = "¿Titular de Españoles?"
        Me.chkESP.UseVisualStyleBackColor = True
        '
        'btnXml
        '
        Me.btnXml.BackColor = System.Drawing.Color.Coral
        Me.btnXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml.ForeColor = System.Drawing.Color.White
        Me.btnXml.Location = New System.Drawing.Point(822, 70)
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(50, 23)
        Me.btnXml.TabIndex = 37
        Me.btnXml.Text = "XML"
        Me.btnXml.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 15)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Transmisor"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.cbTra)
        Me.GroupBox8.Controls.Add(Me.Label1)
        Me.GroupBox8.Location = New System.Drawing.Point(12, 54)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(423, 42)
        Me.GroupBox8.TabIndex = 38
        Me.GroupBox8.TabStop = False
        '
        'cbTra
        '
        Me.cbTra.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTra.FormattingEnabled = True
        Me.cbTra.Location = New System.Drawing.Point(96, 12)
        Me.cbTra.Name = "cbTra"
        Me.cbTra.Size = New System.Drawing.Size(314, 23)
        Me.cbTra.TabIndex = 35
        '
        'btnXmlTodos
        '
        Me.btnXmlTodos.BackColor = System.Drawing.Color.Coral
        Me.btnXmlTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXmlTodos.ForeColor = System.Drawing.Color.White
        Me.btnXmlTodos.Location = New System.Drawing.Point(651, 70)
        Me.btnXmlTodos.Name = "btnXmlTodos"
        Me.btnXmlTodos.Size = New System.Drawing.Size(126, 23)
        Me.btnXmlTodos.TabIndex = 39
        Me.btnXmlTodos.Text = "Todos los XML"
        Me.btnXmlTodos.UseVisualStyleBackColor = False
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.cbTipo)
        Me.GroupBox9.Controls.Add(Me.Label4)
        Me.GroupBox9.Location = New System.Drawing.Point(444, 54)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(188, 42)
        Me.GroupBox9.TabIndex = 40
        Me.GroupBox9.TabStop = False
        '
        'cbTipo
        '
        Me.cbTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTipo.FormattingEnabled = True
        Me.cbTipo.Location = New System.Drawing.Point(51, 13)
        Me.cbTipo.Name = "cbTipo"
        Me.cbTipo.Size = New System.Drawing.Size(130, 23)
        Me.cbTipo.TabIndex = 35
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(10, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 15)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "Tipo"
        '
        'FrameIdioma
        '
        Me.FrameIdioma.Controls.Add(Me.cbIdioma)
        Me.FrameIdioma.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameIdioma.Location = New System.Drawing.Point(738, 4)
        Me.FrameIdioma.Name = "FrameIdioma"
        Me.FrameIdioma.Size = New System.Drawing.Size(136, 49)
        Me.FrameIdioma.TabIndex = 41
        Me.FrameIdioma.TabStop = False
        Me.FrameIdioma.Text = "Idioma"
        '
        'cbIdioma
        '
        Me.cbIdioma.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbIdioma.FormattingEnabled = True
        Me.cbIdioma.ItemHeight = 15
        Me.cbIdioma.Location = New System.Drawing.Point(13, 21)
        Me.cbIdioma.MaxDropDownItems = 30
        Me.cbIdioma.Name = "cbIdioma"
        Me.cbIdioma.Size = New System.Drawing.Size(113, 23)
        Me.cbIdioma.TabIndex = 15
        '
        'FrmTitulares
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(890, 631)
        Me.Controls.Add(Me.FrameIdioma)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.btnXmlTodos)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.btnXml)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.btnEliminar)
        Me.Controls.Add(Me.btnModificar)
        Me.Controls.Add(Me.btnAñadir)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmTitulares"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "TITULARES"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.PictureMED, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBAN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.FrameIdioma.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtTitular As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents cbDep As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cbCat As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cbFec As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btnEliminar As System.Windows.Forms.Button
    Friend WithEvents btnModificar As System.Windows.Forms.Button
    Friend WithEvents btnAñadir As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents txtHora As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureMED As System.Windows.Forms.PictureBox
    Friend WithEvents chkMED As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBAN As System.Windows.Forms.PictureBox
    Friend WithEvents chkESP As System.Windows.Forms.CheckBox
    Friend WithEvents btnXml As System.Windows.Forms.Button
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents cbTra As System.Windows.Forms.ComboBox
    Friend WithEvents txtLong As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnXmlTodos As System.Windows.Forms.Button
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents cbTipo As System.Windows.Forms.ComboBox
    Private WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents FrameIdioma As System.Windows.Forms.GroupBox
    Friend WithEvents cbIdioma As System.Windows.Forms.ComboBox
End Class

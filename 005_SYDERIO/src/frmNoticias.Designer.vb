<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNoticias
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        txtSubTitulo = New System.Windows.Forms.TextBox
        btnAceptar = New System.Windows.Forms.Button
        cbTipoProta = New System.Windows.Forms.ComboBox
        GroupBox6 = New System.Windows.Forms.GroupBox
        Frame8 = New System.Windows.Forms.GroupBox
        ChkLstClientes = New System.Windows.Forms.CheckedListBox
        lstProta = New System.Windows.Forms.CheckedListBox
        GroupBox5 = New System.Windows.Forms.GroupBox
        txtNoticia = New System.Windows.Forms.TextBox
        labelDisco = New System.Windows.Forms.Label
        GroupBox4 = New System.Windows.Forms.GroupBox
        txt_Total_Noticia = New System.Windows.Forms.TextBox
        txt_Total_SubTitulo = New System.Windows.Forms.TextBox
        txt_Total_Titulo = New System.Windows.Forms.TextBox
        txtTitulo = New System.Windows.Forms.TextBox
        Label3 = New System.Windows.Forms.Label
        Label2 = New System.Windows.Forms.Label
        Label1 = New System.Windows.Forms.Label
        cbSecciones = New System.Windows.Forms.ComboBox
        GroupBox1 = New System.Windows.Forms.GroupBox
        cbDeportes = New System.Windows.Forms.ComboBox
        GroupBox2 = New System.Windows.Forms.GroupBox
        cbCompe = New System.Windows.Forms.ComboBox
        GroupBox3 = New System.Windows.Forms.GroupBox
        btnXml = New System.Windows.Forms.Button
        GroupBox7 = New System.Windows.Forms.GroupBox
        lstProtaSel = New System.Windows.Forms.ListBox
        btnEliminar = New System.Windows.Forms.Button
        GroupBox8 = New System.Windows.Forms.GroupBox
        cbIdm = New System.Windows.Forms.ComboBox
        txtXml = New System.Windows.Forms.TextBox
        GroupBox6.SuspendLayout()
        Frame8.SuspendLayout()
        GroupBox5.SuspendLayout()
        GroupBox4.SuspendLayout()
        GroupBox1.SuspendLayout()
        GroupBox2.SuspendLayout()
        GroupBox3.SuspendLayout()
        GroupBox7.SuspendLayout()
        GroupBox8.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtSubTitulo
        '
        Me.txtSubTitulo.Location = New System.Drawing.Point(77, 46)
        Me.txtSubTitulo.MaxLength = 255
        Me.txtSubTitulo.Name = "txtSubTitulo"
        Me.txtSubTitulo.Size = New System.Drawing.Size(682, 21)
        Me.txtSubTitulo.TabIndex = 4
        '
        'btnAceptar
        '
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.Location = New System.Drawing.Point(606, 515)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(179, 35)
        Me.btnAceptar.TabIndex = 29
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'cbTipoProta
        '
        Me.cbTipoProta.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTipoProta.FormattingEnabled = True
        Me.cbTipoProta.ItemHeight = 15
        Me.cbTipoProta.Location = New System.Drawing.Point(6, 17)
        Me.cbTipoProta.Name = "cbTipoProta"
        Me.cbTipoProta.Size = New System.Drawing.Size(280, 23)
        Me.cbTipoProta.TabIndex = 15
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Frame8)
        Me.GroupBox6.Controls.Add(Me.lstProta)
        Me.GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(318, 54)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(498, 282)
        Me.GroupBox6.TabIndex = 28
        Me.GroupBox6.TabStop = False
        '
        'Frame8
        '
        Me.Frame8.Controls.Add(Me.ChkLstClientes)
        Me.Frame8.Location = New System.Drawing.Point(288, 17)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Size = New System.Drawing.Size(170, 252)
        Me.Frame8.TabIndex = 1
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "Clientes"
        '
        'ChkLstClientes
        '
        Me.ChkLstClientes.CheckOnClick = True
        Me.ChkLstClientes.FormattingEnabled = True
        Me.ChkLstClientes.Location = New System.Drawing.Point(14, 26)
        Me.ChkLstClientes.Name = "ChkLstClientes"
        Me.ChkLstClientes.Size = New System.Drawing.Size(146, 212)
        Me.ChkLstClientes.TabIndex = 0
        '
        'lstProta
        '
        Me.lstProta.CheckOnClick = True
        Me.lstProta.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstProta.FormattingEnabled = True
        Me.lstProta.Location = New System.Drawing.Point(17, 14)
        Me.lstProta.Name = "lstProta"
        Me.lstProta.Size = New System.Drawing.Size(253, 260)
        Me.lstProta.TabIndex = 0
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cbTipoProta)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(7, 150)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(292, 45)
        Me.GroupBox5.TabIndex = 26
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Tipo protagonista"
        '
        'txtNoticia
        '
        Me.txtNoticia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNoticia.Location = New System.Drawing.Point(77, 73)
        Me.txtNoticia.Multiline = True
        Me.txtNoticia.Name = "txtNoticia"
        Me.txtNoticia.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNoticia.Size = New System.Drawing.Size(682, 95)
        Me.txtNoticia.TabIndex = 5
        '
        'labelDisco
        '
        Me.labelDisco.AutoSize = True
        Me.labelDisco.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelDisco.Location = New System.Drawing.Point(27, 626)
        Me.labelDisco.Name = "labelDisco"
        Me.labelDisco.Size = New System.Drawing.Size(27, 15)
        Me.labelDisco.TabIndex = 22
        Me.labelDisco.Text = "1.0"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txt_Total_Noticia)
        Me.GroupBox4.Controls.Add(Me.txt_Total_SubTitulo)
        Me.GroupBox4.Controls.Add(Me.txt_Total_Titulo)
        Me.GroupBox4.Controls.Add(Me.txtNoticia)
        Me.GroupBox4.Controls.Add(Me.txtSubTitulo)
        Me.GroupBox4.Controls.Add(Me.txtTitulo)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(7, 334)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(809, 175)
        Me.GroupBox4.TabIndex = 27
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Noticia"
        '
        'txt_Total_Noticia
        '
        Me.txt_Total_Noticia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Total_Noticia.Location = New System.Drawing.Point(765, 74)
        Me.txt_Total_Noticia.Name = "txt_Total_Noticia"
        Me.txt_Total_Noticia.Size = New System.Drawing.Size(41, 20)
        Me.txt_Total_Noticia.TabIndex = 8
        '
        'txt_Total_SubTitulo
        '
        Me.txt_Total_SubTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Total_SubTitulo.Location = New System.Drawing.Point(765, 46)
        Me.txt_Total_SubTitulo.Name = "txt_Total_SubTitulo"
        Me.txt_Total_SubTitulo.Size = New System.Drawing.Size(41, 20)
        Me.txt_Total_SubTitulo.TabIndex = 7
        '
        'txt_Total_Titulo
        '
        Me.txt_Total_Titulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Total_Titulo.Location = New System.Drawing.Point(765, 16)
        Me.txt_Total_Titulo.Name = "txt_Total_Titulo"
        Me.txt_Total_Titulo.Size = New System.Drawing.Size(41, 20)
        Me.txt_Total_Titulo.TabIndex = 6
        '
        'txtTitulo
        '
        Me.txtTitulo.Location = New System.Drawing.Point(77, 16)
        Me.txtTitulo.MaxLength = 255
        Me.txtTitulo.Name = "txtTitulo"
        Me.txtTitulo.Size = New System.Drawing.Size(682, 21)
        Me.txtTitulo.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 15)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Cuerpo"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Subtítulo"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Título"
        '
        'cbSecciones
        '
        Me.cbSecciones.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSecciones.FormattingEnabled = True
        Me.cbSecciones.ItemHeight = 15
        Me.cbSecciones.Location = New System.Drawing.Point(6, 17)
        Me.cbSecciones.Name = "cbSecciones"
        Me.cbSecciones.Size = New System.Drawing.Size(280, 23)
        Me.cbSecciones.TabIndex = 15
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbDeportes)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(7, 54)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(292, 45)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.TabStop = False
        '
        'cbDeportes
        '
        Me.cbDeportes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDeportes.FormattingEnabled = True
        Me.cbDeportes.ItemHeight = 15
        Me.cbDeportes.Location = New System.Drawing.Point(6, 16)
        Me.cbDeportes.MaxDropDownItems = 40
        Me.cbDeportes.Name = "cbDeportes"
        Me.cbDeportes.Size = New System.Drawing.Size(280, 23)
        Me.cbDeportes.TabIndex = 15
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cbSecciones)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(7, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(292, 45)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Sección"
        '
        'cbCompe
        '
        Me.cbCompe.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCompe.FormattingEnabled = True
        Me.cbCompe.ItemHeight = 15
        Me.cbCompe.Location = New System.Drawing.Point(6, 16)
        Me.cbCompe.MaxDropDownItems = 40
        Me.cbCompe.Name = "cbCompe"
        Me.cbCompe.Size = New System.Drawing.Size(280, 23)
        Me.cbCompe.TabIndex = 15
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cbCompe)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(7, 102)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(292, 45)
        Me.GroupBox3.TabIndex = 25
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Competición"
        '
        'btnXml
        '
        Me.btnXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml.Location = New System.Drawing.Point(7, 515)
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(179, 35)
        Me.btnXml.TabIndex = 30
        Me.btnXml.Text = "XML"
        Me.btnXml.UseVisualStyleBackColor = True
        Me.btnXml.Visible = False
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.lstProtaSel)
        Me.GroupBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.Location = New System.Drawing.Point(12, 251)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(222, 77)
        Me.GroupBox7.TabIndex = 31
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Protagonistas"
        '
        'lstProtaSel
        '
        Me.lstProtaSel.Enabled = False
        Me.lstProtaSel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstProtaSel.FormattingEnabled = True
        Me.lstProtaSel.Location = New System.Drawing.Point(12, 20)
        Me.lstProtaSel.Name = "lstProtaSel"
        Me.lstProtaSel.Size = New System.Drawing.Size(204, 30)
        Me.lstProtaSel.TabIndex = 0
        '
        'btnEliminar
        '
        Me.btnEliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminar.Location = New System.Drawing.Point(343, 515)
        Me.btnEliminar.Name = "btnEliminar"
        Me.btnEliminar.Size = New System.Drawing.Size(179, 35)
        Me.btnEliminar.TabIndex = 32
        Me.btnEliminar.Text = "Eliminar"
        Me.btnEliminar.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.cbIdm)
        Me.GroupBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox8.Location = New System.Drawing.Point(7, 198)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(292, 45)
        Me.GroupBox8.TabIndex = 33
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Idioma"
        '
        'cbIdm
        '
        Me.cbIdm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbIdm.FormattingEnabled = True
        Me.cbIdm.ItemHeight = 15
        Me.cbIdm.Location = New System.Drawing.Point(6, 17)
        Me.cbIdm.Name = "cbIdm"
        Me.cbIdm.Size = New System.Drawing.Size(280, 23)
        Me.cbIdm.TabIndex = 15
        '
        'txtXml
        '
        Me.txtXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtXml.Location = New System.Drawing.Point(324, 12)
        Me.txtXml.Multiline = True
        Me.txtXml.Name = "txtXml"
        Me.txtXml.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtXml.Size = New System.Drawing.Size(442, 34)
        Me.txtXml.TabIndex = 34
        Me.txtXml.Visible = False
        '
        'frmNoticias
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(819, 566)
        Me.Controls.Add(Me.txtXml)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.btnEliminar)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.labelDisco)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btnXml)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNoticias"
        Me.ShowIcon = False
        Me.Text = "N O T I C I A S"
        Me.GroupBox6.ResumeLayout(False)
        Me.Frame8.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSubTitulo As System.Windows.Forms.TextBox
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents cbTipoProta As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents lstProta As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents txtNoticia As System.Windows.Forms.TextBox
    Friend WithEvents labelDisco As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtTitulo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbSecciones As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbDeportes As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cbCompe As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnXml As System.Windows.Forms.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents lstProtaSel As System.Windows.Forms.ListBox
    Friend WithEvents btnEliminar As System.Windows.Forms.Button
    Friend WithEvents Frame8 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkLstClientes As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents cbIdm As System.Windows.Forms.ComboBox
    Friend WithEvents txtXml As System.Windows.Forms.TextBox
    Friend WithEvents txt_Total_Noticia As System.Windows.Forms.TextBox
    Friend WithEvents txt_Total_SubTitulo As System.Windows.Forms.TextBox
    Friend WithEvents txt_Total_Titulo As System.Windows.Forms.TextBox
End Class

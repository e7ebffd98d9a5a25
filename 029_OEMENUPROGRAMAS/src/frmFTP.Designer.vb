<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFTP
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFTP))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbCli = New System.Windows.Forms.ComboBox()
        Me.GroupFTP = New System.Windows.Forms.GroupBox()
        Me.chk_emailErrorAdd = New System.Windows.Forms.CheckBox()
        Me.txt_emailErrorAdd = New System.Windows.Forms.TextBox()
        Me.chk_Envio_ftp_Passive = New System.Windows.Forms.CheckBox()
        Me.txt_Envio_ftp_Cuenta = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txt_Envio_ftp_Puerto = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txt_Envio_ftp_Directorio = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txt_Envio_ftp_Password = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txt_Envio_ftp_Usuario = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txt_Envio_ftp_Host = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btn_Enviar = New System.Windows.Forms.Button()
        Me.btn_Carpeta = New System.Windows.Forms.Button()
        Me.txt_Fichero = New System.Windows.Forms.TextBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.File = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Size = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Fecha = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Permisos = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Path = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txt_SitioRemoto = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.lst_Log = New System.Windows.Forms.ListBox()
        Me.GroupBox2.SuspendLayout()
        Me.GroupFTP.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.cbCli)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(896, 46)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Gray
        Me.Label4.Location = New System.Drawing.Point(8, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(111, 15)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Cliente de Envío"
        '
        'cbCli
        '
        Me.cbCli.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCli.FormattingEnabled = True
        Me.cbCli.Location = New System.Drawing.Point(143, 14)
        Me.cbCli.Name = "cbCli"
        Me.cbCli.Size = New System.Drawing.Size(296, 23)
        Me.cbCli.TabIndex = 0
        '
        'GroupFTP
        '
        Me.GroupFTP.Controls.Add(Me.chk_emailErrorAdd)
        Me.GroupFTP.Controls.Add(Me.txt_emailErrorAdd)
        Me.GroupFTP.Controls.Add(Me.chk_Envio_ftp_Passive)
        Me.GroupFTP.Controls.Add(Me.txt_Envio_ftp_Cuenta)
        Me.GroupFTP.Controls.Add(Me.Label16)
        Me.GroupFTP.Controls.Add(Me.txt_Envio_ftp_Puerto)
        Me.GroupFTP.Controls.Add(Me.Label17)
        Me.GroupFTP.Controls.Add(Me.txt_Envio_ftp_Directorio)
        Me.GroupFTP.Controls.Add(Me.Label15)
        Me.GroupFTP.Controls.Add(Me.txt_Envio_ftp_Password)
        Me.GroupFTP.Controls.Add(Me.Label12)
        Me.GroupFTP.Controls.Add(Me.txt_Envio_ftp_Usuario)
        Me.GroupFTP.Controls.Add(Me.Label13)
        Me.GroupFTP.Controls.Add(Me.txt_Envio_ftp_Host)
        Me.GroupFTP.Controls.Add(Me.Label14)
        Me.GroupFTP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupFTP.Location = New System.Drawing.Point(12, 50)
        Me.GroupFTP.Name = "GroupFTP"
        Me.GroupFTP.Size = New System.Drawing.Size(896, 120)
        Me.GroupFTP.TabIndex = 7
        Me.GroupFTP.TabStop = False
        Me.GroupFTP.Text = "FTP"
        '
        'chk_emailErrorAdd
        '
        Me.chk_emailErrorAdd.AutoSize = True
        Me.chk_emailErrorAdd.Checked = True
        Me.chk_emailErrorAdd.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_emailErrorAdd.Location = New System.Drawing.Point(271, 65)
        Me.chk_emailErrorAdd.Name = "chk_emailErrorAdd"
        Me.chk_emailErrorAdd.Size = New System.Drawing.Size(126, 19)
        Me.chk_emailErrorAdd.TabIndex = 21
        Me.chk_emailErrorAdd.Text = "Correo de Aviso"
        Me.chk_emailErrorAdd.UseVisualStyleBackColor = True
        Me.chk_emailErrorAdd.Visible = False
        '
        'txt_emailErrorAdd
        '
        Me.txt_emailErrorAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_emailErrorAdd.Location = New System.Drawing.Point(399, 62)
        Me.txt_emailErrorAdd.Multiline = True
        Me.txt_emailErrorAdd.Name = "txt_emailErrorAdd"
        Me.txt_emailErrorAdd.Size = New System.Drawing.Size(493, 54)
        Me.txt_emailErrorAdd.TabIndex = 20
        Me.txt_emailErrorAdd.Visible = False
        '
        'chk_Envio_ftp_Passive
        '
        Me.chk_Envio_ftp_Passive.AutoSize = True
        Me.chk_Envio_ftp_Passive.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_Envio_ftp_Passive.Location = New System.Drawing.Point(10, 65)
        Me.chk_Envio_ftp_Passive.Name = "chk_Envio_ftp_Passive"
        Me.chk_Envio_ftp_Passive.Size = New System.Drawing.Size(184, 19)
        Me.chk_Envio_ftp_Passive.TabIndex = 6
        Me.chk_Envio_ftp_Passive.Text = "Usa ""Passive Transfer Mode"""
        Me.chk_Envio_ftp_Passive.UseVisualStyleBackColor = True
        '
        'txt_Envio_ftp_Cuenta
        '
        Me.txt_Envio_ftp_Cuenta.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Envio_ftp_Cuenta.Location = New System.Drawing.Point(721, 38)
        Me.txt_Envio_ftp_Cuenta.MaxLength = 100
        Me.txt_Envio_ftp_Cuenta.Name = "txt_Envio_ftp_Cuenta"
        Me.txt_Envio_ftp_Cuenta.Size = New System.Drawing.Size(172, 21)
        Me.txt_Envio_ftp_Cuenta.TabIndex = 5
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Gray
        Me.Label16.Location = New System.Drawing.Point(647, 40)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(52, 15)
        Me.Label16.TabIndex = 19
        Me.Label16.Text = "Cuenta"
        '
        'txt_Envio_ftp_Puerto
        '
        Me.txt_Envio_ftp_Puerto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Envio_ftp_Puerto.Location = New System.Drawing.Point(469, 38)
        Me.txt_Envio_ftp_Puerto.MaxLength = 100
        Me.txt_Envio_ftp_Puerto.Name = "txt_Envio_ftp_Puerto"
        Me.txt_Envio_ftp_Puerto.Size = New System.Drawing.Size(172, 21)
        Me.txt_Envio_ftp_Puerto.TabIndex = 4
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Gray
        Me.Label17.Location = New System.Drawing.Point(395, 40)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(49, 15)
        Me.Label17.TabIndex = 17
        Me.Label17.Text = "Puerto"
        '
        'txt_Envio_ftp_Directorio
        '
        Me.txt_Envio_ftp_Directorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Envio_ftp_Directorio.Location = New System.Drawing.Point(81, 38)
        Me.txt_Envio_ftp_Directorio.MaxLength = 100
        Me.txt_Envio_ftp_Directorio.Name = "txt_Envio_ftp_Directorio"
        Me.txt_Envio_ftp_Directorio.Size = New System.Drawing.Size(308, 21)
        Me.txt_Envio_ftp_Directorio.TabIndex = 3
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Gray
        Me.Label15.Location = New System.Drawing.Point(7, 40)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(70, 15)
        Me.Label15.TabIndex = 15
        Me.Label15.Text = "Directorio"
        '
        'txt_Envio_ftp_Password
        '
        Me.txt_Envio_ftp_Password.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Envio_ftp_Password.Location = New System.Drawing.Point(721, 13)
        Me.txt_Envio_ftp_Password.MaxLength = 100
        Me.txt_Envio_ftp_Password.Name = "txt_Envio_ftp_Password"
        Me.txt_Envio_ftp_Password.Size = New System.Drawing.Size(172, 21)
        Me.txt_Envio_ftp_Password.TabIndex = 2
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Gray
        Me.Label12.Location = New System.Drawing.Point(644, 16)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(69, 15)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "Password"
        '
        'txt_Envio_ftp_Usuario
        '
        Me.txt_Envio_ftp_Usuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Envio_ftp_Usuario.Location = New System.Drawing.Point(469, 13)
        Me.txt_Envio_ftp_Usuario.MaxLength = 100
        Me.txt_Envio_ftp_Usuario.Name = "txt_Envio_ftp_Usuario"
        Me.txt_Envio_ftp_Usuario.Size = New System.Drawing.Size(172, 21)
        Me.txt_Envio_ftp_Usuario.TabIndex = 1
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Gray
        Me.Label13.Location = New System.Drawing.Point(395, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(57, 15)
        Me.Label13.TabIndex = 11
        Me.Label13.Text = "Usuario"
        '
        'txt_Envio_ftp_Host
        '
        Me.txt_Envio_ftp_Host.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Envio_ftp_Host.Location = New System.Drawing.Point(81, 13)
        Me.txt_Envio_ftp_Host.MaxLength = 100
        Me.txt_Envio_ftp_Host.Name = "txt_Envio_ftp_Host"
        Me.txt_Envio_ftp_Host.Size = New System.Drawing.Size(308, 21)
        Me.txt_Envio_ftp_Host.TabIndex = 0
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Gray
        Me.Label14.Location = New System.Drawing.Point(7, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(68, 15)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "Dirección"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btn_Enviar)
        Me.GroupBox1.Controls.Add(Me.btn_Carpeta)
        Me.GroupBox1.Controls.Add(Me.txt_Fichero)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 169)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(896, 51)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Fichero a enviar"
        '
        'btn_Enviar
        '
        Me.btn_Enviar.Location = New System.Drawing.Point(742, 14)
        Me.btn_Enviar.Name = "btn_Enviar"
        Me.btn_Enviar.Size = New System.Drawing.Size(146, 31)
        Me.btn_Enviar.TabIndex = 6
        Me.btn_Enviar.Text = "Enviar"
        Me.btn_Enviar.UseVisualStyleBackColor = True
        '
        'btn_Carpeta
        '
        Me.btn_Carpeta.Image = CType(resources.GetObject("btn_Carpeta.Image"), System.Drawing.Image)
        Me.btn_Carpeta.Location = New System.Drawing.Point(708, 21)
        Me.btn_Carpeta.Name = "btn_Carpeta"
        Me.btn_Carpeta.Size = New System.Drawing.Size(24, 24)
        Me.btn_Carpeta.TabIndex = 5
        Me.btn_Carpeta.UseVisualStyleBackColor = True
        '
        'txt_Fichero
        '
        Me.txt_Fichero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Fichero.Location = New System.Drawing.Point(10, 22)
        Me.txt_Fichero.MaxLength = 100
        Me.txt_Fichero.Name = "txt_Fichero"
        Me.txt_Fichero.Size = New System.Drawing.Size(689, 21)
        Me.txt_Fichero.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "CARPETA")
        Me.ImageList1.Images.SetKeyName(1, "FICHERO")
        '
        'ListView2
        '
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.File, Me.Size, Me.Fecha, Me.Permisos, Me.Path})
        Me.ListView2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView2.Location = New System.Drawing.Point(6, 40)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(884, 288)
        Me.ListView2.SmallImageList = Me.ImageList1
        Me.ListView2.TabIndex = 13
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'File
        '
        Me.File.Text = "Nombre de Archivo"
        Me.File.Width = 300
        '
        'Size
        '
        Me.Size.Text = "Tamaño"
        Me.Size.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Size.Width = 100
        '
        'Fecha
        '
        Me.Fecha.Text = "Fecha UTC"
        Me.Fecha.Width = 200
        '
        'Permisos
        '
        Me.Permisos.Text = "Permisos"
        Me.Permisos.Width = 150
        '
        'Path
        '
        Me.Path.Text = "Path"
        Me.Path.Width = 100
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txt_SitioRemoto)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.ListView2)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 380)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(896, 334)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        '
        'txt_SitioRemoto
        '
        Me.txt_SitioRemoto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_SitioRemoto.Location = New System.Drawing.Point(105, 13)
        Me.txt_SitioRemoto.MaxLength = 100
        Me.txt_SitioRemoto.Name = "txt_SitioRemoto"
        Me.txt_SitioRemoto.Size = New System.Drawing.Size(776, 21)
        Me.txt_SitioRemoto.TabIndex = 14
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Gray
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 15)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Sitio Remoto"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lst_Log)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(12, 226)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(896, 152)
        Me.GroupBox4.TabIndex = 15
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Log"
        '
        'lst_Log
        '
        Me.lst_Log.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst_Log.FormattingEnabled = True
        Me.lst_Log.ItemHeight = 15
        Me.lst_Log.Location = New System.Drawing.Point(12, 37)
        Me.lst_Log.Name = "lst_Log"
        Me.lst_Log.Size = New System.Drawing.Size(869, 109)
        Me.lst_Log.TabIndex = 1
        '
        'frmFTP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupFTP)
        Me.Controls.Add(Me.GroupBox2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFTP"
        Me.ShowInTaskbar = False
        Me.Text = "ENVÍO POR FTP"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupFTP.ResumeLayout(False)
        Me.GroupFTP.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cbCli As System.Windows.Forms.ComboBox
    Friend WithEvents GroupFTP As System.Windows.Forms.GroupBox
    Friend WithEvents chk_Envio_ftp_Passive As System.Windows.Forms.CheckBox
    Friend WithEvents txt_Envio_ftp_Cuenta As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txt_Envio_ftp_Puerto As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txt_Envio_ftp_Directorio As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txt_Envio_ftp_Password As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txt_Envio_ftp_Usuario As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txt_Envio_ftp_Host As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Fichero As System.Windows.Forms.TextBox
    Friend WithEvents btn_Carpeta As System.Windows.Forms.Button
    Friend WithEvents btn_Enviar As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents ListView2 As ListView
    Friend WithEvents File As ColumnHeader
    Friend WithEvents Size As ColumnHeader
    Friend WithEvents Fecha As ColumnHeader
    Friend WithEvents Permisos As ColumnHeader
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents txt_SitioRemoto As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Path As ColumnHeader
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents chk_emailErrorAdd As CheckBox
    Friend WithEvents txt_emailErrorAdd As TextBox
    Friend WithEvents lst_Log As ListBox
End Class

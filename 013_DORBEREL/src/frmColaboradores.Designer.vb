<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColaboradores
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmColaboradores))
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnModificar = New System.Windows.Forms.Button()
        Me.btnEliminar = New System.Windows.Forms.Button()
        Me.GroupBoxNOM = New System.Windows.Forms.GroupBox()
        Me.txt_Nif = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_Apellido2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_Apellido1 = New System.Windows.Forms.TextBox()
        Me.lbl_HoraCierre = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txt_idColaborador = New System.Windows.Forms.TextBox()
        Me.txt_Nombre = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBoxDGV = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtBuscar = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbCriterio = New System.Windows.Forms.ComboBox()
        Me.btnMaxi = New System.Windows.Forms.Button()
        Me.dgvCOL = New System.Windows.Forms.DataGridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txt_email = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txt_Telefono3 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_Telefono2 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_Telefono1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_Movil = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cb_Tipo = New System.Windows.Forms.ComboBox()
        Me.chk_Firma = New System.Windows.Forms.CheckBox()
        Me.chk_Coordinador = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_Observaciones = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btnCalcularIBAN = New System.Windows.Forms.Button()
        Me.libLink = New System.Windows.Forms.LinkLabel()
        Me.txt_Cuenta = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txt_IBAN_papel = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txt_BIC = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txt_IBAN = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cb_idPago = New System.Windows.Forms.ComboBox()
        Me.chk_NoPagar = New System.Windows.Forms.CheckBox()
        Me.txt_CCC_DC = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txt_CCC_CTA = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt_CCC_OFI = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt_CCC_BAN = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txt_Fijo = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.btn_Cartas = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txt_CP = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txt_Localidad = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cb_Provincia = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txt_Direccion = New System.Windows.Forms.TextBox()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBoxNOM.SuspendLayout()
        Me.GroupBoxDGV.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvCOL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox7
        '
        Me.GroupBox7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox7.Controls.Add(Me.btnBuscar)
        Me.GroupBox7.Controls.Add(Me.btnAceptar)
        Me.GroupBox7.Controls.Add(Me.btnCancelar)
        Me.GroupBox7.Controls.Add(Me.btnModificar)
        Me.GroupBox7.Controls.Add(Me.btnEliminar)
        Me.GroupBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.Location = New System.Drawing.Point(11, 701)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(886, 41)
        Me.GroupBox7.TabIndex = 12
        Me.GroupBox7.TabStop = False
        '
        'btnBuscar
        '
        Me.btnBuscar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscar.Image = CType(resources.GetObject("btnBuscar.Image"), System.Drawing.Image)
        Me.btnBuscar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBuscar.Location = New System.Drawing.Point(399, 13)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(80, 25)
        Me.btnBuscar.TabIndex = 49
        Me.btnBuscar.Text = "Buscar"
        Me.btnBuscar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.Image = CType(resources.GetObject("btnAceptar.Image"), System.Drawing.Image)
        Me.btnAceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAceptar.Location = New System.Drawing.Point(787, 13)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(80, 25)
        Me.btnAceptar.TabIndex = 47
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'btnCancelar
        '
        Me.btnCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelar.Image = CType(resources.GetObject("btnCancelar.Image"), System.Drawing.Image)
        Me.btnCancelar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancelar.Location = New System.Drawing.Point(593, 13)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(80, 25)
        Me.btnCancelar.TabIndex = 46
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnModificar
        '
        Me.btnModificar.Enabled = False
        Me.btnModificar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificar.Image = CType(resources.GetObject("btnModificar.Image"), System.Drawing.Image)
        Me.btnModificar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnModificar.Location = New System.Drawing.Point(205, 13)
        Me.btnModificar.Name = "btnModificar"
        Me.btnModificar.Size = New System.Drawing.Size(80, 25)
        Me.btnModificar.TabIndex = 45
        Me.btnModificar.Text = "Modificar"
        Me.btnModificar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnModificar.UseVisualStyleBackColor = True
        '
        'btnEliminar
        '
        Me.btnEliminar.Enabled = False
        Me.btnEliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminar.Image = CType(resources.GetObject("btnEliminar.Image"), System.Drawing.Image)
        Me.btnEliminar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEliminar.Location = New System.Drawing.Point(11, 13)
        Me.btnEliminar.Name = "btnEliminar"
        Me.btnEliminar.Size = New System.Drawing.Size(80, 25)
        Me.btnEliminar.TabIndex = 44
        Me.btnEliminar.Text = "Eliminar"
        Me.btnEliminar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEliminar.UseVisualStyleBackColor = True
        '
        'GroupBoxNOM
        '
        Me.GroupBoxNOM.Controls.Add(Me.txt_Nif)
        Me.GroupBoxNOM.Controls.Add(Me.Label3)
        Me.GroupBoxNOM.Controls.Add(Me.txt_Apellido2)
        Me.GroupBoxNOM.Controls.Add(Me.Label2)
        Me.GroupBoxNOM.Controls.Add(Me.txt_Apellido1)
        Me.GroupBoxNOM.Controls.Add(Me.lbl_HoraCierre)
        Me.GroupBoxNOM.Controls.Add(Me.Label18)
        Me.GroupBoxNOM.Controls.Add(Me.txt_idColaborador)
        Me.GroupBoxNOM.Controls.Add(Me.txt_Nombre)
        Me.GroupBoxNOM.Controls.Add(Me.Label1)
        Me.GroupBoxNOM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxNOM.Location = New System.Drawing.Point(351, 11)
        Me.GroupBoxNOM.Name = "GroupBoxNOM"
        Me.GroupBoxNOM.Size = New System.Drawing.Size(546, 114)
        Me.GroupBoxNOM.TabIndex = 0
        Me.GroupBoxNOM.TabStop = False
        '
        'txt_Nif
        '
        Me.txt_Nif.BackColor = System.Drawing.SystemColors.Window
        Me.txt_Nif.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Nif.Location = New System.Drawing.Point(265, 30)
        Me.txt_Nif.Name = "txt_Nif"
        Me.txt_Nif.Size = New System.Drawing.Size(188, 21)
        Me.txt_Nif.TabIndex = 3
        Me.txt_Nif.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(269, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 15)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "NIF"
        '
        'txt_Apellido2
        '
        Me.txt_Apellido2.BackColor = System.Drawing.SystemColors.Window
        Me.txt_Apellido2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Apellido2.Location = New System.Drawing.Point(265, 83)
        Me.txt_Apellido2.Name = "txt_Apellido2"
        Me.txt_Apellido2.Size = New System.Drawing.Size(249, 21)
        Me.txt_Apellido2.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(267, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 15)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Apellido 2"
        '
        'txt_Apellido1
        '
        Me.txt_Apellido1.BackColor = System.Drawing.SystemColors.Window
        Me.txt_Apellido1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Apellido1.Location = New System.Drawing.Point(14, 83)
        Me.txt_Apellido1.Name = "txt_Apellido1"
        Me.txt_Apellido1.Size = New System.Drawing.Size(249, 21)
        Me.txt_Apellido1.TabIndex = 1
        '
        'lbl_HoraCierre
        '
        Me.lbl_HoraCierre.AutoSize = True
        Me.lbl_HoraCierre.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_HoraCierre.Location = New System.Drawing.Point(11, 65)
        Me.lbl_HoraCierre.Name = "lbl_HoraCierre"
        Me.lbl_HoraCierre.Size = New System.Drawing.Size(71, 15)
        Me.lbl_HoraCierre.TabIndex = 15
        Me.lbl_HoraCierre.Text = "Apellido 1"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(464, 12)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(19, 15)
        Me.Label18.TabIndex = 14
        Me.Label18.Text = "id"
        '
        'txt_idColaborador
        '
        Me.txt_idColaborador.BackColor = System.Drawing.Color.SkyBlue
        Me.txt_idColaborador.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idColaborador.Location = New System.Drawing.Point(459, 30)
        Me.txt_idColaborador.Name = "txt_idColaborador"
        Me.txt_idColaborador.ReadOnly = True
        Me.txt_idColaborador.Size = New System.Drawing.Size(80, 21)
        Me.txt_idColaborador.TabIndex = 13
        Me.txt_idColaborador.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_Nombre
        '
        Me.txt_Nombre.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Nombre.Location = New System.Drawing.Point(14, 30)
        Me.txt_Nombre.MaxLength = 100
        Me.txt_Nombre.Name = "txt_Nombre"
        Me.txt_Nombre.Size = New System.Drawing.Size(249, 21)
        Me.txt_Nombre.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Nombre"
        '
        'GroupBoxDGV
        '
        Me.GroupBoxDGV.Controls.Add(Me.GroupBox2)
        Me.GroupBoxDGV.Controls.Add(Me.GroupBox1)
        Me.GroupBoxDGV.Controls.Add(Me.btnMaxi)
        Me.GroupBoxDGV.Controls.Add(Me.dgvCOL)
        Me.GroupBoxDGV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxDGV.Location = New System.Drawing.Point(11, 11)
        Me.GroupBoxDGV.Name = "GroupBoxDGV"
        Me.GroupBoxDGV.Size = New System.Drawing.Size(331, 692)
        Me.GroupBoxDGV.TabIndex = 5
        Me.GroupBoxDGV.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtBuscar)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 9)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(270, 49)
        Me.GroupBox2.TabIndex = 22
        Me.GroupBox2.TabStop = False
        '
        'txtBuscar
        '
        Me.txtBuscar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBuscar.Location = New System.Drawing.Point(6, 20)
        Me.txtBuscar.Name = "txtBuscar"
        Me.txtBuscar.Size = New System.Drawing.Size(258, 21)
        Me.txtBuscar.TabIndex = 19
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbCriterio)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 632)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(318, 47)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        '
        'cbCriterio
        '
        Me.cbCriterio.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCriterio.FormattingEnabled = True
        Me.cbCriterio.Location = New System.Drawing.Point(6, 14)
        Me.cbCriterio.Name = "cbCriterio"
        Me.cbCriterio.Size = New System.Drawing.Size(302, 23)
        Me.cbCriterio.TabIndex = 3
        '
        'btnMaxi
        '
        Me.btnMaxi.Image = CType(resources.GetObject("btnMaxi.Image"), System.Drawing.Image)
        Me.btnMaxi.Location = New System.Drawing.Point(289, 20)
        Me.btnMaxi.Name = "btnMaxi"
        Me.btnMaxi.Size = New System.Drawing.Size(27, 27)
        Me.btnMaxi.TabIndex = 20
        Me.btnMaxi.TabStop = False
        Me.btnMaxi.UseVisualStyleBackColor = True
        '
        'dgvCOL
        '
        Me.dgvCOL.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCOL.Location = New System.Drawing.Point(10, 64)
        Me.dgvCOL.Name = "dgvCOL"
        Me.dgvCOL.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCOL.Size = New System.Drawing.Size(309, 562)
        Me.dgvCOL.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txt_email)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Controls.Add(Me.txt_Telefono3)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.txt_Telefono2)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.txt_Telefono1)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.txt_Movil)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(351, 230)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(546, 118)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Datos de Contacto"
        '
        'txt_email
        '
        Me.txt_email.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_email.Location = New System.Drawing.Point(168, 43)
        Me.txt_email.MaxLength = 100
        Me.txt_email.Name = "txt_email"
        Me.txt_email.Size = New System.Drawing.Size(371, 21)
        Me.txt_email.TabIndex = 1
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Gray
        Me.Label22.Location = New System.Drawing.Point(169, 25)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(43, 15)
        Me.Label22.TabIndex = 21
        Me.Label22.Text = "email"
        '
        'txt_Telefono3
        '
        Me.txt_Telefono3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Telefono3.Location = New System.Drawing.Point(328, 87)
        Me.txt_Telefono3.MaxLength = 100
        Me.txt_Telefono3.Name = "txt_Telefono3"
        Me.txt_Telefono3.Size = New System.Drawing.Size(155, 21)
        Me.txt_Telefono3.TabIndex = 4
        Me.txt_Telefono3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Gray
        Me.Label6.Location = New System.Drawing.Point(324, 69)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 15)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Teléfono 3"
        '
        'txt_Telefono2
        '
        Me.txt_Telefono2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Telefono2.Location = New System.Drawing.Point(173, 86)
        Me.txt_Telefono2.MaxLength = 100
        Me.txt_Telefono2.Name = "txt_Telefono2"
        Me.txt_Telefono2.Size = New System.Drawing.Size(149, 21)
        Me.txt_Telefono2.TabIndex = 3
        Me.txt_Telefono2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Gray
        Me.Label5.Location = New System.Drawing.Point(169, 68)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 15)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Teléfono 2"
        '
        'txt_Telefono1
        '
        Me.txt_Telefono1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Telefono1.Location = New System.Drawing.Point(15, 87)
        Me.txt_Telefono1.MaxLength = 100
        Me.txt_Telefono1.Name = "txt_Telefono1"
        Me.txt_Telefono1.Size = New System.Drawing.Size(152, 21)
        Me.txt_Telefono1.TabIndex = 2
        Me.txt_Telefono1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Gray
        Me.Label4.Location = New System.Drawing.Point(11, 69)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 15)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Teléfono 1"
        '
        'txt_Movil
        '
        Me.txt_Movil.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Movil.Location = New System.Drawing.Point(14, 43)
        Me.txt_Movil.MaxLength = 100
        Me.txt_Movil.Name = "txt_Movil"
        Me.txt_Movil.Size = New System.Drawing.Size(125, 21)
        Me.txt_Movil.TabIndex = 0
        Me.txt_Movil.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Gray
        Me.Label8.Location = New System.Drawing.Point(11, 25)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(101, 15)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Teléfono Móvil"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.cb_Tipo)
        Me.GroupBox4.Controls.Add(Me.chk_Firma)
        Me.GroupBox4.Controls.Add(Me.chk_Coordinador)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.txt_Observaciones)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(351, 131)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(546, 94)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Gray
        Me.Label9.Location = New System.Drawing.Point(206, 50)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(75, 33)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "Equipo al que sigue"
        '
        'cb_Tipo
        '
        Me.cb_Tipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_Tipo.FormattingEnabled = True
        Me.cb_Tipo.Location = New System.Drawing.Point(287, 18)
        Me.cb_Tipo.Name = "cb_Tipo"
        Me.cb_Tipo.Size = New System.Drawing.Size(252, 23)
        Me.cb_Tipo.TabIndex = 23
        '
        'chk_Firma
        '
        Me.chk_Firma.AutoSize = True
        Me.chk_Firma.Location = New System.Drawing.Point(14, 54)
        Me.chk_Firma.Name = "chk_Firma"
        Me.chk_Firma.Size = New System.Drawing.Size(116, 19)
        Me.chk_Firma.TabIndex = 22
        Me.chk_Firma.Text = "Firma Crónica"
        Me.chk_Firma.UseVisualStyleBackColor = True
        '
        'chk_Coordinador
        '
        Me.chk_Coordinador.AutoSize = True
        Me.chk_Coordinador.Location = New System.Drawing.Point(14, 20)
        Me.chk_Coordinador.Name = "chk_Coordinador"
        Me.chk_Coordinador.Size = New System.Drawing.Size(105, 19)
        Me.chk_Coordinador.TabIndex = 21
        Me.chk_Coordinador.Text = "Coordinador"
        Me.chk_Coordinador.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Gray
        Me.Label7.Location = New System.Drawing.Point(206, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(35, 15)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Tipo"
        '
        'txt_Observaciones
        '
        Me.txt_Observaciones.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Observaciones.Location = New System.Drawing.Point(287, 54)
        Me.txt_Observaciones.MaxLength = 100
        Me.txt_Observaciones.Name = "txt_Observaciones"
        Me.txt_Observaciones.Size = New System.Drawing.Size(252, 21)
        Me.txt_Observaciones.TabIndex = 18
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btnCalcularIBAN)
        Me.GroupBox5.Controls.Add(Me.libLink)
        Me.GroupBox5.Controls.Add(Me.txt_Cuenta)
        Me.GroupBox5.Controls.Add(Me.Label26)
        Me.GroupBox5.Controls.Add(Me.txt_IBAN_papel)
        Me.GroupBox5.Controls.Add(Me.Label25)
        Me.GroupBox5.Controls.Add(Me.Label24)
        Me.GroupBox5.Controls.Add(Me.txt_BIC)
        Me.GroupBox5.Controls.Add(Me.Label23)
        Me.GroupBox5.Controls.Add(Me.txt_IBAN)
        Me.GroupBox5.Controls.Add(Me.Label15)
        Me.GroupBox5.Controls.Add(Me.cb_idPago)
        Me.GroupBox5.Controls.Add(Me.chk_NoPagar)
        Me.GroupBox5.Controls.Add(Me.txt_CCC_DC)
        Me.GroupBox5.Controls.Add(Me.Label14)
        Me.GroupBox5.Controls.Add(Me.txt_CCC_CTA)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.txt_CCC_OFI)
        Me.GroupBox5.Controls.Add(Me.Label11)
        Me.GroupBox5.Controls.Add(Me.txt_CCC_BAN)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.txt_Fijo)
        Me.GroupBox5.Controls.Add(Me.Label13)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(351, 489)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(546, 218)
        Me.GroupBox5.TabIndex = 4
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Datos de Págo"
        '
        'btnCalcularIBAN
        '
        Me.btnCalcularIBAN.Location = New System.Drawing.Point(370, 106)
        Me.btnCalcularIBAN.Name = "btnCalcularIBAN"
        Me.btnCalcularIBAN.Size = New System.Drawing.Size(151, 23)
        Me.btnCalcularIBAN.TabIndex = 36
        Me.btnCalcularIBAN.Text = "Calcular IBAN y BIC"
        Me.btnCalcularIBAN.UseVisualStyleBackColor = True
        '
        'libLink
        '
        Me.libLink.AutoSize = True
        Me.libLink.Location = New System.Drawing.Point(427, 165)
        Me.libLink.Name = "libLink"
        Me.libLink.Size = New System.Drawing.Size(113, 15)
        Me.libLink.TabIndex = 35
        Me.libLink.TabStop = True
        Me.libLink.Text = "Comprobar IBAN"
        Me.libLink.Visible = False
        '
        'txt_Cuenta
        '
        Me.txt_Cuenta.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Cuenta.Location = New System.Drawing.Point(371, 79)
        Me.txt_Cuenta.MaxLength = 255
        Me.txt_Cuenta.Name = "txt_Cuenta"
        Me.txt_Cuenta.Size = New System.Drawing.Size(168, 21)
        Me.txt_Cuenta.TabIndex = 33
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Gray
        Me.Label26.Location = New System.Drawing.Point(3, 139)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(78, 15)
        Me.Label26.TabIndex = 32
        Me.Label26.Text = "IBAN papel"
        '
        'txt_IBAN_papel
        '
        Me.txt_IBAN_papel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_IBAN_papel.Location = New System.Drawing.Point(85, 135)
        Me.txt_IBAN_papel.MaxLength = 255
        Me.txt_IBAN_papel.Name = "txt_IBAN_papel"
        Me.txt_IBAN_papel.ReadOnly = True
        Me.txt_IBAN_papel.Size = New System.Drawing.Size(320, 21)
        Me.txt_IBAN_papel.TabIndex = 31
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Gray
        Me.Label25.Location = New System.Drawing.Point(3, 82)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(61, 15)
        Me.Label25.TabIndex = 30
        Me.Label25.Text = "CUENTA"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Gray
        Me.Label24.Location = New System.Drawing.Point(3, 165)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(82, 15)
        Me.Label24.TabIndex = 29
        Me.Label24.Text = "BIC / SWIFT"
        '
        'txt_BIC
        '
        Me.txt_BIC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_BIC.Location = New System.Drawing.Point(85, 162)
        Me.txt_BIC.MaxLength = 255
        Me.txt_BIC.Name = "txt_BIC"
        Me.txt_BIC.Size = New System.Drawing.Size(122, 21)
        Me.txt_BIC.TabIndex = 28
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Gray
        Me.Label23.Location = New System.Drawing.Point(3, 110)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(38, 15)
        Me.Label23.TabIndex = 27
        Me.Label23.Text = "IBAN"
        '
        'txt_IBAN
        '
        Me.txt_IBAN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_IBAN.Location = New System.Drawing.Point(85, 106)
        Me.txt_IBAN.MaxLength = 255
        Me.txt_IBAN.Name = "txt_IBAN"
        Me.txt_IBAN.Size = New System.Drawing.Size(260, 21)
        Me.txt_IBAN.TabIndex = 26
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(6, 191)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(185, 15)
        Me.Label15.TabIndex = 25
        Me.Label15.Text = "Colaborador al que se paga"
        '
        'cb_idPago
        '
        Me.cb_idPago.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_idPago.FormattingEnabled = True
        Me.cb_idPago.Location = New System.Drawing.Point(197, 188)
        Me.cb_idPago.Name = "cb_idPago"
        Me.cb_idPago.Size = New System.Drawing.Size(342, 24)
        Me.cb_idPago.TabIndex = 6
        '
        'chk_NoPagar
        '
        Me.chk_NoPagar.AutoSize = True
        Me.chk_NoPagar.Location = New System.Drawing.Point(15, 29)
        Me.chk_NoPagar.Name = "chk_NoPagar"
        Me.chk_NoPagar.Size = New System.Drawing.Size(86, 19)
        Me.chk_NoPagar.TabIndex = 0
        Me.chk_NoPagar.Text = "No Pagar"
        Me.chk_NoPagar.UseVisualStyleBackColor = True
        '
        'txt_CCC_DC
        '
        Me.txt_CCC_DC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_CCC_DC.Location = New System.Drawing.Point(218, 79)
        Me.txt_CCC_DC.MaxLength = 4
        Me.txt_CCC_DC.Name = "txt_CCC_DC"
        Me.txt_CCC_DC.Size = New System.Drawing.Size(39, 21)
        Me.txt_CCC_DC.TabIndex = 4
        Me.txt_CCC_DC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Gray
        Me.Label14.Location = New System.Drawing.Point(223, 61)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(26, 15)
        Me.Label14.TabIndex = 21
        Me.Label14.Text = "DC"
        '
        'txt_CCC_CTA
        '
        Me.txt_CCC_CTA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_CCC_CTA.Location = New System.Drawing.Point(259, 79)
        Me.txt_CCC_CTA.MaxLength = 10
        Me.txt_CCC_CTA.Name = "txt_CCC_CTA"
        Me.txt_CCC_CTA.Size = New System.Drawing.Size(86, 21)
        Me.txt_CCC_CTA.TabIndex = 5
        Me.txt_CCC_CTA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Gray
        Me.Label10.Location = New System.Drawing.Point(272, 61)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(52, 15)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Cuenta"
        '
        'txt_CCC_OFI
        '
        Me.txt_CCC_OFI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_CCC_OFI.Location = New System.Drawing.Point(150, 79)
        Me.txt_CCC_OFI.MaxLength = 4
        Me.txt_CCC_OFI.Name = "txt_CCC_OFI"
        Me.txt_CCC_OFI.Size = New System.Drawing.Size(67, 21)
        Me.txt_CCC_OFI.TabIndex = 3
        Me.txt_CCC_OFI.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Gray
        Me.Label11.Location = New System.Drawing.Point(155, 61)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(52, 15)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "Oficina"
        '
        'txt_CCC_BAN
        '
        Me.txt_CCC_BAN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_CCC_BAN.Location = New System.Drawing.Point(83, 79)
        Me.txt_CCC_BAN.MaxLength = 4
        Me.txt_CCC_BAN.Name = "txt_CCC_BAN"
        Me.txt_CCC_BAN.Size = New System.Drawing.Size(67, 21)
        Me.txt_CCC_BAN.TabIndex = 2
        Me.txt_CCC_BAN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Gray
        Me.Label12.Location = New System.Drawing.Point(91, 61)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(47, 15)
        Me.Label12.TabIndex = 15
        Me.Label12.Text = "Banco"
        '
        'txt_Fijo
        '
        Me.txt_Fijo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Fijo.Location = New System.Drawing.Point(240, 29)
        Me.txt_Fijo.MaxLength = 100
        Me.txt_Fijo.Name = "txt_Fijo"
        Me.txt_Fijo.Size = New System.Drawing.Size(125, 21)
        Me.txt_Fijo.TabIndex = 1
        Me.txt_Fijo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Gray
        Me.Label13.Location = New System.Drawing.Point(141, 32)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(90, 15)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Fijo Mensual"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.btn_Cartas)
        Me.GroupBox6.Controls.Add(Me.Label21)
        Me.GroupBox6.Controls.Add(Me.Label20)
        Me.GroupBox6.Controls.Add(Me.txt_CP)
        Me.GroupBox6.Controls.Add(Me.Label19)
        Me.GroupBox6.Controls.Add(Me.txt_Localidad)
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Controls.Add(Me.cb_Provincia)
        Me.GroupBox6.Controls.Add(Me.Label17)
        Me.GroupBox6.Controls.Add(Me.txt_Direccion)
        Me.GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(351, 351)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(546, 133)
        Me.GroupBox6.TabIndex = 3
        Me.GroupBox6.TabStop = False
        '
        'btn_Cartas
        '
        Me.btn_Cartas.Enabled = False
        Me.btn_Cartas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Cartas.Image = CType(resources.GetObject("btn_Cartas.Image"), System.Drawing.Image)
        Me.btn_Cartas.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Cartas.Location = New System.Drawing.Point(459, 98)
        Me.btn_Cartas.Name = "btn_Cartas"
        Me.btn_Cartas.Size = New System.Drawing.Size(78, 29)
        Me.btn_Cartas.TabIndex = 78
        Me.btn_Cartas.Text = "Cartas"
        Me.btn_Cartas.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_Cartas.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Gray
        Me.Label21.Location = New System.Drawing.Point(169, 72)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(130, 13)
        Me.Label21.TabIndex = 29
        Me.Label21.Text = "(98000= fuera de España)"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Gray
        Me.Label20.Location = New System.Drawing.Point(14, 72)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(33, 15)
        Me.Label20.TabIndex = 28
        Me.Label20.Text = "C.P."
        '
        'txt_CP
        '
        Me.txt_CP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_CP.Location = New System.Drawing.Point(93, 69)
        Me.txt_CP.MaxLength = 5
        Me.txt_CP.Name = "txt_CP"
        Me.txt_CP.Size = New System.Drawing.Size(69, 21)
        Me.txt_CP.TabIndex = 2
        Me.txt_CP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Gray
        Me.Label19.Location = New System.Drawing.Point(14, 44)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(70, 15)
        Me.Label19.TabIndex = 26
        Me.Label19.Text = "Localidad"
        '
        'txt_Localidad
        '
        Me.txt_Localidad.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Localidad.Location = New System.Drawing.Point(93, 41)
        Me.txt_Localidad.MaxLength = 255
        Me.txt_Localidad.Name = "txt_Localidad"
        Me.txt_Localidad.Size = New System.Drawing.Size(308, 21)
        Me.txt_Localidad.TabIndex = 1
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Gray
        Me.Label16.Location = New System.Drawing.Point(14, 18)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(68, 15)
        Me.Label16.TabIndex = 24
        Me.Label16.Text = "Dirección"
        '
        'cb_Provincia
        '
        Me.cb_Provincia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_Provincia.FormattingEnabled = True
        Me.cb_Provincia.Location = New System.Drawing.Point(93, 95)
        Me.cb_Provincia.Name = "cb_Provincia"
        Me.cb_Provincia.Size = New System.Drawing.Size(301, 23)
        Me.cb_Provincia.TabIndex = 3
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Gray
        Me.Label17.Location = New System.Drawing.Point(12, 98)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(66, 15)
        Me.Label17.TabIndex = 19
        Me.Label17.Text = "Provincia"
        '
        'txt_Direccion
        '
        Me.txt_Direccion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Direccion.Location = New System.Drawing.Point(93, 15)
        Me.txt_Direccion.MaxLength = 255
        Me.txt_Direccion.Name = "txt_Direccion"
        Me.txt_Direccion.Size = New System.Drawing.Size(428, 21)
        Me.txt_Direccion.TabIndex = 0
        '
        'frmColaboradores
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(908, 748)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBoxNOM)
        Me.Controls.Add(Me.GroupBoxDGV)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmColaboradores"
        Me.ShowInTaskbar = False
        Me.Text = "C O L A B O R A D O R E S"
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBoxNOM.ResumeLayout(False)
        Me.GroupBoxNOM.PerformLayout()
        Me.GroupBoxDGV.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.dgvCOL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents btnModificar As System.Windows.Forms.Button
    Friend WithEvents btnEliminar As System.Windows.Forms.Button
    Friend WithEvents GroupBoxNOM As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Apellido1 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_HoraCierre As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txt_idColaborador As System.Windows.Forms.TextBox
    Friend WithEvents txt_Nombre As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxDGV As System.Windows.Forms.GroupBox
    Friend WithEvents dgvCOL As System.Windows.Forms.DataGridView
    Friend WithEvents cbCriterio As System.Windows.Forms.ComboBox
    Friend WithEvents txt_Apellido2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_Nif As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Telefono3 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_Telefono2 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_Telefono1 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_Movil As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cb_Tipo As System.Windows.Forms.ComboBox
    Friend WithEvents chk_Firma As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Coordinador As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_Observaciones As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cb_idPago As System.Windows.Forms.ComboBox
    Friend WithEvents chk_NoPagar As System.Windows.Forms.CheckBox
    Friend WithEvents txt_CCC_DC As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txt_CCC_CTA As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txt_CCC_OFI As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txt_CCC_BAN As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txt_Fijo As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txt_CP As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txt_Localidad As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cb_Provincia As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txt_Direccion As System.Windows.Forms.TextBox
    Friend WithEvents btnMaxi As System.Windows.Forms.Button
    Friend WithEvents txtBuscar As System.Windows.Forms.TextBox
    Friend WithEvents txt_email As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txt_BIC As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txt_IBAN As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txt_IBAN_papel As System.Windows.Forms.TextBox
    Friend WithEvents txt_Cuenta As System.Windows.Forms.TextBox
    Friend WithEvents libLink As System.Windows.Forms.LinkLabel
    Friend WithEvents btnCalcularIBAN As System.Windows.Forms.Button
    Friend WithEvents btn_Cartas As System.Windows.Forms.Button
End Class

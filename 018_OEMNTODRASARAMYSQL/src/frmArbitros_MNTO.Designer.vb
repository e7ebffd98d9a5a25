<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArbitros_MNTO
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmArbitros_MNTO))
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBoxDGV = New System.Windows.Forms.GroupBox()
        Me.btnMaxi = New System.Windows.Forms.Button()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.txtBuscar = New System.Windows.Forms.TextBox()
        Me.dgvMnto = New System.Windows.Forms.DataGridView()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnModificar = New System.Windows.Forms.Button()
        Me.btnEliminar = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_Profesion = New System.Windows.Forms.TextBox()
        Me.cb_Provincia = New System.Windows.Forms.ComboBox()
        Me.txt_Pais = New System.Windows.Forms.TextBox()
        Me.cb_Pais = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt_Provincia = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt_Localidad = New System.Windows.Forms.TextBox()
        Me.txt_FechaNac = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBoxNOM = New System.Windows.Forms.GroupBox()
        Me.txt_ncArbitro = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_idArbitroElvitra = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txt_idArbitro = New System.Windows.Forms.TextBox()
        Me.txt_nbArbitro = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txt_Division = New System.Windows.Forms.TextBox()
        Me.cb_Division = New System.Windows.Forms.ComboBox()
        Me.chk_idTipoArbitro = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_Colegio = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_InternacionalNro = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txt_Observaciones = New System.Windows.Forms.TextBox()
        Me.GroupBoxDGV.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        CType(Me.dgvMnto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBoxNOM.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxDGV
        '
        Me.GroupBoxDGV.Controls.Add(Me.btnMaxi)
        Me.GroupBoxDGV.Controls.Add(Me.GroupBox10)
        Me.GroupBoxDGV.Controls.Add(Me.dgvMnto)
        Me.GroupBoxDGV.Location = New System.Drawing.Point(10, 2)
        Me.GroupBoxDGV.Name = "GroupBoxDGV"
        Me.GroupBoxDGV.Size = New System.Drawing.Size(340, 636)
        Me.GroupBoxDGV.TabIndex = 5
        Me.GroupBoxDGV.TabStop = False
        '
        'btnMaxi
        '
        Me.btnMaxi.Image = CType(resources.GetObject("btnMaxi.Image"), System.Drawing.Image)
        Me.btnMaxi.Location = New System.Drawing.Point(306, 15)
        Me.btnMaxi.Name = "btnMaxi"
        Me.btnMaxi.Size = New System.Drawing.Size(27, 27)
        Me.btnMaxi.TabIndex = 18
        Me.btnMaxi.TabStop = False
        Me.btnMaxi.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.txtBuscar)
        Me.GroupBox10.Location = New System.Drawing.Point(6, 7)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(290, 38)
        Me.GroupBox10.TabIndex = 7
        Me.GroupBox10.TabStop = False
        '
        'txtBuscar
        '
        Me.txtBuscar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBuscar.Location = New System.Drawing.Point(9, 12)
        Me.txtBuscar.Name = "txtBuscar"
        Me.txtBuscar.Size = New System.Drawing.Size(272, 21)
        Me.txtBuscar.TabIndex = 0
        '
        'dgvMnto
        '
        Me.dgvMnto.BackgroundColor = System.Drawing.Color.White
        Me.dgvMnto.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMnto.Location = New System.Drawing.Point(6, 50)
        Me.dgvMnto.Name = "dgvMnto"
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvMnto.RowsDefaultCellStyle = DataGridViewCellStyle13
        Me.dgvMnto.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvMnto.Size = New System.Drawing.Size(327, 574)
        Me.dgvMnto.TabIndex = 4
        Me.dgvMnto.TabStop = False
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.btnBuscar)
        Me.GroupBox9.Controls.Add(Me.btnAceptar)
        Me.GroupBox9.Controls.Add(Me.btnCancelar)
        Me.GroupBox9.Controls.Add(Me.btnModificar)
        Me.GroupBox9.Controls.Add(Me.btnEliminar)
        Me.GroupBox9.Location = New System.Drawing.Point(7, 641)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(897, 44)
        Me.GroupBox9.TabIndex = 4
        Me.GroupBox9.TabStop = False
        '
        'btnBuscar
        '
        Me.btnBuscar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBuscar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscar.ForeColor = System.Drawing.Color.Gray
        Me.btnBuscar.Image = CType(resources.GetObject("btnBuscar.Image"), System.Drawing.Image)
        Me.btnBuscar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBuscar.Location = New System.Drawing.Point(406, 11)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(80, 25)
        Me.btnBuscar.TabIndex = 2
        Me.btnBuscar.TabStop = False
        Me.btnBuscar.Text = "Buscar"
        Me.btnBuscar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.ForeColor = System.Drawing.Color.Gray
        Me.btnAceptar.Image = CType(resources.GetObject("btnAceptar.Image"), System.Drawing.Image)
        Me.btnAceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAceptar.Location = New System.Drawing.Point(806, 11)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(80, 25)
        Me.btnAceptar.TabIndex = 0
        Me.btnAceptar.TabStop = False
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'btnCancelar
        '
        Me.btnCancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelar.ForeColor = System.Drawing.Color.Gray
        Me.btnCancelar.Image = CType(resources.GetObject("btnCancelar.Image"), System.Drawing.Image)
        Me.btnCancelar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancelar.Location = New System.Drawing.Point(606, 11)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(80, 25)
        Me.btnCancelar.TabIndex = 1
        Me.btnCancelar.TabStop = False
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnModificar
        '
        Me.btnModificar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnModificar.Enabled = False
        Me.btnModificar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificar.ForeColor = System.Drawing.Color.Gray
        Me.btnModificar.Image = CType(resources.GetObject("btnModificar.Image"), System.Drawing.Image)
        Me.btnModificar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnModificar.Location = New System.Drawing.Point(206, 11)
        Me.btnModificar.Name = "btnModificar"
        Me.btnModificar.Size = New System.Drawing.Size(80, 25)
        Me.btnModificar.TabIndex = 3
        Me.btnModificar.TabStop = False
        Me.btnModificar.Text = "Modificar"
        Me.btnModificar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnModificar.UseVisualStyleBackColor = True
        '
        'btnEliminar
        '
        Me.btnEliminar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnEliminar.Enabled = False
        Me.btnEliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminar.ForeColor = System.Drawing.Color.Gray
        Me.btnEliminar.Image = CType(resources.GetObject("btnEliminar.Image"), System.Drawing.Image)
        Me.btnEliminar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEliminar.Location = New System.Drawing.Point(6, 11)
        Me.btnEliminar.Name = "btnEliminar"
        Me.btnEliminar.Size = New System.Drawing.Size(80, 25)
        Me.btnEliminar.TabIndex = 4
        Me.btnEliminar.TabStop = False
        Me.btnEliminar.Text = "Eliminar"
        Me.btnEliminar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEliminar.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.txt_Profesion)
        Me.GroupBox3.Controls.Add(Me.cb_Provincia)
        Me.GroupBox3.Controls.Add(Me.txt_Pais)
        Me.GroupBox3.Controls.Add(Me.cb_Pais)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.txt_Provincia)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.txt_Localidad)
        Me.GroupBox3.Controls.Add(Me.txt_FechaNac)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(356, 154)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(549, 196)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(255, 124)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(57, 12)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "dd-mm-aaaa"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Gray
        Me.Label4.Location = New System.Drawing.Point(24, 158)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 15)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Profesión"
        '
        'txt_Profesion
        '
        Me.txt_Profesion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Profesion.Location = New System.Drawing.Point(125, 158)
        Me.txt_Profesion.MaxLength = 100
        Me.txt_Profesion.Name = "txt_Profesion"
        Me.txt_Profesion.Size = New System.Drawing.Size(298, 21)
        Me.txt_Profesion.TabIndex = 14
        '
        'cb_Provincia
        '
        Me.cb_Provincia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_Provincia.FormattingEnabled = True
        Me.cb_Provincia.Location = New System.Drawing.Point(424, 85)
        Me.cb_Provincia.Name = "cb_Provincia"
        Me.cb_Provincia.Size = New System.Drawing.Size(95, 23)
        Me.cb_Provincia.TabIndex = 3
        Me.cb_Provincia.Visible = False
        '
        'txt_Pais
        '
        Me.txt_Pais.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Pais.Location = New System.Drawing.Point(436, 34)
        Me.txt_Pais.Name = "txt_Pais"
        Me.txt_Pais.ReadOnly = True
        Me.txt_Pais.Size = New System.Drawing.Size(83, 21)
        Me.txt_Pais.TabIndex = 13
        Me.txt_Pais.TabStop = False
        Me.txt_Pais.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cb_Pais
        '
        Me.cb_Pais.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_Pais.FormattingEnabled = True
        Me.cb_Pais.Location = New System.Drawing.Point(126, 31)
        Me.cb_Pais.Name = "cb_Pais"
        Me.cb_Pais.Size = New System.Drawing.Size(303, 23)
        Me.cb_Pais.TabIndex = 0
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Gray
        Me.Label11.Location = New System.Drawing.Point(25, 89)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(66, 15)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "Provincia"
        '
        'txt_Provincia
        '
        Me.txt_Provincia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Provincia.Location = New System.Drawing.Point(126, 87)
        Me.txt_Provincia.MaxLength = 100
        Me.txt_Provincia.Name = "txt_Provincia"
        Me.txt_Provincia.Size = New System.Drawing.Size(298, 21)
        Me.txt_Provincia.TabIndex = 2
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Gray
        Me.Label10.Location = New System.Drawing.Point(25, 61)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(63, 15)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Loalidad"
        '
        'txt_Localidad
        '
        Me.txt_Localidad.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Localidad.Location = New System.Drawing.Point(126, 61)
        Me.txt_Localidad.MaxLength = 100
        Me.txt_Localidad.Name = "txt_Localidad"
        Me.txt_Localidad.Size = New System.Drawing.Size(298, 21)
        Me.txt_Localidad.TabIndex = 1
        '
        'txt_FechaNac
        '
        Me.txt_FechaNac.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_FechaNac.Location = New System.Drawing.Point(127, 120)
        Me.txt_FechaNac.Name = "txt_FechaNac"
        Me.txt_FechaNac.Size = New System.Drawing.Size(122, 21)
        Me.txt_FechaNac.TabIndex = 4
        Me.txt_FechaNac.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Gray
        Me.Label5.Location = New System.Drawing.Point(25, 115)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(99, 32)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Fecha Nacimiento"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Gray
        Me.Label6.Location = New System.Drawing.Point(24, 34)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 15)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Pais"
        '
        'GroupBoxNOM
        '
        Me.GroupBoxNOM.Controls.Add(Me.txt_ncArbitro)
        Me.GroupBoxNOM.Controls.Add(Me.Label3)
        Me.GroupBoxNOM.Controls.Add(Me.txt_idArbitroElvitra)
        Me.GroupBoxNOM.Controls.Add(Me.Label13)
        Me.GroupBoxNOM.Controls.Add(Me.txt_idArbitro)
        Me.GroupBoxNOM.Controls.Add(Me.txt_nbArbitro)
        Me.GroupBoxNOM.Controls.Add(Me.Label2)
        Me.GroupBoxNOM.Controls.Add(Me.Label1)
        Me.GroupBoxNOM.Location = New System.Drawing.Point(352, 2)
        Me.GroupBoxNOM.Name = "GroupBoxNOM"
        Me.GroupBoxNOM.Size = New System.Drawing.Size(549, 134)
        Me.GroupBoxNOM.TabIndex = 8
        Me.GroupBoxNOM.TabStop = False
        '
        'txt_ncArbitro
        '
        Me.txt_ncArbitro.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ncArbitro.Location = New System.Drawing.Point(20, 87)
        Me.txt_ncArbitro.MaxLength = 100
        Me.txt_ncArbitro.Name = "txt_ncArbitro"
        Me.txt_ncArbitro.Size = New System.Drawing.Size(409, 21)
        Me.txt_ncArbitro.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(17, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 15)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Nombre completo"
        '
        'txt_idArbitroElvitra
        '
        Me.txt_idArbitroElvitra.BackColor = System.Drawing.Color.SkyBlue
        Me.txt_idArbitroElvitra.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idArbitroElvitra.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt_idArbitroElvitra.Location = New System.Drawing.Point(437, 87)
        Me.txt_idArbitroElvitra.Name = "txt_idArbitroElvitra"
        Me.txt_idArbitroElvitra.Size = New System.Drawing.Size(83, 21)
        Me.txt_idArbitroElvitra.TabIndex = 7
        Me.txt_idArbitroElvitra.TabStop = False
        Me.txt_idArbitroElvitra.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(455, 65)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(53, 15)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "id Elvitra"
        '
        'txt_idArbitro
        '
        Me.txt_idArbitro.BackColor = System.Drawing.Color.SkyBlue
        Me.txt_idArbitro.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idArbitro.Location = New System.Drawing.Point(437, 39)
        Me.txt_idArbitro.Name = "txt_idArbitro"
        Me.txt_idArbitro.ReadOnly = True
        Me.txt_idArbitro.Size = New System.Drawing.Size(83, 21)
        Me.txt_idArbitro.TabIndex = 3
        Me.txt_idArbitro.TabStop = False
        Me.txt_idArbitro.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_nbArbitro
        '
        Me.txt_nbArbitro.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbArbitro.Location = New System.Drawing.Point(18, 39)
        Me.txt_nbArbitro.MaxLength = 100
        Me.txt_nbArbitro.Name = "txt_nbArbitro"
        Me.txt_nbArbitro.Size = New System.Drawing.Size(409, 21)
        Me.txt_nbArbitro.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(432, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "id Árbitro"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Árbitro"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txt_Division)
        Me.GroupBox1.Controls.Add(Me.cb_Division)
        Me.GroupBox1.Controls.Add(Me.chk_idTipoArbitro)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txt_Colegio)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.txt_InternacionalNro)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(356, 375)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(549, 125)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        '
        'txt_Division
        '
        Me.txt_Division.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Division.Location = New System.Drawing.Point(435, 59)
        Me.txt_Division.Name = "txt_Division"
        Me.txt_Division.ReadOnly = True
        Me.txt_Division.Size = New System.Drawing.Size(83, 21)
        Me.txt_Division.TabIndex = 18
        Me.txt_Division.TabStop = False
        Me.txt_Division.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cb_Division
        '
        Me.cb_Division.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_Division.FormattingEnabled = True
        Me.cb_Division.Location = New System.Drawing.Point(125, 56)
        Me.cb_Division.Name = "cb_Division"
        Me.cb_Division.Size = New System.Drawing.Size(303, 23)
        Me.cb_Division.TabIndex = 17
        '
        'chk_idTipoArbitro
        '
        Me.chk_idTipoArbitro.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_idTipoArbitro.ForeColor = System.Drawing.Color.Gray
        Me.chk_idTipoArbitro.Location = New System.Drawing.Point(27, 20)
        Me.chk_idTipoArbitro.Name = "chk_idTipoArbitro"
        Me.chk_idTipoArbitro.Size = New System.Drawing.Size(127, 22)
        Me.chk_idTipoArbitro.TabIndex = 16
        Me.chk_idTipoArbitro.Text = "Internacional"
        Me.chk_idTipoArbitro.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Gray
        Me.Label8.Location = New System.Drawing.Point(25, 89)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 15)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Comité"
        '
        'txt_Colegio
        '
        Me.txt_Colegio.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Colegio.Location = New System.Drawing.Point(126, 87)
        Me.txt_Colegio.MaxLength = 100
        Me.txt_Colegio.Name = "txt_Colegio"
        Me.txt_Colegio.Size = New System.Drawing.Size(298, 21)
        Me.txt_Colegio.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Gray
        Me.Label9.Location = New System.Drawing.Point(25, 61)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 15)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "División"
        '
        'txt_InternacionalNro
        '
        Me.txt_InternacionalNro.Enabled = False
        Me.txt_InternacionalNro.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_InternacionalNro.Location = New System.Drawing.Point(389, 23)
        Me.txt_InternacionalNro.Name = "txt_InternacionalNro"
        Me.txt_InternacionalNro.Size = New System.Drawing.Size(76, 21)
        Me.txt_InternacionalNro.TabIndex = 4
        Me.txt_InternacionalNro.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Gray
        Me.Label12.Location = New System.Drawing.Point(201, 23)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(170, 15)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Nº de veces Internacional"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.txt_Observaciones)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(356, 510)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(549, 62)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Gray
        Me.Label14.Location = New System.Drawing.Point(10, 22)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(101, 15)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "Observaciones"
        '
        'txt_Observaciones
        '
        Me.txt_Observaciones.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Observaciones.Location = New System.Drawing.Point(127, 20)
        Me.txt_Observaciones.MaxLength = 100
        Me.txt_Observaciones.Name = "txt_Observaciones"
        Me.txt_Observaciones.Size = New System.Drawing.Size(410, 21)
        Me.txt_Observaciones.TabIndex = 2
        '
        'frmArbitros_MNTO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(910, 690)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBoxNOM)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBoxDGV)
        Me.Controls.Add(Me.GroupBox9)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmArbitros_MNTO"
        Me.Text = "frmArbitros_MNTO"
        Me.GroupBoxDGV.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        CType(Me.dgvMnto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBoxNOM.ResumeLayout(False)
        Me.GroupBoxNOM.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxDGV As System.Windows.Forms.GroupBox
    Friend WithEvents btnMaxi As System.Windows.Forms.Button
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents txtBuscar As System.Windows.Forms.TextBox
    Friend WithEvents dgvMnto As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents btnModificar As System.Windows.Forms.Button
    Friend WithEvents btnEliminar As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cb_Provincia As System.Windows.Forms.ComboBox
    Friend WithEvents txt_Pais As System.Windows.Forms.TextBox
    Friend WithEvents cb_Pais As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txt_Provincia As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txt_Localidad As System.Windows.Forms.TextBox
    Friend WithEvents txt_FechaNac As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxNOM As System.Windows.Forms.GroupBox
    Friend WithEvents txt_ncArbitro As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_idArbitroElvitra As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txt_idArbitro As System.Windows.Forms.TextBox
    Friend WithEvents txt_nbArbitro As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_Profesion As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_Colegio As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_InternacionalNro As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chk_idTipoArbitro As System.Windows.Forms.CheckBox
    Friend WithEvents txt_Division As System.Windows.Forms.TextBox
    Friend WithEvents cb_Division As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txt_Observaciones As System.Windows.Forms.TextBox
End Class

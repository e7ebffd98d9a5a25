<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPlanificar_Colaboradores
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPlanificar_Colaboradores))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chk_Coordinador = New System.Windows.Forms.CheckBox()
        Me.cb_Pro = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cb_Loc = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txt_TP = New System.Windows.Forms.TextBox()
        Me.txt_idCal = New System.Windows.Forms.TextBox()
        Me.txt_idCompe = New System.Windows.Forms.TextBox()
        Me.txt_Km = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_Obs = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_Producto = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_Localidad = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_Partido = New System.Windows.Forms.TextBox()
        Me.txt_idColabora = New System.Windows.Forms.TextBox()
        Me.txt_nbColabora = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.btnColaboradores = New System.Windows.Forms.Button()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.btnEliminarTodos = New System.Windows.Forms.Button()
        Me.btnAceptarTodos = New System.Windows.Forms.Button()
        Me.btnEliminar = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.dgvColabora = New System.Windows.Forms.DataGridView()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnModificar = New System.Windows.Forms.Button()
        Me.txt_Hora = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt_Fecha = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_idColaboraNew = New System.Windows.Forms.TextBox()
        Me.txt_nbColaboraNew = New System.Windows.Forms.TextBox()
        Me.txt_TfnoNew = New System.Windows.Forms.TextBox()
        Me.txt_idPagoNew = New System.Windows.Forms.TextBox()
        Me.txt_NoPagarNew = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.dgvColabora, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chk_Coordinador)
        Me.GroupBox1.Controls.Add(Me.cb_Pro)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cb_Loc)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(319, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(584, 69)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Critrios de búsqueda"
        '
        'chk_Coordinador
        '
        Me.chk_Coordinador.AutoSize = True
        Me.chk_Coordinador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_Coordinador.ForeColor = System.Drawing.Color.Gray
        Me.chk_Coordinador.Location = New System.Drawing.Point(447, 36)
        Me.chk_Coordinador.Name = "chk_Coordinador"
        Me.chk_Coordinador.Size = New System.Drawing.Size(135, 17)
        Me.chk_Coordinador.TabIndex = 4
        Me.chk_Coordinador.Text = "Sólo coordinadores"
        Me.chk_Coordinador.UseVisualStyleBackColor = True
        '
        'cb_Pro
        '
        Me.cb_Pro.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_Pro.FormattingEnabled = True
        Me.cb_Pro.Location = New System.Drawing.Point(233, 36)
        Me.cb_Pro.Name = "cb_Pro"
        Me.cb_Pro.Size = New System.Drawing.Size(195, 23)
        Me.cb_Pro.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Gray
        Me.Label2.Location = New System.Drawing.Point(239, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Provincia"
        '
        'cb_Loc
        '
        Me.cb_Loc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_Loc.FormattingEnabled = True
        Me.cb_Loc.Location = New System.Drawing.Point(27, 38)
        Me.cb_Loc.Name = "cb_Loc"
        Me.cb_Loc.Size = New System.Drawing.Size(195, 23)
        Me.cb_Loc.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Gray
        Me.Label1.Location = New System.Drawing.Point(22, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Localidad"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txt_TP)
        Me.GroupBox2.Controls.Add(Me.txt_idCal)
        Me.GroupBox2.Controls.Add(Me.txt_idCompe)
        Me.GroupBox2.Controls.Add(Me.txt_Km)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txt_Obs)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.txt_Producto)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txt_Localidad)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.txt_Partido)
        Me.GroupBox2.Controls.Add(Me.txt_idColabora)
        Me.GroupBox2.Controls.Add(Me.txt_nbColabora)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(7, 110)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(889, 121)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Colaborador"
        '
        'txt_TP
        '
        Me.txt_TP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_TP.Location = New System.Drawing.Point(615, 77)
        Me.txt_TP.Name = "txt_TP"
        Me.txt_TP.Size = New System.Drawing.Size(24, 21)
        Me.txt_TP.TabIndex = 18
        Me.txt_TP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_idCal
        '
        Me.txt_idCal.Enabled = False
        Me.txt_idCal.Location = New System.Drawing.Point(267, 77)
        Me.txt_idCal.Name = "txt_idCal"
        Me.txt_idCal.Size = New System.Drawing.Size(59, 21)
        Me.txt_idCal.TabIndex = 17
        Me.txt_idCal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_idCompe
        '
        Me.txt_idCompe.Enabled = False
        Me.txt_idCompe.Location = New System.Drawing.Point(267, 53)
        Me.txt_idCompe.Name = "txt_idCompe"
        Me.txt_idCompe.Size = New System.Drawing.Size(59, 21)
        Me.txt_idCompe.TabIndex = 16
        Me.txt_idCompe.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_Km
        '
        Me.txt_Km.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Km.Location = New System.Drawing.Point(829, 30)
        Me.txt_Km.Name = "txt_Km"
        Me.txt_Km.Size = New System.Drawing.Size(49, 21)
        Me.txt_Km.TabIndex = 15
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Gray
        Me.Label8.Location = New System.Drawing.Point(797, 33)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(26, 15)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "km"
        '
        'txt_Obs
        '
        Me.txt_Obs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Obs.Location = New System.Drawing.Point(449, 30)
        Me.txt_Obs.Name = "txt_Obs"
        Me.txt_Obs.Size = New System.Drawing.Size(342, 21)
        Me.txt_Obs.TabIndex = 13
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Gray
        Me.Label7.Location = New System.Drawing.Point(342, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(101, 15)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Observaciones"
        '
        'txt_Producto
        '
        Me.txt_Producto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Producto.Location = New System.Drawing.Point(644, 77)
        Me.txt_Producto.Name = "txt_Producto"
        Me.txt_Producto.Size = New System.Drawing.Size(238, 21)
        Me.txt_Producto.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Gray
        Me.Label6.Location = New System.Drawing.Point(617, 59)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 15)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Producto"
        '
        'txt_Localidad
        '
        Me.txt_Localidad.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Localidad.Location = New System.Drawing.Point(346, 77)
        Me.txt_Localidad.Name = "txt_Localidad"
        Me.txt_Localidad.Size = New System.Drawing.Size(257, 21)
        Me.txt_Localidad.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Gray
        Me.Label5.Location = New System.Drawing.Point(343, 59)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 15)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Localidad"
        '
        'txt_Partido
        '
        Me.txt_Partido.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Partido.Location = New System.Drawing.Point(4, 77)
        Me.txt_Partido.Name = "txt_Partido"
        Me.txt_Partido.Size = New System.Drawing.Size(257, 21)
        Me.txt_Partido.TabIndex = 7
        '
        'txt_idColabora
        '
        Me.txt_idColabora.Enabled = False
        Me.txt_idColabora.Location = New System.Drawing.Point(267, 26)
        Me.txt_idColabora.Name = "txt_idColabora"
        Me.txt_idColabora.Size = New System.Drawing.Size(59, 21)
        Me.txt_idColabora.TabIndex = 6
        Me.txt_idColabora.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_nbColabora
        '
        Me.txt_nbColabora.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbColabora.Location = New System.Drawing.Point(69, 25)
        Me.txt_nbColabora.Name = "txt_nbColabora"
        Me.txt_nbColabora.Size = New System.Drawing.Size(192, 21)
        Me.txt_nbColabora.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Gray
        Me.Label3.Location = New System.Drawing.Point(6, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 15)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Partido"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Gray
        Me.Label4.Location = New System.Drawing.Point(6, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 15)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Nombre"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.btnColaboradores)
        Me.GroupBox7.Controls.Add(Me.btnAceptar)
        Me.GroupBox7.Controls.Add(Me.btnEliminarTodos)
        Me.GroupBox7.Controls.Add(Me.btnAceptarTodos)
        Me.GroupBox7.Controls.Add(Me.btnEliminar)
        Me.GroupBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.Location = New System.Drawing.Point(9, 686)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(894, 60)
        Me.GroupBox7.TabIndex = 11
        Me.GroupBox7.TabStop = False
        '
        'btnColaboradores
        '
        Me.btnColaboradores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnColaboradores.Image = CType(resources.GetObject("btnColaboradores.Image"), System.Drawing.Image)
        Me.btnColaboradores.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnColaboradores.Location = New System.Drawing.Point(374, 12)
        Me.btnColaboradores.Name = "btnColaboradores"
        Me.btnColaboradores.Size = New System.Drawing.Size(158, 36)
        Me.btnColaboradores.TabIndex = 50
        Me.btnColaboradores.Text = "Mantenimiento"
        Me.btnColaboradores.UseVisualStyleBackColor = True
        '
        'btnAceptar
        '
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.Image = CType(resources.GetObject("btnAceptar.Image"), System.Drawing.Image)
        Me.btnAceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAceptar.Location = New System.Drawing.Point(589, 12)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(149, 36)
        Me.btnAceptar.TabIndex = 49
        Me.btnAceptar.Text = "Asignar SÓLO el MARCADO"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'btnEliminarTodos
        '
        Me.btnEliminarTodos.Enabled = False
        Me.btnEliminarTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminarTodos.Image = CType(resources.GetObject("btnEliminarTodos.Image"), System.Drawing.Image)
        Me.btnEliminarTodos.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEliminarTodos.Location = New System.Drawing.Point(8, 12)
        Me.btnEliminarTodos.Name = "btnEliminarTodos"
        Me.btnEliminarTodos.Size = New System.Drawing.Size(147, 36)
        Me.btnEliminarTodos.TabIndex = 48
        Me.btnEliminarTodos.Text = "Eliminar TODOS"
        Me.btnEliminarTodos.UseVisualStyleBackColor = True
        '
        'btnAceptarTodos
        '
        Me.btnAceptarTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptarTodos.Image = CType(resources.GetObject("btnAceptarTodos.Image"), System.Drawing.Image)
        Me.btnAceptarTodos.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAceptarTodos.Location = New System.Drawing.Point(749, 12)
        Me.btnAceptarTodos.Name = "btnAceptarTodos"
        Me.btnAceptarTodos.Size = New System.Drawing.Size(127, 36)
        Me.btnAceptarTodos.TabIndex = 47
        Me.btnAceptarTodos.Text = "Asignar TODOS"
        Me.btnAceptarTodos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAceptarTodos.UseVisualStyleBackColor = True
        '
        'btnEliminar
        '
        Me.btnEliminar.Enabled = False
        Me.btnEliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminar.Image = CType(resources.GetObject("btnEliminar.Image"), System.Drawing.Image)
        Me.btnEliminar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEliminar.Location = New System.Drawing.Point(177, 12)
        Me.btnEliminar.Name = "btnEliminar"
        Me.btnEliminar.Size = New System.Drawing.Size(147, 36)
        Me.btnEliminar.TabIndex = 44
        Me.btnEliminar.Text = "Eliminar SÓLO el MARCADO"
        Me.btnEliminar.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.TextBox2)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.TextBox1)
        Me.GroupBox3.Controls.Add(Me.dgvColabora)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(7, 246)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(889, 444)
        Me.GroupBox3.TabIndex = 12
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Colaborador"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Gray
        Me.Label12.Location = New System.Drawing.Point(309, 424)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(161, 13)
        Me.Label12.TabIndex = 24
        Me.Label12.Text = "Colaborador Asignado al servicio"
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.Red
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox2.Enabled = False
        Me.TextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(284, 421)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(19, 15)
        Me.TextBox2.TabIndex = 23
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Gray
        Me.Label11.Location = New System.Drawing.Point(35, 424)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(213, 13)
        Me.Label11.TabIndex = 22
        Me.Label11.Text = "Colaborador que ha realizado algún servicio"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.Green
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Enabled = False
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(10, 421)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(19, 15)
        Me.TextBox1.TabIndex = 21
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'dgvColabora
        '
        Me.dgvColabora.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvColabora.BackgroundColor = System.Drawing.Color.White
        Me.dgvColabora.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvColabora.Location = New System.Drawing.Point(10, 20)
        Me.dgvColabora.Name = "dgvColabora"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvColabora.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvColabora.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvColabora.Size = New System.Drawing.Size(872, 397)
        Me.dgvColabora.TabIndex = 20
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.btnModificar)
        Me.GroupBox4.Controls.Add(Me.txt_Hora)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.txt_Fecha)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(7, 13)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(306, 68)
        Me.GroupBox4.TabIndex = 13
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Calendario"
        '
        'btnModificar
        '
        Me.btnModificar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificar.Image = CType(resources.GetObject("btnModificar.Image"), System.Drawing.Image)
        Me.btnModificar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnModificar.Location = New System.Drawing.Point(212, 34)
        Me.btnModificar.Name = "btnModificar"
        Me.btnModificar.Size = New System.Drawing.Size(88, 25)
        Me.btnModificar.TabIndex = 46
        Me.btnModificar.Text = "Modificar"
        Me.btnModificar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnModificar.UseVisualStyleBackColor = True
        '
        'txt_Hora
        '
        Me.txt_Hora.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Hora.Location = New System.Drawing.Point(116, 37)
        Me.txt_Hora.Name = "txt_Hora"
        Me.txt_Hora.Size = New System.Drawing.Size(58, 21)
        Me.txt_Hora.TabIndex = 11
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Gray
        Me.Label10.Location = New System.Drawing.Point(118, 19)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(38, 15)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Hora"
        '
        'txt_Fecha
        '
        Me.txt_Fecha.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Fecha.Location = New System.Drawing.Point(9, 37)
        Me.txt_Fecha.Name = "txt_Fecha"
        Me.txt_Fecha.Size = New System.Drawing.Size(93, 21)
        Me.txt_Fecha.TabIndex = 9
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Gray
        Me.Label9.Location = New System.Drawing.Point(11, 19)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 15)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Fecha"
        '
        'txt_idColaboraNew
        '
        Me.txt_idColaboraNew.Enabled = False
        Me.txt_idColaboraNew.Location = New System.Drawing.Point(274, 87)
        Me.txt_idColaboraNew.Name = "txt_idColaboraNew"
        Me.txt_idColaboraNew.Size = New System.Drawing.Size(113, 20)
        Me.txt_idColaboraNew.TabIndex = 19
        Me.txt_idColaboraNew.Text = "txt_idColaboraNew"
        Me.txt_idColaboraNew.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_idColaboraNew.Visible = False
        '
        'txt_nbColaboraNew
        '
        Me.txt_nbColaboraNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbColaboraNew.Location = New System.Drawing.Point(76, 85)
        Me.txt_nbColaboraNew.Name = "txt_nbColaboraNew"
        Me.txt_nbColaboraNew.Size = New System.Drawing.Size(192, 21)
        Me.txt_nbColaboraNew.TabIndex = 20
        Me.txt_nbColaboraNew.Text = "txt_nbColaboraNew"
        Me.txt_nbColaboraNew.Visible = False
        '
        'txt_TfnoNew
        '
        Me.txt_TfnoNew.Enabled = False
        Me.txt_TfnoNew.Location = New System.Drawing.Point(410, 86)
        Me.txt_TfnoNew.Name = "txt_TfnoNew"
        Me.txt_TfnoNew.Size = New System.Drawing.Size(113, 20)
        Me.txt_TfnoNew.TabIndex = 21
        Me.txt_TfnoNew.Text = "txt_TfnoNew"
        Me.txt_TfnoNew.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_TfnoNew.Visible = False
        '
        'txt_idPagoNew
        '
        Me.txt_idPagoNew.Enabled = False
        Me.txt_idPagoNew.Location = New System.Drawing.Point(533, 86)
        Me.txt_idPagoNew.Name = "txt_idPagoNew"
        Me.txt_idPagoNew.Size = New System.Drawing.Size(113, 20)
        Me.txt_idPagoNew.TabIndex = 22
        Me.txt_idPagoNew.Text = "txt_idPagoNew"
        Me.txt_idPagoNew.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_idPagoNew.Visible = False
        '
        'txt_NoPagarNew
        '
        Me.txt_NoPagarNew.Enabled = False
        Me.txt_NoPagarNew.Location = New System.Drawing.Point(652, 87)
        Me.txt_NoPagarNew.Name = "txt_NoPagarNew"
        Me.txt_NoPagarNew.Size = New System.Drawing.Size(113, 20)
        Me.txt_NoPagarNew.TabIndex = 23
        Me.txt_NoPagarNew.Text = "txt_NoPagarNew"
        Me.txt_NoPagarNew.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_NoPagarNew.Visible = False
        '
        'FrmPlanificar_Colaboradores
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(908, 748)
        Me.Controls.Add(Me.txt_NoPagarNew)
        Me.Controls.Add(Me.txt_idPagoNew)
        Me.Controls.Add(Me.txt_TfnoNew)
        Me.Controls.Add(Me.txt_nbColaboraNew)
        Me.Controls.Add(Me.txt_idColaboraNew)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmPlanificar_Colaboradores"
        Me.Text = "A S I G N A R      C O L A B O R A D O R"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.dgvColabora, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chk_Coordinador As System.Windows.Forms.CheckBox
    Friend WithEvents cb_Pro As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cb_Loc As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Km As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_Obs As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_Producto As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_Localidad As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_Partido As System.Windows.Forms.TextBox
    Friend WithEvents txt_idColabora As System.Windows.Forms.TextBox
    Friend WithEvents txt_nbColabora As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents btnAceptarTodos As System.Windows.Forms.Button
    Friend WithEvents btnEliminar As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvColabora As System.Windows.Forms.DataGridView
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents btnEliminarTodos As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Hora As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txt_Fecha As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_idCal As System.Windows.Forms.TextBox
    Friend WithEvents txt_idCompe As System.Windows.Forms.TextBox
    Friend WithEvents txt_TP As System.Windows.Forms.TextBox
    Friend WithEvents btnModificar As System.Windows.Forms.Button
    Friend WithEvents txt_idColaboraNew As System.Windows.Forms.TextBox
    Friend WithEvents txt_nbColaboraNew As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents txt_TfnoNew As System.Windows.Forms.TextBox
    Friend WithEvents btnColaboradores As System.Windows.Forms.Button
    Friend WithEvents txt_idPagoNew As System.Windows.Forms.TextBox
    Friend WithEvents txt_NoPagarNew As System.Windows.Forms.TextBox
End Class

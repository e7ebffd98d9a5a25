<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditor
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditor))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cb_idDeporte = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dgvTablas = New System.Windows.Forms.DataGridView()
        Me.StatusStripCAL = New System.Windows.Forms.StatusStrip()
        Me.StatusStripCAL1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL1_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.dgvCampos = New System.Windows.Forms.DataGridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.dgvCamposSEL = New System.Windows.Forms.DataGridView()
        Me.GroupBox_XML = New System.Windows.Forms.GroupBox()
        Me.cb_idProtagonista = New System.Windows.Forms.ComboBox()
        Me.cb_siglasProducto = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox_ITEMS = New System.Windows.Forms.GroupBox()
        Me.txt_NumeroItems = New System.Windows.Forms.TextBox()
        Me.lb_NumeroItems = New System.Windows.Forms.Label()
        Me.cb_OrderBy = New System.Windows.Forms.ComboBox()
        Me.lb_OrderBy = New System.Windows.Forms.Label()
        Me.cb_idTipoOrden = New System.Windows.Forms.ComboBox()
        Me.lb_idTipoOrden = New System.Windows.Forms.Label()
        Me.btnCompe = New System.Windows.Forms.Button()
        Me.txt_idCompeUnicoLista = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txt_idTabla = New System.Windows.Forms.TextBox()
        Me.txt_nbTabla = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnModificar = New System.Windows.Forms.Button()
        Me.btnEliminar = New System.Windows.Forms.Button()
        Me.GroupBox_COMPE = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnEquipos = New System.Windows.Forms.Button()
        Me.txt_idEquipoLista = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnXml = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvTablas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStripCAL.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgvCampos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.dgvCamposSEL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_XML.SuspendLayout()
        Me.GroupBox_ITEMS.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox_COMPE.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cb_idDeporte)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.dgvTablas)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(443, 330)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'cb_idDeporte
        '
        Me.cb_idDeporte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_idDeporte.FormattingEnabled = True
        Me.cb_idDeporte.Location = New System.Drawing.Point(80, 15)
        Me.cb_idDeporte.Name = "cb_idDeporte"
        Me.cb_idDeporte.Size = New System.Drawing.Size(247, 23)
        Me.cb_idDeporte.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(16, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 15)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Deporte"
        '
        'dgvTablas
        '
        Me.dgvTablas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTablas.Location = New System.Drawing.Point(7, 44)
        Me.dgvTablas.Name = "dgvTablas"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvTablas.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvTablas.Size = New System.Drawing.Size(430, 278)
        Me.dgvTablas.TabIndex = 0
        '
        'StatusStripCAL
        '
        Me.StatusStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripCAL1, Me.StatusStripCAL1_TEXT, Me.StatusStripCAL2, Me.StatusStripCAL2_TEXT, Me.StatusStripCAL4})
        Me.StatusStripCAL.Location = New System.Drawing.Point(0, 704)
        Me.StatusStripCAL.Name = "StatusStripCAL"
        Me.StatusStripCAL.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStripCAL.Size = New System.Drawing.Size(914, 22)
        Me.StatusStripCAL.TabIndex = 29
        Me.StatusStripCAL.Text = "StatusStrip1"
        '
        'StatusStripCAL1
        '
        Me.StatusStripCAL1.AutoSize = False
        Me.StatusStripCAL1.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.StatusStripCAL1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL1.ForeColor = System.Drawing.Color.Gray
        Me.StatusStripCAL1.Image = CType(resources.GetObject("StatusStripCAL1.Image"), System.Drawing.Image)
        Me.StatusStripCAL1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusStripCAL1.Name = "StatusStripCAL1"
        Me.StatusStripCAL1.Size = New System.Drawing.Size(120, 17)
        Me.StatusStripCAL1.Text = "Servidor MySQL"
        Me.StatusStripCAL1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL1_TEXT
        '
        Me.StatusStripCAL1_TEXT.AutoSize = False
        Me.StatusStripCAL1_TEXT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL1_TEXT.Name = "StatusStripCAL1_TEXT"
        Me.StatusStripCAL1_TEXT.Size = New System.Drawing.Size(110, 17)
        Me.StatusStripCAL1_TEXT.Text = "SERVER_MYSQL"
        Me.StatusStripCAL1_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL2
        '
        Me.StatusStripCAL2.AutoSize = False
        Me.StatusStripCAL2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.StatusStripCAL2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL2.ForeColor = System.Drawing.Color.Gray
        Me.StatusStripCAL2.Image = CType(resources.GetObject("StatusStripCAL2.Image"), System.Drawing.Image)
        Me.StatusStripCAL2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusStripCAL2.Name = "StatusStripCAL2"
        Me.StatusStripCAL2.Size = New System.Drawing.Size(110, 17)
        Me.StatusStripCAL2.Text = "Servidor GARBETO"
        Me.StatusStripCAL2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL2_TEXT
        '
        Me.StatusStripCAL2_TEXT.AutoSize = False
        Me.StatusStripCAL2_TEXT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL2_TEXT.Name = "StatusStripCAL2_TEXT"
        Me.StatusStripCAL2_TEXT.Size = New System.Drawing.Size(450, 17)
        Me.StatusStripCAL2_TEXT.Text = "SERVER_GARBETO"
        Me.StatusStripCAL2_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL4
        '
        Me.StatusStripCAL4.AutoSize = False
        Me.StatusStripCAL4.Name = "StatusStripCAL4"
        Me.StatusStripCAL4.Size = New System.Drawing.Size(80, 17)
        Me.StatusStripCAL4.Text = "versión 1.0"
        Me.StatusStripCAL4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.dgvCampos)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 340)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(440, 317)
        Me.GroupBox2.TabIndex = 30
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Columnas disponibles"
        '
        'dgvCampos
        '
        Me.dgvCampos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCampos.Location = New System.Drawing.Point(6, 20)
        Me.dgvCampos.Name = "dgvCampos"
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCampos.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvCampos.Size = New System.Drawing.Size(428, 281)
        Me.dgvCampos.TabIndex = 1
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.dgvCamposSEL)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(465, 340)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(440, 317)
        Me.GroupBox3.TabIndex = 31
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Columnas seleccionadas"
        '
        'dgvCamposSEL
        '
        Me.dgvCamposSEL.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCamposSEL.Location = New System.Drawing.Point(6, 19)
        Me.dgvCamposSEL.Name = "dgvCamposSEL"
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCamposSEL.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvCamposSEL.Size = New System.Drawing.Size(428, 282)
        Me.dgvCamposSEL.TabIndex = 1
        '
        'GroupBox_XML
        '
        Me.GroupBox_XML.Controls.Add(Me.cb_idProtagonista)
        Me.GroupBox_XML.Controls.Add(Me.cb_siglasProducto)
        Me.GroupBox_XML.Controls.Add(Me.Label2)
        Me.GroupBox_XML.Controls.Add(Me.Label1)
        Me.GroupBox_XML.Enabled = False
        Me.GroupBox_XML.Location = New System.Drawing.Point(470, 65)
        Me.GroupBox_XML.Name = "GroupBox_XML"
        Me.GroupBox_XML.Size = New System.Drawing.Size(437, 100)
        Me.GroupBox_XML.TabIndex = 32
        Me.GroupBox_XML.TabStop = False
        '
        'cb_idProtagonista
        '
        Me.cb_idProtagonista.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_idProtagonista.FormattingEnabled = True
        Me.cb_idProtagonista.Location = New System.Drawing.Point(10, 72)
        Me.cb_idProtagonista.Name = "cb_idProtagonista"
        Me.cb_idProtagonista.Size = New System.Drawing.Size(415, 23)
        Me.cb_idProtagonista.TabIndex = 3
        '
        'cb_siglasProducto
        '
        Me.cb_siglasProducto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_siglasProducto.FormattingEnabled = True
        Me.cb_siglasProducto.Location = New System.Drawing.Point(9, 28)
        Me.cb_siglasProducto.Name = "cb_siglasProducto"
        Me.cb_siglasProducto.Size = New System.Drawing.Size(415, 23)
        Me.cb_siglasProducto.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(7, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Protagonistas"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(7, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Formato"
        '
        'GroupBox_ITEMS
        '
        Me.GroupBox_ITEMS.Controls.Add(Me.txt_NumeroItems)
        Me.GroupBox_ITEMS.Controls.Add(Me.lb_NumeroItems)
        Me.GroupBox_ITEMS.Controls.Add(Me.cb_OrderBy)
        Me.GroupBox_ITEMS.Controls.Add(Me.lb_OrderBy)
        Me.GroupBox_ITEMS.Controls.Add(Me.cb_idTipoOrden)
        Me.GroupBox_ITEMS.Controls.Add(Me.lb_idTipoOrden)
        Me.GroupBox_ITEMS.Enabled = False
        Me.GroupBox_ITEMS.Location = New System.Drawing.Point(470, 164)
        Me.GroupBox_ITEMS.Name = "GroupBox_ITEMS"
        Me.GroupBox_ITEMS.Size = New System.Drawing.Size(437, 76)
        Me.GroupBox_ITEMS.TabIndex = 35
        Me.GroupBox_ITEMS.TabStop = False
        '
        'txt_NumeroItems
        '
        Me.txt_NumeroItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_NumeroItems.Location = New System.Drawing.Point(371, 25)
        Me.txt_NumeroItems.Name = "txt_NumeroItems"
        Me.txt_NumeroItems.Size = New System.Drawing.Size(53, 21)
        Me.txt_NumeroItems.TabIndex = 8
        Me.txt_NumeroItems.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lb_NumeroItems
        '
        Me.lb_NumeroItems.AutoSize = True
        Me.lb_NumeroItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_NumeroItems.Location = New System.Drawing.Point(354, 7)
        Me.lb_NumeroItems.Name = "lb_NumeroItems"
        Me.lb_NumeroItems.Size = New System.Drawing.Size(81, 15)
        Me.lb_NumeroItems.TabIndex = 7
        Me.lb_NumeroItems.Text = "Nº de Items"
        '
        'cb_OrderBy
        '
        Me.cb_OrderBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_OrderBy.FormattingEnabled = True
        Me.cb_OrderBy.Location = New System.Drawing.Point(72, 50)
        Me.cb_OrderBy.Name = "cb_OrderBy"
        Me.cb_OrderBy.Size = New System.Drawing.Size(352, 23)
        Me.cb_OrderBy.TabIndex = 6
        '
        'lb_OrderBy
        '
        Me.lb_OrderBy.AutoSize = True
        Me.lb_OrderBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_OrderBy.Location = New System.Drawing.Point(8, 53)
        Me.lb_OrderBy.Name = "lb_OrderBy"
        Me.lb_OrderBy.Size = New System.Drawing.Size(46, 15)
        Me.lb_OrderBy.TabIndex = 5
        Me.lb_OrderBy.Text = "Orden"
        '
        'cb_idTipoOrden
        '
        Me.cb_idTipoOrden.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_idTipoOrden.FormattingEnabled = True
        Me.cb_idTipoOrden.Location = New System.Drawing.Point(9, 24)
        Me.cb_idTipoOrden.Name = "cb_idTipoOrden"
        Me.cb_idTipoOrden.Size = New System.Drawing.Size(150, 23)
        Me.cb_idTipoOrden.TabIndex = 4
        '
        'lb_idTipoOrden
        '
        Me.lb_idTipoOrden.AutoSize = True
        Me.lb_idTipoOrden.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_idTipoOrden.Location = New System.Drawing.Point(7, 7)
        Me.lb_idTipoOrden.Name = "lb_idTipoOrden"
        Me.lb_idTipoOrden.Size = New System.Drawing.Size(98, 15)
        Me.lb_idTipoOrden.TabIndex = 3
        Me.lb_idTipoOrden.Text = "Tipo de Orden"
        '
        'btnCompe
        '
        Me.btnCompe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCompe.Image = CType(resources.GetObject("btnCompe.Image"), System.Drawing.Image)
        Me.btnCompe.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCompe.Location = New System.Drawing.Point(350, 18)
        Me.btnCompe.Name = "btnCompe"
        Me.btnCompe.Size = New System.Drawing.Size(76, 25)
        Me.btnCompe.TabIndex = 48
        Me.btnCompe.Text = "Buscar"
        Me.btnCompe.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCompe.UseVisualStyleBackColor = True
        '
        'txt_idCompeUnicoLista
        '
        Me.txt_idCompeUnicoLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idCompeUnicoLista.Location = New System.Drawing.Point(111, 21)
        Me.txt_idCompeUnicoLista.Name = "txt_idCompeUnicoLista"
        Me.txt_idCompeUnicoLista.Size = New System.Drawing.Size(233, 21)
        Me.txt_idCompeUnicoLista.TabIndex = 10
        Me.txt_idCompeUnicoLista.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(102, 15)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Competiciones"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txt_idTabla)
        Me.GroupBox4.Controls.Add(Me.txt_nbTabla)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Location = New System.Drawing.Point(470, 7)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(437, 62)
        Me.GroupBox4.TabIndex = 36
        Me.GroupBox4.TabStop = False
        '
        'txt_idTabla
        '
        Me.txt_idTabla.BackColor = System.Drawing.Color.SkyBlue
        Me.txt_idTabla.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idTabla.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt_idTabla.Location = New System.Drawing.Point(309, 11)
        Me.txt_idTabla.Name = "txt_idTabla"
        Me.txt_idTabla.Size = New System.Drawing.Size(88, 21)
        Me.txt_idTabla.TabIndex = 10
        Me.txt_idTabla.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_nbTabla
        '
        Me.txt_nbTabla.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbTabla.Location = New System.Drawing.Point(14, 35)
        Me.txt_nbTabla.Name = "txt_nbTabla"
        Me.txt_nbTabla.Size = New System.Drawing.Size(383, 21)
        Me.txt_nbTabla.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(11, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(43, 15)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Tabla"
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.btnXml)
        Me.GroupBox5.Controls.Add(Me.btnAceptar)
        Me.GroupBox5.Controls.Add(Me.btnCancelar)
        Me.GroupBox5.Controls.Add(Me.btnModificar)
        Me.GroupBox5.Controls.Add(Me.btnEliminar)
        Me.GroupBox5.Location = New System.Drawing.Point(10, 657)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(892, 44)
        Me.GroupBox5.TabIndex = 37
        Me.GroupBox5.TabStop = False
        '
        'btnAceptar
        '
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.Image = CType(resources.GetObject("btnAceptar.Image"), System.Drawing.Image)
        Me.btnAceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAceptar.Location = New System.Drawing.Point(790, 13)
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
        Me.btnCancelar.Location = New System.Drawing.Point(594, 13)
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
        Me.btnModificar.Location = New System.Drawing.Point(202, 13)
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
        Me.btnEliminar.Location = New System.Drawing.Point(6, 13)
        Me.btnEliminar.Name = "btnEliminar"
        Me.btnEliminar.Size = New System.Drawing.Size(80, 25)
        Me.btnEliminar.TabIndex = 44
        Me.btnEliminar.Text = "Eliminar"
        Me.btnEliminar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEliminar.UseVisualStyleBackColor = True
        '
        'GroupBox_COMPE
        '
        Me.GroupBox_COMPE.Controls.Add(Me.Label7)
        Me.GroupBox_COMPE.Controls.Add(Me.btnEquipos)
        Me.GroupBox_COMPE.Controls.Add(Me.txt_idEquipoLista)
        Me.GroupBox_COMPE.Controls.Add(Me.Label6)
        Me.GroupBox_COMPE.Controls.Add(Me.btnCompe)
        Me.GroupBox_COMPE.Controls.Add(Me.txt_idCompeUnicoLista)
        Me.GroupBox_COMPE.Controls.Add(Me.Label4)
        Me.GroupBox_COMPE.Location = New System.Drawing.Point(470, 239)
        Me.GroupBox_COMPE.Name = "GroupBox_COMPE"
        Me.GroupBox_COMPE.Size = New System.Drawing.Size(434, 90)
        Me.GroupBox_COMPE.TabIndex = 49
        Me.GroupBox_COMPE.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(19, 38)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(76, 13)
        Me.Label7.TabIndex = 52
        Me.Label7.Text = "idCompeUnico"
        '
        'btnEquipos
        '
        Me.btnEquipos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEquipos.Image = CType(resources.GetObject("btnEquipos.Image"), System.Drawing.Image)
        Me.btnEquipos.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEquipos.Location = New System.Drawing.Point(351, 51)
        Me.btnEquipos.Name = "btnEquipos"
        Me.btnEquipos.Size = New System.Drawing.Size(76, 25)
        Me.btnEquipos.TabIndex = 51
        Me.btnEquipos.Text = "Buscar"
        Me.btnEquipos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEquipos.UseVisualStyleBackColor = True
        '
        'txt_idEquipoLista
        '
        Me.txt_idEquipoLista.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idEquipoLista.Location = New System.Drawing.Point(112, 54)
        Me.txt_idEquipoLista.Name = "txt_idEquipoLista"
        Me.txt_idEquipoLista.Size = New System.Drawing.Size(233, 21)
        Me.txt_idEquipoLista.TabIndex = 50
        Me.txt_idEquipoLista.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(4, 55)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 15)
        Me.Label6.TabIndex = 49
        Me.Label6.Text = "Equipos"
        '
        'btnXml
        '
        Me.btnXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml.Image = CType(resources.GetObject("btnXml.Image"), System.Drawing.Image)
        Me.btnXml.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnXml.Location = New System.Drawing.Point(400, 13)
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(114, 25)
        Me.btnXml.TabIndex = 48
        Me.btnXml.Text = "DCF y OCF"
        Me.btnXml.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnXml.UseVisualStyleBackColor = True
        '
        'frmEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.GroupBox_COMPE)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox_ITEMS)
        Me.Controls.Add(Me.GroupBox_XML)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.StatusStripCAL)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditor"
        Me.Text = "EDITOR RANKINGS"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgvTablas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStripCAL.ResumeLayout(False)
        Me.StatusStripCAL.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.dgvCampos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.dgvCamposSEL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_XML.ResumeLayout(False)
        Me.GroupBox_XML.PerformLayout()
        Me.GroupBox_ITEMS.ResumeLayout(False)
        Me.GroupBox_ITEMS.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox_COMPE.ResumeLayout(False)
        Me.GroupBox_COMPE.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents StatusStripCAL As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStripCAL1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL1_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents dgvTablas As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvCampos As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvCamposSEL As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox_XML As System.Windows.Forms.GroupBox
    Friend WithEvents cb_idProtagonista As System.Windows.Forms.ComboBox
    Friend WithEvents cb_siglasProducto As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cb_idDeporte As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox_ITEMS As System.Windows.Forms.GroupBox
    Friend WithEvents cb_OrderBy As System.Windows.Forms.ComboBox
    Friend WithEvents lb_OrderBy As System.Windows.Forms.Label
    Friend WithEvents cb_idTipoOrden As System.Windows.Forms.ComboBox
    Friend WithEvents lb_idTipoOrden As System.Windows.Forms.Label
    Friend WithEvents txt_NumeroItems As System.Windows.Forms.TextBox
    Friend WithEvents lb_NumeroItems As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_idTabla As System.Windows.Forms.TextBox
    Friend WithEvents txt_nbTabla As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents btnModificar As System.Windows.Forms.Button
    Friend WithEvents btnEliminar As System.Windows.Forms.Button
    Friend WithEvents btnCompe As System.Windows.Forms.Button
    Friend WithEvents txt_idCompeUnicoLista As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox_COMPE As System.Windows.Forms.GroupBox
    Friend WithEvents btnEquipos As System.Windows.Forms.Button
    Friend WithEvents txt_idEquipoLista As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As Label
    Friend WithEvents btnXml As Button
End Class

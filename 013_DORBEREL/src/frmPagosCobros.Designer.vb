<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPagosCobros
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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPagosCobros))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.StatusStripPLA = New System.Windows.Forms.StatusStrip()
        Me.StatusStrip_MYSQL = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip_BASE = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip_IRPF = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip_GASTOS = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip_PAGAR = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip_COL = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip_NO = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btn_Cartas = New System.Windows.Forms.Button()
        Me.btn_Excel = New System.Windows.Forms.Button()
        Me.txt_FechaDesde = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.txt_FechaHasta = New System.Windows.Forms.ToolStripTextBox()
        Me.cbFacturacion = New System.Windows.Forms.ToolStripComboBox()
        Me.cbTiposFAC = New System.Windows.Forms.ToolStripComboBox()
        Me.btnBuscar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.dgvFac = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.cb_opcion = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.dgvDet = New System.Windows.Forms.DataGridView()
        Me.GroupBoxSER = New System.Windows.Forms.GroupBox()
        Me.txt_nbVis = New System.Windows.Forms.TextBox()
        Me.txt_idServicio = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt_id = New System.Windows.Forms.TextBox()
        Me.cb_PagarCobrar = New System.Windows.Forms.ComboBox()
        Me.txt_Obser = New System.Windows.Forms.TextBox()
        Me.lbl_PagarCobrar = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_FechaPago = New System.Windows.Forms.TextBox()
        Me.txt_Servicio = New System.Windows.Forms.TextBox()
        Me.lbl_FechaPago = New System.Windows.Forms.Label()
        Me.txt_PrecioServicio = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txt_nbLoc = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_Fecha = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBoxKM = New System.Windows.Forms.GroupBox()
        Me.cb_PagarKm = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_Gastos = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_Km = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBoxPRE = New System.Windows.Forms.GroupBox()
        Me.txt_PrecioCli = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cb_idTipoPrecio = New System.Windows.Forms.ComboBox()
        Me.btnModificar = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lbl_nbPago = New System.Windows.Forms.Label()
        Me.txt_nbPago = New System.Windows.Forms.TextBox()
        Me.StatusStripPLA.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.dgvFac, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgvDet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxSER.SuspendLayout()
        Me.GroupBoxKM.SuspendLayout()
        Me.GroupBoxPRE.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStripPLA
        '
        Me.StatusStripPLA.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStrip_MYSQL, Me.StatusStrip_BASE, Me.StatusStrip_IRPF, Me.StatusStrip_GASTOS, Me.StatusStrip_PAGAR, Me.StatusStrip_COL, Me.StatusStrip_NO})
        Me.StatusStripPLA.Location = New System.Drawing.Point(0, 726)
        Me.StatusStripPLA.Name = "StatusStripPLA"
        Me.StatusStripPLA.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStripPLA.Size = New System.Drawing.Size(908, 22)
        Me.StatusStripPLA.TabIndex = 83
        Me.StatusStripPLA.Text = "StatusStrip1"
        '
        'StatusStrip_MYSQL
        '
        Me.StatusStrip_MYSQL.AutoSize = False
        Me.StatusStrip_MYSQL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStrip_MYSQL.Image = CType(resources.GetObject("StatusStrip_MYSQL.Image"), System.Drawing.Image)
        Me.StatusStrip_MYSQL.Name = "StatusStrip_MYSQL"
        Me.StatusStrip_MYSQL.Size = New System.Drawing.Size(130, 17)
        Me.StatusStrip_MYSQL.Text = "SERVER_MYSQL"
        '
        'StatusStrip_BASE
        '
        Me.StatusStrip_BASE.AutoSize = False
        Me.StatusStrip_BASE.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.StatusStrip_BASE.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStrip_BASE.ForeColor = System.Drawing.Color.Gray
        Me.StatusStrip_BASE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusStrip_BASE.Name = "StatusStrip_BASE"
        Me.StatusStrip_BASE.Size = New System.Drawing.Size(120, 17)
        Me.StatusStrip_BASE.Text = "Base"
        Me.StatusStrip_BASE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStrip_IRPF
        '
        Me.StatusStrip_IRPF.AutoSize = False
        Me.StatusStrip_IRPF.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStrip_IRPF.ForeColor = System.Drawing.Color.Gray
        Me.StatusStrip_IRPF.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusStrip_IRPF.Name = "StatusStrip_IRPF"
        Me.StatusStrip_IRPF.Size = New System.Drawing.Size(120, 17)
        Me.StatusStrip_IRPF.Text = "IRPF"
        Me.StatusStrip_IRPF.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStrip_GASTOS
        '
        Me.StatusStrip_GASTOS.AutoSize = False
        Me.StatusStrip_GASTOS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStrip_GASTOS.ForeColor = System.Drawing.Color.Gray
        Me.StatusStrip_GASTOS.Name = "StatusStrip_GASTOS"
        Me.StatusStrip_GASTOS.Size = New System.Drawing.Size(120, 17)
        Me.StatusStrip_GASTOS.Text = "Gastos"
        Me.StatusStrip_GASTOS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStrip_PAGAR
        '
        Me.StatusStrip_PAGAR.AutoSize = False
        Me.StatusStrip_PAGAR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStrip_PAGAR.ForeColor = System.Drawing.Color.Gray
        Me.StatusStrip_PAGAR.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusStrip_PAGAR.Name = "StatusStrip_PAGAR"
        Me.StatusStrip_PAGAR.Size = New System.Drawing.Size(120, 17)
        Me.StatusStrip_PAGAR.Text = "A Pagar"
        Me.StatusStrip_PAGAR.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStrip_COL
        '
        Me.StatusStrip_COL.AutoSize = False
        Me.StatusStrip_COL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStrip_COL.ForeColor = System.Drawing.Color.Gray
        Me.StatusStrip_COL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusStrip_COL.Name = "StatusStrip_COL"
        Me.StatusStrip_COL.Size = New System.Drawing.Size(120, 17)
        Me.StatusStrip_COL.Text = "Colaboradores"
        Me.StatusStrip_COL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStrip_NO
        '
        Me.StatusStrip_NO.AutoSize = False
        Me.StatusStrip_NO.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.StatusStrip_NO.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStrip_NO.ForeColor = System.Drawing.Color.Gray
        Me.StatusStrip_NO.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusStrip_NO.Name = "StatusStrip_NO"
        Me.StatusStrip_NO.Size = New System.Drawing.Size(120, 17)
        Me.StatusStrip_NO.Text = "No Cobran"
        Me.StatusStrip_NO.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_Cartas
        '
        Me.btn_Cartas.Enabled = False
        Me.btn_Cartas.Location = New System.Drawing.Point(794, 3)
        Me.btn_Cartas.Name = "btn_Cartas"
        Me.btn_Cartas.Size = New System.Drawing.Size(45, 24)
        Me.btn_Cartas.TabIndex = 82
        Me.btn_Cartas.Text = "Cartas"
        Me.btn_Cartas.UseVisualStyleBackColor = True
        '
        'btn_Excel
        '
        Me.btn_Excel.Enabled = False
        Me.btn_Excel.Image = CType(resources.GetObject("btn_Excel.Image"), System.Drawing.Image)
        Me.btn_Excel.Location = New System.Drawing.Point(857, 3)
        Me.btn_Excel.Name = "btn_Excel"
        Me.btn_Excel.Size = New System.Drawing.Size(40, 24)
        Me.btn_Excel.TabIndex = 81
        Me.btn_Excel.UseVisualStyleBackColor = True
        '
        'txt_FechaDesde
        '
        Me.txt_FechaDesde.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_FechaDesde.MaxLength = 7
        Me.txt_FechaDesde.Name = "txt_FechaDesde"
        Me.txt_FechaDesde.Size = New System.Drawing.Size(80, 25)
        Me.txt_FechaDesde.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.txt_FechaDesde, Me.txt_FechaHasta, Me.cbFacturacion, Me.cbTiposFAC, Me.btnBuscar, Me.ToolStripSeparator1, Me.ToolStripSeparator2})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(908, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'txt_FechaHasta
        '
        Me.txt_FechaHasta.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_FechaHasta.MaxLength = 7
        Me.txt_FechaHasta.Name = "txt_FechaHasta"
        Me.txt_FechaHasta.Size = New System.Drawing.Size(80, 25)
        Me.txt_FechaHasta.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cbFacturacion
        '
        Me.cbFacturacion.Name = "cbFacturacion"
        Me.cbFacturacion.Size = New System.Drawing.Size(200, 25)
        '
        'cbTiposFAC
        '
        Me.cbTiposFAC.Name = "cbTiposFAC"
        Me.cbTiposFAC.Size = New System.Drawing.Size(200, 25)
        '
        'btnBuscar
        '
        Me.btnBuscar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnBuscar.Image = CType(resources.GetObject("btnBuscar.Image"), System.Drawing.Image)
        Me.btnBuscar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(23, 22)
        Me.btnBuscar.Text = "ToolStripButton1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'dgvFac
        '
        Me.dgvFac.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFac.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvFac.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFac.Location = New System.Drawing.Point(6, 57)
        Me.dgvFac.Name = "dgvFac"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvFac.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvFac.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvFac.Size = New System.Drawing.Size(322, 610)
        Me.dgvFac.TabIndex = 80
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.GroupBox7)
        Me.GroupBox1.Controls.Add(Me.dgvFac)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 33)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(339, 690)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.cb_opcion)
        Me.GroupBox7.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(319, 43)
        Me.GroupBox7.TabIndex = 82
        Me.GroupBox7.TabStop = False
        '
        'cb_opcion
        '
        Me.cb_opcion.FormattingEnabled = True
        Me.cb_opcion.Location = New System.Drawing.Point(6, 15)
        Me.cb_opcion.Name = "cb_opcion"
        Me.cb_opcion.Size = New System.Drawing.Size(307, 21)
        Me.cb_opcion.TabIndex = 81
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.dgvDet)
        Me.GroupBox2.Location = New System.Drawing.Point(360, 33)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(546, 279)
        Me.GroupBox2.TabIndex = 85
        Me.GroupBox2.TabStop = False
        '
        'dgvDet
        '
        Me.dgvDet.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDet.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvDet.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDet.Location = New System.Drawing.Point(6, 19)
        Me.dgvDet.Name = "dgvDet"
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvDet.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvDet.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDet.Size = New System.Drawing.Size(534, 253)
        Me.dgvDet.TabIndex = 80
        '
        'GroupBoxSER
        '
        Me.GroupBoxSER.Controls.Add(Me.txt_nbPago)
        Me.GroupBoxSER.Controls.Add(Me.lbl_nbPago)
        Me.GroupBoxSER.Controls.Add(Me.txt_nbVis)
        Me.GroupBoxSER.Controls.Add(Me.txt_idServicio)
        Me.GroupBoxSER.Controls.Add(Me.Label11)
        Me.GroupBoxSER.Controls.Add(Me.txt_id)
        Me.GroupBoxSER.Controls.Add(Me.cb_PagarCobrar)
        Me.GroupBoxSER.Controls.Add(Me.txt_Obser)
        Me.GroupBoxSER.Controls.Add(Me.lbl_PagarCobrar)
        Me.GroupBoxSER.Controls.Add(Me.Label7)
        Me.GroupBoxSER.Controls.Add(Me.txt_FechaPago)
        Me.GroupBoxSER.Controls.Add(Me.txt_Servicio)
        Me.GroupBoxSER.Controls.Add(Me.lbl_FechaPago)
        Me.GroupBoxSER.Controls.Add(Me.txt_PrecioServicio)
        Me.GroupBoxSER.Controls.Add(Me.Label6)
        Me.GroupBoxSER.Controls.Add(Me.Label8)
        Me.GroupBoxSER.Controls.Add(Me.txt_nbLoc)
        Me.GroupBoxSER.Controls.Add(Me.Label5)
        Me.GroupBoxSER.Controls.Add(Me.txt_Fecha)
        Me.GroupBoxSER.Controls.Add(Me.Label4)
        Me.GroupBoxSER.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxSER.Location = New System.Drawing.Point(360, 318)
        Me.GroupBoxSER.Name = "GroupBoxSER"
        Me.GroupBoxSER.Size = New System.Drawing.Size(546, 217)
        Me.GroupBoxSER.TabIndex = 2
        Me.GroupBoxSER.TabStop = False
        Me.GroupBoxSER.Text = "Servicio"
        '
        'txt_nbVis
        '
        Me.txt_nbVis.Location = New System.Drawing.Point(322, 49)
        Me.txt_nbVis.Name = "txt_nbVis"
        Me.txt_nbVis.ReadOnly = True
        Me.txt_nbVis.Size = New System.Drawing.Size(213, 21)
        Me.txt_nbVis.TabIndex = 13
        '
        'txt_idServicio
        '
        Me.txt_idServicio.Location = New System.Drawing.Point(464, 80)
        Me.txt_idServicio.Name = "txt_idServicio"
        Me.txt_idServicio.ReadOnly = True
        Me.txt_idServicio.Size = New System.Drawing.Size(71, 21)
        Me.txt_idServicio.TabIndex = 12
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Gray
        Me.Label11.Location = New System.Drawing.Point(394, 18)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(19, 15)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "id"
        '
        'txt_id
        '
        Me.txt_id.Location = New System.Drawing.Point(425, 14)
        Me.txt_id.Name = "txt_id"
        Me.txt_id.ReadOnly = True
        Me.txt_id.Size = New System.Drawing.Size(110, 21)
        Me.txt_id.TabIndex = 10
        '
        'cb_PagarCobrar
        '
        Me.cb_PagarCobrar.FormattingEnabled = True
        Me.cb_PagarCobrar.Location = New System.Drawing.Point(123, 148)
        Me.cb_PagarCobrar.Name = "cb_PagarCobrar"
        Me.cb_PagarCobrar.Size = New System.Drawing.Size(52, 23)
        Me.cb_PagarCobrar.TabIndex = 1
        '
        'txt_Obser
        '
        Me.txt_Obser.Location = New System.Drawing.Point(107, 110)
        Me.txt_Obser.Name = "txt_Obser"
        Me.txt_Obser.Size = New System.Drawing.Size(429, 21)
        Me.txt_Obser.TabIndex = 0
        '
        'lbl_PagarCobrar
        '
        Me.lbl_PagarCobrar.AutoSize = True
        Me.lbl_PagarCobrar.ForeColor = System.Drawing.Color.Gray
        Me.lbl_PagarCobrar.Location = New System.Drawing.Point(3, 151)
        Me.lbl_PagarCobrar.Name = "lbl_PagarCobrar"
        Me.lbl_PagarCobrar.Size = New System.Drawing.Size(116, 15)
        Me.lbl_PagarCobrar.TabIndex = 6
        Me.lbl_PagarCobrar.Text = "¿Pagar Servicio?"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Gray
        Me.Label7.Location = New System.Drawing.Point(6, 113)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(101, 15)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Observaciones"
        '
        'txt_FechaPago
        '
        Me.txt_FechaPago.Location = New System.Drawing.Point(458, 150)
        Me.txt_FechaPago.Name = "txt_FechaPago"
        Me.txt_FechaPago.Size = New System.Drawing.Size(80, 21)
        Me.txt_FechaPago.TabIndex = 3
        Me.txt_FechaPago.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_Servicio
        '
        Me.txt_Servicio.Location = New System.Drawing.Point(107, 80)
        Me.txt_Servicio.Name = "txt_Servicio"
        Me.txt_Servicio.ReadOnly = True
        Me.txt_Servicio.Size = New System.Drawing.Size(351, 21)
        Me.txt_Servicio.TabIndex = 7
        '
        'lbl_FechaPago
        '
        Me.lbl_FechaPago.AutoSize = True
        Me.lbl_FechaPago.ForeColor = System.Drawing.Color.Gray
        Me.lbl_FechaPago.Location = New System.Drawing.Point(375, 151)
        Me.lbl_FechaPago.Name = "lbl_FechaPago"
        Me.lbl_FechaPago.Size = New System.Drawing.Size(83, 15)
        Me.lbl_FechaPago.TabIndex = 4
        Me.lbl_FechaPago.Text = "Fecha Pago"
        '
        'txt_PrecioServicio
        '
        Me.txt_PrecioServicio.Location = New System.Drawing.Point(286, 150)
        Me.txt_PrecioServicio.Name = "txt_PrecioServicio"
        Me.txt_PrecioServicio.Size = New System.Drawing.Size(86, 21)
        Me.txt_PrecioServicio.TabIndex = 2
        Me.txt_PrecioServicio.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Gray
        Me.Label6.Location = New System.Drawing.Point(6, 83)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 15)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Servicio"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Gray
        Me.Label8.Location = New System.Drawing.Point(180, 151)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(103, 15)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Precio Servicio"
        '
        'txt_nbLoc
        '
        Me.txt_nbLoc.Location = New System.Drawing.Point(107, 49)
        Me.txt_nbLoc.Name = "txt_nbLoc"
        Me.txt_nbLoc.ReadOnly = True
        Me.txt_nbLoc.Size = New System.Drawing.Size(213, 21)
        Me.txt_nbLoc.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Gray
        Me.Label5.Location = New System.Drawing.Point(6, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 15)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Partido"
        '
        'txt_Fecha
        '
        Me.txt_Fecha.Location = New System.Drawing.Point(107, 17)
        Me.txt_Fecha.Name = "txt_Fecha"
        Me.txt_Fecha.ReadOnly = True
        Me.txt_Fecha.Size = New System.Drawing.Size(110, 21)
        Me.txt_Fecha.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Gray
        Me.Label4.Location = New System.Drawing.Point(6, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 15)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Fecha"
        '
        'GroupBoxKM
        '
        Me.GroupBoxKM.Controls.Add(Me.cb_PagarKm)
        Me.GroupBoxKM.Controls.Add(Me.Label3)
        Me.GroupBoxKM.Controls.Add(Me.txt_Gastos)
        Me.GroupBoxKM.Controls.Add(Me.Label2)
        Me.GroupBoxKM.Controls.Add(Me.txt_Km)
        Me.GroupBoxKM.Controls.Add(Me.Label1)
        Me.GroupBoxKM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxKM.Location = New System.Drawing.Point(360, 541)
        Me.GroupBoxKM.Name = "GroupBoxKM"
        Me.GroupBoxKM.Size = New System.Drawing.Size(546, 64)
        Me.GroupBoxKM.TabIndex = 3
        Me.GroupBoxKM.TabStop = False
        Me.GroupBoxKM.Text = "Kilómetros, Autobús, Taxi"
        '
        'cb_PagarKm
        '
        Me.cb_PagarKm.FormattingEnabled = True
        Me.cb_PagarKm.Location = New System.Drawing.Point(126, 27)
        Me.cb_PagarKm.Name = "cb_PagarKm"
        Me.cb_PagarKm.Size = New System.Drawing.Size(52, 23)
        Me.cb_PagarKm.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Gray
        Me.Label3.Location = New System.Drawing.Point(12, 31)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(109, 15)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "¿Pagar Gastos?"
        '
        'txt_Gastos
        '
        Me.txt_Gastos.Location = New System.Drawing.Point(454, 28)
        Me.txt_Gastos.Name = "txt_Gastos"
        Me.txt_Gastos.Size = New System.Drawing.Size(81, 21)
        Me.txt_Gastos.TabIndex = 2
        Me.txt_Gastos.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Gray
        Me.Label2.Location = New System.Drawing.Point(347, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Importe Gastos"
        '
        'txt_Km
        '
        Me.txt_Km.Location = New System.Drawing.Point(288, 28)
        Me.txt_Km.Name = "txt_Km"
        Me.txt_Km.Size = New System.Drawing.Size(55, 21)
        Me.txt_Km.TabIndex = 1
        Me.txt_Km.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Gray
        Me.Label1.Location = New System.Drawing.Point(189, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Nº Kilómetros"
        '
        'GroupBoxPRE
        '
        Me.GroupBoxPRE.Controls.Add(Me.txt_PrecioCli)
        Me.GroupBoxPRE.Controls.Add(Me.Label10)
        Me.GroupBoxPRE.Controls.Add(Me.Label9)
        Me.GroupBoxPRE.Controls.Add(Me.cb_idTipoPrecio)
        Me.GroupBoxPRE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxPRE.Location = New System.Drawing.Point(360, 608)
        Me.GroupBoxPRE.Name = "GroupBoxPRE"
        Me.GroupBoxPRE.Size = New System.Drawing.Size(546, 74)
        Me.GroupBoxPRE.TabIndex = 88
        Me.GroupBoxPRE.TabStop = False
        Me.GroupBoxPRE.Text = "Precio"
        '
        'txt_PrecioCli
        '
        Me.txt_PrecioCli.Location = New System.Drawing.Point(453, 30)
        Me.txt_PrecioCli.Name = "txt_PrecioCli"
        Me.txt_PrecioCli.Size = New System.Drawing.Size(86, 21)
        Me.txt_PrecioCli.TabIndex = 1
        Me.txt_PrecioCli.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Gray
        Me.Label10.Location = New System.Drawing.Point(347, 31)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(103, 15)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Precio Servicio"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Gray
        Me.Label9.Location = New System.Drawing.Point(6, 35)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 15)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Tipo de Precio"
        '
        'cb_idTipoPrecio
        '
        Me.cb_idTipoPrecio.FormattingEnabled = True
        Me.cb_idTipoPrecio.Location = New System.Drawing.Point(123, 31)
        Me.cb_idTipoPrecio.Name = "cb_idTipoPrecio"
        Me.cb_idTipoPrecio.Size = New System.Drawing.Size(182, 23)
        Me.cb_idTipoPrecio.TabIndex = 0
        '
        'btnModificar
        '
        Me.btnModificar.Enabled = False
        Me.btnModificar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificar.Image = CType(resources.GetObject("btnModificar.Image"), System.Drawing.Image)
        Me.btnModificar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnModificar.Location = New System.Drawing.Point(761, 686)
        Me.btnModificar.Name = "btnModificar"
        Me.btnModificar.Size = New System.Drawing.Size(139, 27)
        Me.btnModificar.TabIndex = 4
        Me.btnModificar.Text = "Modificar"
        Me.btnModificar.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(11, 673)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(268, 13)
        Me.Label12.TabIndex = 83
        Me.Label12.Text = "En ROJO colaboradores con otro colaborador de cobro"
        '
        'lbl_nbPago
        '
        Me.lbl_nbPago.AutoSize = True
        Me.lbl_nbPago.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_nbPago.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbl_nbPago.Location = New System.Drawing.Point(8, 190)
        Me.lbl_nbPago.Name = "lbl_nbPago"
        Me.lbl_nbPago.Size = New System.Drawing.Size(185, 15)
        Me.lbl_nbPago.TabIndex = 26
        Me.lbl_nbPago.Text = "Colaborador al que se paga"
        Me.lbl_nbPago.Visible = False
        '
        'txt_nbPago
        '
        Me.txt_nbPago.BackColor = System.Drawing.Color.LemonChiffon
        Me.txt_nbPago.Location = New System.Drawing.Point(203, 187)
        Me.txt_nbPago.Name = "txt_nbPago"
        Me.txt_nbPago.Size = New System.Drawing.Size(332, 21)
        Me.txt_nbPago.TabIndex = 27
        Me.txt_nbPago.Visible = False
        '
        'frmPagosCobros
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(908, 748)
        Me.Controls.Add(Me.btnModificar)
        Me.Controls.Add(Me.GroupBoxPRE)
        Me.Controls.Add(Me.GroupBoxKM)
        Me.Controls.Add(Me.GroupBoxSER)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.StatusStripPLA)
        Me.Controls.Add(Me.btn_Cartas)
        Me.Controls.Add(Me.btn_Excel)
        Me.Controls.Add(Me.ToolStrip1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPagosCobros"
        Me.ShowInTaskbar = False
        Me.Text = "frmPagosCobros"
        Me.StatusStripPLA.ResumeLayout(False)
        Me.StatusStripPLA.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.dgvFac, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.dgvDet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxSER.ResumeLayout(False)
        Me.GroupBoxSER.PerformLayout()
        Me.GroupBoxKM.ResumeLayout(False)
        Me.GroupBoxKM.PerformLayout()
        Me.GroupBoxPRE.ResumeLayout(False)
        Me.GroupBoxPRE.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStripPLA As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStrip_MYSQL As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip_BASE As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip_IRPF As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip_GASTOS As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip_PAGAR As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip_COL As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip_NO As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btn_Cartas As System.Windows.Forms.Button
    Friend WithEvents btn_Excel As System.Windows.Forms.Button
    Friend WithEvents txt_FechaDesde As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents txt_FechaHasta As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents cbFacturacion As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents cbTiposFAC As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents btnBuscar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents dgvFac As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvDet As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBoxSER As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxKM As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxPRE As System.Windows.Forms.GroupBox
    Friend WithEvents cb_PagarKm As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_Gastos As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_Km As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cb_opcion As System.Windows.Forms.ComboBox
    Friend WithEvents cb_PagarCobrar As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_PagarCobrar As System.Windows.Forms.Label
    Friend WithEvents txt_FechaPago As System.Windows.Forms.TextBox
    Friend WithEvents lbl_FechaPago As System.Windows.Forms.Label
    Friend WithEvents txt_PrecioServicio As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_Obser As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_Servicio As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txt_nbLoc As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_Fecha As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_PrecioCli As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cb_idTipoPrecio As System.Windows.Forms.ComboBox
    Friend WithEvents btnModificar As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txt_id As System.Windows.Forms.TextBox
    Friend WithEvents txt_idServicio As System.Windows.Forms.TextBox
    Friend WithEvents txt_nbVis As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txt_nbPago As System.Windows.Forms.TextBox
    Friend WithEvents lbl_nbPago As System.Windows.Forms.Label
End Class

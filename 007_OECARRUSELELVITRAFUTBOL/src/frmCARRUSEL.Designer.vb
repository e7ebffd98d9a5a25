<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCarrusel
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
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCarrusel))
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.col0 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.clasificación = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnCambioTiempo = New System.Windows.Forms.ToolStripButton()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col1 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolStripMenu = New System.Windows.Forms.ToolStrip()
        Me.btnCambioTransmisor = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCambioXmlOrigen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnXmlCarrusel = New System.Windows.Forms.ToolStripButton()
        Me.chkNoActualizar = New System.Windows.Forms.CheckBox()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grpPAR = New System.Windows.Forms.GroupBox()
        Me.dgvCom = New System.Windows.Forms.DataGridView()
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewButtonColumn1 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cbHoras = New System.Windows.Forms.ComboBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.dgvPar = New System.Windows.Forms.DataGridView()
        Me.btnComenzar = New System.Windows.Forms.Button()
        Me.btnDetener = New System.Windows.Forms.Button()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StatusStripCAL1_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL = New System.Windows.Forms.StatusStrip()
        Me.StatusStripCAL1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lstXmlGen = New System.Windows.Forms.ListBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lstProcesar = New System.Windows.Forms.ListBox()
        Me.lstFicFeeds = New System.Windows.Forms.ListBox()
        Me.TimerCal = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStripMenu.SuspendLayout()
        Me.grpPAR.SuspendLayout()
        CType(Me.dgvCom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStripCAL.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Column3
        '
        Me.Column3.HeaderText = "Jornada"
        Me.Column3.Name = "Column3"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 31)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(231, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 15)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Horas"
        Me.Label2.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(157, 15)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Partidos a partir de las "
        Me.Label1.Visible = False
        '
        'col0
        '
        Me.col0.HeaderText = "¿Actualizar?"
        Me.col0.Name = "col0"
        Me.col0.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.col0.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'clasificación
        '
        Me.clasificación.HeaderText = "Clf"
        Me.clasificación.Name = "clasificación"
        '
        'Column4
        '
        Me.Column4.HeaderText = "Fase"
        Me.Column4.Name = "Column4"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 31)
        '
        'Column5
        '
        Me.Column5.HeaderText = "idCompeElvitra"
        Me.Column5.Name = "Column5"
        '
        'btnCambioTiempo
        '
        Me.btnCambioTiempo.AutoSize = False
        Me.btnCambioTiempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCambioTiempo.Image = CType(resources.GetObject("btnCambioTiempo.Image"), System.Drawing.Image)
        Me.btnCambioTiempo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCambioTiempo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCambioTiempo.Name = "btnCambioTiempo"
        Me.btnCambioTiempo.Size = New System.Drawing.Size(200, 28)
        Me.btnCambioTiempo.Text = "Tiempo Actualización"
        '
        'Column6
        '
        Me.Column6.HeaderText = "idSeason"
        Me.Column6.Name = "Column6"
        '
        'Column2
        '
        Me.Column2.HeaderText = "Competición"
        Me.Column2.Name = "Column2"
        '
        'col1
        '
        Me.col1.HeaderText = "Partidos"
        Me.col1.Name = "col1"
        Me.col1.Text = ""
        Me.col1.Width = 70
        '
        'Column9
        '
        Me.Column9.HeaderText = "N.Finalizados"
        Me.Column9.Name = "Column9"
        '
        'Column10
        '
        Me.Column10.HeaderText = "TipoFase"
        Me.Column10.Name = "Column10"
        '
        'Column11
        '
        Me.Column11.HeaderText = "idUnico"
        Me.Column11.Name = "Column11"
        '
        'Column12
        '
        Me.Column12.HeaderText = "idTipoEquipo"
        Me.Column12.Name = "Column12"
        '
        'ToolStripMenu
        '
        Me.ToolStripMenu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCambioTiempo, Me.ToolStripSeparator3, Me.btnCambioTransmisor, Me.ToolStripSeparator5, Me.btnCambioXmlOrigen, Me.ToolStripSeparator2, Me.btnXmlCarrusel, Me.ToolStripSeparator6})
        Me.ToolStripMenu.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripMenu.Name = "ToolStripMenu"
        Me.ToolStripMenu.Size = New System.Drawing.Size(914, 31)
        Me.ToolStripMenu.TabIndex = 35
        Me.ToolStripMenu.Text = "ToolStrip1"
        '
        'btnCambioTransmisor
        '
        Me.btnCambioTransmisor.AutoSize = False
        Me.btnCambioTransmisor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCambioTransmisor.Image = CType(resources.GetObject("btnCambioTransmisor.Image"), System.Drawing.Image)
        Me.btnCambioTransmisor.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCambioTransmisor.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCambioTransmisor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCambioTransmisor.Name = "btnCambioTransmisor"
        Me.btnCambioTransmisor.Size = New System.Drawing.Size(200, 28)
        Me.btnCambioTransmisor.Text = "Transmisor"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 31)
        '
        'btnCambioXmlOrigen
        '
        Me.btnCambioXmlOrigen.AutoSize = False
        Me.btnCambioXmlOrigen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCambioXmlOrigen.Image = CType(resources.GetObject("btnCambioXmlOrigen.Image"), System.Drawing.Image)
        Me.btnCambioXmlOrigen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCambioXmlOrigen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCambioXmlOrigen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCambioXmlOrigen.Name = "btnCambioXmlOrigen"
        Me.btnCambioXmlOrigen.Size = New System.Drawing.Size(200, 28)
        Me.btnCambioXmlOrigen.Text = "Xml de Elvitra"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
        '
        'btnXmlCarrusel
        '
        Me.btnXmlCarrusel.AutoSize = False
        Me.btnXmlCarrusel.Enabled = False
        Me.btnXmlCarrusel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXmlCarrusel.Image = CType(resources.GetObject("btnXmlCarrusel.Image"), System.Drawing.Image)
        Me.btnXmlCarrusel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnXmlCarrusel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnXmlCarrusel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnXmlCarrusel.Name = "btnXmlCarrusel"
        Me.btnXmlCarrusel.Size = New System.Drawing.Size(175, 28)
        Me.btnXmlCarrusel.Text = "Generar CRF"
        Me.btnXmlCarrusel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkNoActualizar
        '
        Me.chkNoActualizar.AutoSize = True
        Me.chkNoActualizar.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNoActualizar.Checked = True
        Me.chkNoActualizar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNoActualizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoActualizar.ForeColor = System.Drawing.Color.Blue
        Me.chkNoActualizar.Location = New System.Drawing.Point(648, 26)
        Me.chkNoActualizar.Name = "chkNoActualizar"
        Me.chkNoActualizar.Size = New System.Drawing.Size(236, 17)
        Me.chkNoActualizar.TabIndex = 24
        Me.chkNoActualizar.Text = "NO actualizar los partidos finalizados"
        Me.chkNoActualizar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkNoActualizar.UseVisualStyleBackColor = True
        '
        'Column7
        '
        Me.Column7.HeaderText = "ListaEquipos"
        Me.Column7.Name = "Column7"
        '
        'Column1
        '
        Me.Column1.HeaderText = "Código"
        Me.Column1.Name = "Column1"
        '
        'grpPAR
        '
        Me.grpPAR.Controls.Add(Me.dgvCom)
        Me.grpPAR.Controls.Add(Me.chkNoActualizar)
        Me.grpPAR.Controls.Add(Me.cbHoras)
        Me.grpPAR.Controls.Add(Me.Label2)
        Me.grpPAR.Controls.Add(Me.Label1)
        Me.grpPAR.Controls.Add(Me.PictureBox2)
        Me.grpPAR.Controls.Add(Me.PictureBox1)
        Me.grpPAR.Controls.Add(Me.dgvPar)
        Me.grpPAR.Controls.Add(Me.btnComenzar)
        Me.grpPAR.Controls.Add(Me.btnDetener)
        Me.grpPAR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpPAR.Location = New System.Drawing.Point(12, 39)
        Me.grpPAR.Name = "grpPAR"
        Me.grpPAR.Size = New System.Drawing.Size(890, 457)
        Me.grpPAR.TabIndex = 34
        Me.grpPAR.TabStop = False
        Me.grpPAR.Text = "Partidos a actualizar"
        '
        'dgvCom
        '
        Me.dgvCom.AllowUserToDeleteRows = False
        Me.dgvCom.AllowUserToResizeColumns = False
        Me.dgvCom.AllowUserToResizeRows = False
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle31.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle31.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle31.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle31.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle31.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle31.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCom.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle31
        Me.dgvCom.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCom.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn1, Me.DataGridViewButtonColumn1, Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn12, Me.DataGridViewTextBoxColumn13})
        Me.dgvCom.Location = New System.Drawing.Point(288, 151)
        Me.dgvCom.Name = "dgvCom"
        Me.dgvCom.Size = New System.Drawing.Size(314, 219)
        Me.dgvCom.TabIndex = 25
        Me.dgvCom.Visible = False
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.HeaderText = ""
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewCheckBoxColumn1.Width = 30
        '
        'DataGridViewButtonColumn1
        '
        Me.DataGridViewButtonColumn1.HeaderText = "Partidos"
        Me.DataGridViewButtonColumn1.Name = "DataGridViewButtonColumn1"
        Me.DataGridViewButtonColumn1.Text = ""
        Me.DataGridViewButtonColumn1.Width = 70
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Competición"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Width = 170
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Código"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Jornada"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "Fase"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "idCompeElvitra"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.HeaderText = "idSeason"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.HeaderText = "Clf"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.HeaderText = "ListaEquipos"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.HeaderText = "N.Partidos"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.HeaderText = "N.Finalizados"
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.HeaderText = "TipoFase"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.HeaderText = "idUnico"
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.HeaderText = "idTipoEquipo"
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        '
        'cbHoras
        '
        Me.cbHoras.FormattingEnabled = True
        Me.cbHoras.Location = New System.Drawing.Point(160, 22)
        Me.cbHoras.Name = "cbHoras"
        Me.cbHoras.Size = New System.Drawing.Size(65, 23)
        Me.cbHoras.TabIndex = 20
        Me.cbHoras.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(9, 420)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(29, 29)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 13
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(856, 421)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(29, 29)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 12
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'dgvPar
        '
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle32.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle32.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle32.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle32.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle32.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle32.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPar.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle32
        Me.dgvPar.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPar.Cursor = System.Windows.Forms.Cursors.Default
        Me.dgvPar.Location = New System.Drawing.Point(6, 49)
        Me.dgvPar.Name = "dgvPar"
        Me.dgvPar.Size = New System.Drawing.Size(878, 341)
        Me.dgvPar.TabIndex = 11
        '
        'btnComenzar
        '
        Me.btnComenzar.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnComenzar.Location = New System.Drawing.Point(9, 409)
        Me.btnComenzar.Name = "btnComenzar"
        Me.btnComenzar.Size = New System.Drawing.Size(163, 42)
        Me.btnComenzar.TabIndex = 21
        Me.btnComenzar.Text = "Actualizar"
        Me.btnComenzar.UseVisualStyleBackColor = True
        '
        'btnDetener
        '
        Me.btnDetener.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDetener.Location = New System.Drawing.Point(772, 424)
        Me.btnDetener.Name = "btnDetener"
        Me.btnDetener.Size = New System.Drawing.Size(112, 27)
        Me.btnDetener.TabIndex = 22
        Me.btnDetener.Text = "Detener"
        Me.btnDetener.UseVisualStyleBackColor = True
        Me.btnDetener.Visible = False
        '
        'Column8
        '
        Me.Column8.HeaderText = "N.Partidos"
        Me.Column8.Name = "Column8"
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
        'StatusStripCAL
        '
        Me.StatusStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripCAL1, Me.StatusStripCAL1_TEXT, Me.StatusStripCAL2, Me.StatusStripCAL2_TEXT, Me.StatusStripCAL4})
        Me.StatusStripCAL.Location = New System.Drawing.Point(0, 726)
        Me.StatusStripCAL.Name = "StatusStripCAL"
        Me.StatusStripCAL.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStripCAL.Size = New System.Drawing.Size(914, 22)
        Me.StatusStripCAL.TabIndex = 38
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
        Me.StatusStripCAL2_TEXT.Size = New System.Drawing.Size(520, 17)
        Me.StatusStripCAL2_TEXT.Text = "SERVER_GARBETO"
        Me.StatusStripCAL2_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL4
        '
        Me.StatusStripCAL4.AutoSize = False
        Me.StatusStripCAL4.Name = "StatusStripCAL4"
        Me.StatusStripCAL4.Size = New System.Drawing.Size(120, 17)
        Me.StatusStripCAL4.Text = "versión 2012.10.22"
        Me.StatusStripCAL4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lstXmlGen)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 502)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(890, 104)
        Me.GroupBox1.TabIndex = 36
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Xml generados"
        '
        'lstXmlGen
        '
        Me.lstXmlGen.FormattingEnabled = True
        Me.lstXmlGen.Location = New System.Drawing.Point(3, 15)
        Me.lstXmlGen.Name = "lstXmlGen"
        Me.lstXmlGen.Size = New System.Drawing.Size(881, 82)
        Me.lstXmlGen.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lstProcesar)
        Me.GroupBox3.Controls.Add(Me.lstFicFeeds)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 607)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(890, 100)
        Me.GroupBox3.TabIndex = 37
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Ficheros procesados"
        '
        'lstProcesar
        '
        Me.lstProcesar.FormattingEnabled = True
        Me.lstProcesar.Location = New System.Drawing.Point(260, 16)
        Me.lstProcesar.Name = "lstProcesar"
        Me.lstProcesar.Size = New System.Drawing.Size(174, 69)
        Me.lstProcesar.TabIndex = 17
        Me.lstProcesar.Visible = False
        '
        'lstFicFeeds
        '
        Me.lstFicFeeds.FormattingEnabled = True
        Me.lstFicFeeds.Location = New System.Drawing.Point(5, 16)
        Me.lstFicFeeds.Name = "lstFicFeeds"
        Me.lstFicFeeds.Size = New System.Drawing.Size(879, 82)
        Me.lstFicFeeds.Sorted = True
        Me.lstFicFeeds.TabIndex = 16
        '
        'TimerCal
        '
        Me.TimerCal.Interval = 60000
        '
        'frmCarrusel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 748)
        Me.Controls.Add(Me.ToolStripMenu)
        Me.Controls.Add(Me.grpPAR)
        Me.Controls.Add(Me.StatusStripCAL)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCarrusel"
        Me.ShowInTaskbar = False
        Me.Text = "C A R R U S E L     A U T O M Á T I CO"
        Me.ToolStripMenu.ResumeLayout(False)
        Me.ToolStripMenu.PerformLayout()
        Me.grpPAR.ResumeLayout(False)
        Me.grpPAR.PerformLayout()
        CType(Me.dgvCom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStripCAL.ResumeLayout(False)
        Me.StatusStripCAL.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents col0 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents clasificación As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnCambioTiempo As System.Windows.Forms.ToolStripButton
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col1 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStripMenu As System.Windows.Forms.ToolStrip
    Friend WithEvents btnCambioTransmisor As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCambioXmlOrigen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnXmlCarrusel As System.Windows.Forms.ToolStripButton
    Friend WithEvents chkNoActualizar As System.Windows.Forms.CheckBox
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents grpPAR As System.Windows.Forms.GroupBox
    Friend WithEvents cbHoras As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents dgvPar As System.Windows.Forms.DataGridView
    Friend WithEvents btnComenzar As System.Windows.Forms.Button
    Friend WithEvents btnDetener As System.Windows.Forms.Button
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StatusStripCAL1_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStripCAL1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lstXmlGen As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lstProcesar As System.Windows.Forms.ListBox
    Friend WithEvents lstFicFeeds As System.Windows.Forms.ListBox
    Friend WithEvents TimerCal As System.Windows.Forms.Timer
    Friend WithEvents dgvCom As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewButtonColumn1 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn13 As System.Windows.Forms.DataGridViewTextBoxColumn

End Class

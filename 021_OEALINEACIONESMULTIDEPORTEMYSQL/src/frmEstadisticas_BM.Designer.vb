<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEstadisticas_BM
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEstadisticas_BM))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbCom = New System.Windows.Forms.ComboBox()
        Me.btnGrabar = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.dgvEST_EQU = New System.Windows.Forms.DataGridView()
        Me.chkDatosEqu = New System.Windows.Forms.CheckBox()
        Me.chkTotales = New System.Windows.Forms.CheckBox()
        Me.chkDesplazar = New System.Windows.Forms.CheckBox()
        Me.dgvAUX = New System.Windows.Forms.DataGridView()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.cbTrans = New System.Windows.Forms.ComboBox()
        Me.CheckVisible = New System.Windows.Forms.CheckBox()
        Me.dgvPASTE = New System.Windows.Forms.DataGridView()
        Me.btnComprobar = New System.Windows.Forms.Button()
        Me.btnXml = New System.Windows.Forms.Button()
        Me.cbEqu = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnCargar = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.dgvEST_EQU_POR = New System.Windows.Forms.DataGridView()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtDesplazarPOR = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dgvPASTE_POR = New System.Windows.Forms.DataGridView()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.btnPegarPOR = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnComprobarPegarPOR = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.chkDatosEquPOR = New System.Windows.Forms.CheckBox()
        Me.chkTotalesPOR = New System.Windows.Forms.CheckBox()
        Me.chkDesplazarPOR = New System.Windows.Forms.CheckBox()
        Me.CheckVisiblePOR = New System.Windows.Forms.CheckBox()
        Me.dgvEST_POR = New System.Windows.Forms.DataGridView()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.txtDesplazar = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnPegar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnComprobarPegar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAddJugador = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAddDatosEquipo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.dgvEST = New System.Windows.Forms.DataGridView()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.btnXmlPB3 = New System.Windows.Forms.Button()
        Me.btnGrabarGenerar = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.dgvEST_EQU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvAUX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox9.SuspendLayout()
        CType(Me.dgvPASTE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.dgvEST_EQU_POR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.dgvPASTE_POR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.dgvEST_POR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.dgvEST, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbCom)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(6, -2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(306, 43)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Competiciones"
        '
        'cbCom
        '
        Me.cbCom.FormattingEnabled = True
        Me.cbCom.Location = New System.Drawing.Point(9, 17)
        Me.cbCom.Name = "cbCom"
        Me.cbCom.Size = New System.Drawing.Size(290, 23)
        Me.cbCom.TabIndex = 0
        '
        'btnGrabar
        '
        Me.btnGrabar.Enabled = False
        Me.btnGrabar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGrabar.Image = CType(resources.GetObject("btnGrabar.Image"), System.Drawing.Image)
        Me.btnGrabar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGrabar.Location = New System.Drawing.Point(587, 10)
        Me.btnGrabar.Name = "btnGrabar"
        Me.btnGrabar.Size = New System.Drawing.Size(148, 26)
        Me.btnGrabar.TabIndex = 8
        Me.btnGrabar.Text = "Grabar"
        Me.btnGrabar.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.dgvEST_EQU)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(8, 310)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(989, 103)
        Me.GroupBox5.TabIndex = 20
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Total Equipo - JUGADORES"
        '
        'dgvEST_EQU
        '
        Me.dgvEST_EQU.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEST_EQU.Location = New System.Drawing.Point(7, 18)
        Me.dgvEST_EQU.Name = "dgvEST_EQU"
        Me.dgvEST_EQU.Size = New System.Drawing.Size(976, 82)
        Me.dgvEST_EQU.TabIndex = 3
        '
        'chkDatosEqu
        '
        Me.chkDatosEqu.AutoSize = True
        Me.chkDatosEqu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDatosEqu.ForeColor = System.Drawing.Color.DimGray
        Me.chkDatosEqu.Location = New System.Drawing.Point(6, 44)
        Me.chkDatosEqu.Name = "chkDatosEqu"
        Me.chkDatosEqu.Size = New System.Drawing.Size(251, 17)
        Me.chkDatosEqu.TabIndex = 16
        Me.chkDatosEqu.Text = "'Datos de Equipo' en lista de Jugadores"
        Me.chkDatosEqu.UseVisualStyleBackColor = True
        '
        'chkTotales
        '
        Me.chkTotales.AutoSize = True
        Me.chkTotales.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTotales.ForeColor = System.Drawing.Color.DimGray
        Me.chkTotales.Location = New System.Drawing.Point(370, 44)
        Me.chkTotales.Name = "chkTotales"
        Me.chkTotales.Size = New System.Drawing.Size(225, 17)
        Me.chkTotales.TabIndex = 14
        Me.chkTotales.Text = "Última línea con Totales de equipo"
        Me.chkTotales.UseVisualStyleBackColor = True
        '
        'chkDesplazar
        '
        Me.chkDesplazar.AutoSize = True
        Me.chkDesplazar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDesplazar.ForeColor = System.Drawing.Color.DimGray
        Me.chkDesplazar.Location = New System.Drawing.Point(672, 44)
        Me.chkDesplazar.Name = "chkDesplazar"
        Me.chkDesplazar.Size = New System.Drawing.Size(254, 17)
        Me.chkDesplazar.TabIndex = 15
        Me.chkDesplazar.Text = "Desplazar a la derecha línea de Totales"
        Me.chkDesplazar.UseVisualStyleBackColor = True
        '
        'dgvAUX
        '
        Me.dgvAUX.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAUX.Location = New System.Drawing.Point(182, 129)
        Me.dgvAUX.Name = "dgvAUX"
        Me.dgvAUX.Size = New System.Drawing.Size(730, 43)
        Me.dgvAUX.TabIndex = 17
        Me.dgvAUX.Visible = False
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.cbTrans)
        Me.GroupBox9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox9.Location = New System.Drawing.Point(808, -2)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(189, 43)
        Me.GroupBox9.TabIndex = 12
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Transmisor"
        '
        'cbTrans
        '
        Me.cbTrans.FormattingEnabled = True
        Me.cbTrans.Location = New System.Drawing.Point(13, 14)
        Me.cbTrans.Name = "cbTrans"
        Me.cbTrans.Size = New System.Drawing.Size(171, 23)
        Me.cbTrans.TabIndex = 0
        '
        'CheckVisible
        '
        Me.CheckVisible.AutoSize = True
        Me.CheckVisible.Location = New System.Drawing.Point(25, 224)
        Me.CheckVisible.Name = "CheckVisible"
        Me.CheckVisible.Size = New System.Drawing.Size(67, 19)
        Me.CheckVisible.TabIndex = 10
        Me.CheckVisible.Text = "visible"
        Me.CheckVisible.UseVisualStyleBackColor = True
        Me.CheckVisible.Visible = False
        '
        'dgvPASTE
        '
        Me.dgvPASTE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvPASTE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPASTE.Location = New System.Drawing.Point(182, 194)
        Me.dgvPASTE.Name = "dgvPASTE"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvPASTE.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvPASTE.Size = New System.Drawing.Size(685, 49)
        Me.dgvPASTE.TabIndex = 13
        '
        'btnComprobar
        '
        Me.btnComprobar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnComprobar.Image = CType(resources.GetObject("btnComprobar.Image"), System.Drawing.Image)
        Me.btnComprobar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnComprobar.Location = New System.Drawing.Point(417, 10)
        Me.btnComprobar.Name = "btnComprobar"
        Me.btnComprobar.Size = New System.Drawing.Size(148, 26)
        Me.btnComprobar.TabIndex = 9
        Me.btnComprobar.Text = "Comprobar"
        Me.btnComprobar.UseVisualStyleBackColor = True
        '
        'btnXml
        '
        Me.btnXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml.Image = CType(resources.GetObject("btnXml.Image"), System.Drawing.Image)
        Me.btnXml.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnXml.Location = New System.Drawing.Point(12, 10)
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(148, 26)
        Me.btnXml.TabIndex = 11
        Me.btnXml.Text = "Generar Ranking"
        Me.btnXml.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnXml.UseVisualStyleBackColor = True
        '
        'cbEqu
        '
        Me.cbEqu.FormattingEnabled = True
        Me.cbEqu.Location = New System.Drawing.Point(9, 17)
        Me.cbEqu.Name = "cbEqu"
        Me.cbEqu.Size = New System.Drawing.Size(250, 23)
        Me.cbEqu.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnCargar)
        Me.GroupBox2.Controls.Add(Me.cbEqu)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(319, -2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(481, 43)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Equipos"
        '
        'btnCargar
        '
        Me.btnCargar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCargar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCargar.Image = CType(resources.GetObject("btnCargar.Image"), System.Drawing.Image)
        Me.btnCargar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCargar.Location = New System.Drawing.Point(281, 15)
        Me.btnCargar.Name = "btnCargar"
        Me.btnCargar.Size = New System.Drawing.Size(194, 24)
        Me.btnCargar.TabIndex = 12
        Me.btnCargar.Text = "Cargar datos desde BB.DD."
        Me.btnCargar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCargar.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.dgvEST_EQU_POR)
        Me.GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(9, 582)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(988, 105)
        Me.GroupBox6.TabIndex = 25
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Total Equipo - PORTEROS"
        '
        'dgvEST_EQU_POR
        '
        Me.dgvEST_EQU_POR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEST_EQU_POR.Location = New System.Drawing.Point(7, 18)
        Me.dgvEST_EQU_POR.Name = "dgvEST_EQU_POR"
        Me.dgvEST_EQU_POR.Size = New System.Drawing.Size(962, 82)
        Me.dgvEST_EQU_POR.TabIndex = 3
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox4.Controls.Add(Me.txtDesplazarPOR)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.dgvPASTE_POR)
        Me.GroupBox4.Controls.Add(Me.ToolStrip2)
        Me.GroupBox4.Controls.Add(Me.chkDatosEquPOR)
        Me.GroupBox4.Controls.Add(Me.chkTotalesPOR)
        Me.GroupBox4.Controls.Add(Me.chkDesplazarPOR)
        Me.GroupBox4.Controls.Add(Me.CheckVisiblePOR)
        Me.GroupBox4.Controls.Add(Me.dgvEST_POR)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(6, 423)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(991, 171)
        Me.GroupBox4.TabIndex = 24
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Porteros"
        '
        'txtDesplazarPOR
        '
        Me.txtDesplazarPOR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDesplazarPOR.Location = New System.Drawing.Point(954, 40)
        Me.txtDesplazarPOR.Name = "txtDesplazarPOR"
        Me.txtDesplazarPOR.Size = New System.Drawing.Size(28, 21)
        Me.txtDesplazarPOR.TabIndex = 23
        Me.txtDesplazarPOR.Text = "0"
        Me.txtDesplazarPOR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(927, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(22, 15)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Nº"
        '
        'dgvPASTE_POR
        '
        Me.dgvPASTE_POR.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvPASTE_POR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPASTE_POR.Location = New System.Drawing.Point(204, 98)
        Me.dgvPASTE_POR.Name = "dgvPASTE_POR"
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvPASTE_POR.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvPASTE_POR.Size = New System.Drawing.Size(685, 49)
        Me.dgvPASTE_POR.TabIndex = 20
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPegarPOR, Me.ToolStripSeparator3, Me.btnComprobarPegarPOR, Me.ToolStripSeparator4})
        Me.ToolStrip2.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip2.Location = New System.Drawing.Point(3, 17)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(985, 25)
        Me.ToolStrip2.TabIndex = 19
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'btnPegarPOR
        '
        Me.btnPegarPOR.AutoSize = False
        Me.btnPegarPOR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPegarPOR.ForeColor = System.Drawing.Color.Black
        Me.btnPegarPOR.Image = CType(resources.GetObject("btnPegarPOR.Image"), System.Drawing.Image)
        Me.btnPegarPOR.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPegarPOR.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPegarPOR.Name = "btnPegarPOR"
        Me.btnPegarPOR.Size = New System.Drawing.Size(250, 22)
        Me.btnPegarPOR.Text = "Pegar datos desde web"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnComprobarPegarPOR
        '
        Me.btnComprobarPegarPOR.AutoSize = False
        Me.btnComprobarPegarPOR.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnComprobarPegarPOR.ForeColor = System.Drawing.Color.Black
        Me.btnComprobarPegarPOR.Image = CType(resources.GetObject("btnComprobarPegarPOR.Image"), System.Drawing.Image)
        Me.btnComprobarPegarPOR.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnComprobarPegarPOR.Name = "btnComprobarPegarPOR"
        Me.btnComprobarPegarPOR.Size = New System.Drawing.Size(250, 22)
        Me.btnComprobarPegarPOR.Text = "Asignar / Comprobar datos pegados"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'chkDatosEquPOR
        '
        Me.chkDatosEquPOR.AutoSize = True
        Me.chkDatosEquPOR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDatosEquPOR.ForeColor = System.Drawing.Color.DimGray
        Me.chkDatosEquPOR.Location = New System.Drawing.Point(6, 44)
        Me.chkDatosEquPOR.Name = "chkDatosEquPOR"
        Me.chkDatosEquPOR.Size = New System.Drawing.Size(251, 17)
        Me.chkDatosEquPOR.TabIndex = 16
        Me.chkDatosEquPOR.Text = "'Datos de Equipo' en lista de Jugadores"
        Me.chkDatosEquPOR.UseVisualStyleBackColor = True
        '
        'chkTotalesPOR
        '
        Me.chkTotalesPOR.AutoSize = True
        Me.chkTotalesPOR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTotalesPOR.ForeColor = System.Drawing.Color.DimGray
        Me.chkTotalesPOR.Location = New System.Drawing.Point(370, 44)
        Me.chkTotalesPOR.Name = "chkTotalesPOR"
        Me.chkTotalesPOR.Size = New System.Drawing.Size(225, 17)
        Me.chkTotalesPOR.TabIndex = 14
        Me.chkTotalesPOR.Text = "Última línea con Totales de equipo"
        Me.chkTotalesPOR.UseVisualStyleBackColor = True
        '
        'chkDesplazarPOR
        '
        Me.chkDesplazarPOR.AutoSize = True
        Me.chkDesplazarPOR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDesplazarPOR.ForeColor = System.Drawing.Color.DimGray
        Me.chkDesplazarPOR.Location = New System.Drawing.Point(672, 44)
        Me.chkDesplazarPOR.Name = "chkDesplazarPOR"
        Me.chkDesplazarPOR.Size = New System.Drawing.Size(254, 17)
        Me.chkDesplazarPOR.TabIndex = 15
        Me.chkDesplazarPOR.Text = "Desplazar a la derecha línea de Totales"
        Me.chkDesplazarPOR.UseVisualStyleBackColor = True
        '
        'CheckVisiblePOR
        '
        Me.CheckVisiblePOR.AutoSize = True
        Me.CheckVisiblePOR.Location = New System.Drawing.Point(19, 77)
        Me.CheckVisiblePOR.Name = "CheckVisiblePOR"
        Me.CheckVisiblePOR.Size = New System.Drawing.Size(67, 19)
        Me.CheckVisiblePOR.TabIndex = 10
        Me.CheckVisiblePOR.Text = "visible"
        Me.CheckVisiblePOR.UseVisualStyleBackColor = True
        Me.CheckVisiblePOR.Visible = False
        '
        'dgvEST_POR
        '
        Me.dgvEST_POR.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvEST_POR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEST_POR.Location = New System.Drawing.Point(7, 63)
        Me.dgvEST_POR.Name = "dgvEST_POR"
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvEST_POR.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvEST_POR.Size = New System.Drawing.Size(976, 101)
        Me.dgvEST_POR.TabIndex = 12
        '
        'GroupBox8
        '
        Me.GroupBox8.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox8.Controls.Add(Me.txtDesplazar)
        Me.GroupBox8.Controls.Add(Me.Label1)
        Me.GroupBox8.Controls.Add(Me.ToolStrip1)
        Me.GroupBox8.Controls.Add(Me.chkDatosEqu)
        Me.GroupBox8.Controls.Add(Me.chkTotales)
        Me.GroupBox8.Controls.Add(Me.chkDesplazar)
        Me.GroupBox8.Controls.Add(Me.dgvAUX)
        Me.GroupBox8.Controls.Add(Me.CheckVisible)
        Me.GroupBox8.Controls.Add(Me.dgvPASTE)
        Me.GroupBox8.Controls.Add(Me.dgvEST)
        Me.GroupBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox8.Location = New System.Drawing.Point(6, 44)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(991, 267)
        Me.GroupBox8.TabIndex = 22
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Jugadores"
        '
        'txtDesplazar
        '
        Me.txtDesplazar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDesplazar.Location = New System.Drawing.Point(954, 41)
        Me.txtDesplazar.Name = "txtDesplazar"
        Me.txtDesplazar.Size = New System.Drawing.Size(28, 21)
        Me.txtDesplazar.TabIndex = 21
        Me.txtDesplazar.Text = "0"
        Me.txtDesplazar.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(927, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(22, 15)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Nº"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPegar, Me.ToolStripSeparator1, Me.btnComprobarPegar, Me.ToolStripSeparator2, Me.btnAddJugador, Me.ToolStripSeparator5, Me.btnAddDatosEquipo, Me.ToolStripSeparator6})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 17)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(985, 25)
        Me.ToolStrip1.TabIndex = 19
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnPegar
        '
        Me.btnPegar.AutoSize = False
        Me.btnPegar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPegar.ForeColor = System.Drawing.Color.Black
        Me.btnPegar.Image = CType(resources.GetObject("btnPegar.Image"), System.Drawing.Image)
        Me.btnPegar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPegar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPegar.Name = "btnPegar"
        Me.btnPegar.Size = New System.Drawing.Size(250, 22)
        Me.btnPegar.Text = "Pegar datos desde web"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnComprobarPegar
        '
        Me.btnComprobarPegar.AutoSize = False
        Me.btnComprobarPegar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnComprobarPegar.ForeColor = System.Drawing.Color.Black
        Me.btnComprobarPegar.Image = CType(resources.GetObject("btnComprobarPegar.Image"), System.Drawing.Image)
        Me.btnComprobarPegar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnComprobarPegar.Name = "btnComprobarPegar"
        Me.btnComprobarPegar.Size = New System.Drawing.Size(250, 22)
        Me.btnComprobarPegar.Text = "Asignar / Comprobar datos pegados"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnAddJugador
        '
        Me.btnAddJugador.AutoSize = False
        Me.btnAddJugador.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddJugador.Image = CType(resources.GetObject("btnAddJugador.Image"), System.Drawing.Image)
        Me.btnAddJugador.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddJugador.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddJugador.Name = "btnAddJugador"
        Me.btnAddJugador.Size = New System.Drawing.Size(200, 22)
        Me.btnAddJugador.Text = "Añadir datos de Jugador"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'btnAddDatosEquipo
        '
        Me.btnAddDatosEquipo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddDatosEquipo.Image = CType(resources.GetObject("btnAddDatosEquipo.Image"), System.Drawing.Image)
        Me.btnAddDatosEquipo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddDatosEquipo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddDatosEquipo.Name = "btnAddDatosEquipo"
        Me.btnAddDatosEquipo.Size = New System.Drawing.Size(191, 22)
        Me.btnAddDatosEquipo.Text = "Añadir línea 'Datos de Equipo'"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'dgvEST
        '
        Me.dgvEST.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEST.Location = New System.Drawing.Point(7, 63)
        Me.dgvEST.Name = "dgvEST"
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvEST.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvEST.Size = New System.Drawing.Size(976, 197)
        Me.dgvEST.TabIndex = 12
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.btnXmlPB3)
        Me.GroupBox7.Controls.Add(Me.btnGrabarGenerar)
        Me.GroupBox7.Controls.Add(Me.btnXml)
        Me.GroupBox7.Controls.Add(Me.btnComprobar)
        Me.GroupBox7.Controls.Add(Me.btnGrabar)
        Me.GroupBox7.Location = New System.Drawing.Point(13, 693)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(976, 40)
        Me.GroupBox7.TabIndex = 21
        Me.GroupBox7.TabStop = False
        '
        'btnXmlPB3
        '
        Me.btnXmlPB3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXmlPB3.Image = CType(resources.GetObject("btnXmlPB3.Image"), System.Drawing.Image)
        Me.btnXmlPB3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnXmlPB3.Location = New System.Drawing.Point(197, 8)
        Me.btnXmlPB3.Name = "btnXmlPB3"
        Me.btnXmlPB3.Size = New System.Drawing.Size(176, 26)
        Me.btnXmlPB3.TabIndex = 13
        Me.btnXmlPB3.Text = "Generar Partido (PB3)"
        Me.btnXmlPB3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnXmlPB3.UseVisualStyleBackColor = True
        '
        'btnGrabarGenerar
        '
        Me.btnGrabarGenerar.Enabled = False
        Me.btnGrabarGenerar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGrabarGenerar.Image = CType(resources.GetObject("btnGrabarGenerar.Image"), System.Drawing.Image)
        Me.btnGrabarGenerar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGrabarGenerar.Location = New System.Drawing.Point(756, 11)
        Me.btnGrabarGenerar.Name = "btnGrabarGenerar"
        Me.btnGrabarGenerar.Size = New System.Drawing.Size(206, 26)
        Me.btnGrabarGenerar.TabIndex = 12
        Me.btnGrabarGenerar.Text = "Grabar y Generar Ranking"
        Me.btnGrabarGenerar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnGrabarGenerar.UseVisualStyleBackColor = True
        Me.btnGrabarGenerar.Visible = False
        '
        'frmEstadisticas_BM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1009, 751)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "frmEstadisticas_BM"
        Me.ShowInTaskbar = False
        Me.Text = "frmEstadisticas_BM"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.dgvEST_EQU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvAUX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox9.ResumeLayout(False)
        CType(Me.dgvPASTE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.dgvEST_EQU_POR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.dgvPASTE_POR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        CType(Me.dgvEST_POR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.dgvEST, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbCom As System.Windows.Forms.ComboBox
    Friend WithEvents btnGrabar As Button
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents dgvEST_EQU As DataGridView
    Friend WithEvents chkDatosEqu As CheckBox
    Friend WithEvents chkTotales As CheckBox
    Friend WithEvents chkDesplazar As CheckBox
    Friend WithEvents dgvAUX As DataGridView
    Friend WithEvents GroupBox9 As GroupBox
    Friend WithEvents cbTrans As ComboBox
    Friend WithEvents CheckVisible As CheckBox
    Friend WithEvents dgvPASTE As DataGridView
    Friend WithEvents btnComprobar As Button
    Friend WithEvents btnXml As Button
    Friend WithEvents cbEqu As ComboBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents dgvEST As DataGridView
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents btnGrabarGenerar As Button
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnPegar As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents btnComprobarPegar As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents ToolStrip2 As ToolStrip
    Friend WithEvents btnPegarPOR As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents btnComprobarPegarPOR As ToolStripButton
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents chkDatosEquPOR As CheckBox
    Friend WithEvents chkTotalesPOR As CheckBox
    Friend WithEvents chkDesplazarPOR As CheckBox
    Friend WithEvents CheckVisiblePOR As CheckBox
    Friend WithEvents dgvEST_POR As DataGridView
    Friend WithEvents dgvPASTE_POR As DataGridView
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents dgvEST_EQU_POR As DataGridView
    Friend WithEvents btnCargar As Button
    Friend WithEvents txtDesplazar As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txtDesplazarPOR As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents btnAddJugador As ToolStripButton
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents btnAddDatosEquipo As ToolStripButton
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents btnXmlPB3 As Button
End Class

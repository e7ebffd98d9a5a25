<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEstadisticas_BC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEstadisticas_BC))
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbCom = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cbEqu = New System.Windows.Forms.ComboBox()
        Me.btnCargar = New System.Windows.Forms.Button()
        Me.dgvEST_EQU = New System.Windows.Forms.DataGridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnPegar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnComprobarPegar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAddJugador = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAddDatosEquipo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.dgvAUX = New System.Windows.Forms.DataGridView()
        Me.CheckVisible = New System.Windows.Forms.CheckBox()
        Me.dgvPASTE = New System.Windows.Forms.DataGridView()
        Me.dgvEST = New System.Windows.Forms.DataGridView()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.btnCambiarCols = New System.Windows.Forms.Button()
        Me.btnXmlPB3 = New System.Windows.Forms.Button()
        Me.btnGrabarGenerar = New System.Windows.Forms.Button()
        Me.btnXml = New System.Windows.Forms.Button()
        Me.btnComprobar = New System.Windows.Forms.Button()
        Me.btnGrabar = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDesplazar = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkDatosEqu = New System.Windows.Forms.CheckBox()
        Me.chkTotales = New System.Windows.Forms.CheckBox()
        Me.chkDesplazar = New System.Windows.Forms.CheckBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.cbTrans = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgvEST_EQU, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.dgvAUX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPASTE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvEST, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbCom)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(13, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(306, 54)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Competiciones"
        '
        'cbCom
        '
        Me.cbCom.FormattingEnabled = True
        Me.cbCom.Location = New System.Drawing.Point(9, 20)
        Me.cbCom.Name = "cbCom"
        Me.cbCom.Size = New System.Drawing.Size(290, 23)
        Me.cbCom.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cbEqu)
        Me.GroupBox2.Controls.Add(Me.btnCargar)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(319, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(481, 54)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Equipos"
        '
        'cbEqu
        '
        Me.cbEqu.FormattingEnabled = True
        Me.cbEqu.Location = New System.Drawing.Point(9, 20)
        Me.cbEqu.Name = "cbEqu"
        Me.cbEqu.Size = New System.Drawing.Size(250, 23)
        Me.cbEqu.TabIndex = 0
        '
        'btnCargar
        '
        Me.btnCargar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCargar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCargar.Image = CType(resources.GetObject("btnCargar.Image"), System.Drawing.Image)
        Me.btnCargar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCargar.Location = New System.Drawing.Point(272, 15)
        Me.btnCargar.Name = "btnCargar"
        Me.btnCargar.Size = New System.Drawing.Size(194, 28)
        Me.btnCargar.TabIndex = 11
        Me.btnCargar.Text = "Cargar datos desde BB.DD."
        Me.btnCargar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCargar.UseVisualStyleBackColor = True
        '
        'dgvEST_EQU
        '
        Me.dgvEST_EQU.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvEST_EQU.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEST_EQU.Location = New System.Drawing.Point(7, 18)
        Me.dgvEST_EQU.Name = "dgvEST_EQU"
        Me.dgvEST_EQU.Size = New System.Drawing.Size(962, 82)
        Me.dgvEST_EQU.TabIndex = 3
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.ToolStrip1)
        Me.GroupBox3.Controls.Add(Me.GroupBox8)
        Me.GroupBox3.Controls.Add(Me.GroupBox7)
        Me.GroupBox3.Controls.Add(Me.GroupBox5)
        Me.GroupBox3.Controls.Add(Me.GroupBox6)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(12, 54)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(988, 672)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPegar, Me.ToolStripSeparator1, Me.btnComprobarPegar, Me.ToolStripSeparator2, Me.btnAddJugador, Me.ToolStripSeparator3, Me.btnAddDatosEquipo, Me.ToolStripSeparator4})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 17)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(982, 25)
        Me.ToolStrip1.TabIndex = 23
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnPegar
        '
        Me.btnPegar.AutoSize = False
        Me.btnPegar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.btnAddJugador.Text = "Añadir linea de Jugador"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnAddDatosEquipo
        '
        Me.btnAddDatosEquipo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddDatosEquipo.Image = CType(resources.GetObject("btnAddDatosEquipo.Image"), System.Drawing.Image)
        Me.btnAddDatosEquipo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddDatosEquipo.Name = "btnAddDatosEquipo"
        Me.btnAddDatosEquipo.Size = New System.Drawing.Size(191, 22)
        Me.btnAddDatosEquipo.Text = "Añadir línea 'Datos de Equipo'"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'GroupBox8
        '
        Me.GroupBox8.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox8.Controls.Add(Me.dgvAUX)
        Me.GroupBox8.Controls.Add(Me.CheckVisible)
        Me.GroupBox8.Controls.Add(Me.dgvPASTE)
        Me.GroupBox8.Controls.Add(Me.dgvEST)
        Me.GroupBox8.Location = New System.Drawing.Point(6, 72)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(977, 458)
        Me.GroupBox8.TabIndex = 22
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Jugadores"
        '
        'dgvAUX
        '
        Me.dgvAUX.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAUX.Location = New System.Drawing.Point(29, 205)
        Me.dgvAUX.Name = "dgvAUX"
        Me.dgvAUX.Size = New System.Drawing.Size(730, 135)
        Me.dgvAUX.TabIndex = 17
        Me.dgvAUX.Visible = False
        '
        'CheckVisible
        '
        Me.CheckVisible.AutoSize = True
        Me.CheckVisible.Location = New System.Drawing.Point(29, 49)
        Me.CheckVisible.Name = "CheckVisible"
        Me.CheckVisible.Size = New System.Drawing.Size(67, 19)
        Me.CheckVisible.TabIndex = 10
        Me.CheckVisible.Text = "visible"
        Me.CheckVisible.UseVisualStyleBackColor = True
        Me.CheckVisible.Visible = False
        '
        'dgvPASTE
        '
        Me.dgvPASTE.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvPASTE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPASTE.Location = New System.Drawing.Point(128, 111)
        Me.dgvPASTE.Name = "dgvPASTE"
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvPASTE.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvPASTE.Size = New System.Drawing.Size(671, 215)
        Me.dgvPASTE.TabIndex = 13
        '
        'dgvEST
        '
        Me.dgvEST.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvEST.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEST.Location = New System.Drawing.Point(7, 18)
        Me.dgvEST.Name = "dgvEST"
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvEST.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvEST.Size = New System.Drawing.Size(962, 433)
        Me.dgvEST.TabIndex = 12
        '
        'GroupBox7
        '
        Me.GroupBox7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox7.Controls.Add(Me.btnCambiarCols)
        Me.GroupBox7.Controls.Add(Me.btnXmlPB3)
        Me.GroupBox7.Controls.Add(Me.btnGrabarGenerar)
        Me.GroupBox7.Controls.Add(Me.btnXml)
        Me.GroupBox7.Controls.Add(Me.btnComprobar)
        Me.GroupBox7.Controls.Add(Me.btnGrabar)
        Me.GroupBox7.Location = New System.Drawing.Point(6, 629)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(977, 40)
        Me.GroupBox7.TabIndex = 21
        Me.GroupBox7.TabStop = False
        '
        'btnCambiarCols
        '
        Me.btnCambiarCols.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCambiarCols.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCambiarCols.Location = New System.Drawing.Point(460, 11)
        Me.btnCambiarCols.Name = "btnCambiarCols"
        Me.btnCambiarCols.Size = New System.Drawing.Size(172, 26)
        Me.btnCambiarCols.TabIndex = 15
        Me.btnCambiarCols.Text = "C. Cols. Rebotes y Sumar"
        Me.btnCambiarCols.UseVisualStyleBackColor = True
        '
        'btnXmlPB3
        '
        Me.btnXmlPB3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXmlPB3.Image = CType(resources.GetObject("btnXmlPB3.Image"), System.Drawing.Image)
        Me.btnXmlPB3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnXmlPB3.Location = New System.Drawing.Point(163, 10)
        Me.btnXmlPB3.Name = "btnXmlPB3"
        Me.btnXmlPB3.Size = New System.Drawing.Size(176, 26)
        Me.btnXmlPB3.TabIndex = 14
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
        Me.btnGrabarGenerar.Location = New System.Drawing.Point(726, 10)
        Me.btnGrabarGenerar.Name = "btnGrabarGenerar"
        Me.btnGrabarGenerar.Size = New System.Drawing.Size(243, 26)
        Me.btnGrabarGenerar.TabIndex = 12
        Me.btnGrabarGenerar.Text = "Grabar y Generar PB3 y Ranking"
        Me.btnGrabarGenerar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnGrabarGenerar.UseVisualStyleBackColor = True
        '
        'btnXml
        '
        Me.btnXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml.Image = CType(resources.GetObject("btnXml.Image"), System.Drawing.Image)
        Me.btnXml.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnXml.Location = New System.Drawing.Point(8, 10)
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(148, 26)
        Me.btnXml.TabIndex = 11
        Me.btnXml.Text = "Generar Ranking"
        Me.btnXml.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnXml.UseVisualStyleBackColor = True
        '
        'btnComprobar
        '
        Me.btnComprobar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnComprobar.Image = CType(resources.GetObject("btnComprobar.Image"), System.Drawing.Image)
        Me.btnComprobar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnComprobar.Location = New System.Drawing.Point(345, 10)
        Me.btnComprobar.Name = "btnComprobar"
        Me.btnComprobar.Size = New System.Drawing.Size(101, 26)
        Me.btnComprobar.TabIndex = 9
        Me.btnComprobar.Text = "Comprobar"
        Me.btnComprobar.UseVisualStyleBackColor = True
        '
        'btnGrabar
        '
        Me.btnGrabar.Enabled = False
        Me.btnGrabar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGrabar.Image = CType(resources.GetObject("btnGrabar.Image"), System.Drawing.Image)
        Me.btnGrabar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGrabar.Location = New System.Drawing.Point(638, 11)
        Me.btnGrabar.Name = "btnGrabar"
        Me.btnGrabar.Size = New System.Drawing.Size(82, 26)
        Me.btnGrabar.TabIndex = 8
        Me.btnGrabar.Text = "Grabar"
        Me.btnGrabar.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.dgvEST_EQU)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 529)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(977, 105)
        Me.GroupBox5.TabIndex = 20
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Equipo"
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right)
        Me.GroupBox6.Controls.Add(Me.Label2)
        Me.GroupBox6.Controls.Add(Me.txtDesplazar)
        Me.GroupBox6.Controls.Add(Me.Label1)
        Me.GroupBox6.Controls.Add(Me.chkDatosEqu)
        Me.GroupBox6.Controls.Add(Me.chkTotales)
        Me.GroupBox6.Controls.Add(Me.chkDesplazar)
        Me.GroupBox6.Location = New System.Drawing.Point(6, 38)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(977, 37)
        Me.GroupBox6.TabIndex = 19
        Me.GroupBox6.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Gray
        Me.Label2.Location = New System.Drawing.Point(15, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(137, 15)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Formato MJ= mm:ss"
        '
        'txtDesplazar
        '
        Me.txtDesplazar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDesplazar.Location = New System.Drawing.Point(941, 13)
        Me.txtDesplazar.Name = "txtDesplazar"
        Me.txtDesplazar.Size = New System.Drawing.Size(28, 21)
        Me.txtDesplazar.TabIndex = 23
        Me.txtDesplazar.Text = "1"
        Me.txtDesplazar.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(914, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(22, 15)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Nº"
        '
        'chkDatosEqu
        '
        Me.chkDatosEqu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkDatosEqu.AutoSize = True
        Me.chkDatosEqu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDatosEqu.ForeColor = System.Drawing.Color.DimGray
        Me.chkDatosEqu.Location = New System.Drawing.Point(163, 16)
        Me.chkDatosEqu.Name = "chkDatosEqu"
        Me.chkDatosEqu.Size = New System.Drawing.Size(251, 17)
        Me.chkDatosEqu.TabIndex = 16
        Me.chkDatosEqu.Text = "'Datos de Equipo' en lista de Jugadores"
        Me.chkDatosEqu.UseVisualStyleBackColor = True
        '
        'chkTotales
        '
        Me.chkTotales.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkTotales.AutoSize = True
        Me.chkTotales.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTotales.ForeColor = System.Drawing.Color.DimGray
        Me.chkTotales.Location = New System.Drawing.Point(420, 16)
        Me.chkTotales.Name = "chkTotales"
        Me.chkTotales.Size = New System.Drawing.Size(225, 17)
        Me.chkTotales.TabIndex = 14
        Me.chkTotales.Text = "Última línea con Totales de equipo"
        Me.chkTotales.UseVisualStyleBackColor = True
        '
        'chkDesplazar
        '
        Me.chkDesplazar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkDesplazar.AutoSize = True
        Me.chkDesplazar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDesplazar.ForeColor = System.Drawing.Color.DimGray
        Me.chkDesplazar.Location = New System.Drawing.Point(654, 16)
        Me.chkDesplazar.Name = "chkDesplazar"
        Me.chkDesplazar.Size = New System.Drawing.Size(254, 17)
        Me.chkDesplazar.TabIndex = 15
        Me.chkDesplazar.Text = "Desplazar a la derecha línea de Totales"
        Me.chkDesplazar.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.cbTrans)
        Me.GroupBox9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox9.Location = New System.Drawing.Point(806, 6)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(195, 54)
        Me.GroupBox9.TabIndex = 8
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Transmisor"
        '
        'cbTrans
        '
        Me.cbTrans.FormattingEnabled = True
        Me.cbTrans.Location = New System.Drawing.Point(9, 20)
        Me.cbTrans.Name = "cbTrans"
        Me.cbTrans.Size = New System.Drawing.Size(174, 23)
        Me.cbTrans.TabIndex = 0
        '
        'frmEstadisticas_BC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1009, 726)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox9)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEstadisticas_BC"
        Me.ShowInTaskbar = False
        Me.Text = "frmEstadisticas_BC"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.dgvEST_EQU, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        CType(Me.dgvAUX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPASTE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvEST, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbCom As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cbEqu As System.Windows.Forms.ComboBox
    Friend WithEvents dgvEST_EQU As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckVisible As System.Windows.Forms.CheckBox
    Friend WithEvents btnCargar As System.Windows.Forms.Button
    Friend WithEvents dgvPASTE As System.Windows.Forms.DataGridView
    Friend WithEvents dgvAUX As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents btnComprobar As System.Windows.Forms.Button
    Friend WithEvents btnGrabar As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents cbTrans As System.Windows.Forms.ComboBox
    Friend WithEvents btnXml As System.Windows.Forms.Button
    Friend WithEvents btnGrabarGenerar As System.Windows.Forms.Button
    Friend WithEvents dgvEST As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnPegar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnComprobarPegar As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents txtDesplazar As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkDatosEqu As System.Windows.Forms.CheckBox
    Friend WithEvents chkTotales As System.Windows.Forms.CheckBox
    Friend WithEvents chkDesplazar As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnAddJugador As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnAddDatosEquipo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnXmlPB3 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnCambiarCols As System.Windows.Forms.Button
End Class

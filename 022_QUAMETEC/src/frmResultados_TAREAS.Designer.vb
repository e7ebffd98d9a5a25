<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResultados_TAREAS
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
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResultados_TAREAS))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvPar = New System.Windows.Forms.DataGridView()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.ToolStripCOM = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.txt_nbDeporte = New System.Windows.Forms.ToolStripTextBox()
        Me.btnDep = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel()
        Me.txt_idCompe = New System.Windows.Forms.ToolStripTextBox()
        Me.txt_nbCompe = New System.Windows.Forms.ToolStripTextBox()
        Me.btnCompe = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.dgvDep = New System.Windows.Forms.DataGridView()
        Me.dgvCom = New System.Windows.Forms.DataGridView()
        Me.ToolStripCAL = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.txtFechaTareas = New System.Windows.Forms.ToolStripTextBox()
        Me.menubtnFec = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.cbTipoRes = New System.Windows.Forms.ToolStripComboBox()
        Me.btnBuscar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.txtMaquinaTrans = New System.Windows.Forms.ToolStripTextBox()
        Me.menuCbTrans = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnXml = New System.Windows.Forms.ToolStripButton()
        Me.dgvTrans = New System.Windows.Forms.DataGridView()
        Me.StatusStripCAL = New System.Windows.Forms.StatusStrip()
        Me.StatusStripCAL1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL1_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL4 = New System.Windows.Forms.ToolStripStatusLabel()
        CType(Me.dgvPar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripCOM.SuspendLayout()
        CType(Me.dgvDep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripCAL.SuspendLayout()
        CType(Me.dgvTrans, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStripCAL.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvPar
        '
        Me.dgvPar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvPar.BackgroundColor = System.Drawing.Color.White
        Me.dgvPar.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPar.Location = New System.Drawing.Point(12, 55)
        Me.dgvPar.Name = "dgvPar"
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvPar.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvPar.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPar.Size = New System.Drawing.Size(890, 668)
        Me.dgvPar.TabIndex = 18
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Location = New System.Drawing.Point(12, 28)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.TabIndex = 23
        Me.MonthCalendar1.Visible = False
        '
        'ToolStripCOM
        '
        Me.ToolStripCOM.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel5, Me.txt_nbDeporte, Me.btnDep, Me.ToolStripSeparator4, Me.ToolStripLabel6, Me.txt_idCompe, Me.txt_nbCompe, Me.btnCompe, Me.ToolStripSeparator5})
        Me.ToolStripCOM.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripCOM.Name = "ToolStripCOM"
        Me.ToolStripCOM.Size = New System.Drawing.Size(914, 25)
        Me.ToolStripCOM.TabIndex = 24
        Me.ToolStripCOM.Text = "ToolStrip1"
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        Me.ToolStripLabel5.Size = New System.Drawing.Size(53, 22)
        Me.ToolStripLabel5.Text = "Deporte"
        '
        'txt_nbDeporte
        '
        Me.txt_nbDeporte.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbDeporte.ForeColor = System.Drawing.Color.RoyalBlue
        Me.txt_nbDeporte.Name = "txt_nbDeporte"
        Me.txt_nbDeporte.Size = New System.Drawing.Size(210, 25)
        '
        'btnDep
        '
        Me.btnDep.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDep.Image = CType(resources.GetObject("btnDep.Image"), System.Drawing.Image)
        Me.btnDep.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDep.Name = "btnDep"
        Me.btnDep.Size = New System.Drawing.Size(23, 22)
        Me.btnDep.Text = "ToolStripButton1"
        Me.btnDep.ToolTipText = "Lista de Competiciones"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.AutoSize = False
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(16, 25)
        '
        'ToolStripLabel6
        '
        Me.ToolStripLabel6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        Me.ToolStripLabel6.Size = New System.Drawing.Size(77, 22)
        Me.ToolStripLabel6.Text = "Competición"
        '
        'txt_idCompe
        '
        Me.txt_idCompe.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idCompe.ForeColor = System.Drawing.Color.RoyalBlue
        Me.txt_idCompe.Name = "txt_idCompe"
        Me.txt_idCompe.Size = New System.Drawing.Size(80, 25)
        Me.txt_idCompe.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_nbCompe
        '
        Me.txt_nbCompe.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbCompe.ForeColor = System.Drawing.Color.RoyalBlue
        Me.txt_nbCompe.Name = "txt_nbCompe"
        Me.txt_nbCompe.Size = New System.Drawing.Size(250, 25)
        '
        'btnCompe
        '
        Me.btnCompe.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCompe.Image = CType(resources.GetObject("btnCompe.Image"), System.Drawing.Image)
        Me.btnCompe.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCompe.Name = "btnCompe"
        Me.btnCompe.Size = New System.Drawing.Size(23, 22)
        Me.btnCompe.Text = "ToolStripButton1"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'dgvDep
        '
        Me.dgvDep.BackgroundColor = System.Drawing.Color.White
        Me.dgvDep.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDep.Location = New System.Drawing.Point(21, 25)
        Me.dgvDep.Name = "dgvDep"
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvDep.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvDep.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDep.Size = New System.Drawing.Size(272, 657)
        Me.dgvDep.TabIndex = 25
        Me.dgvDep.Visible = False
        '
        'dgvCom
        '
        Me.dgvCom.BackgroundColor = System.Drawing.Color.White
        Me.dgvCom.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCom.Location = New System.Drawing.Point(391, 26)
        Me.dgvCom.Name = "dgvCom"
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCom.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvCom.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCom.Size = New System.Drawing.Size(352, 657)
        Me.dgvCom.TabIndex = 26
        Me.dgvCom.Visible = False
        '
        'ToolStripCAL
        '
        Me.ToolStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel3, Me.txtFechaTareas, Me.menubtnFec, Me.ToolStripSeparator2, Me.ToolStripLabel2, Me.cbTipoRes, Me.btnBuscar, Me.ToolStripSeparator8, Me.ToolStripLabel1, Me.txtMaquinaTrans, Me.menuCbTrans, Me.ToolStripSeparator1, Me.btnXml})
        Me.ToolStripCAL.Location = New System.Drawing.Point(0, 25)
        Me.ToolStripCAL.Name = "ToolStripCAL"
        Me.ToolStripCAL.Size = New System.Drawing.Size(914, 25)
        Me.ToolStripCAL.TabIndex = 27
        Me.ToolStripCAL.Text = "ToolStrip1"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(40, 22)
        Me.ToolStripLabel3.Text = "Fecha"
        '
        'txtFechaTareas
        '
        Me.txtFechaTareas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFechaTareas.ForeColor = System.Drawing.Color.RoyalBlue
        Me.txtFechaTareas.Name = "txtFechaTareas"
        Me.txtFechaTareas.Size = New System.Drawing.Size(80, 25)
        Me.txtFechaTareas.Text = "dd-mm-aaaa"
        '
        'menubtnFec
        '
        Me.menubtnFec.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.menubtnFec.Image = CType(resources.GetObject("menubtnFec.Image"), System.Drawing.Image)
        Me.menubtnFec.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.menubtnFec.Name = "menubtnFec"
        Me.menubtnFec.Size = New System.Drawing.Size(23, 22)
        Me.menubtnFec.Text = "ToolStripButton1"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(46, 22)
        Me.ToolStripLabel2.Text = "Tareas"
        '
        'cbTipoRes
        '
        Me.cbTipoRes.Name = "cbTipoRes"
        Me.cbTipoRes.Size = New System.Drawing.Size(320, 25)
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
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.AutoSize = False
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(16, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.AutoSize = False
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(80, 22)
        Me.ToolStripLabel1.Text = "Transmisor"
        Me.ToolStripLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMaquinaTrans
        '
        Me.txtMaquinaTrans.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaquinaTrans.ForeColor = System.Drawing.Color.RoyalBlue
        Me.txtMaquinaTrans.Name = "txtMaquinaTrans"
        Me.txtMaquinaTrans.Size = New System.Drawing.Size(160, 25)
        '
        'menuCbTrans
        '
        Me.menuCbTrans.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.menuCbTrans.Image = CType(resources.GetObject("menuCbTrans.Image"), System.Drawing.Image)
        Me.menuCbTrans.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.menuCbTrans.Name = "menuCbTrans"
        Me.menuCbTrans.Size = New System.Drawing.Size(23, 22)
        Me.menuCbTrans.Text = "ToolStripButton1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnXml
        '
        Me.btnXml.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnXml.Image = CType(resources.GetObject("btnXml.Image"), System.Drawing.Image)
        Me.btnXml.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnXml.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(38, 22)
        Me.btnXml.Text = "ToolStripButton1"
        '
        'dgvTrans
        '
        Me.dgvTrans.BackgroundColor = System.Drawing.Color.White
        Me.dgvTrans.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTrans.Location = New System.Drawing.Point(647, 28)
        Me.dgvTrans.Name = "dgvTrans"
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvTrans.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvTrans.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTrans.Size = New System.Drawing.Size(182, 643)
        Me.dgvTrans.TabIndex = 28
        Me.dgvTrans.Visible = False
        '
        'StatusStripCAL
        '
        Me.StatusStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripCAL1, Me.StatusStripCAL1_TEXT, Me.StatusStripCAL2, Me.StatusStripCAL2_TEXT, Me.StatusStripCAL3, Me.StatusStripCAL4})
        Me.StatusStripCAL.Location = New System.Drawing.Point(0, 726)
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
        Me.StatusStripCAL2_TEXT.Size = New System.Drawing.Size(150, 17)
        Me.StatusStripCAL2_TEXT.Text = "SERVER_GARBETO"
        Me.StatusStripCAL2_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL3
        '
        Me.StatusStripCAL3.AutoSize = False
        Me.StatusStripCAL3.Name = "StatusStripCAL3"
        Me.StatusStripCAL3.Size = New System.Drawing.Size(280, 17)
        Me.StatusStripCAL3.Text = "EVENTOS PENDIENTES"
        Me.StatusStripCAL3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL4
        '
        Me.StatusStripCAL4.AutoSize = False
        Me.StatusStripCAL4.Name = "StatusStripCAL4"
        Me.StatusStripCAL4.Size = New System.Drawing.Size(120, 17)
        Me.StatusStripCAL4.Text = "versión 2023-05-27"
        Me.StatusStripCAL4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmResultados_TAREAS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 748)
        Me.Controls.Add(Me.StatusStripCAL)
        Me.Controls.Add(Me.ToolStripCAL)
        Me.Controls.Add(Me.dgvTrans)
        Me.Controls.Add(Me.dgvCom)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.dgvDep)
        Me.Controls.Add(Me.ToolStripCOM)
        Me.Controls.Add(Me.dgvPar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmResultados_TAREAS"
        Me.Text = "T A R E A S  (Click en nbCompe va a página web de resultados)"
        CType(Me.dgvPar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripCOM.ResumeLayout(False)
        Me.ToolStripCOM.PerformLayout()
        CType(Me.dgvDep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripCAL.ResumeLayout(False)
        Me.ToolStripCAL.PerformLayout()
        CType(Me.dgvTrans, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStripCAL.ResumeLayout(False)
        Me.StatusStripCAL.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents dgvPar As DataGridView
    Friend WithEvents MonthCalendar1 As MonthCalendar
    Friend WithEvents ToolStripCOM As ToolStrip
    Friend WithEvents ToolStripLabel5 As ToolStripLabel
    Friend WithEvents txt_nbDeporte As ToolStripTextBox
    Friend WithEvents btnDep As ToolStripButton
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents ToolStripLabel6 As ToolStripLabel
    Friend WithEvents txt_nbCompe As ToolStripTextBox
    Friend WithEvents btnCompe As ToolStripButton
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents txt_idCompe As ToolStripTextBox
    Friend WithEvents dgvDep As DataGridView
    Friend WithEvents dgvCom As DataGridView
    Friend WithEvents ToolStripCAL As ToolStrip
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents txtFechaTareas As ToolStripTextBox
    Friend WithEvents menubtnFec As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents cbTipoRes As ToolStripComboBox
    Friend WithEvents btnBuscar As ToolStripButton
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents txtMaquinaTrans As ToolStripTextBox
    Friend WithEvents menuCbTrans As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents btnXml As ToolStripButton
    Friend WithEvents dgvTrans As DataGridView
    Friend WithEvents StatusStripCAL As StatusStrip
    Friend WithEvents StatusStripCAL1 As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL1_TEXT As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2 As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2_TEXT As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL4 As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL3 As ToolStripStatusLabel
End Class

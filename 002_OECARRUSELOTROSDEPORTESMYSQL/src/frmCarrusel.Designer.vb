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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCarrusel))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.StatusStripCAL = New System.Windows.Forms.StatusStrip()
        Me.StatusStripCAL1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL1_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL3_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.dgvTrans = New System.Windows.Forms.DataGridView()
        Me.txtFecha = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.BtnFecha = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripCRR = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.txtTransmisor = New System.Windows.Forms.ToolStripTextBox()
        Me.btnTrans = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.txtFicherosCRR = New System.Windows.Forms.ToolStripTextBox()
        Me.btnMaquinaCRR = New System.Windows.Forms.ToolStripButton()
        Me.btnXml = New System.Windows.Forms.ToolStripButton()
        Me.dgvFic = New System.Windows.Forms.DataGridView()
        Me.dgvCompe = New System.Windows.Forms.DataGridView()
        Me.btnComenzar = New System.Windows.Forms.Button()
        Me.Timer_Ficheros_CRR = New System.Windows.Forms.Timer(Me.components)
        Me.StatusStripCAL.SuspendLayout()
        CType(Me.dgvTrans, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripCRR.SuspendLayout()
        CType(Me.dgvFic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCompe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'StatusStripCAL
        '
        Me.StatusStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripCAL1, Me.StatusStripCAL1_TEXT, Me.StatusStripCAL2, Me.StatusStripCAL2_TEXT, Me.StatusStripCAL3_TEXT, Me.StatusStripCAL4})
        Me.StatusStripCAL.Location = New System.Drawing.Point(0, 704)
        Me.StatusStripCAL.Name = "StatusStripCAL"
        Me.StatusStripCAL.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStripCAL.Size = New System.Drawing.Size(914, 22)
        Me.StatusStripCAL.TabIndex = 34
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
        Me.StatusStripCAL2_TEXT.Size = New System.Drawing.Size(120, 17)
        Me.StatusStripCAL2_TEXT.Text = "SERVER_GARBETO"
        Me.StatusStripCAL2_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL3_TEXT
        '
        Me.StatusStripCAL3_TEXT.AutoSize = False
        Me.StatusStripCAL3_TEXT.Name = "StatusStripCAL3_TEXT"
        Me.StatusStripCAL3_TEXT.Size = New System.Drawing.Size(350, 17)
        Me.StatusStripCAL3_TEXT.Text = "......"
        Me.StatusStripCAL3_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL4
        '
        Me.StatusStripCAL4.AutoSize = False
        Me.StatusStripCAL4.Name = "StatusStripCAL4"
        Me.StatusStripCAL4.Size = New System.Drawing.Size(80, 17)
        Me.StatusStripCAL4.Text = "versión 1.0"
        Me.StatusStripCAL4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Location = New System.Drawing.Point(9, 35)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.TabIndex = 32
        Me.MonthCalendar1.Visible = False
        '
        'dgvTrans
        '
        Me.dgvTrans.BackgroundColor = System.Drawing.Color.White
        Me.dgvTrans.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTrans.Location = New System.Drawing.Point(262, 35)
        Me.dgvTrans.Name = "dgvTrans"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvTrans.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvTrans.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTrans.Size = New System.Drawing.Size(184, 637)
        Me.dgvTrans.TabIndex = 33
        Me.dgvTrans.Visible = False
        '
        'txtFecha
        '
        Me.txtFecha.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFecha.ForeColor = System.Drawing.Color.Blue
        Me.txtFecha.Name = "txtFecha"
        Me.txtFecha.Size = New System.Drawing.Size(100, 25)
        Me.txtFecha.Text = "dd-mm-aaaa"
        Me.txtFecha.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Segoe UI Semibold", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(45, 22)
        Me.ToolStripLabel1.Text = "Fecha"
        '
        'BtnFecha
        '
        Me.BtnFecha.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnFecha.Image = CType(resources.GetObject("BtnFecha.Image"), System.Drawing.Image)
        Me.BtnFecha.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnFecha.Name = "BtnFecha"
        Me.BtnFecha.Size = New System.Drawing.Size(23, 22)
        Me.BtnFecha.Text = "ToolStripButton2"
        '
        'ToolStripCRR
        '
        Me.ToolStripCRR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.txtFecha, Me.BtnFecha, Me.ToolStripSeparator2, Me.ToolStripLabel2, Me.txtTransmisor, Me.btnTrans, Me.ToolStripSeparator3, Me.ToolStripLabel3, Me.txtFicherosCRR, Me.btnMaquinaCRR, Me.ToolStripSeparator1, Me.btnXml})
        Me.ToolStripCRR.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripCRR.Name = "ToolStripCRR"
        Me.ToolStripCRR.Size = New System.Drawing.Size(914, 25)
        Me.ToolStripCRR.TabIndex = 31
        Me.ToolStripCRR.Text = "Seguimiento"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Segoe UI Semibold", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(77, 22)
        Me.ToolStripLabel2.Text = "Transmisor"
        '
        'txtTransmisor
        '
        Me.txtTransmisor.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTransmisor.ForeColor = System.Drawing.Color.Blue
        Me.txtTransmisor.Name = "txtTransmisor"
        Me.txtTransmisor.Size = New System.Drawing.Size(120, 25)
        '
        'btnTrans
        '
        Me.btnTrans.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTrans.Image = CType(resources.GetObject("btnTrans.Image"), System.Drawing.Image)
        Me.btnTrans.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTrans.Name = "btnTrans"
        Me.btnTrans.Size = New System.Drawing.Size(23, 22)
        Me.btnTrans.Text = "Transmisor"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(196, 22)
        Me.ToolStripLabel3.Text = "Archivos del Partido en Directo"
        '
        'txtFicherosCRR
        '
        Me.txtFicherosCRR.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFicherosCRR.ForeColor = System.Drawing.Color.Blue
        Me.txtFicherosCRR.Name = "txtFicherosCRR"
        Me.txtFicherosCRR.Size = New System.Drawing.Size(120, 25)
        '
        'btnMaquinaCRR
        '
        Me.btnMaquinaCRR.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnMaquinaCRR.Image = CType(resources.GetObject("btnMaquinaCRR.Image"), System.Drawing.Image)
        Me.btnMaquinaCRR.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMaquinaCRR.Name = "btnMaquinaCRR"
        Me.btnMaquinaCRR.Size = New System.Drawing.Size(23, 22)
        Me.btnMaquinaCRR.Text = "ToolStripButton1"
        '
        'btnXml
        '
        Me.btnXml.BackColor = System.Drawing.SystemColors.Control
        Me.btnXml.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml.Image = CType(resources.GetObject("btnXml.Image"), System.Drawing.Image)
        Me.btnXml.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnXml.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(69, 22)
        Me.btnXml.Text = "CRF"
        '
        'dgvFic
        '
        Me.dgvFic.BackgroundColor = System.Drawing.Color.White
        Me.dgvFic.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFic.Location = New System.Drawing.Point(610, 28)
        Me.dgvFic.Name = "dgvFic"
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvFic.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvFic.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvFic.Size = New System.Drawing.Size(184, 641)
        Me.dgvFic.TabIndex = 35
        Me.dgvFic.Visible = False
        '
        'dgvCompe
        '
        Me.dgvCompe.BackgroundColor = System.Drawing.Color.White
        Me.dgvCompe.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCompe.Location = New System.Drawing.Point(12, 39)
        Me.dgvCompe.Name = "dgvCompe"
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCompe.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvCompe.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCompe.Size = New System.Drawing.Size(891, 625)
        Me.dgvCompe.TabIndex = 36
        '
        'btnComenzar
        '
        Me.btnComenzar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnComenzar.Image = CType(resources.GetObject("btnComenzar.Image"), System.Drawing.Image)
        Me.btnComenzar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnComenzar.Location = New System.Drawing.Point(752, 670)
        Me.btnComenzar.Name = "btnComenzar"
        Me.btnComenzar.Size = New System.Drawing.Size(151, 32)
        Me.btnComenzar.TabIndex = 37
        Me.btnComenzar.Text = "Comenzar"
        Me.btnComenzar.UseVisualStyleBackColor = True
        '
        'Timer_Ficheros_CRR
        '
        Me.Timer_Ficheros_CRR.Interval = 60000
        '
        'frmCarrusel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.btnComenzar)
        Me.Controls.Add(Me.dgvFic)
        Me.Controls.Add(Me.StatusStripCAL)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.dgvTrans)
        Me.Controls.Add(Me.ToolStripCRR)
        Me.Controls.Add(Me.dgvCompe)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCarrusel"
        Me.Text = "COMPETICIONES CARRUSEL"
        Me.StatusStripCAL.ResumeLayout(False)
        Me.StatusStripCAL.PerformLayout()
        CType(Me.dgvTrans, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripCRR.ResumeLayout(False)
        Me.ToolStripCRR.PerformLayout()
        CType(Me.dgvFic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCompe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents StatusStripCAL As StatusStrip
    Friend WithEvents StatusStripCAL1 As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL1_TEXT As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2 As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2_TEXT As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL3_TEXT As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL4 As ToolStripStatusLabel
    Friend WithEvents MonthCalendar1 As MonthCalendar
    Friend WithEvents dgvTrans As DataGridView
    Friend WithEvents txtFecha As ToolStripTextBox
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents BtnFecha As ToolStripButton
    Friend WithEvents ToolStripCRR As ToolStrip
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents txtTransmisor As ToolStripTextBox
    Friend WithEvents btnTrans As ToolStripButton
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents txtFicherosCRR As ToolStripTextBox
    Friend WithEvents btnMaquinaCRR As ToolStripButton
    Friend WithEvents dgvFic As DataGridView
    Friend WithEvents dgvCompe As DataGridView
    Friend WithEvents btnComenzar As Button
    Friend WithEvents btnXml As ToolStripButton
    Friend WithEvents Timer_Ficheros_CRR As Timer
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlanificar_DOC_CAL_FEC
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPlanificar_DOC_CAL_FEC))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvCal = New System.Windows.Forms.DataGridView()
        Me.GroupPAR = New System.Windows.Forms.GroupBox()
        Me.lb_TipoPar = New System.Windows.Forms.Label()
        Me.cb_TipoPar = New System.Windows.Forms.ComboBox()
        Me.GroupBoxDOC = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnCal_Diferido = New System.Windows.Forms.Button()
        Me.txtFechaDiferido = New System.Windows.Forms.TextBox()
        Me.cbPar = New System.Windows.Forms.ComboBox()
        Me.cbDoc = New System.Windows.Forms.ComboBox()
        Me.btnGrabar = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPar = New System.Windows.Forms.TextBox()
        Me.btnMaxi = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnCal_Hasta = New System.Windows.Forms.Button()
        Me.btnCal_Desde = New System.Windows.Forms.Button()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.txtFechaHasta = New System.Windows.Forms.TextBox()
        Me.txtFechaDesde = New System.Windows.Forms.TextBox()
        Me.GroupCOM = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCom = New System.Windows.Forms.TextBox()
        Me.dgvCom = New System.Windows.Forms.DataGridView()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        CType(Me.dgvCal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupPAR.SuspendLayout()
        Me.GroupBoxDOC.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupCOM.SuspendLayout()
        CType(Me.dgvCom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvCal
        '
        Me.dgvCal.BackgroundColor = System.Drawing.Color.White
        Me.dgvCal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCal.Location = New System.Drawing.Point(5, 86)
        Me.dgvCal.Name = "dgvCal"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCal.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvCal.Size = New System.Drawing.Size(523, 470)
        Me.dgvCal.TabIndex = 0
        '
        'GroupPAR
        '
        Me.GroupPAR.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupPAR.Controls.Add(Me.lb_TipoPar)
        Me.GroupPAR.Controls.Add(Me.cb_TipoPar)
        Me.GroupPAR.Controls.Add(Me.GroupBoxDOC)
        Me.GroupPAR.Controls.Add(Me.btnGrabar)
        Me.GroupPAR.Controls.Add(Me.Label2)
        Me.GroupPAR.Controls.Add(Me.txtPar)
        Me.GroupPAR.Controls.Add(Me.btnMaxi)
        Me.GroupPAR.Controls.Add(Me.dgvCal)
        Me.GroupPAR.Location = New System.Drawing.Point(370, 62)
        Me.GroupPAR.Name = "GroupPAR"
        Me.GroupPAR.Size = New System.Drawing.Size(535, 597)
        Me.GroupPAR.TabIndex = 52
        Me.GroupPAR.TabStop = False
        '
        'lb_TipoPar
        '
        Me.lb_TipoPar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_TipoPar.AutoSize = True
        Me.lb_TipoPar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_TipoPar.Location = New System.Drawing.Point(226, 67)
        Me.lb_TipoPar.Name = "lb_TipoPar"
        Me.lb_TipoPar.Size = New System.Drawing.Size(98, 13)
        Me.lb_TipoPar.TabIndex = 34
        Me.lb_TipoPar.Text = "Directo Partidos"
        Me.lb_TipoPar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lb_TipoPar.Visible = False
        '
        'cb_TipoPar
        '
        Me.cb_TipoPar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_TipoPar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_TipoPar.FormattingEnabled = True
        Me.cb_TipoPar.Location = New System.Drawing.Point(333, 63)
        Me.cb_TipoPar.Name = "cb_TipoPar"
        Me.cb_TipoPar.Size = New System.Drawing.Size(195, 23)
        Me.cb_TipoPar.TabIndex = 33
        Me.cb_TipoPar.Visible = False
        '
        'GroupBoxDOC
        '
        Me.GroupBoxDOC.Controls.Add(Me.Label7)
        Me.GroupBoxDOC.Controls.Add(Me.Label6)
        Me.GroupBoxDOC.Controls.Add(Me.Label5)
        Me.GroupBoxDOC.Controls.Add(Me.btnCal_Diferido)
        Me.GroupBoxDOC.Controls.Add(Me.txtFechaDiferido)
        Me.GroupBoxDOC.Controls.Add(Me.cbPar)
        Me.GroupBoxDOC.Controls.Add(Me.cbDoc)
        Me.GroupBoxDOC.Location = New System.Drawing.Point(35, 8)
        Me.GroupBoxDOC.Name = "GroupBoxDOC"
        Me.GroupBoxDOC.Size = New System.Drawing.Size(494, 50)
        Me.GroupBoxDOC.TabIndex = 30
        Me.GroupBoxDOC.TabStop = False
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(348, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(90, 13)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "Fecha Diferido"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(203, 9)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(32, 13)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "Tipo"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(9, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(102, 13)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Documentadores"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCal_Diferido
        '
        Me.btnCal_Diferido.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCal_Diferido.Image = CType(resources.GetObject("btnCal_Diferido.Image"), System.Drawing.Image)
        Me.btnCal_Diferido.Location = New System.Drawing.Point(465, 25)
        Me.btnCal_Diferido.Name = "btnCal_Diferido"
        Me.btnCal_Diferido.Size = New System.Drawing.Size(25, 23)
        Me.btnCal_Diferido.TabIndex = 25
        Me.ToolTip1.SetToolTip(Me.btnCal_Diferido, "Fecha de partidos en Diferido")
        Me.btnCal_Diferido.UseVisualStyleBackColor = True
        '
        'txtFechaDiferido
        '
        Me.txtFechaDiferido.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFechaDiferido.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFechaDiferido.Location = New System.Drawing.Point(344, 26)
        Me.txtFechaDiferido.Name = "txtFechaDiferido"
        Me.txtFechaDiferido.Size = New System.Drawing.Size(115, 21)
        Me.txtFechaDiferido.TabIndex = 24
        Me.txtFechaDiferido.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cbPar
        '
        Me.cbPar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbPar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPar.FormattingEnabled = True
        Me.cbPar.Location = New System.Drawing.Point(202, 25)
        Me.cbPar.Name = "cbPar"
        Me.cbPar.Size = New System.Drawing.Size(136, 23)
        Me.cbPar.TabIndex = 23
        '
        'cbDoc
        '
        Me.cbDoc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDoc.FormattingEnabled = True
        Me.cbDoc.Location = New System.Drawing.Point(6, 24)
        Me.cbDoc.Name = "cbDoc"
        Me.cbDoc.Size = New System.Drawing.Size(190, 23)
        Me.cbDoc.TabIndex = 22
        '
        'btnGrabar
        '
        Me.btnGrabar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGrabar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGrabar.Image = CType(resources.GetObject("btnGrabar.Image"), System.Drawing.Image)
        Me.btnGrabar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGrabar.Location = New System.Drawing.Point(362, 561)
        Me.btnGrabar.Name = "btnGrabar"
        Me.btnGrabar.Size = New System.Drawing.Size(166, 34)
        Me.btnGrabar.TabIndex = 29
        Me.btnGrabar.Text = "Actualizar planificación"
        Me.btnGrabar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnGrabar.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 565)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Total Partidos"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPar
        '
        Me.txtPar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPar.Location = New System.Drawing.Point(98, 560)
        Me.txtPar.Name = "txtPar"
        Me.txtPar.Size = New System.Drawing.Size(45, 21)
        Me.txtPar.TabIndex = 20
        Me.txtPar.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnMaxi
        '
        Me.btnMaxi.Image = CType(resources.GetObject("btnMaxi.Image"), System.Drawing.Image)
        Me.btnMaxi.Location = New System.Drawing.Point(9, 31)
        Me.btnMaxi.Name = "btnMaxi"
        Me.btnMaxi.Size = New System.Drawing.Size(24, 24)
        Me.btnMaxi.TabIndex = 19
        Me.btnMaxi.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnMaxi, "Maximizar / Minimizar")
        Me.btnMaxi.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.btnCal_Hasta)
        Me.GroupBox1.Controls.Add(Me.btnCal_Desde)
        Me.GroupBox1.Controls.Add(Me.btnBuscar)
        Me.GroupBox1.Controls.Add(Me.txtFechaHasta)
        Me.GroupBox1.Controls.Add(Me.txtFechaDesde)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(666, 52)
        Me.GroupBox1.TabIndex = 53
        Me.GroupBox1.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(281, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Hasta Fecha"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(16, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Desde Fecha"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCal_Hasta
        '
        Me.btnCal_Hasta.Image = CType(resources.GetObject("btnCal_Hasta.Image"), System.Drawing.Image)
        Me.btnCal_Hasta.Location = New System.Drawing.Point(495, 21)
        Me.btnCal_Hasta.Name = "btnCal_Hasta"
        Me.btnCal_Hasta.Size = New System.Drawing.Size(25, 23)
        Me.btnCal_Hasta.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.btnCal_Hasta, "Fecha Hasta")
        Me.btnCal_Hasta.UseVisualStyleBackColor = True
        '
        'btnCal_Desde
        '
        Me.btnCal_Desde.Image = CType(resources.GetObject("btnCal_Desde.Image"), System.Drawing.Image)
        Me.btnCal_Desde.Location = New System.Drawing.Point(225, 19)
        Me.btnCal_Desde.Name = "btnCal_Desde"
        Me.btnCal_Desde.Size = New System.Drawing.Size(25, 23)
        Me.btnCal_Desde.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.btnCal_Desde, "Fecha Desde")
        Me.btnCal_Desde.UseVisualStyleBackColor = True
        '
        'btnBuscar
        '
        Me.btnBuscar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscar.Image = CType(resources.GetObject("btnBuscar.Image"), System.Drawing.Image)
        Me.btnBuscar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBuscar.Location = New System.Drawing.Point(556, 21)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(77, 23)
        Me.btnBuscar.TabIndex = 7
        Me.btnBuscar.Text = "Buscar"
        Me.btnBuscar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'txtFechaHasta
        '
        Me.txtFechaHasta.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFechaHasta.Location = New System.Drawing.Point(374, 21)
        Me.txtFechaHasta.Name = "txtFechaHasta"
        Me.txtFechaHasta.Size = New System.Drawing.Size(115, 21)
        Me.txtFechaHasta.TabIndex = 1
        Me.txtFechaHasta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtFechaDesde
        '
        Me.txtFechaDesde.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFechaDesde.Location = New System.Drawing.Point(104, 21)
        Me.txtFechaDesde.Name = "txtFechaDesde"
        Me.txtFechaDesde.Size = New System.Drawing.Size(115, 21)
        Me.txtFechaDesde.TabIndex = 0
        Me.txtFechaDesde.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupCOM
        '
        Me.GroupCOM.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupCOM.Controls.Add(Me.Label1)
        Me.GroupCOM.Controls.Add(Me.txtCom)
        Me.GroupCOM.Controls.Add(Me.dgvCom)
        Me.GroupCOM.Location = New System.Drawing.Point(5, 63)
        Me.GroupCOM.Name = "GroupCOM"
        Me.GroupCOM.Size = New System.Drawing.Size(360, 598)
        Me.GroupCOM.TabIndex = 54
        Me.GroupCOM.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(130, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(167, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Competiciones selecciondas"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCom
        '
        Me.txtCom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCom.Location = New System.Drawing.Point(303, 15)
        Me.txtCom.Name = "txtCom"
        Me.txtCom.Size = New System.Drawing.Size(45, 21)
        Me.txtCom.TabIndex = 1
        Me.txtCom.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'dgvCom
        '
        Me.dgvCom.BackgroundColor = System.Drawing.Color.White
        Me.dgvCom.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCom.Location = New System.Drawing.Point(10, 41)
        Me.dgvCom.Name = "dgvCom"
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCom.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvCom.Size = New System.Drawing.Size(338, 552)
        Me.dgvCom.TabIndex = 0
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Location = New System.Drawing.Point(666, -89)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.TabIndex = 22
        Me.MonthCalendar1.Visible = False
        '
        'frmPlanificar_DOC_CAL_FEC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(910, 673)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.GroupPAR)
        Me.Controls.Add(Me.GroupCOM)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmPlanificar_DOC_CAL_FEC"
        Me.Text = "frmPlanificar_DOC_CAL_FEC"
        CType(Me.dgvCal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupPAR.ResumeLayout(False)
        Me.GroupPAR.PerformLayout()
        Me.GroupBoxDOC.ResumeLayout(False)
        Me.GroupBoxDOC.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupCOM.ResumeLayout(False)
        Me.GroupCOM.PerformLayout()
        CType(Me.dgvCom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvCal As System.Windows.Forms.DataGridView
    Friend WithEvents GroupPAR As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents txtFechaDesde As System.Windows.Forms.TextBox
    Friend WithEvents GroupCOM As System.Windows.Forms.GroupBox
    Friend WithEvents dgvCom As System.Windows.Forms.DataGridView
    Friend WithEvents txtCom As System.Windows.Forms.TextBox
    Friend WithEvents btnMaxi As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPar As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnCal_Hasta As System.Windows.Forms.Button
    Friend WithEvents btnCal_Desde As System.Windows.Forms.Button
    Friend WithEvents txtFechaHasta As System.Windows.Forms.TextBox
    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
    Friend WithEvents cbDoc As System.Windows.Forms.ComboBox
    Friend WithEvents cbPar As System.Windows.Forms.ComboBox
    Friend WithEvents btnCal_Diferido As System.Windows.Forms.Button
    Friend WithEvents txtFechaDiferido As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnGrabar As System.Windows.Forms.Button
    Friend WithEvents GroupBoxDOC As System.Windows.Forms.GroupBox
    Friend WithEvents lb_TipoPar As System.Windows.Forms.Label
    Friend WithEvents cb_TipoPar As System.Windows.Forms.ComboBox
End Class

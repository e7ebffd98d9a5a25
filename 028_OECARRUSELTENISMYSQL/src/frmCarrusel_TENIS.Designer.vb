<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCarrusel_TENIS
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCarrusel_TENIS))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStripCRR = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.txtFecha = New System.Windows.Forms.ToolStripTextBox()
        Me.BtnFecha = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.txtTransmisor = New System.Windows.Forms.ToolStripTextBox()
        Me.btnTrans = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSeguimiento = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCarrusel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDirecto = New System.Windows.Forms.ToolStripButton()
        Me.MonthCalendar1 = New System.Windows.Forms.MonthCalendar()
        Me.dgvTrans = New System.Windows.Forms.DataGridView()
        Me.ToolStripCRR.SuspendLayout()
        CType(Me.dgvTrans, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripCRR
        '
        Me.ToolStripCRR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.txtFecha, Me.BtnFecha, Me.ToolStripSeparator2, Me.ToolStripLabel2, Me.txtTransmisor, Me.btnTrans, Me.ToolStripSeparator3, Me.btnSeguimiento, Me.ToolStripSeparator1, Me.btnCarrusel, Me.ToolStripSeparator4, Me.btnDirecto})
        Me.ToolStripCRR.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripCRR.Name = "ToolStripCRR"
        Me.ToolStripCRR.Size = New System.Drawing.Size(914, 26)
        Me.ToolStripCRR.TabIndex = 1
        Me.ToolStripCRR.Text = "Seguimiento"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Segoe UI Semibold", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(45, 23)
        Me.ToolStripLabel1.Text = "Fecha"
        '
        'txtFecha
        '
        Me.txtFecha.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFecha.ForeColor = System.Drawing.Color.Blue
        Me.txtFecha.Name = "txtFecha"
        Me.txtFecha.Size = New System.Drawing.Size(100, 26)
        Me.txtFecha.Text = "dd-mm-aaaa"
        '
        'BtnFecha
        '
        Me.BtnFecha.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnFecha.Image = CType(resources.GetObject("BtnFecha.Image"), System.Drawing.Image)
        Me.BtnFecha.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnFecha.Name = "BtnFecha"
        Me.BtnFecha.Size = New System.Drawing.Size(23, 23)
        Me.BtnFecha.Text = "ToolStripButton2"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 26)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Segoe UI Semibold", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(78, 23)
        Me.ToolStripLabel2.Text = "Transmisor"
        '
        'txtTransmisor
        '
        Me.txtTransmisor.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTransmisor.ForeColor = System.Drawing.Color.Blue
        Me.txtTransmisor.Name = "txtTransmisor"
        Me.txtTransmisor.Size = New System.Drawing.Size(160, 26)
        '
        'btnTrans
        '
        Me.btnTrans.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTrans.Image = CType(resources.GetObject("btnTrans.Image"), System.Drawing.Image)
        Me.btnTrans.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTrans.Name = "btnTrans"
        Me.btnTrans.Size = New System.Drawing.Size(23, 23)
        Me.btnTrans.Text = "Transmisor"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 26)
        '
        'btnSeguimiento
        '
        Me.btnSeguimiento.Font = New System.Drawing.Font("Segoe UI Semibold", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSeguimiento.Image = CType(resources.GetObject("btnSeguimiento.Image"), System.Drawing.Image)
        Me.btnSeguimiento.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSeguimiento.Name = "btnSeguimiento"
        Me.btnSeguimiento.Size = New System.Drawing.Size(108, 23)
        Me.btnSeguimiento.Text = "Seguimiento"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 26)
        '
        'btnCarrusel
        '
        Me.btnCarrusel.Font = New System.Drawing.Font("Segoe UI Semibold", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCarrusel.Image = CType(resources.GetObject("btnCarrusel.Image"), System.Drawing.Image)
        Me.btnCarrusel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCarrusel.Name = "btnCarrusel"
        Me.btnCarrusel.Size = New System.Drawing.Size(169, 23)
        Me.btnCarrusel.Text = "Elegir partidos Directo"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 26)
        '
        'btnDirecto
        '
        Me.btnDirecto.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDirecto.Image = CType(resources.GetObject("btnDirecto.Image"), System.Drawing.Image)
        Me.btnDirecto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDirecto.Name = "btnDirecto"
        Me.btnDirecto.Size = New System.Drawing.Size(103, 23)
        Me.btnDirecto.Text = "Documentar"
        '
        'MonthCalendar1
        '
        Me.MonthCalendar1.Location = New System.Drawing.Point(9, 29)
        Me.MonthCalendar1.Name = "MonthCalendar1"
        Me.MonthCalendar1.TabIndex = 18
        Me.MonthCalendar1.Visible = False
        '
        'dgvTrans
        '
        Me.dgvTrans.BackgroundColor = System.Drawing.Color.White
        Me.dgvTrans.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTrans.Location = New System.Drawing.Point(262, 29)
        Me.dgvTrans.Name = "dgvTrans"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvTrans.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvTrans.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTrans.Size = New System.Drawing.Size(184, 685)
        Me.dgvTrans.TabIndex = 22
        Me.dgvTrans.Visible = False
        '
        'frmCarrusel_TENIS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.dgvTrans)
        Me.Controls.Add(Me.MonthCalendar1)
        Me.Controls.Add(Me.ToolStripCRR)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCarrusel_TENIS"
        Me.Text = "frmCarrusel_MDI"
        Me.ToolStripCRR.ResumeLayout(False)
        Me.ToolStripCRR.PerformLayout()
        CType(Me.dgvTrans, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStripCRR As System.Windows.Forms.ToolStrip
    Friend WithEvents btnSeguimiento As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCarrusel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtFecha As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BtnFecha As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txtTransmisor As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents btnTrans As System.Windows.Forms.ToolStripButton
    Friend WithEvents MonthCalendar1 As System.Windows.Forms.MonthCalendar
    Friend WithEvents dgvTrans As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnDirecto As System.Windows.Forms.ToolStripButton
End Class

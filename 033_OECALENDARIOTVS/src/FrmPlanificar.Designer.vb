<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPlanificar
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPlanificar))
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.CbList = New System.Windows.Forms.ToolStripComboBox()
        Me.txt_FechaDesde = New System.Windows.Forms.ToolStripTextBox()
        Me.CmdSelectDesde = New System.Windows.Forms.ToolStripButton()
        Me.txt_FechaHasta = New System.Windows.Forms.ToolStripTextBox()
        Me.CmdSelectHasta = New System.Windows.Forms.ToolStripButton()
        Me.CmdBuscar = New System.Windows.Forms.ToolStripButton()
        Me.dgvPla = New System.Windows.Forms.DataGridView()
        Me.DTDesde = New System.Windows.Forms.DateTimePicker()
        Me.DTHasta = New System.Windows.Forms.DateTimePicker()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.BtnAct = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.TxtTvs = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Btn1 = New System.Windows.Forms.Button()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.dgvPla, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CbList, Me.txt_FechaDesde, Me.CmdSelectDesde, Me.txt_FechaHasta, Me.CmdSelectHasta, Me.CmdBuscar})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(908, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'CbList
        '
        Me.CbList.Name = "CbList"
        Me.CbList.Size = New System.Drawing.Size(200, 25)
        '
        'txt_FechaDesde
        '
        Me.txt_FechaDesde.Name = "txt_FechaDesde"
        Me.txt_FechaDesde.Size = New System.Drawing.Size(100, 25)
        '
        'CmdSelectDesde
        '
        Me.CmdSelectDesde.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CmdSelectDesde.Image = CType(resources.GetObject("CmdSelectDesde.Image"), System.Drawing.Image)
        Me.CmdSelectDesde.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdSelectDesde.Name = "CmdSelectDesde"
        Me.CmdSelectDesde.Size = New System.Drawing.Size(23, 22)
        Me.CmdSelectDesde.Text = "ToolStripButton1"
        '
        'txt_FechaHasta
        '
        Me.txt_FechaHasta.Name = "txt_FechaHasta"
        Me.txt_FechaHasta.Size = New System.Drawing.Size(100, 25)
        '
        'CmdSelectHasta
        '
        Me.CmdSelectHasta.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CmdSelectHasta.Image = CType(resources.GetObject("CmdSelectHasta.Image"), System.Drawing.Image)
        Me.CmdSelectHasta.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdSelectHasta.Name = "CmdSelectHasta"
        Me.CmdSelectHasta.Size = New System.Drawing.Size(23, 22)
        Me.CmdSelectHasta.Text = "ToolStripButton1"
        '
        'CmdBuscar
        '
        Me.CmdBuscar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CmdBuscar.Image = CType(resources.GetObject("CmdBuscar.Image"), System.Drawing.Image)
        Me.CmdBuscar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdBuscar.Name = "CmdBuscar"
        Me.CmdBuscar.Size = New System.Drawing.Size(23, 22)
        Me.CmdBuscar.Text = "ToolStripButton1"
        '
        'dgvPla
        '
        Me.dgvPla.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvPla.BackgroundColor = System.Drawing.Color.White
        Me.dgvPla.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPla.Location = New System.Drawing.Point(9, 127)
        Me.dgvPla.Name = "dgvPla"
        Me.dgvPla.RowHeadersVisible = False
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvPla.RowsDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvPla.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPla.Size = New System.Drawing.Size(890, 577)
        Me.dgvPla.TabIndex = 20
        '
        'DTDesde
        '
        Me.DTDesde.Location = New System.Drawing.Point(104, 28)
        Me.DTDesde.Name = "DTDesde"
        Me.DTDesde.Size = New System.Drawing.Size(195, 20)
        Me.DTDesde.TabIndex = 21
        Me.DTDesde.Visible = False
        '
        'DTHasta
        '
        Me.DTHasta.Location = New System.Drawing.Point(230, 28)
        Me.DTHasta.Name = "DTHasta"
        Me.DTHasta.Size = New System.Drawing.Size(195, 20)
        Me.DTHasta.TabIndex = 22
        Me.DTHasta.Visible = False
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.BtnAct)
        Me.Frame1.Controls.Add(Me.Frame2)
        Me.Frame1.Controls.Add(Me.Button1)
        Me.Frame1.Controls.Add(Me.Btn1)
        Me.Frame1.Location = New System.Drawing.Point(9, 28)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(887, 78)
        Me.Frame1.TabIndex = 23
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Seleccionar TV's para partidos seleccionados"
        '
        'BtnAct
        '
        Me.BtnAct.Location = New System.Drawing.Point(720, 38)
        Me.BtnAct.Name = "BtnAct"
        Me.BtnAct.Size = New System.Drawing.Size(161, 28)
        Me.BtnAct.TabIndex = 3
        Me.BtnAct.Text = "Actualizar Tv's"
        Me.BtnAct.UseVisualStyleBackColor = True
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.TxtTvs)
        Me.Frame2.Location = New System.Drawing.Point(234, 14)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(480, 57)
        Me.Frame2.TabIndex = 2
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Tv's Seleccionadas"
        '
        'TxtTvs
        '
        Me.TxtTvs.Location = New System.Drawing.Point(6, 19)
        Me.TxtTvs.Multiline = True
        Me.TxtTvs.Name = "TxtTvs"
        Me.TxtTvs.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtTvs.Size = New System.Drawing.Size(468, 33)
        Me.TxtTvs.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(28, 51)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(200, 21)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Seleccionar un grupo de TV's"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Btn1
        '
        Me.Btn1.Location = New System.Drawing.Point(28, 24)
        Me.Btn1.Name = "Btn1"
        Me.Btn1.Size = New System.Drawing.Size(200, 21)
        Me.Btn1.TabIndex = 0
        Me.Btn1.Text = "Seleccionar TV's individuales"
        Me.Btn1.UseVisualStyleBackColor = True
        '
        'FrmPlanificar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(908, 741)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.DTHasta)
        Me.Controls.Add(Me.DTDesde)
        Me.Controls.Add(Me.dgvPla)
        Me.Controls.Add(Me.ToolStrip1)
        Me.MinimizeBox = False
        Me.Name = "FrmPlanificar"
        Me.Text = "DEFINIR TVs"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.dgvPla, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents txt_FechaDesde As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents CmdSelectDesde As System.Windows.Forms.ToolStripButton
    Friend WithEvents txt_FechaHasta As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents CmdSelectHasta As System.Windows.Forms.ToolStripButton
    Friend WithEvents dgvPla As System.Windows.Forms.DataGridView
    Friend WithEvents DTDesde As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTHasta As System.Windows.Forms.DateTimePicker
    Friend WithEvents CbList As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents CmdBuscar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnAct As System.Windows.Forms.Button
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtTvs As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Btn1 As System.Windows.Forms.Button
End Class

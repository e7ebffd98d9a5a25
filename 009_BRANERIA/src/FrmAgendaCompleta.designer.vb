<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAgendaCompleta
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAgendaCompleta))
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.cbFec = New System.Windows.Forms.ComboBox()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.GroupFlex = New System.Windows.Forms.GroupBox()
        Me.btnXml = New System.Windows.Forms.Button()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.labelDTO = New System.Windows.Forms.Label()
        Me.labelESP = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusMAQ = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusTOT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusDIA = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusHOR = New System.Windows.Forms.ToolStripStatusLabel()
        Me.cbOrden = New System.Windows.Forms.ComboBox()
        Me.cbDep = New System.Windows.Forms.ComboBox()
        Me.cbMod = New System.Windows.Forms.ComboBox()
        Me.cbPru = New System.Windows.Forms.ComboBox()
        Me.btnExcel = New System.Windows.Forms.Button()
        Me.cbHora = New System.Windows.Forms.ComboBox()
        Me.CbEstado = New System.Windows.Forms.ComboBox()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupFlex.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox2.Location = New System.Drawing.Point(3, 2)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(887, 25)
        Me.PictureBox2.TabIndex = 3
        Me.PictureBox2.TabStop = False
        '
        'cbFec
        '
        Me.cbFec.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFec.FormattingEnabled = True
        Me.cbFec.ItemHeight = 15
        Me.cbFec.Location = New System.Drawing.Point(7, 3)
        Me.cbFec.MaxDropDownItems = 30
        Me.cbFec.Name = "cbFec"
        Me.cbFec.Size = New System.Drawing.Size(104, 23)
        Me.cbFec.TabIndex = 4
        '
        'btnBuscar
        '
        Me.btnBuscar.Image = CType(resources.GetObject("btnBuscar.Image"), System.Drawing.Image)
        Me.btnBuscar.Location = New System.Drawing.Point(815, 4)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(23, 23)
        Me.btnBuscar.TabIndex = 5
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'GroupFlex
        '
        Me.GroupFlex.Controls.Add(Me.btnXml)
        Me.GroupFlex.Controls.Add(Me.DG1)
        Me.GroupFlex.Controls.Add(Me.Label12)
        Me.GroupFlex.Controls.Add(Me.Label13)
        Me.GroupFlex.Controls.Add(Me.Label11)
        Me.GroupFlex.Controls.Add(Me.Label10)
        Me.GroupFlex.Controls.Add(Me.Label9)
        Me.GroupFlex.Controls.Add(Me.Label1)
        Me.GroupFlex.Controls.Add(Me.labelDTO)
        Me.GroupFlex.Controls.Add(Me.labelESP)
        Me.GroupFlex.Location = New System.Drawing.Point(7, 30)
        Me.GroupFlex.Name = "GroupFlex"
        Me.GroupFlex.Size = New System.Drawing.Size(879, 602)
        Me.GroupFlex.TabIndex = 6
        Me.GroupFlex.TabStop = False
        '
        'btnXml
        '
        Me.btnXml.BackColor = System.Drawing.Color.Coral
        Me.btnXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml.ForeColor = System.Drawing.Color.White
        Me.btnXml.Location = New System.Drawing.Point(9, 554)
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(182, 23)
        Me.btnXml.TabIndex = 48
        Me.btnXml.Text = "XML(Solo Agenda)"
        Me.btnXml.UseVisualStyleBackColor = False
        '
        'DG1
        '
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(9, 19)
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(865, 529)
        Me.DG1.TabIndex = 47
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label12.Location = New System.Drawing.Point(749, 580)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(124, 19)
        Me.Label12.TabIndex = 46
        Me.Label12.Text = "Prueba Finalizada"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Red
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(703, 580)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(45, 19)
        Me.Label13.TabIndex = 45
        Me.Label13.Text = "FIN"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label11.Location = New System.Drawing.Point(549, 580)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(148, 19)
        Me.Label11.TabIndex = 44
        Me.Label11.Text = "Prueba Disputándose"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Orange
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(502, 580)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(45, 19)
        Me.Label10.TabIndex = 43
        Me.Label10.Text = "DISP."
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Green
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(302, 580)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(45, 19)
        Me.Label9.TabIndex = 42
        Me.Label9.Text = "S.C."
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(349, 580)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(148, 19)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "Prueba Sin comenzar"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelDTO
        '
        Me.labelDTO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelDTO.Image = CType(resources.GetObject("labelDTO.Image"), System.Drawing.Image)
        Me.labelDTO.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labelDTO.Location = New System.Drawing.Point(142, 580)
        Me.labelDTO.Name = "labelDTO"
        Me.labelDTO.Size = New System.Drawing.Size(150, 19)
        Me.labelDTO.TabIndex = 31
        Me.labelDTO.Text = "prueba en directo"
        Me.labelDTO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labelESP
        '
        Me.labelESP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelESP.Image = CType(resources.GetObject("labelESP.Image"), System.Drawing.Image)
        Me.labelESP.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labelESP.Location = New System.Drawing.Point(6, 580)
        Me.labelESP.Name = "labelESP"
        Me.labelESP.Size = New System.Drawing.Size(138, 19)
        Me.labelESP.TabIndex = 30
        Me.labelESP.Text = "Con Españoles"
        Me.labelESP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusMAQ, Me.StatusTOT, Me.StatusDIA, Me.StatusHOR})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 609)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(890, 22)
        Me.StatusStrip1.TabIndex = 7
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StatusMAQ
        '
        Me.StatusMAQ.AutoSize = False
        Me.StatusMAQ.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusMAQ.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.StatusMAQ.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusMAQ.Name = "StatusMAQ"
        Me.StatusMAQ.Size = New System.Drawing.Size(128, 17)
        Me.StatusMAQ.Text = "ToolStripStatusLabel1"
        Me.StatusMAQ.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusTOT
        '
        Me.StatusTOT.AutoSize = False
        Me.StatusTOT.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusTOT.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.StatusTOT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusTOT.Name = "StatusTOT"
        Me.StatusTOT.Size = New System.Drawing.Size(111, 17)
        Me.StatusTOT.Text = "ToolStripStatusLabel4"
        Me.StatusTOT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusDIA
        '
        Me.StatusDIA.AutoSize = False
        Me.StatusDIA.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusDIA.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.StatusDIA.Name = "StatusDIA"
        Me.StatusDIA.Size = New System.Drawing.Size(111, 17)
        Me.StatusDIA.Text = "ToolStripStatusLabel5"
        '
        'StatusHOR
        '
        Me.StatusHOR.AutoSize = False
        Me.StatusHOR.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusHOR.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.StatusHOR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusHOR.Name = "StatusHOR"
        Me.StatusHOR.Size = New System.Drawing.Size(111, 17)
        Me.StatusHOR.Text = "ToolStripStatusLabel1"
        '
        'cbOrden
        '
        Me.cbOrden.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbOrden.FormattingEnabled = True
        Me.cbOrden.Location = New System.Drawing.Point(588, 4)
        Me.cbOrden.Name = "cbOrden"
        Me.cbOrden.Size = New System.Drawing.Size(153, 23)
        Me.cbOrden.TabIndex = 8
        '
        'cbDep
        '
        Me.cbDep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDep.FormattingEnabled = True
        Me.cbDep.Location = New System.Drawing.Point(178, 4)
        Me.cbDep.MaxDropDownItems = 40
        Me.cbDep.Name = "cbDep"
        Me.cbDep.Size = New System.Drawing.Size(157, 23)
        Me.cbDep.TabIndex = 31
        '
        'cbMod
        '
        Me.cbMod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMod.FormattingEnabled = True
        Me.cbMod.Location = New System.Drawing.Point(340, 4)
        Me.cbMod.Name = "cbMod"
        Me.cbMod.Size = New System.Drawing.Size(116, 23)
        Me.cbMod.TabIndex = 32
        '
        'cbPru
        '
        Me.cbPru.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPru.FormattingEnabled = True
        Me.cbPru.Location = New System.Drawing.Point(460, 4)
        Me.cbPru.Name = "cbPru"
        Me.cbPru.Size = New System.Drawing.Size(124, 23)
        Me.cbPru.TabIndex = 33
        '
        'btnExcel
        '
        Me.btnExcel.Location = New System.Drawing.Point(840, 5)
        Me.btnExcel.Name = "btnExcel"
        Me.btnExcel.Size = New System.Drawing.Size(46, 23)
        Me.btnExcel.TabIndex = 34
        Me.btnExcel.Text = "Excel"
        Me.btnExcel.UseVisualStyleBackColor = True
        '
        'cbHora
        '
        Me.cbHora.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbHora.FormattingEnabled = True
        Me.cbHora.ItemHeight = 15
        Me.cbHora.Location = New System.Drawing.Point(114, 3)
        Me.cbHora.MaxDropDownItems = 30
        Me.cbHora.Name = "cbHora"
        Me.cbHora.Size = New System.Drawing.Size(60, 23)
        Me.cbHora.TabIndex = 35
        '
        'CbEstado
        '
        Me.CbEstado.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CbEstado.FormattingEnabled = True
        Me.CbEstado.ItemHeight = 15
        Me.CbEstado.Location = New System.Drawing.Point(742, 3)
        Me.CbEstado.MaxDropDownItems = 30
        Me.CbEstado.Name = "CbEstado"
        Me.CbEstado.Size = New System.Drawing.Size(69, 23)
        Me.CbEstado.TabIndex = 36
        '
        'FrmAgendaCompleta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(890, 631)
        Me.Controls.Add(Me.CbEstado)
        Me.Controls.Add(Me.cbHora)
        Me.Controls.Add(Me.btnExcel)
        Me.Controls.Add(Me.cbOrden)
        Me.Controls.Add(Me.cbPru)
        Me.Controls.Add(Me.cbMod)
        Me.Controls.Add(Me.cbDep)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.GroupFlex)
        Me.Controls.Add(Me.btnBuscar)
        Me.Controls.Add(Me.cbFec)
        Me.Controls.Add(Me.PictureBox2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAgendaCompleta"
        Me.ShowInTaskbar = False
        Me.Text = "A G E N D A"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupFlex.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents cbFec As System.Windows.Forms.ComboBox
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents GroupFlex As System.Windows.Forms.GroupBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusMAQ As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusTOT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusDIA As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusHOR As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cbOrden As System.Windows.Forms.ComboBox
    Friend WithEvents labelDTO As System.Windows.Forms.Label
    Friend WithEvents labelESP As System.Windows.Forms.Label
    Friend WithEvents cbDep As System.Windows.Forms.ComboBox
    Friend WithEvents cbMod As System.Windows.Forms.ComboBox
    Friend WithEvents cbPru As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnExcel As System.Windows.Forms.Button
    Friend WithEvents cbHora As System.Windows.Forms.ComboBox
    Friend WithEvents CbEstado As System.Windows.Forms.ComboBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents btnXml As System.Windows.Forms.Button
End Class

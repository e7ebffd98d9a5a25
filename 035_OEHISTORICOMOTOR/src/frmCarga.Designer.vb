<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCarga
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCarga))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.cbTem = New System.Windows.Forms.ComboBox()
        Me.cbCom = New System.Windows.Forms.ComboBox()
        Me.cbDep = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txt_Division = New System.Windows.Forms.TextBox()
        Me.txt_idCompe = New System.Windows.Forms.TextBox()
        Me.StatusStripCAL = New System.Windows.Forms.StatusStrip()
        Me.StatusStripCAL1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL1_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnCarga_CAL = New System.Windows.Forms.Button()
        Me.btnCarga_RES = New System.Windows.Forms.Button()
        Me.btnPuntos = New System.Windows.Forms.Button()
        Me.btnCarga_CLF = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.btnCarga_CLF_EQU = New System.Windows.Forms.Button()
        Me.btnClf_Jornadas = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.dgvCLF = New System.Windows.Forms.DataGridView()
        Me.GroupBox1.SuspendLayout()
        Me.StatusStripCAL.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgvCLF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbTem
        '
        Me.cbTem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTem.FormattingEnabled = True
        Me.cbTem.Location = New System.Drawing.Point(226, 28)
        Me.cbTem.Name = "cbTem"
        Me.cbTem.Size = New System.Drawing.Size(196, 23)
        Me.cbTem.TabIndex = 0
        '
        'cbCom
        '
        Me.cbCom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCom.FormattingEnabled = True
        Me.cbCom.Location = New System.Drawing.Point(462, 28)
        Me.cbCom.Name = "cbCom"
        Me.cbCom.Size = New System.Drawing.Size(230, 23)
        Me.cbCom.TabIndex = 1
        '
        'cbDep
        '
        Me.cbDep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDep.FormattingEnabled = True
        Me.cbDep.Location = New System.Drawing.Point(10, 28)
        Me.cbDep.Name = "cbDep"
        Me.cbDep.Size = New System.Drawing.Size(196, 23)
        Me.cbDep.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(11, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Deporte"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(226, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Temporada"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(463, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Competición"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txt_Division)
        Me.GroupBox1.Controls.Add(Me.txt_idCompe)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cbDep)
        Me.GroupBox1.Controls.Add(Me.cbCom)
        Me.GroupBox1.Controls.Add(Me.cbTem)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(866, 59)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        '
        'txt_Division
        '
        Me.txt_Division.Location = New System.Drawing.Point(804, 28)
        Me.txt_Division.Name = "txt_Division"
        Me.txt_Division.Size = New System.Drawing.Size(56, 20)
        Me.txt_Division.TabIndex = 7
        '
        'txt_idCompe
        '
        Me.txt_idCompe.Location = New System.Drawing.Point(708, 28)
        Me.txt_idCompe.Name = "txt_idCompe"
        Me.txt_idCompe.Size = New System.Drawing.Size(90, 20)
        Me.txt_idCompe.TabIndex = 6
        '
        'StatusStripCAL
        '
        Me.StatusStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripCAL1, Me.StatusStripCAL1_TEXT, Me.StatusStripCAL2, Me.StatusStripCAL2_TEXT, Me.StatusStripCAL4})
        Me.StatusStripCAL.Location = New System.Drawing.Point(0, 704)
        Me.StatusStripCAL.Name = "StatusStripCAL"
        Me.StatusStripCAL.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStripCAL.Size = New System.Drawing.Size(914, 22)
        Me.StatusStripCAL.TabIndex = 74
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
        Me.StatusStripCAL2_TEXT.Size = New System.Drawing.Size(400, 17)
        Me.StatusStripCAL2_TEXT.Text = "SERVER_GARBETO"
        Me.StatusStripCAL2_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL4
        '
        Me.StatusStripCAL4.AutoSize = False
        Me.StatusStripCAL4.Name = "StatusStripCAL4"
        Me.StatusStripCAL4.Size = New System.Drawing.Size(100, 17)
        Me.StatusStripCAL4.Text = "versión 2014.01.14"
        Me.StatusStripCAL4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnCarga_CAL
        '
        Me.btnCarga_CAL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCarga_CAL.Location = New System.Drawing.Point(12, 93)
        Me.btnCarga_CAL.Name = "btnCarga_CAL"
        Me.btnCarga_CAL.Size = New System.Drawing.Size(156, 39)
        Me.btnCarga_CAL.TabIndex = 75
        Me.btnCarga_CAL.Text = "Cargar Calendario"
        Me.btnCarga_CAL.UseVisualStyleBackColor = True
        '
        'btnCarga_RES
        '
        Me.btnCarga_RES.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCarga_RES.Location = New System.Drawing.Point(206, 93)
        Me.btnCarga_RES.Name = "btnCarga_RES"
        Me.btnCarga_RES.Size = New System.Drawing.Size(156, 39)
        Me.btnCarga_RES.TabIndex = 76
        Me.btnCarga_RES.Text = "Cargar Resultados"
        Me.btnCarga_RES.UseVisualStyleBackColor = True
        '
        'btnPuntos
        '
        Me.btnPuntos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPuntos.Location = New System.Drawing.Point(390, 93)
        Me.btnPuntos.Name = "btnPuntos"
        Me.btnPuntos.Size = New System.Drawing.Size(156, 39)
        Me.btnPuntos.TabIndex = 77
        Me.btnPuntos.Text = "Comprobar Puntos HIS. Si Ok continuar"
        Me.btnPuntos.UseVisualStyleBackColor = True
        '
        'btnCarga_CLF
        '
        Me.btnCarga_CLF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCarga_CLF.Location = New System.Drawing.Point(582, 93)
        Me.btnCarga_CLF.Name = "btnCarga_CLF"
        Me.btnCarga_CLF.Size = New System.Drawing.Size(156, 39)
        Me.btnCarga_CLF.TabIndex = 78
        Me.btnCarga_CLF.Text = "Clasificación Jugadores"
        Me.btnCarga_CLF.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(21, 161)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(881, 160)
        Me.ListBox1.TabIndex = 79
        '
        'btnCarga_CLF_EQU
        '
        Me.btnCarga_CLF_EQU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCarga_CLF_EQU.Location = New System.Drawing.Point(757, 93)
        Me.btnCarga_CLF_EQU.Name = "btnCarga_CLF_EQU"
        Me.btnCarga_CLF_EQU.Size = New System.Drawing.Size(156, 39)
        Me.btnCarga_CLF_EQU.TabIndex = 80
        Me.btnCarga_CLF_EQU.Text = "Clasificación Equipos"
        Me.btnCarga_CLF_EQU.UseVisualStyleBackColor = True
        '
        'btnClf_Jornadas
        '
        Me.btnClf_Jornadas.Location = New System.Drawing.Point(630, 10)
        Me.btnClf_Jornadas.Name = "btnClf_Jornadas"
        Me.btnClf_Jornadas.Size = New System.Drawing.Size(242, 33)
        Me.btnClf_Jornadas.TabIndex = 81
        Me.btnClf_Jornadas.Text = "Comprobar Clasificacion de todas las Jornadas"
        Me.btnClf_Jornadas.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.dgvCLF)
        Me.GroupBox2.Controls.Add(Me.btnClf_Jornadas)
        Me.GroupBox2.Location = New System.Drawing.Point(23, 332)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(878, 357)
        Me.GroupBox2.TabIndex = 82
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "GroupBox2"
        '
        'dgvCLF
        '
        Me.dgvCLF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvCLF.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF.Location = New System.Drawing.Point(6, 55)
        Me.dgvCLF.Name = "dgvCLF"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCLF.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvCLF.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCLF.Size = New System.Drawing.Size(866, 294)
        Me.dgvCLF.TabIndex = 82
        '
        'frmCarga
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCarga_CLF_EQU)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.btnCarga_CLF)
        Me.Controls.Add(Me.btnPuntos)
        Me.Controls.Add(Me.btnCarga_RES)
        Me.Controls.Add(Me.btnCarga_CAL)
        Me.Controls.Add(Me.StatusStripCAL)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmCarga"
        Me.Text = "ACTUALIZACIÓN HISTÓRICO DE MOTOR"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.StatusStripCAL.ResumeLayout(False)
        Me.StatusStripCAL.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.dgvCLF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbTem As System.Windows.Forms.ComboBox
    Friend WithEvents cbCom As System.Windows.Forms.ComboBox
    Friend WithEvents cbDep As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents StatusStripCAL As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStripCAL1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL1_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents txt_idCompe As System.Windows.Forms.TextBox
    Friend WithEvents btnCarga_CAL As System.Windows.Forms.Button
    Friend WithEvents btnCarga_RES As System.Windows.Forms.Button
    Friend WithEvents btnPuntos As System.Windows.Forms.Button
    Friend WithEvents btnCarga_CLF As System.Windows.Forms.Button
    Friend WithEvents txt_Division As System.Windows.Forms.TextBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents btnCarga_CLF_EQU As System.Windows.Forms.Button
    Friend WithEvents btnClf_Jornadas As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvCLF As System.Windows.Forms.DataGridView

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmXml_Compe_Partidos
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmXml_Compe_Partidos))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnPRF = New System.Windows.Forms.Button()
        Me.GroupBox_JOR_FAS = New System.Windows.Forms.GroupBox()
        Me.chkSinComenzar = New System.Windows.Forms.CheckBox()
        Me.txtJor = New System.Windows.Forms.TextBox()
        Me.txtCodFas = New System.Windows.Forms.TextBox()
        Me.cbFechaNBA = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cbGrupos = New System.Windows.Forms.ComboBox()
        Me.cbFases = New System.Windows.Forms.ComboBox()
        Me.cbJornadas = New System.Windows.Forms.ComboBox()
        Me.btnAuto = New System.Windows.Forms.Button()
        Me.btnXml = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbDirectos = New System.Windows.Forms.ComboBox()
        Me.chkMarcarDTO = New System.Windows.Forms.CheckBox()
        Me.txt_procesando = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtChkPar = New System.Windows.Forms.TextBox()
        Me.chkMarcar = New System.Windows.Forms.CheckBox()
        Me.dgvPar = New System.Windows.Forms.DataGridView()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox_JOR_FAS.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvPar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnPRF
        '
        Me.btnPRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPRF.Image = CType(resources.GetObject("btnPRF.Image"), System.Drawing.Image)
        Me.btnPRF.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPRF.Location = New System.Drawing.Point(389, 19)
        Me.btnPRF.Name = "btnPRF"
        Me.btnPRF.Size = New System.Drawing.Size(119, 32)
        Me.btnPRF.TabIndex = 52
        Me.btnPRF.Text = "Sólo PRF"
        Me.btnPRF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnPRF, "Genera los Xml de forma automática con los Jugadores, Equipaciones y Sistemas de " & _
        "la jornada anterior")
        Me.btnPRF.UseVisualStyleBackColor = True
        '
        'GroupBox_JOR_FAS
        '
        Me.GroupBox_JOR_FAS.Controls.Add(Me.chkSinComenzar)
        Me.GroupBox_JOR_FAS.Controls.Add(Me.txtJor)
        Me.GroupBox_JOR_FAS.Controls.Add(Me.txtCodFas)
        Me.GroupBox_JOR_FAS.Controls.Add(Me.cbFechaNBA)
        Me.GroupBox_JOR_FAS.Controls.Add(Me.Label8)
        Me.GroupBox_JOR_FAS.Controls.Add(Me.Label3)
        Me.GroupBox_JOR_FAS.Controls.Add(Me.Label4)
        Me.GroupBox_JOR_FAS.Controls.Add(Me.Label9)
        Me.GroupBox_JOR_FAS.Controls.Add(Me.cbGrupos)
        Me.GroupBox_JOR_FAS.Controls.Add(Me.cbFases)
        Me.GroupBox_JOR_FAS.Controls.Add(Me.cbJornadas)
        Me.GroupBox_JOR_FAS.Location = New System.Drawing.Point(11, 12)
        Me.GroupBox_JOR_FAS.Name = "GroupBox_JOR_FAS"
        Me.GroupBox_JOR_FAS.Size = New System.Drawing.Size(892, 41)
        Me.GroupBox_JOR_FAS.TabIndex = 85
        Me.GroupBox_JOR_FAS.TabStop = False
        '
        'chkSinComenzar
        '
        Me.chkSinComenzar.AutoSize = True
        Me.chkSinComenzar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSinComenzar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSinComenzar.Location = New System.Drawing.Point(626, 16)
        Me.chkSinComenzar.Name = "chkSinComenzar"
        Me.chkSinComenzar.Size = New System.Drawing.Size(153, 17)
        Me.chkSinComenzar.TabIndex = 86
        Me.chkSinComenzar.Text = "Sólo Partidos sin comenzar"
        Me.chkSinComenzar.UseVisualStyleBackColor = True
        '
        'txtJor
        '
        Me.txtJor.Location = New System.Drawing.Point(248, 18)
        Me.txtJor.Name = "txtJor"
        Me.txtJor.Size = New System.Drawing.Size(36, 20)
        Me.txtJor.TabIndex = 45
        Me.txtJor.Visible = False
        '
        'txtCodFas
        '
        Me.txtCodFas.Location = New System.Drawing.Point(122, 18)
        Me.txtCodFas.Name = "txtCodFas"
        Me.txtCodFas.Size = New System.Drawing.Size(36, 20)
        Me.txtCodFas.TabIndex = 44
        Me.txtCodFas.Visible = False
        '
        'cbFechaNBA
        '
        Me.cbFechaNBA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFechaNBA.FormattingEnabled = True
        Me.cbFechaNBA.ItemHeight = 15
        Me.cbFechaNBA.Location = New System.Drawing.Point(486, 12)
        Me.cbFechaNBA.MaxDropDownItems = 40
        Me.cbFechaNBA.Name = "cbFechaNBA"
        Me.cbFechaNBA.Size = New System.Drawing.Size(90, 23)
        Me.cbFechaNBA.TabIndex = 43
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(413, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(73, 28)
        Me.Label8.TabIndex = 42
        Me.Label8.Text = "Fecha USA N.Y. (EDT)"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(306, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Grupo"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(181, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 15)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Jornada"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(5, 13)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(38, 15)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Fase"
        '
        'cbGrupos
        '
        Me.cbGrupos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbGrupos.FormattingEnabled = True
        Me.cbGrupos.Location = New System.Drawing.Point(354, 12)
        Me.cbGrupos.Name = "cbGrupos"
        Me.cbGrupos.Size = New System.Drawing.Size(50, 23)
        Me.cbGrupos.TabIndex = 2
        '
        'cbFases
        '
        Me.cbFases.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFases.FormattingEnabled = True
        Me.cbFases.Location = New System.Drawing.Point(43, 12)
        Me.cbFases.Name = "cbFases"
        Me.cbFases.Size = New System.Drawing.Size(132, 23)
        Me.cbFases.TabIndex = 1
        '
        'cbJornadas
        '
        Me.cbJornadas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbJornadas.FormattingEnabled = True
        Me.cbJornadas.Location = New System.Drawing.Point(242, 12)
        Me.cbJornadas.MaxDropDownItems = 42
        Me.cbJornadas.Name = "cbJornadas"
        Me.cbJornadas.Size = New System.Drawing.Size(59, 23)
        Me.cbJornadas.TabIndex = 0
        '
        'btnAuto
        '
        Me.btnAuto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAuto.Image = CType(resources.GetObject("btnAuto.Image"), System.Drawing.Image)
        Me.btnAuto.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAuto.Location = New System.Drawing.Point(8, 19)
        Me.btnAuto.Name = "btnAuto"
        Me.btnAuto.Size = New System.Drawing.Size(219, 32)
        Me.btnAuto.TabIndex = 51
        Me.btnAuto.Text = "POP y PRF (AUTOMÁTICOS)"
        Me.btnAuto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnAuto, "Genera los Xml de forma automática con los Jugadores, Equipaciones y Sistemas de " & _
        "la jornada anterior")
        Me.btnAuto.UseVisualStyleBackColor = True
        '
        'btnXml
        '
        Me.btnXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml.Image = CType(resources.GetObject("btnXml.Image"), System.Drawing.Image)
        Me.btnXml.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnXml.Location = New System.Drawing.Point(756, 19)
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(125, 32)
        Me.btnXml.TabIndex = 49
        Me.btnXml.Text = "POP y PRF"
        Me.btnXml.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnXml.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbDirectos)
        Me.GroupBox1.Controls.Add(Me.chkMarcarDTO)
        Me.GroupBox1.Controls.Add(Me.txt_procesando)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtChkPar)
        Me.GroupBox1.Controls.Add(Me.chkMarcar)
        Me.GroupBox1.Controls.Add(Me.dgvPar)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 60)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(892, 588)
        Me.GroupBox1.TabIndex = 87
        Me.GroupBox1.TabStop = False
        '
        'cbDirectos
        '
        Me.cbDirectos.BackColor = System.Drawing.Color.Khaki
        Me.cbDirectos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDirectos.FormattingEnabled = True
        Me.cbDirectos.Location = New System.Drawing.Point(626, 561)
        Me.cbDirectos.Name = "cbDirectos"
        Me.cbDirectos.Size = New System.Drawing.Size(261, 21)
        Me.cbDirectos.TabIndex = 86
        '
        'chkMarcarDTO
        '
        Me.chkMarcarDTO.AutoSize = True
        Me.chkMarcarDTO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMarcarDTO.ForeColor = System.Drawing.Color.Green
        Me.chkMarcarDTO.Location = New System.Drawing.Point(342, 18)
        Me.chkMarcarDTO.Name = "chkMarcarDTO"
        Me.chkMarcarDTO.Size = New System.Drawing.Size(304, 20)
        Me.chkMarcarDTO.TabIndex = 85
        Me.chkMarcarDTO.Text = "Marcar / Desmarcar sólo los DIRECTOS"
        Me.chkMarcarDTO.UseVisualStyleBackColor = True
        '
        'txt_procesando
        '
        Me.txt_procesando.Location = New System.Drawing.Point(6, 562)
        Me.txt_procesando.Name = "txt_procesando"
        Me.txt_procesando.Size = New System.Drawing.Size(521, 20)
        Me.txt_procesando.TabIndex = 84
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(744, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 12)
        Me.Label1.TabIndex = 83
        Me.Label1.Text = "Partidos Marcados"
        '
        'txtChkPar
        '
        Me.txtChkPar.Enabled = False
        Me.txtChkPar.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtChkPar.Location = New System.Drawing.Point(833, 16)
        Me.txtChkPar.Name = "txtChkPar"
        Me.txtChkPar.Size = New System.Drawing.Size(48, 18)
        Me.txtChkPar.TabIndex = 82
        Me.txtChkPar.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkMarcar
        '
        Me.chkMarcar.AutoSize = True
        Me.chkMarcar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMarcar.ForeColor = System.Drawing.Color.RoyalBlue
        Me.chkMarcar.Location = New System.Drawing.Point(8, 18)
        Me.chkMarcar.Name = "chkMarcar"
        Me.chkMarcar.Size = New System.Drawing.Size(307, 20)
        Me.chkMarcar.TabIndex = 66
        Me.chkMarcar.Text = "Marcar / Desmarcar TODOS los partidos"
        Me.chkMarcar.UseVisualStyleBackColor = True
        '
        'dgvPar
        '
        Me.dgvPar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvPar.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPar.Location = New System.Drawing.Point(6, 41)
        Me.dgvPar.Name = "dgvPar"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvPar.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvPar.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPar.Size = New System.Drawing.Size(880, 507)
        Me.dgvPar.TabIndex = 65
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.btnPRF)
        Me.GroupBox4.Controls.Add(Me.btnAuto)
        Me.GroupBox4.Controls.Add(Me.btnXml)
        Me.GroupBox4.Location = New System.Drawing.Point(11, 654)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(892, 60)
        Me.GroupBox4.TabIndex = 86
        Me.GroupBox4.TabStop = False
        '
        'frmXml_Compe_Partidos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.GroupBox_JOR_FAS)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmXml_Compe_Partidos"
        Me.ShowInTaskbar = False
        Me.Text = "P A R T I D O S"
        Me.GroupBox_JOR_FAS.ResumeLayout(False)
        Me.GroupBox_JOR_FAS.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgvPar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnPRF As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox_JOR_FAS As System.Windows.Forms.GroupBox
    Friend WithEvents chkSinComenzar As System.Windows.Forms.CheckBox
    Friend WithEvents txtJor As System.Windows.Forms.TextBox
    Friend WithEvents txtCodFas As System.Windows.Forms.TextBox
    Friend WithEvents cbFechaNBA As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cbGrupos As System.Windows.Forms.ComboBox
    Friend WithEvents cbFases As System.Windows.Forms.ComboBox
    Friend WithEvents cbJornadas As System.Windows.Forms.ComboBox
    Friend WithEvents btnAuto As System.Windows.Forms.Button
    Friend WithEvents btnXml As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkMarcarDTO As System.Windows.Forms.CheckBox
    Friend WithEvents txt_procesando As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtChkPar As System.Windows.Forms.TextBox
    Friend WithEvents chkMarcar As System.Windows.Forms.CheckBox
    Friend WithEvents dgvPar As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cbDirectos As System.Windows.Forms.ComboBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGoles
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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvGoles = New System.Windows.Forms.DataGridView()
        Me.GroupGol = New System.Windows.Forms.GroupBox()
        Me.txtNidJug = New System.Windows.Forms.TextBox()
        Me.txtJug = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cbOpcJug = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbJug = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbMin = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbPar = New System.Windows.Forms.ComboBox()
        Me.btnAñadir = New System.Windows.Forms.Button()
        Me.btnEliminar = New System.Windows.Forms.Button()
        Me.btnModificar = New System.Windows.Forms.Button()
        Me.cbAcc = New System.Windows.Forms.ComboBox()
        Me.cbEqu = New System.Windows.Forms.ComboBox()
        Me.chkCAL = New System.Windows.Forms.CheckBox()
        Me.chkBorrardas = New System.Windows.Forms.CheckBox()
        Me.GroupRes = New System.Windows.Forms.GroupBox()
        Me.txt_ResLoc = New System.Windows.Forms.TextBox()
        Me.txt_ResVis = New System.Windows.Forms.TextBox()
        Me.txt_PenVis = New System.Windows.Forms.TextBox()
        Me.txt_PenLoc = New System.Windows.Forms.TextBox()
        Me.btnResultado = New System.Windows.Forms.Button()
        Me.txt_nbLoc = New System.Windows.Forms.Label()
        Me.txt_nbVis = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        CType(Me.dgvGoles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupGol.SuspendLayout()
        CType(Me.cbMin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupRes.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvGoles
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvGoles.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvGoles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvGoles.Cursor = System.Windows.Forms.Cursors.Default
        Me.dgvGoles.Location = New System.Drawing.Point(5, 104)
        Me.dgvGoles.Name = "dgvGoles"
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvGoles.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvGoles.Size = New System.Drawing.Size(711, 287)
        Me.dgvGoles.TabIndex = 12
        '
        'GroupGol
        '
        Me.GroupGol.Controls.Add(Me.txtNidJug)
        Me.GroupGol.Controls.Add(Me.txtJug)
        Me.GroupGol.Controls.Add(Me.Label6)
        Me.GroupGol.Controls.Add(Me.cbOpcJug)
        Me.GroupGol.Controls.Add(Me.Label3)
        Me.GroupGol.Controls.Add(Me.cbJug)
        Me.GroupGol.Controls.Add(Me.Label5)
        Me.GroupGol.Controls.Add(Me.cbMin)
        Me.GroupGol.Controls.Add(Me.Label4)
        Me.GroupGol.Controls.Add(Me.Label2)
        Me.GroupGol.Controls.Add(Me.Label1)
        Me.GroupGol.Controls.Add(Me.cbPar)
        Me.GroupGol.Controls.Add(Me.btnAñadir)
        Me.GroupGol.Controls.Add(Me.btnEliminar)
        Me.GroupGol.Controls.Add(Me.btnModificar)
        Me.GroupGol.Controls.Add(Me.cbAcc)
        Me.GroupGol.Controls.Add(Me.cbEqu)
        Me.GroupGol.Controls.Add(Me.chkCAL)
        Me.GroupGol.Location = New System.Drawing.Point(8, 424)
        Me.GroupGol.Name = "GroupGol"
        Me.GroupGol.Size = New System.Drawing.Size(705, 197)
        Me.GroupGol.TabIndex = 13
        Me.GroupGol.TabStop = False
        '
        'txtNidJug
        '
        Me.txtNidJug.Location = New System.Drawing.Point(276, 142)
        Me.txtNidJug.Name = "txtNidJug"
        Me.txtNidJug.Size = New System.Drawing.Size(80, 20)
        Me.txtNidJug.TabIndex = 17
        Me.txtNidJug.Visible = False
        '
        'txtJug
        '
        Me.txtJug.Location = New System.Drawing.Point(276, 165)
        Me.txtJug.Name = "txtJug"
        Me.txtJug.Size = New System.Drawing.Size(246, 20)
        Me.txtJug.TabIndex = 16
        Me.txtJug.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(15, 107)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(130, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Buscar Jugadores en:"
        '
        'cbOpcJug
        '
        Me.cbOpcJug.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbOpcJug.FormattingEnabled = True
        Me.cbOpcJug.Location = New System.Drawing.Point(18, 123)
        Me.cbOpcJug.Name = "cbOpcJug"
        Me.cbOpcJug.Size = New System.Drawing.Size(261, 23)
        Me.cbOpcJug.TabIndex = 14
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(15, 149)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Jugador:"
        '
        'cbJug
        '
        Me.cbJug.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbJug.FormattingEnabled = True
        Me.cbJug.Location = New System.Drawing.Point(15, 165)
        Me.cbJug.Name = "cbJug"
        Me.cbJug.Size = New System.Drawing.Size(261, 23)
        Me.cbJug.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(414, 14)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Minuto"
        '
        'cbMin
        '
        Me.cbMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMin.Location = New System.Drawing.Point(412, 30)
        Me.cbMin.Maximum = New Decimal(New Integer() {55, 0, 0, 0})
        Me.cbMin.Name = "cbMin"
        Me.cbMin.Size = New System.Drawing.Size(54, 21)
        Me.cbMin.TabIndex = 11
        Me.cbMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(306, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Parte"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(15, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Equipo:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(15, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Tipo de Acción:"
        '
        'cbPar
        '
        Me.cbPar.FormattingEnabled = True
        Me.cbPar.Location = New System.Drawing.Point(309, 30)
        Me.cbPar.Name = "cbPar"
        Me.cbPar.Size = New System.Drawing.Size(86, 21)
        Me.cbPar.TabIndex = 6
        '
        'btnAñadir
        '
        Me.btnAñadir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAñadir.Location = New System.Drawing.Point(587, 82)
        Me.btnAñadir.Name = "btnAñadir"
        Me.btnAñadir.Size = New System.Drawing.Size(109, 30)
        Me.btnAñadir.TabIndex = 5
        Me.btnAñadir.Text = "Añadir"
        Me.btnAñadir.UseVisualStyleBackColor = True
        Me.btnAñadir.Visible = False
        '
        'btnEliminar
        '
        Me.btnEliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminar.Location = New System.Drawing.Point(587, 161)
        Me.btnEliminar.Name = "btnEliminar"
        Me.btnEliminar.Size = New System.Drawing.Size(109, 30)
        Me.btnEliminar.TabIndex = 4
        Me.btnEliminar.Text = "Eliminar"
        Me.btnEliminar.UseVisualStyleBackColor = True
        Me.btnEliminar.Visible = False
        '
        'btnModificar
        '
        Me.btnModificar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificar.Location = New System.Drawing.Point(587, 122)
        Me.btnModificar.Name = "btnModificar"
        Me.btnModificar.Size = New System.Drawing.Size(109, 30)
        Me.btnModificar.TabIndex = 3
        Me.btnModificar.Text = "Modificar"
        Me.btnModificar.UseVisualStyleBackColor = True
        Me.btnModificar.Visible = False
        '
        'cbAcc
        '
        Me.cbAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAcc.FormattingEnabled = True
        Me.cbAcc.Location = New System.Drawing.Point(15, 30)
        Me.cbAcc.Name = "cbAcc"
        Me.cbAcc.Size = New System.Drawing.Size(261, 23)
        Me.cbAcc.TabIndex = 2
        '
        'cbEqu
        '
        Me.cbEqu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEqu.FormattingEnabled = True
        Me.cbEqu.Location = New System.Drawing.Point(15, 74)
        Me.cbEqu.Name = "cbEqu"
        Me.cbEqu.Size = New System.Drawing.Size(261, 23)
        Me.cbEqu.TabIndex = 0
        '
        'chkCAL
        '
        Me.chkCAL.AutoSize = True
        Me.chkCAL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCAL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.chkCAL.Location = New System.Drawing.Point(313, 68)
        Me.chkCAL.Name = "chkCAL"
        Me.chkCAL.Size = New System.Drawing.Size(310, 19)
        Me.chkCAL.TabIndex = 13
        Me.chkCAL.Text = "ACTUALIZAR RESULTADO EN CALENDARIO "
        Me.chkCAL.UseVisualStyleBackColor = True
        '
        'chkBorrardas
        '
        Me.chkBorrardas.AutoSize = True
        Me.chkBorrardas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBorrardas.Location = New System.Drawing.Point(569, 401)
        Me.chkBorrardas.Name = "chkBorrardas"
        Me.chkBorrardas.Size = New System.Drawing.Size(146, 17)
        Me.chkBorrardas.TabIndex = 14
        Me.chkBorrardas.Text = "Sacar Acciones Borradas"
        Me.chkBorrardas.UseVisualStyleBackColor = True
        '
        'GroupRes
        '
        Me.GroupRes.Controls.Add(Me.Label10)
        Me.GroupRes.Controls.Add(Me.Label9)
        Me.GroupRes.Controls.Add(Me.txt_nbVis)
        Me.GroupRes.Controls.Add(Me.txt_nbLoc)
        Me.GroupRes.Controls.Add(Me.btnResultado)
        Me.GroupRes.Controls.Add(Me.txt_PenVis)
        Me.GroupRes.Controls.Add(Me.txt_PenLoc)
        Me.GroupRes.Controls.Add(Me.txt_ResVis)
        Me.GroupRes.Controls.Add(Me.txt_ResLoc)
        Me.GroupRes.Location = New System.Drawing.Point(8, 7)
        Me.GroupRes.Name = "GroupRes"
        Me.GroupRes.Size = New System.Drawing.Size(705, 85)
        Me.GroupRes.TabIndex = 15
        Me.GroupRes.TabStop = False
        '
        'txt_ResLoc
        '
        Me.txt_ResLoc.Location = New System.Drawing.Point(237, 30)
        Me.txt_ResLoc.Name = "txt_ResLoc"
        Me.txt_ResLoc.Size = New System.Drawing.Size(80, 20)
        Me.txt_ResLoc.TabIndex = 18
        Me.txt_ResLoc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_ResVis
        '
        Me.txt_ResVis.Location = New System.Drawing.Point(237, 56)
        Me.txt_ResVis.Name = "txt_ResVis"
        Me.txt_ResVis.Size = New System.Drawing.Size(80, 20)
        Me.txt_ResVis.TabIndex = 19
        Me.txt_ResVis.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_PenVis
        '
        Me.txt_PenVis.Location = New System.Drawing.Point(343, 56)
        Me.txt_PenVis.Name = "txt_PenVis"
        Me.txt_PenVis.Size = New System.Drawing.Size(80, 20)
        Me.txt_PenVis.TabIndex = 21
        Me.txt_PenVis.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_PenLoc
        '
        Me.txt_PenLoc.Location = New System.Drawing.Point(343, 30)
        Me.txt_PenLoc.Name = "txt_PenLoc"
        Me.txt_PenLoc.Size = New System.Drawing.Size(80, 20)
        Me.txt_PenLoc.TabIndex = 20
        Me.txt_PenLoc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnResultado
        '
        Me.btnResultado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResultado.Location = New System.Drawing.Point(445, 39)
        Me.btnResultado.Name = "btnResultado"
        Me.btnResultado.Size = New System.Drawing.Size(164, 30)
        Me.btnResultado.TabIndex = 22
        Me.btnResultado.Text = "Actualizar Resultado"
        Me.btnResultado.UseVisualStyleBackColor = True
        '
        'txt_nbLoc
        '
        Me.txt_nbLoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbLoc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_nbLoc.Location = New System.Drawing.Point(6, 33)
        Me.txt_nbLoc.Name = "txt_nbLoc"
        Me.txt_nbLoc.Size = New System.Drawing.Size(216, 13)
        Me.txt_nbLoc.TabIndex = 23
        Me.txt_nbLoc.Text = "Local"
        Me.txt_nbLoc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_nbVis
        '
        Me.txt_nbVis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbVis.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_nbVis.Location = New System.Drawing.Point(6, 59)
        Me.txt_nbVis.Name = "txt_nbVis"
        Me.txt_nbVis.Size = New System.Drawing.Size(216, 13)
        Me.txt_nbVis.TabIndex = 24
        Me.txt_nbVis.Text = "Visitante"
        Me.txt_nbVis.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(253, 14)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(39, 13)
        Me.Label9.TabIndex = 25
        Me.Label9.Text = "Goles"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(356, 14)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(52, 13)
        Me.Label10.TabIndex = 26
        Me.Label10.Text = "Penaltis"
        '
        'frmGoles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(728, 630)
        Me.Controls.Add(Me.GroupRes)
        Me.Controls.Add(Me.chkBorrardas)
        Me.Controls.Add(Me.dgvGoles)
        Me.Controls.Add(Me.GroupGol)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGoles"
        Me.ShowInTaskbar = False
        Me.Text = "RESULTADOS Y GOLEADORES"
        CType(Me.dgvGoles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupGol.ResumeLayout(False)
        Me.GroupGol.PerformLayout()
        CType(Me.cbMin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupRes.ResumeLayout(False)
        Me.GroupRes.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvGoles As System.Windows.Forms.DataGridView
    Friend WithEvents GroupGol As System.Windows.Forms.GroupBox
    Friend WithEvents btnEliminar As System.Windows.Forms.Button
    Friend WithEvents btnModificar As System.Windows.Forms.Button
    Friend WithEvents cbAcc As System.Windows.Forms.ComboBox
    Friend WithEvents cbJug As System.Windows.Forms.ComboBox
    Friend WithEvents cbEqu As System.Windows.Forms.ComboBox
    Friend WithEvents btnAñadir As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbPar As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkCAL As System.Windows.Forms.CheckBox
    Friend WithEvents chkBorrardas As System.Windows.Forms.CheckBox
    Friend WithEvents cbOpcJug As System.Windows.Forms.ComboBox
    Friend WithEvents txtJug As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtNidJug As System.Windows.Forms.TextBox
    Friend WithEvents GroupRes As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txt_nbVis As System.Windows.Forms.Label
    Friend WithEvents txt_nbLoc As System.Windows.Forms.Label
    Friend WithEvents btnResultado As System.Windows.Forms.Button
    Friend WithEvents txt_PenVis As System.Windows.Forms.TextBox
    Friend WithEvents txt_PenLoc As System.Windows.Forms.TextBox
    Friend WithEvents txt_ResVis As System.Windows.Forms.TextBox
    Friend WithEvents txt_ResLoc As System.Windows.Forms.TextBox
End Class

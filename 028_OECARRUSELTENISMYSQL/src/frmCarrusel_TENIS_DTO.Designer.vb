<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCarrusel_TENIS_DTO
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCarrusel_TENIS_DTO))
        Me.dgvDto = New System.Windows.Forms.DataGridView()
        Me.btnActualizar = New System.Windows.Forms.Button()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.StatusStripCAL3_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GroupEstado = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnAbandono = New System.Windows.Forms.Button()
        Me.opcGanaVis = New System.Windows.Forms.RadioButton()
        Me.opcGanaLoc = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbAbandono = New System.Windows.Forms.ComboBox()
        Me.chkGS = New System.Windows.Forms.CheckBox()
        Me.GroupTieBreak = New System.Windows.Forms.GroupBox()
        Me.txtSetLoc = New System.Windows.Forms.TextBox()
        Me.txtSetVis = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCol = New System.Windows.Forms.TextBox()
        Me.btnTiebreakCancelar = New System.Windows.Forms.Button()
        Me.lbSet = New System.Windows.Forms.Label()
        Me.txtRow = New System.Windows.Forms.TextBox()
        Me.txtTieBreakLoc = New System.Windows.Forms.TextBox()
        Me.txtTieBreakVis = New System.Windows.Forms.TextBox()
        Me.lbTieBreakVis = New System.Windows.Forms.Label()
        Me.lbTieBreakLoc = New System.Windows.Forms.Label()
        Me.btnTieBreakAceptar = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnXml = New System.Windows.Forms.Button()
        CType(Me.dgvDto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip.SuspendLayout()
        Me.GroupEstado.SuspendLayout()
        Me.GroupTieBreak.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvDto
        '
        Me.dgvDto.AllowUserToResizeRows = False
        Me.dgvDto.BackgroundColor = System.Drawing.Color.White
        Me.dgvDto.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDto.Location = New System.Drawing.Point(22, 34)
        Me.dgvDto.MultiSelect = False
        Me.dgvDto.Name = "dgvDto"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvDto.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDto.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvDto.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDto.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvDto.Size = New System.Drawing.Size(871, 593)
        Me.dgvDto.TabIndex = 2
        '
        'btnActualizar
        '
        Me.btnActualizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnActualizar.Image = CType(resources.GetObject("btnActualizar.Image"), System.Drawing.Image)
        Me.btnActualizar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnActualizar.Location = New System.Drawing.Point(766, 633)
        Me.btnActualizar.Name = "btnActualizar"
        Me.btnActualizar.Size = New System.Drawing.Size(127, 28)
        Me.btnActualizar.TabIndex = 4
        Me.btnActualizar.Text = "Actualizar"
        Me.btnActualizar.UseVisualStyleBackColor = True
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripCAL3_TEXT})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 672)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(908, 22)
        Me.StatusStrip.TabIndex = 21
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'StatusStripCAL3_TEXT
        '
        Me.StatusStripCAL3_TEXT.AutoSize = False
        Me.StatusStripCAL3_TEXT.Name = "StatusStripCAL3_TEXT"
        Me.StatusStripCAL3_TEXT.Size = New System.Drawing.Size(700, 17)
        Me.StatusStripCAL3_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupEstado
        '
        Me.GroupEstado.BackColor = System.Drawing.SystemColors.Control
        Me.GroupEstado.Controls.Add(Me.Label5)
        Me.GroupEstado.Controls.Add(Me.btnAbandono)
        Me.GroupEstado.Controls.Add(Me.opcGanaVis)
        Me.GroupEstado.Controls.Add(Me.opcGanaLoc)
        Me.GroupEstado.Controls.Add(Me.Label1)
        Me.GroupEstado.Controls.Add(Me.cbAbandono)
        Me.GroupEstado.Location = New System.Drawing.Point(270, 186)
        Me.GroupEstado.Name = "GroupEstado"
        Me.GroupEstado.Size = New System.Drawing.Size(329, 220)
        Me.GroupEstado.TabIndex = 25
        Me.GroupEstado.TabStop = False
        Me.GroupEstado.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(13, 161)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(310, 22)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Este partido, cuando se actulize, pasará el estado FINALIZADO"
        '
        'btnAbandono
        '
        Me.btnAbandono.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbandono.Location = New System.Drawing.Point(146, 186)
        Me.btnAbandono.Name = "btnAbandono"
        Me.btnAbandono.Size = New System.Drawing.Size(177, 25)
        Me.btnAbandono.TabIndex = 4
        Me.btnAbandono.Text = "Finalizar partido"
        Me.btnAbandono.UseVisualStyleBackColor = True
        '
        'opcGanaVis
        '
        Me.opcGanaVis.AutoSize = True
        Me.opcGanaVis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opcGanaVis.Location = New System.Drawing.Point(24, 128)
        Me.opcGanaVis.Name = "opcGanaVis"
        Me.opcGanaVis.Size = New System.Drawing.Size(139, 19)
        Me.opcGanaVis.TabIndex = 3
        Me.opcGanaVis.TabStop = True
        Me.opcGanaVis.Text = "Ganador Visitante"
        Me.opcGanaVis.UseVisualStyleBackColor = True
        '
        'opcGanaLoc
        '
        Me.opcGanaLoc.AutoSize = True
        Me.opcGanaLoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opcGanaLoc.Location = New System.Drawing.Point(24, 91)
        Me.opcGanaLoc.Name = "opcGanaLoc"
        Me.opcGanaLoc.Size = New System.Drawing.Size(119, 19)
        Me.opcGanaLoc.TabIndex = 2
        Me.opcGanaLoc.TabStop = True
        Me.opcGanaLoc.Text = "Ganador Local"
        Me.opcGanaLoc.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(17, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(123, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Tipo de Abandono"
        '
        'cbAbandono
        '
        Me.cbAbandono.FormattingEnabled = True
        Me.cbAbandono.Location = New System.Drawing.Point(20, 47)
        Me.cbAbandono.Name = "cbAbandono"
        Me.cbAbandono.Size = New System.Drawing.Size(283, 21)
        Me.cbAbandono.TabIndex = 0
        '
        'chkGS
        '
        Me.chkGS.AutoSize = True
        Me.chkGS.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGS.Location = New System.Drawing.Point(531, 9)
        Me.chkGS.Name = "chkGS"
        Me.chkGS.Size = New System.Drawing.Size(361, 19)
        Me.chkGS.TabIndex = 26
        Me.chkGS.Text = "Permitir documentar los partidos con GSDirecto = SI"
        Me.chkGS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkGS.UseVisualStyleBackColor = True
        '
        'GroupTieBreak
        '
        Me.GroupTieBreak.BackColor = System.Drawing.SystemColors.Control
        Me.GroupTieBreak.Controls.Add(Me.txtSetLoc)
        Me.GroupTieBreak.Controls.Add(Me.txtSetVis)
        Me.GroupTieBreak.Controls.Add(Me.Label3)
        Me.GroupTieBreak.Controls.Add(Me.txtCol)
        Me.GroupTieBreak.Controls.Add(Me.btnTiebreakCancelar)
        Me.GroupTieBreak.Controls.Add(Me.lbSet)
        Me.GroupTieBreak.Controls.Add(Me.txtRow)
        Me.GroupTieBreak.Controls.Add(Me.txtTieBreakLoc)
        Me.GroupTieBreak.Controls.Add(Me.txtTieBreakVis)
        Me.GroupTieBreak.Controls.Add(Me.lbTieBreakVis)
        Me.GroupTieBreak.Controls.Add(Me.lbTieBreakLoc)
        Me.GroupTieBreak.Controls.Add(Me.btnTieBreakAceptar)
        Me.GroupTieBreak.Controls.Add(Me.Label2)
        Me.GroupTieBreak.Location = New System.Drawing.Point(270, 412)
        Me.GroupTieBreak.Name = "GroupTieBreak"
        Me.GroupTieBreak.Size = New System.Drawing.Size(329, 199)
        Me.GroupTieBreak.TabIndex = 27
        Me.GroupTieBreak.TabStop = False
        Me.GroupTieBreak.Visible = False
        '
        'txtSetLoc
        '
        Me.txtSetLoc.Location = New System.Drawing.Point(293, 62)
        Me.txtSetLoc.Name = "txtSetLoc"
        Me.txtSetLoc.Size = New System.Drawing.Size(29, 20)
        Me.txtSetLoc.TabIndex = 15
        Me.txtSetLoc.Visible = False
        '
        'txtSetVis
        '
        Me.txtSetVis.Location = New System.Drawing.Point(293, 88)
        Me.txtSetVis.Name = "txtSetVis"
        Me.txtSetVis.Size = New System.Drawing.Size(29, 20)
        Me.txtSetVis.TabIndex = 14
        Me.txtSetVis.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(13, 128)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(310, 37)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Para volver a modificar el Tie Break de los sets, hacerlo en la columna correspon" & _
            "diente al set (tb1, tb2, tb3, tb4 o tb5)"
        '
        'txtCol
        '
        Me.txtCol.Location = New System.Drawing.Point(229, 18)
        Me.txtCol.Name = "txtCol"
        Me.txtCol.Size = New System.Drawing.Size(44, 20)
        Me.txtCol.TabIndex = 12
        Me.txtCol.Visible = False
        '
        'btnTiebreakCancelar
        '
        Me.btnTiebreakCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTiebreakCancelar.Location = New System.Drawing.Point(6, 168)
        Me.btnTiebreakCancelar.Name = "btnTiebreakCancelar"
        Me.btnTiebreakCancelar.Size = New System.Drawing.Size(110, 25)
        Me.btnTiebreakCancelar.TabIndex = 11
        Me.btnTiebreakCancelar.Text = "Cancelar"
        Me.btnTiebreakCancelar.UseVisualStyleBackColor = True
        '
        'lbSet
        '
        Me.lbSet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSet.Location = New System.Drawing.Point(242, 46)
        Me.lbSet.Name = "lbSet"
        Me.lbSet.Size = New System.Drawing.Size(47, 15)
        Me.lbSet.TabIndex = 10
        Me.lbSet.Text = "SET 0"
        '
        'txtRow
        '
        Me.txtRow.Location = New System.Drawing.Point(279, 18)
        Me.txtRow.Name = "txtRow"
        Me.txtRow.Size = New System.Drawing.Size(44, 20)
        Me.txtRow.TabIndex = 9
        Me.txtRow.Visible = False
        '
        'txtTieBreakLoc
        '
        Me.txtTieBreakLoc.Location = New System.Drawing.Point(242, 66)
        Me.txtTieBreakLoc.Name = "txtTieBreakLoc"
        Me.txtTieBreakLoc.Size = New System.Drawing.Size(44, 20)
        Me.txtTieBreakLoc.TabIndex = 8
        Me.txtTieBreakLoc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtTieBreakVis
        '
        Me.txtTieBreakVis.Location = New System.Drawing.Point(242, 90)
        Me.txtTieBreakVis.Name = "txtTieBreakVis"
        Me.txtTieBreakVis.Size = New System.Drawing.Size(44, 20)
        Me.txtTieBreakVis.TabIndex = 7
        Me.txtTieBreakVis.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbTieBreakVis
        '
        Me.lbTieBreakVis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTieBreakVis.Location = New System.Drawing.Point(18, 93)
        Me.lbTieBreakVis.Name = "lbTieBreakVis"
        Me.lbTieBreakVis.Size = New System.Drawing.Size(209, 18)
        Me.lbTieBreakVis.TabIndex = 6
        Me.lbTieBreakVis.Text = "Visitante"
        '
        'lbTieBreakLoc
        '
        Me.lbTieBreakLoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTieBreakLoc.Location = New System.Drawing.Point(18, 66)
        Me.lbTieBreakLoc.Name = "lbTieBreakLoc"
        Me.lbTieBreakLoc.Size = New System.Drawing.Size(209, 18)
        Me.lbTieBreakLoc.TabIndex = 5
        Me.lbTieBreakLoc.Text = "Local"
        '
        'btnTieBreakAceptar
        '
        Me.btnTieBreakAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTieBreakAceptar.Location = New System.Drawing.Point(213, 168)
        Me.btnTieBreakAceptar.Name = "btnTieBreakAceptar"
        Me.btnTieBreakAceptar.Size = New System.Drawing.Size(110, 25)
        Me.btnTieBreakAceptar.TabIndex = 4
        Me.btnTieBreakAceptar.Text = "Aceptar"
        Me.btnTieBreakAceptar.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(17, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Tie break"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(27, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(282, 13)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "Para ABANDONOS ir al Mantenimiento de RESULTADOS"
        '
        'btnXml
        '
        Me.btnXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml.Image = CType(resources.GetObject("btnXml.Image"), System.Drawing.Image)
        Me.btnXml.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnXml.Location = New System.Drawing.Point(22, 633)
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(102, 28)
        Me.btnXml.TabIndex = 30
        Me.btnXml.Text = "Generar"
        Me.btnXml.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnXml.UseVisualStyleBackColor = True
        '
        'frmCarrusel_TENIS_DTO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(908, 694)
        Me.Controls.Add(Me.btnXml)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupTieBreak)
        Me.Controls.Add(Me.chkGS)
        Me.Controls.Add(Me.GroupEstado)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.btnActualizar)
        Me.Controls.Add(Me.dgvDto)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximumSize = New System.Drawing.Size(1250, 764)
        Me.MinimizeBox = False
        Me.Name = "frmCarrusel_TENIS_DTO"
        Me.Text = "DIRECTOS DE TENIS"
        CType(Me.dgvDto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.GroupEstado.ResumeLayout(False)
        Me.GroupEstado.PerformLayout()
        Me.GroupTieBreak.ResumeLayout(False)
        Me.GroupTieBreak.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvDto As System.Windows.Forms.DataGridView
    Friend WithEvents btnActualizar As System.Windows.Forms.Button
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStripCAL3_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents GroupEstado As System.Windows.Forms.GroupBox
    Friend WithEvents opcGanaVis As System.Windows.Forms.RadioButton
    Friend WithEvents opcGanaLoc As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbAbandono As System.Windows.Forms.ComboBox
    Friend WithEvents btnAbandono As System.Windows.Forms.Button
    Friend WithEvents chkGS As System.Windows.Forms.CheckBox
    Friend WithEvents GroupTieBreak As System.Windows.Forms.GroupBox
    Friend WithEvents txtTieBreakLoc As System.Windows.Forms.TextBox
    Friend WithEvents txtTieBreakVis As System.Windows.Forms.TextBox
    Friend WithEvents lbTieBreakVis As System.Windows.Forms.Label
    Friend WithEvents lbTieBreakLoc As System.Windows.Forms.Label
    Friend WithEvents btnTieBreakAceptar As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtRow As System.Windows.Forms.TextBox
    Friend WithEvents lbSet As System.Windows.Forms.Label
    Friend WithEvents btnTiebreakCancelar As System.Windows.Forms.Button
    Friend WithEvents txtCol As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSetLoc As System.Windows.Forms.TextBox
    Friend WithEvents txtSetVis As System.Windows.Forms.TextBox
    Friend WithEvents btnXml As System.Windows.Forms.Button
End Class

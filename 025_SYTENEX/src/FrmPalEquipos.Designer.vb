<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPalEquipos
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbDep = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkEqu = New System.Windows.Forms.CheckBox()
        Me.cbEqu = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lstTemp = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.dgvPalEqu = New System.Windows.Forms.DataGridView()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.lstTempTitulos = New System.Windows.Forms.ListBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.chkTit = New System.Windows.Forms.CheckBox()
        Me.cbTit = New System.Windows.Forms.ComboBox()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.btnPoner = New System.Windows.Forms.Button()
        Me.btnQuitar = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.chkCom = New System.Windows.Forms.CheckBox()
        Me.cbCom = New System.Windows.Forms.ComboBox()
        Me.btnXml = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.dgvPalEqu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbDep)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 18)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(260, 47)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Deporte"
        '
        'cbDep
        '
        Me.cbDep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDep.FormattingEnabled = True
        Me.cbDep.Location = New System.Drawing.Point(6, 18)
        Me.cbDep.MaxDropDownItems = 35
        Me.cbDep.Name = "cbDep"
        Me.cbDep.Size = New System.Drawing.Size(248, 23)
        Me.cbDep.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkEqu)
        Me.GroupBox2.Controls.Add(Me.cbEqu)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(280, 18)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(260, 47)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Equipo"
        '
        'chkEqu
        '
        Me.chkEqu.AutoSize = True
        Me.chkEqu.Checked = True
        Me.chkEqu.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEqu.Location = New System.Drawing.Point(239, 24)
        Me.chkEqu.Name = "chkEqu"
        Me.chkEqu.Size = New System.Drawing.Size(15, 14)
        Me.chkEqu.TabIndex = 2
        Me.chkEqu.UseVisualStyleBackColor = True
        '
        'cbEqu
        '
        Me.cbEqu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEqu.FormattingEnabled = True
        Me.cbEqu.Location = New System.Drawing.Point(6, 18)
        Me.cbEqu.MaxDropDownItems = 40
        Me.cbEqu.Name = "cbEqu"
        Me.cbEqu.Size = New System.Drawing.Size(228, 23)
        Me.cbEqu.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lstTemp)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(3, 119)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(379, 248)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Temporadas"
        '
        'lstTemp
        '
        Me.lstTemp.CheckOnClick = True
        Me.lstTemp.ColumnWidth = 105
        Me.lstTemp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTemp.FormattingEnabled = True
        Me.lstTemp.Location = New System.Drawing.Point(6, 17)
        Me.lstTemp.MultiColumn = True
        Me.lstTemp.Name = "lstTemp"
        Me.lstTemp.ScrollAlwaysVisible = True
        Me.lstTemp.Size = New System.Drawing.Size(367, 228)
        Me.lstTemp.Sorted = True
        Me.lstTemp.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.dgvPalEqu)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(3, 370)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(885, 301)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Títulos"
        '
        'dgvPalEqu
        '
        Me.dgvPalEqu.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPalEqu.Location = New System.Drawing.Point(6, 20)
        Me.dgvPalEqu.Name = "dgvPalEqu"
        Me.dgvPalEqu.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPalEqu.Size = New System.Drawing.Size(874, 274)
        Me.dgvPalEqu.TabIndex = 2
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lstTempTitulos)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(426, 119)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(365, 248)
        Me.GroupBox5.TabIndex = 4
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Temporadas Título"
        '
        'lstTempTitulos
        '
        Me.lstTempTitulos.FormattingEnabled = True
        Me.lstTempTitulos.ItemHeight = 15
        Me.lstTempTitulos.Location = New System.Drawing.Point(6, 17)
        Me.lstTempTitulos.MultiColumn = True
        Me.lstTempTitulos.Name = "lstTempTitulos"
        Me.lstTempTitulos.ScrollAlwaysVisible = True
        Me.lstTempTitulos.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstTempTitulos.Size = New System.Drawing.Size(353, 229)
        Me.lstTempTitulos.TabIndex = 0
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.chkTit)
        Me.GroupBox6.Controls.Add(Me.cbTit)
        Me.GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(6, 71)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(260, 47)
        Me.GroupBox6.TabIndex = 5
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Títulos"
        '
        'chkTit
        '
        Me.chkTit.AutoSize = True
        Me.chkTit.Location = New System.Drawing.Point(241, 23)
        Me.chkTit.Name = "chkTit"
        Me.chkTit.Size = New System.Drawing.Size(15, 14)
        Me.chkTit.TabIndex = 1
        Me.chkTit.UseVisualStyleBackColor = True
        '
        'cbTit
        '
        Me.cbTit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTit.FormattingEnabled = True
        Me.cbTit.Location = New System.Drawing.Point(7, 18)
        Me.cbTit.MaxDropDownItems = 40
        Me.cbTit.Name = "cbTit"
        Me.cbTit.Size = New System.Drawing.Size(227, 23)
        Me.cbTit.TabIndex = 0
        '
        'btnAceptar
        '
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.Location = New System.Drawing.Point(804, 336)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(83, 29)
        Me.btnAceptar.TabIndex = 6
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'btnPoner
        '
        Me.btnPoner.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPoner.Location = New System.Drawing.Point(388, 136)
        Me.btnPoner.Name = "btnPoner"
        Me.btnPoner.Size = New System.Drawing.Size(32, 22)
        Me.btnPoner.TabIndex = 7
        Me.btnPoner.Text = ">>"
        Me.ToolTip1.SetToolTip(Me.btnPoner, "Añadir Temporadas")
        Me.btnPoner.UseVisualStyleBackColor = True
        '
        'btnQuitar
        '
        Me.btnQuitar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnQuitar.Location = New System.Drawing.Point(388, 201)
        Me.btnQuitar.Name = "btnQuitar"
        Me.btnQuitar.Size = New System.Drawing.Size(32, 22)
        Me.btnQuitar.TabIndex = 8
        Me.btnQuitar.Text = "<<"
        Me.ToolTip1.SetToolTip(Me.btnQuitar, "Eliminar Temporadas")
        Me.btnQuitar.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.GroupBox8)
        Me.GroupBox7.Controls.Add(Me.btnXml)
        Me.GroupBox7.Controls.Add(Me.GroupBox4)
        Me.GroupBox7.Controls.Add(Me.GroupBox6)
        Me.GroupBox7.Controls.Add(Me.GroupBox2)
        Me.GroupBox7.Controls.Add(Me.btnQuitar)
        Me.GroupBox7.Controls.Add(Me.btnPoner)
        Me.GroupBox7.Controls.Add(Me.btnAceptar)
        Me.GroupBox7.Controls.Add(Me.GroupBox5)
        Me.GroupBox7.Controls.Add(Me.GroupBox3)
        Me.GroupBox7.Controls.Add(Me.GroupBox1)
        Me.GroupBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(893, 676)
        Me.GroupBox7.TabIndex = 9
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Palmarés de equipos"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.chkCom)
        Me.GroupBox8.Controls.Add(Me.cbCom)
        Me.GroupBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox8.Location = New System.Drawing.Point(550, 17)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(260, 47)
        Me.GroupBox8.TabIndex = 10
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Competición"
        '
        'chkCom
        '
        Me.chkCom.AutoSize = True
        Me.chkCom.Checked = True
        Me.chkCom.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCom.Location = New System.Drawing.Point(239, 23)
        Me.chkCom.Name = "chkCom"
        Me.chkCom.Size = New System.Drawing.Size(15, 14)
        Me.chkCom.TabIndex = 3
        Me.chkCom.UseVisualStyleBackColor = True
        '
        'cbCom
        '
        Me.cbCom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCom.FormattingEnabled = True
        Me.cbCom.Location = New System.Drawing.Point(6, 18)
        Me.cbCom.MaxDropDownItems = 40
        Me.cbCom.Name = "cbCom"
        Me.cbCom.Size = New System.Drawing.Size(228, 23)
        Me.cbCom.TabIndex = 0
        '
        'btnXml
        '
        Me.btnXml.BackColor = System.Drawing.Color.Coral
        Me.btnXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml.ForeColor = System.Drawing.Color.White
        Me.btnXml.Location = New System.Drawing.Point(800, 119)
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(83, 29)
        Me.btnXml.TabIndex = 9
        Me.btnXml.Text = "XML"
        Me.btnXml.UseVisualStyleBackColor = False
        '
        'FrmPalEquipos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(910, 694)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox7)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmPalEquipos"
        Me.Text = "FrmPalEquipos"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.dgvPalEqu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbDep As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cbEqu As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lstTemp As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents cbTit As System.Windows.Forms.ComboBox
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents btnPoner As System.Windows.Forms.Button
    Friend WithEvents btnQuitar As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lstTempTitulos As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvPalEqu As System.Windows.Forms.DataGridView
    Friend WithEvents btnXml As System.Windows.Forms.Button
    Friend WithEvents chkEqu As System.Windows.Forms.CheckBox
    Friend WithEvents chkTit As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents cbCom As System.Windows.Forms.ComboBox
    Friend WithEvents chkCom As System.Windows.Forms.CheckBox
End Class

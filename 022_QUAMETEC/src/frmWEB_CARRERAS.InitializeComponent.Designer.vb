Partial Class frmWEB_CARRERAS
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWEB_CARRERAS))
        Me.dgv = New System.Windows.Forms.DataGridView()
        Me.btnPegar = New System.Windows.Forms.Button()
        Me.txtColPto = New System.Windows.Forms.TextBox()
        Me.lbPTO = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lbLOC = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ChkUsarDorsal = New System.Windows.Forms.CheckBox()
        Me.chk_Quitar = New System.Windows.Forms.CheckBox()
        Me.txtColNom = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtColRes = New System.Windows.Forms.TextBox()
        Me.txtColDor = New System.Windows.Forms.TextBox()
        Me.cbTpo = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BtnUCI = New System.Windows.Forms.Button()
        Me.btnSignoMas = New System.Windows.Forms.Button()
        Me.btnPegarEspecial = New System.Windows.Forms.Button()
        Me.btnNumerar = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dgv_AUX = New System.Windows.Forms.DataGridView()
        Me.btnGrabar = New System.Windows.Forms.Button()
        Me.btnComprobar = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txt_Jornada = New System.Windows.Forms.TextBox()
        Me.cbJor = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cbCom = New System.Windows.Forms.ComboBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.txt_idPruebaUnico = New System.Windows.Forms.TextBox()
        Me.txt_idPrueba = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbPruUnico = New System.Windows.Forms.ComboBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Button1 = New System.Windows.Forms.Button()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgv_AUX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgv
        '
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv.Location = New System.Drawing.Point(6, 38)
        Me.dgv.Name = "dgv"
        Me.dgv.Size = New System.Drawing.Size(887, 477)
        Me.dgv.TabIndex = 0
        '
        'btnPegar
        '
        Me.btnPegar.Enabled = False
        Me.btnPegar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPegar.Location = New System.Drawing.Point(418, 36)
        Me.btnPegar.Name = "btnPegar"
        Me.btnPegar.Size = New System.Drawing.Size(180, 25)
        Me.btnPegar.TabIndex = 1
        Me.btnPegar.Text = "Pegar"
        Me.btnPegar.UseVisualStyleBackColor = True
        '
        'txtColPto
        '
        Me.txtColPto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtColPto.Location = New System.Drawing.Point(9, 40)
        Me.txtColPto.Name = "txtColPto"
        Me.txtColPto.Size = New System.Drawing.Size(49, 21)
        Me.txtColPto.TabIndex = 37
        '
        'lbPTO
        '
        Me.lbPTO.AutoSize = True
        Me.lbPTO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPTO.Location = New System.Drawing.Point(10, 22)
        Me.lbPTO.Name = "lbPTO"
        Me.lbPTO.Size = New System.Drawing.Size(46, 13)
        Me.lbPTO.TabIndex = 36
        Me.lbPTO.Text = "Puesto"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(130, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 24)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "Tiempo o Difer."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbLOC
        '
        Me.lbLOC.AutoSize = True
        Me.lbLOC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLOC.Location = New System.Drawing.Point(75, 23)
        Me.lbLOC.Name = "lbLOC"
        Me.lbLOC.Size = New System.Drawing.Size(43, 13)
        Me.lbLOC.TabIndex = 33
        Me.lbLOC.Text = "Dorsal"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ChkUsarDorsal)
        Me.GroupBox1.Controls.Add(Me.chk_Quitar)
        Me.GroupBox1.Controls.Add(Me.txtColNom)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.btnPegar)
        Me.GroupBox1.Controls.Add(Me.txtColRes)
        Me.GroupBox1.Controls.Add(Me.txtColDor)
        Me.GroupBox1.Controls.Add(Me.lbLOC)
        Me.GroupBox1.Controls.Add(Me.txtColPto)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.lbPTO)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(295, 62)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(607, 70)
        Me.GroupBox1.TabIndex = 38
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Columnas"
        '
        'ChkUsarDorsal
        '
        Me.ChkUsarDorsal.AutoSize = True
        Me.ChkUsarDorsal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkUsarDorsal.Location = New System.Drawing.Point(249, 15)
        Me.ChkUsarDorsal.Name = "ChkUsarDorsal"
        Me.ChkUsarDorsal.Size = New System.Drawing.Size(178, 19)
        Me.ChkUsarDorsal.TabIndex = 43
        Me.ChkUsarDorsal.Text = "Usar Dorsal para identificar "
        Me.ChkUsarDorsal.UseVisualStyleBackColor = True
        '
        'chk_Quitar
        '
        Me.chk_Quitar.AutoSize = True
        Me.chk_Quitar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_Quitar.Location = New System.Drawing.Point(249, 42)
        Me.chk_Quitar.Name = "chk_Quitar"
        Me.chk_Quitar.Size = New System.Drawing.Size(125, 19)
        Me.chk_Quitar.TabIndex = 42
        Me.chk_Quitar.Text = "Quitar centésimas"
        Me.chk_Quitar.UseVisualStyleBackColor = True
        '
        'txtColNom
        '
        Me.txtColNom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtColNom.Location = New System.Drawing.Point(182, 40)
        Me.txtColNom.Name = "txtColNom"
        Me.txtColNom.Size = New System.Drawing.Size(49, 21)
        Me.txtColNom.TabIndex = 41
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(181, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 13)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "Nombre"
        '
        'txtColRes
        '
        Me.txtColRes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtColRes.Location = New System.Drawing.Point(128, 40)
        Me.txtColRes.Name = "txtColRes"
        Me.txtColRes.Size = New System.Drawing.Size(49, 21)
        Me.txtColRes.TabIndex = 39
        '
        'txtColDor
        '
        Me.txtColDor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtColDor.Location = New System.Drawing.Point(71, 40)
        Me.txtColDor.Name = "txtColDor"
        Me.txtColDor.Size = New System.Drawing.Size(49, 21)
        Me.txtColDor.TabIndex = 38
        '
        'cbTpo
        '
        Me.cbTpo.FormattingEnabled = True
        Me.cbTpo.Location = New System.Drawing.Point(705, 38)
        Me.cbTpo.Name = "cbTpo"
        Me.cbTpo.Size = New System.Drawing.Size(183, 21)
        Me.cbTpo.TabIndex = 40
        Me.cbTpo.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Controls.Add(Me.BtnUCI)
        Me.GroupBox2.Controls.Add(Me.btnSignoMas)
        Me.GroupBox2.Controls.Add(Me.btnPegarEspecial)
        Me.GroupBox2.Controls.Add(Me.btnNumerar)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.dgv_AUX)
        Me.GroupBox2.Controls.Add(Me.cbTpo)
        Me.GroupBox2.Controls.Add(Me.btnGrabar)
        Me.GroupBox2.Controls.Add(Me.btnComprobar)
        Me.GroupBox2.Controls.Add(Me.dgv)
        Me.GroupBox2.Location = New System.Drawing.Point(5, 134)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(897, 555)
        Me.GroupBox2.TabIndex = 39
        Me.GroupBox2.TabStop = False
        '
        'BtnUCI
        '
        Me.BtnUCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnUCI.ForeColor = System.Drawing.Color.Black
        Me.BtnUCI.Location = New System.Drawing.Point(376, 13)
        Me.BtnUCI.Name = "BtnUCI"
        Me.BtnUCI.Size = New System.Drawing.Size(250, 19)
        Me.BtnUCI.TabIndex = 51
        Me.BtnUCI.Text = "Cargar archivo CSV obtenido de páginas UCI"
        Me.BtnUCI.UseVisualStyleBackColor = True
        '
        'btnSignoMas
        '
        Me.btnSignoMas.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSignoMas.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnSignoMas.Location = New System.Drawing.Point(163, 13)
        Me.btnSignoMas.Name = "btnSignoMas"
        Me.btnSignoMas.Size = New System.Drawing.Size(204, 19)
        Me.btnSignoMas.TabIndex = 50
        Me.btnSignoMas.Text = "PONER + A PARTIR DEL 2º PUESTO"
        Me.btnSignoMas.UseVisualStyleBackColor = True
        '
        'btnPegarEspecial
        '
        Me.btnPegarEspecial.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPegarEspecial.ForeColor = System.Drawing.Color.Maroon
        Me.btnPegarEspecial.Location = New System.Drawing.Point(771, 13)
        Me.btnPegarEspecial.Name = "btnPegarEspecial"
        Me.btnPegarEspecial.Size = New System.Drawing.Size(120, 19)
        Me.btnPegarEspecial.TabIndex = 49
        Me.btnPegarEspecial.Text = "PEGADO ESPECIAL"
        Me.btnPegarEspecial.UseVisualStyleBackColor = True
        '
        'btnNumerar
        '
        Me.btnNumerar.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNumerar.Location = New System.Drawing.Point(13, 13)
        Me.btnNumerar.Name = "btnNumerar"
        Me.btnNumerar.Size = New System.Drawing.Size(144, 19)
        Me.btnNumerar.TabIndex = 48
        Me.btnNumerar.Text = "RENUMERAR PUESTOS"
        Me.btnNumerar.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(10, 524)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(258, 15)
        Me.Label3.TabIndex = 47
        Me.Label3.Text = "Para eliminar una fila utilizar el botón derecho"
        '
        'dgv_AUX
        '
        Me.dgv_AUX.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv_AUX.Location = New System.Drawing.Point(7, 119)
        Me.dgv_AUX.Name = "dgv_AUX"
        Me.dgv_AUX.Size = New System.Drawing.Size(383, 386)
        Me.dgv_AUX.TabIndex = 46
        Me.dgv_AUX.Visible = False
        '
        'btnGrabar
        '
        Me.btnGrabar.Enabled = False
        Me.btnGrabar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGrabar.Image = CType(resources.GetObject("btnGrabar.Image"), System.Drawing.Image)
        Me.btnGrabar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGrabar.Location = New System.Drawing.Point(705, 521)
        Me.btnGrabar.Name = "btnGrabar"
        Me.btnGrabar.Size = New System.Drawing.Size(188, 28)
        Me.btnGrabar.TabIndex = 40
        Me.btnGrabar.Text = "Grabar Resultados"
        Me.btnGrabar.UseVisualStyleBackColor = True
        '
        'btnComprobar
        '
        Me.btnComprobar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnComprobar.Image = CType(resources.GetObject("btnComprobar.Image"), System.Drawing.Image)
        Me.btnComprobar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnComprobar.Location = New System.Drawing.Point(383, 521)
        Me.btnComprobar.Name = "btnComprobar"
        Me.btnComprobar.Size = New System.Drawing.Size(188, 28)
        Me.btnComprobar.TabIndex = 45
        Me.btnComprobar.Text = "Comprobar Datos"
        Me.btnComprobar.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txt_Jornada)
        Me.GroupBox4.Controls.Add(Me.cbJor)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(365, 7)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(528, 47)
        Me.GroupBox4.TabIndex = 40
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Etapa"
        '
        'txt_Jornada
        '
        Me.txt_Jornada.Enabled = False
        Me.txt_Jornada.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Jornada.Location = New System.Drawing.Point(462, 19)
        Me.txt_Jornada.Name = "txt_Jornada"
        Me.txt_Jornada.Size = New System.Drawing.Size(52, 21)
        Me.txt_Jornada.TabIndex = 17
        Me.txt_Jornada.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cbJor
        '
        Me.cbJor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbJor.FormattingEnabled = True
        Me.cbJor.Location = New System.Drawing.Point(6, 17)
        Me.cbJor.Name = "cbJor"
        Me.cbJor.Size = New System.Drawing.Size(450, 23)
        Me.cbJor.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cbCom)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(5, 7)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(354, 47)
        Me.GroupBox3.TabIndex = 41
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Competición"
        '
        'cbCom
        '
        Me.cbCom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCom.FormattingEnabled = True
        Me.cbCom.Location = New System.Drawing.Point(11, 17)
        Me.cbCom.Name = "cbCom"
        Me.cbCom.Size = New System.Drawing.Size(337, 23)
        Me.cbCom.TabIndex = 0
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.txt_idPruebaUnico)
        Me.GroupBox5.Controls.Add(Me.txt_idPrueba)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Controls.Add(Me.cbPruUnico)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(7, 62)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(280, 68)
        Me.GroupBox5.TabIndex = 42
        Me.GroupBox5.TabStop = False
        '
        'txt_idPruebaUnico
        '
        Me.txt_idPruebaUnico.Enabled = False
        Me.txt_idPruebaUnico.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idPruebaUnico.Location = New System.Drawing.Point(214, 9)
        Me.txt_idPruebaUnico.Name = "txt_idPruebaUnico"
        Me.txt_idPruebaUnico.Size = New System.Drawing.Size(52, 21)
        Me.txt_idPruebaUnico.TabIndex = 39
        Me.txt_idPruebaUnico.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_idPrueba
        '
        Me.txt_idPrueba.Enabled = False
        Me.txt_idPrueba.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idPrueba.Location = New System.Drawing.Point(156, 9)
        Me.txt_idPrueba.Name = "txt_idPrueba"
        Me.txt_idPrueba.Size = New System.Drawing.Size(52, 21)
        Me.txt_idPrueba.TabIndex = 38
        Me.txt_idPrueba.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(7, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 15)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "Prueba"
        '
        'cbPruUnico
        '
        Me.cbPruUnico.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPruUnico.FormattingEnabled = True
        Me.cbPruUnico.Location = New System.Drawing.Point(9, 33)
        Me.cbPruUnico.Name = "cbPruUnico"
        Me.cbPruUnico.Size = New System.Drawing.Size(257, 23)
        Me.cbPruUnico.TabIndex = 0
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(632, 13)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(133, 19)
        Me.Button1.TabIndex = 52
        Me.Button1.Text = "www.giroditalia.it"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'frmWEB_CARRERAS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(910, 695)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmWEB_CARRERAS"
        Me.Text = "TOUR"
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.dgv_AUX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmWelrodorLio2015_Medallero
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWelrodorLio2015_Medallero))
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.dgvCLF_GEN = New System.Windows.Forms.DataGridView()
        Me.ToolStripGRA = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.txt_idCompeElvitra = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.cbEtapa = New System.Windows.Forms.ToolStripComboBox()
        Me.btn_Cargar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Generar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChkActPlantilla = New System.Windows.Forms.CheckBox()
        Me.GroupBox4.SuspendLayout()
        CType(Me.dgvCLF_GEN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripGRA.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.dgvCLF_GEN)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(26, 42)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(416, 672)
        Me.GroupBox4.TabIndex = 54
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Medallero"
        '
        'dgvCLF_GEN
        '
        Me.dgvCLF_GEN.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLF_GEN.Location = New System.Drawing.Point(6, 19)
        Me.dgvCLF_GEN.Name = "dgvCLF_GEN"
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCLF_GEN.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvCLF_GEN.Size = New System.Drawing.Size(404, 639)
        Me.dgvCLF_GEN.TabIndex = 0
        '
        'ToolStripGRA
        '
        Me.ToolStripGRA.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2, Me.txt_idCompeElvitra, Me.ToolStripSeparator6, Me.ToolStripLabel1, Me.cbEtapa, Me.btn_Cargar, Me.ToolStripSeparator2, Me.btn_Generar, Me.ToolStripSeparator3})
        Me.ToolStripGRA.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripGRA.Name = "ToolStripGRA"
        Me.ToolStripGRA.Size = New System.Drawing.Size(959, 39)
        Me.ToolStripGRA.TabIndex = 55
        Me.ToolStripGRA.Text = "ToolStrip1"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel2.ForeColor = System.Drawing.Color.Gray
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(86, 36)
        Me.ToolStripLabel2.Text = "Competición"
        '
        'txt_idCompeElvitra
        '
        Me.txt_idCompeElvitra.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idCompeElvitra.ForeColor = System.Drawing.Color.Gray
        Me.txt_idCompeElvitra.Name = "txt_idCompeElvitra"
        Me.txt_idCompeElvitra.Size = New System.Drawing.Size(60, 39)
        Me.txt_idCompeElvitra.Text = "11027"
        Me.txt_idCompeElvitra.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.ForeColor = System.Drawing.Color.Gray
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(42, 36)
        Me.ToolStripLabel1.Text = "Etapa"
        Me.ToolStripLabel1.Visible = False
        '
        'cbEtapa
        '
        Me.cbEtapa.AutoSize = False
        Me.cbEtapa.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEtapa.ForeColor = System.Drawing.Color.Gray
        Me.cbEtapa.Name = "cbEtapa"
        Me.cbEtapa.Size = New System.Drawing.Size(150, 25)
        Me.cbEtapa.Visible = False
        '
        'btn_Cargar
        '
        Me.btn_Cargar.AutoSize = False
        Me.btn_Cargar.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Cargar.ForeColor = System.Drawing.Color.Blue
        Me.btn_Cargar.Image = CType(resources.GetObject("btn_Cargar.Image"), System.Drawing.Image)
        Me.btn_Cargar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Cargar.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_Cargar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Cargar.Name = "btn_Cargar"
        Me.btn_Cargar.Size = New System.Drawing.Size(170, 36)
        Me.btn_Cargar.Text = "Cargar Datos"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'btn_Generar
        '
        Me.btn_Generar.AutoSize = False
        Me.btn_Generar.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Generar.ForeColor = System.Drawing.Color.Blue
        Me.btn_Generar.Image = CType(resources.GetObject("btn_Generar.Image"), System.Drawing.Image)
        Me.btn_Generar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Generar.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_Generar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Generar.Name = "btn_Generar"
        Me.btn_Generar.Size = New System.Drawing.Size(170, 36)
        Me.btn_Generar.Text = "Generar Gráfico"
        Me.btn_Generar.ToolTipText = "1ª, 2ª y 2ª B. GOLEADORES, QUINIELA, RECORDS Y ESTADÍSTICAS"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'ChkActPlantilla
        '
        Me.ChkActPlantilla.AutoSize = True
        Me.ChkActPlantilla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkActPlantilla.Location = New System.Drawing.Point(746, 12)
        Me.ChkActPlantilla.Name = "ChkActPlantilla"
        Me.ChkActPlantilla.Size = New System.Drawing.Size(203, 17)
        Me.ChkActPlantilla.TabIndex = 108
        Me.ChkActPlantilla.Text = "Actualizar plantillas de gráficos"
        Me.ChkActPlantilla.UseVisualStyleBackColor = True
        '
        'frmWelrodorLio2015_Medallero
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(959, 726)
        Me.Controls.Add(Me.ChkActPlantilla)
        Me.Controls.Add(Me.ToolStripGRA)
        Me.Controls.Add(Me.GroupBox4)
        Me.Name = "frmWelrodorLio2015_Medallero"
        Me.Text = "frmWelrodorLio2015_Medallero"
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.dgvCLF_GEN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripGRA.ResumeLayout(False)
        Me.ToolStripGRA.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvCLF_GEN As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripGRA As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cbEtapa As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents btn_Cargar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_Generar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txt_idCompeElvitra As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ChkActPlantilla As System.Windows.Forms.CheckBox
End Class

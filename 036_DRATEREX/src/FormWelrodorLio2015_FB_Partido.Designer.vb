<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormWelrodorLio2015_FB_Partido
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormWelrodorLio2015_FB_Partido))
        Me.ToolStripGRA = New System.Windows.Forms.ToolStrip()
        Me.lbl_idCompe = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CbCom = New System.Windows.Forms.ToolStripComboBox()
        Me.TxtIdCompe = New System.Windows.Forms.ToolStripTextBox()
        Me.TxtIdSeason = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Cargar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Generar_Grafico = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.BtnJug = New System.Windows.Forms.Button()
        Me.cbPartidos = New System.Windows.Forms.ComboBox()
        Me.txt_ResP = New System.Windows.Forms.TextBox()
        Me.txt_idPartido = New System.Windows.Forms.TextBox()
        Me.txt_idVis = New System.Windows.Forms.TextBox()
        Me.txt_idLoc = New System.Windows.Forms.TextBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnJugSel = New System.Windows.Forms.Button()
        Me.LstJugadoresSel = New System.Windows.Forms.ListBox()
        Me.LstJugadores2 = New System.Windows.Forms.ListBox()
        Me.LstJugadores1 = New System.Windows.Forms.ListBox()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.DgvJug = New System.Windows.Forms.DataGridView()
        Me.DgvEq = New System.Windows.Forms.DataGridView()
        Me.ChkActPlantilla = New System.Windows.Forms.CheckBox()
        Me.ToolStripGRA.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame4.SuspendLayout()
        CType(Me.DgvJug, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DgvEq, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripGRA
        '
        Me.ToolStripGRA.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lbl_idCompe, Me.ToolStripSeparator1, Me.CbCom, Me.TxtIdCompe, Me.TxtIdSeason, Me.ToolStripSeparator6, Me.btn_Cargar, Me.ToolStripSeparator2, Me.btn_Generar_Grafico, Me.ToolStripSeparator3, Me.ToolStripSeparator4})
        Me.ToolStripGRA.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripGRA.Name = "ToolStripGRA"
        Me.ToolStripGRA.Size = New System.Drawing.Size(949, 39)
        Me.ToolStripGRA.TabIndex = 1
        Me.ToolStripGRA.Text = "ToolStrip1"
        '
        'lbl_idCompe
        '
        Me.lbl_idCompe.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_idCompe.ForeColor = System.Drawing.Color.Gray
        Me.lbl_idCompe.Name = "lbl_idCompe"
        Me.lbl_idCompe.Size = New System.Drawing.Size(108, 36)
        Me.lbl_idCompe.Text = "Competición"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'CbCom
        '
        Me.CbCom.Name = "CbCom"
        Me.CbCom.Size = New System.Drawing.Size(180, 39)
        '
        'TxtIdCompe
        '
        Me.TxtIdCompe.Name = "TxtIdCompe"
        Me.TxtIdCompe.Size = New System.Drawing.Size(80, 39)
        '
        'TxtIdSeason
        '
        Me.TxtIdSeason.Name = "TxtIdSeason"
        Me.TxtIdSeason.Size = New System.Drawing.Size(80, 39)
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 39)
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
        Me.btn_Cargar.Size = New System.Drawing.Size(250, 36)
        Me.btn_Cargar.Text = "Cargar Partidos"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'btn_Generar_Grafico
        '
        Me.btn_Generar_Grafico.AutoSize = False
        Me.btn_Generar_Grafico.Enabled = False
        Me.btn_Generar_Grafico.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Generar_Grafico.ForeColor = System.Drawing.Color.Blue
        Me.btn_Generar_Grafico.Image = CType(resources.GetObject("btn_Generar_Grafico.Image"), System.Drawing.Image)
        Me.btn_Generar_Grafico.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Generar_Grafico.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_Generar_Grafico.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Generar_Grafico.Name = "btn_Generar_Grafico"
        Me.btn_Generar_Grafico.Size = New System.Drawing.Size(170, 36)
        Me.btn_Generar_Grafico.Text = "Generar Gráfico"
        Me.btn_Generar_Grafico.ToolTipText = "Generar gráfico de partido"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.ChkActPlantilla)
        Me.Frame1.Controls.Add(Me.BtnJug)
        Me.Frame1.Controls.Add(Me.cbPartidos)
        Me.Frame1.Controls.Add(Me.txt_ResP)
        Me.Frame1.Controls.Add(Me.txt_idPartido)
        Me.Frame1.Controls.Add(Me.txt_idVis)
        Me.Frame1.Controls.Add(Me.txt_idLoc)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.Location = New System.Drawing.Point(0, 42)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(949, 71)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Partidos"
        '
        'BtnJug
        '
        Me.BtnJug.Location = New System.Drawing.Point(388, 15)
        Me.BtnJug.Name = "BtnJug"
        Me.BtnJug.Size = New System.Drawing.Size(195, 31)
        Me.BtnJug.TabIndex = 89
        Me.BtnJug.Text = "Cargar Jugadorers"
        Me.BtnJug.UseVisualStyleBackColor = True
        '
        'cbPartidos
        '
        Me.cbPartidos.FormattingEnabled = True
        Me.cbPartidos.Location = New System.Drawing.Point(6, 20)
        Me.cbPartidos.Name = "cbPartidos"
        Me.cbPartidos.Size = New System.Drawing.Size(266, 23)
        Me.cbPartidos.TabIndex = 88
        '
        'txt_ResP
        '
        Me.txt_ResP.Location = New System.Drawing.Point(589, 44)
        Me.txt_ResP.Name = "txt_ResP"
        Me.txt_ResP.Size = New System.Drawing.Size(60, 21)
        Me.txt_ResP.TabIndex = 87
        Me.txt_ResP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_ResP.Visible = False
        '
        'txt_idPartido
        '
        Me.txt_idPartido.Location = New System.Drawing.Point(311, 22)
        Me.txt_idPartido.Name = "txt_idPartido"
        Me.txt_idPartido.Size = New System.Drawing.Size(60, 21)
        Me.txt_idPartido.TabIndex = 85
        Me.txt_idPartido.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_idPartido.Visible = False
        '
        'txt_idVis
        '
        Me.txt_idVis.Location = New System.Drawing.Point(677, 45)
        Me.txt_idVis.Name = "txt_idVis"
        Me.txt_idVis.Size = New System.Drawing.Size(35, 21)
        Me.txt_idVis.TabIndex = 72
        Me.txt_idVis.Visible = False
        '
        'txt_idLoc
        '
        Me.txt_idLoc.Location = New System.Drawing.Point(718, 44)
        Me.txt_idLoc.Name = "txt_idLoc"
        Me.txt_idLoc.Size = New System.Drawing.Size(35, 21)
        Me.txt_idLoc.TabIndex = 73
        Me.txt_idLoc.Visible = False
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.BtnCancel)
        Me.Frame3.Controls.Add(Me.BtnJugSel)
        Me.Frame3.Controls.Add(Me.LstJugadoresSel)
        Me.Frame3.Controls.Add(Me.LstJugadores2)
        Me.Frame3.Controls.Add(Me.LstJugadores1)
        Me.Frame3.Location = New System.Drawing.Point(6, 119)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(931, 263)
        Me.Frame3.TabIndex = 3
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Seleccionar Jugadores a incluir en el gráfico (Max. 4) y por el orden adecuado"
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(6, 215)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(182, 30)
        Me.BtnCancel.TabIndex = 4
        Me.BtnCancel.Text = "Cancelar"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnJugSel
        '
        Me.BtnJugSel.Location = New System.Drawing.Point(459, 211)
        Me.BtnJugSel.Name = "BtnJugSel"
        Me.BtnJugSel.Size = New System.Drawing.Size(344, 38)
        Me.BtnJugSel.TabIndex = 3
        Me.BtnJugSel.Text = "Cargar datos jugadores seleccionados"
        Me.BtnJugSel.UseVisualStyleBackColor = True
        '
        'LstJugadoresSel
        '
        Me.LstJugadoresSel.FormattingEnabled = True
        Me.LstJugadoresSel.Location = New System.Drawing.Point(382, 19)
        Me.LstJugadoresSel.Name = "LstJugadoresSel"
        Me.LstJugadoresSel.Size = New System.Drawing.Size(167, 186)
        Me.LstJugadoresSel.TabIndex = 2
        '
        'LstJugadores2
        '
        Me.LstJugadores2.FormattingEnabled = True
        Me.LstJugadores2.Location = New System.Drawing.Point(758, 19)
        Me.LstJugadores2.Name = "LstJugadores2"
        Me.LstJugadores2.Size = New System.Drawing.Size(167, 186)
        Me.LstJugadores2.TabIndex = 1
        '
        'LstJugadores1
        '
        Me.LstJugadores1.FormattingEnabled = True
        Me.LstJugadores1.Location = New System.Drawing.Point(6, 19)
        Me.LstJugadores1.Name = "LstJugadores1"
        Me.LstJugadores1.Size = New System.Drawing.Size(167, 186)
        Me.LstJugadores1.TabIndex = 0
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.DgvJug)
        Me.Frame4.Controls.Add(Me.DgvEq)
        Me.Frame4.Location = New System.Drawing.Point(6, 388)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(931, 356)
        Me.Frame4.TabIndex = 4
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Datos del Gráfico"
        '
        'DgvJug
        '
        Me.DgvJug.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvJug.Location = New System.Drawing.Point(331, 19)
        Me.DgvJug.Name = "DgvJug"
        Me.DgvJug.Size = New System.Drawing.Size(585, 296)
        Me.DgvJug.TabIndex = 1
        '
        'DgvEq
        '
        Me.DgvEq.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvEq.Location = New System.Drawing.Point(6, 19)
        Me.DgvEq.Name = "DgvEq"
        Me.DgvEq.Size = New System.Drawing.Size(260, 295)
        Me.DgvEq.TabIndex = 0
        '
        'ChkActPlantilla
        '
        Me.ChkActPlantilla.AutoSize = True
        Me.ChkActPlantilla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkActPlantilla.Location = New System.Drawing.Point(734, 15)
        Me.ChkActPlantilla.Name = "ChkActPlantilla"
        Me.ChkActPlantilla.Size = New System.Drawing.Size(203, 17)
        Me.ChkActPlantilla.TabIndex = 108
        Me.ChkActPlantilla.Text = "Actualizar plantillas de gráficos"
        Me.ChkActPlantilla.UseVisualStyleBackColor = True
        '
        'FormWelrodorLio2015_FB_Partido
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(949, 756)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.ToolStripGRA)
        Me.Name = "FormWelrodorLio2015_FB_Partido"
        Me.Text = "FormWelrodorLio2015_FB_Partido"
        Me.ToolStripGRA.ResumeLayout(False)
        Me.ToolStripGRA.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        CType(Me.DgvJug, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DgvEq, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStripGRA As System.Windows.Forms.ToolStrip
    Friend WithEvents lbl_idCompe As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CbCom As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_Cargar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn_Generar_Grafico As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TxtIdCompe As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents TxtIdSeason As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_ResP As System.Windows.Forms.TextBox
    Friend WithEvents txt_idPartido As System.Windows.Forms.TextBox
    Friend WithEvents txt_idVis As System.Windows.Forms.TextBox
    Friend WithEvents txt_idLoc As System.Windows.Forms.TextBox
    Friend WithEvents cbPartidos As System.Windows.Forms.ComboBox
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents LstJugadores1 As System.Windows.Forms.ListBox
    Friend WithEvents BtnJug As System.Windows.Forms.Button
    Friend WithEvents BtnJugSel As System.Windows.Forms.Button
    Friend WithEvents LstJugadoresSel As System.Windows.Forms.ListBox
    Friend WithEvents LstJugadores2 As System.Windows.Forms.ListBox
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents DgvJug As System.Windows.Forms.DataGridView
    Friend WithEvents DgvEq As System.Windows.Forms.DataGridView
    Friend WithEvents ChkActPlantilla As System.Windows.Forms.CheckBox
End Class

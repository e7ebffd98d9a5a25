<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMenu
#Region "Código generado por el Diseñador de Windows Forms "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()
    End Sub
    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents LstIdiomas As System.Windows.Forms.ListBox
    Public WithEvents LabelDeporte As System.Windows.Forms.Label
    Public WithEvents _Bandera_0 As System.Windows.Forms.PictureBox
    Public WithEvents _Bandera_1 As System.Windows.Forms.PictureBox
    Public WithEvents _Bandera_2 As System.Windows.Forms.PictureBox
    Public WithEvents _Bandera_3 As System.Windows.Forms.PictureBox
    Public WithEvents _Bandera_4 As System.Windows.Forms.PictureBox
    Public WithEvents _Bandera_5 As System.Windows.Forms.PictureBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents LabelTitle As System.Windows.Forms.Label
    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMenu))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.LstIdiomas = New System.Windows.Forms.ListBox()
        Me.LabelDeporte = New System.Windows.Forms.Label()
        Me._Bandera_0 = New System.Windows.Forms.PictureBox()
        Me._Bandera_1 = New System.Windows.Forms.PictureBox()
        Me._Bandera_2 = New System.Windows.Forms.PictureBox()
        Me._Bandera_3 = New System.Windows.Forms.PictureBox()
        Me._Bandera_4 = New System.Windows.Forms.PictureBox()
        Me._Bandera_5 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelTitle = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LabelTitulo = New System.Windows.Forms.Label()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdSelCompe = New System.Windows.Forms.Button()
        Me.CmdSelDisco = New System.Windows.Forms.Button()
        Me.BtnPruebas = New System.Windows.Forms.Button()
        CType(Me._Bandera_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Bandera_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Bandera_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Bandera_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Bandera_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Bandera_5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LstIdiomas
        '
        Me.LstIdiomas.BackColor = System.Drawing.Color.White
        Me.LstIdiomas.Cursor = System.Windows.Forms.Cursors.Default
        Me.LstIdiomas.ForeColor = System.Drawing.Color.Black
        Me.LstIdiomas.Location = New System.Drawing.Point(16, 206)
        Me.LstIdiomas.Name = "LstIdiomas"
        Me.LstIdiomas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LstIdiomas.Size = New System.Drawing.Size(99, 134)
        Me.LstIdiomas.TabIndex = 3
        Me.LstIdiomas.Visible = False
        '
        'LabelDeporte
        '
        Me.LabelDeporte.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDeporte.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelDeporte.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDeporte.ForeColor = System.Drawing.Color.Red
        Me.LabelDeporte.Location = New System.Drawing.Point(233, 112)
        Me.LabelDeporte.Name = "LabelDeporte"
        Me.LabelDeporte.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelDeporte.Size = New System.Drawing.Size(413, 33)
        Me.LabelDeporte.TabIndex = 9
        Me.LabelDeporte.Text = "Label2"
        Me.LabelDeporte.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_Bandera_0
        '
        Me._Bandera_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Bandera_0.Image = CType(resources.GetObject("_Bandera_0.Image"), System.Drawing.Image)
        Me._Bandera_0.Location = New System.Drawing.Point(18, 162)
        Me._Bandera_0.Name = "_Bandera_0"
        Me._Bandera_0.Size = New System.Drawing.Size(30, 19)
        Me._Bandera_0.TabIndex = 10
        Me._Bandera_0.TabStop = False
        '
        '_Bandera_1
        '
        Me._Bandera_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Bandera_1.Image = CType(resources.GetObject("_Bandera_1.Image"), System.Drawing.Image)
        Me._Bandera_1.Location = New System.Drawing.Point(50, 162)
        Me._Bandera_1.Name = "_Bandera_1"
        Me._Bandera_1.Size = New System.Drawing.Size(30, 19)
        Me._Bandera_1.TabIndex = 11
        Me._Bandera_1.TabStop = False
        '
        '_Bandera_2
        '
        Me._Bandera_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Bandera_2.Image = CType(resources.GetObject("_Bandera_2.Image"), System.Drawing.Image)
        Me._Bandera_2.Location = New System.Drawing.Point(18, 182)
        Me._Bandera_2.Name = "_Bandera_2"
        Me._Bandera_2.Size = New System.Drawing.Size(30, 19)
        Me._Bandera_2.TabIndex = 12
        Me._Bandera_2.TabStop = False
        '
        '_Bandera_3
        '
        Me._Bandera_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._Bandera_3.Image = CType(resources.GetObject("_Bandera_3.Image"), System.Drawing.Image)
        Me._Bandera_3.Location = New System.Drawing.Point(50, 182)
        Me._Bandera_3.Name = "_Bandera_3"
        Me._Bandera_3.Size = New System.Drawing.Size(30, 19)
        Me._Bandera_3.TabIndex = 13
        Me._Bandera_3.TabStop = False
        '
        '_Bandera_4
        '
        Me._Bandera_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._Bandera_4.Image = CType(resources.GetObject("_Bandera_4.Image"), System.Drawing.Image)
        Me._Bandera_4.Location = New System.Drawing.Point(82, 162)
        Me._Bandera_4.Name = "_Bandera_4"
        Me._Bandera_4.Size = New System.Drawing.Size(30, 19)
        Me._Bandera_4.TabIndex = 14
        Me._Bandera_4.TabStop = False
        '
        '_Bandera_5
        '
        Me._Bandera_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._Bandera_5.Image = CType(resources.GetObject("_Bandera_5.Image"), System.Drawing.Image)
        Me._Bandera_5.Location = New System.Drawing.Point(82, 182)
        Me._Bandera_5.Name = "_Bandera_5"
        Me._Bandera_5.Size = New System.Drawing.Size(30, 19)
        Me._Bandera_5.TabIndex = 15
        Me._Bandera_5.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label1.Location = New System.Drawing.Point(614, 520)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(151, 17)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Versión 3.2.1 2023-09-29"
        '
        'LabelTitle
        '
        Me.LabelTitle.AutoSize = True
        Me.LabelTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelTitle.Font = New System.Drawing.Font("Times New Roman", 26.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelTitle.Location = New System.Drawing.Point(256, 168)
        Me.LabelTitle.Name = "LabelTitle"
        Me.LabelTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelTitle.Size = New System.Drawing.Size(361, 41)
        Me.LabelTitle.TabIndex = 1
        Me.LabelTitle.Text = "Seleccione competición"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label2.Location = New System.Drawing.Point(205, 459)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Label2"
        Me.Label2.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label3.Location = New System.Drawing.Point(570, 459)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Label3"
        Me.Label3.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(12, 520)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Label4"
        '
        'LabelTitulo
        '
        Me.LabelTitulo.AutoSize = True
        Me.LabelTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTitulo.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.LabelTitulo.Location = New System.Drawing.Point(218, 16)
        Me.LabelTitulo.Name = "LabelTitulo"
        Me.LabelTitulo.Size = New System.Drawing.Size(279, 37)
        Me.LabelTitulo.TabIndex = 21
        Me.LabelTitulo.Text = "Gs Otros deportes"
        '
        'CmdExit
        '
        Me.CmdExit.BackColor = System.Drawing.Color.Gainsboro
        Me.CmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdExit.Location = New System.Drawing.Point(315, 481)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(139, 32)
        Me.CmdExit.TabIndex = 22
        Me.CmdExit.Text = "Salir"
        Me.CmdExit.UseVisualStyleBackColor = False
        '
        'CmdSelCompe
        '
        Me.CmdSelCompe.BackColor = System.Drawing.Color.Gainsboro
        Me.CmdSelCompe.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSelCompe.Location = New System.Drawing.Point(256, 238)
        Me.CmdSelCompe.Name = "CmdSelCompe"
        Me.CmdSelCompe.Size = New System.Drawing.Size(353, 38)
        Me.CmdSelCompe.TabIndex = 23
        Me.CmdSelCompe.Text = "Seleccionar Competicion"
        Me.CmdSelCompe.UseVisualStyleBackColor = False
        '
        'CmdSelDisco
        '
        Me.CmdSelDisco.BackColor = System.Drawing.Color.Gainsboro
        Me.CmdSelDisco.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSelDisco.Location = New System.Drawing.Point(256, 302)
        Me.CmdSelDisco.Name = "CmdSelDisco"
        Me.CmdSelDisco.Size = New System.Drawing.Size(353, 38)
        Me.CmdSelDisco.TabIndex = 24
        Me.CmdSelDisco.Text = "Disco de trabajo"
        Me.CmdSelDisco.UseVisualStyleBackColor = False
        Me.CmdSelDisco.Visible = False
        '
        'BtnPruebas
        '
        Me.BtnPruebas.BackColor = System.Drawing.Color.Gainsboro
        Me.BtnPruebas.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BtnPruebas.Location = New System.Drawing.Point(16, 426)
        Me.BtnPruebas.Name = "BtnPruebas"
        Me.BtnPruebas.Size = New System.Drawing.Size(145, 33)
        Me.BtnPruebas.TabIndex = 25
        Me.BtnPruebas.Text = "Entorno de pruebas"
        Me.BtnPruebas.UseVisualStyleBackColor = False
        '
        'FrmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(792, 542)
        Me.Controls.Add(Me.BtnPruebas)
        Me.Controls.Add(Me.CmdSelDisco)
        Me.Controls.Add(Me.CmdSelCompe)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.LabelTitulo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LstIdiomas)
        Me.Controls.Add(Me.LabelDeporte)
        Me.Controls.Add(Me._Bandera_0)
        Me.Controls.Add(Me._Bandera_1)
        Me.Controls.Add(Me._Bandera_2)
        Me.Controls.Add(Me._Bandera_3)
        Me.Controls.Add(Me._Bandera_4)
        Me.Controls.Add(Me._Bandera_5)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LabelTitle)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMenu"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "EC"
        CType(Me._Bandera_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Bandera_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Bandera_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Bandera_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Bandera_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Bandera_5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LabelTitulo As System.Windows.Forms.Label
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents CmdSelCompe As System.Windows.Forms.Button
    Friend WithEvents CmdSelDisco As System.Windows.Forms.Button
    Friend WithEvents BtnPruebas As System.Windows.Forms.Button
#End Region
End Class

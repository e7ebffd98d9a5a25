<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMenu
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents LstIdiomas As System.Windows.Forms.ListBox
    Public WithEvents _Bandera_5 As System.Windows.Forms.PictureBox
    Public WithEvents _Bandera_4 As System.Windows.Forms.PictureBox
    Public WithEvents _Bandera_3 As System.Windows.Forms.PictureBox
    Public WithEvents _Bandera_2 As System.Windows.Forms.PictureBox
    Public WithEvents _Bandera_1 As System.Windows.Forms.PictureBox
    Public WithEvents _Bandera_0 As System.Windows.Forms.PictureBox
    Public WithEvents Frame1 As System.Windows.Forms.Panel
    Public WithEvents LstDeportes As System.Windows.Forms.ListBox
    Public WithEvents LabelDeporte As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents LabelTitle As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnPruebas As System.Windows.Forms.Button
    Friend WithEvents BtnDep As System.Windows.Forms.Button
    Friend WithEvents BtnDisco As System.Windows.Forms.Button
    Friend WithEvents Btn_Compe As System.Windows.Forms.Button
    Friend WithEvents BtnSalir As Button
    Public WithEvents Lb_Titulo As Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMenu))
        Me.Frame1 = New System.Windows.Forms.Panel()
        Me.LstIdiomas = New System.Windows.Forms.ListBox()
        Me._Bandera_5 = New System.Windows.Forms.PictureBox()
        Me._Bandera_4 = New System.Windows.Forms.PictureBox()
        Me._Bandera_3 = New System.Windows.Forms.PictureBox()
        Me._Bandera_2 = New System.Windows.Forms.PictureBox()
        Me._Bandera_1 = New System.Windows.Forms.PictureBox()
        Me._Bandera_0 = New System.Windows.Forms.PictureBox()
        Me.LstDeportes = New System.Windows.Forms.ListBox()
        Me.LabelDeporte = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelTitle = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnPruebas = New System.Windows.Forms.Button()
        Me.BtnDep = New System.Windows.Forms.Button()
        Me.BtnDisco = New System.Windows.Forms.Button()
        Me.Btn_Compe = New System.Windows.Forms.Button()
        Me.BtnSalir = New System.Windows.Forms.Button()
        Me.Lb_Titulo = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        CType(Me._Bandera_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Bandera_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Bandera_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Bandera_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Bandera_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Bandera_0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Frame1.Controls.Add(Me.LstIdiomas)
        Me.Frame1.Controls.Add(Me._Bandera_5)
        Me.Frame1.Controls.Add(Me._Bandera_4)
        Me.Frame1.Controls.Add(Me._Bandera_3)
        Me.Frame1.Controls.Add(Me._Bandera_2)
        Me.Frame1.Controls.Add(Me._Bandera_1)
        Me.Frame1.Controls.Add(Me._Bandera_0)
        Me.Frame1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frame1.ForeColor = System.Drawing.Color.White
        Me.Frame1.Location = New System.Drawing.Point(16, 304)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(129, 209)
        Me.Frame1.TabIndex = 11
        '
        'LstIdiomas
        '
        Me.LstIdiomas.BackColor = System.Drawing.SystemColors.Window
        Me.LstIdiomas.Cursor = System.Windows.Forms.Cursors.Default
        Me.LstIdiomas.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LstIdiomas.Location = New System.Drawing.Point(8, 64)
        Me.LstIdiomas.Name = "LstIdiomas"
        Me.LstIdiomas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LstIdiomas.Size = New System.Drawing.Size(107, 134)
        Me.LstIdiomas.TabIndex = 12
        Me.LstIdiomas.Visible = False
        '
        '_Bandera_5
        '
        Me._Bandera_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._Bandera_5.Image = CType(resources.GetObject("_Bandera_5.Image"), System.Drawing.Image)
        Me._Bandera_5.Location = New System.Drawing.Point(80, 36)
        Me._Bandera_5.Name = "_Bandera_5"
        Me._Bandera_5.Size = New System.Drawing.Size(30, 19)
        Me._Bandera_5.TabIndex = 13
        Me._Bandera_5.TabStop = False
        '
        '_Bandera_4
        '
        Me._Bandera_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._Bandera_4.Image = CType(resources.GetObject("_Bandera_4.Image"), System.Drawing.Image)
        Me._Bandera_4.Location = New System.Drawing.Point(80, 16)
        Me._Bandera_4.Name = "_Bandera_4"
        Me._Bandera_4.Size = New System.Drawing.Size(30, 19)
        Me._Bandera_4.TabIndex = 14
        Me._Bandera_4.TabStop = False
        '
        '_Bandera_3
        '
        Me._Bandera_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._Bandera_3.Image = CType(resources.GetObject("_Bandera_3.Image"), System.Drawing.Image)
        Me._Bandera_3.Location = New System.Drawing.Point(48, 36)
        Me._Bandera_3.Name = "_Bandera_3"
        Me._Bandera_3.Size = New System.Drawing.Size(30, 19)
        Me._Bandera_3.TabIndex = 15
        Me._Bandera_3.TabStop = False
        '
        '_Bandera_2
        '
        Me._Bandera_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Bandera_2.Image = CType(resources.GetObject("_Bandera_2.Image"), System.Drawing.Image)
        Me._Bandera_2.Location = New System.Drawing.Point(16, 36)
        Me._Bandera_2.Name = "_Bandera_2"
        Me._Bandera_2.Size = New System.Drawing.Size(30, 19)
        Me._Bandera_2.TabIndex = 16
        Me._Bandera_2.TabStop = False
        '
        '_Bandera_1
        '
        Me._Bandera_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Bandera_1.Image = CType(resources.GetObject("_Bandera_1.Image"), System.Drawing.Image)
        Me._Bandera_1.Location = New System.Drawing.Point(48, 16)
        Me._Bandera_1.Name = "_Bandera_1"
        Me._Bandera_1.Size = New System.Drawing.Size(30, 19)
        Me._Bandera_1.TabIndex = 17
        Me._Bandera_1.TabStop = False
        '
        '_Bandera_0
        '
        Me._Bandera_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Bandera_0.Image = CType(resources.GetObject("_Bandera_0.Image"), System.Drawing.Image)
        Me._Bandera_0.Location = New System.Drawing.Point(16, 16)
        Me._Bandera_0.Name = "_Bandera_0"
        Me._Bandera_0.Size = New System.Drawing.Size(30, 19)
        Me._Bandera_0.TabIndex = 18
        Me._Bandera_0.TabStop = False
        '
        'LstDeportes
        '
        Me.LstDeportes.BackColor = System.Drawing.SystemColors.Window
        Me.LstDeportes.Cursor = System.Windows.Forms.Cursors.Default
        Me.LstDeportes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LstDeportes.Location = New System.Drawing.Point(16, 152)
        Me.LstDeportes.Name = "LstDeportes"
        Me.LstDeportes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LstDeportes.Size = New System.Drawing.Size(155, 134)
        Me.LstDeportes.TabIndex = 7
        Me.LstDeportes.Visible = False
        '
        'LabelDeporte
        '
        Me.LabelDeporte.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LabelDeporte.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelDeporte.ForeColor = System.Drawing.Color.Red
        Me.LabelDeporte.Location = New System.Drawing.Point(256, 112)
        Me.LabelDeporte.Name = "LabelDeporte"
        Me.LabelDeporte.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelDeporte.Size = New System.Drawing.Size(361, 33)
        Me.LabelDeporte.TabIndex = 8
        Me.LabelDeporte.Text = "Label2"
        Me.LabelDeporte.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label1.Location = New System.Drawing.Point(616, 522)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(161, 17)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Versión 4.2.4: 2023-08-02"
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
        Me.Label2.Location = New System.Drawing.Point(201, 520)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Label2"
        '
        'BtnPruebas
        '
        Me.BtnPruebas.BackColor = System.Drawing.Color.Gainsboro
        Me.BtnPruebas.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BtnPruebas.Location = New System.Drawing.Point(24, 504)
        Me.BtnPruebas.Name = "BtnPruebas"
        Me.BtnPruebas.Size = New System.Drawing.Size(145, 33)
        Me.BtnPruebas.TabIndex = 13
        Me.BtnPruebas.Text = "Entorno de pruebas"
        Me.BtnPruebas.UseVisualStyleBackColor = False
        Me.BtnPruebas.Visible = False
        '
        'BtnDep
        '
        Me.BtnDep.BackColor = System.Drawing.Color.Gainsboro
        Me.BtnDep.ForeColor = System.Drawing.Color.Black
        Me.BtnDep.Location = New System.Drawing.Point(16, 103)
        Me.BtnDep.Name = "BtnDep"
        Me.BtnDep.Size = New System.Drawing.Size(155, 31)
        Me.BtnDep.TabIndex = 14
        Me.BtnDep.Text = "Elegir deporte"
        Me.BtnDep.UseVisualStyleBackColor = False
        Me.BtnDep.Visible = False
        '
        'BtnDisco
        '
        Me.BtnDisco.BackColor = System.Drawing.Color.Gainsboro
        Me.BtnDisco.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDisco.ForeColor = System.Drawing.Color.Black
        Me.BtnDisco.Location = New System.Drawing.Point(256, 226)
        Me.BtnDisco.Name = "BtnDisco"
        Me.BtnDisco.Size = New System.Drawing.Size(353, 37)
        Me.BtnDisco.TabIndex = 15
        Me.BtnDisco.Text = "Cambiar Disco de trabajo"
        Me.BtnDisco.UseVisualStyleBackColor = False
        Me.BtnDisco.Visible = False
        '
        'Btn_Compe
        '
        Me.Btn_Compe.BackColor = System.Drawing.Color.Gainsboro
        Me.Btn_Compe.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Compe.ForeColor = System.Drawing.Color.Black
        Me.Btn_Compe.Location = New System.Drawing.Point(256, 282)
        Me.Btn_Compe.Name = "Btn_Compe"
        Me.Btn_Compe.Size = New System.Drawing.Size(353, 37)
        Me.Btn_Compe.TabIndex = 16
        Me.Btn_Compe.Text = "Seleccionar  Competición"
        Me.Btn_Compe.UseVisualStyleBackColor = False
        '
        'BtnSalir
        '
        Me.BtnSalir.BackColor = System.Drawing.Color.Gainsboro
        Me.BtnSalir.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSalir.ForeColor = System.Drawing.Color.Black
        Me.BtnSalir.Location = New System.Drawing.Point(306, 471)
        Me.BtnSalir.Name = "BtnSalir"
        Me.BtnSalir.Size = New System.Drawing.Size(193, 31)
        Me.BtnSalir.TabIndex = 17
        Me.BtnSalir.Text = "Salir"
        Me.BtnSalir.UseVisualStyleBackColor = False
        '
        'Lb_Titulo
        '
        Me.Lb_Titulo.AutoSize = True
        Me.Lb_Titulo.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Lb_Titulo.Cursor = System.Windows.Forms.Cursors.Default
        Me.Lb_Titulo.Font = New System.Drawing.Font("Times New Roman", 26.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lb_Titulo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Lb_Titulo.Location = New System.Drawing.Point(278, 28)
        Me.Lb_Titulo.Name = "Lb_Titulo"
        Me.Lb_Titulo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Lb_Titulo.Size = New System.Drawing.Size(309, 41)
        Me.Lb_Titulo.TabIndex = 18
        Me.Lb_Titulo.Text = "Deportes de Ruedas"
        '
        'FrmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(792, 542)
        Me.Controls.Add(Me.Lb_Titulo)
        Me.Controls.Add(Me.BtnSalir)
        Me.Controls.Add(Me.Btn_Compe)
        Me.Controls.Add(Me.BtnDisco)
        Me.Controls.Add(Me.BtnDep)
        Me.Controls.Add(Me.BtnPruebas)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.LstDeportes)
        Me.Controls.Add(Me.LabelDeporte)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LabelTitle)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMenu"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "CalleDex "
        Me.Frame1.ResumeLayout(False)
        CType(Me._Bandera_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Bandera_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Bandera_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Bandera_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Bandera_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Bandera_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

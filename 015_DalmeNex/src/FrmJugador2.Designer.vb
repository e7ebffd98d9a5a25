<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmJugador2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtnSalir = New System.Windows.Forms.Button()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.CbDemarcacion = New System.Windows.Forms.ComboBox()
        Me.TxtNombre = New System.Windows.Forms.TextBox()
        Me.ChkPortero = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me._TextGoles_2 = New System.Windows.Forms.TextBox()
        Me._TextGoles_3 = New System.Windows.Forms.TextBox()
        Me._TextGoles_0 = New System.Windows.Forms.TextBox()
        Me._TextGoles_1 = New System.Windows.Forms.TextBox()
        Me._LabelGoles_2 = New System.Windows.Forms.Label()
        Me._LabelGoles_3 = New System.Windows.Forms.Label()
        Me._LabelGoles_0 = New System.Windows.Forms.Label()
        Me._LabelGoles_1 = New System.Windows.Forms.Label()
        Me.TxtDorsal = New System.Windows.Forms.TextBox()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnSalir
        '
        Me.BtnSalir.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.BtnSalir.Location = New System.Drawing.Point(12, 155)
        Me.BtnSalir.Name = "BtnSalir"
        Me.BtnSalir.Size = New System.Drawing.Size(102, 27)
        Me.BtnSalir.TabIndex = 22
        Me.BtnSalir.Text = "Salir"
        Me.BtnSalir.UseVisualStyleBackColor = True
        '
        'BtnAceptar
        '
        Me.BtnAceptar.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.BtnAceptar.Location = New System.Drawing.Point(270, 155)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(102, 27)
        Me.BtnAceptar.TabIndex = 21
        Me.BtnAceptar.Text = "Aceptar"
        Me.BtnAceptar.UseVisualStyleBackColor = True
        '
        'CbDemarcacion
        '
        Me.CbDemarcacion.BackColor = System.Drawing.Color.White
        Me.CbDemarcacion.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbDemarcacion.ForeColor = System.Drawing.Color.Black
        Me.CbDemarcacion.Location = New System.Drawing.Point(126, 106)
        Me.CbDemarcacion.Name = "CbDemarcacion"
        Me.CbDemarcacion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbDemarcacion.Size = New System.Drawing.Size(105, 21)
        Me.CbDemarcacion.TabIndex = 28
        '
        'TxtNombre
        '
        Me.TxtNombre.AcceptsReturn = True
        Me.TxtNombre.BackColor = System.Drawing.Color.White
        Me.TxtNombre.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtNombre.ForeColor = System.Drawing.Color.Black
        Me.TxtNombre.Location = New System.Drawing.Point(126, 76)
        Me.TxtNombre.MaxLength = 0
        Me.TxtNombre.Name = "TxtNombre"
        Me.TxtNombre.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtNombre.Size = New System.Drawing.Size(226, 20)
        Me.TxtNombre.TabIndex = 24
        Me.TxtNombre.Text = " "
        '
        'ChkPortero
        '
        Me.ChkPortero.BackColor = System.Drawing.Color.White
        Me.ChkPortero.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkPortero.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ChkPortero.Location = New System.Drawing.Point(226, 31)
        Me.ChkPortero.Name = "ChkPortero"
        Me.ChkPortero.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkPortero.Size = New System.Drawing.Size(105, 25)
        Me.ChkPortero.TabIndex = 25
        Me.ChkPortero.Text = "Portero"
        Me.ChkPortero.UseVisualStyleBackColor = False
        Me.ChkPortero.Visible = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.HighlightText
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(38, 103)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(86, 17)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "Demarcación"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(38, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "Nombre"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(38, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Dorsal"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.White
        Me.Frame1.Controls.Add(Me._TextGoles_2)
        Me.Frame1.Controls.Add(Me._TextGoles_3)
        Me.Frame1.Controls.Add(Me._TextGoles_0)
        Me.Frame1.Controls.Add(Me._TextGoles_1)
        Me.Frame1.Controls.Add(Me._LabelGoles_2)
        Me.Frame1.Controls.Add(Me._LabelGoles_3)
        Me.Frame1.Controls.Add(Me._LabelGoles_0)
        Me.Frame1.Controls.Add(Me._LabelGoles_1)
        Me.Frame1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Frame1.Location = New System.Drawing.Point(41, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(317, 121)
        Me.Frame1.TabIndex = 30
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Frame1"
        Me.Frame1.Visible = False
        '
        '_TextGoles_2
        '
        Me._TextGoles_2.AcceptsReturn = True
        Me._TextGoles_2.BackColor = System.Drawing.Color.White
        Me._TextGoles_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TextGoles_2.Enabled = False
        Me._TextGoles_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._TextGoles_2.Location = New System.Drawing.Point(256, 68)
        Me._TextGoles_2.MaxLength = 0
        Me._TextGoles_2.Name = "_TextGoles_2"
        Me._TextGoles_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TextGoles_2.Size = New System.Drawing.Size(21, 20)
        Me._TextGoles_2.TabIndex = 14
        Me._TextGoles_2.Visible = False
        '
        '_TextGoles_3
        '
        Me._TextGoles_3.AcceptsReturn = True
        Me._TextGoles_3.BackColor = System.Drawing.Color.White
        Me._TextGoles_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TextGoles_3.Enabled = False
        Me._TextGoles_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._TextGoles_3.Location = New System.Drawing.Point(256, 94)
        Me._TextGoles_3.MaxLength = 0
        Me._TextGoles_3.Name = "_TextGoles_3"
        Me._TextGoles_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TextGoles_3.Size = New System.Drawing.Size(19, 20)
        Me._TextGoles_3.TabIndex = 13
        Me._TextGoles_3.Visible = False
        '
        '_TextGoles_0
        '
        Me._TextGoles_0.AcceptsReturn = True
        Me._TextGoles_0.BackColor = System.Drawing.Color.White
        Me._TextGoles_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TextGoles_0.Enabled = False
        Me._TextGoles_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._TextGoles_0.Location = New System.Drawing.Point(208, 16)
        Me._TextGoles_0.MaxLength = 0
        Me._TextGoles_0.Name = "_TextGoles_0"
        Me._TextGoles_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TextGoles_0.Size = New System.Drawing.Size(37, 20)
        Me._TextGoles_0.TabIndex = 10
        '
        '_TextGoles_1
        '
        Me._TextGoles_1.AcceptsReturn = True
        Me._TextGoles_1.BackColor = System.Drawing.Color.White
        Me._TextGoles_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TextGoles_1.Enabled = False
        Me._TextGoles_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._TextGoles_1.Location = New System.Drawing.Point(208, 66)
        Me._TextGoles_1.MaxLength = 0
        Me._TextGoles_1.Name = "_TextGoles_1"
        Me._TextGoles_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TextGoles_1.Size = New System.Drawing.Size(35, 20)
        Me._TextGoles_1.TabIndex = 9
        '
        '_LabelGoles_2
        '
        Me._LabelGoles_2.BackColor = System.Drawing.SystemColors.HighlightText
        Me._LabelGoles_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelGoles_2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._LabelGoles_2.Location = New System.Drawing.Point(8, 96)
        Me._LabelGoles_2.Name = "_LabelGoles_2"
        Me._LabelGoles_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelGoles_2.Size = New System.Drawing.Size(241, 19)
        Me._LabelGoles_2.TabIndex = 16
        Me._LabelGoles_2.Text = "Goles serie penaltis Local"
        Me._LabelGoles_2.Visible = False
        '
        '_LabelGoles_3
        '
        Me._LabelGoles_3.BackColor = System.Drawing.SystemColors.HighlightText
        Me._LabelGoles_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelGoles_3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._LabelGoles_3.Location = New System.Drawing.Point(8, 92)
        Me._LabelGoles_3.Name = "_LabelGoles_3"
        Me._LabelGoles_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelGoles_3.Size = New System.Drawing.Size(241, 19)
        Me._LabelGoles_3.TabIndex = 15
        Me._LabelGoles_3.Text = "Goles serie penaltis Visitante"
        Me._LabelGoles_3.Visible = False
        '
        '_LabelGoles_0
        '
        Me._LabelGoles_0.BackColor = System.Drawing.SystemColors.HighlightText
        Me._LabelGoles_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelGoles_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me._LabelGoles_0.Location = New System.Drawing.Point(8, 32)
        Me._LabelGoles_0.Name = "_LabelGoles_0"
        Me._LabelGoles_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelGoles_0.Size = New System.Drawing.Size(193, 19)
        Me._LabelGoles_0.TabIndex = 12
        Me._LabelGoles_0.Text = "Goles Local"
        '
        '_LabelGoles_1
        '
        Me._LabelGoles_1.BackColor = System.Drawing.SystemColors.HighlightText
        Me._LabelGoles_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelGoles_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me._LabelGoles_1.Location = New System.Drawing.Point(8, 64)
        Me._LabelGoles_1.Name = "_LabelGoles_1"
        Me._LabelGoles_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelGoles_1.Size = New System.Drawing.Size(193, 19)
        Me._LabelGoles_1.TabIndex = 11
        Me._LabelGoles_1.Text = "Goles Visitante"
        '
        'TxtDorsal
        '
        Me.TxtDorsal.Location = New System.Drawing.Point(126, 40)
        Me.TxtDorsal.Name = "TxtDorsal"
        Me.TxtDorsal.Size = New System.Drawing.Size(23, 20)
        Me.TxtDorsal.TabIndex = 31
        '
        'FrmJugador2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(387, 194)
        Me.ControlBox = False
        Me.Controls.Add(Me.TxtDorsal)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.CbDemarcacion)
        Me.Controls.Add(Me.TxtNombre)
        Me.Controls.Add(Me.ChkPortero)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtnSalir)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Name = "FrmJugador2"
        Me.Text = "FrmJugador2"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnSalir As System.Windows.Forms.Button
    Friend WithEvents BtnAceptar As System.Windows.Forms.Button
    Public WithEvents CbDemarcacion As System.Windows.Forms.ComboBox
    Public WithEvents TxtNombre As System.Windows.Forms.TextBox
    Public WithEvents ChkPortero As System.Windows.Forms.CheckBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents _TextGoles_2 As System.Windows.Forms.TextBox
    Public WithEvents _TextGoles_3 As System.Windows.Forms.TextBox
    Public WithEvents _TextGoles_0 As System.Windows.Forms.TextBox
    Public WithEvents _TextGoles_1 As System.Windows.Forms.TextBox
    Public WithEvents _LabelGoles_2 As System.Windows.Forms.Label
    Public WithEvents _LabelGoles_3 As System.Windows.Forms.Label
    Public WithEvents _LabelGoles_0 As System.Windows.Forms.Label
    Public WithEvents _LabelGoles_1 As System.Windows.Forms.Label
    Friend WithEvents TxtDorsal As System.Windows.Forms.TextBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCorregir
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
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.LstPilotos = New System.Windows.Forms.ListBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me._TxtPuesto_1 = New System.Windows.Forms.TextBox()
        Me._TxtPuesto_2 = New System.Windows.Forms.TextBox()
        Me.CmdPasar = New System.Windows.Forms.Button()
        Me.TxtNid = New System.Windows.Forms.TextBox()
        Me.TxtPiloto = New System.Windows.Forms.TextBox()
        Me.CbTipoDif = New System.Windows.Forms.ComboBox()
        Me._TxtPuesto_0 = New System.Windows.Forms.TextBox()
        Me.MskTTotal = New System.Windows.Forms.MaskedTextBox()
        Me._LabelPuesto_2 = New System.Windows.Forms.Label()
        Me._LabelPuesto_1 = New System.Windows.Forms.Label()
        Me._LabelPuesto_0 = New System.Windows.Forms.Label()
        Me.BtnSalir = New System.Windows.Forms.Button()
        Me.BtnEliminar = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.LstPilotos)
        Me.Frame1.Location = New System.Drawing.Point(21, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(282, 394)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "GroupBox1"
        '
        'LstPilotos
        '
        Me.LstPilotos.FormattingEnabled = True
        Me.LstPilotos.Location = New System.Drawing.Point(20, 21)
        Me.LstPilotos.Name = "LstPilotos"
        Me.LstPilotos.Size = New System.Drawing.Size(244, 355)
        Me.LstPilotos.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.DG1)
        Me.Frame2.Location = New System.Drawing.Point(346, 12)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(417, 394)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "GroupBox1"
        '
        'DG1
        '
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(16, 19)
        Me.DG1.Name = "DG1"
        Me.DG1.Size = New System.Drawing.Size(386, 357)
        Me.DG1.TabIndex = 0
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.BtnEliminar)
        Me.Frame3.Controls.Add(Me._TxtPuesto_1)
        Me.Frame3.Controls.Add(Me._TxtPuesto_2)
        Me.Frame3.Controls.Add(Me.CmdPasar)
        Me.Frame3.Controls.Add(Me.TxtNid)
        Me.Frame3.Controls.Add(Me.TxtPiloto)
        Me.Frame3.Controls.Add(Me.CbTipoDif)
        Me.Frame3.Controls.Add(Me._TxtPuesto_0)
        Me.Frame3.Controls.Add(Me.MskTTotal)
        Me.Frame3.Controls.Add(Me._LabelPuesto_2)
        Me.Frame3.Controls.Add(Me._LabelPuesto_1)
        Me.Frame3.Controls.Add(Me._LabelPuesto_0)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Frame3.Location = New System.Drawing.Point(93, 423)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(505, 104)
        Me.Frame3.TabIndex = 18
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Incluir piloto en clasificación actual"
        Me.Frame3.Visible = False
        '
        '_TxtPuesto_1
        '
        Me._TxtPuesto_1.AcceptsReturn = True
        Me._TxtPuesto_1.BackColor = System.Drawing.SystemColors.Window
        Me._TxtPuesto_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtPuesto_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me._TxtPuesto_1.Location = New System.Drawing.Point(280, 24)
        Me._TxtPuesto_1.MaxLength = 0
        Me._TxtPuesto_1.Name = "_TxtPuesto_1"
        Me._TxtPuesto_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtPuesto_1.Size = New System.Drawing.Size(33, 20)
        Me._TxtPuesto_1.TabIndex = 69
        '
        '_TxtPuesto_2
        '
        Me._TxtPuesto_2.AcceptsReturn = True
        Me._TxtPuesto_2.BackColor = System.Drawing.SystemColors.Window
        Me._TxtPuesto_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtPuesto_2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me._TxtPuesto_2.Location = New System.Drawing.Point(424, 24)
        Me._TxtPuesto_2.MaxLength = 0
        Me._TxtPuesto_2.Name = "_TxtPuesto_2"
        Me._TxtPuesto_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtPuesto_2.Size = New System.Drawing.Size(17, 20)
        Me._TxtPuesto_2.TabIndex = 21
        '
        'CmdPasar
        '
        Me.CmdPasar.BackColor = System.Drawing.SystemColors.Control
        Me.CmdPasar.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdPasar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdPasar.Location = New System.Drawing.Point(458, 24)
        Me.CmdPasar.Name = "CmdPasar"
        Me.CmdPasar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdPasar.Size = New System.Drawing.Size(41, 24)
        Me.CmdPasar.TabIndex = 25
        Me.CmdPasar.Text = "--->"
        Me.CmdPasar.UseVisualStyleBackColor = False
        '
        'TxtNid
        '
        Me.TxtNid.AcceptsReturn = True
        Me.TxtNid.BackColor = System.Drawing.SystemColors.Window
        Me.TxtNid.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtNid.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtNid.Location = New System.Drawing.Point(344, 40)
        Me.TxtNid.MaxLength = 0
        Me.TxtNid.Name = "TxtNid"
        Me.TxtNid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtNid.Size = New System.Drawing.Size(49, 20)
        Me.TxtNid.TabIndex = 24
        Me.TxtNid.Text = "Text1"
        Me.TxtNid.Visible = False
        '
        'TxtPiloto
        '
        Me.TxtPiloto.AcceptsReturn = True
        Me.TxtPiloto.BackColor = System.Drawing.SystemColors.Window
        Me.TxtPiloto.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtPiloto.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtPiloto.Location = New System.Drawing.Point(16, 40)
        Me.TxtPiloto.MaxLength = 0
        Me.TxtPiloto.Name = "TxtPiloto"
        Me.TxtPiloto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtPiloto.Size = New System.Drawing.Size(113, 20)
        Me.TxtPiloto.TabIndex = 23
        Me.TxtPiloto.Text = "Text1"
        Me.TxtPiloto.Visible = False
        '
        'CbTipoDif
        '
        Me.CbTipoDif.BackColor = System.Drawing.SystemColors.Window
        Me.CbTipoDif.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbTipoDif.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbTipoDif.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CbTipoDif.Location = New System.Drawing.Point(96, 24)
        Me.CbTipoDif.Name = "CbTipoDif"
        Me.CbTipoDif.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbTipoDif.Size = New System.Drawing.Size(97, 21)
        Me.CbTipoDif.TabIndex = 20
        '
        '_TxtPuesto_0
        '
        Me._TxtPuesto_0.AcceptsReturn = True
        Me._TxtPuesto_0.BackColor = System.Drawing.SystemColors.Window
        Me._TxtPuesto_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._TxtPuesto_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me._TxtPuesto_0.Location = New System.Drawing.Point(56, 24)
        Me._TxtPuesto_0.MaxLength = 0
        Me._TxtPuesto_0.Name = "_TxtPuesto_0"
        Me._TxtPuesto_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._TxtPuesto_0.Size = New System.Drawing.Size(25, 20)
        Me._TxtPuesto_0.TabIndex = 19
        '
        'MskTTotal
        '
        Me.MskTTotal.Culture = New System.Globalization.CultureInfo("en-US")
        Me.MskTTotal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.MskTTotal.Location = New System.Drawing.Point(280, 24)
        Me.MskTTotal.Mask = "9:99.999"
        Me.MskTTotal.Name = "MskTTotal"
        Me.MskTTotal.PromptChar = Global.Microsoft.VisualBasic.ChrW(48)
        Me.MskTTotal.Size = New System.Drawing.Size(65, 20)
        Me.MskTTotal.TabIndex = 68
        Me.MskTTotal.Visible = False
        '
        '_LabelPuesto_2
        '
        Me._LabelPuesto_2.BackColor = System.Drawing.SystemColors.Control
        Me._LabelPuesto_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelPuesto_2.ForeColor = System.Drawing.SystemColors.Highlight
        Me._LabelPuesto_2.Location = New System.Drawing.Point(352, 24)
        Me._LabelPuesto_2.Name = "_LabelPuesto_2"
        Me._LabelPuesto_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelPuesto_2.Size = New System.Drawing.Size(65, 17)
        Me._LabelPuesto_2.TabIndex = 51
        Me._LabelPuesto_2.Text = "Nº P. Box."
        '
        '_LabelPuesto_1
        '
        Me._LabelPuesto_1.BackColor = System.Drawing.SystemColors.Control
        Me._LabelPuesto_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelPuesto_1.ForeColor = System.Drawing.SystemColors.Highlight
        Me._LabelPuesto_1.Location = New System.Drawing.Point(200, 24)
        Me._LabelPuesto_1.Name = "_LabelPuesto_1"
        Me._LabelPuesto_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelPuesto_1.Size = New System.Drawing.Size(81, 17)
        Me._LabelPuesto_1.TabIndex = 22
        Me._LabelPuesto_1.Text = "Diferencia 1º"
        '
        '_LabelPuesto_0
        '
        Me._LabelPuesto_0.BackColor = System.Drawing.SystemColors.Control
        Me._LabelPuesto_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._LabelPuesto_0.ForeColor = System.Drawing.SystemColors.Highlight
        Me._LabelPuesto_0.Location = New System.Drawing.Point(8, 24)
        Me._LabelPuesto_0.Name = "_LabelPuesto_0"
        Me._LabelPuesto_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._LabelPuesto_0.Size = New System.Drawing.Size(41, 17)
        Me._LabelPuesto_0.TabIndex = 18
        Me._LabelPuesto_0.Text = "Puesto"
        '
        'BtnSalir
        '
        Me.BtnSalir.Location = New System.Drawing.Point(623, 491)
        Me.BtnSalir.Name = "BtnSalir"
        Me.BtnSalir.Size = New System.Drawing.Size(140, 36)
        Me.BtnSalir.TabIndex = 19
        Me.BtnSalir.Text = "BtnSalir"
        Me.BtnSalir.UseVisualStyleBackColor = True
        '
        'BtnEliminar
        '
        Me.BtnEliminar.Location = New System.Drawing.Point(126, 75)
        Me.BtnEliminar.Name = "BtnEliminar"
        Me.BtnEliminar.Size = New System.Drawing.Size(203, 22)
        Me.BtnEliminar.TabIndex = 70
        Me.BtnEliminar.Text = "Button1"
        Me.BtnEliminar.UseVisualStyleBackColor = True
        '
        'FrmCorregir
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(789, 539)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnSalir)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Name = "FrmCorregir"
        Me.Text = "FrmCorregir"
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents LstPilotos As System.Windows.Forms.ListBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents _TxtPuesto_1 As System.Windows.Forms.TextBox
    Public WithEvents _TxtPuesto_2 As System.Windows.Forms.TextBox
    Public WithEvents CmdPasar As System.Windows.Forms.Button
    Public WithEvents TxtNid As System.Windows.Forms.TextBox
    Public WithEvents TxtPiloto As System.Windows.Forms.TextBox
    Public WithEvents CbTipoDif As System.Windows.Forms.ComboBox
    Public WithEvents _TxtPuesto_0 As System.Windows.Forms.TextBox
    Public WithEvents MskTTotal As System.Windows.Forms.MaskedTextBox
    Public WithEvents _LabelPuesto_2 As System.Windows.Forms.Label
    Public WithEvents _LabelPuesto_1 As System.Windows.Forms.Label
    Public WithEvents _LabelPuesto_0 As System.Windows.Forms.Label
    Friend WithEvents BtnSalir As System.Windows.Forms.Button
    Friend WithEvents BtnEliminar As System.Windows.Forms.Button
End Class

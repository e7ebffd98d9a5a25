<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTipoPartido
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
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.CbMaquinas = New System.Windows.Forms.ComboBox
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.OptionSitio_2 = New System.Windows.Forms.RadioButton
        Me.OptionSitio_1 = New System.Windows.Forms.RadioButton
        Me.OptionSitio_0 = New System.Windows.Forms.RadioButton
        Me.CmdCancelar = New System.Windows.Forms.Button
        Me.CmdAceptar = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Frame6 = New System.Windows.Forms.GroupBox
        Me.ChkPrFrases = New System.Windows.Forms.CheckBox
        Me.ChkElvitraFormat = New System.Windows.Forms.CheckBox
        Me.ChkGarbetoFormat = New System.Windows.Forms.CheckBox
        Me.Frame1.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.CbMaquinas)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Frame1.Location = New System.Drawing.Point(28, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(337, 57)
        Me.Frame1.TabIndex = 8
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Frame1"
        Me.Frame1.Visible = False
        '
        'CbMaquinas
        '
        Me.CbMaquinas.BackColor = System.Drawing.Color.White
        Me.CbMaquinas.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbMaquinas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbMaquinas.ForeColor = System.Drawing.Color.Black
        Me.CbMaquinas.Location = New System.Drawing.Point(24, 24)
        Me.CbMaquinas.Name = "CbMaquinas"
        Me.CbMaquinas.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbMaquinas.Size = New System.Drawing.Size(273, 21)
        Me.CbMaquinas.TabIndex = 8
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.OptionSitio_2)
        Me.Frame5.Controls.Add(Me.OptionSitio_1)
        Me.Frame5.Controls.Add(Me.OptionSitio_0)
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(16, 90)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(361, 105)
        Me.Frame5.TabIndex = 9
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Frame5"
        Me.Frame5.Visible = False
        '
        'OptionSitio_2
        '
        Me.OptionSitio_2.BackColor = System.Drawing.SystemColors.Control
        Me.OptionSitio_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionSitio_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionSitio_2.Location = New System.Drawing.Point(16, 56)
        Me.OptionSitio_2.Name = "OptionSitio_2"
        Me.OptionSitio_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionSitio_2.Size = New System.Drawing.Size(337, 17)
        Me.OptionSitio_2.TabIndex = 6
        Me.OptionSitio_2.TabStop = True
        Me.OptionSitio_2.Text = "Option1"
        Me.OptionSitio_2.UseVisualStyleBackColor = False
        '
        'OptionSitio_1
        '
        Me.OptionSitio_1.BackColor = System.Drawing.SystemColors.Control
        Me.OptionSitio_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionSitio_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionSitio_1.Location = New System.Drawing.Point(16, 24)
        Me.OptionSitio_1.Name = "OptionSitio_1"
        Me.OptionSitio_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionSitio_1.Size = New System.Drawing.Size(337, 17)
        Me.OptionSitio_1.TabIndex = 5
        Me.OptionSitio_1.TabStop = True
        Me.OptionSitio_1.Text = "Option1"
        Me.OptionSitio_1.UseVisualStyleBackColor = False
        '
        'OptionSitio_0
        '
        Me.OptionSitio_0.BackColor = System.Drawing.SystemColors.Control
        Me.OptionSitio_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptionSitio_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptionSitio_0.Location = New System.Drawing.Point(8, 80)
        Me.OptionSitio_0.Name = "OptionSitio_0"
        Me.OptionSitio_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionSitio_0.Size = New System.Drawing.Size(337, 17)
        Me.OptionSitio_0.TabIndex = 4
        Me.OptionSitio_0.TabStop = True
        Me.OptionSitio_0.Text = "Option1"
        Me.OptionSitio_0.UseVisualStyleBackColor = False
        '
        'CmdCancelar
        '
        Me.CmdCancelar.BackColor = System.Drawing.SystemColors.Control
        Me.CmdCancelar.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdCancelar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdCancelar.Location = New System.Drawing.Point(32, 231)
        Me.CmdCancelar.Name = "CmdCancelar"
        Me.CmdCancelar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdCancelar.Size = New System.Drawing.Size(101, 41)
        Me.CmdCancelar.TabIndex = 11
        Me.CmdCancelar.Text = "Command1"
        Me.CmdCancelar.UseVisualStyleBackColor = False
        Me.CmdCancelar.Visible = False
        '
        'CmdAceptar
        '
        Me.CmdAceptar.BackColor = System.Drawing.SystemColors.Control
        Me.CmdAceptar.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdAceptar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdAceptar.Location = New System.Drawing.Point(258, 231)
        Me.CmdAceptar.Name = "CmdAceptar"
        Me.CmdAceptar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdAceptar.Size = New System.Drawing.Size(103, 41)
        Me.CmdAceptar.TabIndex = 10
        Me.CmdAceptar.Text = "Aceptar"
        Me.CmdAceptar.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 198)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Label1"
        Me.Label1.Visible = False
        '
        'Frame6
        '
        Me.Frame6.Controls.Add(Me.ChkPrFrases)
        Me.Frame6.Controls.Add(Me.ChkElvitraFormat)
        Me.Frame6.Controls.Add(Me.ChkGarbetoFormat)
        Me.Frame6.Location = New System.Drawing.Point(22, 31)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(330, 122)
        Me.Frame6.TabIndex = 9
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "GroupBox1"
        '
        'ChkPrFrases
        '
        Me.ChkPrFrases.AutoSize = True
        Me.ChkPrFrases.Location = New System.Drawing.Point(19, 81)
        Me.ChkPrFrases.Name = "ChkPrFrases"
        Me.ChkPrFrases.Size = New System.Drawing.Size(81, 17)
        Me.ChkPrFrases.TabIndex = 2
        Me.ChkPrFrases.Text = "CheckBox1"
        Me.ChkPrFrases.UseVisualStyleBackColor = True
        '
        'ChkElvitraFormat
        '
        Me.ChkElvitraFormat.AutoSize = True
        Me.ChkElvitraFormat.Location = New System.Drawing.Point(19, 50)
        Me.ChkElvitraFormat.Name = "ChkElvitraFormat"
        Me.ChkElvitraFormat.Size = New System.Drawing.Size(81, 17)
        Me.ChkElvitraFormat.TabIndex = 1
        Me.ChkElvitraFormat.Text = "CheckBox1"
        Me.ChkElvitraFormat.UseVisualStyleBackColor = True
        '
        'ChkGarbetoFormat
        '
        Me.ChkGarbetoFormat.AutoSize = True
        Me.ChkGarbetoFormat.Location = New System.Drawing.Point(19, 27)
        Me.ChkGarbetoFormat.Name = "ChkGarbetoFormat"
        Me.ChkGarbetoFormat.Size = New System.Drawing.Size(81, 17)
        Me.ChkGarbetoFormat.TabIndex = 0
        Me.ChkGarbetoFormat.Text = "CheckBox1"
        Me.ChkGarbetoFormat.UseVisualStyleBackColor = True
        '
        'FrmTipoPartido
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(393, 284)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmdCancelar)
        Me.Controls.Add(Me.CmdAceptar)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmTipoPartido"
        Me.ShowInTaskbar = False
        Me.Text = "FrmTipoPartido"
        Me.Frame1.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame6.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents CbMaquinas As System.Windows.Forms.ComboBox
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents OptionSitio_2 As System.Windows.Forms.RadioButton
    Public WithEvents OptionSitio_1 As System.Windows.Forms.RadioButton
    Public WithEvents OptionSitio_0 As System.Windows.Forms.RadioButton
    Public WithEvents CmdCancelar As System.Windows.Forms.Button
    Public WithEvents CmdAceptar As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Frame6 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkPrFrases As System.Windows.Forms.CheckBox
    Friend WithEvents ChkElvitraFormat As System.Windows.Forms.CheckBox
    Friend WithEvents ChkGarbetoFormat As System.Windows.Forms.CheckBox
End Class

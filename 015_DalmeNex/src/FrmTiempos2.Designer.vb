<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTiempos2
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
        Me.TxtAviso = New System.Windows.Forms.TextBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.MskTpoJuego = New System.Windows.Forms.MaskedTextBox()
        Me.MskParte = New System.Windows.Forms.MaskedTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboEstado = New System.Windows.Forms.ComboBox()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TxtAviso
        '
        Me.TxtAviso.AcceptsReturn = True
        Me.TxtAviso.BackColor = System.Drawing.Color.White
        Me.TxtAviso.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtAviso.ForeColor = System.Drawing.Color.Red
        Me.TxtAviso.Location = New System.Drawing.Point(38, 12)
        Me.TxtAviso.MaxLength = 0
        Me.TxtAviso.Multiline = True
        Me.TxtAviso.Name = "TxtAviso"
        Me.TxtAviso.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAviso.Size = New System.Drawing.Size(297, 89)
        Me.TxtAviso.TabIndex = 5
        Me.TxtAviso.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.MskTpoJuego)
        Me.Frame2.Controls.Add(Me.MskParte)
        Me.Frame2.Controls.Add(Me.Label5)
        Me.Frame2.Controls.Add(Me.Label4)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(38, 117)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(297, 89)
        Me.Frame2.TabIndex = 11
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Frame2"
        '
        'MskTpoJuego
        '
        Me.MskTpoJuego.AllowPromptAsInput = False
        Me.MskTpoJuego.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.MskTpoJuego.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.MskTpoJuego.ForeColor = System.Drawing.Color.Black
        Me.MskTpoJuego.Location = New System.Drawing.Point(184, 24)
        Me.MskTpoJuego.Mask = "####"
        Me.MskTpoJuego.Name = "MskTpoJuego"
        Me.MskTpoJuego.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.MskTpoJuego.Size = New System.Drawing.Size(36, 20)
        Me.MskTpoJuego.TabIndex = 11
        Me.MskTpoJuego.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'MskParte
        '
        Me.MskParte.AllowPromptAsInput = False
        Me.MskParte.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.MskParte.CutCopyMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        Me.MskParte.ForeColor = System.Drawing.Color.Black
        Me.MskParte.Location = New System.Drawing.Point(184, 48)
        Me.MskParte.Mask = "#"
        Me.MskParte.Name = "MskParte"
        Me.MskParte.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.MskParte.Size = New System.Drawing.Size(16, 20)
        Me.MskParte.TabIndex = 12
        Me.MskParte.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(16, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(154, 16)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Parte del Partido (1/2/3/4)"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(24, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(146, 16)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Inicio del Juego  (MMSS)"
        '
        'ComboEstado
        '
        Me.ComboEstado.BackColor = System.Drawing.Color.White
        Me.ComboEstado.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboEstado.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboEstado.Location = New System.Drawing.Point(112, 227)
        Me.ComboEstado.Name = "ComboEstado"
        Me.ComboEstado.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboEstado.Size = New System.Drawing.Size(157, 21)
        Me.ComboEstado.TabIndex = 18
        Me.ComboEstado.Visible = False
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.SystemColors.Control
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Location = New System.Drawing.Point(12, 221)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(81, 31)
        Me.Command2.TabIndex = 17
        Me.Command2.Text = "Cancelar"
        Me.Command2.UseVisualStyleBackColor = False
        Me.Command2.Visible = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(286, 221)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(81, 31)
        Me.Command1.TabIndex = 16
        Me.Command1.Text = "Aceptar"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'FrmTiempos2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(379, 288)
        Me.ControlBox = False
        Me.Controls.Add(Me.ComboEstado)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.TxtAviso)
        Me.Name = "FrmTiempos2"
        Me.Text = "FrmTiempos2"
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout

End Sub
    Public WithEvents TxtAviso As System.Windows.Forms.TextBox
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents MskTpoJuego As System.Windows.Forms.MaskedTextBox
    Public WithEvents MskParte As System.Windows.Forms.MaskedTextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents ComboEstado As System.Windows.Forms.ComboBox
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmResultados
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
        Me.CbDep = New System.Windows.Forms.ComboBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.LstCompe = New System.Windows.Forms.CheckedListBox()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.CbDep)
        Me.Frame1.Location = New System.Drawing.Point(25, 40)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(339, 70)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Selecciona deporte"
        '
        'CbDep
        '
        Me.CbDep.FormattingEnabled = True
        Me.CbDep.Location = New System.Drawing.Point(15, 28)
        Me.CbDep.Name = "CbDep"
        Me.CbDep.Size = New System.Drawing.Size(289, 21)
        Me.CbDep.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.LstCompe)
        Me.Frame2.Location = New System.Drawing.Point(25, 116)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(431, 406)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Lista de competiciones "
        '
        'LstCompe
        '
        Me.LstCompe.CheckOnClick = True
        Me.LstCompe.FormattingEnabled = True
        Me.LstCompe.Location = New System.Drawing.Point(6, 19)
        Me.LstCompe.Name = "LstCompe"
        Me.LstCompe.Size = New System.Drawing.Size(419, 379)
        Me.LstCompe.TabIndex = 0
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(516, 525)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(223, 35)
        Me.BtnAceptar.TabIndex = 2
        Me.BtnAceptar.Text = "Actualizar Calendario/Resultados"
        Me.BtnAceptar.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Label1"
        '
        'FrmResultados
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(965, 572)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmResultados"
        Me.Text = "FrmResultados"
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents CbDep As System.Windows.Forms.ComboBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents LstCompe As System.Windows.Forms.CheckedListBox
    Friend WithEvents BtnAceptar As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class

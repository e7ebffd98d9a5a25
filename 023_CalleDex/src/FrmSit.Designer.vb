<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSit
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
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.DG1 = New System.Windows.Forms.DataGridView
        Me.G7_Eliminar = New System.Windows.Forms.Button
        Me.G7_Salir = New System.Windows.Forms.Button
        Me.G7_CbSituacion = New System.Windows.Forms.ComboBox
        Me.GroupBox7.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.DG1)
        Me.GroupBox7.Controls.Add(Me.G7_Eliminar)
        Me.GroupBox7.Controls.Add(Me.G7_Salir)
        Me.GroupBox7.Controls.Add(Me.G7_CbSituacion)
        Me.GroupBox7.Location = New System.Drawing.Point(25, 28)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(704, 358)
        Me.GroupBox7.TabIndex = 66
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "GroupBox3"
        '
        'DG1
        '
        Me.DG1.AllowUserToAddRows = False
        Me.DG1.AllowUserToDeleteRows = False
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(6, 148)
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(688, 195)
        Me.DG1.TabIndex = 4
        '
        'G7_Eliminar
        '
        Me.G7_Eliminar.Location = New System.Drawing.Point(167, 81)
        Me.G7_Eliminar.Name = "G7_Eliminar"
        Me.G7_Eliminar.Size = New System.Drawing.Size(112, 29)
        Me.G7_Eliminar.TabIndex = 2
        Me.G7_Eliminar.Text = "Button1"
        Me.G7_Eliminar.UseVisualStyleBackColor = True
        '
        'G7_Salir
        '
        Me.G7_Salir.Location = New System.Drawing.Point(21, 81)
        Me.G7_Salir.Name = "G7_Salir"
        Me.G7_Salir.Size = New System.Drawing.Size(93, 29)
        Me.G7_Salir.TabIndex = 1
        Me.G7_Salir.Text = "Button1"
        Me.G7_Salir.UseVisualStyleBackColor = True
        '
        'G7_CbSituacion
        '
        Me.G7_CbSituacion.FormattingEnabled = True
        Me.G7_CbSituacion.Location = New System.Drawing.Point(21, 31)
        Me.G7_CbSituacion.Name = "G7_CbSituacion"
        Me.G7_CbSituacion.Size = New System.Drawing.Size(258, 21)
        Me.G7_CbSituacion.TabIndex = 0
        '
        'FrmSit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(790, 560)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox7)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmSit"
        Me.Text = "FrmSit"
        Me.GroupBox7.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents G7_Eliminar As System.Windows.Forms.Button
    Friend WithEvents G7_Salir As System.Windows.Forms.Button
    Friend WithEvents G7_CbSituacion As System.Windows.Forms.ComboBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCasarPartidos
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
        Me.ChkTodos = New System.Windows.Forms.CheckBox()
        Me.Lst1 = New System.Windows.Forms.ListBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Lst2 = New System.Windows.Forms.ListBox()
        Me.BtnCasar = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.ChkTodos)
        Me.Frame1.Controls.Add(Me.Lst1)
        Me.Frame1.Location = New System.Drawing.Point(14, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(370, 468)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "GroupBox1"
        '
        'ChkTodos
        '
        Me.ChkTodos.AutoSize = True
        Me.ChkTodos.Location = New System.Drawing.Point(27, 28)
        Me.ChkTodos.Name = "ChkTodos"
        Me.ChkTodos.Size = New System.Drawing.Size(303, 17)
        Me.ChkTodos.TabIndex = 5
        Me.ChkTodos.Text = "Listar todos  los partidos (casados y no casados)"
        Me.ChkTodos.UseVisualStyleBackColor = True
        '
        'Lst1
        '
        Me.Lst1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lst1.FormattingEnabled = True
        Me.Lst1.Location = New System.Drawing.Point(6, 60)
        Me.Lst1.Name = "Lst1"
        Me.Lst1.Size = New System.Drawing.Size(358, 394)
        Me.Lst1.TabIndex = 4
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.Lst2)
        Me.Frame2.Location = New System.Drawing.Point(390, 12)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(389, 468)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "GroupBox2"
        '
        'Lst2
        '
        Me.Lst2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lst2.FormattingEnabled = True
        Me.Lst2.Location = New System.Drawing.Point(6, 60)
        Me.Lst2.Name = "Lst2"
        Me.Lst2.Size = New System.Drawing.Size(377, 394)
        Me.Lst2.TabIndex = 4
        '
        'BtnCasar
        '
        Me.BtnCasar.Location = New System.Drawing.Point(345, 502)
        Me.BtnCasar.Name = "BtnCasar"
        Me.BtnCasar.Size = New System.Drawing.Size(163, 29)
        Me.BtnCasar.TabIndex = 2
        Me.BtnCasar.Text = "Casar partido"
        Me.BtnCasar.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 502)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(163, 29)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "DesCasar partido"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'FrmCasarPartidos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(791, 566)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.BtnCasar)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCasarPartidos"
        Me.Text = "FrmCasarPartidos"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents Lst1 As System.Windows.Forms.ListBox
    Friend WithEvents Lst2 As System.Windows.Forms.ListBox
    Friend WithEvents ChkTodos As System.Windows.Forms.CheckBox
    Friend WithEvents BtnCasar As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class

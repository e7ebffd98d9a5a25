<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFPlaya2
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
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Lst1 = New System.Windows.Forms.ListBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.TxtComentario = New System.Windows.Forms.TextBox()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.BtnCancelar = New System.Windows.Forms.Button()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.RbEqV = New System.Windows.Forms.RadioButton()
        Me.RbEqL = New System.Windows.Forms.RadioButton()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.Lst2 = New System.Windows.Forms.ListBox()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.Lst3 = New System.Windows.Forms.ListBox()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Lst1)
        Me.Frame1.Location = New System.Drawing.Point(3, 3)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(151, 109)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "GroupBox1"
        '
        'Lst1
        '
        Me.Lst1.FormattingEnabled = True
        Me.Lst1.Location = New System.Drawing.Point(9, 19)
        Me.Lst1.Name = "Lst1"
        Me.Lst1.Size = New System.Drawing.Size(136, 82)
        Me.Lst1.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.DG1)
        Me.Frame2.Location = New System.Drawing.Point(3, 116)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(767, 295)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "GroupBox2"
        '
        'DG1
        '
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(6, 19)
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(755, 270)
        Me.DG1.TabIndex = 0
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.TxtComentario)
        Me.Frame3.Location = New System.Drawing.Point(3, 417)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(761, 76)
        Me.Frame3.TabIndex = 2
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "GroupBox3"
        '
        'TxtComentario
        '
        Me.TxtComentario.Location = New System.Drawing.Point(9, 19)
        Me.TxtComentario.Multiline = True
        Me.TxtComentario.Name = "TxtComentario"
        Me.TxtComentario.Size = New System.Drawing.Size(746, 50)
        Me.TxtComentario.TabIndex = 2
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(634, 499)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(124, 27)
        Me.BtnAceptar.TabIndex = 3
        Me.BtnAceptar.Text = "Button1"
        Me.BtnAceptar.UseVisualStyleBackColor = True
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(12, 499)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(124, 27)
        Me.BtnCancelar.TabIndex = 4
        Me.BtnCancelar.Text = "Button1"
        Me.BtnCancelar.UseVisualStyleBackColor = True
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.RbEqV)
        Me.Frame4.Controls.Add(Me.RbEqL)
        Me.Frame4.Location = New System.Drawing.Point(175, 3)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(184, 92)
        Me.Frame4.TabIndex = 5
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "GroupBox1"
        '
        'RbEqV
        '
        Me.RbEqV.AutoSize = True
        Me.RbEqV.Location = New System.Drawing.Point(21, 58)
        Me.RbEqV.Name = "RbEqV"
        Me.RbEqV.Size = New System.Drawing.Size(90, 17)
        Me.RbEqV.TabIndex = 1
        Me.RbEqV.TabStop = True
        Me.RbEqV.Text = "RadioButton2"
        Me.RbEqV.UseVisualStyleBackColor = True
        '
        'RbEqL
        '
        Me.RbEqL.AutoSize = True
        Me.RbEqL.Location = New System.Drawing.Point(21, 19)
        Me.RbEqL.Name = "RbEqL"
        Me.RbEqL.Size = New System.Drawing.Size(90, 17)
        Me.RbEqL.TabIndex = 0
        Me.RbEqL.TabStop = True
        Me.RbEqL.Text = "RadioButton1"
        Me.RbEqL.UseVisualStyleBackColor = True
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.Lst2)
        Me.Frame5.Location = New System.Drawing.Point(389, 3)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(190, 113)
        Me.Frame5.TabIndex = 6
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "GroupBox2"
        '
        'Lst2
        '
        Me.Lst2.FormattingEnabled = True
        Me.Lst2.Location = New System.Drawing.Point(6, 15)
        Me.Lst2.Name = "Lst2"
        Me.Lst2.Size = New System.Drawing.Size(177, 95)
        Me.Lst2.TabIndex = 1
        '
        'Frame6
        '
        Me.Frame6.Controls.Add(Me.Lst3)
        Me.Frame6.Location = New System.Drawing.Point(585, 3)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(190, 113)
        Me.Frame6.TabIndex = 7
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "GroupBox3"
        '
        'Lst3
        '
        Me.Lst3.FormattingEnabled = True
        Me.Lst3.Location = New System.Drawing.Point(6, 15)
        Me.Lst3.Name = "Lst3"
        Me.Lst3.Size = New System.Drawing.Size(177, 95)
        Me.Lst3.TabIndex = 1
        '
        'FrmFPlaya2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(782, 532)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Name = "FrmFPlaya2"
        Me.Text = "FrmFPlaya2"
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Lst1 As System.Windows.Forms.ListBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtComentario As System.Windows.Forms.TextBox
    Friend WithEvents BtnAceptar As System.Windows.Forms.Button
    Friend WithEvents BtnCancelar As System.Windows.Forms.Button
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents RbEqV As System.Windows.Forms.RadioButton
    Friend WithEvents RbEqL As System.Windows.Forms.RadioButton
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents Lst2 As System.Windows.Forms.ListBox
    Friend WithEvents Frame6 As System.Windows.Forms.GroupBox
    Friend WithEvents Lst3 As System.Windows.Forms.ListBox
End Class

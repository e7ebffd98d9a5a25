<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFPlaya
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
        Me.FrameJ = New System.Windows.Forms.GroupBox()
        Me.LstJgP = New System.Windows.Forms.ListBox()
        Me.FrameEq = New System.Windows.Forms.GroupBox()
        Me.RbEqV = New System.Windows.Forms.RadioButton()
        Me.RbEqL = New System.Windows.Forms.RadioButton()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Lst1 = New System.Windows.Forms.ListBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Lst2 = New System.Windows.Forms.ListBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.Lst3 = New System.Windows.Forms.ListBox()
        Me.Frame6 = New System.Windows.Forms.GroupBox()
        Me.Lst6 = New System.Windows.Forms.ListBox()
        Me.Frame7 = New System.Windows.Forms.GroupBox()
        Me.Lst7 = New System.Windows.Forms.ListBox()
        Me.BtnAceptar = New System.Windows.Forms.Button()
        Me.BtnCancelar = New System.Windows.Forms.Button()
        Me.Frame8 = New System.Windows.Forms.GroupBox()
        Me.Lst8 = New System.Windows.Forms.ListBox()
        Me.FrameJ.SuspendLayout()
        Me.FrameEq.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me.Frame7.SuspendLayout()
        Me.Frame8.SuspendLayout()
        Me.SuspendLayout()
        '
        'FrameJ
        '
        Me.FrameJ.Controls.Add(Me.LstJgP)
        Me.FrameJ.Location = New System.Drawing.Point(217, 12)
        Me.FrameJ.Name = "FrameJ"
        Me.FrameJ.Size = New System.Drawing.Size(206, 238)
        Me.FrameJ.TabIndex = 0
        Me.FrameJ.TabStop = False
        Me.FrameJ.Text = "Lst jugadores"
        '
        'LstJgP
        '
        Me.LstJgP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstJgP.FormattingEnabled = True
        Me.LstJgP.ItemHeight = 16
        Me.LstJgP.Location = New System.Drawing.Point(6, 19)
        Me.LstJgP.Name = "LstJgP"
        Me.LstJgP.Size = New System.Drawing.Size(193, 212)
        Me.LstJgP.TabIndex = 0
        '
        'FrameEq
        '
        Me.FrameEq.Controls.Add(Me.RbEqV)
        Me.FrameEq.Controls.Add(Me.RbEqL)
        Me.FrameEq.Location = New System.Drawing.Point(12, 178)
        Me.FrameEq.Name = "FrameEq"
        Me.FrameEq.Size = New System.Drawing.Size(187, 84)
        Me.FrameEq.TabIndex = 1
        Me.FrameEq.TabStop = False
        Me.FrameEq.Text = "GroupBox1"
        '
        'RbEqV
        '
        Me.RbEqV.AutoSize = True
        Me.RbEqV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RbEqV.Location = New System.Drawing.Point(17, 52)
        Me.RbEqV.Name = "RbEqV"
        Me.RbEqV.Size = New System.Drawing.Size(107, 20)
        Me.RbEqV.TabIndex = 1
        Me.RbEqV.TabStop = True
        Me.RbEqV.Text = "RadioButton1"
        Me.RbEqV.UseVisualStyleBackColor = True
        '
        'RbEqL
        '
        Me.RbEqL.AutoSize = True
        Me.RbEqL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RbEqL.Location = New System.Drawing.Point(17, 19)
        Me.RbEqL.Name = "RbEqL"
        Me.RbEqL.Size = New System.Drawing.Size(107, 20)
        Me.RbEqL.TabIndex = 0
        Me.RbEqL.TabStop = True
        Me.RbEqL.Text = "RadioButton1"
        Me.RbEqL.UseVisualStyleBackColor = True
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Lst1)
        Me.Frame1.Location = New System.Drawing.Point(12, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(187, 159)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "GroupBox2"
        '
        'Lst1
        '
        Me.Lst1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lst1.FormattingEnabled = True
        Me.Lst1.ItemHeight = 16
        Me.Lst1.Location = New System.Drawing.Point(6, 19)
        Me.Lst1.Name = "Lst1"
        Me.Lst1.Size = New System.Drawing.Size(169, 116)
        Me.Lst1.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.Lst2)
        Me.Frame2.Location = New System.Drawing.Point(12, 283)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(187, 129)
        Me.Frame2.TabIndex = 3
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "GroupBox1"
        '
        'Lst2
        '
        Me.Lst2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lst2.FormattingEnabled = True
        Me.Lst2.ItemHeight = 16
        Me.Lst2.Location = New System.Drawing.Point(4, 19)
        Me.Lst2.Name = "Lst2"
        Me.Lst2.Size = New System.Drawing.Size(171, 100)
        Me.Lst2.TabIndex = 1
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.Lst3)
        Me.Frame3.Location = New System.Drawing.Point(223, 267)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(196, 103)
        Me.Frame3.TabIndex = 4
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "GroupBox1"
        '
        'Lst3
        '
        Me.Lst3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lst3.FormattingEnabled = True
        Me.Lst3.ItemHeight = 16
        Me.Lst3.Location = New System.Drawing.Point(6, 19)
        Me.Lst3.Name = "Lst3"
        Me.Lst3.Size = New System.Drawing.Size(188, 68)
        Me.Lst3.TabIndex = 2
        '
        'Frame6
        '
        Me.Frame6.Controls.Add(Me.Lst6)
        Me.Frame6.Location = New System.Drawing.Point(217, 394)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(200, 126)
        Me.Frame6.TabIndex = 5
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "GroupBox1"
        '
        'Lst6
        '
        Me.Lst6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lst6.FormattingEnabled = True
        Me.Lst6.ItemHeight = 16
        Me.Lst6.Location = New System.Drawing.Point(6, 16)
        Me.Lst6.Name = "Lst6"
        Me.Lst6.Size = New System.Drawing.Size(188, 100)
        Me.Lst6.TabIndex = 3
        '
        'Frame7
        '
        Me.Frame7.Controls.Add(Me.Lst7)
        Me.Frame7.Location = New System.Drawing.Point(429, 12)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Size = New System.Drawing.Size(209, 196)
        Me.Frame7.TabIndex = 6
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Lst jugadores"
        '
        'Lst7
        '
        Me.Lst7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lst7.FormattingEnabled = True
        Me.Lst7.ItemHeight = 16
        Me.Lst7.Location = New System.Drawing.Point(6, 19)
        Me.Lst7.Name = "Lst7"
        Me.Lst7.Size = New System.Drawing.Size(193, 164)
        Me.Lst7.TabIndex = 0
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(594, 488)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(117, 29)
        Me.BtnAceptar.TabIndex = 7
        Me.BtnAceptar.Text = "Button1"
        Me.BtnAceptar.UseVisualStyleBackColor = True
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(19, 488)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(117, 29)
        Me.BtnCancelar.TabIndex = 8
        Me.BtnCancelar.Text = "Button1"
        Me.BtnCancelar.UseVisualStyleBackColor = True
        '
        'Frame8
        '
        Me.Frame8.Controls.Add(Me.Lst8)
        Me.Frame8.Location = New System.Drawing.Point(429, 216)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Size = New System.Drawing.Size(204, 266)
        Me.Frame8.TabIndex = 9
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "Lst jugadores"
        '
        'Lst8
        '
        Me.Lst8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lst8.FormattingEnabled = True
        Me.Lst8.ItemHeight = 16
        Me.Lst8.Location = New System.Drawing.Point(6, 19)
        Me.Lst8.Name = "Lst8"
        Me.Lst8.Size = New System.Drawing.Size(193, 244)
        Me.Lst8.TabIndex = 0
        '
        'FrmFPlaya
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(782, 532)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame8)
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.Frame7)
        Me.Controls.Add(Me.Frame6)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.FrameEq)
        Me.Controls.Add(Me.FrameJ)
        Me.Name = "FrmFPlaya"
        Me.RightToLeftLayout = True
        Me.Text = "FrmFPlaya"
        Me.FrameJ.ResumeLayout(False)
        Me.FrameEq.ResumeLayout(False)
        Me.FrameEq.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        Me.Frame8.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FrameJ As GroupBox
    Friend WithEvents LstJgP As ListBox
    Friend WithEvents FrameEq As GroupBox
    Friend WithEvents RbEqV As RadioButton
    Friend WithEvents RbEqL As RadioButton
    Friend WithEvents Frame1 As GroupBox
    Friend WithEvents Lst1 As ListBox
    Friend WithEvents Frame2 As GroupBox
    Friend WithEvents Lst2 As ListBox
    Friend WithEvents Frame3 As GroupBox
    Friend WithEvents Lst3 As ListBox
    Friend WithEvents Frame6 As GroupBox
    Friend WithEvents Lst6 As ListBox
    Friend WithEvents Frame7 As GroupBox
    Friend WithEvents Lst7 As ListBox
    Friend WithEvents BtnAceptar As Button
    Friend WithEvents BtnCancelar As Button
    Friend WithEvents Frame8 As GroupBox
    Friend WithEvents Lst8 As ListBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTvs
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
        Me.LstTvs = New System.Windows.Forms.CheckedListBox()
        Me.BtnAct = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.cbGTvs = New System.Windows.Forms.ComboBox()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.LstTvs)
        Me.Frame1.Location = New System.Drawing.Point(12, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(304, 502)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Televisiones"
        '
        'LstTvs
        '
        Me.LstTvs.CheckOnClick = True
        Me.LstTvs.FormattingEnabled = True
        Me.LstTvs.Location = New System.Drawing.Point(6, 19)
        Me.LstTvs.Name = "LstTvs"
        Me.LstTvs.Size = New System.Drawing.Size(287, 469)
        Me.LstTvs.TabIndex = 0
        '
        'BtnAct
        '
        Me.BtnAct.Location = New System.Drawing.Point(352, 108)
        Me.BtnAct.Name = "BtnAct"
        Me.BtnAct.Size = New System.Drawing.Size(151, 27)
        Me.BtnAct.TabIndex = 1
        Me.BtnAct.Text = "Actualizar lista TV's"
        Me.BtnAct.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(349, 381)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(153, 29)
        Me.BtnCancel.TabIndex = 2
        Me.BtnCancel.Text = "Cancelar"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.cbGTvs)
        Me.Frame2.Location = New System.Drawing.Point(120, 216)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(318, 109)
        Me.Frame2.TabIndex = 4
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Elige grupo de Televiones"
        '
        'cbGTvs
        '
        Me.cbGTvs.FormattingEnabled = True
        Me.cbGTvs.Location = New System.Drawing.Point(21, 38)
        Me.cbGTvs.Name = "cbGTvs"
        Me.cbGTvs.Size = New System.Drawing.Size(252, 21)
        Me.cbGTvs.TabIndex = 0
        '
        'FrmTvs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(559, 540)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnAct)
        Me.Controls.Add(Me.Frame1)
        Me.Name = "FrmTvs"
        Me.Text = "FrmTvs"
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents LstTvs As System.Windows.Forms.CheckedListBox
    Friend WithEvents BtnAct As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents cbGTvs As System.Windows.Forms.ComboBox
End Class

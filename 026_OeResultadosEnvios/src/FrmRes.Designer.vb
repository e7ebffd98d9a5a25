<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRes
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
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.BtnLst = New System.Windows.Forms.Button()
        Me.Btn2 = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.DG1)
        Me.Frame1.Location = New System.Drawing.Point(12, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(1336, 714)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        '
        'DG1
        '
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(6, 19)
        Me.DG1.Name = "DG1"
        Me.DG1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(1311, 681)
        Me.DG1.TabIndex = 0
        '
        'BtnLst
        '
        Me.BtnLst.Location = New System.Drawing.Point(546, 732)
        Me.BtnLst.Name = "BtnLst"
        Me.BtnLst.Size = New System.Drawing.Size(170, 22)
        Me.BtnLst.TabIndex = 1
        Me.BtnLst.Text = "Exporta a fichero xls"
        Me.BtnLst.UseVisualStyleBackColor = True
        '
        'Btn2
        '
        Me.Btn2.Location = New System.Drawing.Point(825, 732)
        Me.Btn2.Name = "Btn2"
        Me.Btn2.Size = New System.Drawing.Size(504, 22)
        Me.Btn2.TabIndex = 2
        Me.Btn2.Text = "Salvar todos los archivos referenciados en este flex en un directorio"
        Me.Btn2.UseVisualStyleBackColor = True
        '
        'FrmRes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1380, 760)
        Me.ControlBox = False
        Me.Controls.Add(Me.Btn2)
        Me.Controls.Add(Me.BtnLst)
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmRes"
        Me.Text = "FrmRes"
        Me.Frame1.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents BtnLst As System.Windows.Forms.Button
    Friend WithEvents Btn2 As System.Windows.Forms.Button
End Class

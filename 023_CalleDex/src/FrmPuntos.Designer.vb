<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPuntos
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BtnActP = New System.Windows.Forms.Button()
        Me.dgP = New System.Windows.Forms.DataGridView()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BtnActM = New System.Windows.Forms.Button()
        Me.dgM = New System.Windows.Forms.DataGridView()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BtnActP)
        Me.GroupBox1.Controls.Add(Me.dgP)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 15)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(401, 503)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Puntos Carrera  pilotos"
        '
        'BtnActP
        '
        Me.BtnActP.Location = New System.Drawing.Point(72, 447)
        Me.BtnActP.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnActP.Name = "BtnActP"
        Me.BtnActP.Size = New System.Drawing.Size(185, 37)
        Me.BtnActP.TabIndex = 2
        Me.BtnActP.Text = "Actualizar"
        Me.BtnActP.UseVisualStyleBackColor = True
        '
        'dgP
        '
        Me.dgP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgP.Location = New System.Drawing.Point(8, 23)
        Me.dgP.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.dgP.Name = "dgP"
        Me.dgP.Size = New System.Drawing.Size(369, 416)
        Me.dgP.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BtnActM)
        Me.GroupBox2.Controls.Add(Me.dgM)
        Me.GroupBox2.Location = New System.Drawing.Point(481, 15)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Size = New System.Drawing.Size(401, 503)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Puntos Marcas"
        '
        'BtnActM
        '
        Me.BtnActM.Location = New System.Drawing.Point(91, 447)
        Me.BtnActM.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnActM.Name = "BtnActM"
        Me.BtnActM.Size = New System.Drawing.Size(185, 37)
        Me.BtnActM.TabIndex = 1
        Me.BtnActM.Text = "Actualizar"
        Me.BtnActM.UseVisualStyleBackColor = True
        '
        'dgM
        '
        Me.dgM.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgM.Location = New System.Drawing.Point(8, 23)
        Me.dgM.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.dgM.Name = "dgM"
        Me.dgM.Size = New System.Drawing.Size(369, 416)
        Me.dgM.TabIndex = 0
        '
        'FrmPuntos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(912, 533)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmPuntos"
        Me.Text = "Puntos asignados segun puesto en la carrera"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.dgP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.dgM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnActP As System.Windows.Forms.Button
    Friend WithEvents dgP As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnActM As System.Windows.Forms.Button
    Friend WithEvents dgM As System.Windows.Forms.DataGridView
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDeportesCal
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cbAños = New System.Windows.Forms.ComboBox()
        Me.cbMeses = New System.Windows.Forms.ComboBox()
        Me.txtDesdeDia = New System.Windows.Forms.TextBox()
        Me.txtHastaDia = New System.Windows.Forms.TextBox()
        Me.btnAñadir = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cbOpc = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnXml = New System.Windows.Forms.Button()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.BtnActualizaDeCalendario = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbAños
        '
        Me.cbAños.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAños.FormattingEnabled = True
        Me.cbAños.Location = New System.Drawing.Point(460, 4)
        Me.cbAños.Name = "cbAños"
        Me.cbAños.Size = New System.Drawing.Size(75, 24)
        Me.cbAños.TabIndex = 1
        Me.cbAños.Visible = False
        '
        'cbMeses
        '
        Me.cbMeses.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMeses.FormattingEnabled = True
        Me.cbMeses.Location = New System.Drawing.Point(561, 4)
        Me.cbMeses.Name = "cbMeses"
        Me.cbMeses.Size = New System.Drawing.Size(75, 24)
        Me.cbMeses.TabIndex = 2
        Me.cbMeses.Visible = False
        '
        'txtDesdeDia
        '
        Me.txtDesdeDia.Location = New System.Drawing.Point(641, 6)
        Me.txtDesdeDia.Name = "txtDesdeDia"
        Me.txtDesdeDia.Size = New System.Drawing.Size(36, 20)
        Me.txtDesdeDia.TabIndex = 3
        Me.txtDesdeDia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtDesdeDia.Visible = False
        '
        'txtHastaDia
        '
        Me.txtHastaDia.Location = New System.Drawing.Point(692, 6)
        Me.txtHastaDia.Name = "txtHastaDia"
        Me.txtHastaDia.Size = New System.Drawing.Size(36, 20)
        Me.txtHastaDia.TabIndex = 4
        Me.txtHastaDia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtHastaDia.Visible = False
        '
        'btnAñadir
        '
        Me.btnAñadir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAñadir.Location = New System.Drawing.Point(760, 573)
        Me.btnAñadir.Name = "btnAñadir"
        Me.btnAñadir.Size = New System.Drawing.Size(118, 24)
        Me.btnAñadir.TabIndex = 5
        Me.btnAñadir.Text = "Actualizar"
        Me.btnAñadir.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Location = New System.Drawing.Point(10, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(428, 29)
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'cbOpc
        '
        Me.cbOpc.FormattingEnabled = True
        Me.cbOpc.Location = New System.Drawing.Point(79, 11)
        Me.cbOpc.Name = "cbOpc"
        Me.cbOpc.Size = New System.Drawing.Size(188, 21)
        Me.cbOpc.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(26, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 15)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Opción"
        '
        'btnXml
        '
        Me.btnXml.BackColor = System.Drawing.Color.Coral
        Me.btnXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml.ForeColor = System.Drawing.Color.White
        Me.btnXml.Location = New System.Drawing.Point(376, 7)
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(50, 23)
        Me.btnXml.TabIndex = 9
        Me.btnXml.Text = "XML"
        Me.btnXml.UseVisualStyleBackColor = False
        '
        'DG1
        '
        Me.DG1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(10, 41)
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(868, 526)
        Me.DG1.TabIndex = 10
        '
        'BtnActualizaDeCalendario
        '
        Me.BtnActualizaDeCalendario.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnActualizaDeCalendario.Location = New System.Drawing.Point(12, 573)
        Me.BtnActualizaDeCalendario.Name = "BtnActualizaDeCalendario"
        Me.BtnActualizaDeCalendario.Size = New System.Drawing.Size(229, 24)
        Me.BtnActualizaDeCalendario.TabIndex = 11
        Me.BtnActualizaDeCalendario.Text = "Actualizar usando calendarios "
        Me.BtnActualizaDeCalendario.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(263, 580)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(399, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "'Click' para marcar día de competición. 'DblClick' para marcar día que hay medall" & _
    "as"
        '
        'FrmDeportesCal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(890, 631)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BtnActualizaDeCalendario)
        Me.Controls.Add(Me.DG1)
        Me.Controls.Add(Me.btnXml)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbOpc)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnAñadir)
        Me.Controls.Add(Me.txtHastaDia)
        Me.Controls.Add(Me.txtDesdeDia)
        Me.Controls.Add(Me.cbMeses)
        Me.Controls.Add(Me.cbAños)
        Me.Name = "FrmDeportesCal"
        Me.ShowInTaskbar = False
        Me.Text = "CALENDARIO   DEPORTES"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbAños As System.Windows.Forms.ComboBox
    Friend WithEvents cbMeses As System.Windows.Forms.ComboBox
    Friend WithEvents txtDesdeDia As System.Windows.Forms.TextBox
    Friend WithEvents txtHastaDia As System.Windows.Forms.TextBox
    Friend WithEvents btnAñadir As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cbOpc As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnXml As System.Windows.Forms.Button
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents BtnActualizaDeCalendario As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class

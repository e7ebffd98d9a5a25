<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsulta
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsulta))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cbDeportes = New System.Windows.Forms.ComboBox()
        Me.cbIdm = New System.Windows.Forms.ComboBox()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.cbFec = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dgvNOT = New System.Windows.Forms.DataGridView()
        Me.DTP1 = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvNOT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DTP1)
        Me.GroupBox2.Controls.Add(Me.cbDeportes)
        Me.GroupBox2.Controls.Add(Me.cbIdm)
        Me.GroupBox2.Controls.Add(Me.btnBuscar)
        Me.GroupBox2.Controls.Add(Me.cbFec)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(3, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(785, 45)
        Me.GroupBox2.TabIndex = 24
        Me.GroupBox2.TabStop = False
        '
        'cbDeportes
        '
        Me.cbDeportes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDeportes.FormattingEnabled = True
        Me.cbDeportes.ItemHeight = 15
        Me.cbDeportes.Location = New System.Drawing.Point(190, 17)
        Me.cbDeportes.MaxDropDownItems = 40
        Me.cbDeportes.Name = "cbDeportes"
        Me.cbDeportes.Size = New System.Drawing.Size(280, 23)
        Me.cbDeportes.TabIndex = 18
        '
        'cbIdm
        '
        Me.cbIdm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbIdm.FormattingEnabled = True
        Me.cbIdm.ItemHeight = 15
        Me.cbIdm.Location = New System.Drawing.Point(9, 17)
        Me.cbIdm.Name = "cbIdm"
        Me.cbIdm.Size = New System.Drawing.Size(175, 23)
        Me.cbIdm.TabIndex = 17
        '
        'btnBuscar
        '
        Me.btnBuscar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscar.Image = CType(resources.GetObject("btnBuscar.Image"), System.Drawing.Image)
        Me.btnBuscar.Location = New System.Drawing.Point(697, 16)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(23, 23)
        Me.btnBuscar.TabIndex = 16
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'cbFec
        '
        Me.cbFec.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFec.FormattingEnabled = True
        Me.cbFec.ItemHeight = 15
        Me.cbFec.Location = New System.Drawing.Point(474, 17)
        Me.cbFec.Name = "cbFec"
        Me.cbFec.Size = New System.Drawing.Size(203, 23)
        Me.cbFec.TabIndex = 15
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dgvNOT)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 53)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(785, 501)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Noticias"
        '
        'dgvNOT
        '
        Me.dgvNOT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvNOT.Location = New System.Drawing.Point(6, 20)
        Me.dgvNOT.Name = "dgvNOT"
        Me.dgvNOT.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvNOT.Size = New System.Drawing.Size(768, 475)
        Me.dgvNOT.TabIndex = 1
        '
        'DTP1
        '
        Me.DTP1.Location = New System.Drawing.Point(741, 18)
        Me.DTP1.Name = "DTP1"
        Me.DTP1.Size = New System.Drawing.Size(32, 21)
        Me.DTP1.TabIndex = 19
        Me.DTP1.Visible = False
        '
        'frmConsulta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "frmConsulta"
        Me.Text = "frmConsulta"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.dgvNOT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents cbFec As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbIdm As System.Windows.Forms.ComboBox
    Friend WithEvents cbDeportes As System.Windows.Forms.ComboBox
    Friend WithEvents dgvNOT As System.Windows.Forms.DataGridView
    Friend WithEvents DTP1 As System.Windows.Forms.DateTimePicker
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmClfsEtapa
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LstCorredores = New System.Windows.Forms.ListBox()
        Me.LstEquipos = New System.Windows.Forms.ListBox()
        Me.GR3 = New System.Windows.Forms.GroupBox()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.G3_MskDiff = New System.Windows.Forms.MaskedTextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.G3_Nid = New System.Windows.Forms.TextBox()
        Me.G3_Salir = New System.Windows.Forms.Button()
        Me.G3_Eliminar = New System.Windows.Forms.Button()
        Me.G3_Anadir = New System.Windows.Forms.Button()
        Me.G3_C1 = New System.Windows.Forms.Button()
        Me.G3_Diff = New System.Windows.Forms.TextBox()
        Me.G3_Dorsal = New System.Windows.Forms.TextBox()
        Me.G3_Nombre = New System.Windows.Forms.TextBox()
        Me.G3_Puesto = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DG2 = New System.Windows.Forms.DataGridView()
        Me.BtnCancelar = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GR3.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LstCorredores)
        Me.GroupBox1.Controls.Add(Me.LstEquipos)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 26)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(229, 430)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'LstCorredores
        '
        Me.LstCorredores.BackColor = System.Drawing.Color.White
        Me.LstCorredores.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstCorredores.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LstCorredores.FormattingEnabled = True
        Me.LstCorredores.ItemHeight = 15
        Me.LstCorredores.Location = New System.Drawing.Point(7, 18)
        Me.LstCorredores.Name = "LstCorredores"
        Me.LstCorredores.Size = New System.Drawing.Size(210, 154)
        Me.LstCorredores.TabIndex = 1
        '
        'LstEquipos
        '
        Me.LstEquipos.BackColor = System.Drawing.Color.White
        Me.LstEquipos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstEquipos.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LstEquipos.FormattingEnabled = True
        Me.LstEquipos.ItemHeight = 15
        Me.LstEquipos.Location = New System.Drawing.Point(6, 178)
        Me.LstEquipos.Name = "LstEquipos"
        Me.LstEquipos.Size = New System.Drawing.Size(212, 244)
        Me.LstEquipos.TabIndex = 0
        '
        'GR3
        '
        Me.GR3.Controls.Add(Me.DG1)
        Me.GR3.Controls.Add(Me.G3_MskDiff)
        Me.GR3.Controls.Add(Me.Label9)
        Me.GR3.Controls.Add(Me.Label8)
        Me.GR3.Controls.Add(Me.Label7)
        Me.GR3.Controls.Add(Me.G3_Nid)
        Me.GR3.Controls.Add(Me.G3_Salir)
        Me.GR3.Controls.Add(Me.G3_Eliminar)
        Me.GR3.Controls.Add(Me.G3_Anadir)
        Me.GR3.Controls.Add(Me.G3_C1)
        Me.GR3.Controls.Add(Me.G3_Diff)
        Me.GR3.Controls.Add(Me.G3_Dorsal)
        Me.GR3.Controls.Add(Me.G3_Nombre)
        Me.GR3.Controls.Add(Me.G3_Puesto)
        Me.GR3.Location = New System.Drawing.Point(256, 26)
        Me.GR3.Name = "GR3"
        Me.GR3.Size = New System.Drawing.Size(489, 342)
        Me.GR3.TabIndex = 8
        Me.GR3.TabStop = False
        Me.GR3.Text = "GroupBox3"
        '
        'DG1
        '
        Me.DG1.AllowUserToAddRows = False
        Me.DG1.AllowUserToDeleteRows = False
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(9, 111)
        Me.DG1.Name = "DG1"
        Me.DG1.RowHeadersVisible = False
        Me.DG1.Size = New System.Drawing.Size(474, 191)
        Me.DG1.TabIndex = 14
        '
        'G3_MskDiff
        '
        Me.G3_MskDiff.Location = New System.Drawing.Point(122, 53)
        Me.G3_MskDiff.Mask = "00:00:00"
        Me.G3_MskDiff.Name = "G3_MskDiff"
        Me.G3_MskDiff.Size = New System.Drawing.Size(53, 20)
        Me.G3_MskDiff.TabIndex = 13
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(14, 79)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(39, 13)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "Label9"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(151, 76)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(39, 13)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Label8"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 37)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(39, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Label7"
        '
        'G3_Nid
        '
        Me.G3_Nid.Location = New System.Drawing.Point(271, 73)
        Me.G3_Nid.Name = "G3_Nid"
        Me.G3_Nid.Size = New System.Drawing.Size(67, 20)
        Me.G3_Nid.TabIndex = 9
        Me.G3_Nid.Visible = False
        '
        'G3_Salir
        '
        Me.G3_Salir.Location = New System.Drawing.Point(327, 309)
        Me.G3_Salir.Name = "G3_Salir"
        Me.G3_Salir.Size = New System.Drawing.Size(61, 19)
        Me.G3_Salir.TabIndex = 8
        Me.G3_Salir.Text = "Button5"
        Me.G3_Salir.UseVisualStyleBackColor = True
        '
        'G3_Eliminar
        '
        Me.G3_Eliminar.Location = New System.Drawing.Point(39, 313)
        Me.G3_Eliminar.Name = "G3_Eliminar"
        Me.G3_Eliminar.Size = New System.Drawing.Size(67, 19)
        Me.G3_Eliminar.TabIndex = 7
        Me.G3_Eliminar.Text = "Button4"
        Me.G3_Eliminar.UseVisualStyleBackColor = True
        '
        'G3_Anadir
        '
        Me.G3_Anadir.Location = New System.Drawing.Point(344, 73)
        Me.G3_Anadir.Name = "G3_Anadir"
        Me.G3_Anadir.Size = New System.Drawing.Size(66, 20)
        Me.G3_Anadir.TabIndex = 6
        Me.G3_Anadir.Text = "Button3"
        Me.G3_Anadir.UseVisualStyleBackColor = True
        '
        'G3_C1
        '
        Me.G3_C1.Location = New System.Drawing.Point(112, 74)
        Me.G3_C1.Name = "G3_C1"
        Me.G3_C1.Size = New System.Drawing.Size(32, 20)
        Me.G3_C1.TabIndex = 5
        Me.G3_C1.Text = "OK"
        Me.G3_C1.UseVisualStyleBackColor = True
        '
        'G3_Diff
        '
        Me.G3_Diff.Location = New System.Drawing.Point(255, 72)
        Me.G3_Diff.Name = "G3_Diff"
        Me.G3_Diff.Size = New System.Drawing.Size(83, 20)
        Me.G3_Diff.TabIndex = 4
        '
        'G3_Dorsal
        '
        Me.G3_Dorsal.Location = New System.Drawing.Point(59, 74)
        Me.G3_Dorsal.Name = "G3_Dorsal"
        Me.G3_Dorsal.Size = New System.Drawing.Size(44, 20)
        Me.G3_Dorsal.TabIndex = 3
        '
        'G3_Nombre
        '
        Me.G3_Nombre.Location = New System.Drawing.Point(228, 34)
        Me.G3_Nombre.Name = "G3_Nombre"
        Me.G3_Nombre.Size = New System.Drawing.Size(229, 20)
        Me.G3_Nombre.TabIndex = 2
        '
        'G3_Puesto
        '
        Me.G3_Puesto.Location = New System.Drawing.Point(59, 34)
        Me.G3_Puesto.Name = "G3_Puesto"
        Me.G3_Puesto.Size = New System.Drawing.Size(51, 20)
        Me.G3_Puesto.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DG2)
        Me.GroupBox2.Location = New System.Drawing.Point(256, 383)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(489, 165)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "GroupBox2"
        '
        'DG2
        '
        Me.DG2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG2.Location = New System.Drawing.Point(9, 19)
        Me.DG2.Name = "DG2"
        Me.DG2.RowHeadersVisible = False
        Me.DG2.Size = New System.Drawing.Size(474, 140)
        Me.DG2.TabIndex = 0
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(18, 471)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(90, 23)
        Me.BtnCancelar.TabIndex = 10
        Me.BtnCancelar.Text = "Cancelar"
        Me.BtnCancelar.UseVisualStyleBackColor = True
        '
        'FrmClfsEtapa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(790, 560)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GR3)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmClfsEtapa"
        Me.Text = "FrmClfsEtapa"
        Me.GroupBox1.ResumeLayout(False)
        Me.GR3.ResumeLayout(False)
        Me.GR3.PerformLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LstCorredores As System.Windows.Forms.ListBox
    Friend WithEvents LstEquipos As System.Windows.Forms.ListBox
    Public WithEvents GR3 As System.Windows.Forms.GroupBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents G3_MskDiff As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents G3_Nid As System.Windows.Forms.TextBox
    Friend WithEvents G3_Salir As System.Windows.Forms.Button
    Friend WithEvents G3_Eliminar As System.Windows.Forms.Button
    Friend WithEvents G3_Anadir As System.Windows.Forms.Button
    Friend WithEvents G3_C1 As System.Windows.Forms.Button
    Friend WithEvents G3_Diff As System.Windows.Forms.TextBox
    Friend WithEvents G3_Dorsal As System.Windows.Forms.TextBox
    Friend WithEvents G3_Nombre As System.Windows.Forms.TextBox
    Friend WithEvents G3_Puesto As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DG2 As System.Windows.Forms.DataGridView
    Friend WithEvents BtnCancelar As System.Windows.Forms.Button
End Class

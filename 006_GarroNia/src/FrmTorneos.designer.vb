<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTorneos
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
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.DG2 = New System.Windows.Forms.DataGridView()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.CbCat = New System.Windows.Forms.ComboBox()
        Me.CbSex = New System.Windows.Forms.ComboBox()
        Me.BtnCasar = New System.Windows.Forms.Button()
        Me.BtnSalir = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFile1 = New System.Windows.Forms.OpenFileDialog()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.cbTemporada = New System.Windows.Forms.ComboBox()
        Me.Frame1.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.DG1)
        Me.Frame1.Location = New System.Drawing.Point(2, 121)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(476, 386)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Torneos Rendarex"
        '
        'DG1
        '
        Me.DG1.AllowUserToAddRows = False
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(7, 20)
        Me.DG1.MultiSelect = False
        Me.DG1.Name = "DG1"
        Me.DG1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DG1.Size = New System.Drawing.Size(463, 360)
        Me.DG1.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.DG2)
        Me.Frame2.Location = New System.Drawing.Point(484, 121)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(458, 386)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Competiciones  MiraRix"
        '
        'DG2
        '
        Me.DG2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG2.Location = New System.Drawing.Point(8, 23)
        Me.DG2.MultiSelect = False
        Me.DG2.Name = "DG2"
        Me.DG2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DG2.Size = New System.Drawing.Size(444, 357)
        Me.DG2.TabIndex = 0
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.cbTemporada)
        Me.Frame3.Controls.Add(Me.Label1)
        Me.Frame3.Controls.Add(Me.Button1)
        Me.Frame3.Controls.Add(Me.CbCat)
        Me.Frame3.Controls.Add(Me.CbSex)
        Me.Frame3.Location = New System.Drawing.Point(24, 16)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(789, 80)
        Me.Frame3.TabIndex = 2
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Selecciona temporada, caracteristicas de torneos a casar"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Label1"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(211, 27)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(81, 25)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Seleccione Fichero AB de torneos"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'CbCat
        '
        Me.CbCat.FormattingEnabled = True
        Me.CbCat.Location = New System.Drawing.Point(583, 30)
        Me.CbCat.Name = "CbCat"
        Me.CbCat.Size = New System.Drawing.Size(144, 21)
        Me.CbCat.TabIndex = 1
        '
        'CbSex
        '
        Me.CbSex.FormattingEnabled = True
        Me.CbSex.Location = New System.Drawing.Point(330, 29)
        Me.CbSex.Name = "CbSex"
        Me.CbSex.Size = New System.Drawing.Size(183, 21)
        Me.CbSex.TabIndex = 0
        '
        'BtnCasar
        '
        Me.BtnCasar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCasar.Location = New System.Drawing.Point(586, 520)
        Me.BtnCasar.Name = "BtnCasar"
        Me.BtnCasar.Size = New System.Drawing.Size(116, 26)
        Me.BtnCasar.TabIndex = 3
        Me.BtnCasar.Text = "Casar Torneo"
        Me.BtnCasar.UseVisualStyleBackColor = True
        '
        'BtnSalir
        '
        Me.BtnSalir.Location = New System.Drawing.Point(55, 520)
        Me.BtnSalir.Name = "BtnSalir"
        Me.BtnSalir.Size = New System.Drawing.Size(101, 32)
        Me.BtnSalir.TabIndex = 4
        Me.BtnSalir.Text = "Salir"
        Me.BtnSalir.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'OpenFile1
        '
        Me.OpenFile1.FileName = "OpenFileDialog1"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(248, 532)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(132, 20)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'cbTemporada
        '
        Me.cbTemporada.FormattingEnabled = True
        Me.cbTemporada.Location = New System.Drawing.Point(20, 29)
        Me.cbTemporada.Name = "cbTemporada"
        Me.cbTemporada.Size = New System.Drawing.Size(167, 21)
        Me.cbTemporada.TabIndex = 4
        '
        'FrmTorneos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(965, 572)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.BtnSalir)
        Me.Controls.Add(Me.BtnCasar)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmTorneos"
        Me.Text = "FrmTorneos"
        Me.Frame1.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        CType(Me.DG2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents CbSex As System.Windows.Forms.ComboBox
    Friend WithEvents CbCat As System.Windows.Forms.ComboBox
    Friend WithEvents BtnCasar As System.Windows.Forms.Button
    Friend WithEvents BtnSalir As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFile1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents DG2 As System.Windows.Forms.DataGridView
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents cbTemporada As System.Windows.Forms.ComboBox
End Class

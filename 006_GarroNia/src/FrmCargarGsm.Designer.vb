<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCargarGsm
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
        Me.Btn1 = New System.Windows.Forms.Button()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.cb3 = New System.Windows.Forms.ComboBox()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.cb2 = New System.Windows.Forms.ComboBox()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.Cb1 = New System.Windows.Forms.ComboBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.DG1 = New System.Windows.Forms.DataGridView()
        Me.Btn2 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DGV2 = New System.Windows.Forms.DataGridView()
        Me.Frame1.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGV2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.Btn1)
        Me.Frame1.Controls.Add(Me.Frame5)
        Me.Frame1.Controls.Add(Me.Frame4)
        Me.Frame1.Controls.Add(Me.Frame3)
        Me.Frame1.Location = New System.Drawing.Point(29, 22)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(924, 96)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Seleccionar  datos a cargar"
        '
        'Btn1
        '
        Me.Btn1.Location = New System.Drawing.Point(756, 43)
        Me.Btn1.Name = "Btn1"
        Me.Btn1.Size = New System.Drawing.Size(146, 24)
        Me.Btn1.TabIndex = 3
        Me.Btn1.Text = "Cargar Clasificación"
        Me.Btn1.UseVisualStyleBackColor = True
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.cb3)
        Me.Frame5.Location = New System.Drawing.Point(525, 31)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(208, 42)
        Me.Frame5.TabIndex = 2
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Seleccionar tipo clasificación"
        '
        'cb3
        '
        Me.cb3.FormattingEnabled = True
        Me.cb3.Location = New System.Drawing.Point(17, 15)
        Me.cb3.Name = "cb3"
        Me.cb3.Size = New System.Drawing.Size(185, 21)
        Me.cb3.TabIndex = 0
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.cb2)
        Me.Frame4.Location = New System.Drawing.Point(271, 31)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(208, 42)
        Me.Frame4.TabIndex = 1
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Seleccionar Etapa/Gp"
        '
        'cb2
        '
        Me.cb2.FormattingEnabled = True
        Me.cb2.Location = New System.Drawing.Point(17, 15)
        Me.cb2.Name = "cb2"
        Me.cb2.Size = New System.Drawing.Size(185, 21)
        Me.cb2.TabIndex = 0
        '
        'Frame3
        '
        Me.Frame3.Controls.Add(Me.Cb1)
        Me.Frame3.Location = New System.Drawing.Point(19, 31)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(208, 42)
        Me.Frame3.TabIndex = 0
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Seleccionar Competicion"
        '
        'Cb1
        '
        Me.Cb1.FormattingEnabled = True
        Me.Cb1.Location = New System.Drawing.Point(17, 15)
        Me.Cb1.Name = "Cb1"
        Me.Cb1.Size = New System.Drawing.Size(185, 21)
        Me.Cb1.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.DG1)
        Me.Frame2.Location = New System.Drawing.Point(29, 124)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(556, 410)
        Me.Frame2.TabIndex = 1
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Datos Prueba"
        '
        'DG1
        '
        Me.DG1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG1.Location = New System.Drawing.Point(6, 19)
        Me.DG1.Name = "DG1"
        Me.DG1.Size = New System.Drawing.Size(542, 385)
        Me.DG1.TabIndex = 0
        '
        'Btn2
        '
        Me.Btn2.Location = New System.Drawing.Point(114, 540)
        Me.Btn2.Name = "Btn2"
        Me.Btn2.Size = New System.Drawing.Size(243, 24)
        Me.Btn2.TabIndex = 4
        Me.Btn2.Text = "Sacar rondas Compe SDAPI"
        Me.Btn2.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DGV2)
        Me.GroupBox1.Location = New System.Drawing.Point(591, 124)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(227, 404)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'DGV2
        '
        Me.DGV2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV2.Location = New System.Drawing.Point(6, 19)
        Me.DGV2.Name = "DGV2"
        Me.DGV2.Size = New System.Drawing.Size(209, 379)
        Me.DGV2.TabIndex = 0
        '
        'FrmCargarGsm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(965, 572)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Btn2)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmCargarGsm"
        Me.Text = "FrmCargarGsm"
        Me.Frame1.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        CType(Me.DG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DGV2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
    Friend WithEvents Cb1 As System.Windows.Forms.ComboBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents cb2 As System.Windows.Forms.ComboBox
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents cb3 As System.Windows.Forms.ComboBox
    Friend WithEvents Btn1 As System.Windows.Forms.Button
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents Btn2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV2 As System.Windows.Forms.DataGridView
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmXml_Clientes_TCM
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmXml_Clientes_TCM))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvCLI = New System.Windows.Forms.DataGridView()
        Me.btnXml_TCM = New System.Windows.Forms.Button()
        Me.dgvXml = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkCli = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtChkCom = New System.Windows.Forms.TextBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.btnXml_TC1 = New System.Windows.Forms.Button()
        CType(Me.dgvCLI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvXml, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvCLI
        '
        Me.dgvCLI.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvCLI.BackgroundColor = System.Drawing.Color.White
        Me.dgvCLI.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCLI.Location = New System.Drawing.Point(8, 97)
        Me.dgvCLI.Name = "dgvCLI"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCLI.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvCLI.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCLI.Size = New System.Drawing.Size(395, 489)
        Me.dgvCLI.TabIndex = 81
        '
        'btnXml_TCM
        '
        Me.btnXml_TCM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml_TCM.Image = CType(resources.GetObject("btnXml_TCM.Image"), System.Drawing.Image)
        Me.btnXml_TCM.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnXml_TCM.Location = New System.Drawing.Point(266, 19)
        Me.btnXml_TCM.Name = "btnXml_TCM"
        Me.btnXml_TCM.Size = New System.Drawing.Size(132, 25)
        Me.btnXml_TCM.TabIndex = 80
        Me.btnXml_TCM.Text = "Generar TCM"
        Me.btnXml_TCM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnXml_TCM.UseVisualStyleBackColor = True
        '
        'dgvXml
        '
        Me.dgvXml.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvXml.BackgroundColor = System.Drawing.Color.White
        Me.dgvXml.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvXml.Location = New System.Drawing.Point(423, 12)
        Me.dgvXml.Name = "dgvXml"
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvXml.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvXml.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvXml.Size = New System.Drawing.Size(480, 702)
        Me.dgvXml.TabIndex = 82
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.btnXml_TCM)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(409, 82)
        Me.GroupBox1.TabIndex = 83
        Me.GroupBox1.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(81, 52)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkCli)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtChkCom)
        Me.GroupBox2.Controls.Add(Me.PictureBox2)
        Me.GroupBox2.Controls.Add(Me.btnXml_TC1)
        Me.GroupBox2.Controls.Add(Me.dgvCLI)
        Me.GroupBox2.Location = New System.Drawing.Point(7, 95)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(409, 619)
        Me.GroupBox2.TabIndex = 84
        Me.GroupBox2.TabStop = False
        '
        'chkCli
        '
        Me.chkCli.AutoSize = True
        Me.chkCli.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCli.Location = New System.Drawing.Point(14, 77)
        Me.chkCli.Name = "chkCli"
        Me.chkCli.Size = New System.Drawing.Size(243, 17)
        Me.chkCli.TabIndex = 84
        Me.chkCli.Text = "Marcar / Desmarcar todos los Clientes"
        Me.chkCli.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(297, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 12)
        Me.Label4.TabIndex = 83
        Me.Label4.Text = "Marcados"
        '
        'txtChkCom
        '
        Me.txtChkCom.Enabled = False
        Me.txtChkCom.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtChkCom.Location = New System.Drawing.Point(350, 76)
        Me.txtChkCom.Name = "txtChkCom"
        Me.txtChkCom.Size = New System.Drawing.Size(48, 18)
        Me.txtChkCom.TabIndex = 82
        Me.txtChkCom.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(8, 16)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(81, 52)
        Me.PictureBox2.TabIndex = 0
        Me.PictureBox2.TabStop = False
        '
        'btnXml_TC1
        '
        Me.btnXml_TC1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnXml_TC1.Image = CType(resources.GetObject("btnXml_TC1.Image"), System.Drawing.Image)
        Me.btnXml_TC1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnXml_TC1.Location = New System.Drawing.Point(266, 16)
        Me.btnXml_TC1.Name = "btnXml_TC1"
        Me.btnXml_TC1.Size = New System.Drawing.Size(132, 25)
        Me.btnXml_TC1.TabIndex = 80
        Me.btnXml_TC1.Text = "Generar TC1"
        Me.btnXml_TC1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnXml_TC1.UseVisualStyleBackColor = True
        '
        'frmXml_Clientes_TCM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.dgvXml)
        Me.Name = "frmXml_Clientes_TCM"
        Me.Text = "TCM y TC1"
        CType(Me.dgvCLI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvXml, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvCLI As System.Windows.Forms.DataGridView
    Friend WithEvents btnXml_TCM As System.Windows.Forms.Button
    Friend WithEvents dgvXml As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents btnXml_TC1 As System.Windows.Forms.Button
    Friend WithEvents chkCli As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtChkCom As System.Windows.Forms.TextBox
End Class

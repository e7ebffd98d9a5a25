<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmXml_Sistemas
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmXml_Sistemas))
        Me.pic_Campo_Loc = New System.Windows.Forms.PictureBox()
        Me.cb_Sistemas_Loc = New System.Windows.Forms.ComboBox()
        Me.GroupBox_Loc = New System.Windows.Forms.GroupBox()
        Me.txtTitulares_Loc = New System.Windows.Forms.TextBox()
        Me.dgvTitulares_Loc = New System.Windows.Forms.DataGridView()
        Me.GroupBox_Vis = New System.Windows.Forms.GroupBox()
        Me.txtTitulares_Vis = New System.Windows.Forms.TextBox()
        Me.dgvTitulares_Vis = New System.Windows.Forms.DataGridView()
        Me.pic_Campo_Vis = New System.Windows.Forms.PictureBox()
        Me.cb_Sistemas_Vis = New System.Windows.Forms.ComboBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnAceptar = New System.Windows.Forms.Button()
        CType(Me.pic_Campo_Loc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_Loc.SuspendLayout()
        CType(Me.dgvTitulares_Loc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_Vis.SuspendLayout()
        CType(Me.dgvTitulares_Vis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_Campo_Vis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'pic_Campo_Loc
        '
        Me.pic_Campo_Loc.BackColor = System.Drawing.Color.LimeGreen
        Me.pic_Campo_Loc.Location = New System.Drawing.Point(6, 17)
        Me.pic_Campo_Loc.Name = "pic_Campo_Loc"
        Me.pic_Campo_Loc.Size = New System.Drawing.Size(626, 315)
        Me.pic_Campo_Loc.TabIndex = 2
        Me.pic_Campo_Loc.TabStop = False
        '
        'cb_Sistemas_Loc
        '
        Me.cb_Sistemas_Loc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_Sistemas_Loc.FormattingEnabled = True
        Me.cb_Sistemas_Loc.Location = New System.Drawing.Point(638, 11)
        Me.cb_Sistemas_Loc.Name = "cb_Sistemas_Loc"
        Me.cb_Sistemas_Loc.Size = New System.Drawing.Size(255, 23)
        Me.cb_Sistemas_Loc.TabIndex = 1
        '
        'GroupBox_Loc
        '
        Me.GroupBox_Loc.Controls.Add(Me.txtTitulares_Loc)
        Me.GroupBox_Loc.Controls.Add(Me.dgvTitulares_Loc)
        Me.GroupBox_Loc.Controls.Add(Me.pic_Campo_Loc)
        Me.GroupBox_Loc.Controls.Add(Me.cb_Sistemas_Loc)
        Me.GroupBox_Loc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_Loc.Location = New System.Drawing.Point(9, 1)
        Me.GroupBox_Loc.Name = "GroupBox_Loc"
        Me.GroupBox_Loc.Size = New System.Drawing.Size(901, 338)
        Me.GroupBox_Loc.TabIndex = 2
        Me.GroupBox_Loc.TabStop = False
        Me.GroupBox_Loc.Text = "LOCAL"
        '
        'txtTitulares_Loc
        '
        Me.txtTitulares_Loc.Location = New System.Drawing.Point(592, 20)
        Me.txtTitulares_Loc.Name = "txtTitulares_Loc"
        Me.txtTitulares_Loc.Size = New System.Drawing.Size(40, 21)
        Me.txtTitulares_Loc.TabIndex = 4
        Me.txtTitulares_Loc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'dgvTitulares_Loc
        '
        Me.dgvTitulares_Loc.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTitulares_Loc.Location = New System.Drawing.Point(638, 39)
        Me.dgvTitulares_Loc.Name = "dgvTitulares_Loc"
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        Me.dgvTitulares_Loc.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvTitulares_Loc.Size = New System.Drawing.Size(255, 293)
        Me.dgvTitulares_Loc.TabIndex = 3
        '
        'GroupBox_Vis
        '
        Me.GroupBox_Vis.Controls.Add(Me.txtTitulares_Vis)
        Me.GroupBox_Vis.Controls.Add(Me.dgvTitulares_Vis)
        Me.GroupBox_Vis.Controls.Add(Me.pic_Campo_Vis)
        Me.GroupBox_Vis.Controls.Add(Me.cb_Sistemas_Vis)
        Me.GroupBox_Vis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_Vis.Location = New System.Drawing.Point(9, 346)
        Me.GroupBox_Vis.Name = "GroupBox_Vis"
        Me.GroupBox_Vis.Size = New System.Drawing.Size(901, 338)
        Me.GroupBox_Vis.TabIndex = 3
        Me.GroupBox_Vis.TabStop = False
        Me.GroupBox_Vis.Text = "VISITANTE"
        '
        'txtTitulares_Vis
        '
        Me.txtTitulares_Vis.Location = New System.Drawing.Point(592, 20)
        Me.txtTitulares_Vis.Name = "txtTitulares_Vis"
        Me.txtTitulares_Vis.Size = New System.Drawing.Size(40, 21)
        Me.txtTitulares_Vis.TabIndex = 5
        Me.txtTitulares_Vis.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'dgvTitulares_Vis
        '
        Me.dgvTitulares_Vis.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTitulares_Vis.Location = New System.Drawing.Point(638, 39)
        Me.dgvTitulares_Vis.Name = "dgvTitulares_Vis"
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        Me.dgvTitulares_Vis.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvTitulares_Vis.Size = New System.Drawing.Size(255, 293)
        Me.dgvTitulares_Vis.TabIndex = 4
        '
        'pic_Campo_Vis
        '
        Me.pic_Campo_Vis.BackColor = System.Drawing.Color.LimeGreen
        Me.pic_Campo_Vis.Location = New System.Drawing.Point(6, 17)
        Me.pic_Campo_Vis.Name = "pic_Campo_Vis"
        Me.pic_Campo_Vis.Size = New System.Drawing.Size(626, 315)
        Me.pic_Campo_Vis.TabIndex = 2
        Me.pic_Campo_Vis.TabStop = False
        '
        'cb_Sistemas_Vis
        '
        Me.cb_Sistemas_Vis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_Sistemas_Vis.FormattingEnabled = True
        Me.cb_Sistemas_Vis.Location = New System.Drawing.Point(638, 11)
        Me.cb_Sistemas_Vis.Name = "cb_Sistemas_Vis"
        Me.cb_Sistemas_Vis.Size = New System.Drawing.Size(255, 23)
        Me.cb_Sistemas_Vis.TabIndex = 1
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "btn_aceptar.png")
        Me.ImageList1.Images.SetKeyName(1, "btn_eliminar.png")
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.btnAceptar)
        Me.GroupBox3.Location = New System.Drawing.Point(9, 683)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(892, 42)
        Me.GroupBox3.TabIndex = 84
        Me.GroupBox3.TabStop = False
        '
        'btnAceptar
        '
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.Image = CType(resources.GetObject("btnAceptar.Image"), System.Drawing.Image)
        Me.btnAceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAceptar.Location = New System.Drawing.Point(769, 10)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(114, 29)
        Me.btnAceptar.TabIndex = 47
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'frmXml_Sistemas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox_Vis)
        Me.Controls.Add(Me.GroupBox_Loc)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmXml_Sistemas"
        Me.ShowInTaskbar = False
        Me.Text = "S I S T E M A S"
        CType(Me.pic_Campo_Loc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_Loc.ResumeLayout(False)
        Me.GroupBox_Loc.PerformLayout()
        CType(Me.dgvTitulares_Loc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_Vis.ResumeLayout(False)
        Me.GroupBox_Vis.PerformLayout()
        CType(Me.dgvTitulares_Vis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_Campo_Vis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cb_Sistemas_Loc As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox_Loc As System.Windows.Forms.GroupBox
    Friend WithEvents pic_Campo_Loc As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox_Vis As System.Windows.Forms.GroupBox
    Friend WithEvents pic_Campo_Vis As System.Windows.Forms.PictureBox
    Friend WithEvents cb_Sistemas_Vis As System.Windows.Forms.ComboBox
    Friend WithEvents dgvTitulares_Loc As System.Windows.Forms.DataGridView
    Friend WithEvents dgvTitulares_Vis As System.Windows.Forms.DataGridView
    Friend WithEvents txtTitulares_Loc As System.Windows.Forms.TextBox
    Friend WithEvents txtTitulares_Vis As System.Windows.Forms.TextBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnAceptar As System.Windows.Forms.Button

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmXml_Alineaciones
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
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmXml_Alineaciones))
        Me.GroupBox_Loc = New System.Windows.Forms.GroupBox()
        Me.cb_Convocatoria_Loc = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtReservas_Loc = New System.Windows.Forms.TextBox()
        Me.dgvReservas_Loc = New System.Windows.Forms.DataGridView()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkLoc = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTitulares_Loc = New System.Windows.Forms.TextBox()
        Me.dgvTitulares_Loc = New System.Windows.Forms.DataGridView()
        Me.GroupBox_Vis = New System.Windows.Forms.GroupBox()
        Me.cb_Convocatoria_Vis = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtReservas_Vis = New System.Windows.Forms.TextBox()
        Me.dgvReservas_Vis = New System.Windows.Forms.DataGridView()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.chkVis = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtTitulares_Vis = New System.Windows.Forms.TextBox()
        Me.dgvTitulares_Vis = New System.Windows.Forms.DataGridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.btn_Add_Loc = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btn_Add_Vis = New System.Windows.Forms.Button()
        Me.GroupBox_Loc.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvReservas_Loc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgvTitulares_Loc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_Vis.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.dgvReservas_Vis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        CType(Me.dgvTitulares_Vis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox_Loc
        '
        Me.GroupBox_Loc.Controls.Add(Me.cb_Convocatoria_Loc)
        Me.GroupBox_Loc.Controls.Add(Me.GroupBox1)
        Me.GroupBox_Loc.Controls.Add(Me.GroupBox2)
        Me.GroupBox_Loc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_Loc.Location = New System.Drawing.Point(12, 1)
        Me.GroupBox_Loc.Name = "GroupBox_Loc"
        Me.GroupBox_Loc.Size = New System.Drawing.Size(440, 681)
        Me.GroupBox_Loc.TabIndex = 0
        Me.GroupBox_Loc.TabStop = False
        Me.GroupBox_Loc.Text = "GroupBox1"
        '
        'cb_Convocatoria_Loc
        '
        Me.cb_Convocatoria_Loc.ForeColor = System.Drawing.Color.Blue
        Me.cb_Convocatoria_Loc.FormattingEnabled = True
        Me.cb_Convocatoria_Loc.Location = New System.Drawing.Point(16, 407)
        Me.cb_Convocatoria_Loc.Name = "cb_Convocatoria_Loc"
        Me.cb_Convocatoria_Loc.Size = New System.Drawing.Size(350, 23)
        Me.cb_Convocatoria_Loc.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtReservas_Loc)
        Me.GroupBox1.Controls.Add(Me.dgvReservas_Loc)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Gray
        Me.GroupBox1.Location = New System.Drawing.Point(8, 435)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(417, 237)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Reservas"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(366, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Total"
        '
        'txtReservas_Loc
        '
        Me.txtReservas_Loc.Location = New System.Drawing.Point(366, 32)
        Me.txtReservas_Loc.Name = "txtReservas_Loc"
        Me.txtReservas_Loc.Size = New System.Drawing.Size(40, 21)
        Me.txtReservas_Loc.TabIndex = 3
        Me.txtReservas_Loc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'dgvReservas_Loc
        '
        Me.dgvReservas_Loc.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvReservas_Loc.Location = New System.Drawing.Point(9, 17)
        Me.dgvReservas_Loc.Name = "dgvReservas_Loc"
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Black
        Me.dgvReservas_Loc.RowsDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvReservas_Loc.Size = New System.Drawing.Size(350, 212)
        Me.dgvReservas_Loc.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btn_Add_Loc)
        Me.GroupBox2.Controls.Add(Me.chkLoc)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txtTitulares_Loc)
        Me.GroupBox2.Controls.Add(Me.dgvTitulares_Loc)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Gray
        Me.GroupBox2.Location = New System.Drawing.Point(8, 27)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(417, 371)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Titulares"
        '
        'chkLoc
        '
        Me.chkLoc.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkLoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLoc.ForeColor = System.Drawing.Color.Black
        Me.chkLoc.Location = New System.Drawing.Point(365, 64)
        Me.chkLoc.Name = "chkLoc"
        Me.chkLoc.Size = New System.Drawing.Size(46, 36)
        Me.chkLoc.TabIndex = 4
        Me.chkLoc.Text = "Todos"
        Me.chkLoc.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkLoc.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(366, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Total"
        '
        'txtTitulares_Loc
        '
        Me.txtTitulares_Loc.Location = New System.Drawing.Point(366, 37)
        Me.txtTitulares_Loc.Name = "txtTitulares_Loc"
        Me.txtTitulares_Loc.Size = New System.Drawing.Size(40, 21)
        Me.txtTitulares_Loc.TabIndex = 2
        Me.txtTitulares_Loc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'dgvTitulares_Loc
        '
        Me.dgvTitulares_Loc.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTitulares_Loc.Location = New System.Drawing.Point(9, 17)
        Me.dgvTitulares_Loc.Name = "dgvTitulares_Loc"
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Black
        Me.dgvTitulares_Loc.RowsDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvTitulares_Loc.Size = New System.Drawing.Size(350, 344)
        Me.dgvTitulares_Loc.TabIndex = 1
        '
        'GroupBox_Vis
        '
        Me.GroupBox_Vis.Controls.Add(Me.cb_Convocatoria_Vis)
        Me.GroupBox_Vis.Controls.Add(Me.GroupBox4)
        Me.GroupBox_Vis.Controls.Add(Me.GroupBox5)
        Me.GroupBox_Vis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_Vis.Location = New System.Drawing.Point(462, 1)
        Me.GroupBox_Vis.Name = "GroupBox_Vis"
        Me.GroupBox_Vis.Size = New System.Drawing.Size(440, 681)
        Me.GroupBox_Vis.TabIndex = 1
        Me.GroupBox_Vis.TabStop = False
        Me.GroupBox_Vis.Text = "GroupBox1"
        '
        'cb_Convocatoria_Vis
        '
        Me.cb_Convocatoria_Vis.ForeColor = System.Drawing.Color.Blue
        Me.cb_Convocatoria_Vis.FormattingEnabled = True
        Me.cb_Convocatoria_Vis.Location = New System.Drawing.Point(26, 407)
        Me.cb_Convocatoria_Vis.Name = "cb_Convocatoria_Vis"
        Me.cb_Convocatoria_Vis.Size = New System.Drawing.Size(350, 23)
        Me.cb_Convocatoria_Vis.TabIndex = 3
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.txtReservas_Vis)
        Me.GroupBox4.Controls.Add(Me.dgvReservas_Vis)
        Me.GroupBox4.ForeColor = System.Drawing.Color.Gray
        Me.GroupBox4.Location = New System.Drawing.Point(17, 435)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(417, 237)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Reservas"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(366, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Total"
        '
        'txtReservas_Vis
        '
        Me.txtReservas_Vis.Location = New System.Drawing.Point(366, 32)
        Me.txtReservas_Vis.Name = "txtReservas_Vis"
        Me.txtReservas_Vis.Size = New System.Drawing.Size(40, 21)
        Me.txtReservas_Vis.TabIndex = 3
        Me.txtReservas_Vis.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'dgvReservas_Vis
        '
        Me.dgvReservas_Vis.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvReservas_Vis.Location = New System.Drawing.Point(9, 17)
        Me.dgvReservas_Vis.Name = "dgvReservas_Vis"
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.Black
        Me.dgvReservas_Vis.RowsDefaultCellStyle = DataGridViewCellStyle9
        Me.dgvReservas_Vis.Size = New System.Drawing.Size(350, 212)
        Me.dgvReservas_Vis.TabIndex = 1
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btn_Add_Vis)
        Me.GroupBox5.Controls.Add(Me.chkVis)
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.txtTitulares_Vis)
        Me.GroupBox5.Controls.Add(Me.dgvTitulares_Vis)
        Me.GroupBox5.ForeColor = System.Drawing.Color.Gray
        Me.GroupBox5.Location = New System.Drawing.Point(17, 27)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(417, 371)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Titulares"
        '
        'chkVis
        '
        Me.chkVis.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkVis.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVis.ForeColor = System.Drawing.Color.Black
        Me.chkVis.Location = New System.Drawing.Point(366, 64)
        Me.chkVis.Name = "chkVis"
        Me.chkVis.Size = New System.Drawing.Size(46, 36)
        Me.chkVis.TabIndex = 5
        Me.chkVis.Text = "Todos"
        Me.chkVis.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.chkVis.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(366, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Total"
        '
        'txtTitulares_Vis
        '
        Me.txtTitulares_Vis.Location = New System.Drawing.Point(366, 37)
        Me.txtTitulares_Vis.Name = "txtTitulares_Vis"
        Me.txtTitulares_Vis.Size = New System.Drawing.Size(40, 21)
        Me.txtTitulares_Vis.TabIndex = 2
        Me.txtTitulares_Vis.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'dgvTitulares_Vis
        '
        Me.dgvTitulares_Vis.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTitulares_Vis.Location = New System.Drawing.Point(9, 21)
        Me.dgvTitulares_Vis.Name = "dgvTitulares_Vis"
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.Black
        Me.dgvTitulares_Vis.RowsDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvTitulares_Vis.Size = New System.Drawing.Size(350, 344)
        Me.dgvTitulares_Vis.TabIndex = 1
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.btnAceptar)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 681)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(892, 42)
        Me.GroupBox3.TabIndex = 83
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
        'btn_Add_Loc
        '
        Me.btn_Add_Loc.Image = CType(resources.GetObject("btn_Add_Loc.Image"), System.Drawing.Image)
        Me.btn_Add_Loc.Location = New System.Drawing.Point(369, 328)
        Me.btn_Add_Loc.Name = "btn_Add_Loc"
        Me.btn_Add_Loc.Size = New System.Drawing.Size(41, 32)
        Me.btn_Add_Loc.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.btn_Add_Loc, "Añadir Jugador")
        Me.btn_Add_Loc.UseVisualStyleBackColor = True
        '
        'btn_Add_Vis
        '
        Me.btn_Add_Vis.Image = CType(resources.GetObject("btn_Add_Vis.Image"), System.Drawing.Image)
        Me.btn_Add_Vis.Location = New System.Drawing.Point(369, 328)
        Me.btn_Add_Vis.Name = "btn_Add_Vis"
        Me.btn_Add_Vis.Size = New System.Drawing.Size(41, 32)
        Me.btn_Add_Vis.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.btn_Add_Vis, "Añadir Jugador")
        Me.btn_Add_Vis.UseVisualStyleBackColor = True
        '
        'frmXml_Alineaciones
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox_Vis)
        Me.Controls.Add(Me.GroupBox_Loc)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmXml_Alineaciones"
        Me.ShowInTaskbar = False
        Me.Text = "E Q U I P A C I O N   Y   A L I N E A C I Ó N"
        Me.GroupBox_Loc.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgvReservas_Loc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.dgvTitulares_Loc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_Vis.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.dgvReservas_Vis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.dgvTitulares_Vis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox_Loc As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvTitulares_Loc As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvReservas_Loc As System.Windows.Forms.DataGridView
    Friend WithEvents txtReservas_Loc As System.Windows.Forms.TextBox
    Friend WithEvents txtTitulares_Loc As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox_Vis As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtReservas_Vis As System.Windows.Forms.TextBox
    Friend WithEvents dgvReservas_Vis As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtTitulares_Vis As System.Windows.Forms.TextBox
    Friend WithEvents dgvTitulares_Vis As System.Windows.Forms.DataGridView
    Friend WithEvents chkLoc As System.Windows.Forms.CheckBox
    Friend WithEvents chkVis As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents cb_Convocatoria_Loc As System.Windows.Forms.ComboBox
    Friend WithEvents cb_Convocatoria_Vis As System.Windows.Forms.ComboBox
    Friend WithEvents btn_Add_Loc As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btn_Add_Vis As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCarrusel_TENIS_CRR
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.dgvCom = New System.Windows.Forms.DataGridView()
        Me.dgvCal = New System.Windows.Forms.DataGridView()
        Me.btnAñadir = New System.Windows.Forms.Button()
        Me.dgvDoc = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label_Unidad = New System.Windows.Forms.Label()
        Me.btnCarrusel = New System.Windows.Forms.Button()
        Me.btnBorrar = New System.Windows.Forms.Button()
        Me.chkCompe = New System.Windows.Forms.CheckBox()
        Me.chkPartidos = New System.Windows.Forms.CheckBox()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgvCom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkPartidos)
        Me.GroupBox2.Controls.Add(Me.chkCompe)
        Me.GroupBox2.Controls.Add(Me.dgvCom)
        Me.GroupBox2.Controls.Add(Me.Label_Unidad)
        Me.GroupBox2.Controls.Add(Me.dgvCal)
        Me.GroupBox2.Controls.Add(Me.btnAñadir)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(893, 312)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        '
        'dgvCom
        '
        Me.dgvCom.BackgroundColor = System.Drawing.Color.White
        Me.dgvCom.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCom.Location = New System.Drawing.Point(6, 46)
        Me.dgvCom.MultiSelect = False
        Me.dgvCom.Name = "dgvCom"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCom.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvCom.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCom.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCom.Size = New System.Drawing.Size(260, 227)
        Me.dgvCom.TabIndex = 4
        '
        'dgvCal
        '
        Me.dgvCal.BackgroundColor = System.Drawing.Color.White
        Me.dgvCal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCal.Location = New System.Drawing.Point(272, 46)
        Me.dgvCal.MultiSelect = False
        Me.dgvCal.Name = "dgvCal"
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCal.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvCal.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCal.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvCal.Size = New System.Drawing.Size(606, 227)
        Me.dgvCal.TabIndex = 3
        '
        'btnAñadir
        '
        Me.btnAñadir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAñadir.Location = New System.Drawing.Point(711, 278)
        Me.btnAñadir.Name = "btnAñadir"
        Me.btnAñadir.Size = New System.Drawing.Size(167, 28)
        Me.btnAñadir.TabIndex = 1
        Me.btnAñadir.Text = "Añadir los marcados"
        Me.btnAñadir.UseVisualStyleBackColor = True
        '
        'dgvDoc
        '
        Me.dgvDoc.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDoc.Location = New System.Drawing.Point(6, 19)
        Me.dgvDoc.Name = "dgvDoc"
        Me.dgvDoc.Size = New System.Drawing.Size(872, 297)
        Me.dgvDoc.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnBorrar)
        Me.GroupBox1.Controls.Add(Me.btnCarrusel)
        Me.GroupBox1.Controls.Add(Me.dgvDoc)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 330)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(893, 359)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        '
        'Label_Unidad
        '
        Me.Label_Unidad.AutoSize = True
        Me.Label_Unidad.Location = New System.Drawing.Point(6, 286)
        Me.Label_Unidad.Name = "Label_Unidad"
        Me.Label_Unidad.Size = New System.Drawing.Size(39, 13)
        Me.Label_Unidad.TabIndex = 4
        Me.Label_Unidad.Text = "Label3"
        '
        'btnCarrusel
        '
        Me.btnCarrusel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCarrusel.Location = New System.Drawing.Point(711, 322)
        Me.btnCarrusel.Name = "btnCarrusel"
        Me.btnCarrusel.Size = New System.Drawing.Size(167, 28)
        Me.btnCarrusel.TabIndex = 3
        Me.btnCarrusel.Text = "Comenzar carrusel"
        Me.btnCarrusel.UseVisualStyleBackColor = True
        '
        'btnBorrar
        '
        Me.btnBorrar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBorrar.Location = New System.Drawing.Point(6, 324)
        Me.btnBorrar.Name = "btnBorrar"
        Me.btnBorrar.Size = New System.Drawing.Size(167, 28)
        Me.btnBorrar.TabIndex = 5
        Me.btnBorrar.Text = "Borrar lista de partidos"
        Me.btnBorrar.UseVisualStyleBackColor = True
        '
        'chkCompe
        '
        Me.chkCompe.AutoSize = True
        Me.chkCompe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompe.Location = New System.Drawing.Point(10, 22)
        Me.chkCompe.Name = "chkCompe"
        Me.chkCompe.Size = New System.Drawing.Size(212, 17)
        Me.chkCompe.TabIndex = 5
        Me.chkCompe.Text = "Mostrar Todas las competiciones"
        Me.chkCompe.UseVisualStyleBackColor = True
        '
        'chkPartidos
        '
        Me.chkPartidos.AutoSize = True
        Me.chkPartidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPartidos.Location = New System.Drawing.Point(702, 23)
        Me.chkPartidos.Name = "chkPartidos"
        Me.chkPartidos.Size = New System.Drawing.Size(176, 17)
        Me.chkPartidos.TabIndex = 6
        Me.chkPartidos.Text = "Mostrar Todos los partidos"
        Me.chkPartidos.UseVisualStyleBackColor = True
        '
        'frmCarrusel_TENIS_CRR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(908, 694)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmCarrusel_TENIS_CRR"
        Me.Text = "frmCarrusel_CRR"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.dgvCom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvDoc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnAñadir As System.Windows.Forms.Button
    Friend WithEvents dgvDoc As System.Windows.Forms.DataGridView
    Friend WithEvents dgvCal As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCarrusel As System.Windows.Forms.Button
    Friend WithEvents Label_Unidad As System.Windows.Forms.Label
    Friend WithEvents dgvCom As System.Windows.Forms.DataGridView
    Friend WithEvents btnBorrar As System.Windows.Forms.Button
    Friend WithEvents chkPartidos As System.Windows.Forms.CheckBox
    Friend WithEvents chkCompe As System.Windows.Forms.CheckBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig_Columnas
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfig_Columnas))
        Me.dgvCFG = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cb_idTipoJugador = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cb_idTipoEstadisticas = New System.Windows.Forms.ComboBox()
        Me.GroupBoxCFG = New System.Windows.Forms.GroupBox()
        Me.btnRowAdd = New System.Windows.Forms.Button()
        Me.cb_Aux_Tip = New System.Windows.Forms.ComboBox()
        Me.cb_Aux_Col = New System.Windows.Forms.ComboBox()
        Me.btnActualizar = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.dgvCFG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBoxCFG.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvCFG
        '
        Me.dgvCFG.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCFG.Location = New System.Drawing.Point(6, 45)
        Me.dgvCFG.Name = "dgvCFG"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCFG.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvCFG.Size = New System.Drawing.Size(975, 548)
        Me.dgvCFG.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cb_idTipoJugador)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.cb_idTipoEstadisticas)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(985, 63)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(239, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 15)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Tipo de Jugador"
        '
        'cb_idTipoJugador
        '
        Me.cb_idTipoJugador.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_idTipoJugador.FormattingEnabled = True
        Me.cb_idTipoJugador.Location = New System.Drawing.Point(242, 34)
        Me.cb_idTipoJugador.Name = "cb_idTipoJugador"
        Me.cb_idTipoJugador.Size = New System.Drawing.Size(212, 23)
        Me.cb_idTipoJugador.TabIndex = 13
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(13, 16)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(116, 15)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "Tipo Estadísticas"
        '
        'cb_idTipoEstadisticas
        '
        Me.cb_idTipoEstadisticas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_idTipoEstadisticas.FormattingEnabled = True
        Me.cb_idTipoEstadisticas.Location = New System.Drawing.Point(16, 34)
        Me.cb_idTipoEstadisticas.Name = "cb_idTipoEstadisticas"
        Me.cb_idTipoEstadisticas.Size = New System.Drawing.Size(212, 23)
        Me.cb_idTipoEstadisticas.TabIndex = 11
        '
        'GroupBoxCFG
        '
        Me.GroupBoxCFG.Controls.Add(Me.Label2)
        Me.GroupBoxCFG.Controls.Add(Me.btnRowAdd)
        Me.GroupBoxCFG.Controls.Add(Me.cb_Aux_Tip)
        Me.GroupBoxCFG.Controls.Add(Me.cb_Aux_Col)
        Me.GroupBoxCFG.Controls.Add(Me.btnActualizar)
        Me.GroupBoxCFG.Controls.Add(Me.dgvCFG)
        Me.GroupBoxCFG.Enabled = False
        Me.GroupBoxCFG.Location = New System.Drawing.Point(12, 78)
        Me.GroupBoxCFG.Name = "GroupBoxCFG"
        Me.GroupBoxCFG.Size = New System.Drawing.Size(987, 636)
        Me.GroupBoxCFG.TabIndex = 16
        Me.GroupBoxCFG.TabStop = False
        '
        'btnRowAdd
        '
        Me.btnRowAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRowAdd.Image = CType(resources.GetObject("btnRowAdd.Image"), System.Drawing.Image)
        Me.btnRowAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRowAdd.Location = New System.Drawing.Point(853, 15)
        Me.btnRowAdd.Name = "btnRowAdd"
        Me.btnRowAdd.Size = New System.Drawing.Size(128, 24)
        Me.btnRowAdd.TabIndex = 23
        Me.btnRowAdd.Text = "Añadir una línea"
        Me.btnRowAdd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRowAdd.UseVisualStyleBackColor = True
        '
        'cb_Aux_Tip
        '
        Me.cb_Aux_Tip.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_Aux_Tip.FormattingEnabled = True
        Me.cb_Aux_Tip.Location = New System.Drawing.Point(145, 604)
        Me.cb_Aux_Tip.Name = "cb_Aux_Tip"
        Me.cb_Aux_Tip.Size = New System.Drawing.Size(123, 23)
        Me.cb_Aux_Tip.TabIndex = 22
        Me.cb_Aux_Tip.Visible = False
        '
        'cb_Aux_Col
        '
        Me.cb_Aux_Col.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_Aux_Col.FormattingEnabled = True
        Me.cb_Aux_Col.Location = New System.Drawing.Point(16, 603)
        Me.cb_Aux_Col.Name = "cb_Aux_Col"
        Me.cb_Aux_Col.Size = New System.Drawing.Size(123, 23)
        Me.cb_Aux_Col.TabIndex = 21
        Me.cb_Aux_Col.Visible = False
        '
        'btnActualizar
        '
        Me.btnActualizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnActualizar.Image = CType(resources.GetObject("btnActualizar.Image"), System.Drawing.Image)
        Me.btnActualizar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnActualizar.Location = New System.Drawing.Point(802, 599)
        Me.btnActualizar.Name = "btnActualizar"
        Me.btnActualizar.Size = New System.Drawing.Size(179, 28)
        Me.btnActualizar.TabIndex = 17
        Me.btnActualizar.Text = "Actualizar Configuración"
        Me.btnActualizar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnActualizar.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(16, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(250, 13)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Para borrar una columna teclear B en Columna Nro."
        '
        'frmConfig_Columnas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1009, 726)
        Me.Controls.Add(Me.GroupBoxCFG)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfig_Columnas"
        Me.ShowInTaskbar = False
        Me.Text = "CONFIGURACIÓN COLUMNAS"
        CType(Me.dgvCFG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBoxCFG.ResumeLayout(False)
        Me.GroupBoxCFG.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvCFG As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cb_idTipoEstadisticas As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBoxCFG As System.Windows.Forms.GroupBox
    Friend WithEvents btnActualizar As System.Windows.Forms.Button
    Friend WithEvents cb_Aux_Col As System.Windows.Forms.ComboBox
    Friend WithEvents cb_Aux_Tip As System.Windows.Forms.ComboBox
    Friend WithEvents btnRowAdd As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cb_idTipoJugador As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class

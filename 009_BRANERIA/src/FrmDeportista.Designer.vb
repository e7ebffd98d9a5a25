<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDeportista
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
        Me.GroupBoxNOM = New System.Windows.Forms.GroupBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbPais = New System.Windows.Forms.ComboBox()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_idJugador = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_nbJugador = New System.Windows.Forms.TextBox()
        Me.Frame = New System.Windows.Forms.GroupBox()
        Me.dgvJug = New System.Windows.Forms.DataGridView()
        Me.btnSel = New System.Windows.Forms.Button()
        Me.btnAnadir = New System.Windows.Forms.Button()
        Me.GroupBoxNOM.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Frame.SuspendLayout()
        CType(Me.dgvJug, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBoxNOM
        '
        Me.GroupBoxNOM.Controls.Add(Me.btnCancel)
        Me.GroupBoxNOM.Controls.Add(Me.GroupBox1)
        Me.GroupBoxNOM.Controls.Add(Me.btnBuscar)
        Me.GroupBoxNOM.Controls.Add(Me.Label3)
        Me.GroupBoxNOM.Controls.Add(Me.txt_idJugador)
        Me.GroupBoxNOM.Controls.Add(Me.Label2)
        Me.GroupBoxNOM.Controls.Add(Me.txt_nbJugador)
        Me.GroupBoxNOM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxNOM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBoxNOM.Location = New System.Drawing.Point(388, 34)
        Me.GroupBoxNOM.Name = "GroupBoxNOM"
        Me.GroupBoxNOM.Size = New System.Drawing.Size(468, 241)
        Me.GroupBoxNOM.TabIndex = 24
        Me.GroupBoxNOM.TabStop = False
        Me.GroupBoxNOM.Text = "Jugador"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(22, 192)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(152, 30)
        Me.btnCancel.TabIndex = 17
        Me.btnCancel.Text = "Cancelar"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbPais)
        Me.GroupBox1.Location = New System.Drawing.Point(22, 77)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(351, 91)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Pais del deportista"
        '
        'cbPais
        '
        Me.cbPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPais.FormattingEnabled = True
        Me.cbPais.Location = New System.Drawing.Point(24, 33)
        Me.cbPais.Name = "cbPais"
        Me.cbPais.Size = New System.Drawing.Size(303, 23)
        Me.cbPais.TabIndex = 1
        '
        'btnBuscar
        '
        Me.btnBuscar.Location = New System.Drawing.Point(296, 192)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(152, 30)
        Me.btnBuscar.TabIndex = 15
        Me.btnBuscar.Text = "Buscar"
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Gray
        Me.Label3.Location = New System.Drawing.Point(19, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Nombre"
        '
        'txt_idJugador
        '
        Me.txt_idJugador.BackColor = System.Drawing.Color.SkyBlue
        Me.txt_idJugador.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idJugador.Location = New System.Drawing.Point(366, 31)
        Me.txt_idJugador.Name = "txt_idJugador"
        Me.txt_idJugador.Size = New System.Drawing.Size(96, 21)
        Me.txt_idJugador.TabIndex = 9
        Me.txt_idJugador.TabStop = False
        Me.txt_idJugador.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(377, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 15)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "idDeportista"
        '
        'txt_nbJugador
        '
        Me.txt_nbJugador.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_nbJugador.Location = New System.Drawing.Point(22, 31)
        Me.txt_nbJugador.MaxLength = 100
        Me.txt_nbJugador.Name = "txt_nbJugador"
        Me.txt_nbJugador.Size = New System.Drawing.Size(338, 21)
        Me.txt_nbJugador.TabIndex = 0
        '
        'Frame
        '
        Me.Frame.Controls.Add(Me.dgvJug)
        Me.Frame.Location = New System.Drawing.Point(1, 3)
        Me.Frame.Name = "Frame"
        Me.Frame.Size = New System.Drawing.Size(381, 564)
        Me.Frame.TabIndex = 25
        Me.Frame.TabStop = False
        Me.Frame.Text = "Deportistas"
        '
        'dgvJug
        '
        Me.dgvJug.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvJug.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvJug.Location = New System.Drawing.Point(11, 19)
        Me.dgvJug.Name = "dgvJug"
        Me.dgvJug.RowHeadersVisible = False
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvJug.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvJug.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvJug.Size = New System.Drawing.Size(364, 528)
        Me.dgvJug.TabIndex = 22
        Me.dgvJug.TabStop = False
        '
        'btnSel
        '
        Me.btnSel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSel.Location = New System.Drawing.Point(410, 470)
        Me.btnSel.Name = "btnSel"
        Me.btnSel.Size = New System.Drawing.Size(186, 45)
        Me.btnSel.TabIndex = 26
        Me.btnSel.Text = "Seleccionar"
        Me.btnSel.UseVisualStyleBackColor = True
        '
        'btnAnadir
        '
        Me.btnAnadir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAnadir.Location = New System.Drawing.Point(667, 470)
        Me.btnAnadir.Name = "btnAnadir"
        Me.btnAnadir.Size = New System.Drawing.Size(189, 45)
        Me.btnAnadir.TabIndex = 27
        Me.btnAnadir.Text = "Añadir deportista"
        Me.btnAnadir.UseVisualStyleBackColor = True
        '
        'FrmDeportista
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(890, 631)
        Me.Controls.Add(Me.btnAnadir)
        Me.Controls.Add(Me.btnSel)
        Me.Controls.Add(Me.Frame)
        Me.Controls.Add(Me.GroupBoxNOM)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDeportista"
        Me.ShowInTaskbar = False
        Me.GroupBoxNOM.ResumeLayout(False)
        Me.GroupBoxNOM.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.Frame.ResumeLayout(False)
        CType(Me.dgvJug, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxNOM As System.Windows.Forms.GroupBox
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_idJugador As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_nbJugador As System.Windows.Forms.TextBox
    Friend WithEvents Frame As System.Windows.Forms.GroupBox
    Friend WithEvents dgvJug As System.Windows.Forms.DataGridView
    Friend WithEvents btnSel As System.Windows.Forms.Button
    Friend WithEvents btnAnadir As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbPais As System.Windows.Forms.ComboBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class

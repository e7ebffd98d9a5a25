<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalendario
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
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.cbFechaNBA = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cbGrupos = New System.Windows.Forms.ComboBox()
        Me.cbFases = New System.Windows.Forms.ComboBox()
        Me.cbJornadas = New System.Windows.Forms.ComboBox()
        Me.txtJor = New System.Windows.Forms.TextBox()
        Me.txtCodFas = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbCom = New System.Windows.Forms.ComboBox()
        Me.GroupPar = New System.Windows.Forms.GroupBox()
        Me.dgvPartidos = New System.Windows.Forms.DataGridView()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupPar.SuspendLayout()
        CType(Me.dgvPartidos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.cbFechaNBA)
        Me.GroupBox8.Controls.Add(Me.Label8)
        Me.GroupBox8.Controls.Add(Me.Label1)
        Me.GroupBox8.Controls.Add(Me.Label2)
        Me.GroupBox8.Controls.Add(Me.Label9)
        Me.GroupBox8.Controls.Add(Me.cbGrupos)
        Me.GroupBox8.Controls.Add(Me.cbFases)
        Me.GroupBox8.Controls.Add(Me.cbJornadas)
        Me.GroupBox8.Location = New System.Drawing.Point(416, 27)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(581, 54)
        Me.GroupBox8.TabIndex = 8
        Me.GroupBox8.TabStop = False
        '
        'cbFechaNBA
        '
        Me.cbFechaNBA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFechaNBA.FormattingEnabled = True
        Me.cbFechaNBA.ItemHeight = 15
        Me.cbFechaNBA.Location = New System.Drawing.Point(486, 21)
        Me.cbFechaNBA.MaxDropDownItems = 40
        Me.cbFechaNBA.Name = "cbFechaNBA"
        Me.cbFechaNBA.Size = New System.Drawing.Size(90, 23)
        Me.cbFechaNBA.TabIndex = 43
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(413, 19)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(73, 28)
        Me.Label8.TabIndex = 42
        Me.Label8.Text = "Fecha USA N.Y. (EDT)"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(306, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 15)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Grupo"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(181, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 15)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Jornada"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(5, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(38, 15)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Fase"
        '
        'cbGrupos
        '
        Me.cbGrupos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbGrupos.FormattingEnabled = True
        Me.cbGrupos.Location = New System.Drawing.Point(354, 21)
        Me.cbGrupos.Name = "cbGrupos"
        Me.cbGrupos.Size = New System.Drawing.Size(50, 23)
        Me.cbGrupos.TabIndex = 2
        '
        'cbFases
        '
        Me.cbFases.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFases.FormattingEnabled = True
        Me.cbFases.Location = New System.Drawing.Point(43, 21)
        Me.cbFases.Name = "cbFases"
        Me.cbFases.Size = New System.Drawing.Size(132, 23)
        Me.cbFases.TabIndex = 1
        '
        'cbJornadas
        '
        Me.cbJornadas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbJornadas.FormattingEnabled = True
        Me.cbJornadas.Location = New System.Drawing.Point(242, 21)
        Me.cbJornadas.MaxDropDownItems = 42
        Me.cbJornadas.Name = "cbJornadas"
        Me.cbJornadas.Size = New System.Drawing.Size(59, 23)
        Me.cbJornadas.TabIndex = 0
        '
        'txtJor
        '
        Me.txtJor.Location = New System.Drawing.Point(681, 77)
        Me.txtJor.Name = "txtJor"
        Me.txtJor.Size = New System.Drawing.Size(36, 20)
        Me.txtJor.TabIndex = 45
        '
        'txtCodFas
        '
        Me.txtCodFas.Location = New System.Drawing.Point(555, 77)
        Me.txtCodFas.Name = "txtCodFas"
        Me.txtCodFas.Size = New System.Drawing.Size(36, 20)
        Me.txtCodFas.TabIndex = 44
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbCom)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(10, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(306, 54)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Competiciones"
        '
        'cbCom
        '
        Me.cbCom.FormattingEnabled = True
        Me.cbCom.Location = New System.Drawing.Point(9, 20)
        Me.cbCom.Name = "cbCom"
        Me.cbCom.Size = New System.Drawing.Size(290, 23)
        Me.cbCom.TabIndex = 0
        '
        'GroupPar
        '
        Me.GroupPar.Controls.Add(Me.dgvPartidos)
        Me.GroupPar.Location = New System.Drawing.Point(12, 98)
        Me.GroupPar.Name = "GroupPar"
        Me.GroupPar.Size = New System.Drawing.Size(985, 616)
        Me.GroupPar.TabIndex = 10
        Me.GroupPar.TabStop = False
        '
        'dgvPartidos
        '
        Me.dgvPartidos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPartidos.Location = New System.Drawing.Point(12, 22)
        Me.dgvPartidos.Name = "dgvPartidos"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvPartidos.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvPartidos.Size = New System.Drawing.Size(967, 539)
        Me.dgvPartidos.TabIndex = 0
        '
        'frmCalendario
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1009, 726)
        Me.Controls.Add(Me.txtJor)
        Me.Controls.Add(Me.GroupPar)
        Me.Controls.Add(Me.txtCodFas)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox8)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCalendario"
        Me.ShowInTaskbar = False
        Me.Text = "P A R T I D O S"
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupPar.ResumeLayout(False)
        CType(Me.dgvPartidos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents txtJor As System.Windows.Forms.TextBox
    Friend WithEvents txtCodFas As System.Windows.Forms.TextBox
    Friend WithEvents cbFechaNBA As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cbGrupos As System.Windows.Forms.ComboBox
    Friend WithEvents cbFases As System.Windows.Forms.ComboBox
    Friend WithEvents cbJornadas As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbCom As System.Windows.Forms.ComboBox
    Friend WithEvents GroupPar As System.Windows.Forms.GroupBox
    Friend WithEvents dgvPartidos As System.Windows.Forms.DataGridView
End Class

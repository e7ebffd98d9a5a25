<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJugadoresEQU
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmJugadoresEQU))
        Me.dgvJUG = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbNomJug = New System.Windows.Forms.Label()
        Me.cbJug = New System.Windows.Forms.ComboBox()
        Me.btnAceptar = New System.Windows.Forms.Button()
        Me.txtNid = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.dgvJUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvJUG
        '
        Me.dgvJUG.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvJUG.Location = New System.Drawing.Point(17, 67)
        Me.dgvJUG.Name = "dgvJUG"
        Me.dgvJUG.Size = New System.Drawing.Size(532, 423)
        Me.dgvJUG.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DimGray
        Me.Label1.Location = New System.Drawing.Point(23, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(139, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Jugador a identificar"
        '
        'lbNomJug
        '
        Me.lbNomJug.AutoSize = True
        Me.lbNomJug.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNomJug.Location = New System.Drawing.Point(168, 20)
        Me.lbNomJug.Name = "lbNomJug"
        Me.lbNomJug.Size = New System.Drawing.Size(51, 15)
        Me.lbNomJug.TabIndex = 2
        Me.lbNomJug.Text = "Label2"
        '
        'cbJug
        '
        Me.cbJug.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbJug.FormattingEnabled = True
        Me.cbJug.Location = New System.Drawing.Point(26, 38)
        Me.cbJug.Name = "cbJug"
        Me.cbJug.Size = New System.Drawing.Size(368, 23)
        Me.cbJug.TabIndex = 3
        Me.cbJug.Visible = False
        '
        'btnAceptar
        '
        Me.btnAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAceptar.Image = CType(resources.GetObject("btnAceptar.Image"), System.Drawing.Image)
        Me.btnAceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAceptar.Location = New System.Drawing.Point(444, 513)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(105, 25)
        Me.btnAceptar.TabIndex = 30
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'txtNid
        '
        Me.txtNid.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNid.Location = New System.Drawing.Point(148, 505)
        Me.txtNid.Name = "txtNid"
        Me.txtNid.Size = New System.Drawing.Size(167, 21)
        Me.txtNid.TabIndex = 31
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(76, 510)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 13)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "id Jugador"
        '
        'frmJugadoresEQU
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(568, 550)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtNid)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.cbJug)
        Me.Controls.Add(Me.lbNomJug)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgvJUG)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmJugadoresEQU"
        Me.Text = "JUGADORES"
        CType(Me.dgvJUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents dgvJUG As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents lbNomJug As Label
    Friend WithEvents cbJug As ComboBox
    Friend WithEvents btnAceptar As Button
    Friend WithEvents txtNid As TextBox
    Friend WithEvents Label2 As Label
End Class

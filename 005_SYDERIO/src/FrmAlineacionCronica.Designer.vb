<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAlineacionCronica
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
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.BtnPegarV = New System.Windows.Forms.Button
        Me.btnPegarL = New System.Windows.Forms.Button
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.dgvEqV = New System.Windows.Forms.DataGridView
        Me.dgvEql = New System.Windows.Forms.DataGridView
        Me.BtnSalvar = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.dgvEqV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvEql, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Controls.Add(Me.BtnPegarV)
        Me.GroupBox2.Controls.Add(Me.btnPegarL)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(797, 54)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(278, 23)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(250, 25)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Intentar cargar jugadores de Cronica"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'BtnPegarV
        '
        Me.BtnPegarV.Location = New System.Drawing.Point(612, 23)
        Me.BtnPegarV.Name = "BtnPegarV"
        Me.BtnPegarV.Size = New System.Drawing.Size(170, 25)
        Me.BtnPegarV.TabIndex = 2
        Me.BtnPegarV.Text = "Pegar datos web Visitante"
        Me.BtnPegarV.UseVisualStyleBackColor = True
        '
        'btnPegarL
        '
        Me.btnPegarL.Location = New System.Drawing.Point(7, 20)
        Me.btnPegarL.Name = "btnPegarL"
        Me.btnPegarL.Size = New System.Drawing.Size(167, 25)
        Me.btnPegarL.TabIndex = 1
        Me.btnPegarL.Text = "Pegar datos web Local"
        Me.btnPegarL.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox8.Controls.Add(Me.dgvEqV)
        Me.GroupBox8.Controls.Add(Me.dgvEql)
        Me.GroupBox8.Location = New System.Drawing.Point(12, 54)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(900, 459)
        Me.GroupBox8.TabIndex = 23
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Jugadores (equipo Local izquierda, Visitante derecha)"
        '
        'dgvEqV
        '
        Me.dgvEqV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvEqV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvEqV.Location = New System.Drawing.Point(460, 18)
        Me.dgvEqV.Name = "dgvEqV"
        Me.dgvEqV.RowHeadersVisible = False
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvEqV.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvEqV.Size = New System.Drawing.Size(434, 434)
        Me.dgvEqV.TabIndex = 13
        '
        'dgvEql
        '
        Me.dgvEql.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvEql.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvEql.Location = New System.Drawing.Point(7, 18)
        Me.dgvEql.Name = "dgvEql"
        Me.dgvEql.RowHeadersVisible = False
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvEql.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvEql.Size = New System.Drawing.Size(447, 434)
        Me.dgvEql.TabIndex = 12
        '
        'BtnSalvar
        '
        Me.BtnSalvar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSalvar.Location = New System.Drawing.Point(653, 529)
        Me.BtnSalvar.Name = "BtnSalvar"
        Me.BtnSalvar.Size = New System.Drawing.Size(154, 25)
        Me.BtnSalvar.TabIndex = 24
        Me.BtnSalvar.Text = "Salvar Datos"
        Me.BtnSalvar.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(254, 529)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(250, 25)
        Me.Button2.TabIndex = 25
        Me.Button2.Text = "Comprobar datos"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'FrmAlineacionCronica
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(916, 562)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.BtnSalvar)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.GroupBox2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAlineacionCronica"
        Me.Text = "FrmAlineacionCronica"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        CType(Me.dgvEqV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvEql, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvEql As System.Windows.Forms.DataGridView
    Friend WithEvents btnPegarL As System.Windows.Forms.Button
    Friend WithEvents dgvEqV As System.Windows.Forms.DataGridView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents BtnPegarV As System.Windows.Forms.Button
    Friend WithEvents BtnSalvar As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class

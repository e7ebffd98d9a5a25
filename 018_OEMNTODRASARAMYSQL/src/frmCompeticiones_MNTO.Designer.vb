<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompeticiones_MNTO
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cb_idTipoClasificacion = New System.Windows.Forms.ComboBox()
        Me.btnAyuda = New System.Windows.Forms.Button()
        Me.dgvCompe = New System.Windows.Forms.DataGridView()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 12)
        Me.Label1.Size = New System.Drawing.Size(140, 20)
        Me.Label1.Text = "Tipo de clasificación"
        Me.Label1.Name = "Label1"
        '
        'cb_idTipoClasificacion
        '
        Me.cb_idTipoClasificacion.Location = New System.Drawing.Point(150, 9)
        Me.cb_idTipoClasificacion.Size = New System.Drawing.Size(330, 21)
        Me.cb_idTipoClasificacion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_idTipoClasificacion.Name = "cb_idTipoClasificacion"
        '
        'btnAyuda
        '
        Me.btnAyuda.Location = New System.Drawing.Point(490, 8)
        Me.btnAyuda.Size = New System.Drawing.Size(200, 23)
        Me.btnAyuda.Text = "Ayuda del tipo de clasificación"
        Me.btnAyuda.Name = "btnAyuda"
        '
        'dgvCompe
        '
        Me.dgvCompe.Location = New System.Drawing.Point(10, 40)
        Me.dgvCompe.Size = New System.Drawing.Size(890, 640)
        Me.dgvCompe.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvCompe.Name = "dgvCompe"
        '
        'frmCompeticiones_MNTO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(910, 690)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cb_idTipoClasificacion)
        Me.Controls.Add(Me.btnAyuda)
        Me.Controls.Add(Me.dgvCompe)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmCompeticiones_MNTO"
        Me.Text = "frmCompeticiones_MNTO"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cb_idTipoClasificacion As System.Windows.Forms.ComboBox
    Friend WithEvents btnAyuda As System.Windows.Forms.Button
    Friend WithEvents dgvCompe As System.Windows.Forms.DataGridView
End Class

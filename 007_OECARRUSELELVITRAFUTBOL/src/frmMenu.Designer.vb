<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenu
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnAutomatico = New System.Windows.Forms.Button()
        Me.btnManual = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnAutomatico
        '
        Me.btnAutomatico.Location = New System.Drawing.Point(12, 12)
        Me.btnAutomatico.Name = "btnAutomatico"
        Me.btnAutomatico.Size = New System.Drawing.Size(260, 40)
        Me.btnAutomatico.TabIndex = 0
        Me.btnAutomatico.Text = "CARRUSEL FÚTBOL (AUTOMÁTICO)"
        Me.btnAutomatico.UseVisualStyleBackColor = True
        '
        'btnManual
        '
        Me.btnManual.Location = New System.Drawing.Point(12, 58)
        Me.btnManual.Name = "btnManual"
        Me.btnManual.Size = New System.Drawing.Size(260, 40)
        Me.btnManual.TabIndex = 1
        Me.btnManual.Text = "CARRUSEL FÚTBOL (MANUAL)"
        Me.btnManual.UseVisualStyleBackColor = True
        '
        'frmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 110)
        Me.Controls.Add(Me.btnManual)
        Me.Controls.Add(Me.btnAutomatico)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CARRUSEL FÚTBOL ELVITRA"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAutomatico As System.Windows.Forms.Button
    Friend WithEvents btnManual As System.Windows.Forms.Button
End Class

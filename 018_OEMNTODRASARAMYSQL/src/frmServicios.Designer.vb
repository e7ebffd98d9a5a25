<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmServicios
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
        Me.btnBorrarServicios = New System.Windows.Forms.Button()
        Me.btnCopiarServicios = New System.Windows.Forms.Button()
        Me.btnAltaMasiva = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnBorrarServicios
        '
        Me.btnBorrarServicios.Location = New System.Drawing.Point(12, 14)
        Me.btnBorrarServicios.Size = New System.Drawing.Size(280, 30)
        Me.btnBorrarServicios.Text = "Borrar todos los servicios de un cliente"
        Me.btnBorrarServicios.Name = "btnBorrarServicios"
        '
        'btnCopiarServicios
        '
        Me.btnCopiarServicios.Location = New System.Drawing.Point(316, 14)
        Me.btnCopiarServicios.Size = New System.Drawing.Size(280, 30)
        Me.btnCopiarServicios.Text = "Copiar servicios a otro cliente / competición"
        Me.btnCopiarServicios.Name = "btnCopiarServicios"
        '
        'btnAltaMasiva
        '
        Me.btnAltaMasiva.Location = New System.Drawing.Point(620, 14)
        Me.btnAltaMasiva.Size = New System.Drawing.Size(280, 30)
        Me.btnAltaMasiva.Text = "Dar de alta un producto a las competiciones"
        Me.btnAltaMasiva.Name = "btnAltaMasiva"
        '
        'frmServicios
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 60)
        Me.Controls.Add(Me.btnBorrarServicios)
        Me.Controls.Add(Me.btnCopiarServicios)
        Me.Controls.Add(Me.btnAltaMasiva)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Name = "frmServicios"
        Me.Text = "P R O D U C T O S,   C L I E N T E S   Y   S E R V I C I O S"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnBorrarServicios As System.Windows.Forms.Button
    Friend WithEvents btnCopiarServicios As System.Windows.Forms.Button
    Friend WithEvents btnAltaMasiva As System.Windows.Forms.Button
End Class

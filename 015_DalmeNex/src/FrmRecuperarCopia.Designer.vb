<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRecuperarCopia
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

    'Requer ell Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtnCancelar = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.ListFiles = New System.Windows.Forms.ListBox()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.TxtHora = New System.Windows.Forms.TextBox()
        Me.BtnRecuperar = New System.Windows.Forms.Button()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(36, 466)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(107, 39)
        Me.BtnCancelar.TabIndex = 0
        Me.BtnCancelar.Text = "Cancelar"
        Me.BtnCancelar.UseVisualStyleBackColor = True
        '
        'Frame1
        '
        Me.Frame1.Controls.Add(Me.ListFiles)
        Me.Frame1.Location = New System.Drawing.Point(22, 30)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(308, 410)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Copias guardadas de este evento en esta máquina"
        '
        'ListFiles
        '
        Me.ListFiles.BackColor = System.Drawing.SystemColors.Window
        Me.ListFiles.Cursor = System.Windows.Forms.Cursors.Default
        Me.ListFiles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListFiles.Location = New System.Drawing.Point(14, 35)
        Me.ListFiles.Name = "ListFiles"
        Me.ListFiles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListFiles.Size = New System.Drawing.Size(276, 342)
        Me.ListFiles.TabIndex = 4
        '
        'Frame2
        '
        Me.Frame2.Controls.Add(Me.TxtHora)
        Me.Frame2.Location = New System.Drawing.Point(345, 200)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(291, 88)
        Me.Frame2.TabIndex = 2
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Fecha (UTC) ultima actualizacón fichero elegido"
        '
        'TxtHora
        '
        Me.TxtHora.Location = New System.Drawing.Point(16, 35)
        Me.TxtHora.Name = "TxtHora"
        Me.TxtHora.Size = New System.Drawing.Size(263, 20)
        Me.TxtHora.TabIndex = 0
        '
        'BtnRecuperar
        '
        Me.BtnRecuperar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnRecuperar.Location = New System.Drawing.Point(414, 466)
        Me.BtnRecuperar.Name = "BtnRecuperar"
        Me.BtnRecuperar.Size = New System.Drawing.Size(294, 50)
        Me.BtnRecuperar.TabIndex = 3
        Me.BtnRecuperar.Text = "Recuperar esta Copia"
        Me.BtnRecuperar.UseVisualStyleBackColor = True
        '
        'FrmRecuperarCopia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(730, 534)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnRecuperar)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.BtnCancelar)
        Me.Name = "FrmRecuperarCopia"
        Me.Text = "Recuperar una copia antigua existente en esta máquina"
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnCancelar As System.Windows.Forms.Button
    Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents ListFiles As System.Windows.Forms.ListBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtHora As System.Windows.Forms.TextBox
    Friend WithEvents BtnRecuperar As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVariosEps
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVariosEps))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ImageListAYU = New System.Windows.Forms.ImageList(Me.components)
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(22, 19)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(332, 47)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Crear fondos"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ImageListAYU
        '
        Me.ImageListAYU.ImageStream = CType(resources.GetObject("ImageListAYU.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListAYU.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListAYU.Images.SetKeyName(0, "Modelo1_194x256.png")
        Me.ImageListAYU.Images.SetKeyName(1, "Modelo2_194x256.png")
        Me.ImageListAYU.Images.SetKeyName(2, "Modelo3_194x256.png")
        Me.ImageListAYU.Images.SetKeyName(3, "Modelo1.PNG")
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(22, 121)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(332, 47)
        Me.Button2.TabIndex = 34
        Me.Button2.Text = "buscar layer y añadir brupo"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(24, 187)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(329, 59)
        Me.Button3.TabIndex = 35
        Me.Button3.Text = "pONER NEGRITA EN LINEAS"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(28, 263)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(325, 60)
        Me.Button4.TabIndex = 36
        Me.Button4.Text = "cambiar de color"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(29, 365)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(325, 60)
        Me.Button5.TabIndex = 37
        Me.Button5.Text = "CAMBIAR DE GRUPOS"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(452, 19)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(325, 47)
        Me.Button6.TabIndex = 38
        Me.Button6.Text = "Cambiar alto de fondos en plantilla champions"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'frmVariosEps
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Name = "frmVariosEps"
        Me.Text = "frmVariosEps"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ImageListAYU As System.Windows.Forms.ImageList
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenu_DTOS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenu_DTOS))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btn_DTOS_500 = New System.Windows.Forms.Button()
        Me.btn_DTOS_RUEDAS = New System.Windows.Forms.Button()
        Me.lbl_copia = New System.Windows.Forms.Label()
        Me.btn_DTOS_OTROS = New System.Windows.Forms.Button()
        Me.btn_MNTO_TENIS = New System.Windows.Forms.Button()
        Me.btn_DTOS_MOT = New System.Windows.Forms.Button()
        Me.btn_DTOS_FNAR = New System.Windows.Forms.Button()
        Me.btn_DTOS_MIX = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btn_DTOS_500)
        Me.GroupBox1.Controls.Add(Me.btn_DTOS_RUEDAS)
        Me.GroupBox1.Controls.Add(Me.lbl_copia)
        Me.GroupBox1.Controls.Add(Me.btn_DTOS_OTROS)
        Me.GroupBox1.Controls.Add(Me.btn_MNTO_TENIS)
        Me.GroupBox1.Controls.Add(Me.btn_DTOS_MOT)
        Me.GroupBox1.Controls.Add(Me.btn_DTOS_FNAR)
        Me.GroupBox1.Controls.Add(Me.btn_DTOS_MIX)
        Me.GroupBox1.Location = New System.Drawing.Point(392, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(508, 599)
        Me.GroupBox1.TabIndex = 32
        Me.GroupBox1.TabStop = False
        '
        'btn_DTOS_500
        '
        Me.btn_DTOS_500.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_DTOS_500.ForeColor = System.Drawing.Color.Gray
        Me.btn_DTOS_500.Image = CType(resources.GetObject("btn_DTOS_500.Image"), System.Drawing.Image)
        Me.btn_DTOS_500.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_DTOS_500.Location = New System.Drawing.Point(48, 330)
        Me.btn_DTOS_500.Name = "btn_DTOS_500"
        Me.btn_DTOS_500.Size = New System.Drawing.Size(415, 60)
        Me.btn_DTOS_500.TabIndex = 42
        Me.btn_DTOS_500.Text = "500 Millas de Indianapolis"
        Me.btn_DTOS_500.UseVisualStyleBackColor = True
        Me.btn_DTOS_500.Visible = False
        '
        'btn_DTOS_RUEDAS
        '
        Me.btn_DTOS_RUEDAS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_DTOS_RUEDAS.ForeColor = System.Drawing.Color.Gray
        Me.btn_DTOS_RUEDAS.Image = CType(resources.GetObject("btn_DTOS_RUEDAS.Image"), System.Drawing.Image)
        Me.btn_DTOS_RUEDAS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_DTOS_RUEDAS.Location = New System.Drawing.Point(47, 217)
        Me.btn_DTOS_RUEDAS.Name = "btn_DTOS_RUEDAS"
        Me.btn_DTOS_RUEDAS.Size = New System.Drawing.Size(415, 60)
        Me.btn_DTOS_RUEDAS.TabIndex = 41
        Me.btn_DTOS_RUEDAS.Text = "Narraciones (F1, Motos, Ciclismo y Basket) varios idiomas"
        Me.btn_DTOS_RUEDAS.UseVisualStyleBackColor = True
        '
        'lbl_copia
        '
        Me.lbl_copia.AutoSize = True
        Me.lbl_copia.ForeColor = System.Drawing.Color.White
        Me.lbl_copia.Location = New System.Drawing.Point(44, 548)
        Me.lbl_copia.Name = "lbl_copia"
        Me.lbl_copia.Size = New System.Drawing.Size(372, 13)
        Me.lbl_copia.TabIndex = 40
        Me.lbl_copia.Text = "NO SE HA PODIDO ACTUALIZAR LA ÚLTIMA VERSIÓN DEL PROGRAMA"
        Me.lbl_copia.Visible = False
        '
        'btn_DTOS_OTROS
        '
        Me.btn_DTOS_OTROS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_DTOS_OTROS.ForeColor = System.Drawing.Color.Gray
        Me.btn_DTOS_OTROS.Image = CType(resources.GetObject("btn_DTOS_OTROS.Image"), System.Drawing.Image)
        Me.btn_DTOS_OTROS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_DTOS_OTROS.Location = New System.Drawing.Point(48, 85)
        Me.btn_DTOS_OTROS.Name = "btn_DTOS_OTROS"
        Me.btn_DTOS_OTROS.Size = New System.Drawing.Size(415, 60)
        Me.btn_DTOS_OTROS.TabIndex = 38
        Me.btn_DTOS_OTROS.Text = "OTROS DEPORTES (BC, BM, FS)"
        Me.btn_DTOS_OTROS.UseVisualStyleBackColor = True
        '
        'btn_MNTO_TENIS
        '
        Me.btn_MNTO_TENIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_MNTO_TENIS.ForeColor = System.Drawing.Color.Gray
        Me.btn_MNTO_TENIS.Image = CType(resources.GetObject("btn_MNTO_TENIS.Image"), System.Drawing.Image)
        Me.btn_MNTO_TENIS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_MNTO_TENIS.Location = New System.Drawing.Point(47, 151)
        Me.btn_MNTO_TENIS.Name = "btn_MNTO_TENIS"
        Me.btn_MNTO_TENIS.Size = New System.Drawing.Size(415, 60)
        Me.btn_MNTO_TENIS.TabIndex = 34
        Me.btn_MNTO_TENIS.Text = "TENIS"
        Me.btn_MNTO_TENIS.UseVisualStyleBackColor = True
        '
        'btn_DTOS_MOT
        '
        Me.btn_DTOS_MOT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_DTOS_MOT.ForeColor = System.Drawing.Color.Gray
        Me.btn_DTOS_MOT.Image = CType(resources.GetObject("btn_DTOS_MOT.Image"), System.Drawing.Image)
        Me.btn_DTOS_MOT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_DTOS_MOT.Location = New System.Drawing.Point(48, 19)
        Me.btn_DTOS_MOT.Name = "btn_DTOS_MOT"
        Me.btn_DTOS_MOT.Size = New System.Drawing.Size(415, 60)
        Me.btn_DTOS_MOT.TabIndex = 33
        Me.btn_DTOS_MOT.Text = "FÓRMULA 1, MOTOCICLISMO, CICLISMO"
        Me.btn_DTOS_MOT.UseVisualStyleBackColor = True
        '
        'btn_DTOS_FNAR
        '
        Me.btn_DTOS_FNAR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_DTOS_FNAR.ForeColor = System.Drawing.Color.Gray
        Me.btn_DTOS_FNAR.Image = CType(resources.GetObject("btn_DTOS_FNAR.Image"), System.Drawing.Image)
        Me.btn_DTOS_FNAR.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_DTOS_FNAR.Location = New System.Drawing.Point(47, 462)
        Me.btn_DTOS_FNAR.Name = "btn_DTOS_FNAR"
        Me.btn_DTOS_FNAR.Size = New System.Drawing.Size(415, 60)
        Me.btn_DTOS_FNAR.TabIndex = 32
        Me.btn_DTOS_FNAR.Text = "FÚTBOL NARRADO"
        Me.btn_DTOS_FNAR.UseVisualStyleBackColor = True
        Me.btn_DTOS_FNAR.Visible = False
        '
        'btn_DTOS_MIX
        '
        Me.btn_DTOS_MIX.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_DTOS_MIX.ForeColor = System.Drawing.Color.Gray
        Me.btn_DTOS_MIX.Image = CType(resources.GetObject("btn_DTOS_MIX.Image"), System.Drawing.Image)
        Me.btn_DTOS_MIX.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_DTOS_MIX.Location = New System.Drawing.Point(47, 396)
        Me.btn_DTOS_MIX.Name = "btn_DTOS_MIX"
        Me.btn_DTOS_MIX.Size = New System.Drawing.Size(415, 60)
        Me.btn_DTOS_MIX.TabIndex = 31
        Me.btn_DTOS_MIX.Text = "GSMIX"
        Me.btn_DTOS_MIX.UseVisualStyleBackColor = True
        Me.btn_DTOS_MIX.Visible = False
        '
        'frmMenu_DTOS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(910, 714)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmMenu_DTOS"
        Me.Text = "frmMenu_DTOS"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_DTOS_OTROS As System.Windows.Forms.Button
    Friend WithEvents btn_MNTO_TENIS As System.Windows.Forms.Button
    Friend WithEvents btn_DTOS_MOT As System.Windows.Forms.Button
    Friend WithEvents btn_DTOS_FNAR As System.Windows.Forms.Button
    Friend WithEvents btn_DTOS_MIX As System.Windows.Forms.Button
    Friend WithEvents lbl_copia As System.Windows.Forms.Label
    Friend WithEvents btn_DTOS_RUEDAS As System.Windows.Forms.Button
    Friend WithEvents btn_DTOS_500 As System.Windows.Forms.Button
End Class

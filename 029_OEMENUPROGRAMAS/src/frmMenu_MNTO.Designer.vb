<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenu_MNTO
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenu_MNTO))
        Me.btn_MNTO_CAL = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Btn_Cal_TVs = New System.Windows.Forms.Button()
        Me.lbl_copia = New System.Windows.Forms.Label()
        Me.btn_MNTO_HIS_TT = New System.Windows.Forms.Button()
        Me.btn_MNTO_PAL = New System.Windows.Forms.Button()
        Me.btn_MNTO_ESP = New System.Windows.Forms.Button()
        Me.btn_MNTO_EVE = New System.Windows.Forms.Button()
        Me.btn_MNTO_NOT = New System.Windows.Forms.Button()
        Me.btn_MNTO_TAR = New System.Windows.Forms.Button()
        Me.btn_MNTO_AGE = New System.Windows.Forms.Button()
        Me.btn_MNTO_MNTO = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_MNTO_CAL
        '
        Me.btn_MNTO_CAL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_MNTO_CAL.ForeColor = System.Drawing.Color.Gray
        Me.btn_MNTO_CAL.Image = CType(resources.GetObject("btn_MNTO_CAL.Image"), System.Drawing.Image)
        Me.btn_MNTO_CAL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_MNTO_CAL.Location = New System.Drawing.Point(48, 82)
        Me.btn_MNTO_CAL.Name = "btn_MNTO_CAL"
        Me.btn_MNTO_CAL.Size = New System.Drawing.Size(415, 60)
        Me.btn_MNTO_CAL.TabIndex = 30
        Me.btn_MNTO_CAL.Text = "CALENDARIOS"
        Me.btn_MNTO_CAL.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Btn_Cal_TVs)
        Me.GroupBox1.Controls.Add(Me.lbl_copia)
        Me.GroupBox1.Controls.Add(Me.btn_MNTO_HIS_TT)
        Me.GroupBox1.Controls.Add(Me.btn_MNTO_PAL)
        Me.GroupBox1.Controls.Add(Me.btn_MNTO_ESP)
        Me.GroupBox1.Controls.Add(Me.btn_MNTO_EVE)
        Me.GroupBox1.Controls.Add(Me.btn_MNTO_NOT)
        Me.GroupBox1.Controls.Add(Me.btn_MNTO_TAR)
        Me.GroupBox1.Controls.Add(Me.btn_MNTO_AGE)
        Me.GroupBox1.Controls.Add(Me.btn_MNTO_CAL)
        Me.GroupBox1.Controls.Add(Me.btn_MNTO_MNTO)
        Me.GroupBox1.Location = New System.Drawing.Point(392, -1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(508, 749)
        Me.GroupBox1.TabIndex = 31
        Me.GroupBox1.TabStop = False
        '
        'Btn_Cal_TVs
        '
        Me.Btn_Cal_TVs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Cal_TVs.ForeColor = System.Drawing.Color.Gray
        Me.Btn_Cal_TVs.Image = CType(resources.GetObject("Btn_Cal_TVs.Image"), System.Drawing.Image)
        Me.Btn_Cal_TVs.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cal_TVs.Location = New System.Drawing.Point(48, 544)
        Me.Btn_Cal_TVs.Name = "Btn_Cal_TVs"
        Me.Btn_Cal_TVs.Size = New System.Drawing.Size(415, 60)
        Me.Btn_Cal_TVs.TabIndex = 41
        Me.Btn_Cal_TVs.Text = "TELEVISIONES EN PARTIDOS"
        Me.Btn_Cal_TVs.UseVisualStyleBackColor = True
        Me.Btn_Cal_TVs.Visible = False
        '
        'lbl_copia
        '
        Me.lbl_copia.AutoSize = True
        Me.lbl_copia.ForeColor = System.Drawing.Color.White
        Me.lbl_copia.Location = New System.Drawing.Point(15, 724)
        Me.lbl_copia.Name = "lbl_copia"
        Me.lbl_copia.Size = New System.Drawing.Size(372, 13)
        Me.lbl_copia.TabIndex = 40
        Me.lbl_copia.Text = "NO SE HA PODIDO ACTUALIZAR LA ÚLTIMA VERSIÓN DEL PROGRAMA"
        Me.lbl_copia.Visible = False
        '
        'btn_MNTO_HIS_TT
        '
        Me.btn_MNTO_HIS_TT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_MNTO_HIS_TT.ForeColor = System.Drawing.Color.Gray
        Me.btn_MNTO_HIS_TT.Image = CType(resources.GetObject("btn_MNTO_HIS_TT.Image"), System.Drawing.Image)
        Me.btn_MNTO_HIS_TT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_MNTO_HIS_TT.Location = New System.Drawing.Point(48, 661)
        Me.btn_MNTO_HIS_TT.Name = "btn_MNTO_HIS_TT"
        Me.btn_MNTO_HIS_TT.Size = New System.Drawing.Size(415, 60)
        Me.btn_MNTO_HIS_TT.TabIndex = 38
        Me.btn_MNTO_HIS_TT.UseVisualStyleBackColor = True
        Me.btn_MNTO_HIS_TT.Visible = False
        '
        'btn_MNTO_PAL
        '
        Me.btn_MNTO_PAL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_MNTO_PAL.ForeColor = System.Drawing.Color.Gray
        Me.btn_MNTO_PAL.Image = CType(resources.GetObject("btn_MNTO_PAL.Image"), System.Drawing.Image)
        Me.btn_MNTO_PAL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_MNTO_PAL.Location = New System.Drawing.Point(48, 478)
        Me.btn_MNTO_PAL.Name = "btn_MNTO_PAL"
        Me.btn_MNTO_PAL.Size = New System.Drawing.Size(415, 60)
        Me.btn_MNTO_PAL.TabIndex = 37
        Me.btn_MNTO_PAL.Text = "PALMARÉS"
        Me.btn_MNTO_PAL.UseVisualStyleBackColor = True
        '
        'btn_MNTO_ESP
        '
        Me.btn_MNTO_ESP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_MNTO_ESP.ForeColor = System.Drawing.Color.Gray
        Me.btn_MNTO_ESP.Image = CType(resources.GetObject("btn_MNTO_ESP.Image"), System.Drawing.Image)
        Me.btn_MNTO_ESP.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_MNTO_ESP.Location = New System.Drawing.Point(48, 412)
        Me.btn_MNTO_ESP.Name = "btn_MNTO_ESP"
        Me.btn_MNTO_ESP.Size = New System.Drawing.Size(415, 60)
        Me.btn_MNTO_ESP.TabIndex = 36
        Me.btn_MNTO_ESP.Text = "CAMPEONATOS ESPECIALES"
        Me.btn_MNTO_ESP.UseVisualStyleBackColor = True
        '
        'btn_MNTO_EVE
        '
        Me.btn_MNTO_EVE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_MNTO_EVE.ForeColor = System.Drawing.Color.Gray
        Me.btn_MNTO_EVE.Image = CType(resources.GetObject("btn_MNTO_EVE.Image"), System.Drawing.Image)
        Me.btn_MNTO_EVE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_MNTO_EVE.Location = New System.Drawing.Point(48, 346)
        Me.btn_MNTO_EVE.Name = "btn_MNTO_EVE"
        Me.btn_MNTO_EVE.Size = New System.Drawing.Size(415, 60)
        Me.btn_MNTO_EVE.TabIndex = 35
        Me.btn_MNTO_EVE.Text = "DEFINICIÓN DE EVENTOS"
        Me.btn_MNTO_EVE.UseVisualStyleBackColor = True
        Me.btn_MNTO_EVE.Visible = False
        '
        'btn_MNTO_NOT
        '
        Me.btn_MNTO_NOT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_MNTO_NOT.ForeColor = System.Drawing.Color.Gray
        Me.btn_MNTO_NOT.Image = CType(resources.GetObject("btn_MNTO_NOT.Image"), System.Drawing.Image)
        Me.btn_MNTO_NOT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_MNTO_NOT.Location = New System.Drawing.Point(48, 280)
        Me.btn_MNTO_NOT.Name = "btn_MNTO_NOT"
        Me.btn_MNTO_NOT.Size = New System.Drawing.Size(415, 60)
        Me.btn_MNTO_NOT.TabIndex = 34
        Me.btn_MNTO_NOT.Text = "NOTICIAS"
        Me.btn_MNTO_NOT.UseVisualStyleBackColor = True
        Me.btn_MNTO_NOT.Visible = False
        '
        'btn_MNTO_TAR
        '
        Me.btn_MNTO_TAR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_MNTO_TAR.ForeColor = System.Drawing.Color.Gray
        Me.btn_MNTO_TAR.Image = CType(resources.GetObject("btn_MNTO_TAR.Image"), System.Drawing.Image)
        Me.btn_MNTO_TAR.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_MNTO_TAR.Location = New System.Drawing.Point(48, 214)
        Me.btn_MNTO_TAR.Name = "btn_MNTO_TAR"
        Me.btn_MNTO_TAR.Size = New System.Drawing.Size(415, 60)
        Me.btn_MNTO_TAR.TabIndex = 33
        Me.btn_MNTO_TAR.Text = "TAREAS"
        Me.btn_MNTO_TAR.UseVisualStyleBackColor = True
        '
        'btn_MNTO_AGE
        '
        Me.btn_MNTO_AGE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_MNTO_AGE.ForeColor = System.Drawing.Color.Gray
        Me.btn_MNTO_AGE.Image = CType(resources.GetObject("btn_MNTO_AGE.Image"), System.Drawing.Image)
        Me.btn_MNTO_AGE.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_MNTO_AGE.Location = New System.Drawing.Point(48, 148)
        Me.btn_MNTO_AGE.Name = "btn_MNTO_AGE"
        Me.btn_MNTO_AGE.Size = New System.Drawing.Size(415, 60)
        Me.btn_MNTO_AGE.TabIndex = 32
        Me.btn_MNTO_AGE.Text = "AGENCIA"
        Me.btn_MNTO_AGE.UseVisualStyleBackColor = True
        '
        'btn_MNTO_MNTO
        '
        Me.btn_MNTO_MNTO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_MNTO_MNTO.ForeColor = System.Drawing.Color.Gray
        Me.btn_MNTO_MNTO.Image = CType(resources.GetObject("btn_MNTO_MNTO.Image"), System.Drawing.Image)
        Me.btn_MNTO_MNTO.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_MNTO_MNTO.Location = New System.Drawing.Point(48, 16)
        Me.btn_MNTO_MNTO.Name = "btn_MNTO_MNTO"
        Me.btn_MNTO_MNTO.Size = New System.Drawing.Size(415, 60)
        Me.btn_MNTO_MNTO.TabIndex = 31
        Me.btn_MNTO_MNTO.Text = "MANTENIMIENTO"
        Me.btn_MNTO_MNTO.UseVisualStyleBackColor = True
        '
        'frmMenu_MNTO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(910, 750)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmMenu_MNTO"
        Me.Text = "frmMenu_MNTO"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btn_MNTO_CAL As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_MNTO_PAL As System.Windows.Forms.Button
    Friend WithEvents btn_MNTO_ESP As System.Windows.Forms.Button
    Friend WithEvents btn_MNTO_EVE As System.Windows.Forms.Button
    Friend WithEvents btn_MNTO_NOT As System.Windows.Forms.Button
    Friend WithEvents btn_MNTO_TAR As System.Windows.Forms.Button
    Friend WithEvents btn_MNTO_AGE As System.Windows.Forms.Button
    Friend WithEvents btn_MNTO_MNTO As System.Windows.Forms.Button
    Friend WithEvents btn_MNTO_HIS_TT As System.Windows.Forms.Button
    Friend WithEvents lbl_copia As System.Windows.Forms.Label
    Friend WithEvents Btn_Cal_TVs As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenu_RES
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenu_RES))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbl_copia = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.btn_MNTO_MNTO = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btn_ESTAD = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btn_MNTO_CAL = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btn_RES_MNTO = New System.Windows.Forms.Button()
        Me.btn_RES_TAREAS = New System.Windows.Forms.Button()
        Me.btn_RES_QUI = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btn_RES_CRR_BM = New System.Windows.Forms.Button()
        Me.btn_RES_CRR_TENIS = New System.Windows.Forms.Button()
        Me.btn_RES_CRR_BC = New System.Windows.Forms.Button()
        Me.btn_RES_CRR_FUTBOL_MAN = New System.Windows.Forms.Button()
        Me.btn_RES_CRR_FUTBOL_AUT = New System.Windows.Forms.Button()
        Me.btn_RES_MOTOR = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lbl_copia)
        Me.GroupBox1.Controls.Add(Me.GroupBox6)
        Me.GroupBox1.Controls.Add(Me.GroupBox5)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Location = New System.Drawing.Point(392, -1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(508, 712)
        Me.GroupBox1.TabIndex = 32
        Me.GroupBox1.TabStop = False
        '
        'lbl_copia
        '
        Me.lbl_copia.AutoSize = True
        Me.lbl_copia.ForeColor = System.Drawing.Color.White
        Me.lbl_copia.Location = New System.Drawing.Point(15, 688)
        Me.lbl_copia.Name = "lbl_copia"
        Me.lbl_copia.Size = New System.Drawing.Size(372, 13)
        Me.lbl_copia.TabIndex = 47
        Me.lbl_copia.Text = "NO SE HA PODIDO ACTUALIZAR LA ÚLTIMA VERSIÓN DEL PROGRAMA"
        Me.lbl_copia.Visible = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.btn_MNTO_MNTO)
        Me.GroupBox6.Location = New System.Drawing.Point(21, 616)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(467, 69)
        Me.GroupBox6.TabIndex = 46
        Me.GroupBox6.TabStop = False
        '
        'btn_MNTO_MNTO
        '
        Me.btn_MNTO_MNTO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_MNTO_MNTO.ForeColor = System.Drawing.Color.Gray
        Me.btn_MNTO_MNTO.Image = CType(resources.GetObject("btn_MNTO_MNTO.Image"), System.Drawing.Image)
        Me.btn_MNTO_MNTO.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_MNTO_MNTO.Location = New System.Drawing.Point(26, 13)
        Me.btn_MNTO_MNTO.Name = "btn_MNTO_MNTO"
        Me.btn_MNTO_MNTO.Size = New System.Drawing.Size(415, 50)
        Me.btn_MNTO_MNTO.TabIndex = 32
        Me.btn_MNTO_MNTO.Text = "MANTENIMIENTO"
        Me.btn_MNTO_MNTO.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btn_ESTAD)
        Me.GroupBox5.Location = New System.Drawing.Point(20, 545)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(467, 69)
        Me.GroupBox5.TabIndex = 45
        Me.GroupBox5.TabStop = False
        '
        'btn_ESTAD
        '
        Me.btn_ESTAD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ESTAD.ForeColor = System.Drawing.Color.Gray
        Me.btn_ESTAD.Image = CType(resources.GetObject("btn_ESTAD.Image"), System.Drawing.Image)
        Me.btn_ESTAD.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_ESTAD.Location = New System.Drawing.Point(28, 13)
        Me.btn_ESTAD.Name = "btn_ESTAD"
        Me.btn_ESTAD.Size = New System.Drawing.Size(415, 50)
        Me.btn_ESTAD.TabIndex = 41
        Me.btn_ESTAD.Text = "ESTADÍSTICAS BALONCESTO Y BALONMANO"
        Me.btn_ESTAD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_ESTAD.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.btn_MNTO_CAL)
        Me.GroupBox4.Location = New System.Drawing.Point(20, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(467, 69)
        Me.GroupBox4.TabIndex = 44
        Me.GroupBox4.TabStop = False
        '
        'btn_MNTO_CAL
        '
        Me.btn_MNTO_CAL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_MNTO_CAL.ForeColor = System.Drawing.Color.Gray
        Me.btn_MNTO_CAL.Image = CType(resources.GetObject("btn_MNTO_CAL.Image"), System.Drawing.Image)
        Me.btn_MNTO_CAL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_MNTO_CAL.Location = New System.Drawing.Point(28, 13)
        Me.btn_MNTO_CAL.Name = "btn_MNTO_CAL"
        Me.btn_MNTO_CAL.Size = New System.Drawing.Size(415, 50)
        Me.btn_MNTO_CAL.TabIndex = 41
        Me.btn_MNTO_CAL.Text = "CALENDARIOS"
        Me.btn_MNTO_CAL.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btn_RES_MNTO)
        Me.GroupBox3.Controls.Add(Me.btn_RES_TAREAS)
        Me.GroupBox3.Controls.Add(Me.btn_RES_QUI)
        Me.GroupBox3.Location = New System.Drawing.Point(20, 84)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(467, 184)
        Me.GroupBox3.TabIndex = 43
        Me.GroupBox3.TabStop = False
        '
        'btn_RES_MNTO
        '
        Me.btn_RES_MNTO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_RES_MNTO.ForeColor = System.Drawing.Color.Gray
        Me.btn_RES_MNTO.Image = CType(resources.GetObject("btn_RES_MNTO.Image"), System.Drawing.Image)
        Me.btn_RES_MNTO.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_RES_MNTO.Location = New System.Drawing.Point(28, 70)
        Me.btn_RES_MNTO.Name = "btn_RES_MNTO"
        Me.btn_RES_MNTO.Size = New System.Drawing.Size(415, 50)
        Me.btn_RES_MNTO.TabIndex = 31
        Me.btn_RES_MNTO.Text = "MANTENIMIENTO RESULTADOS"
        Me.btn_RES_MNTO.UseVisualStyleBackColor = True
        '
        'btn_RES_TAREAS
        '
        Me.btn_RES_TAREAS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_RES_TAREAS.ForeColor = System.Drawing.Color.Gray
        Me.btn_RES_TAREAS.Image = CType(resources.GetObject("btn_RES_TAREAS.Image"), System.Drawing.Image)
        Me.btn_RES_TAREAS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_RES_TAREAS.Location = New System.Drawing.Point(28, 14)
        Me.btn_RES_TAREAS.Name = "btn_RES_TAREAS"
        Me.btn_RES_TAREAS.Size = New System.Drawing.Size(415, 50)
        Me.btn_RES_TAREAS.TabIndex = 30
        Me.btn_RES_TAREAS.Text = "RESULTADOS PENDIENTES (TAREAS)"
        Me.btn_RES_TAREAS.UseVisualStyleBackColor = True
        '
        'btn_RES_QUI
        '
        Me.btn_RES_QUI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_RES_QUI.ForeColor = System.Drawing.Color.Gray
        Me.btn_RES_QUI.Image = CType(resources.GetObject("btn_RES_QUI.Image"), System.Drawing.Image)
        Me.btn_RES_QUI.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_RES_QUI.Location = New System.Drawing.Point(28, 126)
        Me.btn_RES_QUI.Name = "btn_RES_QUI"
        Me.btn_RES_QUI.Size = New System.Drawing.Size(415, 50)
        Me.btn_RES_QUI.TabIndex = 38
        Me.btn_RES_QUI.Text = "QUINIELA"
        Me.btn_RES_QUI.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btn_RES_CRR_BM)
        Me.GroupBox2.Controls.Add(Me.btn_RES_CRR_TENIS)
        Me.GroupBox2.Controls.Add(Me.btn_RES_CRR_BC)
        Me.GroupBox2.Controls.Add(Me.btn_RES_CRR_FUTBOL_MAN)
        Me.GroupBox2.Controls.Add(Me.btn_RES_CRR_FUTBOL_AUT)
        Me.GroupBox2.Location = New System.Drawing.Point(20, 271)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(467, 268)
        Me.GroupBox2.TabIndex = 42
        Me.GroupBox2.TabStop = False
        '
        'btn_RES_CRR_BM
        '
        Me.btn_RES_CRR_BM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_RES_CRR_BM.ForeColor = System.Drawing.Color.Gray
        Me.btn_RES_CRR_BM.Image = CType(resources.GetObject("btn_RES_CRR_BM.Image"), System.Drawing.Image)
        Me.btn_RES_CRR_BM.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_RES_CRR_BM.Location = New System.Drawing.Point(27, 75)
        Me.btn_RES_CRR_BM.Name = "btn_RES_CRR_BM"
        Me.btn_RES_CRR_BM.Size = New System.Drawing.Size(415, 50)
        Me.btn_RES_CRR_BM.TabIndex = 40
        Me.btn_RES_CRR_BM.Text = "CARRUSEL BALONMANO"
        Me.btn_RES_CRR_BM.UseVisualStyleBackColor = True
        '
        'btn_RES_CRR_TENIS
        '
        Me.btn_RES_CRR_TENIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_RES_CRR_TENIS.ForeColor = System.Drawing.Color.Gray
        Me.btn_RES_CRR_TENIS.Image = CType(resources.GetObject("btn_RES_CRR_TENIS.Image"), System.Drawing.Image)
        Me.btn_RES_CRR_TENIS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_RES_CRR_TENIS.Location = New System.Drawing.Point(28, 131)
        Me.btn_RES_CRR_TENIS.Name = "btn_RES_CRR_TENIS"
        Me.btn_RES_CRR_TENIS.Size = New System.Drawing.Size(415, 50)
        Me.btn_RES_CRR_TENIS.TabIndex = 35
        Me.btn_RES_CRR_TENIS.Text = "CARRUSEL TENIS"
        Me.btn_RES_CRR_TENIS.UseVisualStyleBackColor = True
        '
        'btn_RES_CRR_BC
        '
        Me.btn_RES_CRR_BC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_RES_CRR_BC.ForeColor = System.Drawing.Color.Gray
        Me.btn_RES_CRR_BC.Image = CType(resources.GetObject("btn_RES_CRR_BC.Image"), System.Drawing.Image)
        Me.btn_RES_CRR_BC.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_RES_CRR_BC.Location = New System.Drawing.Point(27, 19)
        Me.btn_RES_CRR_BC.Name = "btn_RES_CRR_BC"
        Me.btn_RES_CRR_BC.Size = New System.Drawing.Size(415, 50)
        Me.btn_RES_CRR_BC.TabIndex = 34
        Me.btn_RES_CRR_BC.Text = "CARRUSEL BALONCESTO"
        Me.btn_RES_CRR_BC.UseVisualStyleBackColor = True
        '
        'btn_RES_CRR_FUTBOL_MAN
        '
        Me.btn_RES_CRR_FUTBOL_MAN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_RES_CRR_FUTBOL_MAN.ForeColor = System.Drawing.Color.Gray
        Me.btn_RES_CRR_FUTBOL_MAN.Image = CType(resources.GetObject("btn_RES_CRR_FUTBOL_MAN.Image"), System.Drawing.Image)
        Me.btn_RES_CRR_FUTBOL_MAN.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_RES_CRR_FUTBOL_MAN.Location = New System.Drawing.Point(27, 208)
        Me.btn_RES_CRR_FUTBOL_MAN.Name = "btn_RES_CRR_FUTBOL_MAN"
        Me.btn_RES_CRR_FUTBOL_MAN.Size = New System.Drawing.Size(415, 50)
        Me.btn_RES_CRR_FUTBOL_MAN.TabIndex = 33
        Me.btn_RES_CRR_FUTBOL_MAN.Text = "CARRUSEL FÚTBOL (MANUAL)"
        Me.btn_RES_CRR_FUTBOL_MAN.UseVisualStyleBackColor = True
        Me.btn_RES_CRR_FUTBOL_MAN.Visible = False
        '
        'btn_RES_CRR_FUTBOL_AUT
        '
        Me.btn_RES_CRR_FUTBOL_AUT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_RES_CRR_FUTBOL_AUT.ForeColor = System.Drawing.Color.Gray
        Me.btn_RES_CRR_FUTBOL_AUT.Image = CType(resources.GetObject("btn_RES_CRR_FUTBOL_AUT.Image"), System.Drawing.Image)
        Me.btn_RES_CRR_FUTBOL_AUT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_RES_CRR_FUTBOL_AUT.Location = New System.Drawing.Point(28, 187)
        Me.btn_RES_CRR_FUTBOL_AUT.Name = "btn_RES_CRR_FUTBOL_AUT"
        Me.btn_RES_CRR_FUTBOL_AUT.Size = New System.Drawing.Size(415, 50)
        Me.btn_RES_CRR_FUTBOL_AUT.TabIndex = 32
        Me.btn_RES_CRR_FUTBOL_AUT.Text = "CARRUSEL FÚTBOL (AUTOMÁTICO)"
        Me.btn_RES_CRR_FUTBOL_AUT.UseVisualStyleBackColor = True
        Me.btn_RES_CRR_FUTBOL_AUT.Visible = False
        '
        'btn_RES_MOTOR
        '
        Me.btn_RES_MOTOR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_RES_MOTOR.ForeColor = System.Drawing.Color.Gray
        Me.btn_RES_MOTOR.Image = CType(resources.GetObject("btn_RES_MOTOR.Image"), System.Drawing.Image)
        Me.btn_RES_MOTOR.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_RES_MOTOR.Location = New System.Drawing.Point(37, 624)
        Me.btn_RES_MOTOR.Name = "btn_RES_MOTOR"
        Me.btn_RES_MOTOR.Size = New System.Drawing.Size(328, 60)
        Me.btn_RES_MOTOR.TabIndex = 39
        Me.btn_RES_MOTOR.Text = "RESULTADOS MOTOR"
        Me.btn_RES_MOTOR.UseVisualStyleBackColor = True
        Me.btn_RES_MOTOR.Visible = False
        '
        'frmMenu_RES
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(910, 741)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btn_RES_MOTOR)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmMenu_RES"
        Me.Text = "frmMenu_RES"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_RES_QUI As System.Windows.Forms.Button
    Friend WithEvents btn_RES_CRR_TENIS As System.Windows.Forms.Button
    Friend WithEvents btn_RES_CRR_BC As System.Windows.Forms.Button
    Friend WithEvents btn_RES_CRR_FUTBOL_MAN As System.Windows.Forms.Button
    Friend WithEvents btn_RES_CRR_FUTBOL_AUT As System.Windows.Forms.Button
    Friend WithEvents btn_RES_TAREAS As System.Windows.Forms.Button
    Friend WithEvents btn_RES_MNTO As System.Windows.Forms.Button
    Friend WithEvents btn_RES_CRR_BM As System.Windows.Forms.Button
    Friend WithEvents btn_RES_MOTOR As System.Windows.Forms.Button
    Friend WithEvents btn_MNTO_CAL As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_ESTAD As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_MNTO_MNTO As System.Windows.Forms.Button
    Friend WithEvents lbl_copia As System.Windows.Forms.Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenu_TOOLS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenu_TOOLS))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Btn_10 = New System.Windows.Forms.Button()
        Me.lbl_copia = New System.Windows.Forms.Label()
        Me.btn_09 = New System.Windows.Forms.Button()
        Me.btn_08 = New System.Windows.Forms.Button()
        Me.btn_07 = New System.Windows.Forms.Button()
        Me.btn_06 = New System.Windows.Forms.Button()
        Me.btn_05 = New System.Windows.Forms.Button()
        Me.btn_04 = New System.Windows.Forms.Button()
        Me.btn_03 = New System.Windows.Forms.Button()
        Me.btn_02 = New System.Windows.Forms.Button()
        Me.btn_01 = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Btn_10)
        Me.GroupBox1.Controls.Add(Me.lbl_copia)
        Me.GroupBox1.Controls.Add(Me.btn_09)
        Me.GroupBox1.Controls.Add(Me.btn_08)
        Me.GroupBox1.Controls.Add(Me.btn_07)
        Me.GroupBox1.Controls.Add(Me.btn_06)
        Me.GroupBox1.Controls.Add(Me.btn_05)
        Me.GroupBox1.Controls.Add(Me.btn_04)
        Me.GroupBox1.Controls.Add(Me.btn_03)
        Me.GroupBox1.Controls.Add(Me.btn_02)
        Me.GroupBox1.Controls.Add(Me.btn_01)
        Me.GroupBox1.Location = New System.Drawing.Point(392, -1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(508, 749)
        Me.GroupBox1.TabIndex = 32
        Me.GroupBox1.TabStop = False
        '
        'Btn_10
        '
        Me.Btn_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_10.ForeColor = System.Drawing.Color.Gray
        Me.Btn_10.Image = CType(resources.GetObject("Btn_10.Image"), System.Drawing.Image)
        Me.Btn_10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_10.Location = New System.Drawing.Point(48, 610)
        Me.Btn_10.Name = "Btn_10"
        Me.Btn_10.Size = New System.Drawing.Size(415, 60)
        Me.Btn_10.TabIndex = 41
        Me.Btn_10.Text = "LISTAR RESULTADOS HISTÓRICO FUTBOL"
        Me.Btn_10.UseVisualStyleBackColor = True
        Me.Btn_10.Visible = False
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
        'btn_09
        '
        Me.btn_09.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_09.ForeColor = System.Drawing.Color.Gray
        Me.btn_09.Image = CType(resources.GetObject("btn_09.Image"), System.Drawing.Image)
        Me.btn_09.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_09.Location = New System.Drawing.Point(48, 544)
        Me.btn_09.Name = "btn_09"
        Me.btn_09.Size = New System.Drawing.Size(415, 60)
        Me.btn_09.TabIndex = 38
        Me.btn_09.Text = "HISTÓRICO MOTOR"
        Me.btn_09.UseVisualStyleBackColor = True
        '
        'btn_08
        '
        Me.btn_08.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_08.ForeColor = System.Drawing.Color.Gray
        Me.btn_08.Image = CType(resources.GetObject("btn_08.Image"), System.Drawing.Image)
        Me.btn_08.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_08.Location = New System.Drawing.Point(48, 478)
        Me.btn_08.Name = "btn_08"
        Me.btn_08.Size = New System.Drawing.Size(415, 60)
        Me.btn_08.TabIndex = 37
        Me.btn_08.Text = "CONTROL DE JUGADORES (FÚTBOL)"
        Me.btn_08.UseVisualStyleBackColor = True
        Me.btn_08.Visible = False
        '
        'btn_07
        '
        Me.btn_07.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_07.ForeColor = System.Drawing.Color.Gray
        Me.btn_07.Image = CType(resources.GetObject("btn_07.Image"), System.Drawing.Image)
        Me.btn_07.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_07.Location = New System.Drawing.Point(48, 412)
        Me.btn_07.Name = "btn_07"
        Me.btn_07.Size = New System.Drawing.Size(415, 60)
        Me.btn_07.TabIndex = 36
        Me.btn_07.Text = "LISTAR POR DEMARCACIONES"
        Me.btn_07.UseVisualStyleBackColor = True
        Me.btn_07.Visible = False
        '
        'btn_06
        '
        Me.btn_06.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_06.ForeColor = System.Drawing.Color.Gray
        Me.btn_06.Image = CType(resources.GetObject("btn_06.Image"), System.Drawing.Image)
        Me.btn_06.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_06.Location = New System.Drawing.Point(48, 346)
        Me.btn_06.Name = "btn_06"
        Me.btn_06.Size = New System.Drawing.Size(415, 60)
        Me.btn_06.TabIndex = 35
        Me.btn_06.Text = "RESULTADOS MUNDIALES  BC y BM"
        Me.btn_06.UseVisualStyleBackColor = True
        Me.btn_06.Visible = False
        '
        'btn_05
        '
        Me.btn_05.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_05.ForeColor = System.Drawing.Color.Gray
        Me.btn_05.Image = CType(resources.GetObject("btn_05.Image"), System.Drawing.Image)
        Me.btn_05.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_05.Location = New System.Drawing.Point(48, 280)
        Me.btn_05.Name = "btn_05"
        Me.btn_05.Size = New System.Drawing.Size(415, 60)
        Me.btn_05.TabIndex = 34
        Me.btn_05.Text = "M U N D I A L E S   F Ú T B O L"
        Me.btn_05.UseVisualStyleBackColor = True
        Me.btn_05.Visible = False
        '
        'btn_04
        '
        Me.btn_04.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_04.ForeColor = System.Drawing.Color.Gray
        Me.btn_04.Image = CType(resources.GetObject("btn_04.Image"), System.Drawing.Image)
        Me.btn_04.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_04.Location = New System.Drawing.Point(48, 214)
        Me.btn_04.Name = "btn_04"
        Me.btn_04.Size = New System.Drawing.Size(415, 60)
        Me.btn_04.TabIndex = 33
        Me.btn_04.Text = "T EN I S T A S"
        Me.btn_04.UseVisualStyleBackColor = True
        Me.btn_04.Visible = False
        '
        'btn_03
        '
        Me.btn_03.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_03.ForeColor = System.Drawing.Color.Gray
        Me.btn_03.Image = CType(resources.GetObject("btn_03.Image"), System.Drawing.Image)
        Me.btn_03.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_03.Location = New System.Drawing.Point(48, 148)
        Me.btn_03.Name = "btn_03"
        Me.btn_03.Size = New System.Drawing.Size(415, 60)
        Me.btn_03.TabIndex = 32
        Me.btn_03.Text = "Herramientas BD (solo expertos)"
        Me.btn_03.UseVisualStyleBackColor = True
        '
        'btn_02
        '
        Me.btn_02.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_02.ForeColor = System.Drawing.Color.Gray
        Me.btn_02.Image = CType(resources.GetObject("btn_02.Image"), System.Drawing.Image)
        Me.btn_02.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_02.Location = New System.Drawing.Point(48, 82)
        Me.btn_02.Name = "btn_02"
        Me.btn_02.Size = New System.Drawing.Size(415, 60)
        Me.btn_02.TabIndex = 31
        Me.btn_02.Text = "Programa  Prueba envios HTTP "
        Me.btn_02.UseVisualStyleBackColor = True
        '
        'btn_01
        '
        Me.btn_01.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_01.ForeColor = System.Drawing.Color.Gray
        Me.btn_01.Image = CType(resources.GetObject("btn_01.Image"), System.Drawing.Image)
        Me.btn_01.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_01.Location = New System.Drawing.Point(48, 16)
        Me.btn_01.Name = "btn_01"
        Me.btn_01.Size = New System.Drawing.Size(415, 60)
        Me.btn_01.TabIndex = 30
        Me.btn_01.Text = "Descargar Correos de programas de importar"
        Me.btn_01.UseVisualStyleBackColor = True
        '
        'frmMenu_TOOLS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(910, 750)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmMenu_TOOLS"
        Me.Text = "frmMenu_TOOLS"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_07 As System.Windows.Forms.Button
    Friend WithEvents btn_06 As System.Windows.Forms.Button
    Friend WithEvents btn_05 As System.Windows.Forms.Button
    Friend WithEvents btn_04 As System.Windows.Forms.Button
    Friend WithEvents btn_03 As System.Windows.Forms.Button
    Friend WithEvents btn_02 As System.Windows.Forms.Button
    Friend WithEvents btn_01 As System.Windows.Forms.Button
    Friend WithEvents btn_08 As System.Windows.Forms.Button
    Friend WithEvents btn_09 As System.Windows.Forms.Button
    Friend WithEvents lbl_copia As System.Windows.Forms.Label
    Friend WithEvents Btn_10 As System.Windows.Forms.Button
End Class

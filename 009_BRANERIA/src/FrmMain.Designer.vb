<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnMedallero = New System.Windows.Forms.Button()
        Me.btnRec = New System.Windows.Forms.Button()
        Me.btnCat = New System.Windows.Forms.Button()
        Me.btnPru = New System.Windows.Forms.Button()
        Me.btnDep = New System.Windows.Forms.Button()
        Me.BtnDefinir = New System.Windows.Forms.Button()
        Me.FrameCamp = New System.Windows.Forms.GroupBox()
        Me.labelDisco = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.BtnEspeciales = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(9, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(251, 50)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 12
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Font = New System.Drawing.Font("Elephant", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.SeaGreen
        Me.Label1.Location = New System.Drawing.Point(0, -4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(890, 62)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "           Campeonatos Especiales"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnMedallero)
        Me.GroupBox1.Controls.Add(Me.btnRec)
        Me.GroupBox1.Controls.Add(Me.btnCat)
        Me.GroupBox1.Controls.Add(Me.btnPru)
        Me.GroupBox1.Controls.Add(Me.btnDep)
        Me.GroupBox1.Controls.Add(Me.BtnDefinir)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(9, 75)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(385, 351)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "MANTENIMIENTOS"
        '
        'btnMedallero
        '
        Me.btnMedallero.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMedallero.ForeColor = System.Drawing.Color.Black
        Me.btnMedallero.Location = New System.Drawing.Point(10, 274)
        Me.btnMedallero.Name = "btnMedallero"
        Me.btnMedallero.Size = New System.Drawing.Size(365, 45)
        Me.btnMedallero.TabIndex = 7
        Me.btnMedallero.Text = "Biografias de deportistas"
        Me.btnMedallero.UseVisualStyleBackColor = True
        '
        'btnRec
        '
        Me.btnRec.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRec.ForeColor = System.Drawing.Color.Black
        Me.btnRec.Location = New System.Drawing.Point(10, 223)
        Me.btnRec.Name = "btnRec"
        Me.btnRec.Size = New System.Drawing.Size(365, 45)
        Me.btnRec.TabIndex = 6
        Me.btnRec.Text = "Records"
        Me.btnRec.UseVisualStyleBackColor = True
        '
        'btnCat
        '
        Me.btnCat.Enabled = False
        Me.btnCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCat.ForeColor = System.Drawing.Color.Black
        Me.btnCat.Location = New System.Drawing.Point(10, 172)
        Me.btnCat.Name = "btnCat"
        Me.btnCat.Size = New System.Drawing.Size(365, 45)
        Me.btnCat.TabIndex = 5
        Me.btnCat.Text = "Categorías Titulares"
        Me.btnCat.UseVisualStyleBackColor = True
        '
        'btnPru
        '
        Me.btnPru.AutoEllipsis = True
        Me.btnPru.Enabled = False
        Me.btnPru.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPru.ForeColor = System.Drawing.Color.Black
        Me.btnPru.Location = New System.Drawing.Point(10, 121)
        Me.btnPru.Name = "btnPru"
        Me.btnPru.Size = New System.Drawing.Size(365, 45)
        Me.btnPru.TabIndex = 4
        Me.btnPru.Text = "Pruebas"
        Me.btnPru.UseVisualStyleBackColor = True
        '
        'btnDep
        '
        Me.btnDep.Enabled = False
        Me.btnDep.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDep.ForeColor = System.Drawing.Color.Black
        Me.btnDep.Location = New System.Drawing.Point(10, 70)
        Me.btnDep.Name = "btnDep"
        Me.btnDep.Size = New System.Drawing.Size(365, 45)
        Me.btnDep.TabIndex = 3
        Me.btnDep.Text = "Deportes"
        Me.btnDep.UseVisualStyleBackColor = True
        '
        'BtnDefinir
        '
        Me.BtnDefinir.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDefinir.ForeColor = System.Drawing.Color.Black
        Me.BtnDefinir.Location = New System.Drawing.Point(10, 19)
        Me.BtnDefinir.Name = "BtnDefinir"
        Me.BtnDefinir.Size = New System.Drawing.Size(365, 45)
        Me.BtnDefinir.TabIndex = 0
        Me.BtnDefinir.Text = "Definir Campeonato"
        Me.BtnDefinir.UseVisualStyleBackColor = True
        '
        'FrameCamp
        '
        Me.FrameCamp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameCamp.ForeColor = System.Drawing.Color.White
        Me.FrameCamp.Location = New System.Drawing.Point(454, 75)
        Me.FrameCamp.Name = "FrameCamp"
        Me.FrameCamp.Size = New System.Drawing.Size(385, 484)
        Me.FrameCamp.TabIndex = 14
        Me.FrameCamp.TabStop = False
        Me.FrameCamp.Text = "CAMPEONATOS"
        '
        'labelDisco
        '
        Me.labelDisco.AutoSize = True
        Me.labelDisco.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelDisco.Location = New System.Drawing.Point(6, 607)
        Me.labelDisco.Name = "labelDisco"
        Me.labelDisco.Size = New System.Drawing.Size(120, 15)
        Me.labelDisco.TabIndex = 15
        Me.labelDisco.Text = "2023.11.106-V4.0"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button2)
        Me.GroupBox2.Controls.Add(Me.Button3)
        Me.GroupBox2.Controls.Add(Me.BtnEspeciales)
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 445)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(386, 159)
        Me.GroupBox2.TabIndex = 18
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Utilidades"
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.ForeColor = System.Drawing.Color.Black
        Me.Button2.Location = New System.Drawing.Point(11, 124)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(365, 29)
        Me.Button2.TabIndex = 13
        Me.Button2.Text = "Copiar Datos de unos Juegos en Base Pruebas"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.ForeColor = System.Drawing.Color.Black
        Me.Button3.Location = New System.Drawing.Point(11, 89)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(365, 29)
        Me.Button3.TabIndex = 12
        Me.Button3.Text = "Guardar los ficheros de textos en la BD"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'BtnEspeciales
        '
        Me.BtnEspeciales.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnEspeciales.ForeColor = System.Drawing.Color.Black
        Me.BtnEspeciales.Location = New System.Drawing.Point(11, 19)
        Me.BtnEspeciales.Name = "BtnEspeciales"
        Me.BtnEspeciales.Size = New System.Drawing.Size(365, 29)
        Me.BtnEspeciales.TabIndex = 11
        Me.BtnEspeciales.Text = "Exportar Tablas Idiomas"
        Me.BtnEspeciales.UseVisualStyleBackColor = True
        Me.BtnEspeciales.Visible = False
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Location = New System.Drawing.Point(11, 54)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(365, 29)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Exportar Pruebas,Fases, series nuevas"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(240, 607)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 15)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "SQL Server"
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SeaGreen
        Me.ClientSize = New System.Drawing.Size(890, 631)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.labelDisco)
        Me.Controls.Add(Me.FrameCamp)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMain"
        Me.Text = "CAMPEONATOS ESPECIALES"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnDefinir As System.Windows.Forms.Button
    Friend WithEvents FrameCamp As System.Windows.Forms.GroupBox
    Friend WithEvents labelDisco As System.Windows.Forms.Label
    Friend WithEvents btnPru As System.Windows.Forms.Button
    Friend WithEvents btnDep As System.Windows.Forms.Button
    Friend WithEvents btnCat As System.Windows.Forms.Button
    Friend WithEvents btnRec As System.Windows.Forms.Button
    Friend WithEvents btnMedallero As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnEspeciales As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class

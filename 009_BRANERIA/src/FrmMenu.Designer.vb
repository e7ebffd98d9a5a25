<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMenu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMenu))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.btnPru = New System.Windows.Forms.Button()
        Me.btnCompe = New System.Windows.Forms.Button()
        Me.btnCal = New System.Windows.Forms.Button()
        Me.btnDepCal = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnMedallero = New System.Windows.Forms.Button()
        Me.BtnXmls = New System.Windows.Forms.Button()
        Me.btnAgeCom = New System.Windows.Forms.Button()
        Me.btnUltimaHora = New System.Windows.Forms.Button()
        Me.btnTitulares = New System.Windows.Forms.Button()
        Me.BtnXmlCOM = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnEsp = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.BtnListaDeportistas = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.btnPru)
        Me.GroupBox1.Controls.Add(Me.btnCompe)
        Me.GroupBox1.Controls.Add(Me.btnCal)
        Me.GroupBox1.Controls.Add(Me.btnDepCal)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(12, 62)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(430, 344)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "MANTENIMIENTOS"
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.ForeColor = System.Drawing.Color.Black
        Me.Button3.Location = New System.Drawing.Point(10, 24)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(395, 45)
        Me.Button3.TabIndex = 11
        Me.Button3.Text = "MedalleroHistorico"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'btnPru
        '
        Me.btnPru.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPru.ForeColor = System.Drawing.Color.Black
        Me.btnPru.Location = New System.Drawing.Point(10, 78)
        Me.btnPru.Name = "btnPru"
        Me.btnPru.Size = New System.Drawing.Size(395, 42)
        Me.btnPru.TabIndex = 8
        Me.btnPru.Text = "Pruebas"
        Me.btnPru.UseVisualStyleBackColor = True
        '
        'btnCompe
        '
        Me.btnCompe.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCompe.ForeColor = System.Drawing.Color.Black
        Me.btnCompe.Location = New System.Drawing.Point(10, 129)
        Me.btnCompe.Name = "btnCompe"
        Me.btnCompe.Size = New System.Drawing.Size(395, 52)
        Me.btnCompe.TabIndex = 3
        Me.btnCompe.Text = "Competiciones Importadas"
        Me.btnCompe.UseVisualStyleBackColor = True
        '
        'btnCal
        '
        Me.btnCal.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCal.ForeColor = System.Drawing.Color.Black
        Me.btnCal.Location = New System.Drawing.Point(10, 242)
        Me.btnCal.Name = "btnCal"
        Me.btnCal.Size = New System.Drawing.Size(395, 79)
        Me.btnCal.TabIndex = 6
        Me.btnCal.Text = " Agenda,  " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Planificación  y  Directos"
        Me.btnCal.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCal.UseVisualStyleBackColor = True
        '
        'btnDepCal
        '
        Me.btnDepCal.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDepCal.ForeColor = System.Drawing.Color.Black
        Me.btnDepCal.Location = New System.Drawing.Point(10, 187)
        Me.btnDepCal.Name = "btnDepCal"
        Me.btnDepCal.Size = New System.Drawing.Size(395, 49)
        Me.btnDepCal.TabIndex = 5
        Me.btnDepCal.Text = "Cadendario de Deportes"
        Me.btnDepCal.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Button2)
        Me.GroupBox3.Controls.Add(Me.Button1)
        Me.GroupBox3.Controls.Add(Me.btnMedallero)
        Me.GroupBox3.Controls.Add(Me.BtnXmls)
        Me.GroupBox3.Controls.Add(Me.btnAgeCom)
        Me.GroupBox3.Controls.Add(Me.btnUltimaHora)
        Me.GroupBox3.Controls.Add(Me.btnTitulares)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.White
        Me.GroupBox3.Location = New System.Drawing.Point(477, 62)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(391, 394)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "PROCESOS DIARIOS"
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.SteelBlue
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.ForeColor = System.Drawing.Color.Black
        Me.Button2.Location = New System.Drawing.Point(13, 283)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(339, 46)
        Me.Button2.TabIndex = 12
        Me.Button2.Text = "Todos los XML Tipo 2"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Location = New System.Drawing.Point(13, 179)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(339, 46)
        Me.Button1.TabIndex = 11
        Me.Button1.Text = "Xml Biografías"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btnMedallero
        '
        Me.btnMedallero.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMedallero.ForeColor = System.Drawing.Color.Black
        Me.btnMedallero.Location = New System.Drawing.Point(13, 335)
        Me.btnMedallero.Name = "btnMedallero"
        Me.btnMedallero.Size = New System.Drawing.Size(339, 46)
        Me.btnMedallero.TabIndex = 10
        Me.btnMedallero.Text = "Medallero"
        Me.btnMedallero.UseVisualStyleBackColor = True
        '
        'BtnXmls
        '
        Me.BtnXmls.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnXmls.ForeColor = System.Drawing.Color.Black
        Me.BtnXmls.Location = New System.Drawing.Point(13, 231)
        Me.BtnXmls.Name = "BtnXmls"
        Me.BtnXmls.Size = New System.Drawing.Size(339, 46)
        Me.BtnXmls.TabIndex = 9
        Me.BtnXmls.Text = "Todos los XML"
        Me.BtnXmls.UseVisualStyleBackColor = True
        '
        'btnAgeCom
        '
        Me.btnAgeCom.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAgeCom.ForeColor = System.Drawing.Color.Black
        Me.btnAgeCom.Location = New System.Drawing.Point(13, 24)
        Me.btnAgeCom.Name = "btnAgeCom"
        Me.btnAgeCom.Size = New System.Drawing.Size(339, 46)
        Me.btnAgeCom.TabIndex = 8
        Me.btnAgeCom.Text = "Agenda y Resultados "
        Me.btnAgeCom.UseVisualStyleBackColor = True
        '
        'btnUltimaHora
        '
        Me.btnUltimaHora.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUltimaHora.ForeColor = System.Drawing.Color.Black
        Me.btnUltimaHora.Location = New System.Drawing.Point(13, 129)
        Me.btnUltimaHora.Name = "btnUltimaHora"
        Me.btnUltimaHora.Size = New System.Drawing.Size(339, 46)
        Me.btnUltimaHora.TabIndex = 5
        Me.btnUltimaHora.Text = "Última Hora"
        Me.btnUltimaHora.UseVisualStyleBackColor = True
        '
        'btnTitulares
        '
        Me.btnTitulares.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTitulares.ForeColor = System.Drawing.Color.Black
        Me.btnTitulares.Location = New System.Drawing.Point(13, 76)
        Me.btnTitulares.Name = "btnTitulares"
        Me.btnTitulares.Size = New System.Drawing.Size(339, 46)
        Me.btnTitulares.TabIndex = 4
        Me.btnTitulares.Text = "Titulares"
        Me.btnTitulares.UseVisualStyleBackColor = True
        '
        'BtnXmlCOM
        '
        Me.BtnXmlCOM.BackColor = System.Drawing.Color.SteelBlue
        Me.BtnXmlCOM.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnXmlCOM.ForeColor = System.Drawing.Color.Black
        Me.BtnXmlCOM.Location = New System.Drawing.Point(17, 21)
        Me.BtnXmlCOM.Name = "BtnXmlCOM"
        Me.BtnXmlCOM.Size = New System.Drawing.Size(335, 46)
        Me.BtnXmlCOM.TabIndex = 10
        Me.BtnXmlCOM.Text = "XML por Deportes"
        Me.BtnXmlCOM.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Font = New System.Drawing.Font("Elephant", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.ForestGreen
        Me.Label1.Location = New System.Drawing.Point(0, -4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(892, 63)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "           Campeonatos Especiales"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(9, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(251, 50)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 10
        Me.PictureBox1.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.btnEsp)
        Me.GroupBox4.Location = New System.Drawing.Point(477, 547)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(391, 58)
        Me.GroupBox4.TabIndex = 11
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Visible = False
        '
        'btnEsp
        '
        Me.btnEsp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEsp.ForeColor = System.Drawing.Color.Black
        Me.btnEsp.Location = New System.Drawing.Point(26, 19)
        Me.btnEsp.Name = "btnEsp"
        Me.btnEsp.Size = New System.Drawing.Size(326, 27)
        Me.btnEsp.TabIndex = 13
        Me.btnEsp.Text = "Directos de Badminton"
        Me.btnEsp.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(758, 607)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 15)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "2023.11.106-V4.0"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BtnXmlCOM)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.White
        Me.GroupBox2.Location = New System.Drawing.Point(477, 462)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(391, 79)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Generar Xml seleccionando"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Button4)
        Me.GroupBox5.Controls.Add(Me.BtnListaDeportistas)
        Me.GroupBox5.Controls.Add(Me.Button6)
        Me.GroupBox5.Controls.Add(Me.Button5)
        Me.GroupBox5.Location = New System.Drawing.Point(9, 422)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(433, 197)
        Me.GroupBox5.TabIndex = 17
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Utilidades"
        '
        'BtnListaDeportistas
        '
        Me.BtnListaDeportistas.BackColor = System.Drawing.Color.Cornsilk
        Me.BtnListaDeportistas.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnListaDeportistas.ForeColor = System.Drawing.Color.Black
        Me.BtnListaDeportistas.Location = New System.Drawing.Point(17, 101)
        Me.BtnListaDeportistas.Name = "BtnListaDeportistas"
        Me.BtnListaDeportistas.Size = New System.Drawing.Size(310, 36)
        Me.BtnListaDeportistas.TabIndex = 19
        Me.BtnListaDeportistas.Text = "Definir lista de deportistas"
        Me.BtnListaDeportistas.UseVisualStyleBackColor = False
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.Cornsilk
        Me.Button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.ForeColor = System.Drawing.Color.Black
        Me.Button6.Location = New System.Drawing.Point(17, 59)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(310, 36)
        Me.Button6.TabIndex = 12
        Me.Button6.Text = "Calculo Nº Medallas"
        Me.Button6.UseVisualStyleBackColor = False
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.Cornsilk
        Me.Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.ForeColor = System.Drawing.Color.Black
        Me.Button5.Location = New System.Drawing.Point(19, 17)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(308, 36)
        Me.Button5.TabIndex = 11
        Me.Button5.Text = "Importar datos de Stats"
        Me.Button5.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(343, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(187, 15)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Descargado configuración..."
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.Cornsilk
        Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.ForeColor = System.Drawing.Color.Black
        Me.Button4.Location = New System.Drawing.Point(17, 147)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(310, 36)
        Me.Button4.TabIndex = 20
        Me.Button4.Text = "Definir Idiomas a Generar"
        Me.Button4.UseVisualStyleBackColor = False
        '
        'FrmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGreen
        Me.ClientSize = New System.Drawing.Size(890, 631)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.DoubleBuffered = True
        Me.ForeColor = System.Drawing.Color.Lavender
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMenu"
        Me.Text = "CAMPEONATOS ESPECIALES"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents btnDepCal As Button
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents btnCompe As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents btnTitulares As Button
    Friend WithEvents btnUltimaHora As Button
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents btnAgeCom As Button
    Friend WithEvents BtnXmls As Button
    Friend WithEvents btnCal As Button
    Friend WithEvents btnPru As Button
    Friend WithEvents BtnXmlCOM As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents Button5 As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents BtnListaDeportistas As Button
    Friend WithEvents btnEsp As Button
    Friend WithEvents btnMedallero As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents Button3 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button4 As Button
End Class

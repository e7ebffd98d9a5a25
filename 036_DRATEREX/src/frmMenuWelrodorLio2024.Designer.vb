<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenuWelrodorLio2024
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenuWelrodorLio2024))
        Me.WelrodorLioBasketClfMundial = New System.Windows.Forms.Button()
        Me.btn_WelrodorLio_ESP_Medallero = New System.Windows.Forms.Button()
        Me.btn_WelrodorLio_EuroLiga = New System.Windows.Forms.Button()
        Me.btn_WelrodorLio_Deportes_Equipos = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btn_WelrodorLio_BC_Partido = New System.Windows.Forms.Button()
        Me.btn_WelrodorLio_ESP_ACB = New System.Windows.Forms.Button()
        Me.btn_WelrodorLio_ESP_Motor = New System.Windows.Forms.Button()
        Me.btn_WelrodorLio_ESP_Ciclismo = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.WelrodorLioFutbolUEFAN = New System.Windows.Forms.Button()
        Me.btn_WelrodorLio_Eurocopa = New System.Windows.Forms.Button()
        Me.btn_WelrodorLio_Champions = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btn_WelrodorLio_ESP_Futbol = New System.Windows.Forms.Button()
        Me.btn_WelrodorLio_ESP_Pagina1 = New System.Windows.Forms.Button()
        Me.btn_WelrodorLio_EXT = New System.Windows.Forms.Button()
        Me.StatusStripCAL4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL1_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL = New System.Windows.Forms.StatusStrip()
        Me.btnCalendario = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbFecha = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.StatusStripCAL.SuspendLayout()
        Me.SuspendLayout()
        '
        'WelrodorLioBasketClfMundial
        '
        Me.WelrodorLioBasketClfMundial.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WelrodorLioBasketClfMundial.ForeColor = System.Drawing.Color.Gray
        Me.WelrodorLioBasketClfMundial.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.WelrodorLioBasketClfMundial.Location = New System.Drawing.Point(20, 140)
        Me.WelrodorLioBasketClfMundial.Name = "WelrodorLioBasketClfMundial"
        Me.WelrodorLioBasketClfMundial.Size = New System.Drawing.Size(355, 55)
        Me.WelrodorLioBasketClfMundial.TabIndex = 107
        Me.WelrodorLioBasketClfMundial.Text = "BALONCESTO GRUPOS 4/6 EQUIPOS"
        Me.WelrodorLioBasketClfMundial.UseVisualStyleBackColor = True
        Me.WelrodorLioBasketClfMundial.Visible = False
        '
        'btn_WelrodorLio_ESP_Medallero
        '
        Me.btn_WelrodorLio_ESP_Medallero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WelrodorLio_ESP_Medallero.ForeColor = System.Drawing.Color.Gray
        Me.btn_WelrodorLio_ESP_Medallero.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_WelrodorLio_ESP_Medallero.Location = New System.Drawing.Point(20, 446)
        Me.btn_WelrodorLio_ESP_Medallero.Name = "btn_WelrodorLio_ESP_Medallero"
        Me.btn_WelrodorLio_ESP_Medallero.Size = New System.Drawing.Size(355, 55)
        Me.btn_WelrodorLio_ESP_Medallero.TabIndex = 106
        Me.btn_WelrodorLio_ESP_Medallero.Text = "MEDALLEROS"
        Me.btn_WelrodorLio_ESP_Medallero.UseVisualStyleBackColor = True
        Me.btn_WelrodorLio_ESP_Medallero.Visible = False
        '
        'btn_WelrodorLio_EuroLiga
        '
        Me.btn_WelrodorLio_EuroLiga.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WelrodorLio_EuroLiga.ForeColor = System.Drawing.Color.Gray
        Me.btn_WelrodorLio_EuroLiga.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_WelrodorLio_EuroLiga.Location = New System.Drawing.Point(20, 80)
        Me.btn_WelrodorLio_EuroLiga.Name = "btn_WelrodorLio_EuroLiga"
        Me.btn_WelrodorLio_EuroLiga.Size = New System.Drawing.Size(355, 55)
        Me.btn_WelrodorLio_EuroLiga.TabIndex = 105
        Me.btn_WelrodorLio_EuroLiga.Text = "BALONCESTO.  EUROLIGA   (GARBETO)"
        Me.btn_WelrodorLio_EuroLiga.UseVisualStyleBackColor = True
        Me.btn_WelrodorLio_EuroLiga.Visible = False
        '
        'btn_WelrodorLio_Deportes_Equipos
        '
        Me.btn_WelrodorLio_Deportes_Equipos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WelrodorLio_Deportes_Equipos.ForeColor = System.Drawing.Color.Gray
        Me.btn_WelrodorLio_Deportes_Equipos.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_WelrodorLio_Deportes_Equipos.Location = New System.Drawing.Point(20, 385)
        Me.btn_WelrodorLio_Deportes_Equipos.Name = "btn_WelrodorLio_Deportes_Equipos"
        Me.btn_WelrodorLio_Deportes_Equipos.Size = New System.Drawing.Size(355, 55)
        Me.btn_WelrodorLio_Deportes_Equipos.TabIndex = 104
        Me.btn_WelrodorLio_Deportes_Equipos.Text = "VARIOS   (GARBETO)"
        Me.btn_WelrodorLio_Deportes_Equipos.UseVisualStyleBackColor = True
        Me.btn_WelrodorLio_Deportes_Equipos.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Yellow
        Me.Label2.Location = New System.Drawing.Point(6, -3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(171, 20)
        Me.Label2.TabIndex = 102
        Me.Label2.Text = "OTROS DEPORTES"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.WelrodorLioBasketClfMundial)
        Me.GroupBox2.Controls.Add(Me.btn_WelrodorLio_ESP_Medallero)
        Me.GroupBox2.Controls.Add(Me.btn_WelrodorLio_EuroLiga)
        Me.GroupBox2.Controls.Add(Me.btn_WelrodorLio_Deportes_Equipos)
        Me.GroupBox2.Controls.Add(Me.btn_WelrodorLio_BC_Partido)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.btn_WelrodorLio_ESP_ACB)
        Me.GroupBox2.Controls.Add(Me.btn_WelrodorLio_ESP_Motor)
        Me.GroupBox2.Controls.Add(Me.btn_WelrodorLio_ESP_Ciclismo)
        Me.GroupBox2.Location = New System.Drawing.Point(460, 146)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(400, 517)
        Me.GroupBox2.TabIndex = 107
        Me.GroupBox2.TabStop = False
        '
        'btn_WelrodorLio_BC_Partido
        '
        Me.btn_WelrodorLio_BC_Partido.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WelrodorLio_BC_Partido.ForeColor = System.Drawing.Color.Gray
        Me.btn_WelrodorLio_BC_Partido.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_WelrodorLio_BC_Partido.Location = New System.Drawing.Point(20, 201)
        Me.btn_WelrodorLio_BC_Partido.Name = "btn_WelrodorLio_BC_Partido"
        Me.btn_WelrodorLio_BC_Partido.Size = New System.Drawing.Size(355, 55)
        Me.btn_WelrodorLio_BC_Partido.TabIndex = 103
        Me.btn_WelrodorLio_BC_Partido.Text = "BALONCESTO.  PARTIDO   (GARBETO)"
        Me.btn_WelrodorLio_BC_Partido.UseVisualStyleBackColor = True
        Me.btn_WelrodorLio_BC_Partido.Visible = False
        '
        'btn_WelrodorLio_ESP_ACB
        '
        Me.btn_WelrodorLio_ESP_ACB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WelrodorLio_ESP_ACB.ForeColor = System.Drawing.Color.Gray
        Me.btn_WelrodorLio_ESP_ACB.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_WelrodorLio_ESP_ACB.Location = New System.Drawing.Point(20, 19)
        Me.btn_WelrodorLio_ESP_ACB.Name = "btn_WelrodorLio_ESP_ACB"
        Me.btn_WelrodorLio_ESP_ACB.Size = New System.Drawing.Size(355, 55)
        Me.btn_WelrodorLio_ESP_ACB.TabIndex = 98
        Me.btn_WelrodorLio_ESP_ACB.Text = "BALONCESTO.  Ligas (ACB y FEM)   (GARBETO)"
        Me.btn_WelrodorLio_ESP_ACB.UseVisualStyleBackColor = True
        '
        'btn_WelrodorLio_ESP_Motor
        '
        Me.btn_WelrodorLio_ESP_Motor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WelrodorLio_ESP_Motor.ForeColor = System.Drawing.Color.Gray
        Me.btn_WelrodorLio_ESP_Motor.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_WelrodorLio_ESP_Motor.Location = New System.Drawing.Point(20, 262)
        Me.btn_WelrodorLio_ESP_Motor.Name = "btn_WelrodorLio_ESP_Motor"
        Me.btn_WelrodorLio_ESP_Motor.Size = New System.Drawing.Size(355, 55)
        Me.btn_WelrodorLio_ESP_Motor.TabIndex = 95
        Me.btn_WelrodorLio_ESP_Motor.Text = "MOTOR"
        Me.btn_WelrodorLio_ESP_Motor.UseVisualStyleBackColor = True
        '
        'btn_WelrodorLio_ESP_Ciclismo
        '
        Me.btn_WelrodorLio_ESP_Ciclismo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WelrodorLio_ESP_Ciclismo.ForeColor = System.Drawing.Color.Gray
        Me.btn_WelrodorLio_ESP_Ciclismo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_WelrodorLio_ESP_Ciclismo.Location = New System.Drawing.Point(20, 323)
        Me.btn_WelrodorLio_ESP_Ciclismo.Name = "btn_WelrodorLio_ESP_Ciclismo"
        Me.btn_WelrodorLio_ESP_Ciclismo.Size = New System.Drawing.Size(355, 56)
        Me.btn_WelrodorLio_ESP_Ciclismo.TabIndex = 96
        Me.btn_WelrodorLio_ESP_Ciclismo.Text = "CICLISMO   (GARBETO)"
        Me.btn_WelrodorLio_ESP_Ciclismo.UseVisualStyleBackColor = True
        Me.btn_WelrodorLio_ESP_Ciclismo.Visible = False
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.ForeColor = System.Drawing.Color.Gray
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(22, 416)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(355, 60)
        Me.Button2.TabIndex = 107
        Me.Button2.Text = "GRAFICOS DE PARTIDO"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Gray
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(22, 491)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(355, 20)
        Me.Button1.TabIndex = 106
        Me.Button1.Text = "ESPECIAL MUNDIAL 2018"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'WelrodorLioFutbolUEFAN
        '
        Me.WelrodorLioFutbolUEFAN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WelrodorLioFutbolUEFAN.ForeColor = System.Drawing.Color.Gray
        Me.WelrodorLioFutbolUEFAN.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.WelrodorLioFutbolUEFAN.Location = New System.Drawing.Point(22, 350)
        Me.WelrodorLioFutbolUEFAN.Name = "WelrodorLioFutbolUEFAN"
        Me.WelrodorLioFutbolUEFAN.Size = New System.Drawing.Size(355, 60)
        Me.WelrodorLioFutbolUEFAN.TabIndex = 105
        Me.WelrodorLioFutbolUEFAN.Text = "UEFA NATIONS LEAGUE"
        Me.WelrodorLioFutbolUEFAN.UseVisualStyleBackColor = True
        Me.WelrodorLioFutbolUEFAN.Visible = False
        '
        'btn_WelrodorLio_Eurocopa
        '
        Me.btn_WelrodorLio_Eurocopa.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WelrodorLio_Eurocopa.ForeColor = System.Drawing.Color.Gray
        Me.btn_WelrodorLio_Eurocopa.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_WelrodorLio_Eurocopa.Location = New System.Drawing.Point(23, 284)
        Me.btn_WelrodorLio_Eurocopa.Name = "btn_WelrodorLio_Eurocopa"
        Me.btn_WelrodorLio_Eurocopa.Size = New System.Drawing.Size(355, 60)
        Me.btn_WelrodorLio_Eurocopa.TabIndex = 104
        Me.btn_WelrodorLio_Eurocopa.Text = "CLASIFICACION MUNDIAL-EUROCOPA"
        Me.btn_WelrodorLio_Eurocopa.UseVisualStyleBackColor = True
        Me.btn_WelrodorLio_Eurocopa.Visible = False
        '
        'btn_WelrodorLio_Champions
        '
        Me.btn_WelrodorLio_Champions.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WelrodorLio_Champions.ForeColor = System.Drawing.Color.Gray
        Me.btn_WelrodorLio_Champions.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_WelrodorLio_Champions.Location = New System.Drawing.Point(23, 219)
        Me.btn_WelrodorLio_Champions.Name = "btn_WelrodorLio_Champions"
        Me.btn_WelrodorLio_Champions.Size = New System.Drawing.Size(355, 59)
        Me.btn_WelrodorLio_Champions.TabIndex = 102
        Me.btn_WelrodorLio_Champions.Text = "GRUPOS DE 4 EQUIPOS (Champions, Eurocopa)"
        Me.btn_WelrodorLio_Champions.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Yellow
        Me.Label3.Location = New System.Drawing.Point(6, -3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 20)
        Me.Label3.TabIndex = 101
        Me.Label3.Text = "FÚTBOL"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.WelrodorLioFutbolUEFAN)
        Me.GroupBox1.Controls.Add(Me.btn_WelrodorLio_Eurocopa)
        Me.GroupBox1.Controls.Add(Me.btn_WelrodorLio_Champions)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.btn_WelrodorLio_ESP_Futbol)
        Me.GroupBox1.Controls.Add(Me.btn_WelrodorLio_ESP_Pagina1)
        Me.GroupBox1.Controls.Add(Me.btn_WelrodorLio_EXT)
        Me.GroupBox1.Location = New System.Drawing.Point(31, 130)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(400, 517)
        Me.GroupBox1.TabIndex = 106
        Me.GroupBox1.TabStop = False
        '
        'btn_WelrodorLio_ESP_Futbol
        '
        Me.btn_WelrodorLio_ESP_Futbol.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WelrodorLio_ESP_Futbol.ForeColor = System.Drawing.Color.Gray
        Me.btn_WelrodorLio_ESP_Futbol.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_WelrodorLio_ESP_Futbol.Location = New System.Drawing.Point(22, 153)
        Me.btn_WelrodorLio_ESP_Futbol.Name = "btn_WelrodorLio_ESP_Futbol"
        Me.btn_WelrodorLio_ESP_Futbol.Size = New System.Drawing.Size(355, 60)
        Me.btn_WelrodorLio_ESP_Futbol.TabIndex = 99
        Me.btn_WelrodorLio_ESP_Futbol.Text = "1ª, 2ª DIVISIÓN y L. FEMENINA"
        Me.btn_WelrodorLio_ESP_Futbol.UseVisualStyleBackColor = True
        '
        'btn_WelrodorLio_ESP_Pagina1
        '
        Me.btn_WelrodorLio_ESP_Pagina1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WelrodorLio_ESP_Pagina1.ForeColor = System.Drawing.Color.Gray
        Me.btn_WelrodorLio_ESP_Pagina1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_WelrodorLio_ESP_Pagina1.Location = New System.Drawing.Point(22, 20)
        Me.btn_WelrodorLio_ESP_Pagina1.Name = "btn_WelrodorLio_ESP_Pagina1"
        Me.btn_WelrodorLio_ESP_Pagina1.Size = New System.Drawing.Size(355, 60)
        Me.btn_WelrodorLio_ESP_Pagina1.TabIndex = 79
        Me.btn_WelrodorLio_ESP_Pagina1.Text = "PÁGINA COMPETA"
        Me.btn_WelrodorLio_ESP_Pagina1.UseVisualStyleBackColor = True
        '
        'btn_WelrodorLio_EXT
        '
        Me.btn_WelrodorLio_EXT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_WelrodorLio_EXT.ForeColor = System.Drawing.Color.Gray
        Me.btn_WelrodorLio_EXT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_WelrodorLio_EXT.Location = New System.Drawing.Point(22, 87)
        Me.btn_WelrodorLio_EXT.Name = "btn_WelrodorLio_EXT"
        Me.btn_WelrodorLio_EXT.Size = New System.Drawing.Size(355, 60)
        Me.btn_WelrodorLio_EXT.TabIndex = 97
        Me.btn_WelrodorLio_EXT.Text = "LIGAS EXTRANJERAS"
        Me.btn_WelrodorLio_EXT.UseVisualStyleBackColor = True
        '
        'StatusStripCAL4
        '
        Me.StatusStripCAL4.AutoSize = False
        Me.StatusStripCAL4.Name = "StatusStripCAL4"
        Me.StatusStripCAL4.Size = New System.Drawing.Size(100, 17)
        Me.StatusStripCAL4.Text = "versión 2024.02.01"
        Me.StatusStripCAL4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'StatusStripCAL2_TEXT
        '
        Me.StatusStripCAL2_TEXT.AutoSize = False
        Me.StatusStripCAL2_TEXT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL2_TEXT.Name = "StatusStripCAL2_TEXT"
        Me.StatusStripCAL2_TEXT.Size = New System.Drawing.Size(400, 17)
        Me.StatusStripCAL2_TEXT.Text = "SERVER_GARBETO"
        Me.StatusStripCAL2_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL2
        '
        Me.StatusStripCAL2.AutoSize = False
        Me.StatusStripCAL2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.StatusStripCAL2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL2.ForeColor = System.Drawing.Color.Gray
        Me.StatusStripCAL2.Image = CType(resources.GetObject("StatusStripCAL2.Image"), System.Drawing.Image)
        Me.StatusStripCAL2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusStripCAL2.Name = "StatusStripCAL2"
        Me.StatusStripCAL2.Size = New System.Drawing.Size(110, 17)
        Me.StatusStripCAL2.Text = "Servidor GARBETO"
        Me.StatusStripCAL2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL1_TEXT
        '
        Me.StatusStripCAL1_TEXT.AutoSize = False
        Me.StatusStripCAL1_TEXT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL1_TEXT.Name = "StatusStripCAL1_TEXT"
        Me.StatusStripCAL1_TEXT.Size = New System.Drawing.Size(110, 17)
        Me.StatusStripCAL1_TEXT.Text = "SERVER_MYSQL"
        Me.StatusStripCAL1_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL1
        '
        Me.StatusStripCAL1.AutoSize = False
        Me.StatusStripCAL1.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.StatusStripCAL1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL1.ForeColor = System.Drawing.Color.Gray
        Me.StatusStripCAL1.Image = CType(resources.GetObject("StatusStripCAL1.Image"), System.Drawing.Image)
        Me.StatusStripCAL1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusStripCAL1.Name = "StatusStripCAL1"
        Me.StatusStripCAL1.Size = New System.Drawing.Size(120, 17)
        Me.StatusStripCAL1.Text = "Servidor MySQL"
        Me.StatusStripCAL1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL
        '
        Me.StatusStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripCAL1, Me.StatusStripCAL1_TEXT, Me.StatusStripCAL2, Me.StatusStripCAL2_TEXT, Me.StatusStripCAL4})
        Me.StatusStripCAL.Location = New System.Drawing.Point(0, 704)
        Me.StatusStripCAL.Name = "StatusStripCAL"
        Me.StatusStripCAL.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStripCAL.Size = New System.Drawing.Size(914, 22)
        Me.StatusStripCAL.TabIndex = 105
        Me.StatusStripCAL.Text = "StatusStrip1"
        '
        'btnCalendario
        '
        Me.btnCalendario.Image = CType(resources.GetObject("btnCalendario.Image"), System.Drawing.Image)
        Me.btnCalendario.Location = New System.Drawing.Point(841, 1)
        Me.btnCalendario.Name = "btnCalendario"
        Me.btnCalendario.Size = New System.Drawing.Size(73, 58)
        Me.btnCalendario.TabIndex = 104
        Me.btnCalendario.UseVisualStyleBackColor = True
        Me.btnCalendario.Visible = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Mistral", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(19, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(877, 67)
        Me.Label1.TabIndex = 102
        Me.Label1.Text = "G R Á F I C O S   EL   P A Í S     2024"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbFecha
        '
        Me.lbFecha.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFecha.ForeColor = System.Drawing.Color.White
        Me.lbFecha.Location = New System.Drawing.Point(19, 68)
        Me.lbFecha.Name = "lbFecha"
        Me.lbFecha.Size = New System.Drawing.Size(877, 26)
        Me.lbFecha.TabIndex = 103
        Me.lbFecha.Text = "Fecha del Gráfico"
        Me.lbFecha.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmMenuWelrodorLio2024
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.StatusStripCAL)
        Me.Controls.Add(Me.btnCalendario)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbFecha)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMenuWelrodorLio2024"
        Me.Text = "frmMenuWelrodorLio2024"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.StatusStripCAL.ResumeLayout(False)
        Me.StatusStripCAL.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents WelrodorLioBasketClfMundial As Button
    Friend WithEvents btn_WelrodorLio_ESP_Medallero As Button
    Friend WithEvents btn_WelrodorLio_EuroLiga As Button
    Friend WithEvents btn_WelrodorLio_Deportes_Equipos As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents btn_WelrodorLio_BC_Partido As Button
    Friend WithEvents btn_WelrodorLio_ESP_ACB As Button
    Friend WithEvents btn_WelrodorLio_ESP_Motor As Button
    Friend WithEvents btn_WelrodorLio_ESP_Ciclismo As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents WelrodorLioFutbolUEFAN As Button
    Friend WithEvents btn_WelrodorLio_Eurocopa As Button
    Friend WithEvents btn_WelrodorLio_Champions As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents btn_WelrodorLio_ESP_Futbol As Button
    Friend WithEvents btn_WelrodorLio_ESP_Pagina1 As Button
    Friend WithEvents btn_WelrodorLio_EXT As Button
    Friend WithEvents StatusStripCAL4 As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2_TEXT As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2 As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL1_TEXT As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL1 As ToolStripStatusLabel
    Friend WithEvents StatusStripCAL As StatusStrip
    Friend WithEvents btnCalendario As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents lbFecha As Label
End Class

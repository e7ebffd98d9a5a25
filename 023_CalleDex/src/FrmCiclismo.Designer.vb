<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCiclismo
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCiclismo))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MnFuncion = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnCargar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnRecLidees = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnNbCortos = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnEliminar = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnSalir = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnDatosEtapa = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnKms = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnDefClfs = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnParContrareloj = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnIntroducirClfs = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnSituacion = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnAnadirSit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnCopiarSit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnCrearSit2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnBorrarSit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnComentario = New System.Windows.Forms.ToolStripMenuItem()
        Me.AñadirTwittToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnSitio = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnIdm = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnOnline = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnIdiomasGeneran = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LstCorredores = New System.Windows.Forms.ListBox()
        Me.LstEquipos = New System.Windows.Forms.ListBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.KmFaltan = New System.Windows.Forms.NumericUpDown()
        Me.G2_Enviar = New System.Windows.Forms.Button()
        Me.LabelDirecto = New System.Windows.Forms.Label()
        Me.UpKmA = New System.Windows.Forms.NumericUpDown()
        Me.CbEstados = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtKms = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.G8_Salir = New System.Windows.Forms.Button()
        Me.G8_Aceptar = New System.Windows.Forms.Button()
        Me.G8_Comentario = New System.Windows.Forms.TextBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.LbConectado = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.CambiarNombreEtapaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.KmFaltan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpKmA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnFuncion, Me.MnDatosEtapa, Me.MnIntroducirClfs, Me.MnSituacion, Me.MnComentario, Me.AñadirTwittToolStripMenuItem, Me.MnConfig})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(782, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MnFuncion
        '
        Me.MnFuncion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnCargar, Me.ToolStripSeparator1, Me.MnRecLidees, Me.ToolStripSeparator2, Me.MnNbCortos, Me.MnEliminar, Me.RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem, Me.MnSalir})
        Me.MnFuncion.Name = "MnFuncion"
        Me.MnFuncion.Size = New System.Drawing.Size(62, 20)
        Me.MnFuncion.Text = "Funcion"
        '
        'MnCargar
        '
        Me.MnCargar.Name = "MnCargar"
        Me.MnCargar.Size = New System.Drawing.Size(281, 22)
        Me.MnCargar.Text = "Cargar Corredores"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(278, 6)
        '
        'MnRecLidees
        '
        Me.MnRecLidees.Name = "MnRecLidees"
        Me.MnRecLidees.Size = New System.Drawing.Size(281, 22)
        Me.MnRecLidees.Text = "Recargar lideres de las Clasificaciones"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(278, 6)
        '
        'MnNbCortos
        '
        Me.MnNbCortos.Name = "MnNbCortos"
        Me.MnNbCortos.Size = New System.Drawing.Size(281, 22)
        Me.MnNbCortos.Text = "Utilizar nombres cortos"
        '
        'MnEliminar
        '
        Me.MnEliminar.Name = "MnEliminar"
        Me.MnEliminar.Size = New System.Drawing.Size(281, 22)
        Me.MnEliminar.Text = "Eliminar de pelicula"
        '
        'RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem
        '
        Me.RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem.Name = "RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem"
        Me.RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem.Size = New System.Drawing.Size(281, 22)
        Me.RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem.Text = "Recuperar copia antigua de este evento"
        '
        'MnSalir
        '
        Me.MnSalir.Name = "MnSalir"
        Me.MnSalir.Size = New System.Drawing.Size(281, 22)
        Me.MnSalir.Text = "Salir"
        '
        'MnDatosEtapa
        '
        Me.MnDatosEtapa.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnKms, Me.MnDefClfs, Me.MnParContrareloj, Me.CambiarNombreEtapaToolStripMenuItem})
        Me.MnDatosEtapa.Name = "MnDatosEtapa"
        Me.MnDatosEtapa.Size = New System.Drawing.Size(81, 20)
        Me.MnDatosEtapa.Text = "Datos Etapa"
        '
        'MnKms
        '
        Me.MnKms.Name = "MnKms"
        Me.MnKms.Size = New System.Drawing.Size(220, 22)
        Me.MnKms.Text = "Km de la Etapa"
        '
        'MnDefClfs
        '
        Me.MnDefClfs.Name = "MnDefClfs"
        Me.MnDefClfs.Size = New System.Drawing.Size(220, 22)
        Me.MnDefClfs.Text = "Definir clasificaciones etapa"
        '
        'MnParContrareloj
        '
        Me.MnParContrareloj.Name = "MnParContrareloj"
        Me.MnParContrareloj.Size = New System.Drawing.Size(220, 22)
        Me.MnParContrareloj.Text = "Nº Corredores participan"
        '
        'MnIntroducirClfs
        '
        Me.MnIntroducirClfs.Name = "MnIntroducirClfs"
        Me.MnIntroducirClfs.Size = New System.Drawing.Size(152, 20)
        Me.MnIntroducirClfs.Text = "Introducir Clasificaciones"
        '
        'MnSituacion
        '
        Me.MnSituacion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnAnadirSit, Me.MnCopiarSit, Me.MnCrearSit2, Me.MnBorrarSit})
        Me.MnSituacion.Name = "MnSituacion"
        Me.MnSituacion.Size = New System.Drawing.Size(125, 20)
        Me.MnSituacion.Text = "Situación de Carrera"
        '
        'MnAnadirSit
        '
        Me.MnAnadirSit.Name = "MnAnadirSit"
        Me.MnAnadirSit.Size = New System.Drawing.Size(239, 22)
        Me.MnAnadirSit.Text = "Añadir situacion carrera"
        '
        'MnCopiarSit
        '
        Me.MnCopiarSit.Name = "MnCopiarSit"
        Me.MnCopiarSit.Size = New System.Drawing.Size(239, 22)
        Me.MnCopiarSit.Text = "Copiar situacion punto anterior"
        '
        'MnCrearSit2
        '
        Me.MnCrearSit2.Name = "MnCrearSit2"
        Me.MnCrearSit2.Size = New System.Drawing.Size(239, 22)
        Me.MnCrearSit2.Text = "Crear nueva a partir de última"
        '
        'MnBorrarSit
        '
        Me.MnBorrarSit.Name = "MnBorrarSit"
        Me.MnBorrarSit.Size = New System.Drawing.Size(239, 22)
        Me.MnBorrarSit.Text = "Borrar punto de situacion"
        '
        'MnComentario
        '
        Me.MnComentario.Name = "MnComentario"
        Me.MnComentario.Size = New System.Drawing.Size(87, 20)
        Me.MnComentario.Text = "Comentarios"
        '
        'AñadirTwittToolStripMenuItem
        '
        Me.AñadirTwittToolStripMenuItem.Name = "AñadirTwittToolStripMenuItem"
        Me.AñadirTwittToolStripMenuItem.Size = New System.Drawing.Size(87, 20)
        Me.AñadirTwittToolStripMenuItem.Text = "Añadir Tweet"
        '
        'MnConfig
        '
        Me.MnConfig.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnSitio, Me.MnIdm, Me.MnOnline, Me.MnIdiomasGeneran})
        Me.MnConfig.Name = "MnConfig"
        Me.MnConfig.Size = New System.Drawing.Size(95, 20)
        Me.MnConfig.Text = "Configuración"
        '
        'MnSitio
        '
        Me.MnSitio.Name = "MnSitio"
        Me.MnSitio.Size = New System.Drawing.Size(180, 22)
        Me.MnSitio.Text = "Sitio de doc"
        '
        'MnIdm
        '
        Me.MnIdm.Name = "MnIdm"
        Me.MnIdm.Size = New System.Drawing.Size(180, 22)
        Me.MnIdm.Text = "Idioma de narración"
        '
        'MnOnline
        '
        Me.MnOnline.Name = "MnOnline"
        Me.MnOnline.Size = New System.Drawing.Size(180, 22)
        Me.MnOnline.Text = "Poner en directo"
        '
        'MnIdiomasGeneran
        '
        Me.MnIdiomasGeneran.Name = "MnIdiomasGeneran"
        Me.MnIdiomasGeneran.Size = New System.Drawing.Size(180, 22)
        Me.MnIdiomasGeneran.Text = "Idiomas Genran"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LstCorredores)
        Me.GroupBox1.Controls.Add(Me.LstEquipos)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(229, 430)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'LstCorredores
        '
        Me.LstCorredores.BackColor = System.Drawing.Color.White
        Me.LstCorredores.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstCorredores.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LstCorredores.FormattingEnabled = True
        Me.LstCorredores.ItemHeight = 15
        Me.LstCorredores.Location = New System.Drawing.Point(7, 18)
        Me.LstCorredores.Name = "LstCorredores"
        Me.LstCorredores.Size = New System.Drawing.Size(210, 154)
        Me.LstCorredores.TabIndex = 1
        '
        'LstEquipos
        '
        Me.LstEquipos.BackColor = System.Drawing.Color.White
        Me.LstEquipos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstEquipos.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LstEquipos.FormattingEnabled = True
        Me.LstEquipos.ItemHeight = 15
        Me.LstEquipos.Location = New System.Drawing.Point(6, 178)
        Me.LstEquipos.Name = "LstEquipos"
        Me.LstEquipos.Size = New System.Drawing.Size(212, 244)
        Me.LstEquipos.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.KmFaltan)
        Me.GroupBox2.Controls.Add(Me.G2_Enviar)
        Me.GroupBox2.Controls.Add(Me.LabelDirecto)
        Me.GroupBox2.Controls.Add(Me.UpKmA)
        Me.GroupBox2.Controls.Add(Me.CbEstados)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.TxtKms)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(245, 27)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(196, 151)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        '
        'KmFaltan
        '
        Me.KmFaltan.Location = New System.Drawing.Point(133, 76)
        Me.KmFaltan.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.KmFaltan.Name = "KmFaltan"
        Me.KmFaltan.Size = New System.Drawing.Size(55, 20)
        Me.KmFaltan.TabIndex = 9
        '
        'G2_Enviar
        '
        Me.G2_Enviar.Location = New System.Drawing.Point(56, 103)
        Me.G2_Enviar.Name = "G2_Enviar"
        Me.G2_Enviar.Size = New System.Drawing.Size(133, 19)
        Me.G2_Enviar.TabIndex = 8
        Me.G2_Enviar.Text = "Button1"
        Me.G2_Enviar.UseVisualStyleBackColor = True
        '
        'LabelDirecto
        '
        Me.LabelDirecto.AutoSize = True
        Me.LabelDirecto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelDirecto.Location = New System.Drawing.Point(6, 126)
        Me.LabelDirecto.Name = "LabelDirecto"
        Me.LabelDirecto.Size = New System.Drawing.Size(45, 13)
        Me.LabelDirecto.TabIndex = 7
        Me.LabelDirecto.Text = "Label14"
        '
        'UpKmA
        '
        Me.UpKmA.Location = New System.Drawing.Point(71, 77)
        Me.UpKmA.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.UpKmA.Name = "UpKmA"
        Me.UpKmA.Size = New System.Drawing.Size(56, 20)
        Me.UpKmA.TabIndex = 6
        '
        'CbEstados
        '
        Me.CbEstados.FormattingEnabled = True
        Me.CbEstados.Location = New System.Drawing.Point(73, 17)
        Me.CbEstados.Name = "CbEstados"
        Me.CbEstados.Size = New System.Drawing.Size(116, 21)
        Me.CbEstados.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Label3"
        '
        'TxtKms
        '
        Me.TxtKms.Location = New System.Drawing.Point(131, 47)
        Me.TxtKms.Name = "TxtKms"
        Me.TxtKms.Size = New System.Drawing.Size(59, 20)
        Me.TxtKms.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 84)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Label2"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Label1"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.G8_Salir)
        Me.GroupBox8.Controls.Add(Me.G8_Aceptar)
        Me.GroupBox8.Controls.Add(Me.G8_Comentario)
        Me.GroupBox8.Location = New System.Drawing.Point(245, 187)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(381, 274)
        Me.GroupBox8.TabIndex = 10
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "GroupBox8"
        '
        'G8_Salir
        '
        Me.G8_Salir.Location = New System.Drawing.Point(36, 241)
        Me.G8_Salir.Name = "G8_Salir"
        Me.G8_Salir.Size = New System.Drawing.Size(78, 23)
        Me.G8_Salir.TabIndex = 2
        Me.G8_Salir.Text = "Button1"
        Me.G8_Salir.UseVisualStyleBackColor = True
        '
        'G8_Aceptar
        '
        Me.G8_Aceptar.Location = New System.Drawing.Point(248, 237)
        Me.G8_Aceptar.Name = "G8_Aceptar"
        Me.G8_Aceptar.Size = New System.Drawing.Size(98, 25)
        Me.G8_Aceptar.TabIndex = 1
        Me.G8_Aceptar.Text = "Button1"
        Me.G8_Aceptar.UseVisualStyleBackColor = True
        '
        'G8_Comentario
        '
        Me.G8_Comentario.BackColor = System.Drawing.Color.White
        Me.G8_Comentario.ForeColor = System.Drawing.Color.Black
        Me.G8_Comentario.Location = New System.Drawing.Point(20, 42)
        Me.G8_Comentario.Multiline = True
        Me.G8_Comentario.Name = "G8_Comentario"
        Me.G8_Comentario.Size = New System.Drawing.Size(350, 182)
        Me.G8_Comentario.TabIndex = 0
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.LbConectado)
        Me.GroupBox9.Controls.Add(Me.Label16)
        Me.GroupBox9.Controls.Add(Me.Label15)
        Me.GroupBox9.Controls.Add(Me.Label14)
        Me.GroupBox9.Location = New System.Drawing.Point(4, 458)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(229, 94)
        Me.GroupBox9.TabIndex = 11
        Me.GroupBox9.TabStop = False
        '
        'LbConectado
        '
        Me.LbConectado.AutoSize = True
        Me.LbConectado.ForeColor = System.Drawing.Color.Green
        Me.LbConectado.Location = New System.Drawing.Point(8, 76)
        Me.LbConectado.Name = "LbConectado"
        Me.LbConectado.Size = New System.Drawing.Size(39, 13)
        Me.LbConectado.TabIndex = 65
        Me.LbConectado.Text = "Label1"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(8, 53)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(45, 13)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "Label16"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(8, 35)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(45, 13)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "Label15"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(8, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(45, 13)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Label14"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'CambiarNombreEtapaToolStripMenuItem
        '
        Me.CambiarNombreEtapaToolStripMenuItem.Name = "CambiarNombreEtapaToolStripMenuItem"
        Me.CambiarNombreEtapaToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.CambiarNombreEtapaToolStripMenuItem.Text = "Cambiar nombre Etapa"
        '
        'FrmCiclismo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(782, 556)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCiclismo"
        Me.Text = "Form1"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.KmFaltan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpKmA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MnFuncion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnCargar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LstEquipos As System.Windows.Forms.ListBox
    Friend WithEvents LstCorredores As System.Windows.Forms.ListBox
    Friend WithEvents MnNbCortos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnSalir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnDatosEtapa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnKms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TxtKms As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CbEstados As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UpKmA As System.Windows.Forms.NumericUpDown
    Friend WithEvents MnDefClfs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnIntroducirClfs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnSituacion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnAnadirSit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnCopiarSit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnBorrarSit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnComentario As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents G8_Aceptar As System.Windows.Forms.Button
    Friend WithEvents G8_Comentario As System.Windows.Forms.TextBox
    Friend WithEvents G8_Salir As System.Windows.Forms.Button
    Public WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelDirecto As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents G2_Enviar As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents MnEliminar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KmFaltan As System.Windows.Forms.NumericUpDown
    Friend WithEvents MnConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnSitio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnIdm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnOnline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnParContrareloj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnCrearSit2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnRecLidees As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LbConectado As System.Windows.Forms.Label
    Friend WithEvents MnIdiomasGeneran As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AñadirTwittToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CambiarNombreEtapaToolStripMenuItem As ToolStripMenuItem
End Class

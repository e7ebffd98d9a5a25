<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenu))
        Me.btnTelevisiones = New System.Windows.Forms.Button()
        Me.btnArreglos = New System.Windows.Forms.Button()
        Me.btnCompeticiones = New System.Windows.Forms.Button()
        Me.btnServicios = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnEstadios = New System.Windows.Forms.Button()
        Me.btnAlias = New System.Windows.Forms.Button()
        Me.btnEquipos = New System.Windows.Forms.Button()
        Me.btnPresidentes = New System.Windows.Forms.Button()
        Me.btnOtros = New System.Windows.Forms.Button()
        Me.btnDocumentadores = New System.Windows.Forms.Button()
        Me.btnEntrenadores = New System.Windows.Forms.Button()
        Me.btnArbitros = New System.Windows.Forms.Button()
        Me.btnJugadores = New System.Windows.Forms.Button()
        Me.StatusStripCAL = New System.Windows.Forms.StatusStrip()
        Me.StatusStripCAL1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL1_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnSanciones = New System.Windows.Forms.Button()
        Me.btnListas = New System.Windows.Forms.Button()
        Me.btnTemporadas = New System.Windows.Forms.Button()
        Me.StatusStripCAL.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnTelevisiones
        '
        Me.btnTelevisiones.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTelevisiones.Image = CType(resources.GetObject("btnTelevisiones.Image"), System.Drawing.Image)
        Me.btnTelevisiones.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTelevisiones.Location = New System.Drawing.Point(50, 500)
        Me.btnTelevisiones.Name = "btnTelevisiones"
        Me.btnTelevisiones.Size = New System.Drawing.Size(320, 60)
        Me.btnTelevisiones.TabIndex = 0
        Me.btnTelevisiones.Text = "TELEVISIONES"
        Me.btnTelevisiones.UseVisualStyleBackColor = True
        '
        'btnArreglos
        '
        Me.btnArreglos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnArreglos.Image = CType(resources.GetObject("btnArreglos.Image"), System.Drawing.Image)
        Me.btnArreglos.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnArreglos.Location = New System.Drawing.Point(560, 580)
        Me.btnArreglos.Name = "btnArreglos"
        Me.btnArreglos.Size = New System.Drawing.Size(320, 60)
        Me.btnArreglos.TabIndex = 1
        Me.btnArreglos.Text = "ARREGLOS"
        Me.btnArreglos.UseVisualStyleBackColor = True
        '
        'btnCompeticiones
        '
        Me.btnCompeticiones.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCompeticiones.Image = CType(resources.GetObject("btnCompeticiones.Image"), System.Drawing.Image)
        Me.btnCompeticiones.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCompeticiones.Location = New System.Drawing.Point(560, 20)
        Me.btnCompeticiones.Name = "btnCompeticiones"
        Me.btnCompeticiones.Size = New System.Drawing.Size(320, 60)
        Me.btnCompeticiones.TabIndex = 2
        Me.btnCompeticiones.Text = "COMPETICIONES"
        Me.btnCompeticiones.UseVisualStyleBackColor = True
        '
        'btnServicios
        '
        Me.btnServicios.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnServicios.Image = CType(resources.GetObject("btnServicios.Image"), System.Drawing.Image)
        Me.btnServicios.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnServicios.Location = New System.Drawing.Point(560, 99)
        Me.btnServicios.Name = "btnServicios"
        Me.btnServicios.Size = New System.Drawing.Size(320, 60)
        Me.btnServicios.TabIndex = 14
        Me.btnServicios.Text = "PRODUCTOS, CLIENTES  Y SERVICIOS"
        Me.btnServicios.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "hoja_CORREO_gris_50x24.png")
        Me.ImageList1.Images.SetKeyName(1, "hoja_FTP_gris_50x24.png")
        Me.ImageList1.Images.SetKeyName(2, "hoja_HTTP_gris_50x24.png")
        '
        'btnEstadios
        '
        Me.btnEstadios.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEstadios.Image = CType(resources.GetObject("btnEstadios.Image"), System.Drawing.Image)
        Me.btnEstadios.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEstadios.Location = New System.Drawing.Point(50, 340)
        Me.btnEstadios.Name = "btnEstadios"
        Me.btnEstadios.Size = New System.Drawing.Size(320, 60)
        Me.btnEstadios.TabIndex = 27
        Me.btnEstadios.Text = "ESTADIOS"
        Me.btnEstadios.UseVisualStyleBackColor = True
        '
        'btnAlias
        '
        Me.btnAlias.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAlias.Image = CType(resources.GetObject("btnAlias.Image"), System.Drawing.Image)
        Me.btnAlias.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAlias.Location = New System.Drawing.Point(560, 179)
        Me.btnAlias.Name = "btnAlias"
        Me.btnAlias.Size = New System.Drawing.Size(320, 60)
        Me.btnAlias.TabIndex = 28
        Me.btnAlias.Text = "ALIAS"
        Me.btnAlias.UseVisualStyleBackColor = True
        '
        'btnEquipos
        '
        Me.btnEquipos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEquipos.Image = CType(resources.GetObject("btnEquipos.Image"), System.Drawing.Image)
        Me.btnEquipos.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEquipos.Location = New System.Drawing.Point(50, 20)
        Me.btnEquipos.Name = "btnEquipos"
        Me.btnEquipos.Size = New System.Drawing.Size(320, 60)
        Me.btnEquipos.TabIndex = 29
        Me.btnEquipos.Text = "EQUIPOS"
        Me.btnEquipos.UseVisualStyleBackColor = True
        '
        'btnPresidentes
        '
        Me.btnPresidentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPresidentes.Image = CType(resources.GetObject("btnPresidentes.Image"), System.Drawing.Image)
        Me.btnPresidentes.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPresidentes.Location = New System.Drawing.Point(50, 580)
        Me.btnPresidentes.Name = "btnPresidentes"
        Me.btnPresidentes.Size = New System.Drawing.Size(320, 60)
        Me.btnPresidentes.TabIndex = 30
        Me.btnPresidentes.Text = "PRESIDENTES"
        Me.btnPresidentes.UseVisualStyleBackColor = True
        '
        'btnOtros
        '
        Me.btnOtros.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOtros.Image = CType(resources.GetObject("btnOtros.Image"), System.Drawing.Image)
        Me.btnOtros.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOtros.Location = New System.Drawing.Point(560, 500)
        Me.btnOtros.Name = "btnOtros"
        Me.btnOtros.Size = New System.Drawing.Size(320, 60)
        Me.btnOtros.TabIndex = 31
        Me.btnOtros.Text = "OTROS"
        Me.btnOtros.UseVisualStyleBackColor = True
        '
        'btnDocumentadores
        '
        Me.btnDocumentadores.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDocumentadores.Image = CType(resources.GetObject("btnDocumentadores.Image"), System.Drawing.Image)
        Me.btnDocumentadores.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDocumentadores.Location = New System.Drawing.Point(50, 420)
        Me.btnDocumentadores.Name = "btnDocumentadores"
        Me.btnDocumentadores.Size = New System.Drawing.Size(320, 60)
        Me.btnDocumentadores.TabIndex = 33
        Me.btnDocumentadores.Text = "ANALISTAS / REDACTORES"
        Me.btnDocumentadores.UseVisualStyleBackColor = True
        '
        'btnEntrenadores
        '
        Me.btnEntrenadores.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEntrenadores.Image = CType(resources.GetObject("btnEntrenadores.Image"), System.Drawing.Image)
        Me.btnEntrenadores.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEntrenadores.Location = New System.Drawing.Point(50, 180)
        Me.btnEntrenadores.Name = "btnEntrenadores"
        Me.btnEntrenadores.Size = New System.Drawing.Size(320, 60)
        Me.btnEntrenadores.TabIndex = 34
        Me.btnEntrenadores.Text = "ENTRENADORES"
        Me.btnEntrenadores.UseVisualStyleBackColor = True
        '
        'btnArbitros
        '
        Me.btnArbitros.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnArbitros.Image = CType(resources.GetObject("btnArbitros.Image"), System.Drawing.Image)
        Me.btnArbitros.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnArbitros.Location = New System.Drawing.Point(50, 260)
        Me.btnArbitros.Name = "btnArbitros"
        Me.btnArbitros.Size = New System.Drawing.Size(320, 60)
        Me.btnArbitros.TabIndex = 35
        Me.btnArbitros.Text = "ÁRBITROS"
        Me.btnArbitros.UseVisualStyleBackColor = True
        '
        'btnJugadores
        '
        Me.btnJugadores.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnJugadores.Image = CType(resources.GetObject("btnJugadores.Image"), System.Drawing.Image)
        Me.btnJugadores.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnJugadores.Location = New System.Drawing.Point(50, 100)
        Me.btnJugadores.Name = "btnJugadores"
        Me.btnJugadores.Size = New System.Drawing.Size(320, 60)
        Me.btnJugadores.TabIndex = 39
        Me.btnJugadores.Text = "JUGADORES"
        Me.btnJugadores.UseVisualStyleBackColor = True
        '
        'StatusStripCAL
        '
        Me.StatusStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripCAL1, Me.StatusStripCAL1_TEXT, Me.StatusStripCAL2, Me.StatusStripCAL2_TEXT, Me.StatusStripCAL4})
        Me.StatusStripCAL.Location = New System.Drawing.Point(0, 726)
        Me.StatusStripCAL.Name = "StatusStripCAL"
        Me.StatusStripCAL.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStripCAL.Size = New System.Drawing.Size(914, 22)
        Me.StatusStripCAL.TabIndex = 40
        Me.StatusStripCAL.Text = "StatusStrip1"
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
        'StatusStripCAL1_TEXT
        '
        Me.StatusStripCAL1_TEXT.AutoSize = False
        Me.StatusStripCAL1_TEXT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL1_TEXT.Name = "StatusStripCAL1_TEXT"
        Me.StatusStripCAL1_TEXT.Size = New System.Drawing.Size(110, 17)
        Me.StatusStripCAL1_TEXT.Text = "SERVER_MYSQL"
        Me.StatusStripCAL1_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'StatusStripCAL2_TEXT
        '
        Me.StatusStripCAL2_TEXT.AutoSize = False
        Me.StatusStripCAL2_TEXT.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStripCAL2_TEXT.Name = "StatusStripCAL2_TEXT"
        Me.StatusStripCAL2_TEXT.Size = New System.Drawing.Size(400, 17)
        Me.StatusStripCAL2_TEXT.Text = "SERVER_GARBETO"
        Me.StatusStripCAL2_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL4
        '
        Me.StatusStripCAL4.AutoSize = False
        Me.StatusStripCAL4.Name = "StatusStripCAL4"
        Me.StatusStripCAL4.Size = New System.Drawing.Size(90, 17)
        Me.StatusStripCAL4.Text = "V2.0-2023-12-19"
        Me.StatusStripCAL4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnSanciones
        '
        Me.btnSanciones.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSanciones.Image = CType(resources.GetObject("btnSanciones.Image"), System.Drawing.Image)
        Me.btnSanciones.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSanciones.Location = New System.Drawing.Point(560, 259)
        Me.btnSanciones.Name = "btnSanciones"
        Me.btnSanciones.Size = New System.Drawing.Size(320, 60)
        Me.btnSanciones.TabIndex = 41
        Me.btnSanciones.Text = "SANCIONES   CLASIFICACIÓN"
        Me.btnSanciones.UseVisualStyleBackColor = True
        '
        'btnListas
        '
        Me.btnListas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnListas.Image = CType(resources.GetObject("btnListas.Image"), System.Drawing.Image)
        Me.btnListas.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnListas.Location = New System.Drawing.Point(560, 339)
        Me.btnListas.Name = "btnListas"
        Me.btnListas.Size = New System.Drawing.Size(320, 60)
        Me.btnListas.TabIndex = 42
        Me.btnListas.Text = "LISTAS"
        Me.btnListas.UseVisualStyleBackColor = True
        '
        'btnTemporadas
        '
        Me.btnTemporadas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTemporadas.Image = CType(resources.GetObject("btnTemporadas.Image"), System.Drawing.Image)
        Me.btnTemporadas.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTemporadas.Location = New System.Drawing.Point(560, 419)
        Me.btnTemporadas.Name = "btnTemporadas"
        Me.btnTemporadas.Size = New System.Drawing.Size(320, 60)
        Me.btnTemporadas.TabIndex = 43
        Me.btnTemporadas.Text = "TEMPORADAS"
        Me.btnTemporadas.UseVisualStyleBackColor = True
        '
        'frmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(914, 748)
        Me.Controls.Add(Me.btnTemporadas)
        Me.Controls.Add(Me.btnListas)
        Me.Controls.Add(Me.btnSanciones)
        Me.Controls.Add(Me.StatusStripCAL)
        Me.Controls.Add(Me.btnJugadores)
        Me.Controls.Add(Me.btnArbitros)
        Me.Controls.Add(Me.btnEntrenadores)
        Me.Controls.Add(Me.btnDocumentadores)
        Me.Controls.Add(Me.btnOtros)
        Me.Controls.Add(Me.btnPresidentes)
        Me.Controls.Add(Me.btnEquipos)
        Me.Controls.Add(Me.btnAlias)
        Me.Controls.Add(Me.btnEstadios)
        Me.Controls.Add(Me.btnServicios)
        Me.Controls.Add(Me.btnCompeticiones)
        Me.Controls.Add(Me.btnArreglos)
        Me.Controls.Add(Me.btnTelevisiones)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMenu"
        Me.Text = "M A N T E N I M I E N T O"
        Me.StatusStripCAL.ResumeLayout(False)
        Me.StatusStripCAL.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnTelevisiones As System.Windows.Forms.Button
    Friend WithEvents btnArreglos As System.Windows.Forms.Button
    Friend WithEvents btnCompeticiones As System.Windows.Forms.Button
    Friend WithEvents btnServicios As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnEstadios As System.Windows.Forms.Button
    Friend WithEvents btnAlias As System.Windows.Forms.Button
    Friend WithEvents btnEquipos As System.Windows.Forms.Button
    Friend WithEvents btnPresidentes As System.Windows.Forms.Button
    Friend WithEvents btnOtros As System.Windows.Forms.Button
    Friend WithEvents btnDocumentadores As System.Windows.Forms.Button
    Friend WithEvents btnEntrenadores As System.Windows.Forms.Button
    Friend WithEvents btnArbitros As System.Windows.Forms.Button
    Friend WithEvents btnJugadores As System.Windows.Forms.Button
    Friend WithEvents StatusStripCAL As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStripCAL1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL1_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL2_TEXT As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStripCAL4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnSanciones As System.Windows.Forms.Button
    Friend WithEvents btnListas As System.Windows.Forms.Button
    Friend WithEvents btnTemporadas As System.Windows.Forms.Button
End Class

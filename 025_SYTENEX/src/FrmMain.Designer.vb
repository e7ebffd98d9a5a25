<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.MnPalJugadores = New System.Windows.Forms.ToolStripMenuItem
        Me.MnPalAutTC = New System.Windows.Forms.ToolStripMenuItem
        Me.EstadistciasAuntomaticasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EstadisticasManualesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EstadisticasDeCopeticionesDeSeleccionesNacionalesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ActualizarTrayectoriaChileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ActualizarTrayectoriaDesdeGSMSeleccionandoEquiposToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MnPalEquipos = New System.Windows.Forms.ToolStripMenuItem
        Me.PalmarésPorEquiposToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PalmarésPotTítulosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ConsultaPalmaresJugadoresDeUnEquipoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MnTitulos = New System.Windows.Forms.ToolStripMenuItem
        Me.AddPartidosSeleccion = New System.Windows.Forms.ToolStripMenuItem
        Me.AñadirPartidosSeleccionToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.DatosJugadorSeleccion = New System.Windows.Forms.ToolStripMenuItem
        Me.AñadirPartidosSelecciónAutomaticamentenoComprobaciónToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MnXmlWelrodor = New System.Windows.Forms.ToolStripMenuItem
        Me.GenerarXMLsWelrodorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MnLstJug = New System.Windows.Forms.ToolStripMenuItem
        Me.MnLstF1 = New System.Windows.Forms.ToolStripMenuItem
        Me.UnaListaDeJugadoresMarcaWelrodorLioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MnUtils = New System.Windows.Forms.ToolStripMenuItem
        Me.AñadirClientesCompeticionesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MnEqSinEntrenador = New System.Windows.Forms.ToolStripMenuItem
        Me.EquiposSinPresidenteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EquiposCompeticiónToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.JugadoresSinTrayectoriaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MasMenosJugadoresPorEquipoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InternacionalidadesJugadoresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ActualizarInternacionalidadesDesdeF40ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MnTrayectoriaAuto = New System.Windows.Forms.ToolStripMenuItem
        Me.MnTrayectoria = New System.Windows.Forms.ToolStripMenuItem
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnPalJugadores, Me.MnPalAutTC, Me.MnPalEquipos, Me.MnTitulos, Me.AddPartidosSeleccion, Me.MnXmlWelrodor, Me.MnUtils, Me.MnTrayectoriaAuto, Me.MnTrayectoria})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(914, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MnPalJugadores
        '
        Me.MnPalJugadores.Name = "MnPalJugadores"
        Me.MnPalJugadores.Size = New System.Drawing.Size(138, 20)
        Me.MnPalJugadores.Text = "Palmarés de jugadores"
        '
        'MnPalAutTC
        '
        Me.MnPalAutTC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EstadistciasAuntomaticasToolStripMenuItem, Me.EstadisticasManualesToolStripMenuItem, Me.EstadisticasDeCopeticionesDeSeleccionesNacionalesToolStripMenuItem, Me.ActualizarTrayectoriaChileToolStripMenuItem, Me.ActualizarTrayectoriaDesdeGSMSeleccionandoEquiposToolStripMenuItem})
        Me.MnPalAutTC.Name = "MnPalAutTC"
        Me.MnPalAutTC.Size = New System.Drawing.Size(134, 20)
        Me.MnPalAutTC.Text = "Actualizar Estadisticas"
        '
        'EstadistciasAuntomaticasToolStripMenuItem
        '
        Me.EstadistciasAuntomaticasToolStripMenuItem.Name = "EstadistciasAuntomaticasToolStripMenuItem"
        Me.EstadistciasAuntomaticasToolStripMenuItem.Size = New System.Drawing.Size(395, 22)
        Me.EstadistciasAuntomaticasToolStripMenuItem.Text = "Estadistcias Automaticas"
        '
        'EstadisticasManualesToolStripMenuItem
        '
        Me.EstadisticasManualesToolStripMenuItem.Name = "EstadisticasManualesToolStripMenuItem"
        Me.EstadisticasManualesToolStripMenuItem.Size = New System.Drawing.Size(395, 22)
        Me.EstadisticasManualesToolStripMenuItem.Text = "Estadisticas manuales"
        '
        'EstadisticasDeCopeticionesDeSeleccionesNacionalesToolStripMenuItem
        '
        Me.EstadisticasDeCopeticionesDeSeleccionesNacionalesToolStripMenuItem.Name = "EstadisticasDeCopeticionesDeSeleccionesNacionalesToolStripMenuItem"
        Me.EstadisticasDeCopeticionesDeSeleccionesNacionalesToolStripMenuItem.Size = New System.Drawing.Size(395, 22)
        Me.EstadisticasDeCopeticionesDeSeleccionesNacionalesToolStripMenuItem.Text = "Estadisticas de competiciones de selecciones nacionales"
        '
        'ActualizarTrayectoriaChileToolStripMenuItem
        '
        Me.ActualizarTrayectoriaChileToolStripMenuItem.Name = "ActualizarTrayectoriaChileToolStripMenuItem"
        Me.ActualizarTrayectoriaChileToolStripMenuItem.Size = New System.Drawing.Size(395, 22)
        Me.ActualizarTrayectoriaChileToolStripMenuItem.Text = "Actualizar Trayectoria desde GSM-Competiciones Completas"
        '
        'ActualizarTrayectoriaDesdeGSMSeleccionandoEquiposToolStripMenuItem
        '
        Me.ActualizarTrayectoriaDesdeGSMSeleccionandoEquiposToolStripMenuItem.Name = "ActualizarTrayectoriaDesdeGSMSeleccionandoEquiposToolStripMenuItem"
        Me.ActualizarTrayectoriaDesdeGSMSeleccionandoEquiposToolStripMenuItem.Size = New System.Drawing.Size(395, 22)
        Me.ActualizarTrayectoriaDesdeGSMSeleccionandoEquiposToolStripMenuItem.Text = "Actualizar Trayectoria desde GSM- Seleccionando equipos"
        '
        'MnPalEquipos
        '
        Me.MnPalEquipos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PalmarésPorEquiposToolStripMenuItem, Me.PalmarésPotTítulosToolStripMenuItem, Me.ConsultaPalmaresJugadoresDeUnEquipoToolStripMenuItem})
        Me.MnPalEquipos.Name = "MnPalEquipos"
        Me.MnPalEquipos.Size = New System.Drawing.Size(128, 20)
        Me.MnPalEquipos.Text = "Palmarés de equipos"
        '
        'PalmarésPorEquiposToolStripMenuItem
        '
        Me.PalmarésPorEquiposToolStripMenuItem.Name = "PalmarésPorEquiposToolStripMenuItem"
        Me.PalmarésPorEquiposToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.PalmarésPorEquiposToolStripMenuItem.Text = "Palmarés por Equipos"
        '
        'PalmarésPotTítulosToolStripMenuItem
        '
        Me.PalmarésPotTítulosToolStripMenuItem.Name = "PalmarésPotTítulosToolStripMenuItem"
        Me.PalmarésPotTítulosToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.PalmarésPotTítulosToolStripMenuItem.Text = "Palmarés por Títulos"
        '
        'ConsultaPalmaresJugadoresDeUnEquipoToolStripMenuItem
        '
        Me.ConsultaPalmaresJugadoresDeUnEquipoToolStripMenuItem.Name = "ConsultaPalmaresJugadoresDeUnEquipoToolStripMenuItem"
        Me.ConsultaPalmaresJugadoresDeUnEquipoToolStripMenuItem.Size = New System.Drawing.Size(300, 22)
        Me.ConsultaPalmaresJugadoresDeUnEquipoToolStripMenuItem.Text = "Consulta palmares jugadores de un equipo"
        '
        'MnTitulos
        '
        Me.MnTitulos.Name = "MnTitulos"
        Me.MnTitulos.Size = New System.Drawing.Size(55, 20)
        Me.MnTitulos.Text = "Títulos"
        '
        'AddPartidosSeleccion
        '
        Me.AddPartidosSeleccion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AñadirPartidosSeleccionToolStripMenuItem1, Me.DatosJugadorSeleccion, Me.AñadirPartidosSelecciónAutomaticamentenoComprobaciónToolStripMenuItem})
        Me.AddPartidosSeleccion.Name = "AddPartidosSeleccion"
        Me.AddPartidosSeleccion.Size = New System.Drawing.Size(115, 20)
        Me.AddPartidosSeleccion.Text = "Historial selección"
        '
        'AñadirPartidosSeleccionToolStripMenuItem1
        '
        Me.AñadirPartidosSeleccionToolStripMenuItem1.Name = "AñadirPartidosSeleccionToolStripMenuItem1"
        Me.AñadirPartidosSeleccionToolStripMenuItem1.Size = New System.Drawing.Size(410, 22)
        Me.AñadirPartidosSeleccionToolStripMenuItem1.Text = "Añadir partidos seleccion"
        '
        'DatosJugadorSeleccion
        '
        Me.DatosJugadorSeleccion.Name = "DatosJugadorSeleccion"
        Me.DatosJugadorSeleccion.Size = New System.Drawing.Size(410, 22)
        Me.DatosJugadorSeleccion.Text = "Datos jugador selección"
        '
        'AñadirPartidosSelecciónAutomaticamentenoComprobaciónToolStripMenuItem
        '
        Me.AñadirPartidosSelecciónAutomaticamentenoComprobaciónToolStripMenuItem.Name = "AñadirPartidosSelecciónAutomaticamentenoComprobaciónToolStripMenuItem"
        Me.AñadirPartidosSelecciónAutomaticamentenoComprobaciónToolStripMenuItem.Size = New System.Drawing.Size(410, 22)
        Me.AñadirPartidosSelecciónAutomaticamentenoComprobaciónToolStripMenuItem.Text = "Añadir partidos selección automaticamente (no comprobación)"
        '
        'MnXmlWelrodor
        '
        Me.MnXmlWelrodor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GenerarXMLsWelrodorToolStripMenuItem, Me.MnLstJug, Me.MnLstF1, Me.UnaListaDeJugadoresMarcaWelrodorLioToolStripMenuItem})
        Me.MnXmlWelrodor.Name = "MnXmlWelrodor"
        Me.MnXmlWelrodor.Size = New System.Drawing.Size(106, 20)
        Me.MnXmlWelrodor.Text = "XML's y Listados"
        '
        'GenerarXMLsWelrodorToolStripMenuItem
        '
        Me.GenerarXMLsWelrodorToolStripMenuItem.Name = "GenerarXMLsWelrodorToolStripMenuItem"
        Me.GenerarXMLsWelrodorToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.GenerarXMLsWelrodorToolStripMenuItem.Text = "Generar XML's Welrodor y Listas"
        '
        'MnLstJug
        '
        Me.MnLstJug.Name = "MnLstJug"
        Me.MnLstJug.Size = New System.Drawing.Size(270, 22)
        Me.MnLstJug.Text = "Listados Jugadores "
        '
        'MnLstF1
        '
        Me.MnLstF1.Name = "MnLstF1"
        Me.MnLstF1.Size = New System.Drawing.Size(270, 22)
        Me.MnLstF1.Text = "Generar Xml Welrodor F1"
        '
        'UnaListaDeJugadoresMarcaWelrodorLioToolStripMenuItem
        '
        Me.UnaListaDeJugadoresMarcaWelrodorLioToolStripMenuItem.Name = "UnaListaDeJugadoresMarcaWelrodorLioToolStripMenuItem"
        Me.UnaListaDeJugadoresMarcaWelrodorLioToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.UnaListaDeJugadoresMarcaWelrodorLioToolStripMenuItem.Text = "Una lista de jugadores(;Marca, WelrodorLio)"
        '
        'MnUtils
        '
        Me.MnUtils.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AñadirClientesCompeticionesToolStripMenuItem, Me.MnEqSinEntrenador, Me.EquiposSinPresidenteToolStripMenuItem, Me.EquiposCompeticiónToolStripMenuItem, Me.JugadoresSinTrayectoriaToolStripMenuItem, Me.MasMenosJugadoresPorEquipoToolStripMenuItem, Me.InternacionalidadesJugadoresToolStripMenuItem, Me.ActualizarInternacionalidadesDesdeF40ToolStripMenuItem})
        Me.MnUtils.Name = "MnUtils"
        Me.MnUtils.Size = New System.Drawing.Size(71, 20)
        Me.MnUtils.Text = "Utilidades"
        '
        'AñadirClientesCompeticionesToolStripMenuItem
        '
        Me.AñadirClientesCompeticionesToolStripMenuItem.Name = "AñadirClientesCompeticionesToolStripMenuItem"
        Me.AñadirClientesCompeticionesToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.AñadirClientesCompeticionesToolStripMenuItem.Text = "Añadir Clientes/Competiciones"
        '
        'MnEqSinEntrenador
        '
        Me.MnEqSinEntrenador.Name = "MnEqSinEntrenador"
        Me.MnEqSinEntrenador.Size = New System.Drawing.Size(287, 22)
        Me.MnEqSinEntrenador.Text = "Equipos sin entrenador"
        '
        'EquiposSinPresidenteToolStripMenuItem
        '
        Me.EquiposSinPresidenteToolStripMenuItem.Name = "EquiposSinPresidenteToolStripMenuItem"
        Me.EquiposSinPresidenteToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.EquiposSinPresidenteToolStripMenuItem.Text = "Equipos sin Presidente"
        '
        'EquiposCompeticiónToolStripMenuItem
        '
        Me.EquiposCompeticiónToolStripMenuItem.Name = "EquiposCompeticiónToolStripMenuItem"
        Me.EquiposCompeticiónToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.EquiposCompeticiónToolStripMenuItem.Text = "Comprobar Equipos Competición"
        '
        'JugadoresSinTrayectoriaToolStripMenuItem
        '
        Me.JugadoresSinTrayectoriaToolStripMenuItem.Name = "JugadoresSinTrayectoriaToolStripMenuItem"
        Me.JugadoresSinTrayectoriaToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.JugadoresSinTrayectoriaToolStripMenuItem.Text = "Jugadores sin trayectoria"
        Me.JugadoresSinTrayectoriaToolStripMenuItem.Visible = False
        '
        'MasMenosJugadoresPorEquipoToolStripMenuItem
        '
        Me.MasMenosJugadoresPorEquipoToolStripMenuItem.Name = "MasMenosJugadoresPorEquipoToolStripMenuItem"
        Me.MasMenosJugadoresPorEquipoToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.MasMenosJugadoresPorEquipoToolStripMenuItem.Text = "Mas-Menos Jugadores por equipo"
        '
        'InternacionalidadesJugadoresToolStripMenuItem
        '
        Me.InternacionalidadesJugadoresToolStripMenuItem.Name = "InternacionalidadesJugadoresToolStripMenuItem"
        Me.InternacionalidadesJugadoresToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.InternacionalidadesJugadoresToolStripMenuItem.Text = "Internacionalidades Jugadores"
        '
        'ActualizarInternacionalidadesDesdeF40ToolStripMenuItem
        '
        Me.ActualizarInternacionalidadesDesdeF40ToolStripMenuItem.Name = "ActualizarInternacionalidadesDesdeF40ToolStripMenuItem"
        Me.ActualizarInternacionalidadesDesdeF40ToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.ActualizarInternacionalidadesDesdeF40ToolStripMenuItem.Text = "Actualizar Internacionalidades desde F40"
        '
        'MnTrayectoriaAuto
        '
        Me.MnTrayectoriaAuto.Enabled = False
        Me.MnTrayectoriaAuto.Name = "MnTrayectoriaAuto"
        Me.MnTrayectoriaAuto.Size = New System.Drawing.Size(144, 20)
        Me.MnTrayectoriaAuto.Text = "Trayectoria Automático"
        '
        'MnTrayectoria
        '
        Me.MnTrayectoria.Name = "MnTrayectoria"
        Me.MnTrayectoria.Size = New System.Drawing.Size(122, 20)
        Me.MnTrayectoria.Text = "Trayectoria jugador"
        Me.MnTrayectoria.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(844, 704)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Versión 1.7"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(311, 320)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 20)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Label2"
        Me.Label2.Visible = False
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMain"
        Me.Text = "Palmares de jugadores/entrenadores"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MnPalJugadores As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnPalAutTC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnTrayectoria As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnPalEquipos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnTitulos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PalmarésPorEquiposToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PalmarésPotTítulosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnTrayectoriaAuto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AddPartidosSeleccion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AñadirPartidosSeleccionToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatosJugadorSeleccion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnXmlWelrodor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GenerarXMLsWelrodorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnLstJug As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnLstF1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnaListaDeJugadoresMarcaWelrodorLioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EstadistciasAuntomaticasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadisticasManualesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AñadirPartidosSelecciónAutomaticamentenoComprobaciónToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadisticasDeCopeticionesDeSeleccionesNacionalesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActualizarTrayectoriaChileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActualizarTrayectoriaDesdeGSMSeleccionandoEquiposToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConsultaPalmaresJugadoresDeUnEquipoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnUtils As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnEqSinEntrenador As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EquiposSinPresidenteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AñadirClientesCompeticionesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EquiposCompeticiónToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents JugadoresSinTrayectoriaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MasMenosJugadoresPorEquipoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InternacionalidadesJugadoresToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActualizarInternacionalidadesDesdeF40ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class

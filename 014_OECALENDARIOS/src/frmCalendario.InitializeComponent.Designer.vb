Partial Class frmCalendario
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCalendario))
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStripCAL = New System.Windows.Forms.ToolStrip()
        Me.txtIdCompe = New System.Windows.Forms.ToolStripTextBox()
        Me.txtCompe = New System.Windows.Forms.ToolStripTextBox()
        Me.menuCbCompe = New System.Windows.Forms.ToolStripButton()
        Me.menuCbDep = New System.Windows.Forms.ToolStripButton()
        Me.menuFutbol = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuFrmCALEND = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuFrmBUSCAR = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuFrmCUADRO = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuFrmUTILID = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ActualizacionesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_ActualizarNombres = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_ActualizarEstadios = New System.Windows.Forms.ToolStripMenuItem()
        Me.ActualizarPaiesJugadoresTenisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JornadasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_CambiarFechasJornadasCompleta = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_CambiarFechas = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.Util_JornadaVuelta = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_CambiarJornada = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_RenumerarJornadas = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.Util_CalcularFechaUTC = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_CalcularFechaNBA = New System.Windows.Forms.ToolStripMenuItem()
        Me.CambiarJornadaEditandoFlexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NuevosCalendariosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_CrearCalendarioModelo = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_DuplicarCalendario = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_CopiarFechasDeUnCalendarioAOtro = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.Util_BorrarCalendario = New System.Windows.Forms.ToolStripMenuItem()
        Me.CambiarNombreDeGrupoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminarUnaFaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CambiarGSDirectoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_CambiarDirectoSIOPTA = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_CambiarDirectoSIGECA = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_CambiarDirectoNARRA = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.Util_CambiarDirectoSIOPTA_JOR = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_CambiarDirectoSIGECA_JOR = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_CambiarDirectoNARRA_JOR = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.Util_CambiarTV_CANALPLUS = New System.Windows.Forms.ToolStripMenuItem()
        Me.TodosLosPartidosDelEquipoLocalSeleccionadoASIGECAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_CambiarEquipoPorOtro = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_ComprobarCuadroTenis = New System.Windows.Forms.ToolStripMenuItem()
        Me.Util_BorrarHoraDePartidos = New System.Windows.Forms.ToolStripMenuItem()
        Me.AplazarPartidosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AplazarTodosLosPartidosSinComenzarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AplazarPartidosDEunaJornadaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasarPartidosDeAplazadosASinComenzarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TodosLosDElaCompeticiónToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SoloUnaJornadaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BorrarHoraDeLosPartidosDeUnEquipoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnXml = New System.Windows.Forms.ToolStripButton()
        Me.dgvCompe = New System.Windows.Forms.DataGridView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.dgvDep = New System.Windows.Forms.DataGridView()
        Me.StatusStripCAL = New System.Windows.Forms.StatusStrip()
        Me.StatusStripCAL1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL1_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL2_TEXT = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStripCAL4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTipMDI = New System.Windows.Forms.ToolTip(Me.components)
        Me.CrearJornadasFechasEnLasQueHayQueActualizarUnRankingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripCAL.SuspendLayout()
        CType(Me.dgvCompe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvDep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStripCAL.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripCAL
        '
        Me.ToolStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.txtIdCompe, Me.txtCompe, Me.menuCbCompe, Me.menuCbDep, Me.menuFutbol, Me.ToolStripSeparator6, Me.menuFrmCALEND, Me.ToolStripSeparator1, Me.menuFrmBUSCAR, Me.ToolStripSeparator2, Me.menuFrmCUADRO, Me.ToolStripSeparator3, Me.menuFrmUTILID, Me.ToolStripSeparator5, Me.btnXml})
        Me.ToolStripCAL.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripCAL.Name = "ToolStripCAL"
        Me.ToolStripCAL.Size = New System.Drawing.Size(914, 25)
        Me.ToolStripCAL.TabIndex = 1
        Me.ToolStripCAL.Text = "ToolStrip1"
        '
        'txtIdCompe
        '
        Me.txtIdCompe.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIdCompe.ForeColor = System.Drawing.Color.RoyalBlue
        Me.txtIdCompe.Name = "txtIdCompe"
        Me.txtIdCompe.Size = New System.Drawing.Size(70, 25)
        '
        'txtCompe
        '
        Me.txtCompe.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCompe.ForeColor = System.Drawing.Color.RoyalBlue
        Me.txtCompe.Name = "txtCompe"
        Me.txtCompe.Size = New System.Drawing.Size(210, 25)
        '
        'menuCbCompe
        '
        Me.menuCbCompe.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.menuCbCompe.Image = CType(resources.GetObject("menuCbCompe.Image"), System.Drawing.Image)
        Me.menuCbCompe.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.menuCbCompe.Name = "menuCbCompe"
        Me.menuCbCompe.Size = New System.Drawing.Size(23, 22)
        Me.menuCbCompe.Text = "ToolStripButton1"
        Me.menuCbCompe.ToolTipText = "Lista de Competiciones"
        '
        'menuCbDep
        '
        Me.menuCbDep.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.menuCbDep.Image = CType(resources.GetObject("menuCbDep.Image"), System.Drawing.Image)
        Me.menuCbDep.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.menuCbDep.Name = "menuCbDep"
        Me.menuCbDep.Size = New System.Drawing.Size(23, 22)
        Me.menuCbDep.Text = "ToolStripButton1"
        Me.menuCbDep.ToolTipText = "Lista de Deportes"
        '
        'menuFutbol
        '
        Me.menuFutbol.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.menuFutbol.Image = CType(resources.GetObject("menuFutbol.Image"), System.Drawing.Image)
        Me.menuFutbol.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.menuFutbol.Name = "menuFutbol"
        Me.menuFutbol.Size = New System.Drawing.Size(23, 22)
        Me.menuFutbol.Text = "ToolStripButton1"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'menuFrmCALEND
        '
        Me.menuFrmCALEND.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuFrmCALEND.Image = CType(resources.GetObject("menuFrmCALEND.Image"), System.Drawing.Image)
        Me.menuFrmCALEND.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.menuFrmCALEND.Name = "menuFrmCALEND"
        Me.menuFrmCALEND.Size = New System.Drawing.Size(97, 22)
        Me.menuFrmCALEND.Text = "Calendario"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.AutoSize = False
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(16, 25)
        '
        'menuFrmBUSCAR
        '
        Me.menuFrmBUSCAR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuFrmBUSCAR.Image = CType(resources.GetObject("menuFrmBUSCAR.Image"), System.Drawing.Image)
        Me.menuFrmBUSCAR.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.menuFrmBUSCAR.Name = "menuFrmBUSCAR"
        Me.menuFrmBUSCAR.Size = New System.Drawing.Size(127, 22)
        Me.menuFrmBUSCAR.Text = "Buscar partidos"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.AutoSize = False
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(16, 25)
        '
        'menuFrmCUADRO
        '
        Me.menuFrmCUADRO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuFrmCUADRO.Image = CType(resources.GetObject("menuFrmCUADRO.Image"), System.Drawing.Image)
        Me.menuFrmCUADRO.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.menuFrmCUADRO.Name = "menuFrmCUADRO"
        Me.menuFrmCUADRO.Size = New System.Drawing.Size(73, 22)
        Me.menuFrmCUADRO.Text = "Cuadro"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'menuFrmUTILID
        '
        Me.menuFrmUTILID.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ActualizacionesToolStripMenuItem, Me.JornadasToolStripMenuItem, Me.NuevosCalendariosToolStripMenuItem, Me.CambiarGSDirectoToolStripMenuItem, Me.Util_CambiarEquipoPorOtro, Me.Util_ComprobarCuadroTenis, Me.Util_BorrarHoraDePartidos, Me.AplazarPartidosToolStripMenuItem, Me.PasarPartidosDeAplazadosASinComenzarToolStripMenuItem, Me.BorrarHoraDeLosPartidosDeUnEquipoToolStripMenuItem, Me.CrearJornadasFechasEnLasQueHayQueActualizarUnRankingToolStripMenuItem})
        Me.menuFrmUTILID.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.menuFrmUTILID.Image = CType(resources.GetObject("menuFrmUTILID.Image"), System.Drawing.Image)
        Me.menuFrmUTILID.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.menuFrmUTILID.Name = "menuFrmUTILID"
        Me.menuFrmUTILID.Size = New System.Drawing.Size(101, 22)
        Me.menuFrmUTILID.Text = "Utilidades"
        '
        'ActualizacionesToolStripMenuItem
        '
        Me.ActualizacionesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Util_ActualizarNombres, Me.Util_ActualizarEstadios, Me.ActualizarPaiesJugadoresTenisToolStripMenuItem})
        Me.ActualizacionesToolStripMenuItem.Name = "ActualizacionesToolStripMenuItem"
        Me.ActualizacionesToolStripMenuItem.Size = New System.Drawing.Size(405, 22)
        Me.ActualizacionesToolStripMenuItem.Text = "Actualizaciones"
        '
        'Util_ActualizarNombres
        '
        Me.Util_ActualizarNombres.Name = "Util_ActualizarNombres"
        Me.Util_ActualizarNombres.Size = New System.Drawing.Size(278, 22)
        Me.Util_ActualizarNombres.Text = "Actualizar Nombres de Equipos"
        '
        'Util_ActualizarEstadios
        '
        Me.Util_ActualizarEstadios.Name = "Util_ActualizarEstadios"
        Me.Util_ActualizarEstadios.Size = New System.Drawing.Size(278, 22)
        Me.Util_ActualizarEstadios.Text = "Actualizar Nombres de Estadios"
        '
        'ActualizarPaiesJugadoresTenisToolStripMenuItem
        '
        Me.ActualizarPaiesJugadoresTenisToolStripMenuItem.Name = "ActualizarPaiesJugadoresTenisToolStripMenuItem"
        Me.ActualizarPaiesJugadoresTenisToolStripMenuItem.Size = New System.Drawing.Size(278, 22)
        Me.ActualizarPaiesJugadoresTenisToolStripMenuItem.Text = "Actualizar Paises Tenistas"
        '
        'JornadasToolStripMenuItem
        '
        Me.JornadasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Util_CambiarFechasJornadasCompleta, Me.Util_CambiarFechas, Me.ToolStripSeparator8, Me.Util_JornadaVuelta, Me.Util_CambiarJornada, Me.Util_RenumerarJornadas, Me.ToolStripSeparator9, Me.Util_CalcularFechaUTC, Me.Util_CalcularFechaNBA, Me.CambiarJornadaEditandoFlexToolStripMenuItem})
        Me.JornadasToolStripMenuItem.Name = "JornadasToolStripMenuItem"
        Me.JornadasToolStripMenuItem.Size = New System.Drawing.Size(405, 22)
        Me.JornadasToolStripMenuItem.Text = "Jornadas / Fechas"
        '
        'Util_CambiarFechasJornadasCompleta
        '
        Me.Util_CambiarFechasJornadasCompleta.Name = "Util_CambiarFechasJornadasCompleta"
        Me.Util_CambiarFechasJornadasCompleta.Size = New System.Drawing.Size(323, 22)
        Me.Util_CambiarFechasJornadasCompleta.Text = "Cambiar Fechas a Jornadas completas"
        '
        'Util_CambiarFechas
        '
        Me.Util_CambiarFechas.Name = "Util_CambiarFechas"
        Me.Util_CambiarFechas.Size = New System.Drawing.Size(323, 22)
        Me.Util_CambiarFechas.Text = "Cambiar Fechas y Horas"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(320, 6)
        '
        'Util_JornadaVuelta
        '
        Me.Util_JornadaVuelta.Name = "Util_JornadaVuelta"
        Me.Util_JornadaVuelta.Size = New System.Drawing.Size(323, 22)
        Me.Util_JornadaVuelta.Text = "Crear Jornada de vuelta"
        '
        'Util_CambiarJornada
        '
        Me.Util_CambiarJornada.Name = "Util_CambiarJornada"
        Me.Util_CambiarJornada.Size = New System.Drawing.Size(323, 22)
        Me.Util_CambiarJornada.Text = "Cambiar Jornada "
        '
        'Util_RenumerarJornadas
        '
        Me.Util_RenumerarJornadas.Name = "Util_RenumerarJornadas"
        Me.Util_RenumerarJornadas.Size = New System.Drawing.Size(323, 22)
        Me.Util_RenumerarJornadas.Text = "Renumerar Jornadas (una por fecha)"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(320, 6)
        '
        'Util_CalcularFechaUTC
        '
        Me.Util_CalcularFechaUTC.Name = "Util_CalcularFechaUTC"
        Me.Util_CalcularFechaUTC.Size = New System.Drawing.Size(323, 22)
        Me.Util_CalcularFechaUTC.Text = "Calcular Fecha UTC"
        '
        'Util_CalcularFechaNBA
        '
        Me.Util_CalcularFechaNBA.Name = "Util_CalcularFechaNBA"
        Me.Util_CalcularFechaNBA.Size = New System.Drawing.Size(323, 22)
        Me.Util_CalcularFechaNBA.Text = "Calcular Fecha NBA"
        '
        'CambiarJornadaEditandoFlexToolStripMenuItem
        '
        Me.CambiarJornadaEditandoFlexToolStripMenuItem.Name = "CambiarJornadaEditandoFlexToolStripMenuItem"
        Me.CambiarJornadaEditandoFlexToolStripMenuItem.Size = New System.Drawing.Size(323, 22)
        Me.CambiarJornadaEditandoFlexToolStripMenuItem.Text = "Cambiar Jornada Editando Flex"
        '
        'NuevosCalendariosToolStripMenuItem
        '
        Me.NuevosCalendariosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Util_CrearCalendarioModelo, Me.Util_DuplicarCalendario, Me.Util_CopiarFechasDeUnCalendarioAOtro, Me.ToolStripSeparator4, Me.Util_BorrarCalendario, Me.CambiarNombreDeGrupoToolStripMenuItem, Me.EliminarUnaFaseToolStripMenuItem})
        Me.NuevosCalendariosToolStripMenuItem.Name = "NuevosCalendariosToolStripMenuItem"
        Me.NuevosCalendariosToolStripMenuItem.Size = New System.Drawing.Size(405, 22)
        Me.NuevosCalendariosToolStripMenuItem.Text = "Calendarios nuevos"
        '
        'Util_CrearCalendarioModelo
        '
        Me.Util_CrearCalendarioModelo.Name = "Util_CrearCalendarioModelo"
        Me.Util_CrearCalendarioModelo.Size = New System.Drawing.Size(487, 22)
        Me.Util_CrearCalendarioModelo.Text = "Crear Calendario a partir de un modelo"
        '
        'Util_DuplicarCalendario
        '
        Me.Util_DuplicarCalendario.Name = "Util_DuplicarCalendario"
        Me.Util_DuplicarCalendario.Size = New System.Drawing.Size(487, 22)
        Me.Util_DuplicarCalendario.Text = "Copiar Calendario de una Competición a otra"
        '
        'Util_CopiarFechasDeUnCalendarioAOtro
        '
        Me.Util_CopiarFechasDeUnCalendarioAOtro.Name = "Util_CopiarFechasDeUnCalendarioAOtro"
        Me.Util_CopiarFechasDeUnCalendarioAOtro.Size = New System.Drawing.Size(487, 22)
        Me.Util_CopiarFechasDeUnCalendarioAOtro.Text = "Copiar Fechas de un calendario a otro"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(484, 6)
        '
        'Util_BorrarCalendario
        '
        Me.Util_BorrarCalendario.Name = "Util_BorrarCalendario"
        Me.Util_BorrarCalendario.Size = New System.Drawing.Size(487, 22)
        Me.Util_BorrarCalendario.Text = "Borrar Calendario completo de una Competición (sin resultados)"
        '
        'CambiarNombreDeGrupoToolStripMenuItem
        '
        Me.CambiarNombreDeGrupoToolStripMenuItem.Name = "CambiarNombreDeGrupoToolStripMenuItem"
        Me.CambiarNombreDeGrupoToolStripMenuItem.Size = New System.Drawing.Size(487, 22)
        Me.CambiarNombreDeGrupoToolStripMenuItem.Text = "Cambiar Nombre de Grupo"
        '
        'EliminarUnaFaseToolStripMenuItem
        '
        Me.EliminarUnaFaseToolStripMenuItem.Name = "EliminarUnaFaseToolStripMenuItem"
        Me.EliminarUnaFaseToolStripMenuItem.Size = New System.Drawing.Size(487, 22)
        Me.EliminarUnaFaseToolStripMenuItem.Text = "Borrar partidos de la Fase Seleccionada"
        '
        'CambiarGSDirectoToolStripMenuItem
        '
        Me.CambiarGSDirectoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Util_CambiarDirectoSIOPTA, Me.Util_CambiarDirectoSIGECA, Me.Util_CambiarDirectoNARRA, Me.ToolStripSeparator7, Me.Util_CambiarDirectoSIOPTA_JOR, Me.Util_CambiarDirectoSIGECA_JOR, Me.Util_CambiarDirectoNARRA_JOR, Me.ToolStripSeparator10, Me.Util_CambiarTV_CANALPLUS, Me.TodosLosPartidosDelEquipoLocalSeleccionadoASIGECAToolStripMenuItem})
        Me.CambiarGSDirectoToolStripMenuItem.Name = "CambiarGSDirectoToolStripMenuItem"
        Me.CambiarGSDirectoToolStripMenuItem.Size = New System.Drawing.Size(405, 22)
        Me.CambiarGSDirectoToolStripMenuItem.Text = "Cambiar GS Directo y TV de partidos 'sin comenzar'"
        '
        'Util_CambiarDirectoSIOPTA
        '
        Me.Util_CambiarDirectoSIOPTA.Name = "Util_CambiarDirectoSIOPTA"
        Me.Util_CambiarDirectoSIOPTA.Size = New System.Drawing.Size(465, 22)
        Me.Util_CambiarDirectoSIOPTA.Text = "TODO el Calendario a directo 'SI ELVITRA'"
        '
        'Util_CambiarDirectoSIGECA
        '
        Me.Util_CambiarDirectoSIGECA.Name = "Util_CambiarDirectoSIGECA"
        Me.Util_CambiarDirectoSIGECA.Size = New System.Drawing.Size(465, 22)
        Me.Util_CambiarDirectoSIGECA.Text = "TODO el Calendario a directo 'SI GARBETO'"
        '
        'Util_CambiarDirectoNARRA
        '
        Me.Util_CambiarDirectoNARRA.Name = "Util_CambiarDirectoNARRA"
        Me.Util_CambiarDirectoNARRA.Size = New System.Drawing.Size(465, 22)
        Me.Util_CambiarDirectoNARRA.Text = "TODO el Calendario a directo 'SI GARBETO+Narración'"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(462, 6)
        '
        'Util_CambiarDirectoSIOPTA_JOR
        '
        Me.Util_CambiarDirectoSIOPTA_JOR.Name = "Util_CambiarDirectoSIOPTA_JOR"
        Me.Util_CambiarDirectoSIOPTA_JOR.Size = New System.Drawing.Size(465, 22)
        Me.Util_CambiarDirectoSIOPTA_JOR.Text = "Toda la Jornada a directo 'SI ELVITRA'"
        '
        'Util_CambiarDirectoSIGECA_JOR
        '
        Me.Util_CambiarDirectoSIGECA_JOR.Name = "Util_CambiarDirectoSIGECA_JOR"
        Me.Util_CambiarDirectoSIGECA_JOR.Size = New System.Drawing.Size(465, 22)
        Me.Util_CambiarDirectoSIGECA_JOR.Text = "Toda la Jornada a directo 'SI GARBETO'"
        '
        'Util_CambiarDirectoNARRA_JOR
        '
        Me.Util_CambiarDirectoNARRA_JOR.Name = "Util_CambiarDirectoNARRA_JOR"
        Me.Util_CambiarDirectoNARRA_JOR.Size = New System.Drawing.Size(465, 22)
        Me.Util_CambiarDirectoNARRA_JOR.Text = "Toda la Jornada a directo 'SI GARBETO+Narración'"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(462, 6)
        '
        'Util_CambiarTV_CANALPLUS
        '
        Me.Util_CambiarTV_CANALPLUS.Name = "Util_CambiarTV_CANALPLUS"
        Me.Util_CambiarTV_CANALPLUS.Size = New System.Drawing.Size(465, 22)
        Me.Util_CambiarTV_CANALPLUS.Text = "Toda la Jornada a TV = 'TV seleccionada para un partido'"
        '
        'TodosLosPartidosDelEquipoLocalSeleccionadoASIGECAToolStripMenuItem
        '
        Me.TodosLosPartidosDelEquipoLocalSeleccionadoASIGECAToolStripMenuItem.Name = "TodosLosPartidosDelEquipoLocalSeleccionadoASIGECAToolStripMenuItem"
        Me.TodosLosPartidosDelEquipoLocalSeleccionadoASIGECAToolStripMenuItem.Size = New System.Drawing.Size(465, 22)
        Me.TodosLosPartidosDelEquipoLocalSeleccionadoASIGECAToolStripMenuItem.Text = "Todos los partidos del equipo local seleccionado a 'SI GARBETO'"
        '
        'Util_CambiarEquipoPorOtro
        '
        Me.Util_CambiarEquipoPorOtro.Name = "Util_CambiarEquipoPorOtro"
        Me.Util_CambiarEquipoPorOtro.Size = New System.Drawing.Size(405, 22)
        Me.Util_CambiarEquipoPorOtro.Text = "Cambiar un Equipo por otro en Calendario"
        '
        'Util_ComprobarCuadroTenis
        '
        Me.Util_ComprobarCuadroTenis.Name = "Util_ComprobarCuadroTenis"
        Me.Util_ComprobarCuadroTenis.Size = New System.Drawing.Size(405, 22)
        Me.Util_ComprobarCuadroTenis.Text = "Comprobar Cuadros de TENIS"
        '
        'Util_BorrarHoraDePartidos
        '
        Me.Util_BorrarHoraDePartidos.Name = "Util_BorrarHoraDePartidos"
        Me.Util_BorrarHoraDePartidos.Size = New System.Drawing.Size(405, 22)
        Me.Util_BorrarHoraDePartidos.Text = "Borrar Hora de Partidos sin comenzar"
        '
        'AplazarPartidosToolStripMenuItem
        '
        Me.AplazarPartidosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AplazarTodosLosPartidosSinComenzarToolStripMenuItem, Me.AplazarPartidosDEunaJornadaToolStripMenuItem})
        Me.AplazarPartidosToolStripMenuItem.Name = "AplazarPartidosToolStripMenuItem"
        Me.AplazarPartidosToolStripMenuItem.Size = New System.Drawing.Size(405, 22)
        Me.AplazarPartidosToolStripMenuItem.Text = "Aplazar Partidos"
        '
        'AplazarTodosLosPartidosSinComenzarToolStripMenuItem
        '
        Me.AplazarTodosLosPartidosSinComenzarToolStripMenuItem.Name = "AplazarTodosLosPartidosSinComenzarToolStripMenuItem"
        Me.AplazarTodosLosPartidosSinComenzarToolStripMenuItem.Size = New System.Drawing.Size(330, 22)
        Me.AplazarTodosLosPartidosSinComenzarToolStripMenuItem.Text = "Aplazar todos los partidos sin comenzar"
        '
        'AplazarPartidosDEunaJornadaToolStripMenuItem
        '
        Me.AplazarPartidosDEunaJornadaToolStripMenuItem.Name = "AplazarPartidosDEunaJornadaToolStripMenuItem"
        Me.AplazarPartidosDEunaJornadaToolStripMenuItem.Size = New System.Drawing.Size(330, 22)
        Me.AplazarPartidosDEunaJornadaToolStripMenuItem.Text = "Aplazar partidos de una jornada"
        '
        'PasarPartidosDeAplazadosASinComenzarToolStripMenuItem
        '
        Me.PasarPartidosDeAplazadosASinComenzarToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TodosLosDElaCompeticiónToolStripMenuItem, Me.SoloUnaJornadaToolStripMenuItem})
        Me.PasarPartidosDeAplazadosASinComenzarToolStripMenuItem.Name = "PasarPartidosDeAplazadosASinComenzarToolStripMenuItem"
        Me.PasarPartidosDeAplazadosASinComenzarToolStripMenuItem.Size = New System.Drawing.Size(405, 22)
        Me.PasarPartidosDeAplazadosASinComenzarToolStripMenuItem.Text = "Pasar Partidos de Aplazados a Sin Comenzar"
        '
        'TodosLosDElaCompeticiónToolStripMenuItem
        '
        Me.TodosLosDElaCompeticiónToolStripMenuItem.Name = "TodosLosDElaCompeticiónToolStripMenuItem"
        Me.TodosLosDElaCompeticiónToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.TodosLosDElaCompeticiónToolStripMenuItem.Text = "Todos los de la competición"
        '
        'SoloUnaJornadaToolStripMenuItem
        '
        Me.SoloUnaJornadaToolStripMenuItem.Name = "SoloUnaJornadaToolStripMenuItem"
        Me.SoloUnaJornadaToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.SoloUnaJornadaToolStripMenuItem.Text = "Solo una jornada"
        '
        'BorrarHoraDeLosPartidosDeUnEquipoToolStripMenuItem
        '
        Me.BorrarHoraDeLosPartidosDeUnEquipoToolStripMenuItem.Name = "BorrarHoraDeLosPartidosDeUnEquipoToolStripMenuItem"
        Me.BorrarHoraDeLosPartidosDeUnEquipoToolStripMenuItem.Size = New System.Drawing.Size(405, 22)
        Me.BorrarHoraDeLosPartidosDeUnEquipoToolStripMenuItem.Text = "Borrar hora de los partidos de un equipo"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'btnXml
        '
        Me.btnXml.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnXml.Image = CType(resources.GetObject("btnXml.Image"), System.Drawing.Image)
        Me.btnXml.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnXml.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnXml.Name = "btnXml"
        Me.btnXml.Size = New System.Drawing.Size(38, 22)
        Me.btnXml.Text = "ToolStripButton1"
        '
        'dgvCompe
        '
        Me.dgvCompe.BackgroundColor = System.Drawing.Color.White
        Me.dgvCompe.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCompe.Location = New System.Drawing.Point(7, 31)
        Me.dgvCompe.Name = "dgvCompe"
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvCompe.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvCompe.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCompe.Size = New System.Drawing.Size(339, 692)
        Me.dgvCompe.TabIndex = 3
        Me.dgvCompe.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(845, 31)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(57, 18)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'dgvDep
        '
        Me.dgvDep.BackgroundColor = System.Drawing.Color.White
        Me.dgvDep.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDep.Location = New System.Drawing.Point(288, 31)
        Me.dgvDep.Name = "dgvDep"
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvDep.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvDep.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDep.Size = New System.Drawing.Size(339, 694)
        Me.dgvDep.TabIndex = 7
        Me.dgvDep.Visible = False
        '
        'StatusStripCAL
        '
        Me.StatusStripCAL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusStripCAL1, Me.StatusStripCAL1_TEXT, Me.StatusStripCAL2, Me.StatusStripCAL2_TEXT, Me.StatusStripCAL4})
        Me.StatusStripCAL.Location = New System.Drawing.Point(0, 726)
        Me.StatusStripCAL.Name = "StatusStripCAL"
        Me.StatusStripCAL.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStripCAL.Size = New System.Drawing.Size(914, 22)
        Me.StatusStripCAL.TabIndex = 28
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
        Me.StatusStripCAL2_TEXT.Size = New System.Drawing.Size(450, 17)
        Me.StatusStripCAL2_TEXT.Text = "SERVER_GARBETO"
        Me.StatusStripCAL2_TEXT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusStripCAL4
        '
        Me.StatusStripCAL4.AutoSize = False
        Me.StatusStripCAL4.Name = "StatusStripCAL4"
        Me.StatusStripCAL4.Size = New System.Drawing.Size(80, 17)
        Me.StatusStripCAL4.Text = "V 2.1-20230402"
        Me.StatusStripCAL4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CrearJornadasFechasEnLasQueHayQueActualizarUnRankingToolStripMenuItem
        '
        Me.CrearJornadasFechasEnLasQueHayQueActualizarUnRankingToolStripMenuItem.Name = "CrearJornadasFechasEnLasQueHayQueActualizarUnRankingToolStripMenuItem"
        Me.CrearJornadasFechasEnLasQueHayQueActualizarUnRankingToolStripMenuItem.Size = New System.Drawing.Size(496, 22)
        Me.CrearJornadasFechasEnLasQueHayQueActualizarUnRankingToolStripMenuItem.Text = "Crear Jornadas (Fechas) en las que hay que actualizar un ranking"
        '
        'frmCalendario
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 748)
        Me.Controls.Add(Me.StatusStripCAL)
        Me.Controls.Add(Me.dgvDep)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.dgvCompe)
        Me.Controls.Add(Me.ToolStripCAL)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCalendario"
        Me.Text = "CALENDARIO COMPETICIONES"
        Me.ToolStripCAL.ResumeLayout(False)
        Me.ToolStripCAL.PerformLayout()
        CType(Me.dgvCompe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvDep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStripCAL.ResumeLayout(False)
        Me.StatusStripCAL.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

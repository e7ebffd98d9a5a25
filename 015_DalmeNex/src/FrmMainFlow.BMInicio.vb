' Runs the main match-entry form. BM_Kydown turns a key code into a play definition in shared
' fields (sBMDef, sJugada, iFormatoProcedencia), opens FrmDatos2 modally, and for many plays then
' passes possession to the other team. BM_RotarEquipos asks for confirmation, swaps the two team
' lists and labels on screen, and flips and saves the direction of each team. PrepararInicio sets
' menus, dialogs, clock, scoreboard and buttons from CodEstadoPartido, DeporteElegido and
' TipoNarracion. The menu handlers set the same shared fields before their dialogs. Work written
' after each ShowDialog runs only once that dialog has closed.
Partial Friend Class FrmMainFlow
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' Takes a key code compared against both Keys values and raw codes (49–56 equal Keys.D1–D8,
	''' 65–90 equal Keys.A–Z). F keys drive the clock and possession. Digit and letter keys fill the
	''' play fields and open FrmDatos2. Space and any code not listed do nothing beyond the reset
	''' and the timestamp.
	''' </summary>
	Public Sub BM_Kydown(ByVal iKeyCode As Short)
		' Definición del AcumBMarcador, cuando se ha pulsado el botón de enter
		
		Dim FrmNCanasta As FrmDatos2
		Dim FrmTmp As FrmTiempos2
		
		' Runs first so the reset happens before this key's fields are written. Cases such as E
		' (69) set C1 but never C2, so C2 keeps whatever value is left after this call.
		Call BM_Reset_Definido()
		
		' The custom format copies the T literally, giving the year-month-day, a T, then the
		' 24-hour time to the second, with no zone suffix.
		sJugada.UTC = DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss")
		' "zz" yields the local offset as signed two-digit hours only, for example +02 or -05,
		' with no minutes.
		sJugada.Offset = DateTime.Now.ToString("zz")
		
		Select Case iKeyCode
			
			'Caso Play en tiempo de juego
			'Caso Pause en tiempo real
			Case Keys.F1
				' F1 and F4 pass 1 and 2 to ManejarReloj. No possession or play fields are touched
				' for these keys.
				Call ManejarReloj(1)
				
			Case Keys.F4
				Call ManejarReloj(2)
				
				
			Case Keys.F5
				' F5 and F6 choose a team from the local team's direction. With direction 1, F5
				' gives team 1 and F6 gives team 2; with 0 it is the reverse. Any other value
				' makes both keys give team 2.
				If sEquipos(0).Direccion = 1 Then
					Call DarPosesion(1)
				Else
					Call DarPosesion(2)
				End If
				
			Case Keys.F6
				If sEquipos(0).Direccion = 0 Then
					Call DarPosesion(1)
				Else
					Call DarPosesion(2)
				End If
				
				
			Case Keys.F9
				' The times dialog is modal, so ActualizarTiemposJuego runs only after the user
				' closes it.
				FrmTmp = New FrmTiempos2
				FrmTmp.ShowDialog()
				FrmTmp = Nothing
				ActualizarTiemposJuego()
				
			Case Keys.F12
				Call CambiarPosesion()
				
			' Matched explicitly so the space bar does nothing further, though the reset and
			' timestamp above have already run.
			Case Keys.Space
				
			' Digit keys 1–8 store the digit as C1 (code minus 48; key 3 is code 51, giving C1 =
			' 3), with Hch 1 and format 3001. After the dialog closes, possession goes to the
			' opposite team.
			Case 49
				sBMDef.bD = True
				sBMDef.C1 = 1
				sJugada.Hch = 1
				iFormatoProcedencia = 3001
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				'Modificar Posesion
				iEquipoActivo = EquipoContrario(iEquipoActivo)
				Call DarPosesion(iEquipoActivo)
				' Focus returns to the possession text box after each dialog, ready for the next
				' key.
				TextEquipoPosesion.Focus()
			Case 50
				sBMDef.bD = True
				sBMDef.C1 = 2
				sJugada.Hch = 1
				iFormatoProcedencia = 3001
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				'Modificar Posesion
				iEquipoActivo = EquipoContrario(iEquipoActivo)
				Call DarPosesion(iEquipoActivo)
				TextEquipoPosesion.Focus()
			Case 51
				sBMDef.bD = True
				sBMDef.C1 = 3
				sJugada.Hch = 1
				iFormatoProcedencia = 3001
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				'Modificar Posesion
				iEquipoActivo = EquipoContrario(iEquipoActivo)
				Call DarPosesion(iEquipoActivo)
				TextEquipoPosesion.Focus()
			Case 52
				sBMDef.bD = True
				sBMDef.C1 = 4
				sJugada.Hch = 1
				iFormatoProcedencia = 3001
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				'Modificar Posesion
				iEquipoActivo = EquipoContrario(iEquipoActivo)
				Call DarPosesion(iEquipoActivo)
				TextEquipoPosesion.Focus()
			Case 53
				sBMDef.bD = True
				sBMDef.C1 = 5
				sJugada.Hch = 1
				iFormatoProcedencia = 3001
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				'Modificar Posesion
				iEquipoActivo = EquipoContrario(iEquipoActivo)
				Call DarPosesion(iEquipoActivo)
				TextEquipoPosesion.Focus()
			Case 54
				sBMDef.bD = True
				sBMDef.C1 = 6
				sJugada.Hch = 1
				iFormatoProcedencia = 3001
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				'Modificar Posesion
				iEquipoActivo = EquipoContrario(iEquipoActivo)
				Call DarPosesion(iEquipoActivo)
				TextEquipoPosesion.Focus()
			Case 55
				sBMDef.bD = True
				sBMDef.C1 = 7
				sJugada.Hch = 1
				iFormatoProcedencia = 3001
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				'Modificar Posesion
				iEquipoActivo = EquipoContrario(iEquipoActivo)
				Call DarPosesion(iEquipoActivo)
				TextEquipoPosesion.Focus()
			Case 56
				sBMDef.bD = True
				sBMDef.C1 = 8
				sJugada.Hch = 1
				iFormatoProcedencia = 3001
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				'Modificar Posesion
				iEquipoActivo = EquipoContrario(iEquipoActivo)
				Call DarPosesion(iEquipoActivo)
				TextEquipoPosesion.Focus()
				
			Case 81 ' Tres puntos 1 equipo
				sBMDef.bD = True
				sBMDef.C1 = 1
				sBMDef.C2 = 2
				sJugada.Hch = 2
				iFormatoProcedencia = 3002
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				TextEquipoPosesion.Focus()
			Case 87 ' Tres puntos 2 equipo
				sBMDef.bD = True
				sBMDef.C1 = 2
				sBMDef.C2 = 2
				sJugada.Hch = 2
				iFormatoProcedencia = 3002
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				TextEquipoPosesion.Focus()
			' E is the only key in this row that leaves C2 unassigned, so C2 keeps its post-reset
			' value.
			Case 69 ' E
				sBMDef.bD = True
				sBMDef.C1 = 3
				sJugada.Hch = 2
				iFormatoProcedencia = 3002
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				TextEquipoPosesion.Focus()
			Case 82 ' R
				sBMDef.bD = True
				sBMDef.C1 = 4
				sBMDef.C2 = 2
				sJugada.Hch = 2
				iFormatoProcedencia = 3002
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				TextEquipoPosesion.Focus()
			Case 84 ' T
				sBMDef.bD = True
				sBMDef.C1 = 5
				sBMDef.C2 = 2
				sJugada.Hch = 2
				iFormatoProcedencia = 3002
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				TextEquipoPosesion.Focus()
			Case 89 ' Y
				sBMDef.bD = True
				sBMDef.C1 = 6
				sBMDef.C2 = 2
				sJugada.Hch = 2
				iFormatoProcedencia = 3002
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				TextEquipoPosesion.Focus()
			' U sets C2 to 1, while the other keys in the row that assign C2 use 2.
			Case 85 ' U
				sBMDef.bD = True
				sBMDef.C1 = 7
				sBMDef.C2 = 1
				sJugada.Hch = 2
				iFormatoProcedencia = 3002
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				TextEquipoPosesion.Focus()
			Case 73 ' I
				sBMDef.bD = True
				sBMDef.C1 = 8
				sBMDef.C2 = 2
				sJugada.Hch = 2
				iFormatoProcedencia = 3002
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				TextEquipoPosesion.Focus()
			' Z sets only Hch 5 and format 3011, with no C1 or C2, and still flips possession.
			Case 90 ' Z
				sBMDef.bD = True
				sJugada.Hch = 5
				iFormatoProcedencia = 3011
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				'Modificar Posesion
				iEquipoActivo = EquipoContrario(iEquipoActivo)
				Call DarPosesion(iEquipoActivo)
				TextEquipoPosesion.Focus()
			' X pairs Hch 3 with format 3003, sets C1 1 and C2 2, and flips possession.
			Case 88 ' X
				sBMDef.bD = True
				sBMDef.C1 = 1
				sBMDef.C2 = 2
				sJugada.Hch = 3
				iFormatoProcedencia = 3003
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				'Modificar Posesion
				iEquipoActivo = EquipoContrario(iEquipoActivo)
				Call DarPosesion(iEquipoActivo)
				TextEquipoPosesion.Focus()
			' C, V, B, N and M open the dialog without changing possession. B is the one pairing
			' whose format (3005) does not end in its Hch value (11).
			Case 67 ' C
				sBMDef.bD = True
				sJugada.Hch = 4
				iFormatoProcedencia = 3004
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				TextEquipoPosesion.Focus()
			Case 86 ' V
				sBMDef.bD = True
				sBMDef.C1 = 1
				sBMDef.C2 = 1
				sJugada.Hch = 9
				iFormatoProcedencia = 3009
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				TextEquipoPosesion.Focus()
			Case 66 ' B
				sBMDef.bD = True
				sJugada.Hch = 11
				iFormatoProcedencia = 3005
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				TextEquipoPosesion.Focus()
			Case 78 ' N
				sBMDef.bD = True
				sBMDef.C1 = 1
				sJugada.Hch = 14
				iFormatoProcedencia = 3014
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				TextEquipoPosesion.Focus()
			Case 77 ' M
				sBMDef.bD = True
				sJugada.Hch = 8
				iFormatoProcedencia = 3008
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				TextEquipoPosesion.Focus()
			' The A–K home row sets C1 1–8 in keyboard order (A=1 … K=8) with Hch 7 and format
			' 3007, then flips possession. L is not handled.
			Case 65 ' A
				sBMDef.bD = True
				sBMDef.C1 = 1
				sJugada.Hch = 7
				iFormatoProcedencia = 3007
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				'Modificar Posesion
				iEquipoActivo = EquipoContrario(iEquipoActivo)
				Call DarPosesion(iEquipoActivo)
				TextEquipoPosesion.Focus()
			Case 83 ' S
				sBMDef.bD = True
				sBMDef.C1 = 2
				sJugada.Hch = 7
				iFormatoProcedencia = 3007
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				'Modificar Posesion
				iEquipoActivo = EquipoContrario(iEquipoActivo)
				Call DarPosesion(iEquipoActivo)
				TextEquipoPosesion.Focus()
			Case 68 ' D
				sBMDef.bD = True
				sBMDef.C1 = 3
				sJugada.Hch = 7
				iFormatoProcedencia = 3007
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				'Modificar Posesion
				iEquipoActivo = EquipoContrario(iEquipoActivo)
				Call DarPosesion(iEquipoActivo)
				TextEquipoPosesion.Focus()
			Case 70 ' F
				sBMDef.bD = True
				sBMDef.C1 = 4
				sJugada.Hch = 7
				iFormatoProcedencia = 3007
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				'Modificar Posesion
				iEquipoActivo = EquipoContrario(iEquipoActivo)
				Call DarPosesion(iEquipoActivo)
				TextEquipoPosesion.Focus()
			Case 71 ' G
				sBMDef.bD = True
				sBMDef.C1 = 5
				sJugada.Hch = 7
				iFormatoProcedencia = 3007
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				'Modificar Posesion
				iEquipoActivo = EquipoContrario(iEquipoActivo)
				Call DarPosesion(iEquipoActivo)
				TextEquipoPosesion.Focus()
			Case 72 ' H
				sBMDef.bD = True
				sBMDef.C1 = 6
				sJugada.Hch = 7
				iFormatoProcedencia = 3007
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				'Modificar Posesion
				iEquipoActivo = EquipoContrario(iEquipoActivo)
				Call DarPosesion(iEquipoActivo)
				TextEquipoPosesion.Focus()
			Case 74 ' J
				sBMDef.bD = True
				sBMDef.C1 = 7
				sJugada.Hch = 7
				iFormatoProcedencia = 3007
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				'Modificar Posesion
				iEquipoActivo = EquipoContrario(iEquipoActivo)
				Call DarPosesion(iEquipoActivo)
				TextEquipoPosesion.Focus()
			Case 75 ' K
				sBMDef.bD = True
				sBMDef.C1 = 8
				sJugada.Hch = 7
				iFormatoProcedencia = 3007
				FrmNCanasta = New FrmDatos2
				FrmNCanasta.ShowDialog()
				FrmNCanasta = Nothing
				'Modificar Posesion
				iEquipoActivo = EquipoContrario(iEquipoActivo)
				Call DarPosesion(iEquipoActivo)
				TextEquipoPosesion.Focus()
				
		End Select
		
	End Sub
	
	'Modifica la posesion hacia el equipo contrario del que esta en posesion
	'con todos los aspectos visuales que ello lleva
	Public Sub BM_RotarEquipos()
		Dim sResp As String
		Dim cPos As System.Drawing.Point
		
		' The local list's position is saved first because it is overwritten during the swap. cPos
		' is then reused for the labels.
		cPos = ListLocal.Location
		
		' Both the reply and vbYes go through CStr the same way, so the test matches exactly when
		' Yes was chosen.
		sResp = CStr(MsgBox(Mensajes(170) & ": " & Mensajes(39), MsgBoxStyle.YesNo, Mensajes(14)))
		If sResp = CStr(vbYes) Then 'Comprobamos que el usuario quiere continuar
			
			ListLocal.Location = ListVisitante.Location
			ListVisitante.Location = cPos
			cPos = LabelLocal.Location
			
			LabelLocal.Location = LabelVisitante.Location
			LabelVisitante.Location = cPos
			
			' Possession is applied again after the lists have moved, using the team already in
			' possession.
			Call DarPosesion(iEquipoPosesion)
			
			' If the local direction is 1, local becomes 0 and visitor 1. Any other value, 0
			' included, gives local 1 and visitor 0. The Direccion array and sEquipos are written
			' together so they stay in step.
			If Direccion(0) = 1 Then ' Actualizar dirección equipo Local
				Direccion(0) = 0
				Direccion(1) = 1
				sEquipos(0).Direccion = 0
				sEquipos(1).Direccion = 1
			Else
				Direccion(1) = 0
				Direccion(0) = 1
				sEquipos(1).Direccion = 0
				sEquipos(0).Direccion = 1
			End If
			
			' Only the local team's direction is saved; the visitor's value is its complement.
			Call GuardarDireccion(sEquipos(0).Direccion)
		End If
		
	End Sub
	
	''' <summary>
	''' Prepares the form for the current match state. It enables the base controls and loads the
	''' initial data, then branches on CodEstadoPartido for dialogs and team placement. After that
	''' it fills the clock and scoreboard by sport and sets the sport-specific buttons.
	''' </summary>
	Public Sub PrepararInicio()
		
		Dim FrmEstado As FrmTipoPartido2
		Dim FrmIniciar As FrmCInicial
		Dim FrmEspec As FrmEspectadores
		' Iniciar los Datos de cabecera con los que venimos de las pantallas
		Dim i As Integer
		
		
		ButtomEnviar.Enabled = True
		MenuFin.Enabled = False
		MnSuspender.Enabled = True
		' The game starts stopped while the general timer is switched on.
		JuegoParado = True
		TimerGeneral.Enabled = True
		
		'En la cabecera se debe haber cargado el estado, el resto viene en ROD
		
		CargarDatosIniciales()
		
		Frame3.Enabled = True
		
		Select Case CodEstadoPartido
			
			Case 0 'Partido en la secretaría antes del comienzo
				
				' Only when TipoNarracion is 0 do the spectator, initial-data and per-team state
				' dialogs open, each preceded by its own format code.
				If TipoNarracion = 0 Then
					FrmEspec = New FrmEspectadores
					FrmEspec.ShowDialog()
					FrmEspec = Nothing
					
					iFormatoProcedencia = 20
					FrmIniciar = New FrmCInicial
					FrmIniciar.ShowDialog()
					FrmIniciar = Nothing
					
					
					' EquipoAModificar is set before each FrmTipoPartido2 opening, so the dialog
					' runs once with 1 and then once with 2.
					EquipoAModificar = 1
					iFormatoProcedencia = 203
					FrmEstado = New FrmTipoPartido2
					FrmEstado.ShowDialog()
					FrmEstado = Nothing
					' Determinar Estados en pantalla
					EquipoAModificar = 2
					iFormatoProcedencia = 203
					FrmEstado = New FrmTipoPartido2
					FrmEstado.ShowDialog()
					FrmEstado = Nothing
					
				End If
				
				Call VisualizarJugadores(ListLocal, 1, 10)
				Call VisualizarJugadores(ListVisitante, 2, 10)
				
				If TipoNarracion = 0 Then 'Se aplica a cualquier acta manual
					iFormatoProcedencia = 194
					' Situar equipos de partido
					FrmCampoTmp = New FrmCampoBaloncesto
					FrmCampoTmp.ShowDialog()
					FrmCampoTmp = Nothing
					' A direction of 33 after the field dialog returns from the whole method here.
					' None of the menu, clock, scoreboard or button setup below runs in that case.
					If sEquipos(0).Direccion = 33 Then Exit Sub
					GuardarDireccion(sEquipos(0).Direccion)
					SituarEquipos(sEquipos(0).Direccion)
				End If
				MenuDetener.Enabled = True
				
			Case 2 'Intermedio
				MenuDetener.Enabled = True
				
				' The saved direction is recovered before SituarEquipos places the teams from it.
				' In part 2 the teams are then rotated.
				RecuperarDireccion()
				SituarEquipos(sEquipos(0).Direccion)
				If Parte = 2 Then Call RotarEquipos(2)
				TParte = 0
				
				Call VisualizarJugadores(ListLocal, 1, 10)
				Call VisualizarJugadores(ListVisitante, 2, 10)
				
				
			Case 8, 9
				MenuDetener.Enabled = True
				RecuperarDireccion()
				SituarEquipos(sEquipos(0).Direccion)
				PeliculaInicioFinPartes(23) ' Pelicula fin de partido
				
				Call VisualizarJugadores(ListLocal, 1, 10)
				Call VisualizarJugadores(ListVisitante, 2, 10)
				
				
			' State 7 enables the end menu and, for sports 3, 4, 103 and 104, swaps which
			' statistics menu is visible. It does not recover the direction.
			Case 7
				MenuFin.Enabled = True
				Select Case DeporteElegido
					Case 3, 4, 103, 104
						MnCargarestFinales.Visible = True
						MnCargarEst.Visible = False
					Case Else
				End Select
				
			Case 1, 3, 4, 5 ' Primera, segunda Parte o Prorroga o descanso, arranca el cronómetro
				
				MenuDetener.Enabled = True
				
				RecuperarDireccion()
				SituarEquipos(sEquipos(0).Direccion)
				
				' For states 1, 3, 4 and 5 the starting time is taken from TParte rather than from
				' TiempoParte.
				TiempoInicial = TParte
				
				Call VisualizarJugadores(ListLocal, 1, 10)
				Call VisualizarJugadores(ListVisitante, 2, 10)
				
			Case 6
				MnPenaltis.Visible = True
				MenuDetener.Enabled = True
				
				RecuperarDireccion()
				SituarEquipos(sEquipos(0).Direccion)
				
				Call VisualizarJugadores(ListLocal, 1, 10)
				Call VisualizarJugadores(ListVisitante, 2, 10)
				
			Case Else
				MenuDetener.Enabled = True
				
				RecuperarDireccion()
				SituarEquipos(sEquipos(0).Direccion)
				
				' In the fallback branch, only sports 3 and 103 reset the starting time to the
				' regulation TiempoParte.
				Select Case DeporteElegido
					Case 3, 103
						TiempoInicial = TiempoParte ' Tiempo Reglamentario
					Case Else
						'Ninguna
				End Select
				
				Call VisualizarJugadores(ListLocal, 1, 10)
				Call VisualizarJugadores(ListVisitante, 2, 10)
				
		End Select
		
		' TDesdeEnvio is reset here, along with the play-menu and delete-button states that
		' follow.
		TDesdeEnvio = 0
		
		MnCrrJugada.Enabled = True
		MnAndJugada.Enabled = False
		MnEdtJugada.Enabled = True
		
		MenuComenzar.Enabled = False
		CmdEliminar.Enabled = True
		MenuDetener.Enabled = True
		
		PonerBarraFin()
		PonerTextosBotones()
		
		
		TxtParte.Text = Trim(CStr(Parte))
		
		TiempoRestante = TiempoInicial - TParte
		bDetenido = False
		
		PonerLabelEstado(CodEstadoPartido)
		
		' Cleared after all the dialogs, so the last code set (such as 194 or 203) does not remain
		' in the shared field.
		iFormatoProcedencia = 0
		
		TiempoRestante = TiempoInicial - TParte
		' Sports 3 and 103 show the remaining time, while 4 and 104 show the elapsed TParte. Both
		' use integer division and Mod: 605 seconds gives 10 and 5, shown as "10:05". The second
		' scoreboard line shows quarter points for 3/103 and nGolesP otherwise.
		Select Case DeporteElegido
			Case 3, 103
				_LabelT_0.Text = String.Format("{0:00}", TiempoRestante \ 60) & ":" & String.Format("{0:00}", TiempoRestante Mod 60)
				LabelMarcadorb(0).Text = Trim(CStr(sEquipos(0).NPuntos)) & " - " & Trim(CStr(sEquipos(1).NPuntos))
				LabelMarcadorb(1).Text = Trim(CStr(sEquipos(0).NPuntosCuarto)) & " - " & Trim(CStr(sEquipos(1).NPuntosCuarto))
			Case 4, 104
				' En Balonmano, en el marcador grande contamos los goles
				_LabelT_0.Text = String.Format("{0:00}", TParte \ 60) & ":" & String.Format("{0:00}", TParte Mod 60)
				LabelMarcadorb(0).Text = Trim(CStr(sEquipos(0).NPuntos)) & " - " & Trim(CStr(sEquipos(1).NPuntos))
				LabelMarcadorb(1).Text = Trim(CStr(sEquipos(0).nGolesP)) & " - " & Trim(CStr(sEquipos(1).nGolesP))
			Case Else
				_LabelT_0.Text = String.Format("{0:00}", TiempoRestante \ 60) & ":" & String.Format("{0:00}", TiempoRestante Mod 60)
				LabelMarcadorb(0).Text = Trim(CStr(sEquipos(0).NPuntos)) & " - " & Trim(CStr(sEquipos(1).NPuntos))
				LabelMarcadorb(1).Text = Trim(CStr(sEquipos(0).nGolesP)) & " - " & Trim(CStr(sEquipos(1).nGolesP))
		End Select
		
		' The player lists are filled again here for every state, including 7, which skipped them
		' in its branch.
		Call VisualizarJugadores(ListLocal, 1, 10)
		Call VisualizarJugadores(ListVisitante, 2, 10)
		
		Call PonerTextosBotones()
		
		Select Case DeporteElegido
			Case 3, 103
				If TipoNarracion = 0 Then
					' With TipoNarracion 0 the loop leaves buttons 5, 6, 8 and 10 enabled. The two
					' lines after it then force 8 on and 6 off, so 5, 8 and 10 end up enabled.
					For i = 0 To 14 ' BUSCAR EL MAXIMO DE BOTONES y poner deshabilitar.
						Select Case i
							Case 5, 6, 8, 10
								CmdBasketB(i).Enabled = True
							Case Else
								CmdBasketB(i).Enabled = False
						End Select
					Next 
					CmdBasketB(8).Enabled = True
					CmdBasketB(6).Enabled = False
				Else
					' In any other narration type every button from 0 to 14 is disabled, and then
					' 8 alone is re-enabled.
					For i = 0 To 14 ' BUSCAR EL MAXIMO DE BOTONES y poner deshabilitar.
						CmdBasketB(i).Enabled = False
					Next 
					CmdBasketB(8).Enabled = True
				End If
			Case 4, 104
				Balonmano13.Enabled = True
				' In a one-line If joined with colons, all three statements depend on the
				' condition. So only state 7 disables Balonmano13 and shows the final statistics
				' menu.
				If CodEstadoPartido = 7 Then Balonmano13.Enabled = False : MenuFin.Enabled = True : MnCargarestFinales.Visible = True
			Case Else
		End Select
		
	End Sub
	
	Private Sub MnCrrEstaEqL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnCrrEstaEqL.Click
		' Sets format 33 and team 1 before opening FrmNJugada modally. EnviarPartido runs only
		' after that dialog closes.
		iFormatoProcedencia = 33
		' Definición anotación.
		EquipoAModificar = 1
		Dim frmAndJ As FrmNJugada
		frmAndJ = New FrmNJugada
		frmAndJ.ShowDialog()
		frmAndJ = Nothing
		
		EnviarPartido()
	End Sub
	
	Private Sub MnCrrEstaEqV_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnCrrEstaEqV.Click
		' Same sequence as the local-team handler, but with EquipoAModificar set to 2.
		iFormatoProcedencia = 33
		'Definición anotación.
		EquipoAModificar = 2
		Dim frmAndJ As FrmNJugada
		frmAndJ = New FrmNJugada
		frmAndJ.ShowDialog()
		frmAndJ = Nothing
		
		EnviarPartido()
		
	End Sub
	
	Private Sub MnChgIdm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnChgIdm.Click
		'ABRIR VENTANA DE CAMBIO DE IDIOMA
		Dim frmF As FrmTipoPartido2
		' Opens FrmTipoPartido2 with format 210. Unlike PrepararInicio, it does not reset the
		' format code afterwards.
		iFormatoProcedencia = 210
		frmF = New FrmTipoPartido2
		frmF.ShowDialog()
		frmF = Nothing
	End Sub
End Class

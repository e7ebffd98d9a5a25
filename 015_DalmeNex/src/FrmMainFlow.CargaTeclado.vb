' Runs the main match-entry form. On load it gathers individually named controls into indexed
' arrays, fills captions from the Mensajes table, and sets timing, foul and squad limits that
' depend on DeporteElegido. The KeyDown handler turns keystrokes into play entries: it sets the
' shared iFormatoProcedencia, prepares the play with RellenarTeclaFuncion, often calls
' ManejarReloj(1) first, and opens FrmDatos2 modally, then redraws score, clock, player lists and
' possession from the shared sEquipos and timing globals. Menu handlers set a procedence code or
' team number before opening the line-up and shirt-number forms, then refresh both player lists.
' Almost all state is module-level globals, so each one must be set before the dialog that runs
' with it is shown.
Partial Friend Class FrmMainFlow
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once when the form loads. It indexes strEquipos at 0 and 1 and Mensajes up to 755, so
    ''' those must already be filled. It leaves the clock, possession and sending flags in their
    ''' start-of-match state before ActivarMenu, ResetAccion, PonerLabelEstado and
    ''' PonerTextosBotones run at the end.
    ''' </summary>
    Private Sub FrmMainFlow_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Loop counter for the two period labels, which only runs 0 to 1.
        Dim icount As Short

        'Centrar el formulario en pantalla
        Me.CenterToScreen()
        'Coloco el formulario al principio
        Me.Top = 0

        'Creo los vectores
        ReDim CmdBasketB(16)
        ' ReDim takes upper bounds, so each array has one slot more than the number given.
        ' LabelMarcadorb therefore holds indices 0 to 2, and only 0 and 1 are filled below.
        ReDim LabelMarcadorb(2)
        ReDim Label3b(3)
        ReDim Label4b(2)


        'Paso los elementos a los vectores
        'botón del ciclo basket
        CmdBasketB(0) = _CmdBasket_0
        ' Filling the arrays lets the rest of the form reach the sixteen buttons and the score and
        ' clock labels by index instead of by control name.
        CmdBasketB(1) = _CmdBasket_1
        CmdBasketB(2) = _CmdBasket_2
        CmdBasketB(3) = _CmdBasket_3
        CmdBasketB(4) = _CmdBasket_4
        CmdBasketB(5) = _CmdBasket_5
        CmdBasketB(6) = _CmdBasket_6
        CmdBasketB(7) = _CmdBasket_7
        CmdBasketB(8) = _CmdBasket_8
        CmdBasketB(9) = _CmdBasket_9
        CmdBasketB(10) = _CmdBasket_10
        CmdBasketB(11) = _CmdBasket_11
        CmdBasketB(12) = _CmdBasket_12
        CmdBasketB(13) = _CmdBasket_13
        CmdBasketB(14) = _CmdBasket_14
        CmdBasketB(15) = _CmdBasket_15

        'Etiquetas del marcador
        LabelMarcadorb(0) = _LabelMarcador_0
        ' Index 0 shows the match score and index 1 the score of the current period. The key
        ' handler writes both from sEquipos for codes 3/103.
        LabelMarcadorb(1) = _LabelMarcador_1

        'Etiquetas del reloj
        Label3b(0) = _Label3_0
        Label3b(1) = _Label3_1
        Label3b(2) = _Label3_2
        ' Label4b(0) and Label4b(1) get their period names further down, and that text depends on
        ' the sport code.
        Label4b(0) = _Label4_0
        Label4b(1) = _Label4_1

        'Inicializo las variables globales

        bActivate = False
        ' Sending flags start cleared, and the sEnvios counters and times are emptied so the
        ' sending statistics for this session start from nothing.
        bTransmitir = False
        bTransmitiendo = False
        sEnvios.HoraUltimo = ""
        sEnvios.HoraUltimoMal = ""
        sEnvios.NEnviosMal = 0
        sEnvios.NEnviosOK = 0

        'Cargo los mensajes del formulario
        Me.Text = Mensajes(171)
        ' Every caption is looked up in Mensajes by a fixed index, so reordering that table
        ' changes the texts shown here.
        MenuAlineacion.Text = Mensajes(274)
        MenuCDDorsal.Text = Mensajes(109)
        MenuComenzar.Text = Mensajes(160)
        MenuConfiguracion.Text = Mensajes(169)
        MenuDetener.Text = Mensajes(161)
        MenuFuncion.Text = Mensajes(159)
        MenuOperacion.Text = Mensajes(273)
        MenuRotar.Text = Mensajes(170)
        MnAnadirJugador.Text = Mensajes(96)
        MnAndJugada.Text = Mensajes(167)
        MnChgNombre.Text = Mensajes(275)
        MnChgEstado.Text = Mensajes(319)
        MnCnfPrm.Text = Mensajes(277)
        MnCnfMqn.Text = Mensajes(278)
        MnCrrJugada.Text = Mensajes(168)
        MnEdtJugada.Text = Mensajes(166)
        MnEliminar.Text = Mensajes(110)
        MnEspec.Text = Mensajes(284)
        MnEspeciales.Text = Mensajes(315)
        MnIncidencias.Text = Mensajes(288)
        ' The incidents entry gets a caption but is both disabled and hidden.
        MnIncidencias.Enabled = False
        MnIncidencias.Visible = False

        MnSitio.Enabled = True
        MnSitio.Text = Mensajes(356)

        MnCargarEst.Text = Mensajes(325)
        ' Both statistics-loading entries are hidden at load.
        MnCargarestFinales.Visible = False
        MnCargarEst.Visible = False

        'menu tweet
        MnTweet.Text = Mensajes(755)

        ' Codes 3 and 103 share a branch, as do 4 and 104. Any other code, including 2 and 102,
        ' blanks and hides both foul buttons and hides MnCrrEsta.
        Select Case DeporteElegido
            Case 3, 103
                _CmdFaltas_0.Text = Mensajes(321)
                _CmdFaltas_1.Text = Mensajes(321)
                MnCrrEsta.Enabled = True
                MnCrrEstaEqL.Enabled = True
                MnCrrEstaEqV.Enabled = True
                MnCrrEsta.Text = Mensajes(588)
                MnCrrEstaEqL.Text = strEquipos(0).Nombre
                MnCrrEstaEqV.Text = strEquipos(1).Nombre

                MnPlantillaEqL.Text = strEquipos(0).Nombre
                MnPlantillaEqV.Text = strEquipos(1).Nombre

                MnCambiaJgEqL.Text = strEquipos(0).Nombre
                MnCambiaJgEqv.Text = strEquipos(1).Nombre
            ' Unlike 3/103, this branch enables only the two team submenus of MnCrrEsta and not
            ' MnCrrEsta itself, and the foul buttons get caption 295 instead of 321.
            Case 4, 104
                _CmdFaltas_0.Text = Mensajes(295)
                _CmdFaltas_1.Text = Mensajes(295)
                MnCrrEstaEqL.Enabled = True
                MnCrrEstaEqV.Enabled = True
                MnCrrEsta.Text = Mensajes(588)
                MnCrrEstaEqL.Text = strEquipos(0).Nombre
                MnCrrEstaEqV.Text = strEquipos(1).Nombre

                MnPlantillaEqL.Text = strEquipos(0).Nombre
                MnPlantillaEqV.Text = strEquipos(1).Nombre

                MnCambiaJgEqL.Text = strEquipos(0).Nombre
                MnCambiaJgEqv.Text = strEquipos(1).Nombre
            Case Else
                _CmdFaltas_0.Text = ""
                _CmdFaltas_1.Text = ""
                _CmdFaltas_0.Visible = False
                _CmdFaltas_1.Visible = False
                MnCrrEsta.Visible = False
        End Select

        MnCbArbitros.Text = Mensajes(290)

        MnCbArbitros.Visible = False

        MnPartes.Text = Mensajes(361)


        ' The MnPrtDfr caption depends on whether the match is being transmitted online.
        If bTransmisionOnLine = True Then
            MnPrtDfr.Text = Mensajes(279)
        Else
            MnPrtDfr.Text = Mensajes(280)
        End If

        MnSuspender.Text = Mensajes(285)
        MnSetMarcador.Text = Mensajes(317)
        Frame1.Text = Mensajes(155)
        Frame2.Text = Mensajes(121)
        Label1.Text = Mensajes(157)
        Label2.Text = Mensajes(158)

        MnPenaltis.Text = Mensajes(296)


        ' Codes 3/103 name the periods with Mensajes(118) and (119). All other codes use 292 and
        ' 293 and hide the second score label, which the key handler only refreshes for 3/103.
        Select Case DeporteElegido
            Case 3, 103
                'Nombre de los cuartos
                For icount = 0 To 1
                    Label4b(icount).Text = Mensajes(118 + icount)
                Next icount
            Case Else
                For icount = 0 To 1
                    Label4b(icount).Text = Mensajes(292 + icount)
                    LabelMarcadorb(1).Visible = False
                Next icount
        End Select

        Label10.Text = Mensajes(301)
        Label10.Visible = False
        CmdEliminar.Text = Mensajes(151)
        FrameEquipoPosesion.Text = Mensajes(153)
        ButtomEnviar.Text = Mensajes(283)
        MenuFin.Text = Mensajes(8)
        LabelEstado.Text = Mensajes(112)
        MnChgIdm.Text = Mensajes(602)

        ' .................................................. Direccion inicial
        Direccion(0) = 1
        ' Direccion starts with entry 0 at 1 and entry 1 at 0. These are the same 0/1 values that
        ' F5 and F6 test on sEquipos(0).Direccion.
        Direccion(1) = 0

        ' .................................................. posesion inicial
        iEquipoPosesion = 1
        ' Possession starts with team 1, and Frame3 is disabled at load.
        Frame3.Enabled = False

        ' .................................................. Equipos... y el de la jugada
        LabelLocal.Text = strEquipos(0).Nombre
        ' Team index 0 is the local team and 1 the visitor. This matches team numbers 1 and 2 used
        ' with EquipoAModificar and VisualizarJugadores further down.
        LabelVisitante.Text = strEquipos(1).Nombre

        MnAnadirJugadorLoc.Text = strEquipos(0).Nombre
        MnAnadirJugadorVis.Text = strEquipos(1).Nombre


        MnChgNombreLoc.Text = strEquipos(0).Nombre
        MnChgNombreVis.Text = strEquipos(1).Nombre


        MnEliminarLoc.Text = strEquipos(0).Nombre
        MnEliminarVis.Text = strEquipos(1).Nombre

        MenuCDEquipoLocal.Text = strEquipos(0).Nombre
        MenuCDEquipoVisitante.Text = strEquipos(1).Nombre

        'Menú de la equipación
        MnEquipacion.Text = Mensajes(326)
        MnEquipacionEL.Text = strEquipos(0).Nombre
        MnEquipacionEV.Text = strEquipos(1).Nombre
        '------------

        ' .................................................. flags y variables iniciales
        PartidoComenzado = False
        ' The match starts as not begun, with the clock not running and no extra time.
        bTimeRunning = False
        bProrroga = False

        ' Times are in seconds. Codes 3/103 get 10*60 = 600 per part, 300 of extra time and a
        ' team-foul limit of 5. Every other code gets 1800 and 600 with a limit of 0, and
        ' MnTipoPartido is disabled.
        Select Case DeporteElegido
            Case 3, 103
                TiempoParte = 10 * 60
                NumeroMaximoFaltas = 5
                TiempoProrroga = 5 * 60
            Case 4, 104
                MnTipoPartido.Enabled = False
                TiempoParte = 30 * 60
                NumeroMaximoFaltas = 0
                TiempoProrroga = 10 * 60
            Case Else
                MnTipoPartido.Enabled = False
                TiempoParte = 30 * 60
                NumeroMaximoFaltas = 0
                TiempoProrroga = 10 * 60
        End Select


        ' 'desabilitar los botones del menú de operación
        ActivarMenu()

        ' .................................................. Inicializaciones de la jugada...
        ResetAccion()

        ' 'informar del estado del partido
        PonerLabelEstado(CodEstadoPartido)


        ' 'Poner los botones de Basket
        PonerTextosBotones()

        ' Inicializo las variables globales
        bTransmitiendo = False

        ' Codes 3/103 and 2/102 get 5 players per team, 4/104 gets 7, and any other code gets 0.
        ' Codes 2/102 get a count here even though they fall to the default branch in the selects
        ' above.
        Select Case DeporteElegido
            Case 3, 103
                NumeroJugadoresPorEquipo = 5
            Case 4, 104
                NumeroJugadoresPorEquipo = 7
            Case 2, 102
                NumeroJugadoresPorEquipo = 5
            Case Else
                NumeroJugadoresPorEquipo = 0
        End Select


    End Sub

    ''' <summary>
    ''' Maps keys to match actions. Narration type 1 honours only the three clock keys and redraws
    ''' nothing. Otherwise keys are filtered by match state and sport, the chosen dialog runs
    ''' modally, and then possession, score, clock and player lists are redrawn for every key,
    ''' mapped or not.
    ''' </summary>
    Sub FrmMainFlow_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim formulario As Form
        ' KeyCode is the Keys value without modifiers, for example F1 = 112 and A = 65.
        Dim KeyAscii As Short = eventArgs.KeyCode
        ' KeyData carries modifier flags above the low 16 bits (Shift &H10000, Control &H20000,
        ' Alt &H40000). Dividing by &H10000 gives 0 with no modifier held and a non-zero value for
        ' Shift, Control, Alt or any mix of them.
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If TipoNarracion = 1 Then

            ' Any modifier lowers the code by 32 before matching, so Shift+F1 (112) becomes 80 and
            ' matches none of the three cases.
            If Shift <> 0 Then
                KeyAscii = KeyAscii - 32
            End If

            Select Case KeyAscii
                ' F1 (112) calls ManejarReloj(1) and F4 (115) calls ManejarReloj(2).
                Case 112
                    ManejarReloj(1)

                Case 115
                    ManejarReloj(2)

                ' F9 (120) opens FrmTiempos2 modally. ActualizarTiemposJuego runs only after it
                ' closes, so it works on whatever the dialog left in the shared timing data.
                Case 120

                    formulario = New FrmTiempos2

                    formulario.ShowDialog()

                    ' A form shown with ShowDialog is only hidden when closed, so it is disposed
                    ' here explicitly.
                    formulario.Dispose()
                    formulario = Nothing

                    ActualizarTiemposJuego()

            End Select

        Else

            ' The same 32 offset applies here, so a modified key can land on another mapping.
            ' Shift+S gives 83 - 32 = 51, which is Keys.D3, so it opens play 3.
            If Shift <> 0 Then
                KeyAscii = KeyAscii - 32
            End If

            ' 'Opciones para todos los deportes
            '  'y para cualquier estado del partido excepto 2, y 6 a 9
            If (Not CodEstadoPartido = 2 And CodEstadoPartido < 6) Or CodEstadoPartido > 9 Then

                ' Only codes 3/103 have a key table here and 4/104 delegate their keys. Any other
                ' code handles no key but still reaches the redraw below.
                Select Case DeporteElegido

                    Case 3, 103

                        Select Case KeyAscii
                            Case 112
                                ManejarReloj(1)

                            Case 115
                                ManejarReloj(2)

                            ' DarPosesion gets 1 or 2 according to the local team's Direccion.
                            ' With sEquipos(0).Direccion = 1, F5 passes 1 and F6 passes 2. With
                            ' Direccion 0, F5 passes 2 and F6 passes 1.
                            Case 116    'Dar la posesión al local
                                If sEquipos(0).Direccion = 1 Then
                                    DarPosesion(1)

                                Else
                                    DarPosesion(2)

                                End If

                            Case 117    'Dar la posesión al visitante
                                If sEquipos(0).Direccion = 0 Then
                                    DarPosesion(1)

                                Else
                                    DarPosesion(2)

                                End If


                            ' F9 behaves as in the narration branch: it edits times in FrmTiempos2
                            ' and then refreshes them.
                            Case 120

                                formulario = New FrmTiempos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                ActualizarTiemposJuego()

                            ' F12 (123) switches possession through the module routine without
                            ' opening any dialog.
                            Case 123   'cambiar posesión

                                Mdl_Baloncesto.CambiarPosesion()


                            Case Keys.Space   '32 = space (tiro libre)
                                KeyAscii = 0


                            ' Keys 7, 8, 9, 0, [ and ] follow one pattern. Each uses procedence
                            ' 201, calls ManejarReloj(1), calls RellenarTeclaFuncion with 7 to 12
                            ' (0 maps to 10), runs FrmDatos2 modally, returns focus and refreshes
                            ' times.
                            Case Keys.D7  ' 55=Jugada 7

                                ' The procedence is written before the dialog is created, so the
                                ' shared value is in place while FrmDatos2 runs.
                                iFormatoProcedencia = 201

                                ManejarReloj(1)

                                ' The play is prepared for function 7 before the dialog opens.
                                ' Each key below passes its own function number in the same way.
                                RellenarTeclaFuncion(7)
                                KeyAscii = 0

                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                ' Focus returns to the possession box so the next key press
                                ' reaches the form again.
                                TextEquipoPosesion.Focus()


                                ActualizarTiemposJuego()


                            Case Keys.D8    '56=Tecla 8

                                Mdl_Globales.iFormatoProcedencia = 201

                                ManejarReloj(1)

                                RellenarTeclaFuncion(8)
                                KeyAscii = 0

                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()

                                Mdl_Baloncesto.ActualizarTiemposJuego()

                            Case Keys.D9    '57 tecla 9

                                Mdl_Globales.iFormatoProcedencia = 201

                                ManejarReloj(1)

                                RellenarTeclaFuncion(9)
                                KeyAscii = 0

                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()

                                ActualizarTiemposJuego()

                            Case Keys.D0    '48 = 0 

                                Mdl_Globales.iFormatoProcedencia = 201

                                ManejarReloj(1)

                                RellenarTeclaFuncion(10)
                                KeyAscii = 0

                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()

                                ActualizarTiemposJuego()


                            Case Keys.OemOpenBrackets    '219=< jugada 11

                                Mdl_Globales.iFormatoProcedencia = 201

                                ManejarReloj(1)


                                RellenarTeclaFuncion(11)
                                KeyAscii = 0

                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()

                                ActualizarTiemposJuego()


                            Case Keys.OemCloseBrackets    '221= > jugada 12

                                Mdl_Globales.iFormatoProcedencia = 201

                                ManejarReloj(1)


                                RellenarTeclaFuncion(12)
                                KeyAscii = 0

                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()

                                ActualizarTiemposJuego()


                            ' Keys 1 to 6 use procedence 205 with functions 1 to 6. Unlike keys 7
                            ' to 0, they neither call ManejarReloj nor refresh times afterwards.
                            Case Keys.D1    '49 = 1 jugada 

                                Mdl_Globales.iFormatoProcedencia = 205


                                RellenarTeclaFuncion(1)
                                KeyAscii = 0

                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()

                            Case Keys.D2    ' 50 = 2 jugada

                                Mdl_Globales.iFormatoProcedencia = 205

                                RellenarTeclaFuncion(2)
                                KeyAscii = 0

                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()

                            Case Keys.D3    ' 51 = tecla 3

                                Mdl_Globales.iFormatoProcedencia = 205

                                RellenarTeclaFuncion(3)
                                KeyAscii = 0


                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()


                            Case Keys.D4    '52 = 4 jugada triple

                                Mdl_Globales.iFormatoProcedencia = 205

                                RellenarTeclaFuncion(4)
                                KeyAscii = 0

                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()

                            Case Keys.D5    '53 = 5


                                Mdl_Globales.iFormatoProcedencia = 205

                                RellenarTeclaFuncion(5)
                                KeyAscii = 0

                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()

                            Case Keys.D6    '54 =6

                                Mdl_Globales.iFormatoProcedencia = 205

                                RellenarTeclaFuncion(6)
                                KeyAscii = 0

                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()


                            ' A uses procedence 205 with function 21 and leaves the clock alone.
                            Case Keys.A

                                Mdl_Globales.iFormatoProcedencia = 205

                                RellenarTeclaFuncion(21)
                                KeyAscii = 0

                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()

                            ' C is the only key with procedence 7. It calls ManejarReloj(1), uses
                            ' function 29 and refreshes times.
                            Case Keys.C

                                Mdl_Globales.iFormatoProcedencia = 7

                                ManejarReloj(1)

                                RellenarTeclaFuncion(29)
                                KeyAscii = 0

                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()

                                Mdl_Baloncesto.ActualizarTiemposJuego()


                            ' F uses procedence 203 with function 27 and refreshes times. Q below
                            ' uses the same procedence with function 23.
                            Case Keys.F    '70=falta

                                Mdl_Globales.iFormatoProcedencia = 203

                                ManejarReloj(1)


                                RellenarTeclaFuncion(27)
                                KeyAscii = 0

                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()


                                ActualizarTiemposJuego()

                            Case Keys.I    '73=Falta

                                Mdl_Globales.iFormatoProcedencia = 202

                                ManejarReloj(1)

                                RellenarTeclaFuncion(28)
                                KeyAscii = 0

                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()


                            Case Keys.O    ' 79 = o

                                Mdl_Globales.iFormatoProcedencia = 207

                                ManejarReloj(1)

                                RellenarTeclaFuncion(30)

                                KeyAscii = 0

                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()

                            Case Keys.Q   '81=q

                                Mdl_Globales.iFormatoProcedencia = 203

                                ManejarReloj(1)

                                RellenarTeclaFuncion(23)
                                KeyAscii = 0

                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()


                                Mdl_Baloncesto.ActualizarTiemposJuego()


                            ' R and T use procedence 208 with functions 25 and 26, and neither
                            ' touches the clock.
                            Case Keys.R  '82=r  (tiro libre

                                Mdl_Globales.iFormatoProcedencia = 208

                                RellenarTeclaFuncion(25)
                                KeyAscii = 0


                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()


                            ' S uses procedence 205 with function 22, without clock calls.
                            Case Keys.S    '83=s (salto)

                                Mdl_Globales.iFormatoProcedencia = 205

                                RellenarTeclaFuncion(22)
                                KeyAscii = 0


                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()

                            Case Keys.T    '84= t (tecnica)

                                Mdl_Globales.iFormatoProcedencia = 208

                                RellenarTeclaFuncion(26)
                                KeyAscii = 0

                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()


                            ' W uses procedence 201 like keys 7 to 0, but with function 31 and no
                            ' clock or time calls.
                            Case Keys.W


                                Mdl_Globales.iFormatoProcedencia = 201

                                RellenarTeclaFuncion(31)
                                KeyAscii = 0

                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()


                            ' X (function 32) and Z (function 24) use procedence 205 without clock
                            ' calls.
                            Case Keys.X

                                Mdl_Globales.iFormatoProcedencia = 205

                                RellenarTeclaFuncion(32)

                                KeyAscii = 0

                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()

                            Case Keys.Z

                                Mdl_Globales.iFormatoProcedencia = 205


                                RellenarTeclaFuncion(24)
                                KeyAscii = 0

                                formulario = New FrmDatos2

                                formulario.ShowDialog()

                                formulario.Dispose()
                                formulario = Nothing

                                TextEquipoPosesion.Focus()

                        End Select

                    Case 4, 104

                        ' Codes 4/104 send every key to BM_Kydown, after the modifier offset has
                        ' already been applied.
                        BM_Kydown(KeyAscii)
                        'Ninguna letra se escribe en el text posesión
                        KeyAscii = 0

                End Select

            End If

            ' This redraw runs after the state filter whether or not it let the key through, so
            ' even an ignored key refreshes possession, score, clock and lists.
            Mdl_Baloncesto.DarPosesion(iEquipoActivo)

            Select Case DeporteElegido
                Case 3, 103
                    ' The score is built as local points, " - ", visitor points, for example 45
                    ' and 38 become "45 - 38". The second label shows the current-period points in
                    ' the same way.
                    LabelMarcadorb(0).Text = Trim(CStr(sEquipos(0).NPuntos)) & " - " & Trim(CStr(sEquipos(1).NPuntos))
                    LabelMarcadorb(1).Text = Trim(CStr(sEquipos(0).NPuntosCuarto)) & " - " & Trim(CStr(sEquipos(1).NPuntosCuarto))

                    ' These codes count down. TiempoInicial 600 and TParte 135 give 465, and 465 \
                    ' 60 = 7 and 465 Mod 60 = 45, shown as "07:45".
                    TiempoRestante = TiempoInicial - TParte
                    _LabelT_0.Text = String.Format("{0:00}", TiempoRestante \ 60) & ":" & String.Format("{0:00}", TiempoRestante Mod 60)
                    ' Pending event 10 opens a second FrmDatos2 after the first has closed. That
                    ' dialog is for the opposing team of the side stored in sJugada2.iEqSel.
                    Select Case iEventoPendiente
                        Case 10 'Castigo de personal
                            ' Transmitir el tiro libre OJO
                            iEquipoActivo = EquipoContrario(sJugada2.iEqSel)

                            ' Actualizar los datos sobre la jugada
                            iFormatoProcedencia = 201
                            ' ResetAccion runs first and Hch is set afterwards, so the play holds
                            ' 1 when FrmDatos2 opens, whatever ResetAccion leaves.
                            ResetAccion()
                            sJugada.Hch = 1

                            formulario = New FrmDatos2

                            formulario.ShowDialog()

                            formulario.Dispose()
                            formulario = Nothing

                            TextEquipoPosesion.Focus()


                            ' Score and clock are redrawn again after the second dialog, using the
                            ' same formulas as above.
                            LabelMarcadorb(0).Text = Trim(CStr(sEquipos(0).NPuntos)) & " - " & Trim(CStr(sEquipos(1).NPuntos))
                            LabelMarcadorb(1).Text = Trim(CStr(sEquipos(0).NPuntosCuarto)) & " - " & Trim(CStr(sEquipos(1).NPuntosCuarto))

                            TiempoRestante = TiempoInicial - TParte
                            _LabelT_0.Text = String.Format("{0:00}", TiempoRestante \ 60) & ":" & String.Format("{0:00}", TiempoRestante Mod 60)


                    End Select

                Case 4, 104

                    ' Codes 4/104 show TParte itself, counting up, so 135 seconds shows as
                    ' "02:15".
                    LabelMarcadorb(0).Text = Trim(CStr(sEquipos(0).NPuntos)) & " - " & Trim(CStr(sEquipos(1).NPuntos))
                    LabelMarcadorb(0).Text = Trim(CStr(sEquipos(0).NPuntos)) & " - " & Trim(CStr(sEquipos(1).NPuntos))

                    _LabelT_0.Text = String.Format("{0:00}", TParte \ 60) & ":" & String.Format("{0:00}", TParte Mod 60)

                Case Else
                    ' Other codes only refresh the match score. The clock uses TiempoRestante as
                    ' it stands, without recomputing it from TParte.
                    LabelMarcadorb(0).Text = Trim(CStr(sEquipos(0).NPuntos)) & " - " & Trim(CStr(sEquipos(1).NPuntos))

                    _LabelT_0.Text = String.Format("{0:00}", TiempoRestante \ 60) & ":" & String.Format("{0:00}", TiempoRestante Mod 60)


            End Select

            ' Team 1 goes to the local list and team 2 to the visitor list. Possession is then set
            ' again, after the lists are rebuilt.
            VisualizarJugadores(ListLocal, 1, 10)
            VisualizarJugadores(ListVisitante, 2, 10)

            DarPosesion(iEquipoActivo)

            ' Focus goes back to the possession box so that keys keep reaching this handler.
            TextEquipoPosesion.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Once the match state is above 1, procedence 21 is set, which FrmCInicial treats as lining up
    ''' a match already in play. Otherwise procedence 404 is used. In both cases the form runs
    ''' modally and both player lists are redrawn afterwards.
    ''' </summary>
    Sub MenuAlineacion_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuAlineacion.Click

        Dim ogen As Form

        ' Formulario intermedio para sacar otros formularios
        'También sirve para alinear el partido si se ha comenzado ya

        If CodEstadoPartido > 1 Then

            ' SEGUNDO PLANO DEL CÓDIGO SI YA EMPEZÓ EL PARTIDO

            ' Para este tipo de alineación la variable iformatoprocedencia=21
            'Es decir; estamos en un partido y queremos hacer alineaciones
            'Cuando se llame al formulario de CInicial, esta variable será igual a 21
            Mdl_Globales.iFormatoProcedencia = 21

            ogen = New FrmCInicial

            ogen.ShowDialog()

            ogen = Nothing

            ' alineación jugadores
            VisualizarJugadores(ListLocal, 1, 10)

            VisualizarJugadores(ListVisitante, 2, 10)

        Else

            ' PRIMER PLANO SI NO SE EMPEZÓ EL PARTIDO

            'Llega a la alineación siempre y cuando no se haya comenzado
            'el partido

            ' Paso la procedencia
            Mdl_Globales.iFormatoProcedencia = 404

            ogen = New FrmCInicial

            ogen.ShowDialog()

            ogen = Nothing

            ' alineación jugadores
            VisualizarJugadores(ListLocal, 1, 10)

            VisualizarJugadores(ListVisitante, 2, 10)

        End If

    End Sub


    ''' <summary>
    ''' Sets the local team (1) as EquipoAModificar and procedence 110 before FrmCambiarDorsal2
    ''' opens, then redraws both lists so the new shirt numbers show.
    ''' </summary>
    Sub MenuCDEquipoLocal_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuCDEquipoLocal.Click
        ' Formulario intermedio para sacar otros formularios
        ' Atención en el cambio de dorsal de un equipo extra no sacar el texto dorsal
        'porque no sirve para nada y nos hara superarnos los 2 digitos
        ' de visualización indicados

        iFormatoProcedencia = 110


        EquipoAModificar = 1

        Dim ogen As Form
        ogen = New FrmCambiarDorsal2

        ogen.ShowDialog()

        ogen = Nothing

        ' alineación jugadores
        VisualizarJugadores(ListLocal, 1, 10)

        VisualizarJugadores(ListVisitante, 2, 10)

    End Sub

    ''' <summary>
    ''' Same as the local handler but with EquipoAModificar = 2, so the visitor's shirt numbers are
    ''' edited.
    ''' </summary>
    Sub MenuCDEquipoVisitante_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuCDEquipoVisitante.Click
        ' Formulario intermedio para sacar otros formularios
        ' Atención en el cambio de dorsal de un equipo extra no sacar el texto dorsal
        'porque no sirve para nada y nos hara superarnos los 2 digitos
        ' de visualización indicados

        iFormatoProcedencia = 110

        EquipoAModificar = 2

        Dim ogen As Form

        ogen = New FrmCambiarDorsal2

        ogen.ShowDialog()

        ogen = Nothing

        ' alineación jugadores
        VisualizarJugadores(ListLocal, 1, 10)

        VisualizarJugadores(ListVisitante, 2, 10)

    End Sub


    ''' <summary>
    ''' Starting the match is left entirely to PrepararInicio.
    ''' </summary>
    Sub MenuComenzar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuComenzar.Click
        'Subrutina que permite comenzar el partido
        PrepararInicio()
    End Sub

    ''' <summary>
    ''' Toggles between stopped and running using bDetenido. Resuming copies iEquipoActivo into
    ''' PosesionActiva and restores the caption. Stopping calls ManejarReloj(1), refreshes times,
    ''' enables MenuFin and shows Mensajes(182). After either branch the match is sent and a copy
    ''' saved.
    ''' </summary>
    Sub MenuDetener_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuDetener.Click
        'Subrutina que detiene el tiempo del partido También se puede hacer
        'con un picHead que esta abajo a la izquierda

        If bDetenido = True Then
            PosesionActiva = iEquipoActivo
            MenuDetener.Text = Mensajes(161)
            bDetenido = False

            ActualizarTiemposJuego()

            ' Only when resuming from state 8 is the state saved in CodigoPartidoCuandoSuspension
            ' put back, followed by PeliculaInicioFinPartes(23).
            If CodEstadoPartido = 8 Then
                CodEstadoPartido = CodigoPartidoCuandoSuspension
                PeliculaInicioFinPartes(23)
            End If

        Else
            ManejarReloj(1)
            ActualizarTiemposJuego()
            MenuFin.Enabled = True
            MenuDetener.Text = Mensajes(182)
            bDetenido = True

        End If

        ' Sending and saving the copy happen on both stop and resume, so every toggle leaves the
        ' match sent and saved.
        EnviarPartido()

        SalvarCopiaPartido()


        ' The database save runs only when bEntornoPruebas is 0, so any other value skips it.
        If bEntornoPruebas = 0 Then

            SalvaPartidoEnLaBase()

        End If

    End Sub

End Class

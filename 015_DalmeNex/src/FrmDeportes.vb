''' <summary>
''' Runs the live scoring screen for one match. It loads per-sport timing and texts, shows both
''' rosters and scoreboards, and moves the match through numeric state codes as the operator starts
''' and ends parts, closes the match or opens a penalty shootout. Almost all of this state lives in
''' shared globals such as CodEstadoPartido, Parte, TParte, JuegoParado, sEquipos and
''' iFormatoProcedencia, so the modal dialogs opened from here see the same values. Load runs first,
''' the first Activated does the one-time setup, and Timer1 advances the clock only while
''' JuegoParado is False. Nearly every change ends with EnviarPartido followed by
''' ActuliarLabelsEnvios.
''' </summary>
Public Class FrmDeportes
    
    ' Variables para el control de las rutinas
    Dim bActivatesDeportes As Boolean

    ''' <summary>
    ''' End stops the whole process at once, so FormClosing handlers and Finally blocks elsewhere
    ''' never run.
    ''' </summary>
    Private Sub MnSalir_Click(sender As System.Object, e As System.EventArgs) Handles MnSalir.Click
        End
    End Sub

    ''' <summary>
    ''' Activated fires each time the form regains focus, including after every modal dialog opened
    ''' from here closes. The body is guarded by bActivatesDeportes, which Load clears, so this
    ''' setup runs only on the first activation.
    ''' </summary>
    Private Sub FrmDeportes_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        If bActivatesDeportes = False Then
            ' Timer1 starts ticking here, but its Tick adds time only while JuegoParado is False,
            ' and this handler sets JuegoParado to True further down.
            Timer1.Enabled = True
            bActivatesDeportes = True

            ' TipoEnvioDatos
            iFormatoProcedencia = 0
            ' Each first activation starts in online mode; MnPrtDfr_Click later toggles this flag
            ' together with LabelOnline and the menu text.
            bTransmisionOnLine = True
            LabelOnline.Text = Mensajes(300) ' Partido online

            ' Si estamos enviado a SITE pedimos el directorio ... y cargamos los datos

            If TipoEnvio = TIPO_COPIA Then
                ' With TIPO_COPIA as the send type, the directory dialog opens before the initial
                ' data are loaded below.
                Dim FrmSel As New FrmSelDir2
                FrmSel.ShowDialog()
                FrmSel = Nothing
            End If

            ' Poner nombres a los jugadores
            VisualizarJugadores(LstLocal, 1, 10)
            VisualizarJugadores(LstVisitante, 2, 10)

            ' Runs after the rosters are first drawn and before the scoreboards below read their
            ' values from sEquipos.
            CargarDatosInicialesOtrDep()


            GB4.Text = MensajesDeportes(14) ' Resultado parcial

            ' Cambiar labels
            LabelEstado.Text = GetTextoEstado(CodEstadoPartido)

            ' Visibiliar menús menores o no
            If CodEstadoPartido <> 6 Then
                ' At this point MnLPenaltis is shown only in state 6, but the 73/173 branch and
                ' the default branch below set it visible again whatever the state.
                MnLPenaltis.Visible = False
            Else
                MnLPenaltis.Visible = True
                MnFin.Enabled = True
            End If

            LabelParte.Text = MensajesDeportes(11) ' Resultado parcial

            ' Estado de los minimarcadores
            Select Case DeporteElegido
                ' This branch shows only the match score, hides the partial microscore and shows
                ' the goal button.
                Case 17, 117
                    UDparte.Text = Trim(Parte)

                    ' Setting an up-down Value from code raises its ValueChanged event when the
                    ' number differs. These lines therefore also run UDML_ValueChanged and
                    ' UDMV_ValueChanged, which write the same number back into NPuntos and call
                    ' EnviarPartido.
                    UDML.Value = sEquipos(0).NPuntos ' Goles local
                    UDMV.Value = sEquipos(1).NPuntos ' Goles visitante
                    GB_MS.Visible = False ' Ocultar microscore
                    BtnGol.Visible = True
                    GB_MP.Text = ""
                    GB_MS.Text = ""


                    ' TParte counts seconds, and integer division with Mod splits it into minutes
                    ' and seconds. For example, 125 shows as 02:05, and 3725 shows as 62:05
                    ' because minutes are never folded into hours.
                    Label1.Text = String.Format("{0:00}", (TParte \ 60)) + ":" + String.Format("{0:00}", (TParte Mod 60))

                    ' Cambiamos el texto de información

                    LabelHelp.Visible = True
                    LabelHelp.Text = MensajesDeportes(108) ' (Ctrl[1-5] Para equipos. [F12] Pantalla global [F1][F2] Time_On[F9] Partido online)

                ' For this group UDML/UDMV hold the match totals and UDPL/UDPV hold the current
                ' quarter score. Through UDPL_ValueChanged, changes to the quarter score go to
                ' NPuntosCuarto and SalvarSet rather than to nGolesP.
                Case 5, 105, 18, 118
                    UDML.Value = sEquipos(0).NPuntos
                    UDMV.Value = sEquipos(1).NPuntos
                    UDPL.Value = sEquipos(0).NPuntosCuarto
                    UDPV.Value = sEquipos(1).NPuntosCuarto
                    LabelParte.Text = MensajesDeportes(12) ' Resultado parcial

                    UDparte.Text = Trim(Parte)
                    ' Label1 is hidden for this group, but the time is still written into it after
                    ' the Select.
                    Label1.Visible = False

                    ' Cambiamos el texto de información

                    LabelHelp.Visible = False


                ' Same layout as the default branch except for the help text. The microscore rule
                ' below is also identical.
                Case 6, 106 ' Fútbol
                    UDparte.Text = Trim(Parte)

                    UDML.Value = sEquipos(0).NPuntos ' Goles local
                    UDMV.Value = sEquipos(1).NPuntos ' Goles visitante
                    GB_MP.Text = ""
                    GB_MS.Text = ""

                    ' Cambiamos el texto de información

                    LabelHelp.Visible = True
                    LabelHelp.Text = MensajesDeportes(107)     ' (Ctrl[1-5] Para equipos. [Ins] Dorsal. [F12] Pantalla global [F1][F2] Time_On [F3][F4] Time_ON [F9] Partido online
                    ' Poner a la vista o no los microscore
                    If CodEstadoPartido = 6 Then
                        GB_MS.Visible = True
                        UDPL.Value = sEquipos(0).nGolesP ' Goles parcial local
                        UDPV.Value = sEquipos(1).nGolesP ' Goles parcial visitante
                    Else
                        If (CodEstadoPartido = 7 And (sEquipos(0).nGolesP <> 0 Or sEquipos(1).nGolesP <> 0)) Or CodEstadoPartido = 6 Then
                            GB_MS.Visible = True
                            UDPL.Value = sEquipos(0).nGolesP ' Goles parcial local
                            UDPV.Value = sEquipos(1).nGolesP ' Goles parcial visitante
                        Else
                            GB_MS.Visible = False
                        End If
                    End If
                
                ' Follows the default layout but hides the goal button and always shows
                ' MnLPenaltis.
                Case 73, 173
                    UDparte.Text = Trim(Parte)

                    UDML.Value = sEquipos(0).NPuntos ' Goles local
                    UDMV.Value = sEquipos(1).NPuntos ' Goles visitante
                    GB_MP.Text = ""
                    GB_MS.Text = ""

                    ' Cambiamos el texto de información

                    LabelHelp.Visible = True
                    LabelHelp.Text = MensajesDeportes(108)     ' (Ctrl[1-5] Para equipos. [F12] Pantalla global [F1][F2] Time_On[F9] Partido online)

                    ' Poner a la vista o no los microscore
                    If CodEstadoPartido = 6 Then
                        GB_MS.Visible = True
                        UDPL.Value = sEquipos(0).nGolesP ' Goles parcial local
                        UDPV.Value = sEquipos(1).nGolesP ' Goles parcial visitante
                    Else
                        If (CodEstadoPartido = 7 And (sEquipos(0).nGolesP <> 0 Or sEquipos(1).nGolesP <> 0)) Or CodEstadoPartido = 6 Then
                            GB_MS.Visible = True
                            UDPL.Value = sEquipos(0).nGolesP ' Goles parcial local
                            UDPV.Value = sEquipos(1).nGolesP ' Goles parcial visitante
                        Else
                            GB_MS.Visible = False
                        End If
                    End If
                    ' No sale gol
                    BtnGol.Visible = False
                    MnLPenaltis.Visible = True
                    

                ' Default for every sport not listed above: match score, conditional microscore,
                ' and both the goal button and the shootout menu shown.
                Case Else
                    UDparte.Text = Trim(Parte)

                    UDML.Value = sEquipos(0).NPuntos ' Goles local
                    UDMV.Value = sEquipos(1).NPuntos ' Goles visitante
                    GB_MP.Text = ""
                    GB_MS.Text = ""

                    ' Cambiamos el texto de información

                    LabelHelp.Visible = True
                    LabelHelp.Text = MensajesDeportes(108)     ' (Ctrl[1-5] Para equipos. [F12] Pantalla global [F1][F2] Time_On[F9] Partido online)

                    ' Poner a la vista o no los microscore
                    If CodEstadoPartido = 6 Then
                        GB_MS.Visible = True
                        UDPL.Value = sEquipos(0).nGolesP ' Goles parcial local
                        UDPV.Value = sEquipos(1).nGolesP ' Goles parcial visitante
                    Else
                        If (CodEstadoPartido = 7 And (sEquipos(0).nGolesP <> 0 Or sEquipos(1).nGolesP <> 0)) Or CodEstadoPartido = 6 Then
                            GB_MS.Visible = True
                            UDPL.Value = sEquipos(0).nGolesP ' Goles parcial local
                            UDPV.Value = sEquipos(1).nGolesP ' Goles parcial visitante
                        Else
                            GB_MS.Visible = False
                        End If
                    End If
                    BtnGol.Visible = True
                    MnLPenaltis.Visible = True
            End Select
            ' Zona parciales
            UDparte.Enabled = False
            ' The part number and the partial-result box start disabled; MnInicioParte_Click
            ' enables GB4 once a part actually begins.
            GB4.Enabled = False

            ' Cambiar estado del menú
            PonerMenuSegunDeporteEstado()

            ' Poner los nombres de los equipos
            GB4_LabelLocal.Text = sEquipos(0).Equipo
            GB4_LabelVisitante.Text = sEquipos(1).Equipo

            ' Un mandato para que no esté corriendo el reloj
            JuegoParado = True

            ' A match still in state 0 makes the operator pick starters first, with the same 22
            ' code MnTitulares_Click uses. Both lists are then redrawn with the chosen players.
            If CodEstadoPartido = 0 Then    ' Jugada inicial
                iFormatoProcedencia = 22
                Dim FrmCI As New FrmCInicial
                FrmCI.ShowDialog()
                FrmCI = Nothing

                VisualizarJugadores(LstLocal, 1, 10)
                VisualizarJugadores(LstVisitante, 2, 10)
            End If
            ' Recomputed after the Select so every sport ends with the current part time,
            ' including those whose branch never touched Label1.
            Label1.Text = String.Format("{0:00}", (TParte \ 60)) + ":" + String.Format("{0:00}", (TParte Mod 60))

            ' Shows the send counters from sEnvios straight away, before any send from this form.
            ActuliarLabelsEnvios()

        End If
    End Sub

    ''' <summary>
    ''' Function-key shortcuts for match control. The quarter group listed first gets none of them
    ''' here.
    ''' </summary>
    Private Sub FrmDeportes_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim iCodKey As Int16
        Dim iCodCaps As Int16

        iCodKey = CShort(e.KeyCode)
        ' KeyData carries the modifier flags above the 16-bit key code, so dividing by 65536
        ' leaves only the Shift, Control and Alt bits. Any held modifier makes iCodCaps nonzero.
        iCodCaps = CShort(e.KeyData \ 65536)

        ' With any modifier held, the code drops by 32. Shift+F1 (112), for example, becomes 80
        ' and matches none of the cases below.
        If iCodCaps <> 0 Then iCodKey = iCodKey - 32
        Select Case DeporteElegido
            Case 5, 18, 105, 118
                ' Los tratamos en LabelSets
            Case Else

                ' Comparison binds tighter than Not, and And binds tighter than Or, so this reads
                ' ((state <> 2) And (state < 6)) Or (state > 9). Shortcuts work in states 0, 1, 3,
                ' 4, 5 and above 9, and are ignored in state 2 and in 6 through 9.
                If Not CodEstadoPartido = 2 And CodEstadoPartido < 6 Or CodEstadoPartido > 9 Then
                    
                    Select Case iCodKey
                        Case 112 ' F1
                            ' F1 and F4 call OtrDepManejarReloj with 1 and 2, the same arguments
                            ' used by the end-of-part and start-of-part menus.
                            OtrDepManejarReloj(1)
                        Case 115 ' F4
                            OtrDepManejarReloj(2)
                        Case 120 ' F9
                            ' Unlike MnChgEstado_Click, this opens FrmTiempos2 without setting
                            ' iFormatoProcedencia, so the dialog sees whatever value was set last.
                            Dim FrmTP As New FrmTiempos2
                            FrmTP.ShowDialog()
                            FrmTP = Nothing
                        Case 121 ' F10
                            
                        Case 117 ' F6 ' Hacemos falta (local)
                            ' F6 and F7 prepare the same entries as BtnComentario and BtnGol: code
                            ' 1001 with Hch 11 for local, and 1002 with Hch 111 for visitor.
                            ' Unlike those buttons, no EnviarPartido call follows here.
                            iFormatoProcedencia = 1001
                            ResetAccion()
                            sJugada.Hch = 11
                            Dim FrmAP As New FrmTexto
                            FrmAP.ShowDialog()
                            FrmAP = Nothing
                        Case 118 'F7 ' Hacemos falta (visitante)
                            iFormatoProcedencia = 1002
                            ResetAccion()
                            sJugada.Hch = 111
                            Dim FrmAP As New FrmTexto
                            FrmAP.ShowDialog()
                            FrmAP = Nothing

                        Case 32 ' Espacio
                            iCodKey = 0
                        Case 113 'F2
                            
                        Case 114 'F3
                           
                        Case 116 ' F5
                           
                        Case 119 ' F8
                            
                    End Select

                    ' Both lists are redrawn after any key in the allowed states, even keys that
                    ' did nothing.
                    VisualizarJugadores(LstLocal, 1, 10)
                    VisualizarJugadores(LstVisitante, 2, 10)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Load runs before the first Activated, so the texts, per-sport times and the cleared flag set
    ''' here are ready when that one-time setup runs.
    ''' </summary>
    Private Sub FrmDeportes_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.CenterToParent()
        'cargant els text de la pantalla
        bActivatesDeportes = False
        CargarTextosDeportes(Idioma) ' Realmente no sirven porque está por debajo (en Mensajes)
        MnFuncion.Text = MensajesDeportes(1)

        ' Menú volcado
        MnSalir.Text = MensajesDeportes(2)
        MnCambios.Text = MensajesDeportes(6)
        MnAnadirJugador.Text = MensajesDeportes(3)
        MnCambiarDorsal.Text = MensajesDeportes(4)
        MnTitulares.Text = MensajesDeportes(5)

        ' Menu items take the team names from strEquipos, while the partial-result labels set in
        ' Activated read sEquipos(i).Equipo.
        MnCDEL.Text = strEquipos(0).Nombre
        MnCDEV.Text = strEquipos(1).Nombre

        MnAJEL.Text = strEquipos(0).Nombre
        MnAJEV.Text = strEquipos(1).Nombre


        MnEspeciales.Text = MensajesDeportes(7)
        MnEliminar.Text = MensajesDeportes(8)
        MnEliEL.Text = strEquipos(0).Nombre
        MnEliEV.Text = strEquipos(1).Nombre
        MnFin.Text = MensajesDeportes(9)
        MnConfiguracion.Text = MensajesDeportes(10)
        MnFinParte.Text = MensajesDeportes(13)
        MnInicioParte.Text = MensajesDeportes(58)

        GB1.Text = strEquipos(0).Nombre ' "Equipo local"
        GB2.Text = strEquipos(1).Nombre ' "Equipo Visitante"
        ' The window title combines the sport name with both trimmed team names.
        Me.Text = sDeporteElegido + ": " + Trim(strEquipos(0).Nombre) + " - " + Trim(strEquipos(1).Nombre)
        Gb3.Text = ""
        BtnComentario.Text = MensajesDeportes(66)   ' Comentario
        BtnGol.Text = MensajesDeportes(67)   ' Comentario
        ' Starts hidden; the first Activated shows it for every sport except the 73/173 group and
        ' the quarter group.
        BtnGol.Visible = False
        MnLPenaltis.Text = MensajesDeportes(71)
        BtnLocal.Text = MensajesDeportes(83) ' Mensaje - Inmunis - Lesionados
        BtnVisitante.Text = MensajesDeportes(83) ' Mensaje - Inmunis - Lesionados

        ' MenucConfig anterior
        MnCnfPrm.Text = Mensajes(277)   ' Parámetros de configuración
        MnCnfMqn.Text = Mensajes(278)   ' Seleccionar mmáquinas
        MnSitio.Enabled = True
        MnSitio.Text = Mensajes(356)
        MnPartes.Text = Mensajes(361)
        ' This reads bTransmisionOnLine before the first Activated forces it to True, so the menu
        ' text follows the value the flag held when the form opened.
        If bTransmisionOnLine = True Then
            MnPrtDfr.Text = Mensajes(279)
        Else
            MnPrtDfr.Text = Mensajes(280)
        End If

        ' Eliminar y especilales
        MnElimnar.Text = MensajesDeportes(84)
        MnEspeciales.Text = MensajesDeportes(100)
        MnChgEstado.Text = MensajesDeportes(101)

        ' Botón enviar menú parcial
        CmdEnviar.Text = MensajesDeportes(102)

        ' Label para visualizar los ultimos mensajes
        Frame4.Text = MensajesDeportes(109) ' "Resultado envios:"

        ' Per-sport timing. TiempoProrroga 300 is commented as five minutes, so these values are
        ' in seconds; 2400 in the 6/106 branch is 40 minutes per part. A sport not listed here
        ' keeps the TiempoParte, TiempoProrroga, NumeroPartes and OtrDepPortero values it already
        ' had.
        Select Case DeporteElegido
            Case 5, 18, 105, 118
                ' This group uses ten parts and a part time of zero, and it also renames the
                ' microscore boxes and the part menus below.
                TiempoParte = 0         ' Los tiempos de juego serán los tiempos de descanso
                TiempoProrroga = 300   ' Lo ponemos a cinco minutos
                NumeroPartes = 10       ' Diez cuartos
                OtrDepPortero = False

                LabelParte.Text = MensajesDeportes(12)
                ' Nombre microscore
                GB_MS.Text = MensajesDeportes(103)
                ' Nombre minimarcar puntos
                GB_MP.Text = MensajesDeportes(104)
                ' Nombre final cuarto
                MnFinParte.Text = MensajesDeportes(105)
                ' Nombre inicio cuarto
                MnInicioParte.Text = MensajesDeportes(106)
            Case 6, 106
                TiempoParte = 2400   'Ponemos con incremento (no se verá el tiempo)
                TiempoProrroga = 600
                NumeroPartes = 2
                OtrDepPortero = False

                LabelParte.Text = MensajesDeportes(11)
            Case 7, 107
                TiempoParte = 2100   'Ponemos con incremento (no se verá el tiempo)
                TiempoProrroga = 300
                NumeroPartes = 2
                OtrDepPortero = True

                LabelParte.Text = MensajesDeportes(11)
            Case 8, 108
                TiempoParte = 1500   ' Con incremento
                TiempoProrroga = 300
                NumeroPartes = 2
                OtrDepPortero = True

                LabelParte.Text = MensajesDeportes(11)
            Case 17, 117
                TiempoParte = 480
                TiempoProrroga = 180
                NumeroPartes = 4
                OtrDepPortero = True

                LabelParte.Text = MensajesDeportes(11)
            Case 2, 102
                TiempoParte = 1200
                TiempoProrroga = 300
                NumeroPartes = 2
                OtrDepPortero = True
            Case 73, 173
                TiempoParte = 720
                TiempoProrroga = 180
                NumeroPartes = 3
                OtrDepPortero = True
        End Select

        Frame4.Visible = True ' Ponemos visible el minimarcador
        ' Keeps the clock stopped until MnInicioParte_Click starts a part, so starters are set
        ' before any time runs.
        JuegoParado = True    ' Importante que primero empiece con titulares

    End Sub

    ' Edicion de Jugadores
    Private Sub MnAJEL_Click(sender As System.Object, e As System.EventArgs) Handles MnAJEL.Click
        ' MnAJEL and MnAJEV differ only in EquipoAModificar (1 local, 2 visitor). Both pass 160
        ' through iFormatoProcedencia before FrmJugador2 opens.
        iFormatoProcedencia = 160
        EquipoAModificar = 1   ' Local
        Dim FrmJug As New FrmJugador2
        FrmJug.ShowDialog()
        FrmJug = Nothing

        ' Both lists are redrawn once the modal dialog returns, so any roster change made there
        ' shows here.
        VisualizarJugadores(LstLocal, 1, 10)
        VisualizarJugadores(LstVisitante, 2, 10)
    End Sub

    Private Sub MnAJEV_Click(sender As System.Object, e As System.EventArgs) Handles MnAJEV.Click
        iFormatoProcedencia = 160
        EquipoAModificar = 2   ' Visitante
        Dim FrmJug As New FrmJugador2
        FrmJug.ShowDialog()
        FrmJug = Nothing

        VisualizarJugadores(LstLocal, 1, 10)
        VisualizarJugadores(LstVisitante, 2, 10)
    End Sub

    ' Cambiar codigos
    Private Sub MnCDEL_Click(sender As System.Object, e As System.EventArgs) Handles MnCDEL.Click
        ' FrmCambiarDorsal2 serves dorsal changes (110), player removal (120) and the
        ' BtnLocal/BtnVisitante buttons (3019). The iFormatoProcedencia value set beforehand is
        ' the only thing that tells these uses apart.
        iFormatoProcedencia = 110
        EquipoAModificar = 1   ' LOCAL

        Dim FrmJug As New FrmCambiarDorsal2
        FrmJug.ShowDialog()
        FrmJug = Nothing

        VisualizarJugadores(LstLocal, 1, 10)
        VisualizarJugadores(LstVisitante, 2, 10)
    End Sub

    Private Sub MnCDEV_Click(sender As System.Object, e As System.EventArgs) Handles MnCDEV.Click
        iFormatoProcedencia = 110
        EquipoAModificar = 2   ' VISITANTE 

        Dim FrmJug As New FrmCambiarDorsal2
        FrmJug.ShowDialog()
        FrmJug = Nothing

        VisualizarJugadores(LstLocal, 1, 10)
        VisualizarJugadores(LstVisitante, 2, 10)
    End Sub
    ' Rotar
    Private Sub MnRotar_Click(sender As System.Object, e As System.EventArgs) Handles MnEspeciales.Click

    End Sub

    ' Eliminar jugadores
    Private Sub MnEliEL_Click(sender As System.Object, e As System.EventArgs) Handles MnEliEL.Click
        ' The same dialog as the dorsal change, opened with 120 instead of 110 and
        ' EquipoAModificar choosing the side.
        iFormatoProcedencia = 120
        EquipoAModificar = 1   ' LOCAL

        Dim FrmJug As New FrmCambiarDorsal2
        FrmJug.ShowDialog()
        FrmJug = Nothing

        VisualizarJugadores(LstLocal, 1, 10)
        VisualizarJugadores(LstVisitante, 2, 10)
    End Sub

    Private Sub MnEliEV_Click(sender As System.Object, e As System.EventArgs) Handles MnEliEV.Click
        iFormatoProcedencia = 120
        EquipoAModificar = 2   ' VISITANTE

        Dim FrmJug As New FrmCambiarDorsal2
        FrmJug.ShowDialog()
        FrmJug = Nothing

        VisualizarJugadores(LstLocal, 1, 10)
        VisualizarJugadores(LstVisitante, 2, 10)
    End Sub

    ''' <summary>
    ''' Adds the wall-clock seconds since the previous tick instead of counting ticks, so a late or
    ''' skipped tick still adds the real elapsed time.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        Dim LSegundos As Long

        If JuegoParado = False Then

            NSgActual = GetSegundosDia()

            ' Seconds-of-day restart at midnight. With NSgInicioJugada 86395 and NSgActual 3,
            ' adding 86400 gives 86403, a step of 8 seconds.
            If NSgActual < NSgInicioJugada Then
                LSegundos = NSgActual + 86400 'Saltaba el reloj
            Else
                LSegundos = NSgActual
            End If
            Try
                ' The ceiling TiempoOtrosDeportes comes from GetTiempoParte in
                ' MnInicioParte_Click. Once TParte reaches it the displayed time stops growing,
                ' though JuegoParado stays False.
                TParte = TParte + (LSegundos - NSgInicioJugada)
                If TParte > TiempoOtrosDeportes Then
                    TParte = TiempoOtrosDeportes
                End If
            Catch ex As Exception
                ' Any exception from the addition or the comparison resets the part time to zero.
                TParte = 0
            End Try

            ' Storing this tick's second as the new start means the next tick adds only the new
            ' interval. Without it, each tick would add the whole span since the clock started.
            NSgInicioJugada = NSgActual

            Label1.Text = String.Format("{0:00}", (TParte \ 60)) + ":" + String.Format("{0:00}", (TParte Mod 60))
        End If

        If TipoEnvio = TIPO_REMOTO Then
        End If
    End Sub

    ''' <summary>
    ''' Sets menu visibility, enabling and captions from the sport group and CodEstadoPartido. It is
    ''' called on first activation and after FrmTiempos2 in MnChgEstado_Click, where the state may
    ''' have changed.
    ''' </summary>
    Public Sub PonerMenuSegunDeporteEstado()

        Select Case DeporteElegido
            Case 5, 18, 105, 118
                Select Case CodEstadoPartido
                    Case 0
                        ' Every state of the quarter group hides MnFinParte here; only
                        ' MnInicioParte_Click makes it visible again.
                        MnFinParte.Visible = False      ' Nomas tiene final de cuart
                        MnFin.Enabled = False
                        MnInicioParte.Text = MensajesDeportes(60)
                    Case 7
                        MnFinParte.Visible = False      ' Nomas tiene final de cuart
                        MnFin.Enabled = False
                        MnFin.Text = MensajesDeportes(61)
                        MnInicioParte.Text = MensajesDeportes(59)
                        MnInicioParte.Enabled = False
                    Case Else
                        MnFinParte.Visible = False      ' Nomas tiene final de cuart
                        MnFin.Enabled = False
                        MnInicioParte.Text = MensajesDeportes(59)
                        MnInicioParte.Enabled = True
                End Select

            ' Other sports: state 0 hides the end-of-part item; states 2, 6 and any other state
            ' show it with MnFin enabled; state 7 disables starting and finishing.
            Case Else
                Select Case CodEstadoPartido
                    Case 0
                        MnFinParte.Visible = False
                        MnFin.Enabled = False
                        MnInicioParte.Text = MensajesDeportes(58)
                    Case 2
                        MnFinParte.Visible = True
                        MnFin.Enabled = True
                        MnFin.Text = MensajesDeportes(61)
                        MnInicioParte.Text = MensajesDeportes(58)
                    Case 7
                        MnFinParte.Visible = False
                        MnFin.Enabled = False
                        MnFin.Text = MensajesDeportes(61)
                        MnInicioParte.Text = MensajesDeportes(59)
                        MnInicioParte.Enabled = False
                    ' State 6 also shows and enables the microscore, so shootout goals can be
                    ' entered through UDPL/UDPV into nGolesP.
                    Case 6
                        MnInicioParte.Enabled = True
                        MnFinParte.Visible = True
                        MnFin.Enabled = True
                        MnInicioParte.Text = MensajesDeportes(63) ' (Inicio de partido)
                        MnFinParte.Text = MensajesDeportes(62) ' (Final de parte)
                        MnFin.Text = MensajesDeportes(61) ' (Final de parte)
                        GB_MS.Visible = True
                        GB_MS.Enabled = True
                    Case Else
                        MnInicioParte.Enabled = True
                        MnFinParte.Visible = True
                        MnFin.Enabled = True
                        MnInicioParte.Text = MensajesDeportes(63) ' (Inicio de partido)
                        MnFinParte.Text = MensajesDeportes(62) ' (Final de parte)
                        MnFin.Text = MensajesDeportes(61) ' (Final de parte)
                End Select
            End Select

        ' Cambiamos el estado del etiqueta
        LabelEstado.Text = GetTextoEstado(CodEstadoPartido)


    End Sub

    Private Sub MnTitulares_Click(sender As System.Object, e As System.EventArgs) Handles MnTitulares.Click
        ' Uses the same 22 code as the starter dialog that the first activation opens for a match
        ' in state 0.
        iFormatoProcedencia = 22

        Dim FrmCI As New FrmCInicial
        FrmCI.ShowDialog()
        FrmCI = Nothing

        VisualizarJugadores(LstLocal, 1, 10)
        VisualizarJugadores(LstVisitante, 2, 10)
    End Sub

    Private Sub MnInicioParte_Click(sender As System.Object, e As System.EventArgs) Handles MnInicioParte.Click
        ' Made visible first so a later PonerMenuSegunDeporteEstado call can hide it again for the
        ' quarter group.
        MnFinParte.Visible = True 'Para asegurarnos que se suprimirá si necesario en otro punto del programa
        Select Case DeporteElegido
            Case 5, 18, 105, 118
                Select Case CodEstadoPartido
                    ' Starting from state 0 sets Parte 1, resets the part time and moves straight
                    ' to state 1.
                    Case 0      ' Empezamos el partido
                        Parte = 1
                        TParte = 0
                        CodEstadoPartido = 1
                        OtrDepManejarReloj(2)
                        JuegoParado = False
                        GB4.Enabled = True
                        UDparte.Text = Trim(Parte)

                        PeliculaInicioFinPartes(1)   ' Inicio cuarto
                    ' States 1 and 2 advance Parte and zero both quarter scores. Setting UDPL and
                    ' UDPV to 0 raises their ValueChanged when the value changes, which calls
                    ' SalvarSet for the new Parte with 0-0. TParte is not reset on this path.
                    Case 1, 2 ' 1.Empezar cuarto, 2 Segunda parte cuarto
                        Parte = Parte + 1
                        sEquipos(0).NPuntosCuarto = 0      ' Ponemos a cero cuando empieza
                        sEquipos(1).NPuntosCuarto = 0

                        UDPL.Value = 0      ' Ponemos a cero el Microscore
                        UDPV.Value = 0

                        UDparte.Text = Trim(Parte)
                        OtrDepManejarReloj(2)
                        JuegoParado = False
                        GB4.Enabled = True
                        GB_MS.Enabled = True
                End Select

                ' These menu states apply whatever the inner state was, even when no inner case
                ' matched.
                MnFinParte.Enabled = True
                MnFin.Enabled = False
                MnInicioParte.Enabled = False

            Case Else
                Select Case CodEstadoPartido

                    ' From state 0 with Parte 0, Parte becomes 1 and TParte 0. The new state and
                    ' time ceiling then come from GetCodigoEstado(1) and GetTiempoParte(1).
                    Case 0, 2 ' Inicio de parte
                        Parte = Parte + 1
                        TParte = 0
                        UDparte.Text = Trim(Parte)
                        MnFinParte.Enabled = True
                        MnFin.Enabled = False
                        MnInicioParte.Enabled = False

                        CodEstadoPartido = GetCodigoEstado(Parte)
                        ' This is the ceiling that Timer1_Tick clamps TParte to.
                        TiempoOtrosDeportes = GetTiempoParte(Parte)

                        OtrDepManejarReloj(2)
                        JuegoParado = False
                        GB4.Enabled = True
                        PeliculaInicioFinPartes(1)   ' Inicio cuarto
                    ' State 9 advances Parte and recomputes the state, but keeps TParte and the
                    ' previous time ceiling.
                    Case 9
                        Parte = Parte + 1
                        UDparte.Text = Trim(Parte)

                        MnFinParte.Enabled = True
                        MnFin.Enabled = False
                        MnInicioParte.Enabled = False
                        CodEstadoPartido = GetCodigoEstado(Parte)
                        OtrDepManejarReloj(2)
                        JuegoParado = False
                        GB4.Enabled = True
                    ' In state 6 the clock stays stopped and only MnFin is enabled, since the
                    ' shootout is untimed here.
                    Case 6 ' Desempate
                        UDparte.Text = Trim(Parte)
                        MnFin.Enabled = True
                        JuegoParado = True
                        GB4.Enabled = True
                    Case 7 'Fin de partido
                        UDparte.Text = Trim(Parte)
                    ' In state 8 Parte is unchanged; the state is recomputed by
                    ' GetCodigoFromParteDeporte and the clock resumes.
                    Case 8 'tiempo espera
                        UDparte.Text = Trim(Parte)
                        MnFinParte.Enabled = True
                        MnFin.Enabled = False
                        MnInicioParte.Enabled = False
                        CodEstadoPartido = GetCodigoFromParteDeporte()
                        OtrDepManejarReloj(2)
                        JuegoParado = False
                        GB4.Enabled = True

                    ' Any other state resumes the current part without changing Parte or TParte.
                    Case Else ' Partido en estado parte
                        UDparte.Text = Trim(Parte)
                        MnFinParte.Enabled = True
                        MnFin.Enabled = False
                        MnInicioParte.Enabled = False
                        OtrDepManejarReloj(2)
                        JuegoParado = False
                        GB4.Enabled = True
                End Select


        End Select
        LabelEstado.Text = GetTextoEstado(CodEstadoPartido)
        Label1.Text = String.Format("{0:00}", (TParte \ 60)) + ":" + String.Format("{0:00}", (TParte Mod 60))

        ' Every start is sent at once, and the send counters are refreshed afterwards.
        EnviarPartido()
        ActuliarLabelsEnvios()
    End Sub

    ''' <summary>
    ''' Each path stops the clock with OtrDepManejarReloj(1) and sets a new state. After the Select,
    ''' the state label is refreshed and the match is sent.
    ''' </summary>
    Private Sub MnFinParte_Click(sender As System.Object, e As System.EventArgs) Handles MnFinParte.Click
        JuegoParado = True ' Al final de parte nunca sigue

        Select Case DeporteElegido
            Case 5, 18, 105, 118
                Select Case Parte
                    Case 0  ' Empezar Cuarto
                        OtrDepManejarReloj(1)
                        CodEstadoPartido = 0
                        GuardarEstado()
                    Case Else ' Acabar cuarto
                        OtrDepManejarReloj(1)
                        CodEstadoPartido = 1

                        ' Stores the closing quarter score with code 7, while the up-down handlers
                        ' store the same Parte with code 1.
                        SalvarSet(Parte, sEquipos(0).NPuntosCuarto, sEquipos(1).NPuntosCuarto, 7)    ' Guardamos en las variables la puntuación

                        ' Ponemos las mismas variables que cuando son según RRDatos
                        If sEquipos(0).NPuntosCuarto > sEquipos(1).NPuntosCuarto Then
                            ' The quarter winner earns one point in NPuntos. A tie goes to the
                            ' visitor, because only a strictly higher local score counts: 25-20
                            ' adds 1 to local, and 20-20 adds 1 to visitor.
                            sEquipos(0).NPuntos = sEquipos(0).NPuntos + 1
                            ' Assigning the up-down raises ValueChanged, which writes the same
                            ' NPuntos back and sends the match.
                            UDML.Value = sEquipos(0).NPuntos ' Goles local
                        Else
                            sEquipos(1).NPuntos = sEquipos(1).NPuntos + 1
                            UDMV.Value = sEquipos(1).NPuntos ' Goles visitante
                        End If

                        GuardarEstado()
                        ' Disabled so the closed quarter's points can't be changed;
                        ' MnInicioParte_Click enables it again for the next quarter.
                        GB_MS.Enabled = False     ' Ya no puede tocar los puntos
                        GuardarEstado()

                        ' Cambiamos el Menu
                        MnInicioParte.Text = MensajesDeportes(106)
                        MnInicioParte.Enabled = True
                        MnFinParte.Enabled = False
                        MnFin.Enabled = True

                        PeliculaInicioFinPartes(2)   ' Final cuarto
                End Select

            Case 17, 117
                ' Parts 1 to 3 end in state 2, after which MnInicioParte starts the next part.
                ' From part 4 on, the operator chooses between ending the match and a tiebreak.
                Select Case Parte
                    Case 0 'Inicio Primera parte
                        OtrDepManejarReloj(1)
                        CodEstadoPartido = 0
                    Case 1, 2, 3
                        OtrDepManejarReloj(1)

                        CodEstadoPartido = 2
                        GuardarEstado()

                        ' Cambiamos el Menu
                        MnInicioParte.Enabled = True
                        MnFinParte.Enabled = False
                        MnFin.Enabled = False
                        PeliculaInicioFinPartes(2)
                    Case Else ' Final de partido o desempate
                        Dim Rst As MsgBoxResult
                        OtrDepManejarReloj(1)

                        ' Yes sets state 7 and plays the closing film. No returns to state 2,
                        ' keeps MnInicioParte open for an extra part and enables MnLPenaltis.
                        Rst = MsgBox(MensajesDeportes(65), MsgBoxStyle.YesNo, Mensajes(14))  'Ordenar envio
                        If Rst = MsgBoxResult.Yes Then
                            CodEstadoPartido = 7    'Fin de partido
                            MnInicioParte.Enabled = False
                            MnFinParte.Enabled = False
                            GuardarEstado()
                            MnFin.Enabled = True
                            ' Cambiamos el Menu
                            PeliculaInicioFinPartes(3)   ' Final
                        Else ' Desempate
                            CodEstadoPartido = 2
                            GuardarEstado()
                            MnInicioParte.Enabled = True
                            MnFinParte.Enabled = False
                            MnFin.Enabled = True
                            MnLPenaltis.Visible = True
                            MnLPenaltis.Enabled = True
                            PeliculaInicioFinPartes(2)
                        End If

                End Select
            Case 73, 173
                ' Parts 1 and 2 end in state 2. Part 3 asks whether the match is over, and on No
                ' it keeps MnFin enabled.
                Select Case Parte
                    Case 0 'Inicio Primera parte
                        OtrDepManejarReloj(1)
                        CodEstadoPartido = 0
                    Case 1, 2
                        OtrDepManejarReloj(1)
                        CodEstadoPartido = 2
                        GuardarEstado()
                        ' Cambiamos el Menu
                        MnInicioParte.Enabled = True
                        MnFinParte.Enabled = False
                        MnFin.Enabled = False
                        PeliculaInicioFinPartes(2)
                    Case 3 ' Final de partido o desempate
                        Dim Rst As MsgBoxResult
                        OtrDepManejarReloj(1)

                        Rst = MsgBox(MensajesDeportes(65), MsgBoxStyle.YesNo, Mensajes(14))  'Ordenar envio
                        If Rst = MsgBoxResult.Yes Then
                            CodEstadoPartido = 7    'Fin de partido
                            MnInicioParte.Enabled = False
                            MnFinParte.Enabled = False
                            GuardarEstado()
                            MnFin.Enabled = True
                            ' Cambiamos el Menu
                            PeliculaInicioFinPartes(3)   ' Final
                        Else ' Desempate
                            CodEstadoPartido = 2
                            GuardarEstado()
                            MnInicioParte.Enabled = True
                            MnFinParte.Enabled = False
                            MnFin.Enabled = True
                            MnLPenaltis.Visible = True
                            MnLPenaltis.Enabled = True
                            PeliculaInicioFinPartes(2)
                        End If
                    ' Parts beyond 3 ask the same question but save once after either answer; on
                    ' No, MnFin stays disabled.
                    Case Else
                        OtrDepManejarReloj(1)
                        Dim Rst As MsgBoxResult

                        Rst = MsgBox(MensajesDeportes(65), MsgBoxStyle.YesNo, Mensajes(14))  'Ordenar envio
                        If Rst = MsgBoxResult.Yes Then
                            CodEstadoPartido = 7    'Fin de partido
                            MnInicioParte.Enabled = False
                            MnFinParte.Enabled = False
                            MnFin.Enabled = True
                            ' Cambiamos el Menu
                            PeliculaInicioFinPartes(3)   ' Final
                        Else ' Desempate
                            CodEstadoPartido = 2
                            MnInicioParte.Enabled = True
                            MnFinParte.Enabled = False
                            MnFin.Enabled = False
                            MnLPenaltis.Visible = True
                            MnLPenaltis.Enabled = True
                            PeliculaInicioFinPartes(2)
                        End If
                        GuardarEstado()
                End Select
            Case Else
                ' In the default group the first part ends in state 2, and every later part asks
                ' the end-or-tiebreak question.
                Select Case Parte
                    Case 0  ' Inicio Primera parte
                        OtrDepManejarReloj(1)
                        CodEstadoPartido = 0
                    Case 1
                        OtrDepManejarReloj(1)
                        CodEstadoPartido = 2
                        MnInicioParte.Enabled = True
                        MnFinParte.Enabled = False
                        MnFin.Enabled = False
                        GuardarEstado()
                        PeliculaInicioFinPartes(2)
                    Case Else ' Final de partido o desempate
                        Dim Rst As MsgBoxResult
                        OtrDepManejarReloj(1)

                        Rst = MsgBox(MensajesDeportes(65), MsgBoxStyle.YesNo, Mensajes(14))  'Ordenar envio
                        If Rst = MsgBoxResult.Yes Then
                            CodEstadoPartido = 7    'Fin de partido
                            MnInicioParte.Enabled = False
                            MnFinParte.Enabled = False
                            MnFin.Enabled = True
                            ' Cambiamos el Menu
                            PeliculaInicioFinPartes(3)   ' Final
                        Else ' Desempate
                            CodEstadoPartido = 2
                            MnInicioParte.Enabled = True
                            MnFinParte.Enabled = False
                            MnFin.Enabled = False
                            MnLPenaltis.Visible = True
                            MnLPenaltis.Enabled = True
                            PeliculaInicioFinPartes(2)
                        End If
                        GuardarEstado()
                End Select
            End Select
        
        LabelEstado.Text = GetTextoEstado(CodEstadoPartido)

        EnviarPartido()
        ActuliarLabelsEnvios()
    End Sub

    ''' <summary>
    ''' Closes the match from any state. The clock stops; the quarter group also stores its current
    ''' quarter score with code 7 and plays its closing film. Every sport lands in state 7 with all
    ''' three menus disabled.
    ''' </summary>
    Private Sub MnFin_Click(sender As System.Object, e As System.EventArgs) Handles MnFin.Click

        JuegoParado = True
        Select Case DeporteElegido
            Case 5, 18, 105, 118
                OtrDepManejarReloj(1)
                SalvarSet(Parte, sEquipos(0).NPuntosCuarto, sEquipos(1).NPuntosCuarto, 7)    ' Guardamos en las variables la puntuación
                PeliculaInicioFinPartes(3)

            Case Else
                OtrDepManejarReloj(1)
        End Select
        CodEstadoPartido = 7
        LabelEstado.Text = GetTextoEstado(CodEstadoPartido)
        GuardarEstado()
        MnInicioParte.Enabled = False
        MnFinParte.Enabled = False
        MnFin.Enabled = False
        EnviarPartido()
        ActuliarLabelsEnvios()

        MnFin.Enabled = False

    End Sub

    ''' <summary>
    ''' In the quarter group this up-down holds the live quarter score, and each change is stored
    ''' through SalvarSet with code 1 for the current Parte. Elsewhere it holds the partial goals
    ''' nGolesP used in a shootout. Convert.ToInt16 throws OverflowException outside -32768 to
    ''' 32767.
    ''' </summary>
    Private Sub UDPL_ValueChanged(sender As System.Object, e As System.EventArgs) Handles UDPL.ValueChanged
        Select Case DeporteElegido
            Case 5, 18, 105, 118
                sEquipos(0).NPuntosCuarto = Convert.ToInt16(UDPL.Value)
                SalvarSet(Parte, sEquipos(0).NPuntosCuarto, sEquipos(1).NPuntosCuarto, 1)
            Case Else
                sEquipos(0).nGolesP = Convert.ToInt16(UDPL.Value)
        End Select

        
        ' Also runs when code sets UDPL.Value, as in Activated and MnInicioParte_Click, so those
        ' assignments send the match too.
        EnviarPartido()
        ActuliarLabelsEnvios()
    End Sub

    Private Sub UDPV_ValueChanged(sender As System.Object, e As System.EventArgs) Handles UDPV.ValueChanged
        Select Case DeporteElegido
            Case 5, 18, 105, 118
                sEquipos(1).NPuntosCuarto = Convert.ToInt16(UDPV.Value)
                SalvarSet(Parte, sEquipos(0).NPuntosCuarto, sEquipos(1).NPuntosCuarto, 1)
            Case Else
                sEquipos(1).nGolesP = Convert.ToInt16(UDPV.Value)
        End Select
        
        EnviarPartido()
        ActuliarLabelsEnvios()
    End Sub

    ''' <summary>
    ''' For 73/173 this opens FrmFPlaya2 without setting Hch or iFormatoProcedencia. Otherwise it
    ''' prepares the same 1001 / Hch 11 text entry as the F6 key. Either way, the match is sent
    ''' afterwards.
    ''' </summary>
    Private Sub BtnComentario_Click(sender As System.Object, e As System.EventArgs) Handles BtnComentario.Click
        ResetAccion()
        If DeporteElegido = 73 Or DeporteElegido = 173 Then
            Dim FrmFP As New FrmFPlaya2
            FrmFP.ShowDialog()
            FrmFP = Nothing
        Else
            iFormatoProcedencia = 1001
            sJugada.Hch = 11
            Dim FrmTxt As New FrmTexto
            FrmTxt.ShowDialog()
            FrmTxt = Nothing
        End If

        EnviarPartido()
        ActuliarLabelsEnvios()
    End Sub

    Private Sub BtnGol_Click(sender As System.Object, e As System.EventArgs) Handles BtnGol.Click
        ResetAccion()

        ' Set before the branch, so FrmFPlaya2 in the 73/173 case also sees 1002 and Hch 111.
        iFormatoProcedencia = 1002
        sJugada.Hch = 111
        ' Solo mandamos el texto
        If DeporteElegido = 73 Or DeporteElegido = 173 Then
            Dim FrmFP As New FrmFPlaya2
            FrmFP.ShowDialog()
            FrmFP = Nothing
        Else

            Dim FrmTxt As New FrmTexto
            FrmTxt.ShowDialog()
            FrmTxt = Nothing
        End If

        EnviarPartido()
        ActuliarLabelsEnvios()
    End Sub

    ''' <summary>
    ''' Enters state 6 from the menu. GB_MP is disabled and GB_MS shown, so only the partial goals
    ''' can change, and MnFin is left enabled to close the match.
    ''' </summary>
    Private Sub MnLPenaltis_Click(sender As System.Object, e As System.EventArgs) Handles MnLPenaltis.Click
        CodEstadoPartido = 6    ' Lanzamiento penaltis
        LabelEstado.Text = GetTextoEstado(CodEstadoPartido)
        MnFinParte.Enabled = False
        MnInicioParte.Enabled = False
        GB_MP.Enabled = False

        GB_MS.Visible = True
        GB_MS.Enabled = True


        PeliculaInicioFinPartes(4)


        EnviarPartido()
        ActuliarLabelsEnvios()
        MnFin.Enabled = True
    End Sub

    ''' <summary>
    ''' Writes the up-down straight into NPuntos. This also runs when code sets UDMV.Value, as in
    ''' Activated and MnFinParte_Click.
    ''' </summary>
    Private Sub UDMV_ValueChanged(sender As System.Object, e As System.EventArgs) Handles UDMV.ValueChanged
        sEquipos(1).NPuntos = Convert.ToInt16(UDMV.Value)
        EnviarPartido()
        ActuliarLabelsEnvios()
    End Sub

    ''' <summary>
    ''' Local counterpart of UDMV_ValueChanged; programmatic assignments to UDML also land here and
    ''' send the match.
    ''' </summary>
    Private Sub UDML_ValueChanged(sender As System.Object, e As System.EventArgs) Handles UDML.ValueChanged
        sEquipos(0).NPuntos = Convert.ToInt16(UDML.Value)
        EnviarPartido()
        ActuliarLabelsEnvios()
    End Sub

    ''' <summary>
    ''' Opens the shared dialog with 3019; unlike the menu handlers, no roster redraw follows.
    ''' </summary>
    Private Sub BtnVisitante_Click(sender As System.Object, e As System.EventArgs) Handles BtnVisitante.Click
        EquipoAModificar = 2

        iFormatoProcedencia = 3019
        Dim FrmJug As New FrmCambiarDorsal2
        FrmJug.ShowDialog()
        FrmJug = Nothing

    End Sub

    Private Sub BtnLocal_Click(sender As System.Object, e As System.EventArgs) Handles BtnLocal.Click
        EquipoAModificar = 1

        iFormatoProcedencia = 3019
        Dim FrmJug As New FrmCambiarDorsal2
        FrmJug.ShowDialog()
        FrmJug = Nothing
    End Sub

    ' Menú ConfigM
    Private Sub MnSitio_Click(sender As System.Object, e As System.EventArgs) Handles MnSitio.Click
        ' Only switches the send type. The directory dialog linked to TIPO_COPIA opens in the
        ' first Activated, which doesn't run again, or through MnCnfMqn_Click.
        TipoEnvio = TIPO_COPIA
    End Sub

    Private Sub MnCnfPrm_Click(sender As System.Object, e As System.EventArgs) Handles MnCnfPrm.Click
        Dim FrmCnf As New FrmConfiguracion2
        FrmCnf.ShowDialog()
        FrmCnf = Nothing
    End Sub

    Private Sub MnCnfMqn_Click(sender As System.Object, e As System.EventArgs) Handles MnCnfMqn.Click
        ' FrmSelDir2 is opened with 206 for remote sending and 0 otherwise; the first Activated
        ' opens it without setting a code.
        If TipoEnvio = TIPO_REMOTO Then
            iFormatoProcedencia = 206
        Else
            iFormatoProcedencia = 0
        End If
        Dim FrmCnf As New FrmSelDir2
        FrmCnf.ShowDialog()
        FrmCnf = Nothing
    End Sub

    Private Sub MnPrtDfr_Click(sender As System.Object, e As System.EventArgs) Handles MnPrtDfr.Click
        ' Flips the flag and keeps the menu caption and LabelOnline in step with it.
        If bTransmisionOnLine = True Then
            bTransmisionOnLine = False
            MnPrtDfr.Text = Mensajes(280)
            LabelOnline.Text = Mensajes(299) ' Partido diferido
        Else
            bTransmisionOnLine = True
            MnPrtDfr.Text = Mensajes(279)
            LabelOnline.Text = Mensajes(300) ' Partido online
        End If
    End Sub

    Private Sub MnPartes_Click(sender As System.Object, e As System.EventArgs) Handles MnPartes.Click
        ' Opens the same FrmConfiguracion2 as MnCnfPrm_Click, but with 601; MnCnfPrm_Click leaves
        ' iFormatoProcedencia as it was.
        iFormatoProcedencia = 601
        Dim FrmCnf As New FrmConfiguracion2
        FrmCnf.ShowDialog()
        FrmCnf = Nothing
    End Sub

    Private Sub EliminarPeliculaToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MnElimnar.Click
        ' After FrmNJugada closes, the match is sent so the removal takes effect in the output.
        iFormatoProcedencia = 3  'Eliminar pelicula
        Dim FrmNJ As New FrmNJugada
        FrmNJ.ShowDialog()
        FrmNJ = Nothing

        EnviarPartido()
        ActuliarLabelsEnvios()
    End Sub


    Private Sub MnRotar_Click_1(sender As System.Object, e As System.EventArgs) Handles MnRotar.Click
        Dim lIzq As Int16

        ' Swaps the horizontal positions of the two team boxes, so a second call restores the
        ' original layout.
        lIzq = GB1.Left
        GB1.Left = GB2.Left
        GB2.Left = lIzq
    End Sub

    Private Sub MnChgEstado_Click(sender As System.Object, e As System.EventArgs) Handles MnChgEstado.Click
        iFormatoProcedencia = 198
        Dim FrmTp As New FrmTiempos2
        FrmTp.ShowDialog()
        FrmTp = Nothing
        ' Reset to 0 after the dialog so later code doesn't see 198.
        iFormatoProcedencia = 0

        ' The dialog may have changed CodEstadoPartido, so the menus and state label are resynced
        ' before sending.
        PonerMenuSegunDeporteEstado()

        EnviarPartido()
        ActuliarLabelsEnvios()
    End Sub

    Private Sub CmdEnviar_Click(sender As System.Object, e As System.EventArgs) Handles CmdEnviar.Click
        Dim lResp As Int16

        ' The result selects the message box: -2 and -1 carry their own comments, 0 shows a
        ' critical box, and 1 or any other value shows an information box.
        lResp = EnviarPartido()
        Select Case lResp
            Case -2 'No se ha pulsado inicio de partido
                MsgBox(Mensajes(64), MsgBoxStyle.Critical, Mensajes(14))
            Case -1 'Falta algún marcador

                MsgBox(Mensajes(65), MsgBoxStyle.Critical, Mensajes(14))
            Case 0
                MsgBox(Mensajes(73), MsgBoxStyle.Critical, Mensajes(14))

            Case 1
                MsgBox(Mensajes(89), MsgBoxStyle.Information, Mensajes(14))
            Case Else
                MsgBox(Mensajes(90), MsgBoxStyle.Information, Mensajes(14))
        End Select

        ActuliarLabelsEnvios()
    End Sub

    ''' <summary>
    ''' Rebuilds the three status labels from the sEnvios counters; it is called after each
    ''' EnviarPartido so they show the latest outcome.
    ''' </summary>
    Sub ActuliarLabelsEnvios()
        LabelEERR.Text = Mensajes(354) + ": " + Trim(sEnvios.NEnviosMal) '"Envios erroneos"
        LabelUlt.Text = Mensajes(355) + ": " + Trim(sEnvios.HoraUltimo) '"Horas último envio"

        LabelEOK.Text = Mensajes(353) + ": " + Trim(sEnvios.NEnviosOK)
    End Sub

End Class

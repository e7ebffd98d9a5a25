' Handles the main match form's menus, its running clock and its function-key shortcuts. Most
' handlers set the shared globals iFormatoProcedencia (a mode number) and often EquipoAModificar
' (1 for the local team, 2 for the visitor) before calling ShowDialog, so those values are already
' in place while the modal dialog runs. Some handlers reset iFormatoProcedencia to 0 afterward and
' others leave it set. TimerGeneral_Tick adds elapsed seconds to TParte, redraws the clock label
' and polls MySQL for new comments. RellenarTeclaFuncion turns a function-key number into preset
' play codes in the shared sJugada record.
Partial Friend Class FrmMainFlow
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Sending, the backup copy and, outside the test environment, the database save all happen
    ''' before the state check, so they run whether or not the match is finished.
    ''' </summary>
    Public Sub MenuFin_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuFin.Click
        EnviarPartido()
        SalvarCopiaPartido()
        If bEntornoPruebas = False Then
            SalvaPartidoEnLaBase()
        End If
        ' State 7 is the only one treated as finished here; any other state leads to the warning
        ' and the Yes/No question.
        If CodEstadoPartido <> 7 Then
            MsgBox(Mensajes(413), MsgBoxStyle.Exclamation, Mensajes(14)) '"El Estado del Partido no es Finalizado"
            ' Both answers end the program. Only Yes clears XmlElvitra first, and only when
            ' ElvitraFormat is 1.
            Select Case MsgBox(Mensajes(414), MsgBoxStyle.YesNo, Mensajes(14)) 'Desea continuar con el estado actual del Partido
                Case MsgBoxResult.Yes
                    ' The wait cursor covers only the clearing of XmlElvitra, because End follows
                    ' right after.
                    Me.Cursor = Cursors.WaitCursor
                    If ElvitraFormat = 1 Then
                        XmlElvitra = Nothing
                    End If
                    Me.Cursor = Cursors.Default
                    End
                Case Else
                    End
            End Select
        Else
            ' On a finished match XmlElvitra is cleared for format 1 and, outside the test
            ' environment, SalvaPartidoEnLaBase runs a second time before the program ends.
            If ElvitraFormat = 1 Then
                XmlElvitra = Nothing
            End If
            If bEntornoPruebas = False Then
                SalvaPartidoEnLaBase()
            End If
            End
        End If
    End Sub
    ''' <summary>
    ''' Swaps the screen positions of the two team lists and their labels, and sets a new attack
    ''' direction for both teams.
    ''' </summary>
    Public Sub MenuRotar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MenuRotar.Click
        Dim m As String
        Dim auxPos As System.Drawing.Point
        auxPos = ListLocal.Location 'posición inicial de on campo local
        m = MsgBox(Mensajes(170) & ": " & Mensajes(39), MsgBoxStyle.YesNo, Mensajes(14)) 'desea cambiar de lado: Campo
        Select Case m
            Case vbYes
                ' auxPos holds the local list's old position during the swap and is then reused
                ' for the label swap.
                ListLocal.Location = ListVisitante.Location
                ListVisitante.Location = auxPos
                auxPos = LabelLocal.Location
                LabelLocal.Location = LabelVisitante.Location
                LabelVisitante.Location = auxPos
                ' Possession is redrawn for the same team after the controls move, so its display
                ' follows the new layout.
                DarPosesion(iEquipoPosesion)
                ' The new directions depend only on whether the local direction is 1; the visitor
                ' always gets the opposite constant, and the global Direccion array is kept equal
                ' to the sEquipos fields.
                If Direccion(iLocal) = 1 Then
                    Direccion(iLocal) = IZQDCHA
                    Direccion(iVisitante) = DCHAIZQ
                    sEquipos(iLocal).Direccion = IZQDCHA
                    sEquipos(iVisitante).Direccion = DCHAIZQ
                Else
                    Direccion(iVisitante) = IZQDCHA
                    Direccion(iLocal) = DCHAIZQ
                    sEquipos(iVisitante).Direccion = IZQDCHA
                    sEquipos(iLocal).Direccion = DCHAIZQ
                End If
                ' Only the local team's direction is passed for storage; the visitor's is always
                ' the opposite.
                GuardarDireccion(sEquipos(iLocal).Direccion)
        End Select
    End Sub
    ''' <summary>
    ''' Opens the player dialog in add-player mode for the local team, then shows a reminder and
    ''' refreshes both team lists.
    ''' </summary>
    Public Sub MnAnadirJugadorLoc_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnAnadirJugadorLoc.Click
        iFormatoProcedencia = F_MNANADIRJUGADOR
        EquipoAModificar = 1
        Dim f As FrmJugador2
        f = New FrmJugador2
        f.ShowDialog()
        f = Nothing
        MsgBox("AVISA AL RESPONSABLE DE QUE HAS TENIDO QUE AÑADIR UN JUGADOR NUEVO. Al final del partido TIENES que <<Recargar Jugadores Plantilla>> y <<Cambiar Jugador Añadido por uno real>>. Ambas opciones estan en el menú (Operaciones y Funciones Especiales", MsgBoxStyle.Information, "Atenciòn")
        ' Both lists are redrawn even though only one team was edited, so the screen matches
        ' whatever the dialog changed.
        VisualizarJugadores(ListLocal, 1, 10) 'tope a modificar por el codeestado del partido. El mínimo es 1, dedicado al equipo de aficionados
        VisualizarJugadores(ListVisitante, 2, 10)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Same flow as the local add-player handler, with EquipoAModificar = 2 so the dialog works on
    ''' the visitor.
    ''' </summary>
    Public Sub MnAnadirJugadorVis_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnAnadirJugadorVis.Click
        iFormatoProcedencia = F_MNANADIRJUGADOR
        EquipoAModificar = 2
        Dim f As FrmJugador2
        f = New FrmJugador2
        f.ShowDialog()
        f = Nothing
        MsgBox("AVISA AL RESPONSABLE DE QUE HAS TENIDO QUE AÑADIR UN JUGADOR NUEVO. Al final del partido TIENES que <<Recargar Jugadores Plantilla>> y <<Cambiar Jugador Añadido por uno real>>. Ambas opciones estan en el menú (Operaciones y Funciones Especiales", MsgBoxStyle.Information, "Atenciòn")
        VisualizarJugadores(ListLocal, 1, 10) 'tope a modificar por el codeestado del partido. El mínimo es 1, dedicado al equipo de aficionados
        VisualizarJugadores(ListVisitante, 2, 10)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Opens no dialog; it only leaves the mode set for whichever later code reads
    ''' iFormatoProcedencia.
    ''' </summary>
    Public Sub MnAndJugada_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnAndJugada.Click
        iFormatoProcedencia = F_MNANDJUGADA_ANDOPCIONAL '....13/09/2012
    End Sub
    ''' <summary>
    ''' The mode is reset to 0 after the dialog closes, so later dialogs do not inherit the
    ''' referee-change mode.
    ''' </summary>
    Public Sub MnCbArbitros_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnCbArbitros.Click
        iFormatoProcedencia = F_MNCAMBIOARBITRO
        Dim f As FrmSelDir2
        f = New FrmSelDir2
        f.ShowDialog()
        f = Nothing
        iFormatoProcedencia = 0
    End Sub
    ''' <summary>
    ''' The same dialog opens as in the referee change, with mode 206 for remote sending and 0
    ''' otherwise. The mode is not reset afterward.
    ''' </summary>
    Public Sub MnCnfMqn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnCnfMqn.Click
        If TipoEnvio = TIPO_REMOTO Then
            iFormatoProcedencia = 206
        Else
            iFormatoProcedencia = 0
        End If
        Dim f As FrmSelDir2
        f = New FrmSelDir2
        f.ShowDialog()
        f = Nothing
    End Sub
    ''' <summary>
    ''' iFormatoProcedencia is not set here, so the dialog opens with whatever mode an earlier
    ''' handler left behind.
    ''' </summary>
    Public Sub MnCnfPrm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnCnfPrm.Click
        '26/04/2017... A partir de ahora, será para configurar los canales de envio
        Dim f As FrmConfiguracion2
        f = New FrmConfiguracion2
        f.ShowDialog()
        f = Nothing
    End Sub
    ''' <summary>
    ''' The clock timer is stopped while the times dialog is open so no tick changes TParte during
    ''' editing. The next tick after re-enabling still measures from NSgInicioJugada.
    ''' </summary>
    Private Sub MnCrrTiempo_Click()
        '14/04/2011 arregla el cronómetro
        TimerGeneral.Enabled = False
        Dim f As FrmTiempos2
        f = New FrmTiempos2
        f.ShowDialog()
        f = Nothing
        TimerGeneral.Enabled = True
    End Sub
    ''' <summary>
    ''' Mode 130 with the local team selected in the shared number-change dialog.
    ''' </summary>
    Private Sub MnChgDemLoc_Click()
        iFormatoProcedencia = 130
        EquipoAModificar = 1
        Dim f As FrmCambiarDorsal2
        f = New FrmCambiarDorsal2
        f.ShowDialog()
        f = Nothing
    End Sub
    ''' <summary>
    ''' Mode 130 with the visitor team selected.
    ''' </summary>
    Private Sub MnChgDemVis_Click()
        iFormatoProcedencia = 130
        EquipoAModificar = 2
        Dim f As FrmCambiarDorsal2
        f = New FrmCambiarDorsal2
        f.ShowDialog()
        f = Nothing
    End Sub
    ''' <summary>
    ''' Mode 198 uses the same times dialog as the clock correction, but here the timer stays
    ''' running while it is open.
    ''' </summary>
    Public Sub MnChgEstado_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnChgEstado.Click
        'en partidos de cinco. El segundo tiempo ha de ser de 10 min. y el primero de 9'(ya esta) ... 
        'Inicio :9;10min, NO consecutivo: 1 parte de 19 min, y la misma pantalla que el cambio de Tiempos...
        'En caso contrario: 29 min y la misma pantalla. 
        iFormatoProcedencia = 198
        Dim f As FrmTiempos2
        f = New FrmTiempos2
        f.ShowDialog()
        f = Nothing
        iFormatoProcedencia = 0
    End Sub
    ''' <summary>
    ''' Mode 100 for the local team; the mode is reset to 0 after the dialog closes.
    ''' </summary>
    Private Sub MnChgFunLoc_Click()
        iFormatoProcedencia = 100
        EquipoAModificar = 1
        Dim f As FrmCambiarDorsal2
        f = New FrmCambiarDorsal2
        f.ShowDialog()
        f = Nothing
        iFormatoProcedencia = 0
    End Sub
    ''' <summary>
    ''' Mode 100 for the visitor; the mode is reset to 0 after the dialog closes.
    ''' </summary>
    Private Sub MnChgFunVis_Click()
        iFormatoProcedencia = 100
        EquipoAModificar = 2
        Dim f As FrmCambiarDorsal2
        f = New FrmCambiarDorsal2
        f.ShowDialog()
        f = Nothing
        iFormatoProcedencia = 0
    End Sub
    ''' <summary>
    ''' Mode 3 of the play dialog. After it closes, both scoreboard labels are rebuilt from the team
    ''' totals in case the edit changed them.
    ''' </summary>
    Public Sub MnEdtJugada_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnEdtJugada.Click
        iFormatoProcedencia = 3
        Dim f As FrmNJugada
        f = New FrmNJugada
        f.ShowDialog()
        f = Nothing
        ' Index 0 shows NPuntos and index 1 shows nGolesP. For example, NPuntos " 3" and "12"
        ' become "3 - 12" after Trim.
        LabelMarcadorb(0).Text = Trim(sEquipos(iLocal).NPuntos) & " - " & Trim(sEquipos(iVisitante).NPuntos)
        LabelMarcadorb(1).Text = Trim(sEquipos(iLocal).nGolesP) & " - " & Trim(sEquipos(iVisitante).nGolesP)
    End Sub
    ''' <summary>
    ''' Remove-player mode of the number-change dialog for the local team.
    ''' </summary>
    Public Sub MnEliminarLoc_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnEliminarLoc.Click
        iFormatoProcedencia = F_MNELIMINARJUGADOR
        EquipoAModificar = 1 'para que contenga que jugador eliminar
        Dim f As FrmCambiarDorsal2
        f = New FrmCambiarDorsal2
        f.ShowDialog()
        f = Nothing
        Exit Sub
    End Sub
    ''' <summary>
    ''' Remove-player mode for the visitor team.
    ''' </summary>
    Public Sub MnEliminarVis_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnEliminarVis.Click
        iFormatoProcedencia = F_MNELIMINARJUGADOR
        EquipoAModificar = 2 'para que contenga que jugador eliminar
        Dim f As FrmCambiarDorsal2
        f = New FrmCambiarDorsal2
        f.ShowDialog()
        f = Nothing
        Exit Sub
    End Sub
    ''' <summary>
    ''' The kit dialog for the local team. Both globals are set before ShowDialog, so their order
    ''' does not matter.
    ''' </summary>
    Public Sub MnEquipacionEL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnEquipacionEL.Click
        EquipoAModificar = 1
        iFormatoProcedencia = F_MNCAMISETAS
        Dim f As FrmTipoPartido2
        f = New FrmTipoPartido2
        f.ShowDialog()
        f = Nothing
    End Sub
    ''' <summary>
    ''' The kit dialog for the visitor team.
    ''' </summary>
    Public Sub MnEquipacionEV_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnEquipacionEV.Click
        EquipoAModificar = 2
        iFormatoProcedencia = F_MNCAMISETAS
        Dim f As FrmTipoPartido2
        f = New FrmTipoPartido2
        f.ShowDialog()
        f = Nothing
    End Sub
    ''' <summary>
    ''' Opens the spectators dialog without setting any mode or team global.
    ''' </summary>
    Public Sub MnEspec_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnEspec.Click
        Dim f As FrmEspectadores
        f = New FrmEspectadores
        f.ShowDialog()
        f = Nothing
    End Sub
    ''' <summary>
    ''' The player-for-player mode of the number-change dialog for the local team.
    ''' </summary>
    Private Sub MnJugPorLoc_Click()
        iFormatoProcedencia = F_MNJUGPORJUG
        EquipoAModificar = 1
        Dim f As FrmCambiarDorsal2
        f = New FrmCambiarDorsal2
        f.ShowDialog()
        f = Nothing
    End Sub
    ''' <summary>
    ''' The player-for-player mode for the visitor team.
    ''' </summary>
    Private Sub MnJugPorVis_Click()
        iFormatoProcedencia = F_MNJUGPORJUG
        EquipoAModificar = 2
        Dim f As FrmCambiarDorsal2
        f = New FrmCambiarDorsal2
        f.ShowDialog()
        f = Nothing
    End Sub
    ''' <summary>
    ''' Reserves mode for the local team.
    ''' </summary>
    Private Sub MnReservasLoc_Click()
        iFormatoProcedencia = F_MNJUGRESERVA
        EquipoAModificar = 1
        Dim f As FrmCambiarDorsal2
        f = New FrmCambiarDorsal2
        f.ShowDialog()
        f = Nothing
    End Sub
    ''' <summary>
    ''' Reserves mode for the visitor team.
    ''' </summary>
    Private Sub MnReservasVis_Click()
        iFormatoProcedencia = F_MNJUGRESERVA
        EquipoAModificar = 2
        Dim f As FrmCambiarDorsal2
        f = New FrmCambiarDorsal2
        f.ShowDialog()
        f = Nothing
    End Sub
    ''' <summary>
    ''' Mode 1 of the same play dialog as the edit handler, but the scoreboard labels are not
    ''' refreshed afterward.
    ''' </summary>
    Private Sub MnRevJugada_Click()
        iFormatoProcedencia = 1
        Dim f As FrmNJugada
        f = New FrmNJugada
        f.ShowDialog()
        f = Nothing
    End Sub
    ''' <summary>
    ''' Reuses the configuration dialog with mode 601; the parts setting runs there.
    ''' </summary>
    Public Sub MnPartes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnPartes.Click
        iFormatoProcedencia = 601 'Final: fichas, Inicio: formaciones, previa: alineaciones
        Dim f As FrmConfiguracion2
        f = New FrmConfiguracion2
        f.ShowDialog()
        f = Nothing
    End Sub
    ''' <summary>
    ''' Toggles online transmission. The menu text then offers the opposite action, while
    ''' LabelOnline shows the current state.
    ''' </summary>
    Public Sub MnPrtDfr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnPrtDfr.Click
        If bTransmisionOnLine Then
            bTransmisionOnLine = False
            MnPrtDfr.Text = Mensajes(280) 'Transmisión online
            LabelOnline.Text = Mensajes(299) 'off-line
        Else
            bTransmisionOnLine = True
            MnPrtDfr.Text = Mensajes(279) 'Transmisión offline
            LabelOnline.Text = Mensajes(300) 'on-line
        End If
    End Sub
    ''' <summary>
    ''' Mode 196 of the player dialog sets the scoreboard, using the same form as adding a player.
    ''' </summary>
    Public Sub MnSetMarcador_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnSetMarcador.Click
        iFormatoProcedencia = 196
        Dim f As FrmJugador2
        f = New FrmJugador2
        f.ShowDialog()
        f = Nothing
    End Sub
    ''' <summary>
    ''' Only changes TipoEnvio; MnCnfMqn_Click branches on this same value when it picks its dialog
    ''' mode.
    ''' </summary>
    Public Sub MnSitio_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnSitio.Click
        TipoEnvio = TIPO_COPIA
    End Sub
    ''' <summary>
    ''' Stops the clock and records when the stop happened, then marks the match as stopped and
    ''' sends it.
    ''' </summary>
    Public Sub MnSuspender_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnSuspender.Click
        MenuFin.Enabled = True
        NSgDetencion = GetSegundosDia()
        TimerGeneral.Enabled = False
        bDetenido = True
        bTimeRunning = False
        ' This test reads the state before it is overwritten with 8, so playing time is brought up
        ' to date only when a live period was running.
        If CodEstadoPartido <> 0 And CodEstadoPartido < 7 Then 'detenciones en juego normal 1 al 6
            ActualizarTiemposJuego()
        End If
        CodEstadoPartido = 8 'detenido lo reanuda en persona
        EnviarPartido() 'envio estado partido
        ' ActivarMenu likewise relabels MenuDetener for states 8 and 9.
        MenuDetener.Text = Mensajes(182) ' "Reanadar"
    End Sub
    Public Sub MnTipoPartido_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnTipoPartido.Click
    End Sub
    ''' <summary>
    ''' The timer is disabled while the tick's body runs and re-enabled at the end, so a slow MySQL
    ''' check cannot overlap another tick.
    ''' </summary>
    Private Sub TimerGeneral_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerGeneral.Tick
        TimerGeneral.Enabled = False
        If JuegoParado = False Then
            NSgActual = GetSegundosDia()
            Dim nSgAjustado As Single
            ' Handles the day-counter rollover. For example, a start of 86390 and a current
            ' reading of 5 give an adjusted 86405, so 15 seconds are added.
            If NSgActual < NSgInicioJugada Then
                nSgAjustado = NSgActual + 86400
            Else
                nSgAjustado = NSgActual
            End If
            TParte += (nSgAjustado - NSgInicioJugada)
            ' The unadjusted current reading becomes the new start, so each tick adds only the
            ' seconds since the previous tick.
            NSgInicioJugada = NSgActual
        End If
        ' Once elapsed time passes the period length, both values are clamped. For example,
        ' TiempoInicial 1200 and TParte 1210 become TParte 1200 with 0 remaining.
        TiempoRestante = TiempoInicial - TParte
        If TiempoRestante < 0 Then
            TParte = TiempoInicial
            TiempoRestante = 0
        End If
        ' Sports 4 and 104 show elapsed time counting up; every other value shows the countdown.
        ' For example, 605 seconds shows as "10:05".
        Select Case DeporteElegido
            Case 3, 103
                _LabelT_0.Text = String.Format("{0:00}", (TiempoRestante \ 60)) _
                    & ":" & String.Format("{0:00}", (TiempoRestante Mod 60))
            Case 4, 104
                _LabelT_0.Text = String.Format("{0:00}", (TParte \ 60)) _
                    & ":" & String.Format("{0:00}", (TParte Mod 60))
            Case Else
                _LabelT_0.Text = String.Format("{0:00}", (TiempoRestante \ 60)) _
                    & ":" & String.Format("{0:00}", (TiempoRestante Mod 60))
        End Select
        ' 24/02/2016   Cada 5 secs, mirar si se ha grabado algún comentario nuevo en MySql
        ContadorTiempoEnvioComentarios += 1
        If ContadorTiempoEnvioComentarios > 5 Then
            If bMySqlConnection = True Then
                If CheckIfComentarioNuevoEnMySql() Then
                    IncluirComentariosDeMySqlAPelicula() '19/06/2016
                    EnviarPartido()
                    ContadorTiempoEnvioComentarios = 0
                End If
            Else
                ' With no open connection, each eligible tick tries to reopen it and stores the
                ' result for the next check.
                bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_Mysql)
            End If
        End If
        TimerGeneral.Enabled = True
    End Sub
    ''' <summary>
    ''' Resets the menu to its base enabled state. Among the states, only 8 and 9 change anything
    ''' more, the MenuDetener caption.
    ''' </summary>
    Public Sub ActivarMenu()
        MenuComenzar.Enabled = True
        MenuDetener.Enabled = False
        MenuFin.Enabled = True
        'control a los estados del partido.
        Select Case CodEstadoPartido
            Case 0
            Case 8, 9 ' 8 Or 9
                MenuDetener.Text = Mensajes(52)
            Case 2
                Select Case Parte
                    Case 1, 3, 4, 5
                End Select
            Case 1, 3, 4, 5
        End Select
    End Sub
    ''' <summary>
    ''' Clears the current action, stamps sJugada with the time, then fills the event and its four
    ''' qualifiers from the key number.
    ''' </summary>
    Public Sub RellenarTeclaFuncion(ByVal iFunc As Short)
        Call ResetAccion()
        ' The 'T' in the pattern is not a format specifier, so it is copied literally. "zz" adds
        ' the local offset in hours with a sign, such as "+02".
        sJugada.UTC = DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss")
        sJugada.Offset = DateTime.Now.ToString("zz")
        ' Key numbers with no case here, such as 13 to 20, leave only the reset and timestamps,
        ' and iFormatoProcedencia keeps its previous value.
        Select Case iFunc
            ' Each case also sets the mode: 205 for passes, 201 for attempts, 203 for fouls, 208
            ' for ball events, 202 for an own goal and 7 for a substitution.
            Case 1 : iFormatoProcedencia = 205 : sJugada.Hch = PASE : sJugada.C1 = PRECISO : sJugada.C2 = PASADOR : sJugada.C3 = CORTO : sJugada.C4 = PRECISO
                ' The direction comes from sEquipos(iEquipoActivo - 1), so iEquipoActivo runs one
                ' higher than that array index.
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 2 : iFormatoProcedencia = 205 : sJugada.Hch = PASE : sJugada.C1 = PRECISO : sJugada.C2 = PASADOR : sJugada.C3 = CORTO : sJugada.C4 = NOPRECISO
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 3 : iFormatoProcedencia = 205 : sJugada.Hch = PASE : sJugada.C1 = PRECISO : sJugada.C2 = PRECISO : sJugada.C3 = CORTO : sJugada.C4 = PRECISO
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 4 : iFormatoProcedencia = 205 : sJugada.Hch = PASE : sJugada.C1 = PRECISO : sJugada.C2 = PRECISO : sJugada.C3 = CORTO : sJugada.C4 = NOPRECISO
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 5 : iFormatoProcedencia = 205 : sJugada.Hch = PASE : sJugada.C1 = IMPRECISO : sJugada.C2 = PASADOR : sJugada.C3 = CORTO : sJugada.C4 = PRECISO
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 6 : iFormatoProcedencia = 205 : sJugada.Hch = PASE : sJugada.C1 = IMPRECISO : sJugada.C2 = PASADOR : sJugada.C3 = CORTO : sJugada.C4 = NOPRECISO
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 7 : iFormatoProcedencia = 201 : sJugada.Hch = INTENTO : sJugada.C1 = PRECISO : sJugada.C2 = FUERA : sJugada.C3 = PARADO : sJugada.C4 = PRECISO
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 8 : iFormatoProcedencia = 201 : sJugada.Hch = INTENTO : sJugada.C1 = PRECISO : sJugada.C2 = FUERA : sJugada.C3 = PARADO : sJugada.C4 = IMPRECISO
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 9 : iFormatoProcedencia = 201 : sJugada.Hch = INTENTO : sJugada.C1 = PRECISO : sJugada.C2 = PRECISO : sJugada.C3 = PRECISO : sJugada.C4 = PRECISO
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 10 : iFormatoProcedencia = 201 : sJugada.Hch = INTENTO : sJugada.C1 = PRECISO : sJugada.C2 = POSTE : sJugada.C3 = PARADO : sJugada.C4 = PARADO
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 11 : iFormatoProcedencia = 201 : sJugada.Hch = INTENTO : sJugada.C1 = IMPRECISO : sJugada.C2 = PARADO : sJugada.C3 = PARADO : sJugada.C4 = IMPRECISO
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 12 : iFormatoProcedencia = 201 : sJugada.Hch = INTENTO : sJugada.C1 = IMPRECISO : sJugada.C2 = PARADO : sJugada.C3 = PRECISO : sJugada.C4 = IMPRECISO
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 21 : iFormatoProcedencia = 205 : sJugada.Hch = PASE : sJugada.C1 = PRECISO : sJugada.C2 = PASADOR : sJugada.C3 = FALLO : sJugada.C4 = NADA
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 22 : iFormatoProcedencia = 205 : sJugada.Hch = PASE : sJugada.C1 = IMPRECISO : sJugada.C2 = PASADOR : sJugada.C3 = FALLO : sJugada.C4 = NADA
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 23 : iFormatoProcedencia = 203 : sJugada.Hch = FALTA : sJugada.C1 = INI : sJugada.C2 = NADA : sJugada.C3 = NADA : sJugada.C4 = NADA
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 24 : iFormatoProcedencia = 205 : sJugada.Hch = PASE : sJugada.C1 = NOPASADOR : sJugada.C2 = PRECISO : sJugada.C3 = PRECISO : sJugada.C4 = PRECISO
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 25 : iFormatoProcedencia = 208 : sJugada.Hch = BALON : sJugada.C1 = FALTASACADALINEA : sJugada.C2 = NADA : sJugada.C3 = NADA : sJugada.C4 = NADA
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 26 : iFormatoProcedencia = 208 : sJugada.Hch = BALON : sJugada.C1 = OTROSALIDA : sJugada.C2 = NADA : sJugada.C3 = NADA : sJugada.C4 = NADA
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 27 : iFormatoProcedencia = 203 : sJugada.Hch = FALTA : sJugada.C1 = ATRAPADO : sJugada.C2 = NADA : sJugada.C3 = NADA : sJugada.C4 = NADA
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 28 : iFormatoProcedencia = 202 : sJugada.Hch = GOLCONTRA : sJugada.C1 = NADA : sJugada.C2 = NADA : sJugada.C3 = NADA : sJugada.C4 = NADA
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 29 : iFormatoProcedencia = 7 : sJugada.Hch = SUSTITUCION : sJugada.C1 = NADA : sJugada.C2 = NADA : sJugada.C3 = NADA : sJugada.C4 = NADA
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 30 : iFormatoProcedencia = F_MNCAMBIOARBITRO : sJugada.Hch = ARBITRO : sJugada.C1 = NADA : sJugada.C2 = NADA : sJugada.C3 = NADA : sJugada.C4 = NADA
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            ' Unlike the other cases, C1 here is the literal 1 rather than a named constant.
            Case 31 : iFormatoProcedencia = 201 : sJugada.Hch = INTENTO : sJugada.C1 = 1 : sJugada.C2 = PRECISO : sJugada.C3 = NADA : sJugada.C4 = NADA
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
            Case 32 : iFormatoProcedencia = 205 : sJugada.Hch = PASE : sJugada.C1 = NOPASADOR : sJugada.C2 = PRECISO : sJugada.C3 = CORTO : sJugada.C4 = NOPRECISO
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
        End Select
    End Sub
End Class

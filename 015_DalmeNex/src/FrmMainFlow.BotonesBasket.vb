' Records basketball plays and runs match-control menu commands on the main form. Every numbered
' basket-button click forwards its index to one dispatcher, which checks the match state, stamps
' the play with UTC time and offset, and fills shared play fields. It then usually opens a modal
' data form and afterwards refreshes score labels, clock text, possession and both player lists
' from shared team data. The menu handlers reload statistics or squads and open modal helper
' forms. Shared values such as iFormatoProcedencia, EquipoAModificar and sJugada are always set
' before a form opens, so that set-then-show order must be kept.
Partial Friend Class FrmMainFlow
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets iModoTrabajo to 2 before loading final statistics, and leaves it at 2 afterwards
    ''' because nothing here resets it. The returned code picks the reaction: -1 exits with no
    ''' message, 0 shows the error text written into sMess, and any other value reports success.
    ''' </summary>
    Private Sub MnCargarestFinales_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnCargarestFinales.Click
        Dim iRes As Short
        Dim sMess As String = ""
        Me.Cursor = Cursors.WaitCursor
        iModoTrabajo = 2
        iRes = CargarEstadisticasFichaFinal(sMess)
        ' The wait cursor is restored before any message box, so it is not left spinning while the
        ' user reads the result.
        Me.Cursor = Cursors.Default
        Select Case iRes
            'Error
            Case -1 : Exit Sub
            Case 0 : MsgBox("No se han podido actualizar las estadisticas del partido. Error: " + sMess, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Atención") : Exit Sub
                'Ficha final cargada
            Case Else : MsgBox("Estadisticas cargadas", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Atención") : Exit Sub
        End Select
    End Sub
    ''' <summary>
    ''' Runs the same load and the same result handling as the final-statistics menu handler,
    ''' reached from a different menu item.
    ''' </summary>
    Private Sub MnCargarEst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnCargarEst.Click
        Dim iRes As Short
        Dim sMess As String = ""
        Me.Cursor = Cursors.WaitCursor
        iModoTrabajo = 2
        iRes = CargarEstadisticasFichaFinal(sMess)
        Me.Cursor = Cursors.Default
        Select Case iRes
            'Error
            Case -1 : Exit Sub
            Case 0 : MsgBox("No se han podido actualizar las estadisticas del partido. Error: " + sMess, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Atención") : Exit Sub
                'Ficha final cargada
            Case Else : MsgBox("Estadisticas cargadas", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Atención") : Exit Sub
        End Select
    End Sub
    ''' <summary>
    ''' Pairs six function keys (F1, F4, F5, F6, F9, F12) with localized texts from the Mensajes
    ''' table on the six status-bar labels.
    ''' </summary>
    Public Sub PonerBarraFin()
        TS1.Text = "F1-" + Mensajes(388)
        TS2.Text = "F4-" + Mensajes(391)
        TS3.Text = "F5-" + Mensajes(392)
        TS4.Text = "F6-" + Mensajes(393)
        TS5.Text = "F9-" + Mensajes(396)
        TS6.Text = "F12-" + Mensajes(399)
    End Sub
    ''' <summary>
    ''' Opens the shirt-number dialog for one side. i is fixed at 0 here, so the first branch
    ''' decides the team: team 1 when sEquipos(0).Direccion is 1, otherwise team 2.
    ''' </summary>
    Private Sub _CmdFaltas_0_Click(sender As Object, e As EventArgs) Handles _CmdFaltas_0.Click
        Dim i As Short
        Dim cambiardorsal As FrmCambiarDorsal2
        i = 0
        ' The format code is chosen per sport and written to shared state before the dialog opens:
        ' sports 3 or 103 give 600, 4 or 104 give 3017, and any other gives 0.
        Select Case DeporteElegido
            Case 3, 103
                iFormatoProcedencia = 600
            Case 4, 104
                iFormatoProcedencia = 3017
            Case Else
                iFormatoProcedencia = 0
        End Select
        If i = 0 Then
            If sEquipos(0).Direccion = 1 Then EquipoAModificar = 1 Else EquipoAModificar = 2
        Else
            If sEquipos(0).Direccion = 0 Then EquipoAModificar = 1 Else EquipoAModificar = 2
        End If
        cambiardorsal = New FrmCambiarDorsal2
        cambiardorsal.ShowDialog()
        cambiardorsal = Nothing
    End Sub
    ''' <summary>
    ''' Same as the button-0 handler but with i = 1, so the mapping flips: team 1 when
    ''' sEquipos(0).Direccion is 0. With Direccion 1, button 0 edits team 1 and button 1 edits team
    ''' 2.
    ''' </summary>
    Private Sub _CmdFaltas_1_Click(sender As Object, e As EventArgs) Handles _CmdFaltas_1.Click
        Dim i As Short
        Dim cambiardorsal As FrmCambiarDorsal2
        i = 1
        Select Case DeporteElegido
            Case 3, 103
                iFormatoProcedencia = 600
            Case 4, 104
                iFormatoProcedencia = 3017
            Case Else
                iFormatoProcedencia = 0
        End Select
        If i = 0 Then
            If sEquipos(0).Direccion = 1 Then EquipoAModificar = 1 Else EquipoAModificar = 2
        Else
            If sEquipos(0).Direccion = 0 Then EquipoAModificar = 1 Else EquipoAModificar = 2
        End If
        cambiardorsal = New FrmCambiarDorsal2
        cambiardorsal.ShowDialog()
        cambiardorsal = Nothing
    End Sub
    ''' <summary>
    ''' Each _CmdBasket_N click only forwards its index N to CmdBasketB_event, which holds all the
    ''' play logic.
    ''' </summary>
    Private Sub _CmdBasket_7_Click(sender As Object, e As EventArgs) Handles _CmdBasket_7.Click
        CmdBasketB_event(7)
    End Sub
    Private Sub _CmdBasket_9_Click(sender As Object, e As EventArgs) Handles _CmdBasket_9.Click
        CmdBasketB_event(9)
    End Sub

    Private Sub _CmdBasket_11_Click(sender As Object, e As EventArgs) Handles _CmdBasket_11.Click
        CmdBasketB_event(11)
    End Sub
    Private Sub _CmdBasket_12_Click(sender As Object, e As EventArgs) Handles _CmdBasket_12.Click
        CmdBasketB_event(12)
    End Sub

    Private Sub _CmdBasket_13_Click(sender As Object, e As EventArgs) Handles _CmdBasket_13.Click
        CmdBasketB_event(13)
    End Sub
    Private Sub _CmdBasket_14_Click(sender As Object, e As EventArgs) Handles _CmdBasket_14.Click
        CmdBasketB_event(14)
    End Sub
    Private Sub _CmdBasket_1_Click(sender As Object, e As EventArgs) Handles _CmdBasket_1.Click
        CmdBasketB_event(1)
    End Sub
    Private Sub _CmdBasket_4_Click(sender As Object, e As EventArgs) Handles _CmdBasket_4.Click
        CmdBasketB_event(4)
    End Sub

    Private Sub _CmdBasket_3_Click(sender As Object, e As EventArgs) Handles _CmdBasket_3.Click
        CmdBasketB_event(3)
    End Sub
    Private Sub _CmdBasket_5_Click(sender As Object, e As EventArgs) Handles _CmdBasket_5.Click
        CmdBasketB_event(5)
    End Sub
    Private Sub _CmdBasket_0_Click(sender As Object, e As EventArgs) Handles _CmdBasket_0.Click
        CmdBasketB_event(0)
    End Sub
    Private Sub _CmdBasket_10_Click(sender As Object, e As EventArgs) Handles _CmdBasket_10.Click
        CmdBasketB_event(10)
    End Sub

    Private Sub _CmdBasket_2_Click(sender As Object, e As EventArgs) Handles _CmdBasket_2.Click
        CmdBasketB_event(2)
    End Sub

    Private Sub _CmdBasket_15_Click(sender As Object, e As EventArgs) Handles _CmdBasket_15.Click
        CmdBasketB_event(15)
    End Sub

    Private Sub _CmdBasket_8_Click(sender As Object, e As EventArgs) Handles _CmdBasket_8.Click
        CmdBasketB_event(8)
    End Sub

    Private Sub _CmdBasket_6_Click(sender As Object, e As EventArgs) Handles _CmdBasket_6.Click
        CmdBasketB_event(6)
    End Sub
    ''' <summary>
    ''' Reloads the squad for the team code in strEquipos(1) behind a wait cursor. Both lists are
    ''' redrawn afterwards with the same arguments used after every play, not only the reloaded one.
    ''' </summary>
    Private Sub MnPlantillaEqV_Click(sender As Object, e As EventArgs) Handles MnPlantillaEqV.Click
        Me.Cursor = Cursors.WaitCursor
        CargarJugadoresDeJugadoresTemporadas(strEquipos(1).lCodEq)
        Me.Cursor = Cursors.Default
        MsgBox("Jugadores de Plantilla recargados", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Atención")
        VisualizarJugadores(ListLocal, 1, 10)
        VisualizarJugadores(ListVisitante, 2, 10)
    End Sub

    ''' <summary>
    ''' Same as the other squad reload, but for the team code in strEquipos(0).
    ''' </summary>
    Private Sub MnPlantillaEqL_Click(sender As Object, e As EventArgs) Handles MnPlantillaEqL.Click
        Me.Cursor = Cursors.WaitCursor
        CargarJugadoresDeJugadoresTemporadas(strEquipos(0).lCodEq)
        Me.Cursor = Cursors.Default
        MsgBox("Jugadores de Plantilla recargados", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Atención")
        VisualizarJugadores(ListLocal, 1, 10)
        VisualizarJugadores(ListVisitante, 2, 10)
    End Sub

    ''' <summary>
    ''' Sets team 1 as the target in shared state before the replacement dialog opens. The
    ''' confirmation message and the redraw run after the dialog closes, however it was closed.
    ''' </summary>
    Private Sub MnCambiaJgEqL_Click(sender As Object, e As EventArgs) Handles MnCambiaJgEqL.Click
        Dim cambio As FrmCambioNid
        EquipoAModificar = 1
        cambio = New FrmCambioNid
        cambio.ShowDialog()
        cambio = Nothing
        MsgBox("Jugador añadido cambiado por el real de la plantilla", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Atención")
        VisualizarJugadores(ListLocal, 1, 10)
        VisualizarJugadores(ListVisitante, 2, 10)
    End Sub

    ''' <summary>
    ''' Same steps as the team-1 replacement, with EquipoAModificar set to 2.
    ''' </summary>
    Private Sub MnCambiaJgEqv_Click(sender As Object, e As EventArgs) Handles MnCambiaJgEqv.Click
        Dim cambio As FrmCambioNid
        EquipoAModificar = 2
        cambio = New FrmCambioNid
        cambio.ShowDialog()
        cambio = Nothing
        MsgBox("Jugador añadido cambiado por el real de la plantilla", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "atención")
        VisualizarJugadores(ListLocal, 1, 10)
        VisualizarJugadores(ListVisitante, 2, 10)
    End Sub

    ''' <summary>
    ''' Shows the tweet form modally and drops the reference once it closes.
    ''' </summary>
    Private Sub MnTweet_Click(sender As Object, e As EventArgs) Handles MnTweet.Click
        Dim Twt As FrmTweet
        Twt = New FrmTweet
        Twt.ShowDialog()
        Twt = Nothing
    End Sub

    ''' <summary>
    ''' Shows the copy-recovery form modally. Any change it makes is not followed by a redraw here.
    ''' </summary>
    Private Sub RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem.Click
        Dim Rec As FrmRecuperarCopia
        Rec = New FrmRecuperarCopia
        Rec.ShowDialog()
        Rec = Nothing
    End Sub
    ''' <summary>
    ''' Dispatches one basket button by index. It first guards on match state, then resets and
    ''' time-stamps the play. Next it sets the play code (Hch), sub-codes and format code, and
    ''' usually shows FrmDatos2 to capture details. Finally it refreshes the scoreboard, clock,
    ''' possession and player lists, and may chain a follow-up data form.
    ''' </summary>
    Private Sub CmdBasketB_event(Index As Short)
        Dim RecordInsertadobas As String = ""
        ' In states 0, 7 or 8, only index 8 (start part) and index 15 get through. Any other
        ' button shows message 152 and returns before anything is changed.
        If (CodEstadoPartido = 0 Or CodEstadoPartido = 7 Or CodEstadoPartido = 8) And Index <> 8 And Index <> 15 Then
            MsgBox(Mensajes(152), MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, Mensajes(14))
            Exit Sub
        End If
        ' The play is reset first and only then stamped, so the reset cannot wipe the new time
        ' fields.
        ResetAccion()
        sJugada.UTC = DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss")
        ' The "zz" format gives the local hour offset with sign and two digits; for example, two
        ' hours ahead of UTC gives "+02".
        sJugada.Offset = DateTime.Now.ToString("zz")
        Select Case Index
            Case 0 'CANASTA CON MATE
                iFormatoProcedencia = 207
                ' ManejarReloj(1) is called only while JuegoParado is False, so a play entered
                ' while the game is already stopped leaves the clock alone.
                If JuegoParado = False Then ManejarReloj(1)
                sJugada.Hch = 6
                Dim DatosForm As FrmDatos2
                DatosForm = New FrmDatos2
                DatosForm.ShowDialog()
                DatosForm = Nothing
            Case 1 ' 3 PUNTOS
                iFormatoProcedencia = 203
                If JuegoParado = False Then ManejarReloj(1)
                ' For a made three, the time form opens before the data form, through the shared
                ' FrmTiempoTmp and FrmDatosTmp variables. Hch is set between the two forms.
                FrmTiempoTmp = New FrmTiempos2
                FrmTiempoTmp.ShowDialog()
                FrmTiempoTmp = Nothing
                sJugada.Hch = 3
                FrmDatosTmp = New FrmDatos2
                FrmDatosTmp.ShowDialog()
                FrmDatosTmp = Nothing
            Case 2 ' 3 PUNTOS FALLADOS
                ' Unlike the made shots, a missed three makes no clock call.
                iFormatoProcedencia = 208
                sJugada.Hch = 5
                Dim DatosForm As FrmDatos2
                DatosForm = New FrmDatos2
                DatosForm.ShowDialog()
                DatosForm = Nothing
            Case 3 ' 2 PUNTOS
                iFormatoProcedencia = 202
                If JuegoParado = False Then ManejarReloj(1)
                sJugada.Hch = 4
                Dim DatosForm As FrmDatos2
                DatosForm = New FrmDatos2
                DatosForm.ShowDialog()
                DatosForm = Nothing
            Case 4 ' FALTAS PERSONALES
                iFormatoProcedencia = 7
                sJugada.Hch = 7
                Dim DatosForm As FrmDatos2
                DatosForm = New FrmDatos2
                DatosForm.ShowDialog()
                DatosForm = Nothing
            Case 5 ' CAMBIO
                iFormatoProcedencia = 210
                ' A substitution also shows the time form before the data form, but it never
                ' touches the clock.
                FrmTiempoTmp = New FrmTiempos2
                FrmTiempoTmp.ShowDialog()
                FrmTiempoTmp = Nothing
                sJugada.Hch = 8
                Dim DatosForm As FrmDatos2
                DatosForm = New FrmDatos2
                DatosForm.ShowDialog()
                DatosForm = Nothing
            Case 6 ' FIN DE PARTE
                Dim i As Short
                Dim sResp As String
                ' MsgBox returns a MsgBoxResult, and CStr turns Yes into "6". The Yes case
                ' therefore compares against CStr(6), and No falls through with no action.
                sResp = CStr(MsgBox(Mensajes(28) & " " & Mensajes(39), MsgBoxStyle.YesNo, Mensajes(14)))
                Select Case sResp
                    Case CStr(6) 'SI
                        ' A part is closed only from state 1, from states 3 to 5, or from a state
                        ' above 9. These are exactly the in-play states that starting a part
                        ' assigns, so other states skip all of this.
                        If CodEstadoPartido = 1 Or (CodEstadoPartido > 2 And CodEstadoPartido < 6) Or CodEstadoPartido > 9 Then
                            iFormatoProcedencia = 211
                            sJugada.Hch = 9
                            TParte = TiempoParte
                            Select Case Parte
                                Case 1, 2, 3, 4
                                    ' Inside parts 1-4, only part 4 can end the match, and only
                                    ' with unequal points. For example, Parte 4 at 80-78 moves to
                                    ' state 7 and shows the end film. At 80-80 it moves to state 2
                                    ' so that another part can be started.
                                    If Parte >= 4 And sEquipos(0).NPuntos <> sEquipos(1).NPuntos Then
                                        RecordInsertadobas = Mensajes(38)
                                        CodEstadoPartido = 7
                                        PeliculaInicioFinPartes(3)
                                        MnCargarestFinales.Visible = True
                                        MenuFin.Enabled = True
                                    Else
                                        CodEstadoPartido = 2
                                        RecordInsertadobas = Mensajes(324) & " " & Trim(CStr(Parte)) & Mensajes(348)
                                        PeliculaInicioFinPartes(2)
                                    End If
                                    ' The state is saved only on this regulation path; the
                                    ' extra-period path below does not call GuardarEstado.
                                    GuardarEstado()
                                Case Else
                                    ' After part 4, any unequal score ends the match. A tie keeps
                                    ' state 2 and switches TParte to the extra-period length. The
                                    ' label counts extra periods as Parte - 4, so Parte 6 shows 2.
                                    If sEquipos(0).NPuntos <> sEquipos(1).NPuntos Then
                                        RecordInsertadobas = Mensajes(38)
                                        CodEstadoPartido = 7
                                        PeliculaInicioFinPartes(3)
                                        MnCargarestFinales.Visible = True
                                    Else
                                        TParte = TiempoProrroga
                                        CodEstadoPartido = 2
                                        RecordInsertadobas = Mensajes(324) & " " & Trim(CStr(Parte - 4)) & Mensajes(349)
                                        PeliculaInicioFinPartes(2)
                                    End If
                            End Select
                            ActualizarTiempoJugadores(2)
                            PonerLabelEstado(CodEstadoPartido)
                            ManejarReloj(1)
                            EnviarPartido()
                            MsgBox(RecordInsertadobas, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Mensajes(14))
                            ' Buttons 0-14 are all disabled after a part closes, while 15 stays as
                            ' it was. Button 8 is then re-enabled to start the next part unless
                            ' the match is over (state 7).
                            For i = 0 To 14
                                CmdBasketB(i).Enabled = False
                            Next i
                            If CodEstadoPartido <> 7 Then
                                CmdBasketB(8).Enabled = True
                            Else
                                MenuFin.Enabled = True
                                MenuDetener.Enabled = False
                                MnCargarestFinales.Visible = True

                            End If
                        End If
                        ' This runs for any Yes answer, even when the state check above skipped
                        ' closing the part.
                        If CodEstadoPartido > 1 Then MenuAlineacion.Text = Mensajes(84)
                End Select
            Case 7 ' PERDIDA
                iFormatoProcedencia = 205
                ' iEquipoActivo is 1-based, hence the -1 when reading the active team's Direccion.
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
                sJugada.Hch = 2
                sJugada.C1 = 2
                FrmDatosTmp = New FrmDatos2
                FrmDatosTmp.ShowDialog()
                FrmDatosTmp = Nothing
            Case 8 ' PARTIDO
                Dim i As Short
                Dim iRes As Integer
                ' A new period starts only from state 0 (before the match), 2 (between periods) or
                ' 6 to 9, and only then does Parte move on. Any other state falls through to the
                ' branch that restarts the clock for the current part.
                If CodEstadoPartido = 0 Or CodEstadoPartido = 2 Or (CodEstadoPartido > 5 And CodEstadoPartido < 10) Then
                    ' Parte moves on before anything reads it. For example, state 2 after part 2
                    ' makes Parte 3.
                    Parte = Parte + 1
                    iFormatoProcedencia = 214
                    sJugada.Hch = 9
                    ' The start time and offset are written to DatosGenerales only when leaving
                    ' state 0, that is, on the first start of the match.
                    If CodEstadoPartido = 0 Then
                        iRes = SetColInTabla("DatosGenerales", "HRI", "CodCompeticion", CodigoCompeticion, sJugada.UTC, 1)
                        iRes = SetColInTabla("DatosGenerales", "HRIOffset", "CodCompeticion", CodigoCompeticion, sJugada.Offset, 1)
                    End If
                    ' Each new part restarts TParte at 0 and takes its full length from
                    ' TiempoParte for parts 1-4 or TiempoProrroga after that. Extra periods are
                    ' numbered Parte - 4 in the message.
                    Select Case Parte
                        Case 1, 2, 3, 4
                            TParte = 0
                            TiempoInicial = TiempoParte
                            RecordInsertadobas = Mensajes(190) & " " & Trim(CStr(Parte)) & Mensajes(348)
                        Case Else
                            TParte = 0
                            TiempoInicial = TiempoProrroga
                            RecordInsertadobas = Mensajes(190) & " " & Trim(CStr(Parte - 4)) & Mensajes(349)
                    End Select
                    ActualizarTiempoJugadores(1)
                    ' This maps the part to its in-play state: Parte 1 gives 1, 2 gives 3, 3 gives
                    ' 4, 4 gives 5, 5 gives 10 and 6 gives 11. The closing branch above accepts
                    ' exactly this range.
                    Select Case Parte
                        Case 1
                            CodEstadoPartido = 1
                        Case 2, 3, 4
                            CodEstadoPartido = CShort(Parte + 1)
                        Case Else
                            CodEstadoPartido = CShort(Parte + 5)
                    End Select
                    ' Per-part points are cleared for both teams, so the second scoreboard label
                    ' starts from 0 - 0.
                    sEquipos(0).NPuntosCuarto = 0
                    sEquipos(1).NPuntosCuarto = 0
                    PeliculaInicioFinPartes(1)
                    TxtParte.Text = Trim(CStr(Parte))
                    PonerLabelEstado(CodEstadoPartido)
                    ' Teams are rotated only when part 3 starts.
                    If Parte = 3 Then RotarEquipos(3)
                    EnviarPartido()
                    ManejarReloj(2)
                    MsgBox(RecordInsertadobas, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Mensajes(14))
                Else
                    ' This branch restarts the clock without advancing the part. Parte 0 is forced
                    ' to 1, and TiempoInicial is reloaded, but TParte is kept.
                    Select Case Parte
                        Case 0
                            Parte = 1
                            TiempoInicial = TiempoParte
                        Case 1, 2, 3, 4
                            TiempoInicial = TiempoParte
                        Case Else
                            TiempoInicial = TiempoProrroga
                    End Select
                    RecordInsertadobas = Mensajes(190) & " " & Trim(CStr(Parte)) & " " & Mensajes(118)
                    ActualizarTiempoJugadores(1)
                    ManejarReloj(2)
                    MsgBox(RecordInsertadobas, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Mensajes(14))
                End If
                ' With TipoNarracion 0, buttons 5, 6, 8 and 10 are enabled; button 8 is disabled
                ' again just below, so 5, 6 and 10 remain on. Any other narration type enables
                ' only button 6.
                If TipoNarracion = 0 Then
                    For i = 0 To 14
                        Select Case i
                            Case 5, 6, 8, 10
                                CmdBasketB(i).Enabled = True
                        End Select
                    Next i
                Else
                    CmdBasketB(6).Enabled = True
                End If
                CmdBasketB(8).Enabled = False
                ' TiempoUltimaActualizacion is reset after every start or restart of a part.
                TiempoUltimaActualizacion = 0

            Case 9 ' TL
                ' Buttons 7 and 9 use C1 = 2, buttons 11 and 12 use C1 = 3, and buttons 13 and 14
                ' use C1 = 1. Clock calls differ: 9 calls the clock only when play is not stopped,
                ' 13 and 14 always call it, and 7, 11 and 12 never do.
                iFormatoProcedencia = 201
                If JuegoParado = False Then ManejarReloj(1)
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
                sJugada.Hch = 1
                sJugada.C1 = 2
                Dim DatosForm As FrmDatos2
                DatosForm = New FrmDatos2
                DatosForm.ShowDialog()
                DatosForm = Nothing
            Case 10 ' 3 PUNTOS RIVAL
                iFormatoProcedencia = 213
                sJugada.Hch = 3
                ' Here the clock call does not depend on JuegoParado.
                ManejarReloj(1)
                Dim DatosForm As FrmDatos2
                DatosForm = New FrmDatos2
                DatosForm.ShowDialog()
                DatosForm = Nothing
            Case 11 ' PERDIDA
                iFormatoProcedencia = 205
                sJugada.Hch = 2
                sJugada.C1 = 3
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
                Dim DatosForm As FrmDatos2
                DatosForm = New FrmDatos2
                DatosForm.ShowDialog()
                DatosForm = Nothing
            Case 12 ' TL
                iFormatoProcedencia = 201
                sJugada.Hch = 1
                sJugada.C1 = 3
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
                Dim DatosForm As FrmDatos2
                DatosForm = New FrmDatos2
                DatosForm.ShowDialog()
                DatosForm = Nothing
            Case 13 ' PERDIDA
                iFormatoProcedencia = 205
                ManejarReloj(1)
                sJugada.Hch = 2
                sJugada.C1 = 1
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
                Dim DatosForm As FrmDatos2
                DatosForm = New FrmDatos2
                DatosForm.ShowDialog()
                DatosForm = Nothing
            Case 14 ' TL
                iFormatoProcedencia = 201
                ManejarReloj(1)
                sJugada.Hch = 1
                sJugada.C1 = 1
                sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
                Dim DatosForm As FrmDatos2
                DatosForm = New FrmDatos2
                DatosForm.ShowDialog()
                DatosForm = Nothing
            ' This play is allowed in any match state. It has no direction (-1) and both sub-codes
            ' are zero.
            Case 15 ' FALTAS
                iFormatoProcedencia = 602
                sJugada.Hch = 10
                sJugada.C1 = 0
                sJugada.C2 = 0
                sJugada.Direccion = -1
                Dim DatosForm As FrmDatos2
                DatosForm = New FrmDatos2
                DatosForm.ShowDialog()
                DatosForm = Nothing
        End Select
        ' The first label shows the total score and the second shows the current part's score,
        ' both as "local - visitor".
        LabelMarcadorb(0).Text = Trim(CStr(sEquipos(0).NPuntos)) & " - " & Trim(CStr(sEquipos(1).NPuntos))
        LabelMarcadorb(1).Text = Trim(CStr(sEquipos(0).NPuntosCuarto)) & " - " & Trim(CStr(sEquipos(1).NPuntosCuarto))
        ' Sports 4 and 104 show elapsed time (TParte); all others show remaining time. For
        ' example, TiempoInicial 600 minus TParte 125 gives 475, shown as "07:55" through integer
        ' division and Mod.
        TiempoRestante = TiempoInicial - TParte
        Select Case DeporteElegido
            Case 3, 103
                _LabelT_0.Text = String.Format("{0:00}", TiempoRestante \ 60) & ":" & String.Format("{0:00}", TiempoRestante Mod 60)
            Case 4, 104
                _LabelT_0.Text = String.Format("{0:00}", TParte \ 60) & ":" & String.Format("{0:00}", TParte Mod 60)
            Case Else
                _LabelT_0.Text = String.Format("{0:00}", TiempoRestante \ 60) & ":" & String.Format("{0:00}", TiempoRestante Mod 60)
        End Select
        ' A pending event 10 chains a second data form after the first one. Possession goes to the
        ' team opposite sJugada2.iEqSel, and a fresh play with Hch 1 is opened. The labels are
        ' refreshed again, with the clock always in remaining-time form on this path.
        Select Case iEventoPendiente
            Case 10 'Hay que coger posesion tras canasta del equipo contrario al que ha marcado
                iEquipoActivo = EquipoContrario(sJugada2.iEqSel)
                iFormatoProcedencia = 201
                ResetAccion()
                sJugada.Hch = 1
                Dim DatosForm As FrmDatos2
                DatosForm = New FrmDatos2
                DatosForm.ShowDialog()
                DatosForm = Nothing
                LabelMarcadorb(0).Text = Trim(CStr(sEquipos(0).NPuntos)) & " - " & Trim(CStr(sEquipos(1).NPuntos))
                LabelMarcadorb(1).Text = Trim(CStr(sEquipos(0).NPuntosCuarto)) & " - " & Trim(CStr(sEquipos(1).NPuntosCuarto))
                TiempoRestante = TiempoInicial - TParte
                _LabelT_0.Text = String.Format("{0:00}", TiempoRestante \ 60) & ":" & String.Format("{0:00}", TiempoRestante Mod 60)
        End Select
        ' Possession is given to iEquipoActivo, which the chained event above may have changed.
        ' Both lists are redrawn, and focus returns to the possession box for the next entry.
        DarPosesion(iEquipoActivo)
        VisualizarJugadores(ListLocal, 1, 10)
        VisualizarJugadores(ListVisitante, 2, 10)
        TextEquipoPosesion.Focus()
    End Sub

End Class

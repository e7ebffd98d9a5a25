' Runs the live commentary screen for a timed race whose teams each have up to six drivers. On the
' first paint it loads the data and the race states, resets the send counters, asks for the send
' destination and the document language, then fills the team grid. The race state chosen in
' CbCarrera decides how the start and end of the race are recorded and sent. A self-rearming timer
' shows the elapsed race time, saves a copy of the match every 15 ticks and sends it when the
' bGenerarClf or bGenerarPelicula flags are set. Typed comments become new plays, or they replace
' the text of an existing play that was picked for editing.
Imports System.Windows.Forms
Imports System.Data
Imports CalleDex.Modulos_Connection_String_odbc
Public Class FrmDaytona
    ''' <summary>
    ''' Guards the one-time setup in the Paint handler. Load clears it, and the first paint sets it.
    ''' </summary>
    Dim bActivate As Boolean
    Dim HoraInicio As Integer

    Private Sub FrmDaytona_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        CenterToScreen()
        Me.Top = 0
        ' Clearing the guard here makes the next paint run the full setup.
        bActivate = False
        FormatoCarrera = FORMATO_DAYTONA
        iFormatoProcedencia = 0

        LbBandera.Visible = False
        TimerDaytona.Enabled = True

    End Sub

    ''' <summary>
    ''' Does the real setup work once, on the first paint, and returns at once on every later
    ''' repaint.
    ''' </summary>
    Private Sub FrmDaytona_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        If bActivate = True Then
            Exit Sub
        End If
        bActivate = True

        If bYaExistia = False Then
            LoadTextosMarcador(IdiomaDoc)
        End If

        CargarPilotosDeJugadoresTemporadas(CodigoCompeticion, Categoria)

        LoadEstadosCarrera()

        bTransmitir = False
        bTransmitiendo = False
        bTransmisionOnLine = True
        sEnvios.HoraUltimo = ""
        sEnvios.HoraUltimoMal = ""
        sEnvios.NEnviosMal = 0
        sEnvios.NEnviosOK = 0
        ' Reads the frame caption and the three send-counter labels from the message table, using
        ' the counters that were just reset to zero and empty.
        Frame6.Text = MensajesMotor(197)
        _Label3_0.Text = MensajesMotor(217) & ": " & (Trim(sEnvios.NEnviosOK))
        _Label3_1.Text = MensajesMotor(218) & ": " & (Trim(sEnvios.NEnviosMal))
        _Label3_2.Text = MensajesMotor(219) & ": " & (Trim(sEnvios.HoraUltimo))

        EstadoInterno = 1

        Dim sError As Short

        sError = SetColInTabla("DatosGenerales", "FinR", "", 0, "1", 2)

        If bTransmisionOnLine = True Then
            Me.LabelDirecto.Text = MensajesMotor(73) 'en directo
        Else
            Me.LabelDirecto.Text = MensajesMotor(72) 'en diferido
        End If
        iFormatoProcedencia = FORMATO_ONLINE
        ' The destination dialog and then the match-type dialog are modal, so the grid headers and
        ' the team list are built only after both are closed.
        Dim FrmSelDir2 As FrmSelDir2 = New FrmSelDir2()
        FrmSelDir2.ShowDialog()
        FrmSelDir2 = Nothing
        iFormatoProcedencia = 0
        iFormatoProcedencia = 307
        Dim FrmTipoPartido As FrmTipoPartido = New FrmTipoPartido()
        FrmTipoPartido.ShowDialog()
        FrmTipoPartido = Nothing

        PonerCabecerasDG()

        CargarEquiposPilotos(DG1)

        FrameEstado.Visible = True

        CargarDatosInicialesDaytona()

        ' Selects the combo entry whose state code matches CodEstadoCarrera, matching on the code
        ' and not on the list position. The change handler then sees the same state as before and
        ' exits without recording anything.
        For i As Short = 0 To (CbCarrera.Items.Count - 1)
            If CbCarrera.Items(i).indice = CodEstadoCarrera Then
                CbCarrera.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds sixteen columns: team in column 0 and six driver columns in the even columns 2 to 12.
    ''' The odd columns 1 to 13 stay hidden at minimum width, and columns 14 and 15 keep their
    ''' defaults.
    ''' </summary>
    Public Sub PonerCabecerasDG()
        DG1.ColumnCount = 16

        DG1.Columns(0).Width = 100
        ' Ancho 0: .NET lo lleva a MinimumWidth y Mono lo rechaza; se pone ese mínimo.
        DG1.Columns(1).Width = DG1.Columns(1).MinimumWidth
        DG1.Columns(1).Visible = False

        DG1.Columns(2).Width = 80
        DG1.Columns(3).Width = DG1.Columns(3).MinimumWidth
        DG1.Columns(3).Visible = False
        DG1.Columns(4).Width = 80
        DG1.Columns(5).Width = DG1.Columns(5).MinimumWidth
        DG1.Columns(5).Visible = False
        DG1.Columns(6).Width = 80
        DG1.Columns(7).Width = DG1.Columns(7).MinimumWidth
        DG1.Columns(7).Visible = False
        DG1.Columns(8).Width = 80
        DG1.Columns(9).Width = DG1.Columns(9).MinimumWidth
        DG1.Columns(9).Visible = False
        DG1.Columns(10).Width = 80
        DG1.Columns(11).Width = DG1.Columns(11).MinimumWidth
        DG1.Columns(11).Visible = False
        DG1.Columns(12).Width = 80
        DG1.Columns(13).Width = DG1.Columns(13).MinimumWidth
        DG1.Columns(13).Visible = False

        DG1.Columns(0).HeaderText = "Equipo"
        DG1.Columns(2).HeaderText = "Piloto"
        DG1.Columns(4).HeaderText = "Piloto"
        DG1.Columns(6).HeaderText = "Piloto"
        DG1.Columns(8).HeaderText = "Piloto"
        DG1.Columns(10).HeaderText = "Piloto"
        DG1.Columns(12).HeaderText = "Piloto"
    End Sub


    ''' <summary>
    ''' Each tick updates the race clock while the state code is 1 to 6. It also counts ticks toward
    ''' the periodic save and send, and in local mode it polls the MySQL comments.
    ''' </summary>
    Private Sub TimerDaytona_Tick(sender As Object, e As EventArgs) Handles TimerDaytona.Tick
        Dim FechaEnvio As String

        ' Stopping the timer for the duration of the handler and enabling it again at the end
        ' restarts the interval after the work is done, so slow saves or sends do not stack up
        ' ticks.
        TimerDaytona.Enabled = False

        ' This covers states 1 (Arrancar) and 2 (Carrera) from the combo list. States 0, 7, 8 and
        ' 10 leave the clock frozen.
        If CodEstadoCarrera > 0 And CodEstadoCarrera < 7 Then
            ' Builds a 14-digit local timestamp: four-digit year, then two digits each for month,
            ' day, hour, minute and second. This is the same layout as FechaHoraInicio.
            FechaEnvio = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
            FechaEnvio = FechaEnvio & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
            TiempoCarrera = CalcularTiempoCarrera(FechaHoraInicio, FechaEnvio)

            ' If no start stamp has been recorded yet, the current stamp becomes the start, so
            ' later ticks measure from it.
            If FechaHoraInicio = "" Then
                FechaHoraInicio = FechaEnvio
            End If

            MostrarTiempoCarrera(TiempoCarrera)
        End If

        Contador += 1

        ' Every 15 ticks it saves a copy of the match and sends it only if some action has flagged
        ' a table or play update. Both flags are cleared after the send, and the counter labels
        ' are refreshed.
        If Contador = 15 Then
            Call SalvarCopiaPartido()
            If bGenerarClf Or bGenerarPelicula Then
                Call EnviarPartido()
                bGenerarClf = False
                bGenerarPelicula = False
            End If
            _Label3_0.Text = MensajesMotor(217) & ": " & (Trim(sEnvios.NEnviosOK))
            _Label3_1.Text = MensajesMotor(218) & ": " & (Trim(sEnvios.NEnviosMal))
            _Label3_2.Text = MensajesMotor(219) & ": " & (Trim(sEnvios.HoraUltimo))

            Contador = 0
        End If

        ' The remote-server mode does nothing here. In other modes with online narration, comments
        ' are pulled from MySQL every sixth qualifying tick, when the counter goes past 5. If the
        ' connection is down, that tick tries to reopen it instead.
        If TipoEnvio = TIPO_REMOTO Then 'Envio por servidor
        Else
            If TipoNarracion = 2 Then 'online
                ContadorTiempoEnvioComentarios = ContadorTiempoEnvioComentarios + 1
                If ContadorTiempoEnvioComentarios > 5 Then
                    ContadorTiempoEnvioComentarios = 0
                    If bConexionMySql = True Then
                        Call IncluirCometariosDaytonaDeMySqlAPelicula()
                    Else
                        bConexionMySql = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)
                    End If
                End If
            End If
        End If

        TimerDaytona.Enabled = True

    End Sub


    ''' <summary>
    ''' After confirmation it marks the internal state as 7, writes FinR as "7" if the race has
    ''' finished and "0" otherwise, and forces a full send of table and plays. It then exports in
    ''' copy mode with online narration outside the test environment, and ends the whole
    ''' application.
    ''' </summary>
    Private Sub MnSalir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnSalir.Click
        Dim Res As MsgBoxResult
        Dim Shp As Integer

        Res = MsgBox("¿Quieres salir del programa? ", MsgBoxStyle.YesNo, MensajesMotor(14))

        If Res = MsgBoxResult.No Then Exit Sub
        EstadoInterno = 7
        Cursor = Cursors.WaitCursor

        If CodEstadoCarrera = 7 Then
            Shp = SetColInTabla("DatosGenerales", "FinR", "", 0, "7", 2)
        Else
            Shp = SetColInTabla("DatosGenerales", "FinR", "", 0, "0", 2)
        End If

        bGenerarClf = True
        bGenerarPelicula = True
        Call EnviarPartido()
        If TipoEnvio = TIPO_COPIA And TipoNarracion = 2 And bEntornoPruebas = 0 Then
            ExportarPartido()
        End If
        Cursor = Cursors.Default

        ' The End statement after Close terminates the entire program, not just this form.
        Me.Close()
        End

    End Sub

    ''' <summary>
    ''' Blank comments are ignored. A CR becomes a space, an LF is dropped and a tab becomes a
    ''' space, so "a" CR LF "b" is saved as "a b" on a single line.
    ''' </summary>
    Private Sub BtnSalvar_Click(sender As Object, e As EventArgs) Handles BtnSalvar.Click

        If Trim(TxtComentario.Text) = "" Then Exit Sub

        If InStr(Trim(TxtComentario.Text), vbCr) <> 0 Then
            TxtComentario.Text = Replace(Trim(TxtComentario.Text), vbCr, " ")
        End If

        If InStr(Trim(TxtComentario.Text), vbLf) <> 0 Then
            TxtComentario.Text = Replace(Trim(TxtComentario.Text), vbLf, "")
        End If

        If InStr(Trim(TxtComentario.Text), vbTab) <> 0 Then
            TxtComentario.Text = Replace(Trim(TxtComentario.Text), vbTab, " ")
        End If

        ' In edit mode the text replaces the comment of the play IdEditado. Otherwise a new play
        ' of type 6 is recorded.
        If iFormatoProcedencia = FORMATO_EDITAR Then
            Call ActualizarComentarioDaytona(IdEditado)
            iFormatoProcedencia = 0
        Else
            ResetAccion()
            sJugada.Hch = 6
            sJugada.Coment = Trim(TxtComentario.Text)
            ' Vuelta holds race seconds. Before the start it is -1 with 86400 seconds (24 h)
            ' remaining, and at the finish it is 86400 with none remaining. During the race, 3600
            ' seconds elapsed gives 82800 remaining, and both values are also stored as hour
            ' strings.
            Select Case CodEstadoCarrera
                Case 0
                    sJugada.Vuelta = -1
                    VueltasFaltan = 86400
                    sJugada.JA3 = ""
                    sJugada.JA2 = ""
                Case 7
                    sJugada.Vuelta = 86400
                    VueltasFaltan = 0
                    sJugada.JA3 = ""
                    sJugada.JA2 = ""
                Case Else
                    sJugada.Vuelta = TiempoCarrera
                    VueltasFaltan = 86400 - TiempoCarrera
                    sJugada.JA3 = PasarSegundosAStringHora(VueltasFaltan)
                    sJugada.JA2 = PasarSegundosAStringHora(TiempoCarrera)
            End Select



            ' The new play is recorded and a match copy saved at once. The edit path only changes
            ' the in-memory row.
            Call GrabarJugada()
            Call SalvarCopiaPartido()

        End If

        TxtComentario.Text = ""

        bGenerarPelicula = True

        If iFormatoProcedencia = FORMATO_EDITAR Then iFormatoProcedencia = 0

    End Sub

    ''' <summary>
    ''' Finds the Pelicula row whose ID equals idPel and overwrites its Comentario with the trimmed
    ''' text box. Only the first match is changed, and an unknown ID changes nothing.
    ''' </summary>
    Public Sub ActualizarComentarioDaytona(idPel As Integer)
        Dim TP3 As DataTable = DsBaseDatos.Tables("Pelicula")
        Dim filtro As String
        filtro = "ID = " & Trim(idPel)
        Dim found() As DataRow = TP3.Select(filtro)
        If found.Count > 0 Then
            found(0)("Comentario") = Trim(TxtComentario.Text)
        End If

    End Sub


    ''' <summary>
    ''' Opens the play picker in edit mode. A positive IdEditado afterwards loads that play's
    ''' comment into the box and keeps edit mode, so the next save updates that play instead of
    ''' adding a new one.
    ''' </summary>
    Private Sub MnEliminar_Click(sender As Object, e As EventArgs) Handles MnEliminar.Click

        iFormatoProcedencia = FORMATO_EDITAR
        Dim FrmNJugada As FrmNJugada = New FrmNJugada()
        FrmNJugada.ShowDialog()
        FrmNJugada = Nothing

        If IdEditado > 0 Then
            ObtenerComentario(TxtComentario, IdEditado)
            iFormatoProcedencia = FORMATO_EDITAR
        Else
            iFormatoProcedencia = 0
        End If

    End Sub

    ''' <summary>
    ''' Handles a change of race state. With online narration (TipoNarracion 2) it records the start
    ''' and finish plays, stores the state and sends the match. Otherwise it only copies the code
    ''' into strPrueba.
    ''' </summary>
    Private Sub CbCarrera_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbCarrera.SelectedIndexChanged
        Dim EstadoAnterior As Short
        Dim sError As Integer
        Dim sHora As String


        EstadoAnterior = CodEstadoCarrera

        'Seleccionar el estado
        CodEstadoCarrera = CbCarrera.SelectedItem.indice


        ' Choosing the current state again does nothing. This also covers the selection made at
        ' the end of the setup.
        If CodEstadoCarrera = EstadoAnterior Then Exit Sub

        If TipoNarracion = 2 Then

            ' For classification ids 5 and 11, states 0 to 3 skip recording the state and the
            ' start or finish plays, but still save the state, update the menus and send.
            If (strPrueba.IdClf = 5 Or strPrueba.IdClf = 11) And CodEstadoCarrera >= 0 And CodEstadoCarrera <= 3 Then
                GoTo fin
            End If

            strPrueba.Estado = CodEstadoCarrera

            ' Only the step from 0 (Preparado) to 1 (Arrancar) starts the race: it stores the
            ' 14-digit start stamp in DatosGenerales and resets the clock to zero.
            If EstadoAnterior = 0 And CodEstadoCarrera = 1 Then  'Listo pasa a Arrancar
                FechaHoraInicio = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
                FechaHoraInicio = FechaHoraInicio & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
                sError = SetColInTabla("DatosGenerales", "HRI", "Jornada", Jornada, FechaHoraInicio, 1)
                Dim Ahora As Date = My.Computer.Clock.LocalTime
                ' Seconds since midnight, so 14:30:05 gives 50400 + 1800 + 5 = 52205.
                TiempoInicioCarrera = Ahora.Hour * 3600 + Ahora.Minute * 60 + Ahora.Second
                sHora = String.Format("{0:00}", TimeOfDay.Hour) & ":" & String.Format("{0:00}", TimeOfDay.Minute) & ":" & String.Format("{0:00}", TimeOfDay.Second)
                TimerDaytona.Enabled = True
                If TipoNarracion = 2 Then
                    If strPrueba.IdClf = 1 Then
                        If DeporteElegido = 11 Then
                            sError = SetColInTabla("DatosGenerales", "INC", "Jornada", Jornada, Trim(0), 2)
                            LbBandera.Visible = True
                            LbBandera.BackColor = Color.Green
                        End If
                        ActualizaHoraPrueba(1, "HRI1", sHora)
                    End If

                    ResetAccion()
                    sJugada.C1 = 14 'ARRACAR CARRERA
                    sJugada.Hch = 10
                    TiempoCarrera = 0
                    sJugada.Vuelta = 0
                    VueltasFaltan = 86400
                    MostrarTiempoCarrera(TiempoCarrera)
                    GrabarJugada()
                    SalvarCopiaPartido()
                    ' After the start play is recorded and saved, the clock-synchronisation dialog
                    ' opens so the displayed race time can be adjusted.
                    Dim FrmSincReloj As FrmSincReloj = New FrmSincReloj()
                    FrmSincReloj.ShowDialog()
                    FrmSincReloj = Nothing
                End If

            ElseIf EstadoAnterior <> 7 And CodEstadoCarrera = 7 Then 'En carrera pasa a fin carrera
                ' Entering state 7 from any other state records the closing play once. Reselecting
                ' 7 never reaches here, because the equal-state check exits first.
                ResetAccion()
                sJugada.C1 = 15 'CERRAR CARRERA
                sJugada.Hch = 10
                VueltasFaltan = 0
                VueltaActual = 86400
                GrabarJugada()
                SalvarCopiaPartido()
            End If

' Label reached both normally and by the skip above. The state is always saved before the menus
' are updated.
fin:
            GuardarEstado()

            Select Case CodEstadoCarrera
                Case 8, 10 'Suspendido
                    MnSalir.Enabled = True

                Case 7 'Fin
                    sHora = String.Format("{0:00}", TimeOfDay.Hour) & ":" & String.Format("{0:00}", TimeOfDay.Minute) & ":" & String.Format("{0:00}", TimeOfDay.Second)
                    If strPrueba.IdClf = 1 Then
                        ActualizaHoraPrueba(1, "HF1", sHora)
                        MnClasificacion.Visible = True
                    End If
                    MnSalir.Enabled = True

            End Select

            ' Every state change under online narration forces a table and play send right away,
            ' without waiting for the timer.
            bGenerarClf = True
            bGenerarPelicula = True
            EnviarPartido()

        Else
            ' Without online narration the state is only copied into both fields. No play is
            ' recorded and nothing is sent.
            strPrueba.IdSubPrb = CodEstadoCarrera
            strPrueba.Estado = CodEstadoCarrera
        End If

    End Sub

    ''' <summary>
    ''' Formats a number of seconds as hh:mm:ss. For example, 3725 gives 1 hour, (3725 - 3600) \ 60
    ''' = 1 minute and 125 Mod 60 = 5 seconds, so "01:01:05". The value 86400 shows as "24:00:00".
    ''' </summary>
    Sub MostrarTiempoCarrera(ByVal iTiempoCarrera As Integer)
        Dim sTiempoCarrera As String
        Dim Horas As Integer
        Dim Minutos As Integer
        Dim Segundos As Integer
        Horas = iTiempoCarrera \ 3600
        Minutos = (iTiempoCarrera - Horas * 3600) \ 60
        Segundos = (iTiempoCarrera - Horas * 3600) Mod 60
        sTiempoCarrera = String.Format("{0:00}", Horas) & ":" & String.Format("{0:00}", Minutos) & ":" & String.Format("{0:00}", Segundos)
        TxtTCarrera.Text = sTiempoCarrera
    End Sub


    ''' <summary>
    ''' Fills the combo in display order with the state codes 0, 1, 2, 8, 7 and 10. Texts are taken
    ''' from the message table at 125 plus the list position, so position and code differ from the
    ''' fourth entry onwards.
    ''' </summary>
    Sub LoadEstadosCarrera()
        Dim iCont As Short
        For iCont = 0 To 5
            Select Case iCont
                Case 0
                    CbCarrera.Items.Add(New ELista(MensajesMotor(125 + iCont), 0, ""))  'Preparado
                Case 1
                    CbCarrera.Items.Add(New ELista(MensajesMotor(125 + iCont), 1, "")) 'Arrancar
                Case 2
                    CbCarrera.Items.Add(New ELista(MensajesMotor(125 + iCont), 2, "")) 'Carrera
                Case 3
                    CbCarrera.Items.Add(New ELista(MensajesMotor(125 + iCont), 8, ""))  'Neutralizada
                Case 4
                    CbCarrera.Items.Add(New ELista(MensajesMotor(125 + iCont), 7, ""))  'Final
                Case 5
                    CbCarrera.Items.Add(New ELista(MensajesMotor(125 + iCont), 10, ""))  'Suspendido
            End Select
        Next iCont
    End Sub

    ''' <summary>
    ''' Clicking a grid cell appends its trimmed value, with a space on each side, to the comment
    ''' being typed.
    ''' </summary>
    Private Sub DG1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellContentClick
        TxtComentario.Text = TxtComentario.Text & " " & Trim(DG1.CurrentCell.Value) & " "
    End Sub

    Private Sub SincronizarTiempoCarreraToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SincronizarTiempoCarreraToolStripMenuItem.Click
        Dim FrmSincReloj As FrmSincReloj = New FrmSincReloj()
        FrmSincReloj.ShowDialog()
        FrmSincReloj = Nothing
    End Sub

    Private Sub MnTiempo_Click(sender As Object, e As EventArgs) Handles MnTiempo.Click
        iFormatoProcedencia = 202
        Dim FrmEspectadores As FrmEspectadores = New FrmEspectadores()
        FrmEspectadores.ShowDialog()
        FrmEspectadores = Nothing
    End Sub

    Private Sub MnPreparado_Click(sender As Object, e As EventArgs) Handles MnPreparado.Click
    End Sub

    Private Sub MnBase_Click(sender As Object, e As EventArgs) Handles MnBase.Click
        CargarPilotosDeJugadoresTemporadas(CodigoCompeticion, Categoria)
        CargarEquiposPilotos(DG1)
    End Sub

    Private Sub MnOnline_Click(sender As Object, e As EventArgs) Handles MnOnline.Click
        If TipoEnvio = TIPO_REMOTO Then 'Envio por servidor
            iFormatoProcedencia = FORMATO_SEL_URL_ENVIO
            Dim FrmSelDir2 As FrmSelDir2 = New FrmSelDir2()
            FrmSelDir2.ShowDialog()
            FrmSelDir2 = Nothing
        Else
            iFormatoProcedencia = FORMATO_ONLINE
            Dim FrmSelDir2 As FrmSelDir2 = New FrmSelDir2()
            FrmSelDir2.ShowDialog()
            FrmSelDir2 = Nothing
        End If

    End Sub

    Private Sub MnClasificacion_Click(sender As Object, e As EventArgs) Handles MnClasificacion.Click
        Dim FrmClfDayto As FrmClfDaytona = New FrmClfDaytona()
        FrmClfDayto.ShowDialog()
        FrmClfDayto = Nothing
        bGenerarClf = True
    End Sub

    Private Sub CmdEnviar_Click(sender As Object, e As EventArgs) Handles CmdEnviar.Click
        bGenerarPelicula = True
        bGenerarClf = True
    End Sub

    Private Sub Mn_Twitt_Click(sender As Object, e As EventArgs) Handles Mn_Twitt.Click
        Dim FrmTwitt As FrmTwitt = New FrmTwitt()
        FrmTwitt.ShowDialog()
        FrmTwitt = Nothing
        bGenerarPelicula = True
    End Sub

    ' Menús que FrmDaytona comparte con FrmMain (allí están sus handlers de igual nombre), aquí sobre
    ' los controles de este formulario: la rejilla de equipos DG1 en lugar de LstPilotos y sin las
    ' casillas de vueltas. MnNombre y MnAnadir tampoco hacen nada en FrmMain.
    Private Sub MnInit_Click(sender As Object, e As EventArgs) Handles MnInit.Click
        ' The spectators dialog is offered only before the start (state 0). The state is then
        ' saved and the online destination dialog opened, and exiting is disabled afterwards.
        If CodEstadoCarrera = 0 Then
            iFormatoProcedencia = 201
            Dim Frm As New FrmEspectadores
            Frm.ShowDialog()
        End If
        GuardarEstado()
        SalvarCopiaPartido()
        iFormatoProcedencia = FORMATO_ONLINE
        Dim Frm2 As New FrmSelDir2
        Frm2.ShowDialog()
        iFormatoProcedencia = 0
        MnSalir.Enabled = False
    End Sub

    Private Sub MnLog_Click(sender As Object, e As EventArgs) Handles MnLog.Click
        Dim Frm As New FrmLogEnvios
        Frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Loads the grid from the MySQL classification source that matches IdClf 1 or 12. Any other id
    ''' loads nothing but still saves and switches the menus, so only Recargar can re-enable this
    ''' option.
    ''' </summary>
    Private Sub MnParrilla_Click(sender As Object, e As EventArgs) Handles MnParrilla.Click
        Select Case strPrueba.IdClf
            Case 1
                CargarPilotosDeClasificacionMySql(CodigoCompeticion, Nothing, 5)
            Case 12
                CargarClasificacionDeParrillaMysql(CodigoCompeticion, CShort(Jornada), 13)
        End Select
        SalvarCopiaPartido()
        MnParrilla.Enabled = False
        MnBase.Enabled = False
        MnRecargar.Enabled = True
        CargarEquiposPilotos(DG1)
    End Sub

    ''' <summary>
    ''' After confirmation this only re-enables the two load options. It does not reload the grid.
    ''' </summary>
    Private Sub MnRecargar_Click(sender As Object, e As EventArgs) Handles MnRecargar.Click
        If MsgBox(MensajesMotor(67), vbYesNo, MensajesMotor(14)) = MsgBoxResult.Yes Then
            MnParrilla.Enabled = True
            MnBase.Enabled = True
            MnRecargar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Only classification ids 1 and 12 allow changing the lap count.
    ''' </summary>
    Private Sub MnVueltas_Click(sender As Object, e As EventArgs) Handles MnVueltas.Click
        Dim sVueltas As String
        If (strPrueba.IdClf = 1) Or (strPrueba.IdClf = 12) Then
            ' The prompt repeats until the trimmed input is numeric. Cancel returns an empty
            ' string, so it keeps asking.
            Do
                sVueltas = InputBox(MensajesMotor(301), MensajesMotor(14), Trim(CStr(Vueltas)))
            Loop Until IsNumeric(Trim(sVueltas))
            Vueltas = CShort(sVueltas)
            GuardarVueltasTotales(strPrueba.IdClf, Vueltas)
            GuardarVueltaActual(strPrueba.IdClf, VueltaActual)
            ' Remaining laps are the total minus the current lap, so 50 total at lap 12 leaves 38.
            VueltasFaltan = Vueltas - VueltaActual
            GuardarEstado()
            SalvarCopiaPartido()
        End If
    End Sub

    ''' <summary>
    ''' One handler for the three name-style items: the chosen item is disabled and the other two
    ''' enabled, so exactly one style is active and greyed out.
    ''' </summary>
    Private Sub MnUNombre_Click(sender As Object, e As EventArgs) Handles MnUNombre.Click, MnUApellido.Click, MnUAbr.Click
        MnUNombre.Enabled = Not (sender Is MnUNombre)
        MnUApellido.Enabled = Not (sender Is MnUApellido)
        MnUAbr.Enabled = Not (sender Is MnUAbr)
        If sender Is MnUNombre Then
            TipoNombre = TIPO_NOMBRE_COMPLETO
        ElseIf sender Is MnUApellido Then
            TipoNombre = TIPO_APELLIDO
        Else
            TipoNombre = TIPO_ABREVIATURA
        End If
    End Sub

    Private Sub MnClfParrilla_Click(sender As Object, e As EventArgs) Handles MnClfParrilla.Click
        Select Case strPrueba.IdClf
            Case 1
                CargarClasificacionDeParrillaMysql(CodigoCompeticion, CShort(Jornada), 5)
            Case 12
                CargarClasificacionDeParrillaMysql(CodigoCompeticion, CShort(Jornada), 13)
        End Select
        MnClfParrilla.Enabled = False
        SalvarCopiaPartido()
        bGenerarClf = True
    End Sub

    ''' <summary>
    ''' Toggles between live and delayed transmission, updating the menu text and the status label
    ''' to match.
    ''' </summary>
    Private Sub MnDirecto_Click(sender As Object, e As EventArgs) Handles MnDirecto.Click
        If bTransmisionOnLine Then
            MnDirecto.Text = MensajesMotor(69)
            bTransmisionOnLine = False
            LabelDirecto.Text = MensajesMotor(72)
        Else
            MnDirecto.Text = MensajesMotor(70)
            LabelDirecto.Text = MensajesMotor(73)
            bTransmisionOnLine = True
        End If
    End Sub

    Private Sub MnIdm_Click(sender As Object, e As EventArgs) Handles MnIdm.Click
        iFormatoProcedencia = FORMATO_IDIOMA_DOC
        Dim FF As New FrmTipoPartido
        FF.ShowDialog()
        iFormatoProcedencia = 0
    End Sub

    ''' <summary>
    ''' Blocks the tyre dialog only when the classification id is neither 1 nor 12 and the race is
    ''' still in state 0. In every other case it opens the dialog and flags the table for sending.
    ''' </summary>
    Private Sub MnTN_Click(sender As Object, e As EventArgs) Handles MnTN.Click
        If Not (strPrueba.IdClf = 1) And Not (strPrueba.IdClf = 12) And CodEstadoCarrera = 0 Then
            MsgBox(MensajesMotor(489), MsgBoxStyle.Critical, MensajesMotor(14))
        Else
            Dim Formulario As New FrmTipoNeumatico
            Formulario.ShowDialog()
            bGenerarClf = True
        End If
    End Sub

End Class

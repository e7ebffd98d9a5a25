' Builds per-team chart counters for one match from an F24 event XML file and saves them.
' ImportarF24ParaGraficoAs downloads and loads the file and fills the shared match record strF24
' from the Game attributes and the Calendario table. ProcesarF24ParaRellenarDatosGrafico then
' walks every Event node, tracks period clock state, and routes selected type_ids to the
' EV_*_Grafico handlers. Each handler picks a side by comparing the event's team_id with
' strF24.idLocElvitra and adds to strGrafico(0) for home or strGrafico(1) for away. strF24 must be
' filled before processing, because every handler depends on it to assign sides.
Imports System.Xml

Module Mdl_GraficosAs

    ''' <summary>
    ''' Holds the loaded F24 document between the loading step and the processing call; it is set to
    ''' Nothing at the end of each import.
    ''' </summary>
    Dim XmlFileEv As XmlDocument
    ''' <summary>
    ''' XmlEvents is first used for the Games/Game node list to read match attributes, then released
    ''' before processing starts.
    ''' </summary>
    Dim XmlEvents, XmlJug, XmlData As XmlNodeList

    ''' <summary>
    ''' Runs the full import for one match: download, load, reset, read header, look up the calendar
    ''' row, process events, save. A failure at any step after loading is logged, and
    ''' GrabarDatosGrafico is then not reached, so no partial chart is saved.
    ''' </summary>
    Public Sub ImportarF24ParaGraficoAs(ByVal idCompeElvitra As Integer, ByVal idSeasonElvitra As Integer, ByVal idGameElvitra As Long)
        Dim nbF24, strSql As String
        Dim rsGraficos As ADODB.Recordset

        ' The download helper returns the local file name of the F24 file, and an empty string
        ' when nothing was obtained.
        nbF24 = Mdl_Bajar.BajarArchivoTipoPartido(idCompeElvitra, idSeasonElvitra, "F24", idGameElvitra, "")
        If nbF24 = "" Then Exit Sub

        Try
            XmlFileEv = New XmlDocument
            XmlFileEv.Load(nbF24)
        Catch ex As Exception
            MsgBox(ex.ToString)
            WriteLog("ImportarF24: No se ha podido cargar el archivo: " & nbF24 & " Err:" & ex.ToString, 1)
            Exit Sub
        End Try

        Try
            ' The counters and team data are cleared before the header is read, so values from the
            ' previous match cannot leak into this one.
            ResetDatosGrafico()
            ResetStrEquipos()

            ' Only the first Games/Game node is read. If there is none, XmlEvents(0) is Nothing,
            ' the next line throws, and the outer catch logs it without saving.
            XmlEvents = XmlFileEv.SelectNodes("Games/Game")

            ' Attribute values are trimmed strings. Later handlers compare team_id against
            ' idLocElvitra to decide home (lado 1) or away (lado 2).
            strF24.idParElvitra = Trim(XmlEvents(0).SelectSingleNode("@id").Value)
            strF24.idCompeElvitra = Trim(XmlEvents(0).SelectSingleNode("@competition_id").Value)
            strF24.idSeason = Trim(XmlEvents(0).SelectSingleNode("@season_id").Value)
            strF24.nbLocElvitra = Trim(XmlEvents(0).SelectSingleNode("@home_team_name").Value)
            strF24.nbVisElvitra = Trim(XmlEvents(0).SelectSingleNode("@away_team_name").Value)
            strF24.nbCompeElvitra = Trim(XmlEvents(0).SelectSingleNode("@competition_name").Value)

            strF24.idLocElvitra = Trim(XmlEvents(0).SelectSingleNode("@home_team_id").Value)
            strF24.idVisElvitra = Trim(XmlEvents(0).SelectSingleNode("@away_team_id").Value)
            strF24.nbFicheroPar = nbF24
            strF24.elvitraAttendance = 0
            ' Only EP1 competitions are listed for this job (ListaCompeticionesGraficoAs): GrabarDatosGrafico saves for EP1.
            strF24.ServiciosFin = "EP1"

            ' ProcesarF24ParaRellenarDatosGrafico resets idEstado to 0 at its start, so this value
            ' is only seen by code that reads it before processing.
            strTiempoF24.idEstado = 7

            XmlEvents = Nothing

            'Cargamos el ID de nuestro partido
            Dim idCalElvitra As Long = Long.Parse(Trim(strF24.idParElvitra), Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture)
            ' The id is parsed into a Long and formatted with the invariant culture, so the SQL
            ' literal contains only digits. A non-numeric id raises a FormatException, which goes
            ' to the outer catch and skips the save.
            strSql = "SELECT * FROM Calendario WHERE idCalElvitra = " & idCalElvitra.ToString(Globalization.CultureInfo.InvariantCulture)
            rsGraficos = New ADODB.Recordset
            rsGraficos.Open(strSql, bdMySQL)
            ' With no matching Calendario row, the local ids (idCompe, idPar, codFase, iJornada,
            ' idLoc, idVis) stay as they were after the resets.
            If Not rsGraficos.EOF Then
                strF24.idCompe = rsGraficos.Fields("idCompe").Value
                strF24.idPar = rsGraficos.Fields("idCal").Value
                strF24.codFase = rsGraficos.Fields("CodFase").Value
                strF24.iJornada = rsGraficos.Fields("Jornada").Value
                strF24.idLoc = rsGraficos.Fields("idLoc").Value
                strF24.idVis = rsGraficos.Fields("idVis").Value
            End If
            ' The recordset is closed before event processing, so the connection bdMySQL is free
            ' for later use.
            rsGraficos.Close()
            rsGraficos = Nothing

            ' Processing must come after the header is read, because side assignment in every
            ' handler uses strF24.idLocElvitra and strF24.idVisElvitra.
            ProcesarF24ParaRellenarDatosGrafico(XmlFileEv)

            ' Saving happens only when processing returned normally. Errors inside processing are
            ' logged there and do not block the save.
            GrabarDatosGrafico()

        Catch ex As Exception
            ' Any error from header parsing, the SQL lookup, processing or saving ends up here.
            ' The document reference is still released below.
            WriteLog("ImportarF24: No se ha podido cargar el archivo: " & nbF24 & " Err:" & ex.ToString, 1)
        End Try

        Try
            XmlFileEv = Nothing
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Resets the clock state, then visits each Games/Game/Event node in document order. It updates
    ''' the per-period elapsed time and dispatches shots, saves, fouls and cards to their handlers.
    ''' Each event has its own try, so a malformed event is logged and the loop continues with the
    ''' next one.
    ''' </summary>
    Public Sub ProcesarF24ParaRellenarDatosGrafico(ByVal XmlF24 As XmlDocument)
        Dim nEventos As XmlNodeList
        Dim f As Integer
        Dim indexEventos As Short
        Dim nEstados As XmlNodeList

        'Inicializamos controles de tiempo
        strTiempoF24.idEstado = 0
        ' All period flags and the clock fields start cleared on every call, so repeated imports
        ' do not carry timing over.
        strTiempoF24.parte = 0
        strTiempoF24.minuto = 0
        strTiempoF24.segundo = 0
        strTiempoF24.bInit1 = False
        strTiempoF24.bInit2 = False
        strTiempoF24.bInit3 = False
        strTiempoF24.bInit4 = False
        strTiempoF24.bInit5 = False
        strTiempoF24.bFin1 = False
        strTiempoF24.bFin2 = False
        strTiempoF24.bFin3 = False
        strTiempoF24.bFin4 = False
        strTiempoF24.bFinP = False
        strTiempoF24.timestamp = ""

        Try

            ' Tiempopartes holds one elapsed-seconds value per period 1 to 4, at indices 0 to 3.
            For f = 0 To 3
                Tiempopartes(f) = 0
            Next f


            ' Events are taken from the whole document. They are processed in file order, so each
            ' period's time ends up as that of the last qualifying event seen.
            nEventos = XmlF24.SelectNodes("Games/Game/Event")

            'Ahora procesamos la carga de datos del archivo F24
            For indexEventos = 0 To nEventos.Count - 1
                Try
                    'Vamos a definir el tiempo. Si entramos en un periodo distinto de HalfTime, recalculamos el tiempo.
                    f = Trim(nEventos(indexEventos).SelectSingleNode("@period_id").Value)

                    ' aqui miramos si nos interesa este período
                    If f < 5 And f > 0 Then
                        ' Only periods 1 to 4 update the clock, and events with type_id 43 are
                        ' left out of the time tracking. The dispatch below still runs for every
                        ' period.
                        If CInt(Trim(nEventos(indexEventos).SelectSingleNode("@type_id").Value)) <> 43 Then

                            ' minuto and segundo receive the match-clock min and sec of the event.
                            ' The timestamp attribute is optional, and an empty string is stored
                            ' when it is missing.
                            strTiempoF24.parte = f
                            strTiempoF24.minuto = Trim(nEventos(indexEventos).SelectSingleNode("@min").Value)
                            strTiempoF24.segundo = Trim(nEventos(indexEventos).SelectSingleNode("@sec").Value)
                            Try
                                strTiempoF24.timestamp = Trim(nEventos(indexEventos).SelectSingleNode("@timestamp").Value)
                            Catch ex As Exception
                                strTiempoF24.timestamp = ""
                            End Try


                            ' The match clock is converted to seconds and then shifted so each
                            ' period starts near zero. For example, period 2 at min 52 sec 10
                            ' gives 3130 - 2700 = 430.
                            Tiempopartes(f - 1) = (strTiempoF24.minuto * 60) + strTiempoF24.segundo

                            ' The offsets are 0 for period 1, 2700 s for period 2, 5400 s for
                            ' period 3, and 5400 + 900 = 6300 s for period 4. For example, period
                            ' 4 at min 110 sec 0 gives 6600 - 6300 = 300.
                            Select Case f
                                Case 1
                                Case 2
                                    Tiempopartes(1) = Tiempopartes(1) - (45 * 60)
                                Case 3
                                    Tiempopartes(2) = Tiempopartes(2) - (2 * 45 * 60)
                                Case 4
                                    Tiempopartes(3) = Tiempopartes(3) - (2 * 45 * 60) - (15 * 60)
                            End Select
                        End If
                    End If


                    'Si es de un período que no nos interesa, saltaremos al siguiente evento.

                    Select Case CInt(Trim(nEventos(indexEventos).SelectSingleNode("@type_id").Value))
                        ' Only type_ids 4, 10, 13, 14, 15, 16 and 17 call a handler, and every
                        ' other type is ignored. The foul, card and save handlers do not check
                        ' period_id themselves, while the shot handlers only count periods below
                        ' 5.
                        Case 1
                            'un pase
                        Case 2
                            'intento de pase                        
                        Case 3
                            ' EV_Take_On_Goal
                        Case 4
                            EV_Foul_Grafico(nEventos, indexEventos)
                        Case 5
                            ' ev_touch_out
                        Case 6
                            ' EV_Offside_Pass
                        Case 7
                            ' ev_challenge
                        Case 8
                            ' EV_Rebound 
                        Case 9
                            'EV_Clearance
                        Case 10
                            EV_Save_Grafico(nEventos, indexEventos)
                        Case 11
                            ' EV_Miss
                        Case 12
                            ' EV_Post
                        Case 13
                            EV_Shot_Miss_Grafico(nEventos, indexEventos)
                        Case 14
                            EV_Shot_Post_Grafico(nEventos, indexEventos)
                        Case 15
                            EV_Shot_Saved_Grafico(nEventos, indexEventos)
                        Case 16
                            EV_Shot_Goal_Grafico(nEventos, indexEventos)
                        Case 17
                            EV_Card_Grafico(nEventos, indexEventos)
                        Case 18
                            ' EV_Substitution'En vez de esto emplearemos la line_up  o la player_changes
                        Case 19
                            ' EV_Free_Kick
                        Case 20
                            ' EV_Corner_Awarded
                        Case 21
                            'ev_player_off

                        Case 22
                            'ev_player_on
                        Case 23, 25 'Inicio de 2ª parte
                        Case 24
                            'ev_start_of_delay
                        Case 27
                            'NotReal
                        Case 30
                            ' EV_End_Period
                        Case 32
                            'End of delay
                        Case 34
                            'EV_Other_team
                        Case 37
                            'EV_Other_out
                        Case 41
                            ' EV_Hand
                        Case 43
                            ' EV_Missdrop
                        Case 45
                            'ev_offside_pass
                        Case 49
                            ' EV_Own_goal
                        Case 50
                            ' EV_Throw_In
                        Case 52
                            ' EV_Keeper_pick_up
                        Case 59
                        Case 61
                            ' ev_box_catch
                        Case Else

                    End Select


                Catch ex As Exception
                    ' The log names the event error, and the loop moves on to the next index.
                    WriteLogPartido("Error: procesarF24: " & ex.ToString, 1)
                End Try
            Next indexEventos

            nEventos = Nothing

        Catch ex As Exception
            WriteLogPartido("Error: ProcesarF24: " & ex.ToString, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Counts a goal for chart totals. It credits the scoring side with goals per half and,
    ''' depending on the attack type, with set-play or penalty goals. It also mirrors each count
    ''' into the conceding side's _C or _P counters. Events from period 5 and above are ignored.
    ''' </summary>
    Public Sub EV_Shot_Goal_Grafico(ByVal XmlEv As XmlNodeList, ByVal indexEv As Short)
        Dim idJug, idAutor, idEquipo, idEquipoContra, lado, ladoCont As Integer
        Dim rpcn As Integer
        Dim sql As String

        Try
            ' strJugada is shared module state, so it is cleared first and no fields from the
            ' previous event remain.
            ResetStrJugada()

            idJug = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            rpcn = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)

            If strJugada.parte < 5 Then

                ' When qualifier 28 is present, the sides are swapped: the event's team becomes
                ' ladoCont and the other team gets the goal. c2 is forced to 5, and no Remates is
                ' added for either side.
                If GetQualifier(XmlEv.Item(indexEv), 28) Then
                    idEquipo = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
                    ' Single-line If with colon-separated statements: every statement after Then
                    ' runs when the team matches home, and every statement after Else runs
                    ' otherwise.
                    If idEquipo = strF24.idLocElvitra Then lado = 2 : idEquipoContra = strF24.idVisElvitra : ladoCont = 1 Else lado = 1 : idEquipoContra = strF24.idLocElvitra : ladoCont = 2
                    sql = "NumRematesAFavor,NumGolesAFavor,NumRematesPorteria"
                    strJugada.c2 = 5
                Else
                    idEquipo = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
                    If idEquipo = strF24.idLocElvitra Then lado = 1 : idEquipoContra = strF24.idVisElvitra : ladoCont = 2 Else lado = 2 : idEquipoContra = strF24.idLocElvitra : ladoCont = 1
                    sql = "NumRemates,NumGolesAFavor,NumRematesPorteria"
                    sql = "NumRematesAFavor,NumGolesAFavor,NumRematesPorteria"


                    ' Only goals without qualifier 28 count as a shot for the scoring side.
                    strGrafico(lado - 1).Remates = strGrafico(lado - 1).Remates + 1

                End If

                ' Only periods 1 and 2 feed the per-half goal counters. Goals in periods 3 and 4
                ' still count in the H, FD, Est and penalty totals below.
                Select Case strJugada.parte
                    Case 1
                        strGrafico(lado - 1).Goles_1_F = strGrafico(lado - 1).Goles_1_F + 1
                        strGrafico(ladoCont - 1).Goles_1_C = strGrafico(ladoCont - 1).Goles_1_C + 1
                    Case 2
                        strGrafico(lado - 1).Goles_2_F = strGrafico(lado - 1).Goles_2_F + 1
                        strGrafico(ladoCont - 1).Goles_2_C = strGrafico(ladoCont - 1).Goles_2_C + 1
                End Select


                sql = "NumGolesEnContra"
                sql = "NumRematesEnContra,NumGolesEnContra"

                strJugada.c3 = 7
                strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
                strJugada.Ev = 2
                strJugada.imp = 3

                strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
                strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
                strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)
                ' The value returned here selects the H counters below when it equals 3.
                strJugada.c1 = GetCaracteristicaCorporal(XmlEv.Item(indexEv))


                If strJugada.c1 = 3 Then
                    strGrafico(lado - 1).Goles_H_F = strGrafico(lado - 1).Goles_H_F + 1
                    strGrafico(ladoCont - 1).Goles_H_C = strGrafico(ladoCont - 1).Goles_H_C + 1
                End If


                ' The c2 value 5 from the qualifier-28 path is kept, so that goal falls into Case
                ' 4, 5, 6 and adds no attack-type counter.
                If strJugada.c2 <> 5 Then strJugada.c2 = GetTipoJugadaRemateGrafico(XmlEv, indexEv, idEquipo)

                ' The code values come from GetTipoJugadaRemateGrafico. 7 feeds the FD counters, 8
                ' to 11 feed Est, and 3 feeds both penalty counter pairs.
                Select Case (strJugada.c2)
                    Case 7
                        'procedemos a obtener la jugada concreta que define la situación del remate a gol
                        strGrafico(lado - 1).Goles_FD_F = strGrafico(lado - 1).Goles_FD_F + 1
                        strGrafico(ladoCont - 1).Goles_FD_C = strGrafico(ladoCont - 1).Goles_FD_C + 1
                    Case 8, 9, 10, 11
                        'procedemos a obtener la jugada concreta que define la situación del remate a gol
                        strGrafico(lado - 1).Goles_Est_F = strGrafico(lado - 1).Goles_Est_F + 1
                        strGrafico(ladoCont - 1).Goles_Est_C = strGrafico(ladoCont - 1).Goles_Est_C + 1

                    Case 3
                        ' A goal from a penalty adds to Penaltis_M as well as Penaltis_F for the
                        ' scorer, and to both Penaltis_E and Penaltis_C for the opponent.
                        strGrafico(lado - 1).Penaltis_M = strGrafico(lado - 1).Penaltis_M + 1
                        strGrafico(lado - 1).Penaltis_F = strGrafico(lado - 1).Penaltis_F + 1
                        strGrafico(ladoCont - 1).Penaltis_E = strGrafico(ladoCont - 1).Penaltis_E + 1
                        strGrafico(ladoCont - 1).Penaltis_C = strGrafico(ladoCont - 1).Penaltis_C + 1
                    Case 4, 5, 6
                        ' Aqui entraremos en el caso de que resulta que la falta la ha cometido un jugador del mismo equipo y simplemente
                        ' se anulará o se sancionará. En tal caso no le daremos nungún valor.
                    Case Else

                End Select


            End If

        Catch ex As Exception
            WriteLogPartido("Error EV_Shot_Goal_Grafico. Err: " & ex.ToString, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Counts a shot on target for the shooting side, plus penalty counters when the shot
    ''' classifies as 3. Periods 5 and above are skipped.
    ''' </summary>
    Public Sub EV_Shot_Saved_Grafico(ByVal XmlEv As XmlNodeList, ByVal indexEv As Short)
        Dim idJug, idAutor, idEquipo, idEquipoContra, lado, ladoCont As Integer
        Dim emparej, auxInt, rpcn As Integer
        Dim sql As String

        Try
            ResetStrJugada()

            idJug = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            idEquipo = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            rpcn = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)

            If strJugada.parte < 5 Then


                ' Side is fixed by the event's team, and idEquipoContra is the opponent id used in
                ' the paired-event lookup.
                If idEquipo = strF24.idLocElvitra Then lado = 1 : idEquipoContra = strF24.idVisElvitra : ladoCont = 2 Else lado = 2 : idEquipoContra = strF24.idLocElvitra : ladoCont = 1

                ' c3 is 5 when qualifier 82 is present without 101. Otherwise it is 4 when 101 is
                ' present and 3 when it is not.
                If GetQualifier(XmlEv.Item(indexEv), 82) And Not GetQualifier(XmlEv.Item(indexEv), 101) Then
                    sql = "NumRemates,NumRematesOtroResultado"
                    strJugada.c3 = 5
                    sql = "NumRematesAFavor,NumRematesOtroResultado"
                Else
                    sql = "NumRemates,NumRematesPorteria"
                    If Not GetQualifier(XmlEv.Item(indexEv), 101) Then
                        strJugada.c3 = 3
                    Else
                        strJugada.c3 = 4
                    End If
                    sql = "NumRematesAFavor,NumRematesPorteria"

                    ' buscamos al emparejado
                    Dim auxstr As String
                    ' Qualifier 233 may carry the id of a paired event. Only numeric values are
                    ' parsed, and the helper is given the opponent team id.
                    auxstr = GetQualifierValue(XmlEv.Item(indexEv), 233)
                    If IsNumeric(auxstr) Then
                        emparej = CInt(auxstr)

                        If emparej <> -1 Then
                            auxInt = BuscarEventoPorEvent_ID(XmlEv, indexEv, emparej, idEquipoContra)
                            If auxInt <> -1 Then
                            End If
                        End If

                    End If

                End If

                sql = "NumRematesEnContra"
                strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
                strJugada.Ev = 3
                strJugada.imp = 2

                strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
                strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
                strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)

                strJugada.c1 = GetCaracteristicaCorporal(XmlEv.Item(indexEv))
                'LLamamos a la rutina de extracción de datos de GRAFICOS
                strJugada.c2 = GetTipoJugadaRemateGrafico(XmlEv, indexEv, idEquipo)
                ' Only classification 3 changes extra counters here. Set-play and other codes
                ' count just as a shot.
                Select Case strJugada.c2
                    Case 3
                        strGrafico(lado - 1).Penaltis_F = strGrafico(lado - 1).Penaltis_F + 1
                        strGrafico(ladoCont - 1).Penaltis_C = strGrafico(ladoCont - 1).Penaltis_C + 1
                    Case Else

                End Select
                ' The shot is counted after classification, so an exception in the steps above
                ' skips this increment and is logged instead.
                strGrafico(lado - 1).Remates = strGrafico(lado - 1).Remates + 1

            End If

        Catch ex As Exception
            WriteLogPartido("Error EV_Shot_Saved_grafico. Err: " & ex.ToString, 1)
        End Try

    End Sub
    ''' <summary>
    ''' Counts a shot that hit the woodwork for the shooting side, with the same penalty handling as
    ''' the saved-shot handler. Periods 5 and above are skipped.
    ''' </summary>
    Public Sub EV_Shot_Post_Grafico(ByVal XmlEv As XmlNodeList, ByVal indexEv As Short)
        Dim idJug, idAutor, idEquipo, idEquipoContra, lado, ladoCont As Integer
        Dim aux, rpcn As Integer
        Dim auxd As Short
        Dim sql As String

        Try
            ResetStrJugada()

            idJug = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            idEquipo = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            rpcn = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)

            strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)

            If strJugada.parte < 5 Then

                'Extraemos datos de instancias necesarias para actualizar gráfico
                sql = "NumRemates,NumRematesPoste"

                'Sumamos el remate 
                If idEquipo = strF24.idLocElvitra Then lado = 1 : idEquipoContra = strF24.idVisElvitra : ladoCont = 2 Else lado = 2 : idEquipoContra = strF24.idLocElvitra : ladoCont = 1
                sql = "NumRematesAFavor,NumRematesPoste"

                sql = "NumRematesEnContra"

                strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
                strJugada.Ev = 3
                strJugada.imp = 2

                strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
                strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
                strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)

                'LLamamos a la rutina de extracción de datos de GRAFICOS
                strJugada.c2 = GetTipoJugadaRemateGrafico(XmlEv, indexEv, idEquipo)
                ' A return of 3 from GetTipoJugadaRemateGrafico adds Penaltis_F to the shooter and
                ' Penaltis_C to the opponent.
                Select Case strJugada.c2
                    Case 3
                        strGrafico(lado - 1).Penaltis_F = strGrafico(lado - 1).Penaltis_F + 1
                        strGrafico(ladoCont - 1).Penaltis_C = strGrafico(ladoCont - 1).Penaltis_C + 1
                    Case Else

                End Select
                ' Remates is incremented for every counted shot, whatever its classification.
                strGrafico(lado - 1).Remates = strGrafico(lado - 1).Remates + 1
            End If

        Catch ex As Exception
            WriteLogPartido("Error EV_Shot_Post. Err: " & ex.ToString, 1)
        End Try

    End Sub
    ''' <summary>
    ''' Counts an off-target shot for the shooting side and records body and attack classification
    ''' in strJugada. Penalty counters are updated as in the other shot handlers, and periods 5 and
    ''' above are skipped.
    ''' </summary>
    Public Sub EV_Shot_Miss_Grafico(ByVal XmlEv As XmlNodeList, ByVal indexEv As Short)
        Dim idJug, idAutor, idEquipo, idEquipoContra, lado, ladoCont As Integer
        Dim aux, rpcn As Integer
        Dim auxd As Short
        Dim sql As String

        Try
            ResetStrJugada()

            idJug = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            idEquipo = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            rpcn = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)

            strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)

            If strJugada.parte < 5 Then

                'Extraemos datos de instancias necesarias para actualizar gráfico
                sql = "NumRemates,NumRematesFuera"

                'Sumamos el remate 
                If idEquipo = strF24.idLocElvitra Then lado = 1 : idEquipoContra = strF24.idVisElvitra : ladoCont = 2 Else lado = 2 : idEquipoContra = strF24.idLocElvitra : ladoCont = 1


                strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
                strJugada.Ev = 3
                strJugada.imp = 2

                strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
                strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
                strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)

                ' c1 is stored in strJugada only. Unlike the goal handler, no counter depends on
                ' it here.
                strJugada.c1 = GetCaracteristicaCorporal(XmlEv.Item(indexEv))

                'LLamamos a la rutina de extracción de datos de GRAFICOS
                strJugada.c2 = GetTipoJugadaRemateGrafico(XmlEv, indexEv, idEquipo)
                Select Case strJugada.c2
                    Case 3
                        strGrafico(lado - 1).Penaltis_F = strGrafico(lado - 1).Penaltis_F + 1
                        strGrafico(ladoCont - 1).Penaltis_C = strGrafico(ladoCont - 1).Penaltis_C + 1
                    Case Else

                End Select

                ' A shot is counted for the side that took it, never for the opponent.
                strGrafico(lado - 1).Remates = strGrafico(lado - 1).Remates + 1
            End If

        Catch ex As Exception
            WriteLogPartido("Error EV_Shot_Miss_Grafico. Err: " & ex.ToString, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Updates the fouls-committed counter. Only events without qualifier 9 and with an outcome
    ''' other than 1 add to FaltasCometidas, and the event's own team receives the count. Period is
    ''' not checked.
    ''' </summary>
    Public Sub EV_Foul_Grafico(ByVal XmlEv As XmlNodeList, ByVal indexEv As Short)
        Dim idJug, idAutor, idEquipo, idEquipoContra, lado, ladoCont As Integer
        Dim aux As Integer
        Dim outc, auxd As Short
        Dim sqlCampoGrafico As String

        Try

            ResetStrJugada()

            idEquipo = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outc = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)

            ' With qualifier 9, strJugada is filled for events whose outcome is not 1, but no
            ' strGrafico counter changes.
            If GetQualifier(XmlEv.Item(indexEv), 9) Then
                strJugada.c1 = GetRazonFalta(XmlEv.Item(indexEv))
                If idEquipo = strF24.idLocElvitra Then
                    lado = 1 : idEquipoContra = strF24.idVisElvitra
                    ladoCont = 2
                Else
                    lado = 2 : idEquipoContra = strF24.idLocElvitra
                    ladoCont = 1
                End If
                ' Outcome 1 ends the handler here, before any event details are copied.
                If outc = 1 Then Exit Sub

                strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
                strJugada.Ev = 1
                strJugada.imp = 3

                strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
                strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
                strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)
                strJugada.c1 = GetRazonFalta(XmlEv.Item(indexEv))
            Else
                ' Outcome 1 only determines the side, and nothing is counted for it.
                strJugada.c1 = GetRazonFalta(XmlEv.Item(indexEv))

                If outc = 1 Then
                    If idEquipo = strF24.idLocElvitra Then
                        lado = 1 : idEquipoContra = strF24.idVisElvitra
                    Else
                        lado = 2 : idEquipoContra = strF24.idLocElvitra
                    End If
                Else
                    'Se la hemos hecho al contricante
                    Dim auxstr As String
                    auxstr = "NumFaltasEnContra"

                    If idEquipo = strF24.idLocElvitra Then
                        lado = 1 : idEquipoContra = strF24.idVisElvitra
                        ladoCont = 2
                    Else
                        lado = 2 : idEquipoContra = strF24.idLocElvitra
                        ladoCont = 1
                    End If

                    ' For example, a foul event from the home team with outcome 0 and no qualifier
                    ' 9 adds 1 to strGrafico(0).FaltasCometidas.
                    strGrafico(lado - 1).FaltasCometidas = strGrafico(lado - 1).FaltasCometidas + 1

                End If

            End If

        Catch ex As Exception
            WriteLogPartido("Error EV_Foul. Err: " & ex.ToString, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Counts cards per side. _R counters go to the event's team and _P counters to the opponent.
    ''' Qualifiers 31, 32 and 33 are tested independently, so an event carrying several adds to each
    ''' matching set, and the last match sets Ev, imp and c1.
    ''' </summary>
    Public Sub EV_Card_Grafico(ByVal XmlEv As XmlNodeList, ByVal indexEv As Short)
        Dim idJug, idAutor, idEquipo, idEquipoContra, lado, ladoCont As Integer
        Dim aux As Integer
        Dim outc As Short
        Dim sqlCampoGrafico As String

        Try
            ResetStrJugada()

            ' A missing player_id throws on .Value. The card is then kept with idJug 0 and c2 = 2
            ' instead of 1.
            Try
                idJug = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
                strJugada.c2 = 1
            Catch ex As Exception
                idJug = 0
                strJugada.c2 = 2
            End Try
            idEquipo = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outc = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)


            sqlCampoGrafico = ""
            If idEquipo = strF24.idLocElvitra Then
                lado = 1 : idEquipoContra = strF24.idVisElvitra : ladoCont = 2
            Else
                lado = 2 : idEquipoContra = strF24.idLocElvitra : ladoCont = 1
            End If

            ' Qualifier 31 adds one yellow to the team's _R counter and one to the opponent's _P
            ' counter.
            If GetQualifier(XmlEv.Item(indexEv), 31) Then
                sqlCampoGrafico = "NumTarjetasAmarillas"
                strJugada.Ev = 4
                strJugada.imp = 2
                strJugada.c1 = 1


                'Sumamos la falta amarillas al que las ha cometido y
                strGrafico(lado - 1).TAmarillas_R = strGrafico(lado - 1).TAmarillas_R + 1

                'Ahora, sumamos la tarjeta en contra
                strGrafico(ladoCont - 1).TAmarillas_P = strGrafico(ladoCont - 1).TAmarillas_P + 1

            End If

            ' Qualifier 32 counts as both a yellow and a red on each side's counters and also sets
            ' c3 = 9.
            If GetQualifier(XmlEv.Item(indexEv), 32) Then
                sqlCampoGrafico = "NumTarjetasAmarillas,NumTarjetasRojas"

                strJugada.Ev = 4
                strJugada.imp = 3
                strJugada.c1 = 2
                strJugada.c3 = 9
                strGrafico(lado - 1).TAmarillas_R = strGrafico(lado - 1).TAmarillas_R + 1
                strGrafico(ladoCont - 1).TAmarillas_P = strGrafico(ladoCont - 1).TAmarillas_P + 1
                strGrafico(lado - 1).TRojas_R = strGrafico(lado - 1).TRojas_R + 1
                strGrafico(ladoCont - 1).TRojas_P = strGrafico(ladoCont - 1).TRojas_P + 1

            End If

            ' Qualifier 33 adds only red counts.
            If GetQualifier(XmlEv.Item(indexEv), 33) Then

                sqlCampoGrafico = "NumTarjetasRojas"
                strJugada.Ev = 4
                strJugada.imp = 3
                strJugada.c1 = 2
                'Sumamos la falta amarillas al que las ha cometido
                strGrafico(lado - 1).TRojas_R = strGrafico(lado - 1).TRojas_R + 1

                strGrafico(ladoCont - 1).TRojas_P = strGrafico(ladoCont - 1).TRojas_P + 1

            End If

        Catch ex As Exception
            WriteLogPartido("Error EV_Card_Grafico. Err: " & ex.ToString, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Counts a save for the event's team when the event has a player_id and lacks qualifier 94.
    ''' Period is not checked.
    ''' </summary>
    Public Sub EV_Save_Grafico(ByVal XmlEv As XmlNodeList, ByVal indexEv As Short)

        Dim lado, ladoCont As Short
        Dim idEquipo, idEquipoContra, idAutorAux, idJugada As Integer
        Dim rpcn As Integer
        Dim sqlCampoGrafico As String

        Dim vAux As Integer
        Try
            Dim auxId As String

            ' A missing player_id throws. The handler then reads event_id and team_id and exits
            ' without counting, and if those are missing too, the outer catch logs the error.
            Try
                idAutorAux = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            Catch ex As Exception
                auxId = Trim(XmlEv(indexEv).SelectSingleNode("@event_id").Value)
                idEquipo = Trim(XmlEv(indexEv).SelectSingleNode("@team_id").Value)


                Exit Sub
            End Try

            idEquipo = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            rpcn = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)

            ' lado is home (1) or away (2) from team_id, and Paradas is incremented on that side
            ' only.
            If Not GetQualifier(XmlEv.Item(indexEv), 94) Then
                sqlCampoGrafico = "NumParadas, NumIntervencionesPortero"
                If idEquipo = strF24.idLocElvitra Then
                    lado = 1 : idEquipoContra = strF24.idVisElvitra
                Else
                    lado = 2 : idEquipoContra = strF24.idLocElvitra

                End If
                strGrafico(lado - 1).Paradas = strGrafico(lado - 1).Paradas + 1
            End If

        Catch ex As Exception
            WriteLogPartido("Error EV_Save_Grafico. Err: " & ex.ToString, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Classifies a shot by its qualifiers, returning 6 when none of the tested ones is present.
    ''' Later tests overwrite earlier ones, so precedence runs 160 over 9 over 25 over 26 over 24
    ''' over 215 and 29/154. For example, qualifiers 29 and 26 together give 7, and 9 with 160 gives
    ''' 11.
    ''' </summary>
    Public Function GetTipoJugadaRemateGrafico(ByVal xmlNodoLst As XmlNodeList, ByVal indice As Integer, ByVal idEquipoRemata As Integer) As Short
        Dim defecto As Short = 6
        'Obtenemos las posibles situaciones y devolvemos la que más nos interese.

        'Prioridad 1, real_at_goal:
        If GetQualifier(xmlNodoLst(indice), 29) Then defecto = 1
        ' Qualifier 29 or 154 sets 1. The 215 test below runs only when neither is present, so 215
        ' cannot replace a 1.
        If GetQualifier(xmlNodoLst(indice), 154) Then defecto = 1 'Intentonat

        ' buscamos posibilidad de que sea regate nosometido
        If defecto <> 1 Then
            If GetQualifier(xmlNodoLst(indice), 215) Then defecto = 2 'chute en regate desde fuera de área
        End If

        ' buscamos posibilidad de un intento parado
        If GetQualifier(xmlNodoLst(indice), 24) Then defecto = 8 'intentopar
        ' buscamos posibilidad de un intento al palo
        If GetQualifier(xmlNodoLst(indice), 26) Then defecto = 7
        ' Qualifiers 24 (8), 25 (10) and 160 (11) all fall into the set-play goal counters of the
        ' goal handler.
        If GetQualifier(xmlNodoLst(indice), 25) Then defecto = 10 'ocasion
        ' Code 3 is the value every shot handler treats as a penalty for its Penaltis counters.
        If GetQualifier(xmlNodoLst(indice), 9) Then defecto = 3 'falta
        If GetQualifier(xmlNodoLst(indice), 160) Then defecto = 11 'tiro libre directo

        Try
        Catch ex As Exception

        End Try

        ' Exceptions from GetQualifier are not caught here. They propagate to the calling
        ' handler's catch, which logs them.
        Return defecto

    End Function

End Module

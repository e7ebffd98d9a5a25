''' <summary>
''' Rebuilds a match database's event statistics from an XML event feed. CheckFicheroEventos matches
''' the feed's game to a Calendario row, sets the shared selection variables and derives the match
''' database and log paths, then calls ComprobarEventosF24Base. That method zeroes the team, player
''' and flow counters, empties the Corner, FueraJuego, Falta and Penalty tables, and replays each
''' Event node into counters and new rows. It then lets CasarRemates link the feed's shots to
''' RematePuerta rows through a time window that widens on each pass, and append the shots left
''' over. Rows share one convention: MinutoGrabacion 0 marks a row not yet linked to the feed, and a
''' linked shot stores its side code times 10000 plus the feed's event_id.
''' CheckEstadisticasF24BasePOL and GetNumeroEventoFromXml count the same feed separately, with no
''' event tables or shot linking.
''' </summary>
Module Mdl_Estadisticas


    ''' <summary>
    ''' Loads the feed at FileF24, opens szBasePartido, and returns without any change if either
    ''' step fails or TieneAcciones reports False for the database. Otherwise every listed counter
    ''' column is set to 0 and the event tables are emptied before the loop, so each run recounts
    ''' from scratch instead of adding to an earlier import. An error on one event is logged and
    ''' only that event is skipped. An error outside the loop shows a message box and still reaches
    ''' the closing code. szLogFile is only passed on to GetReceptorFaltaPenalty.
    ''' </summary>
    Public Sub ComprobarEventosF24Base(ByVal szLogFile As String, ByVal FileF24 As String, ByVal szBasePartido As String)
        Dim bdPar As DAO.Database

        Dim i As Short
        Dim iMin1L As Integer
        Dim iSeg1L As Integer
        Dim iMinuto As Integer
        Dim iNumCorners As Short
        Dim iNumFV As Integer
        Dim idFalta As Integer
        Dim iCPX As Short
        Dim iCPY As Short
        Dim iTarjeta As Short
        Dim iDureza As Short
        Dim idElvitraJugador As Integer
        Dim idElvitraReceptor As Integer
        Dim XmlNode As Xml.XmlNodeList
        Dim XmlDoc As Xml.XmlDocument
        Dim iCU As Short
        Dim iR As Short
        Dim iGoles As Short
        Dim iGolMarca As Short


        ' The feed is loaded before the database is opened, so an unreadable feed leaves the
        ' database untouched.
        Try
            XmlDoc = New Xml.XmlDocument
            ' With XmlResolver set to Nothing, external resources referenced by the feed, such as
            ' a DTD, are not fetched. Every feed load in this module uses the same setting.
            XmlDoc.XmlResolver = Nothing
            XmlDoc.Load(FileF24)

        Catch ex As Exception
            MsgBox("No se puede abrir el archivo " & UrlSinClave(FileF24) & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        Try
            ' bdI is not declared in this method, so the opened DaoBase is held in shared state.
            ' Both the early exit after TieneAcciones and the normal end set it back to Nothing.
            bdI = New DaoBase
            bdPar = bdI.OpenDatabase(szBasePartido)
        Catch ex As Exception
            MsgBox("No se ha podido abrir la base de datos de partido: " & Trim(szBasePartido) & ". Err: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End Try

        ' A match database for which TieneAcciones is False is left exactly as it was: no counter
        ' is zeroed and no row is removed.
        If Not TieneAcciones(bdPar) Then
            XmlDoc = Nothing
            bdPar.Close()
            bdI = Nothing
            Exit Sub
        End If

        Try

            ' iR counts feed shots of types 13 to 16, and iGolMarca counts the type 15 shots that
            ' carry both qualifiers 82 and 101. Both are only read after the loop, when the shot
            ' totals are compared.
            iR = 0
            iGolMarca = 0
            XmlNode = XmlDoc.SelectNodes("Games/Game/Event")
            ' The number of Event nodes drives the loop. An empty list skips it and goes straight
            ' to the shot comparison with iR at 0.
            iNumFV = XmlNode.Count
            iNumCorners = 0

            'Actualizar datos generales(estadisticas)

            'Corners en contra
            Call ActualizarTabla(bdPar, "Equipos", "NumCornersEnContra", "0", "")
            'Corners a favor
            Call ActualizarTabla(bdPar, "Equipos", "NumCornersAFavor", "0", "")

            'Faltas en contra
            Call ActualizarTabla(bdPar, "Equipos", "NumFaltasEnContra", "0", "")
            'Faltas a favor
            Call ActualizarTabla(bdPar, "Equipos", "NumFaltasAFavor", "0", "")

            'Fuera de Juego en contra
            Call ActualizarTabla(bdPar, "Equipos", "NumFueraJuegoEnContra", "0", "")
            'Fuera de juego a favor
            Call ActualizarTabla(bdPar, "Equipos", "NumFueraJuegoAFavor", "0", "")

            'Penalty en contra
            Call ActualizarTabla(bdPar, "Equipos", "NumPenaltyEnContra", "0", "")
            'Penalty a favor
            Call ActualizarTabla(bdPar, "Equipos", "NumPenaltyAFavor", "0", "")

            'Jugadores
            Call ActualizarTabla(bdPar, "EquipoLocal", "NumFaltasEnContra", "0", "")
            ' Player counters live in two tables. Each update is sent to both with the same idElvitra
            ' filter, and only the table holding that player has a matching row.
            Call ActualizarTabla(bdPar, "EquipoVisitante", "NumFaltasEnContra", "0", "")
            Call ActualizarTabla(bdPar, "EquipoLocal", "NumFaltasAFavor", "0", "")
            Call ActualizarTabla(bdPar, "EquipoVisitante", "NumFaltasAFavor", "0", "")
            Call ActualizarTabla(bdPar, "EquipoLocal", "NumFueraJuegoEnContra", "0", "")
            Call ActualizarTabla(bdPar, "EquipoVisitante", "NumFueraJuegoEnContra", "0", "")
            Call ActualizarTabla(bdPar, "EquipoLocal", "NumCornersEnContra", "0", "")
            Call ActualizarTabla(bdPar, "EquipoVisitante", "NumCornersEnContra", "0", "")
            Call ActualizarTabla(bdPar, "EquipoLocal", "NumPenaltyEnContra", "0", "")
            Call ActualizarTabla(bdPar, "EquipoLocal", "NumPenaltyAFavor", "0", "")
            Call ActualizarTabla(bdPar, "EquipoVisitante", "NumPenaltyEnContra", "0", "")
            Call ActualizarTabla(bdPar, "EquipoVisitante", "NumPenaltyAFavor", "0", "")

            'FLOW
            Call ActualizarTabla(bdPar, "EquiposFlow", "NPasesTotales", "0", "")
            ' Each flow reset passes an empty filter, as the team and player resets above do,
            ' before the loop adds to the same columns. A column missing from this list would keep
            ' the totals of the previous run and have this run's increments added on top.
            Call ActualizarTabla(bdPar, "EquiposFlow", "NPasesBuenos", "0", "")
            Call ActualizarTabla(bdPar, "EquiposFlow", "NPasesMalos", "0", "")
            Call ActualizarTabla(bdPar, "JugadoresFlow", "NPasesTotales", "0", "")
            Call ActualizarTabla(bdPar, "JugadoresFlow", "NPasesBuenos", "0", "")
            Call ActualizarTabla(bdPar, "JugadoresFlow", "NPasesMalos", "0", "")
            Call ActualizarTabla(bdPar, "EquiposFlow", "PLS", "0", "")
            Call ActualizarTabla(bdPar, "EquiposFlow", "PLSOK", "0", "")
            Call ActualizarTabla(bdPar, "EquiposFlow", "PLSMal", "0", "")
            Call ActualizarTabla(bdPar, "EquiposFlow", "TKLS", "0", "")
            Call ActualizarTabla(bdPar, "EquiposFlow", "TKLSOK", "0", "")
            Call ActualizarTabla(bdPar, "EquiposFlow", "TKLSMal", "0", "")
            Call ActualizarTabla(bdPar, "JugadoresFlow", "PLS", "0", "")
            Call ActualizarTabla(bdPar, "JugadoresFlow", "PLSOK", "0", "")
            Call ActualizarTabla(bdPar, "JugadoresFlow", "PLSMal", "0", "")
            Call ActualizarTabla(bdPar, "JugadoresFlow", "TKLS", "0", "")
            Call ActualizarTabla(bdPar, "JugadoresFlow", "TKLSOK", "0", "")
            Call ActualizarTabla(bdPar, "JugadoresFlow", "TKLSMal", "0", "")

            ' These tables are emptied because the loop only ever appends Corner, FueraJuego,
            ' Falta and Penalty rows. Without this step, rows from an earlier run of the same feed
            ' would remain next to the new ones.
            Call VaciarTabla(bdPar, "Corner")
            Call VaciarTabla(bdPar, "FueraJuego")
            Call VaciarTabla(bdPar, "Falta")
            Call VaciarTabla(bdPar, "Penalty")
            Call VaciarTabla(bdPar, "FueraJuego")
            ' i is a Short, so a feed with more than 32767 events overflows it. The outer Catch
            ' then ends the loop with a message box.
            For i = 0 To iNumFV - 1
                ' Each event has its own Try. A missing attribute or a non-numeric id throws, the
                ' remaining branches of that event are skipped after logging, and increments
                ' already made for that event stay in place.
                Try
                    ' type_id selects the branches and outcome is read for every event, so an
                    ' event lacking either attribute is skipped entirely. More than one If can
                    ' match the same event: type 2 runs both the offside block and the pass block
                    ' below.
                    idFalta = XmlNode.Item(i).Attributes("type_id").Value
                    iCU = XmlNode.Item(i).Attributes("outcome").Value

                    ' Type 6 with outcome 0 charges the corner to the team and player in the event
                    ' and appends a Corner row. Outcome 1 only adds a team corner in favour. Any
                    ' other outcome is ignored.
                    If idFalta = 6 Then
                        If iCU = 0 Then
                            Call IncrementarColTabla(bdPar, "Equipos", "NumCornersEnContra", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("team_id").Value))
                            Call IncrementarColTabla(bdPar, "EquipoLocal", "NumCornersEnContra", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("player_id").Value))
                            Call IncrementarColTabla(bdPar, "EquipoVisitante", "NumCornersEnContra", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("player_id").Value))

                            ' These first reads are redone by the Select below, which also covers
                            ' parts 3 and 4. They only decide the stored minute when period_id is
                            ' outside 1 to 4: the raw minute, less 45 when the part is 2.
                            iMin1L = XmlNode.Item(i).Attributes("period_id").Value
                            iMinuto = XmlNode.Item(i).Attributes("min").Value
                            iSeg1L = XmlNode.Item(i).Attributes("sec").Value
                            If iMin1L = 2 Then
                                iMinuto = iMinuto - 45
                            End If
                            ' x and y are read by dropping the decimal point, so 50.5 becomes 505.
                            ' The results are Shorts, and AnadirCorner scales them to the pitch.
                            iCPX = Int(Replace(Trim(XmlNode.Item(i).Attributes("x").Value), ".", ""))
                            iCPY = Int(Replace(Trim(XmlNode.Item(i).Attributes("y").Value), ".", ""))

                            'Obtener parte y minuto partido a partir de los datos elvitra:
                            iMin1L = Trim(XmlNode.Item(i).Attributes("period_id").Value)
                            ' Minutes are stored relative to the start of each part. In part 2 a
                            ' feed minute of 67 becomes 22, in part 3 minute 95 becomes 5, and in
                            ' part 4 minute 110 becomes 5.
                            Select Case iMin1L
                                Case 1
                                    iMinuto = Trim(XmlNode.Item(i).Attributes("min").Value)
                                Case 2
                                    iMinuto = CInt(Trim(XmlNode.Item(i).Attributes("min").Value)) - 45
                                Case 3
                                    iMinuto = CInt(Trim(XmlNode.Item(i).Attributes("min").Value)) - 90
                                Case 4
                                    iMinuto = CInt(Trim(XmlNode.Item(i).Attributes("min").Value)) - 105
                            End Select
                            iSeg1L = Trim(XmlNode.Item(i).Attributes("sec").Value)

                            ' player_id is passed as text into an Integer parameter. A non-numeric
                            ' id throws at this call, so the event is skipped after its corner
                            ' counters were already incremented, and no Corner row is written.
                            Call AnadirCorner(bdPar, iMin1L, iMinuto, iSeg1L, XmlNode.Item(i).Attributes("player_id").Value, iCPX, iCPY)
                        End If
                        ' Outcome 1 credits only the team. No player counter and no Corner row is
                        ' written for it.
                        If iCU = 1 Then
                            Call IncrementarColTabla(bdPar, "Equipos", "NumCornersAFavor", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("team_id").Value))
                        End If
                    End If

                    ' Type 2 counts an offside against the event's team and one in favour of each
                    ' Equipos row whose idElvitra differs. The player comes from qualifier 7, not
                    ' from player_id.
                    If idFalta = 2 Then
                        ' GetQualifierValue returns an empty string when qualifier 7 is absent.
                        ' Converting that to Integer throws, so such an event is skipped before
                        ' any counter changes.
                        idElvitraJugador = GetQualifierValue(XmlNode.Item(i), 7) 'Numero del jugador en offside
                        Call IncrementarColTabla(bdPar, "Equipos", "NumFueraJuegoEnContra", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("team_id").Value))
                        Call IncrementarColTabla(bdPar, "Equipos", "NumFueraJuegoAFavor", 1, "idElvitra <> " & IdElvitraFiltro(XmlNode.Item(i).Attributes("team_id").Value))
                        Call IncrementarColTabla(bdPar, "EquipoLocal", "NumFueraJuegoEnContra", 1, "idElvitra = " & Trim(idElvitraJugador))
                        Call IncrementarColTabla(bdPar, "EquipoVisitante", "NumFueraJuegoEnContra", 1, "idElvitra = " & Trim(idElvitraJugador))

                        ' The offside position comes from qualifiers 140 and 141 rather than from
                        ' x and y. A missing qualifier gives an empty string, and the event then
                        ' stops here after the counters above have been incremented, so no
                        ' FueraJuego row is written.
                        iCPX = Int(Replace(GetQualifierValue(XmlNode.Item(i), 140), ".", ""))
                        iCPY = Int(Replace(GetQualifierValue(XmlNode.Item(i), 141), ".", ""))

                        iMin1L = Trim(XmlNode.Item(i).Attributes("period_id").Value)
                        Select Case iMin1L
                            Case 1    'Parte
                                iMinuto = Trim(XmlNode.Item(i).Attributes("min").Value)
                            Case 2
                                iMinuto = CInt(Trim(XmlNode.Item(i).Attributes("min").Value)) - 45
                            Case 3
                                iMinuto = CInt(Trim(XmlNode.Item(i).Attributes("min").Value)) - 90
                            Case 4
                                iMinuto = CInt(Trim(XmlNode.Item(i).Attributes("min").Value)) - 105
                        End Select
                        iSeg1L = Trim(XmlNode.Item(i).Attributes("sec").Value)
                        ' The FueraJuego row is tied to the player from qualifier 7, so its team,
                        ' dorsal and attacking direction come from that player's Alineacion entry.
                        Call AnadirFueraJuego(bdPar, iMin1L, iMinuto, iSeg1L, idElvitraJugador, iCPX, iCPY)
                    End If

                    ' Type 4 with outcome 0 is the side that committed the foul, and writes a
                    ' Falta or Penalty row. Any other outcome only adds to the in-favour counters
                    ' of the team and player in the event, and writes no row.
                    If idFalta = 4 Then
                        If iCU = 0 Then   'Falta o Penalty en contra(se ha cometido)

                            ' The receiving player is the player_id of the neighbouring type 4
                            ' event with outcome 1: the previous event is checked first, then the
                            ' next one. -1 means none was found.
                            idElvitraReceptor = GetReceptorFaltaPenalty(szLogFile, XmlDoc, i)

                            ' The card code starts at 5 and the hardness at 0, and later checks
                            ' overwrite earlier ones. An event with both qualifiers 10 and 12 ends
                            ' with card code 7, and one with 31 and 33 ends with hardness 2.
                            iTarjeta = 5
                            iDureza = 0

                            '4 = Yellow card ´Causo Penalty, 7 = Sin tarjeta por obtener el gol(Brilliant back heel)
                            If GetQualifier(XmlNode.Item(i), 10) Then  'Yellow card
                                iTarjeta = 4
                            End If
                            If GetQualifier(XmlNode.Item(i), 12) Then   'Sin tarjeta por obtener el gol
                                iTarjeta = 7
                            End If

                            If (GetQualifier(XmlNode.Item(i), 31) Or GetQualifier(XmlNode.Item(i), 32)) Then   'Dangerous play
                                iDureza = 1
                            End If
                            If GetQualifier(XmlNode.Item(i), 33) Then  'Challenge
                                iDureza = 2
                            End If

                            'Obtener coordenadas para una misma parte
                            iCPX = Int(Replace(Trim(XmlNode.Item(i).Attributes("x").Value), ".", ""))
                            iCPY = Int(Replace(Trim(XmlNode.Item(i).Attributes("y").Value), ".", ""))
                            ' The same part offsets apply as in the corner branch. Time and
                            ' position are taken from the committing event, not from the receiving
                            ' one.
                            iMin1L = Trim(XmlNode.Item(i).Attributes("period_id").Value)
                            Select Case iMin1L
                                Case 1
                                    iMinuto = Trim(XmlNode.Item(i).Attributes("min").Value)
                                Case 2
                                    iMinuto = CInt(Trim(XmlNode.Item(i).Attributes("min").Value)) - 45
                                Case 3
                                    iMinuto = CInt(Trim(XmlNode.Item(i).Attributes("min").Value)) - 90
                                Case 4
                                    iMinuto = CInt(Trim(XmlNode.Item(i).Attributes("min").Value)) - 105
                            End Select
                            iSeg1L = Trim(XmlNode.Item(i).Attributes("sec").Value)

                            ' Qualifier 9 sends the event to the penalty counters and the Penalty
                            ' table. Without it, the same data goes to the foul counters and the
                            ' Falta table.
                            If GetQualifier(XmlNode.Item(i), 9) Then   'Miraremos si la falta que a cometido provoco penalty
                                Call IncrementarColTabla(bdPar, "Equipos", "NumPenaltyEnContra", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("team_id").Value))
                                Call IncrementarColTabla(bdPar, "EquipoLocal", "NumPenaltyEnContra", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("player_id").Value)) 'Numero de faltas del jugador
                                Call IncrementarColTabla(bdPar, "EquipoVisitante", "NumPenaltyEnContra", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("player_id").Value)) 'Numero de faltas del jugador
                                Call AnadirFaltaPenalty(bdPar, "Penalty", iMin1L, iMinuto, iSeg1L, XmlNode.Item(i).Attributes("player_id").Value, iCPX, iCPY, idElvitraReceptor, iTarjeta, iDureza)
                            Else
                                Call IncrementarColTabla(bdPar, "Equipos", "NumFaltasEnContra", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("team_id").Value))
                                Call IncrementarColTabla(bdPar, "EquipoLocal", "NumFaltasEnContra", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("player_id").Value)) 'Numero de faltas del jugador
                                Call IncrementarColTabla(bdPar, "EquipoVisitante", "NumFaltasEnContra", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("player_id").Value)) 'Numero de faltas del jugador
                                Call AnadirFaltaPenalty(bdPar, "Falta", iMin1L, iMinuto, iSeg1L, XmlNode.Item(i).Attributes("player_id").Value, iCPX, iCPY, idElvitraReceptor, iTarjeta, iDureza)
                            End If

                        Else    'Penalty o Falta a favor.(Lo ha sufrido yo)

                            ' Here the event's own team and player are credited. If the player_id
                            ' attribute is missing or not numeric, the small Try catches the error
                            ' and -1 is used as the player filter.
                            If GetQualifier(XmlNode.Item(i), 9) Then     'Penalty a favor
                                Call IncrementarColTabla(bdPar, "Equipos", "NumPenaltyAFavor", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("team_id").Value)) 'Numero de faltas recibidas
                                Try
                                    idElvitraJugador = Trim(XmlNode.Item(i).Attributes("player_id").Value)
                                Catch ex As Exception
                                    idElvitraJugador = -1
                                End Try
                                Call IncrementarColTabla(bdPar, "EquipoLocal", "NumPenaltyAFavor", 1, "idElvitra = " & Trim(idElvitraJugador))
                                Call IncrementarColTabla(bdPar, "EquipoVisitante", "NumPenaltyAFavor", 1, "idElvitra = " & Trim(idElvitraJugador))
                            Else
                                Call IncrementarColTabla(bdPar, "Equipos", "NumFaltasAFavor", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("team_id").Value)) 'Numero de faltas recibidas
                                Try
                                    idElvitraJugador = Trim(XmlNode.Item(i).Attributes("player_id").Value)
                                Catch ex As Exception
                                    idElvitraJugador = -1
                                End Try
                                Call IncrementarColTabla(bdPar, "EquipoLocal", "NumFaltasAFavor", 1, "idElvitra = " & Trim(idElvitraJugador))
                                Call IncrementarColTabla(bdPar, "EquipoVisitante", "NumFaltasAFavor", 1, "idElvitra = " & Trim(idElvitraJugador))
                            End If
                        End If
                    End If

                    ' Shots of types 13 to 16 are only counted here. Their rows are handled after
                    ' the loop by CasarRemates. The iGolMarca test is the same one
                    ' CheckIfExistEvent uses to set IDResultado 4 on a linked row.
                    If idFalta = 13 Or idFalta = 14 Or idFalta = 15 Or idFalta = 16 Then
                        iR = iR + 1
                        If idFalta = 15 And GetQualifier(XmlNode.Item(i), 82) And GetQualifier(XmlNode.Item(i), 101) Then
                            iGolMarca = iGolMarca + 1
                        End If
                    End If

                    ' Types 1 and 2 feed the flow counters. Each one adds to the totals, then to
                    ' the good passes when outcome is 1 and to the bad passes for any other
                    ' outcome.
                    If idFalta = 1 Or idFalta = 2 Then

                        'ACTUALIZAR LAS ESTADISTICAS FLOW

                        Call IncrementarColTabla(bdPar, "EquiposFlow", "NPasesTotales", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("team_id").Value))
                        Call IncrementarColTabla(bdPar, "JugadoresFlow", "NPasesTotales", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("player_id").Value))

                        If iCU = 1 Then
                            Call IncrementarColTabla(bdPar, "EquiposFlow", "NPasesBuenos", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("team_id").Value))
                            Call IncrementarColTabla(bdPar, "JugadoresFlow", "NPasesBuenos", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("player_id").Value))
                        Else
                            Call IncrementarColTabla(bdPar, "EquiposFlow", "NPasesMalos", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("team_id").Value))
                            Call IncrementarColTabla(bdPar, "JugadoresFlow", "NPasesMalos", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("player_id").Value))
                        End If

                        ' A pass with qualifier 1 is also counted in PLS, and split into PLSOK and
                        ' PLSMal by the same outcome test.
                        If GetQualifier(XmlNode.Item(i), 1) Then
                            'PLS
                            Call IncrementarColTabla(bdPar, "EquiposFlow", "PLS", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("team_id").Value))
                            Call IncrementarColTabla(bdPar, "JugadoresFlow", "PLS", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("player_id").Value))

                            If iCU = 1 Then
                                'PLSOK
                                Call IncrementarColTabla(bdPar, "EquiposFlow", "PLSOK", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("team_id").Value))
                                Call IncrementarColTabla(bdPar, "JugadoresFlow", "PLSOK", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("player_id").Value))
                            Else
                                'PLSMAL
                                Call IncrementarColTabla(bdPar, "EquiposFlow", "PLSMal", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("team_id").Value))
                                Call IncrementarColTabla(bdPar, "JugadoresFlow", "PLSMal", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("player_id").Value))
                            End If
                        End If
                    End If

                    ' Type 7 always counts as a successful TKLS and type 45 always as a failed
                    ' one. Outcome is not consulted for either.
                    If idFalta = 7 Then
                        'TKLS
                        Call IncrementarColTabla(bdPar, "EquiposFlow", "TKLS", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("team_id").Value))
                        Call IncrementarColTabla(bdPar, "JugadoresFlow", "TKLS", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("player_id").Value))

                        'TKLSOK
                        Call IncrementarColTabla(bdPar, "EquiposFlow", "TKLSOK", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("team_id").Value))
                        Call IncrementarColTabla(bdPar, "JugadoresFlow", "TKLSOK", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("player_id").Value))
                    End If
                    If idFalta = 45 Then
                        'TKLS
                        Call IncrementarColTabla(bdPar, "EquiposFlow", "TKLS", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("team_id").Value))
                        Call IncrementarColTabla(bdPar, "JugadoresFlow", "TKLS", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("player_id").Value))

                        'TKLSMAL
                        Call IncrementarColTabla(bdPar, "EquiposFlow", "TKLSMal", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("team_id").Value))
                        Call IncrementarColTabla(bdPar, "JugadoresFlow", "TKLSMal", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(i).Attributes("player_id").Value))
                    End If

                Catch ex As Exception
                    ' The entry is logged at level 1 and the loop continues with the next event.
                    ' Counters already incremented by this event's earlier branches are kept.
                    Call WriteLogPartido("Error leyendo el archivo " & FileF24 & ". Se salta un evento. Err: " & Err.ToString, 1)
                End Try
            Next


            ' iGoles holds the number of rows in RematePuerta, that is, the shots already present
            ' in the match database.
            iGoles = GetNumeroEventoFromPartido(bdPar, "RematePuerta")

            ' Feed shots (iR) are compared with RematePuerta rows (iGoles), and a mismatch is
            ' logged. When the base holds more rows, CasarRemates runs only if iGolMarca is above
            ' 0; when the counts are equal or the feed has more, it always runs. For example, 18
            ' rows against 20 feed shots runs it, while 20 rows against 18 shots runs it only when
            ' iGolMarca > 0.
            If iGoles <> iR Then
                Mdl_Funciones.WriteLog("Partido: " & szBasePartido & " Nº de remates distinto, F24 = " & Trim(iR) & " Nº Base = " & Trim(iGoles), 1)

                If iGoles > iR Then
                    If iGolMarca > 0 Then
                        Call CasarRemates(XmlDoc, bdPar, iR - iGoles)
                    End If
                    Call WriteLogPartido("El nº de remates en la base es mayor que el nº de remates en el F24 no hago nada.", 2)
                Else
                    Call CasarRemates(XmlDoc, bdPar, iR - iGoles)
                End If

            Else
                Call CasarRemates(XmlDoc, bdPar, iR - iGoles)
            End If
        Catch ex As Exception
            MsgBox("Error abriendo fichero XML. Err: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try

        FileClose(1)

        ' Both the normal path and the caught-error path reach this cleanup, so the match database
        ' is closed even when events failed.
        bdPar.Close()
        bdI = Nothing
        XmlDoc = Nothing
    End Sub


    ''' <summary>
    ''' Returns the part, minute and second of the iNOrden-th row of szTabla in match order, each
    ''' preceded by a tab, or an empty string when the table has fewer rows. Position is 1-based:
    ''' iNOrden 3 moves past two rows and reads the third, so a row at part 2, 14:05 yields a tab,
    ''' 2, a tab, 14, a tab and 5. Values 0 and 1 both give the first row. szTabla must have
    ''' IDParte, MinutoPartido and SegundoPartido columns.
    ''' </summary>
    Public Function GetDatosEventoFromPartido(ByVal bdTmp As DAO.Database, ByVal szTabla As String, ByVal iNOrden As Short) As String
        Dim sSql As String
        Dim iOrden As Short
        Dim Rec As DAO.Recordset
        Dim Info As String = ""
        GetDatosEventoFromPartido = ""

        'Obtener datos del evento en la base del partido:
        sSql = "SELECT * FROM " & szTabla & " ORDER BY IDParte, MinutoPartido, SegundoPartido"
        Rec = bdTmp.OpenRecordset(sSql)

        iOrden = 1
        ' The loop also stops at EOF, so a position past the end leaves Info empty instead of
        ' failing.
        Do While Not Rec.EOF And iOrden < iNOrden
            Rec.MoveNext()
            iOrden = iOrden + 1
        Loop
        If Not Rec.EOF Then
            Info = vbTab & Trim(Rec.Fields("IDParte").Value) & vbTab & Trim(Rec.Fields("MinutoPartido").Value) & vbTab & Trim(Rec.Fields("SegundoPartido").Value)
        End If
        Rec.Close()

        GetDatosEventoFromPartido = Info
    End Function

    ''' <summary>
    ''' Counts the rows of szTabla; the ORDER BY does not change the result. MoveLast comes before
    ''' RecordCount because a DAO recordset only reports the rows it has visited. An empty table
    ''' returns 0 without moving, since there is no last record to move to.
    ''' </summary>
    Public Function GetNumeroEventoFromPartido(ByVal bdTmp As DAO.Database, ByVal szTabla As String) As Short
        Dim Rec As DAO.Recordset
        Dim sSql As String
        GetNumeroEventoFromPartido = 0

        'Obtener nº de eventos en la base del partido:
        sSql = "SELECT * FROM " & szTabla & " ORDER BY IDParte, MinutoPartido, SegundoPartido"
        Rec = bdTmp.OpenRecordset(sSql)
        If Not Rec.EOF Then
            Rec.MoveLast()
            GetNumeroEventoFromPartido = Rec.RecordCount
        Else
            GetNumeroEventoFromPartido = 0
        End If
        Rec.Close()

    End Function

    ''' <summary>
    ''' Reads the game header of the feed at szFile and finds its Calendario row in bdCompeticion
    ''' through idCalElvitra. It fills the shared selection variables and strEquiposCheck with both
    ''' sides, then starts the import. The import reads the file named XmlFileName in the
    ''' Procesados\F24 folder of the five-digit lCodCSel, not szFile, so that copy must already be
    ''' in place.
    ''' </summary>
    Public Sub CheckFicheroEventos(ByVal szFile As String, ByVal XmlFileName As String, ByVal iDirecto As Short)

        Dim sqlCal As String
        ' rsCal starts as Nothing and is reset to Nothing after closing, so the Catch can tell
        ' whether a recordset is still open.
        Dim rsCal As DAO.Recordset = Nothing  'Recordset para los datos del partido
        Dim XmlDoc As Xml.XmlDocument
        Dim XmlNode As Xml.XmlNodeList
        Dim IdPartido As Integer
        Dim IdFase As Integer
        Dim iTemporadaActual As Integer
        Dim Fich As String

        ' lCodCSel padded to five digits names the folder, so 12 becomes 00012.
        Fich = DiscoBase & "\Drasara\Elvitra\Procesados\F24\" & Format(lCodCSel, "00000") & "\" & XmlFileName

        ' A failure to create this folder is only reported. The method carries on, and the later
        ' load of Fich in ComprobarEventosF24Base decides the outcome.
        If Not My.Computer.FileSystem.DirectoryExists(DiscoBase & "\Drasara\Elvitra\Procesados\F24\" & Format(lCodCSel, "00000")) Then
            Try
                My.Computer.FileSystem.CreateDirectory(DiscoBase & "\Drasara\Elvitra\Procesados\F24\" & Format(lCodCSel, "00000"))
            Catch ex As Exception
                MsgBox("No se puede crear el directorio: " & DiscoBase & "\Drasara\Elvitra\Procesados\F24\" & Format(lCodCSel, "00000"), MsgBoxStyle.Critical, "Atención")
            End Try
        End If

        Try
            XmlDoc = New Xml.XmlDocument
            XmlDoc.XmlResolver = Nothing
            XmlDoc.Load(szFile)
        Catch ex As Exception
            ' A feed that cannot be loaded is logged and its text stored in MensajeError; no
            ' shared variable is changed.
            WriteLog("CargarFicheroEventos: No se ha podido cargar el archivo: " & szFile & " Err:" & ex.ToString, 1)
            MensajeError = "It is not possible to download the file: " & szFile & ". Err: " & ex.ToString
            Exit Sub
        End Try
        Try
            XmlNode = XmlDoc.SelectNodes("Games/Game")

            ' All three header values come from the first Game node. A missing or non-numeric
            ' attribute throws, and the Catch below exits without importing.
            IdPartido = CInt(Trim(XmlNode.Item(0).SelectSingleNode("@id").Value))
            IdFase = CInt(Trim(XmlNode.Item(0).SelectSingleNode("@competition_id").Value))
            iTemporadaActual = CInt(Trim(XmlNode.Item(0).SelectSingleNode("@season_id").Value))

            ' The feed's game id is matched against idCalElvitra. When no row matches, the
            ' selection variables and strEquiposCheck keep the values of an earlier call, and the
            ' paths below are built from them.
            sqlCal = "SELECT * FROM Calendario WHERE idCalElvitra = " & Trim(IdPartido)
            rsCal = bdCompeticion.OpenRecordset(sqlCal, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If Not rsCal.EOF Then
                ' lIdParSel, iCodFSel, iJorSel, lCodLSel and lCodVSel are shared state read after
                ' this method returns. lCodCSel is read here but never set.
                lIdParSel = rsCal.Fields("idCal").Value
                iCodFSel = rsCal.Fields("CodFase").Value
                ' The round used in the file name is Jornada plus JornadaFase, so 5 and 2 give 7.
                iJorSel = rsCal.Fields("Jornada").Value + rsCal.Fields("JornadaFase").Value
                lCodLSel = rsCal.Fields("CodigoLocal").Value
                ' Slot 0 of strEquiposCheck is the home side (iLV 1, "L") and slot 1 the away side
                ' (iLV 2, "V"). Each slot pairs the calendar team code with the feed's team id.
                strEquiposCheck(0).nidGs = lCodLSel
                strEquiposCheck(0).nidElvitra = Trim(XmlNode.Item(0).SelectSingleNode("@home_team_id").Value)

                strEquiposCheck(1).nidElvitra = Trim(XmlNode.Item(0).SelectSingleNode("@away_team_id").Value)

                strEquiposCheck(0).iLV = 1
                strEquiposCheck(1).iLV = 2
                strEquiposCheck(0).sLV = "L"
                strEquiposCheck(1).sLV = "V"

                lCodVSel = rsCal.Fields("CodigoVisitante").Value
                strEquiposCheck(1).nidGs = lCodVSel
                strEquiposCheck(0).sNom = Trim(rsCal.Fields("Local").Value)
                strEquiposCheck(1).sNom = Trim(rsCal.Fields("Visitante").Value)

            End If
            rsCal.Close()
            rsCal = Nothing

            ' The match folder is created when missing. A failure here is not caught locally, so
            ' it jumps to the Catch below and the import is skipped.
            If Not My.Computer.FileSystem.DirectoryExists(DiscoBase & "\Drasara\Partidos\" & Format(lCodCSel, "00000")) Then
                My.Computer.FileSystem.CreateDirectory(DiscoBase & "\Drasara\Partidos\" & Format(lCodCSel, "00000"))
            End If
            ' The match database name joins the codes at fixed widths. lCodCSel 12, iCodFSel 3,
            ' iJorSel 7, lCodLSel 45 and lCodVSel 128 give 00012_03_07_0045_0128.Mdb.
            sNbBaseParSel = Format(lCodCSel, "00000") & "_"
            sNbBaseParSel = sNbBaseParSel & Format(iCodFSel, "00") & "_" & Format(iJorSel, "00") & "_"
            sNbBaseParSel = sNbBaseParSel & Format(lCodLSel, "0000") & "_" & Format(lCodVSel, "0000") & ".Mdb"


            ' The log for this check reuses that name with a CHK_ prefix and .xls in place of
            ' .Mdb, under \Drasara\log; the example above gives CHK_00012_03_07_0045_0128.xls.
            FicheroLogPartido = "CHK_" + sNbBaseParSel
            FicheroLogPartido = Replace(FicheroLogPartido, ".Mdb", ".xls")
            FicheroLogPartido = DiscoBase & "\Drasara\log\" & FicheroLogPartido
            ' From here on sNbBaseParSel holds the full path, which is what
            ' ComprobarEventosF24Base opens.
            sNbBaseParSel = DiscoBase & "\Drasara\Partidos\" & Format(lCodCSel, "00000") & "\" & sNbBaseParSel

            ' An existing log for the same match is deleted before the import. A failed delete is
            ' logged and does not stop the import.
            If My.Computer.FileSystem.FileExists(FicheroLogPartido) Then
                Try
                    My.Computer.FileSystem.DeleteFile(FicheroLogPartido)
                Catch ex As Exception
                    Call WriteLog("No se puede borrar el archivo: " & FicheroLogPartido & ". Error: " & ex.ToString, 1)
                End Try

            End If

        Catch ex As Exception
            ' On any error in this block, the calendar recordset is closed if it is still open,
            ' and the import is not started.
            If rsCal IsNot Nothing Then rsCal.Close()
            Exit Sub
        End Try
        ' Only the header was needed from this document. ComprobarEventosF24Base loads Fich on its
        ' own and receives FicheroLogPartido and sNbBaseParSel as set above.
        XmlDoc = Nothing
        Call ComprobarEventosF24Base(FicheroLogPartido, Fich, sNbBaseParSel)

    End Sub

    'Indica si el evento tiene el qualifier indicado
    Public Function GetQualifier(ByVal XmlNodo As Xml.XmlNode, ByVal idQ As Short) As Boolean

        Dim i As Short
        Dim idQ1 As Short
        Dim NQ As Short
        Dim sName As String
        Dim Node As Xml.XmlNodeList
        ' Qualifiers are the child elements of the event node. Each child's qualifier_id is
        ' compared with idQ, and the loop goes on after a match. A child without a numeric
        ' qualifier_id throws, and the Catch then makes the whole result False, even if a match
        ' was already seen. For children with ids 56, 9 and 212, idQ 9 gives True and idQ 10 gives
        ' False.
        Try
            Node = XmlNodo.SelectNodes("*")
            NQ = Node.Count  'NOdo Hijo
            If NQ > 0 Then
                sName = Node(0).Name
                GetQualifier = False
                For i = 0 To Node.Count - 1
                    idQ1 = Trim(Node(i).SelectSingleNode("@qualifier_id").Value)
                    If idQ1 = idQ Then
                        GetQualifier = True
                    End If
                Next
            Else
                GetQualifier = False
            End If
        Catch ex As Exception
            GetQualifier = False
        End Try
    End Function

    ''' <summary>
    ''' Returns the trimmed value attribute of the child whose qualifier_id equals idQ, or an empty
    ''' string when no child matches. The loop does not stop at a match, so if two children carry
    ''' the same id the last one wins. A matching child without a value attribute gives an empty
    ''' string, and a child lacking qualifier_id makes the outer Catch return an empty string for
    ''' the whole call.
    ''' </summary>
    Public Function GetQualifierValue(ByVal XmlNodo As Xml.XmlNode, ByVal idQ As Short) As String
        Dim i As Short
        Dim idQ1 As Short
        Dim NQ As Short
        Dim sName As String
        Dim Node As Xml.XmlNodeList
        GetQualifierValue = ""
        Try
            Node = XmlNodo.SelectNodes("*")
            NQ = Node.Count  'NOdo Hijo
            If NQ > 0 Then
                sName = Node(0).Name
                GetQualifierValue = ""
                For i = 0 To Node.Count - 1
                    idQ1 = Trim(Node(i).SelectSingleNode("@qualifier_id").Value)
                    If idQ1 = idQ Then
                        Try
                            GetQualifierValue = Trim(Node(i).SelectSingleNode("@value").Value)
                        Catch ex As Exception
                            GetQualifierValue = ""
                        End Try
                    End If
                Next
            End If

        Catch ex As Exception
            GetQualifierValue = ""
        End Try
    End Function

    'Identificador numérico de Elvitra como texto para los filtros de las consultas
    Private Function IdElvitraFiltro(ByVal sValor As String) As String
        ' The round trip through Long normalises the text, so " 0123 " becomes 123. An empty or
        ' non-numeric value throws here, so the caller's update is never issued.
        Return CStr(CLng(Trim(sValor)))
    End Function

    ''' <summary>
    ''' Returns the Dorsal of the Alineacion row with idJugElvitra, looked up in bdComp. A missing
    ''' player returns 0 and is logged to the general log. An exception leaves the default 0 and is
    ''' written to the match log.
    ''' </summary>
    Public Function GetDorsal(ByVal bdTmp As DAO.Database, idJugElvitra As Integer) As Short
        Dim sSql As String
        Dim Recordset As DAO.Recordset
        Try
            sSql = "SELECT Dorsal FROM Alineacion WHERE idElvitra = " & Trim(idJugElvitra)
            Recordset = bdComp.OpenRecordset(sSql)
            If Not Recordset.EOF Then
                GetDorsal = Recordset.Fields("Dorsal").Value
            Else
                Mdl_Funciones.WriteLog("Error el jugador idElvitra = " & Trim(idJugElvitra) & " no esta en la Alineación", 1)
                GetDorsal = 0
            End If
            Recordset.Close()

        Catch ex As Exception
            WriteLogPartido("Error, err: " & ex.ToString, 1)
        End Try

    End Function

    ''' <summary>
    ''' Stores the home team's attacking direction per part in DatosGenerales.D1 to D4: 1 for "Left
    ''' to Right" and 0 for "Right to Left". Only type 32 events of idElvitraLocal in parts 1 to 4 are
    ''' read; any other qualifier 127 text leaves the column unchanged. Errors are swallowed, so
    ''' after a failure the earlier values remain.
    ''' </summary>
    Public Sub SalvarDireccionesAtaque(ByVal XmlDocFile As Xml.XmlDocument, ByVal bdPar As DAO.Database, ByVal idElvitraLocal As Integer)
        Dim XmlNode As Xml.XmlNodeList
        Dim i As Short
        Dim iNev As Short
        Dim Iev As Short
        Dim idPeriod As Short
        Dim idElvitraEquipo As Short
        Dim Cad As String

        Try
            XmlNode = XmlDocFile.SelectNodes("Games/Game/Event")
            iNev = XmlNode.Count
            For i = 0 To iNev - 1
                Iev = CInt(XmlNode.Item(i).Attributes("type_id").Value)
                If Iev = 32 Then
                    ' team_id goes into a Short, and type_id above into one too. A value above
                    ' 32767 or a non-numeric one throws, and the empty Catch ends the whole scan.
                    idElvitraEquipo = CInt(XmlNode.Item(i).Attributes("team_id").Value)
                    If idElvitraEquipo = idElvitraLocal Then
                        idPeriod = CInt(XmlNode.Item(i).Attributes("period_id").Value)
                        ' Only parts 1 to 4 have a column, D1 to D4, so type 32 events of later
                        ' parts are skipped. When the home team has several type 32 events in the
                        ' same part, the last one read sets the column.
                        If idPeriod <= 4 Then
                            Cad = GetQualifierValue(XmlNode.Item(i), 127)
                            Select Case Cad
                                Case "Left to Right"
                                    ActualizarTabla(bdPar, "DatosGenerales", "D" & Trim(idPeriod), "1", "")
                                Case "Right to Left"
                                    ActualizarTabla(bdPar, "DatosGenerales", "D" & Trim(idPeriod), "0", "")
                            End Select
                        End If
                    End If
                End If
            Next
            XmlNode = Nothing
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Links one feed shot to a row of szTabla. It returns True at once if a row already carries
    ''' the key iCLV * 10000 + idEventoElvitra, for example 2 and 345 give 20345. Otherwise it scans
    ''' the unlinked rows of part iParte and takes the first whose time lies within iMargen seconds
    ''' of the shot. It then writes the key into MinutoGrabacion and updates goal coordinates, zone
    ''' or result from the feed's qualifiers. False means no row was linked.
    ''' </summary>
    Public Function CheckIfExistEvent(ByVal bdTmp As DAO.Database, ByVal szTabla As String, ByVal iParte As Short, ByVal iMin As Short, ByVal iSeg As Short, ByVal iMargen As Short, ByVal idEventoElvitra As Integer, ByVal iCLV As Short, ByVal xmlNodo As Xml.XmlNode) As Boolean

        Dim C1Y As Integer
        Dim C1Z As Integer
        Dim Rec As DAO.Recordset
        Dim sSql As String
        Dim iSeg1 As Short
        Dim iSeg1L As Short
        Dim lTmp As Single
        Dim Aux As String

        CheckIfExistEvent = False

        'Ver si el evento ya ha sido casado:
        Aux = Trim(iCLV * 10000 + idEventoElvitra)
        sSql = "SELECT MinutoGrabacion FROM " & szTabla & " WHERE MinutoGrabacion = " & Aux
        Rec = bdTmp.OpenRecordset(sSql)
        If Not Rec.EOF Then
            CheckIfExistEvent = True
            Rec.Close()
            Exit Function
        Else
            Rec.Close()
        End If

        ' Candidates are limited to the shot's part and to rows still unlinked. ORDER BY ID makes
        ' the row with the lowest ID win when two rows fit the window.
        sSql = "SELECT * FROM " & szTabla & " WHERE IDParte = " & Trim(iParte) & " AND MinutoGrabacion = 0 ORDER BY ID"

        Rec = bdTmp.OpenRecordset(sSql)
        ' Times are compared in seconds within the part. Minute 12, second 30 is 750, so with
        ' iMargen 3 a row at 747 to 753 qualifies, and with iMargen 0 only an exact match does.
        iSeg1L = iMin * 60 + iSeg
        Do While Not Rec.EOF

            iSeg1 = Rec.Fields("MinutoPartido").Value * 60 + Rec.Fields("SegundoPartido").Value
            If iSeg1L <= (iSeg1 + iMargen) And iSeg1L >= (iSeg1 - iMargen) And Rec.Fields("MinutoGrabacion").Value = 0 Then

                CheckIfExistEvent = True
                Rec.Edit()
                ' Writing the key marks the row as linked. Later passes of CasarRemates then skip
                ' it, both through the WHERE clause and through the key check at the start.
                Rec.Fields("MinutoGrabacion").Value = iCLV * 10000 + idEventoElvitra

                'Actualizar las coordenadas de la puerta para los remates
                If (CInt(xmlNodo.Attributes("type_id").Value) = 15 Or CInt(xmlNodo.Attributes("type_id").Value) = 16) And Not GetQualifier(xmlNodo, 82) Then
                    Aux = GetQualifierValue(xmlNodo, 102)
                    If IsNumeric(Aux) Then
                        If InStr(Aux, ".") <> 0 Then
                            Aux = Replace(Aux, ".", "")
                            lTmp = CInt(Aux) - 452
                        Else
                            lTmp = CInt(Aux) * 10 - 452
                        End If
                    Else
                        lTmp = 0
                    End If
                    lTmp = (lTmp * 4500) \ 106
                    Rec.Fields("PX").Value = 4500 - lTmp

                    Aux = GetQualifierValue(xmlNodo, 103)
                    If IsNumeric(Aux) Then
                        If InStr(Aux, ".") <> 0 Then
                            Aux = Replace(Aux, ".", "")
                            lTmp = CInt(Aux)
                        Else
                            lTmp = CInt(Aux) * 10
                        End If
                    Else
                        lTmp = 0
                    End If
                    lTmp = (lTmp * 1800) \ 380
                    Rec.Fields("PY").Value = 1800 - lTmp

                    ' GetZonaPorteria turns the pair into one of six zones; the example above,
                    ' 3184 and 1208, gives zone 6.
                    Rec.Fields("ZonaP").Value = GetZonaPorteria(Rec.Fields("PX").Value, Rec.Fields("PY").Value)


                    'En caso de que sea gol actualizarlo 
                    If CInt(xmlNodo.Attributes("type_id").Value) = 16 Then
                        ' For a type 16 shot, the Gol row at exactly the linked row's part, minute
                        ' and second receives the same coordinates and zone.
                        Call ActualizarGol(bdTmp, Rec.Fields("IDParte").Value, Rec.Fields("MinutoPartido").Value, Rec.Fields("SegundoPartido").Value, Rec.Fields("PX").Value, Rec.Fields("PY").Value, Rec.Fields("ZonaP").Value)
                    End If

                ElseIf (CInt(xmlNodo.Attributes("type_id").Value) = 13 Or CInt(xmlNodo.Attributes("type_id").Value) = 14) Then

                    ' Types 13 and 14 keep the raw scaled qualifier values, so 48.3 gives 483.
                    ' They only get a zone from GetZonaPorteriaConCoordenadasElvitra, and PX and
                    ' PY stay as they were.
                    Aux = GetQualifierValue(xmlNodo, 102)
                    If IsNumeric(Aux) Then
                        If InStr(Aux, ".") <> 0 Then
                            Aux = Replace(Aux, ".", "")
                            lTmp = CInt(Aux)
                        Else
                            lTmp = CInt(Aux) * 10
                        End If
                    Else
                        lTmp = 0
                    End If
                    C1Y = lTmp
                    Aux = GetQualifierValue(xmlNodo, 103)
                    If IsNumeric(Aux) Then
                        If InStr(Aux, ".") <> 0 Then
                            Aux = Replace(Aux, ".", "")
                            lTmp = CInt(Aux)
                        Else
                            lTmp = CInt(Aux) * 10
                        End If
                    Else
                        lTmp = 0
                    End If
                    C1Z = lTmp

                    Rec.Fields("ZonaP").Value = GetZonaPorteriaConCoordenadasElvitra(C1Y, C1Z)

                End If

                ' A linked type 15 shot with qualifiers 82 and 101 is given IDResultado 4. One
                ' count moves from NumRematesOtroResultado to NumRematesSalvados for the team and
                ' the player, so the totals are unchanged. This only happens on the call that
                ' links the row, because any later call returns at the key check first.
                If CInt(xmlNodo.Attributes("type_id").Value) = 15 And GetQualifier(xmlNodo, 82) And GetQualifier(xmlNodo, 101) Then
                    Rec.Fields("IDResultado").Value = 4 ' Rechace del portero
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesSalvados", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesOtroResultado", -1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesSalvados", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesSalvados", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))

                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesOtroResultado", -1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesOtroResultado", -1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))

                End If

                Rec.Update()
                ' MoveLast followed by MoveNext reaches EOF, so at most one row is linked per
                ' call, even when several rows fit the window.
                Rec.MoveLast()
            End If
            Rec.MoveNext()
        Loop
        Rec.Close()


    End Function

    ''' <summary>
    ''' Appends a Corner row for a corner charged to the player idJugElvitra; EquipoLanzador is the
    ''' other team. MinutoGrabacion 0 marks the row as not matched. Errors are logged and the row is
    ''' not written.
    ''' </summary>
    Public Sub AnadirCorner(ByVal bdTmp As DAO.Database, ByVal iParte As Short, ByVal iMin As Short, ByVal iSeg As Short, ByVal idJugElvitra As Integer, ByVal iCX As Short, ByVal iCy As Short)
        Dim sEquipo As String
        Dim iCodigoEquipo As Integer
        Dim szCLV As Short
        Dim szNombreEquipo As String
        Dim Rec As DAO.Recordset
        Dim sSql As String

        Try
            sEquipo = ""
            szNombreEquipo = ""

            sSql = "SELECT * FROM Corner"
            Rec = bdTmp.OpenRecordset(sSql)
            Rec.AddNew()
            Rec.Fields("MinutoGrabacion").Value = 0
            Rec.Fields("SegundoGrabacion").Value = 0
            Rec.Fields("IDParte").Value = iParte
            Rec.Fields("MinutoPartido").Value = iMin
            Rec.Fields("SegundoPartido").Value = iSeg
            Rec.Fields("CodCausa").Value = 3
            'Salvar el nombre del equipo que ataca y su dorsal:
            Rec.Fields("NumJugInfractor").Value = GetDatosJugador(bdTmp, idJugElvitra, iCodigoEquipo, sEquipo, szCLV)
            Rec.Fields("EquipoInfractor").Value = sEquipo
            ' szCLV was just filled by GetDatosJugador. For a player missing from Alineacion it is
            ' -1, and the filter becomes CodLV <> -1.
            Rec.Fields("EquipoLanzador").Value = GelColFromTabla(bdTmp, "Equipos", "NombreEquipo", "CodLV <> " & Trim(szCLV))
            'Salvar la direccion del ataque
            Rec.Fields("Direccion").Value = DireccionInversa(GetDireccionAtaque(bdTmp, iParte, szCLV))
            ' Scaling uses integer division, so a feed value of 1000 maps to 9900 across and 6480
            ' down. x 505 gives 4999 and y 250 gives 1620; when Direccion is 1 they become 4901
            ' and 4860.
            Rec.Fields("CoordenadaX").Value = (9900 * iCX) \ 1000
            Rec.Fields("CoordenadaY").Value = (6480 * iCy) \ 1000
            If Rec.Fields("Direccion").Value = 1 Then    'El ataque es de derecha a izquierda
                Rec.Fields("CoordenadaX").Value = 9900 - Rec.Fields("CoordenadaX").Value
                Rec.Fields("CoordenadaY").Value = 6480 - Rec.Fields("Coordenaday").Value
            End If

            Rec.Update()

            Call WriteLogPartido("Corner añadido: Equipo infractor: " & Trim(sEquipo) & " Parte: " & Trim(iParte) & " Minuto: " & Trim(iMin) & ":" & Format(iSeg, "00"), 2)
            Rec.Close()
        Catch ex As Exception
            Call WriteLogPartido("Error añadiendo corner. Err: " & ex.ToString, 2)
        End Try


    End Sub

    ''' <summary>
    ''' Looks a feed player id up in Alineacion and returns his Dorsal, filling the team name, team
    ''' code and CodLV through the ByRef arguments. With no row it returns -1, sets the name to
    ''' empty and both codes to -1, and logs the miss. Callers that pass the same variables to a
    ''' second lookup therefore see only the latest player's values.
    ''' </summary>
    Public Function GetDatosJugador(ByVal bdtmp As DAO.Database, ByVal idJugElvitra As Integer, ByRef iCodEq As Integer, ByRef sEq As String, ByRef iCLV As Short) As Short

        Dim sSql As String
        Dim Rec As DAO.Recordset

        sSql = "SELECT Dorsal, NombreEquipo, CodigoEquipo, CodLV, Jugador FROM Alineacion WHERE idElvitra = " & Trim(idJugElvitra)
        Rec = bdtmp.OpenRecordset(sSql)
        If Not Rec.EOF Then
            GetDatosJugador = Rec.Fields("Dorsal").Value
            sEq = Trim(Rec.Fields("NombreEquipo").Value)
            iCodEq = Rec.Fields("CodigoEquipo").Value
            iCLV = Rec.Fields("CodLV").Value
        Else
            GetDatosJugador = -1
            sEq = ""
            iCodEq = -1
            iCLV = -1
            Call WriteLogPartido("ERROR. No existe en la tabla Alineación el jugador idElvitra = " & Trim(idJugElvitra), 1)
        End If
        Rec.Close()

    End Function

    ''' <summary>
    ''' Reads column D1 to D4 of DatosGenerales for the part, which SalvarDireccionesAtaque fills
    ''' from the home side's view. For iCLV 2 the value is reversed, so D2 = 1 gives 0 for the away
    ''' side. Any other iCLV, including -1 for an unknown player, keeps the home value. Parts above
    ''' 4 and an empty DatosGenerales give 0. Only the first row is read.
    ''' </summary>
    Public Function GetDireccionAtaque(ByVal bdTmp As DAO.Database, ByVal iParte As Short, ByVal iCLV As Short) As Short

        Dim sSql As String
        Dim Rec As DAO.Recordset

        GetDireccionAtaque = 0

        If iParte <= 4 Then
            GetDireccionAtaque = 0
            ' The column name is built from the part number, so part 3 reads D3.
            sSql = "SELECT D" & Trim(iParte) & " FROM DatosGenerales"
            Rec = bdTmp.OpenRecordset(sSql)
            If Not Rec.EOF Then
                GetDireccionAtaque = Rec.Fields("D" & Trim(iParte)).Value
                If iCLV = 2 Then
                    GetDireccionAtaque = DireccionInversa(GetDireccionAtaque)
                End If
            End If
            Rec.Close()
        End If

    End Function

    ''' <summary>
    ''' Only 0 maps to 1. Every other value, 1 or anything else, maps to 0.
    ''' </summary>
    Public Function DireccionInversa(ByVal iDir As Short) As Short
        If iDir = 0 Then
            DireccionInversa = 1
        Else
            DireccionInversa = 0
        End If
    End Function

    ''' <summary>
    ''' Appends a FueraJuego row for the offside player, with the flag columns at 0 and
    ''' MinutoGrabacion 0 as not yet linked, and the other team's name as EquipoLanzador. Unlike
    ''' corners and fouls, Direccion here is the offending side's own attacking direction, and the
    ''' coordinates are mirrored when it is 0. Errors are logged and the row is dropped.
    ''' </summary>
    Public Sub AnadirFueraJuego(ByVal bdTmp As DAO.Database, ByVal iParte As Short, ByVal iMin As Short, ByVal iSeg As Short, ByVal idJugElvitra As Integer, ByVal iCX As Short, ByVal iCy As Short)
        Dim sEquipo As String
        Dim iCodigoEquipo As Integer
        Dim szCLV As Short
        Dim Rec As DAO.Recordset
        Dim sSql As String

        Try
            sEquipo = ""

            sSql = "SELECT * FROM FueraJuego"
            Rec = bdTmp.OpenRecordset(sSql)
            Rec.AddNew()
            Rec.Fields("MinutoGrabacion").Value = 0
            Rec.Fields("SegundoGrabacion").Value = 0
            Rec.Fields("Categoria").Value = 0
            Rec.Fields("JugadaDeGol").Value = 0
            Rec.Fields("IDProvocado").Value = 0
            Rec.Fields("Conflictivo").Value = 0
            Rec.Fields("IDParte").Value = iParte
            Rec.Fields("MinutoPartido").Value = iMin
            Rec.Fields("SegundoPartido").Value = iSeg
            'Salvar el nombre del equipo que ataca y su dorsal:
            Rec.Fields("NumJugInfractor").Value = GetDatosJugador(bdTmp, idJugElvitra, iCodigoEquipo, sEquipo, szCLV)
            Rec.Fields("EquipoInfractor").Value = sEquipo
            Rec.Fields("EquipoLanzador").Value = GelColFromTabla(bdTmp, "Equipos", "NombreEquipo", "CodLV <> " & Trim(szCLV))
            'Salvar la direccion del ataque
            Rec.Fields("Direccion").Value = GetDireccionAtaque(bdTmp, iParte, szCLV)
            Rec.Fields("CoordenadaX").Value = (9900 * iCX) \ 1000
            Rec.Fields("CoordenadaY").Value = (6480 * iCy) \ 1000
            If Rec.Fields("Direccion").Value = 0 Then    'El ataque es de derecha a izquierda
                Rec.Fields("CoordenadaX").Value = 9900 - Rec.Fields("CoordenadaX").Value
                Rec.Fields("CoordenadaY").Value = 6480 - Rec.Fields("Coordenaday").Value
            End If

            Rec.Update()

            Call WriteLogPartido("Fuera de Juego añadido: Equipo infractor: " & Trim(sEquipo) & " Parte: " & Trim(iParte) & " Minuto: " & Trim(iMin) & ":" & Format(iSeg, "00"), 2)
            Rec.Close()
        Catch ex As Exception
            Call WriteLogPartido("Error añadiendo Fuera de juego. Err: " & ex.ToString, 2)
        End Try


    End Sub

    ''' <summary>
    ''' Appends a row to sTabla, either Falta or Penalty, for the player idJugElvitra, with
    ''' MinutoGrabacion 0 and the other side's name as EquipoReceptor. The receiving player's dorsal
    ''' is looked up last. Any exception drops the row and is logged with the table name.
    ''' </summary>
    Public Sub AnadirFaltaPenalty(ByVal bdTmp As DAO.Database, ByVal sTabla As String, ByVal iParte As Short, ByVal iMin As Short, ByVal iSeg As Short, ByVal idJugElvitra As Integer, ByVal iCX As Short, ByVal iCy As Short, ByVal idElvitraReceptor As Integer, ByVal iCausa As Short, ByVal iTarjeta As Short)
        Dim sEquipo As String
        Dim sEquipoReceptor As String
        Dim iCodigoEquipo As Integer
        Dim szCLV As Short
        Dim Rec As DAO.Recordset
        Dim sSql As String

        Try
            sEquipo = ""

            sSql = "SELECT * FROM " & sTabla
            Rec = bdTmp.OpenRecordset(sSql)
            Rec.AddNew()
            Rec.Fields("MinutoGrabacion").Value = 0
            Rec.Fields("SegundoGrabacion").Value = 0
            Rec.Fields("FaltaPeligrosa").Value = 0
            Rec.Fields("CausoLesion").Value = 0
            Rec.Fields("Dureza").Value = 0
            Rec.Fields("Categoria").Value = 0
            Rec.Fields("CodCausa").Value = iCausa
            Rec.Fields("CodTarjeta").Value = iTarjeta
            Rec.Fields("IDParte").Value = iParte
            Rec.Fields("MinutoPartido").Value = iMin
            Rec.Fields("SegundoPartido").Value = iSeg
            'Salvar el nombre del equipo que ataca y su dorsal:
            Rec.Fields("NumJugInfractor").Value = GetDatosJugador(bdTmp, idJugElvitra, iCodigoEquipo, sEquipo, szCLV)
            Rec.Fields("EquipoInfractor").Value = sEquipo
            Rec.Fields("EquipoReceptor").Value = GelColFromTabla(bdTmp, "Equipos", "NombreEquipo", "CodLV <> " & Trim(szCLV))
            'Salvar la direccion del ataque
            Rec.Fields("Direccion").Value = DireccionInversa(GetDireccionAtaque(bdTmp, iParte, szCLV))
            ' Direction and mirroring follow the corner rule: the offending side's direction is
            ' reversed, and the coordinates are mirrored when the result is 1.
            Rec.Fields("CoordenadaX").Value = (9900 * iCX) \ 1000
            Rec.Fields("CoordenadaY").Value = (6480 * iCy) \ 1000
            If Rec.Fields("Direccion").Value = 1 Then    'El ataque es de derecha a izquierda
                Rec.Fields("CoordenadaX").Value = 9900 - Rec.Fields("CoordenadaX").Value
                Rec.Fields("CoordenadaY").Value = 6480 - Rec.Fields("Coordenaday").Value
            End If

            'Obtener los datos del receptor con el id de elvitra.
            Rec.Fields("NumJugReceptor").Value = GetDatosJugador(bdTmp, idElvitraReceptor, iCodigoEquipo, sEquipoReceptor, szCLV)
            ' The receptor lookup overwrites szCLV and iCodigoEquipo, so code after it
            ' sees the receptor's values. An unknown receptor (-1) is stored as dorsal 0.
            If Rec.Fields("NumJugReceptor").Value = -1 Then
                Rec.Fields("NumJugReceptor").Value = 0
            End If
            Rec.Update()

            Call WriteLogPartido("Falta/Penalty añadido (" & sTabla & "). Equipo infractor: " & Trim(sEquipo) & " Parte: " & Trim(iParte) & " Minuto: " & Trim(iMin) & ":" & Format(iSeg, "00"), 2)

            Rec.Close()
        Catch ex As Exception
            Call WriteLogPartido("Error, Añadiendo Falta/penalty (" & sTabla & ")+ err: " & ex.ToString, 2)
        End Try

    End Sub

    ''' <summary>
    ''' Given the position of a committed foul in the event list, returns the player_id of the
    ''' matching type 4 event with outcome 1, checking the event just before it and then the one
    ''' just after. For a foul at position 120, event 119 is checked first and event 121 only if 119
    ''' does not match. No match, a position out of range, or any exception gives -1 and a log
    ''' entry.
    ''' </summary>
    Public Function GetReceptorFaltaPenalty(ByVal szLogFile As String, ByVal XmlDocFile As Xml.XmlDocument, ByVal Indice As Short) As Integer

        Dim iNumEventos As Integer
        Dim IdEventoElvitra As Integer
        Dim iFaltaCom As Short
        Dim XmlNode As Xml.XmlNodeList

        GetReceptorFaltaPenalty = -1
        Try
            ' The list is selected again on each call. It indexes the same Event nodes as the
            ' caller only because both use the same path on the same document.
            XmlNode = XmlDocFile.SelectNodes("Games/Game/Event")
            iNumEventos = XmlNode.Count
            ' At position 0 there is no previous item: XmlNodeList returns Nothing, reading its
            ' attribute throws, and the outer Catch returns -1 without trying the next event. The
            ' last event behaves the same way when the previous one does not match, because there
            ' is no next item.
            If iNumEventos > Indice Then
                IdEventoElvitra = XmlNode.Item(Indice - 1).Attributes("type_id").Value
                iFaltaCom = CInt(XmlNode.Item(Indice - 1).Attributes("outcome").Value)
                If IdEventoElvitra = 4 And iFaltaCom = 1 Then
                    Try
                        GetReceptorFaltaPenalty = Trim(XmlNode.Item(Indice - 1).Attributes("player_id").Value)
                    Catch ex As Exception
                        GetReceptorFaltaPenalty = -1
                    End Try
                Else


                    IdEventoElvitra = XmlNode.Item(Indice + 1).Attributes("type_id").Value
                    iFaltaCom = CInt(XmlNode.Item(Indice + 1).Attributes("outcome").Value)
                    If IdEventoElvitra = 4 And iFaltaCom = 1 Then
                        Try
                            GetReceptorFaltaPenalty = Trim(XmlNode.Item(Indice + 1).Attributes("player_id").Value)
                        Catch ex As Exception
                            GetReceptorFaltaPenalty = -1
                        End Try
                    Else
                        Call WriteLogPartido("Error. GetReceptorFaltaPenalty. No encuentro el evento de equipo receptor de la falta/penalty, indice = " & Trim(Indice), 1)
                        GetReceptorFaltaPenalty = -1
                    End If

                End If
            Else
                Call WriteLogPartido("Error. GetReceptorFaltaPenalty. Indice mayor que el nº de nodos. Nodos = " & Trim(iNumEventos) & ". Indice = " & Trim(Indice), 1)
                GetReceptorFaltaPenalty = -1
            End If
            XmlNode = Nothing
        Catch ex As Exception
            Call WriteLogPartido("Error cargando los nodos del archivo XML. Err: " & ex.ToString, 1)
            GetReceptorFaltaPenalty = -1
        End Try


    End Function

    ''' <summary>
    ''' Links the feed's shots (types 13 to 16) to RematePuerta rows, then appends every feed shot
    ''' that is still without a row and counts the others by area.
    ''' </summary>
    Public Sub CasarRemates(ByVal XmlDocFile As Xml.XmlDocument, ByVal bdTmp As DAO.Database, ByVal iDifRemates As Short)

        Dim i As Short
        Dim iNumEventos As Integer
        Dim j As Short
        Dim bExiste As Boolean
        Dim Iev As Integer
        Dim idEv As Integer
        Dim iCLV As Short
        Dim iPar As Integer
        Dim XmlNode As Xml.XmlNodeList
        Dim iMaxMargen As Short
        Dim iOutCome As Short
        Dim iTmp As Integer
        Dim idMin1 As Integer
        Dim idSeg1 As Integer

        Try
            XmlNode = XmlDocFile.SelectNodes("Games/Game/Event")
            iNumEventos = XmlNode.Count
            ' Matching starts with an exact time match, and the window grows by 3 seconds after
            ' each full pass. Earlier, narrower passes therefore claim the closest rows first.
            iMaxMargen = 0

            j = 1


            ' j starts at 1 only to enter the loop. After each pass it holds the number of
            ' RematePuerta rows still unlinked, so the loop ends once every row is linked or, at
            ' the latest, after the pass with a 120-second window: 41 passes, at 0, 3, ..., 120
            ' seconds.
            Do While j > 0
                For i = 0 To iNumEventos - 1

                    'Buscar los eventos de disparo posicionado a puerta: desviado, a puerta, a la madera.
                    Iev = XmlNode.Item(i).Attributes("type_id").Value
                    ' outcome is read for every event, so an event without type_id or outcome
                    ' throws. The outer Catch then ends both the matching and the append pass.
                    iOutCome = CInt(XmlNode.Item(i).Attributes("outcome").Value)


                    If Iev = 13 Or Iev = 14 Or Iev = 15 Or Iev = 16 Then
                        'Obtener parte y minuto partido a partir de los datos elvitra:
                        iPar = Trim(XmlNode.Item(i).Attributes("period_id").Value)
                        ' The minute is made relative to the part with the same offsets as in
                        ' ComprobarEventosF24Base, because RematePuerta rows hold part-relative
                        ' times.
                        Select Case iPar
                            Case 1
                                idMin1 = Trim(XmlNode.Item(i).Attributes("min").Value)
                            Case 2
                                idMin1 = CInt(Trim(XmlNode.Item(i).Attributes("min").Value)) - 45
                            Case 3
                                idMin1 = CInt(Trim(XmlNode.Item(i).Attributes("min").Value)) - 90
                            Case 4
                                idMin1 = CInt(Trim(XmlNode.Item(i).Attributes("min").Value)) - 105
                        End Select
                        idSeg1 = Trim(XmlNode.Item(i).Attributes("sec").Value)
                        idEv = Trim(XmlNode.Item(i).Attributes("event_id").Value)
                        iTmp = Trim(XmlNode.Item(i).Attributes("team_id").Value)

                        ' Side 1 is the team whose id equals strEquipos(0).nidOp, and every other
                        ' team id is side 2. This side is the first part of the link key.
                        If strEquipos(0).nidOp = iTmp Then
                            iCLV = 1
                        Else
                            iCLV = 2
                        End If

                        ' A shot already linked returns early from CheckIfExistEvent. Repeated
                        ' passes with a wider window therefore only try the shots and rows still
                        ' unlinked.
                        bExiste = CheckIfExistEvent(bdTmp, "RematePuerta", iPar, idMin1, idSeg1, iMaxMargen, idEv, iCLV, XmlNode.Item(i))
                    End If
                Next

                j = GetNumeroRematesSinCasar(bdTmp)
                iMaxMargen = iMaxMargen + 3
                'Si se ha superado el maximo margen entre remates salimos de la función
                If iMaxMargen > 120 Then
                    j = 0
                    Call WriteLogPartido("Se han superado los 120 segundos de margen para casar remates", 1)
                End If
            Loop

            'Remates que no estaban registrados en la base los registraremos en la tabla de remates.
            For i = 0 To iNumEventos - 1

                'Buscar los eventos de disparo posicionado a puerta: desviado, a puerta, a la madera.
                Iev = XmlNode.Item(i).Attributes("type_id").Value
                iOutCome = CInt(XmlNode.Item(i).Attributes("outcome").Value)

                If Iev = 13 Or Iev = 14 Or Iev = 15 Or Iev = 16 Then

                    idEv = Trim(XmlNode.Item(i).Attributes("event_id").Value)
                    iTmp = Trim(XmlNode.Item(i).Attributes("team_id").Value)

                    ' iCLV is derived from strEquipos exactly as in the matching pass, so the key
                    ' tested below is the one CheckIfExistEvent would have written for this shot.
                    If strEquipos(0).nidOp = iTmp Then
                        iCLV = 1
                    Else
                        iCLV = 2
                    End If


                    ' A shot already present in RematePuerta under its key is not added again, so
                    ' a second run adds nothing new. Its area is counted again: an import rebuilds
                    ' Equipos (VaciarTablasDao, InicializarTablaEquipos) and only the feed's
                    ' qualifiers give the area.
                    If Not RemateYaCasado(bdTmp, idEv, iCLV) Then
                        AnadirRemate(bdTmp, XmlNode.Item(i), XmlDocFile, i, Iev)
                    Else
                        ContarRematePorZona(bdTmp, XmlNode.Item(i))
                    End If
                End If
            Next
        Catch ex As Exception
            Call WriteLogPartido("Error, CasarRemates: " & ex.ToString, 1)
        End Try


    End Sub

    ''' <summary>
    ''' Counts RematePuerta rows whose MinutoGrabacion is 0, the rows no feed shot has been linked
    ''' to. MoveLast comes first so RecordCount covers every row, and an empty result returns 0
    ''' without moving.
    ''' </summary>
    Public Function GetNumeroRematesSinCasar(ByVal bdTmp As DAO.Database) As Short

        Dim sSql As String
        Dim Rec As DAO.Recordset

        GetNumeroRematesSinCasar = 0

        sSql = "SELECT * FROM RematePuerta WHERE MinutoGrabacion = 0"
        Rec = bdTmp.OpenRecordset(sSql)
        If Not Rec.EOF Then
            Rec.MoveLast()
            GetNumeroRematesSinCasar = Rec.RecordCount
        Else
            GetNumeroRematesSinCasar = 0
        End If
        Rec.Close()

    End Function

    ''' <summary>
    ''' True when a RematePuerta row carries the key iCLV * 10000 + idEvElvitra, e.g. iCLV 1 and
    ''' idEvElvitra 85 -&gt; 10085.
    ''' </summary>
    Public Function RemateYaCasado(ByVal bdTmp As DAO.Database, ByVal idEvElvitra As Integer, ByVal iCLV As Short) As Boolean

        Dim sSql As String
        Dim Rec As DAO.Recordset
        Dim iMG As Integer

        RemateYaCasado = False
        'Calcular valor minutosgrabacion
        iMG = iCLV * 10000 + idEvElvitra
        sSql = "SELECT * FROM RematePuerta WHERE MinutoGrabacion = " & Trim(iMG)
        Rec = bdTmp.OpenRecordset(sSql)
        If Not Rec.EOF Then
            RemateYaCasado = True
        Else
            RemateYaCasado = False
        End If
        Rec.Close()

    End Function

    ''' <summary>
    ''' Appends a RematePuerta row for one feed shot and adds it to the team and player counters by
    ''' result, origin, body part and area. IDResultado comes from the type: 13 gives 1, 14 gives 2,
    ''' 16 gives 7, and 15 gives 3, or 4 with qualifiers 82 and 101, or 5 with 82 alone. Indice must
    ''' be the shot's position in the document's Event list, because AdivinarAsistente walks back
    ''' from it.
    ''' </summary>
    Public Sub AnadirRemate(ByVal bdTmp As DAO.Database, ByVal xmlNodo As Xml.XmlNode, ByVal XmlDoc As Xml.XmlDocument, ByVal Indice As Short, ByVal idType As Short)

        Dim Rec As DAO.Recordset
        Dim iOutCome As Short    'OutCome
        Dim iPeriod As Short    'Qualifiers Período
        Dim ix As Integer
        Dim iy As Integer
        Dim sEq As String
        Dim sSql As String
        Dim iPX As Single
        Dim iPY As Single
        Dim idFalta As Short
        Dim nDorsalJug As Integer
        Dim idIdOrigen As Short
        Dim idCauseI As Short
        Dim iCLV As Short
        Dim iCodEq As Integer
        Dim idJugAsist As Integer
        Dim szPX As String

        Try
            iOutCome = CInt(Trim(xmlNodo.Attributes("outcome").Value))
            iPeriod = CInt(Trim(xmlNodo.Attributes("period_id").Value))
            ' Only parts 1 to 4 are stored. A shot in another period, or one without outcome or
            ' period_id, is dropped before any counter changes.
            If iPeriod > 4 Or iPeriod < 1 Then
                Exit Sub
            End If
        Catch ex As Exception
            Call WriteLogPartido("Error trying to get attributes from a shot, err: " & ex.ToString, 1)
            Exit Sub
        End Try

        Select Case idType
            Case 13
                idFalta = 1
            Case 14
                idFalta = 2
            Case 15
                If GetQualifier(xmlNodo, 82) Then    'Shot Blocked: Save
                    If GetQualifier(xmlNodo, 101) Then
                        idFalta = 4 'Parado por el portero, rechace
                    Else
                        idFalta = 5 'Parado por el portero, no rechace
                    End If
                Else
                    idFalta = 3
                End If
            Case 16
                idFalta = 7
        End Select


        Try
            ' Counters are incremented before the row is written. An exception later in this Try
            ' leaves them raised, while the Catch closes the recordset without Update, so the new
            ' row is dropped.
            Call IncrementarColTabla(bdTmp, "Equipos", "NumRemates", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
            szPX = Trim(xmlNodo.Attributes("player_id").Value)

            Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRemates", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value)) 'Numero de remates por parte del jugador
            Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRemates", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value)) 'Numero de remates por parte del jugador

            'Incrementar el numero de remates(desviados, para, fuera, poste)
            Select Case idFalta
                Case 1
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesFuera", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesFuera", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesFuera", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                Case 2
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesPoste", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesPoste", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesPoste", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                Case 3
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesPorteria", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesPorteria", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesPorteria", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                Case 4
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesSalvados", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesSalvados", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesSalvados", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                ' Case 7, that is type 16, adds to no result counter. Cases 5 and 6 and the Case
                ' Else go to NumRematesOtroResultado.
                Case 5, 6
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesOtroResultado", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesOtroResultado", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesOtroResultado", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                Case 7
                Case Else
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesOtroResultado", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesOtroResultado", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesOtroResultado", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
            End Select

            sEq = ""
            ' The new row is started only after the result counters, and the Update at the end of
            ' the Try commits it.
            sSql = "SELECT * FROM RematePuerta"
            Rec = bdTmp.OpenRecordset(sSql)
            Rec.AddNew()
            ' MinutoGrabacion is written further down with the link key, so an appended row is
            ' already linked and GetNumeroRematesSinCasar does not count it.
            Rec.Fields("SegundoGrabacion").Value = 0
            Rec.Fields("GradoEspec").Value = 0
            Rec.Fields("Forma").Value = 0
            Rec.Fields("NumJugSalva").Value = 0
            Rec.Fields("IDModalidad").Value = 0
            Rec.Fields("IDResultado").Value = idFalta
            Rec.Fields("NumJugAsistente").Value = 0

            '1=Pass, 2=Cross, 3=ThrowIn, 4=Corner, 5=Take On, 6=Free Kick, 7=Kick Off, 8=Goal Kick, 9=Free kick taken quickly, 10=Corner Quickly Taken, 11=Penalty, 12=Direct from Corner, 13=Direct from Free Kick, 14=Interception, 15=Clearance, 16=Dribble won, 17=Blocked pass, 18=Deflected save, 24=Deflected shot, 29=Assist, 82=Ball Recovered, 97=Blocked Cross, 106=Attempted Tackle

            idIdOrigen = 6
            ' Origin starts at 6, and each later check overrides the earlier ones, so the last
            ' matching qualifier in this order wins: a shot with both 9 and 29 ends as origin 1,
            ' not 3. Only origins 10, 8, 11 and 1 look for an assistant; otherwise idJugAsist
            ' stays 0.
            If GetQualifier(xmlNodo, 9) Then idIdOrigen = 3   'Tipo de Remate PENALTY
            If GetQualifier(xmlNodo, 28) Then idIdOrigen = 5  'Corner Situation: Tipo de remate a pelota parada REMATE DE CORNER
            If GetQualifier(xmlNodo, 25) Then idIdOrigen = 9  'Lanzamiento de un corner
            If GetQualifier(xmlNodo, 26) Then idIdOrigen = 7  'Lanzamiento de falta directa
            If GetQualifier(xmlNodo, 96) Then                 'Corner situation.
                idIdOrigen = 10
                idJugAsist = AdivinarAsistente(XmlDoc, Indice)
            End If
            If GetQualifier(xmlNodo, 97) Or GetQualifier(xmlNodo, 24) Then 'Remate de falta directa
                idIdOrigen = 8
                idJugAsist = AdivinarAsistente(XmlDoc, Indice)
            End If
            If GetQualifier(xmlNodo, 106) Then    'Saque de Banda
                idIdOrigen = 11
                idJugAsist = AdivinarAsistente(XmlDoc, Indice)
            End If
            If GetQualifier(xmlNodo, 215) Then   'BIP
                idIdOrigen = 2
            End If
            If GetQualifier(xmlNodo, 154) Or GetQualifier(xmlNodo, 29) Then   'Assiste
                idIdOrigen = 1
                idJugAsist = AdivinarAsistente(XmlDoc, Indice)
            End If


            Rec.Fields("IDOrigen").Value = idIdOrigen

            ' The origin decides which counters grow. Origin 1 also adds an assist to the
            ' shooter's own team and player rows. Origins 7 to 11 also add to
            ' NumRematesBalonParado. Origin 5 adds nothing, and 6 or any unlisted value adds to
            ' NumRematesOtroTipo.
            Select Case idIdOrigen
                Case 1    'Jugada Colectiva
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesJugadaColectiva", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesJugadaColectiva", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesJugadaColectiva", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumAsistencias", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumAsistencias", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumAsistencias", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                Case 2    'Jugada individual
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesJugadaIndividual", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesJugadaIndividual", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesJugadaIndividual", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                Case 3  'Penalty
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesPenalty", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesPenalty", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesPenalty", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                Case 5
                Case 6
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesOtroTipo", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesOtroTipo", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesOtroTipo", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                Case 7
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesFaltaDirecta", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesFaltaDirecta", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesFaltaDirecta", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))

                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesBalonParado", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesBalonParado", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesBalonParado", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                Case 8
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesRemateFalta", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesRemateFalta", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesRemateFalta", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))

                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesBalonParado", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesBalonParado", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesBalonParado", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                Case 9
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesCornerDirecto", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesCornerDirecto", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesCornerDirecto", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))

                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesBalonParado", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesBalonParado", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesBalonParado", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                Case 10
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesRemateCorner", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesRemateCorner", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesRemateCorner", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))

                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesBalonParado", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesBalonParado", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesBalonParado", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                Case 11
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesSaqueBanda", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesSaqueBanda", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesSaqueBanda", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))

                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesBalonParado", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesBalonParado", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesBalonParado", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                Case Else
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesOtroTipo", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesOtroTipo", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesOtroTipo", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
            End Select

            'Parte del cuerpo
            idCauseI = 5

            ' Body part defaults to 5, and later checks win: qualifier 20 overrides 72, which
            ' overrides 15. The default falls into NumRematesOtros.
            If GetQualifier(xmlNodo, 15) Then idCauseI = 3 ' Head
            If GetQualifier(xmlNodo, 72) Then idCauseI = 2 ' Left footed
            If GetQualifier(xmlNodo, 20) Then idCauseI = 1 'Right footed

            Rec.Fields("IDCaractCorporal").Value = idCauseI
            Select Case idCauseI
                Case 1
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesPieDerecho", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesPieDerecho", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesPieDerecho", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                Case 2
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesPieIzquierdo", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesPieIzquierdo", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesPieIzquierdo", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                Case 3
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesCabeza", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesCabeza", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesCabeza", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                Case Else
                    Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesOtros", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoLocal", "NumRematesOtros", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
                    Call IncrementarColTabla(bdTmp, "EquipoVisitante", "NumRematesOtros", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("player_id").Value))
            End Select

            ' MinutoPartido uses the same per-part offsets. The period check at the top guarantees
            ' that one of the four cases applies.
            Rec.Fields("IDParte").Value = CInt(Trim(xmlNodo.Attributes("period_id").Value))
            Select Case Rec.Fields("IDParte").Value
                Case 1
                    Rec.Fields("MinutoPartido").Value = CInt(Trim(xmlNodo.Attributes("min").Value))
                Case 2
                    Rec.Fields("MinutoPartido").Value = CInt(Trim(xmlNodo.Attributes("min").Value)) - 45
                Case 3
                    Rec.Fields("MinutoPartido").Value = CInt(Trim(xmlNodo.Attributes("min").Value)) - 90
                Case 4
                    Rec.Fields("MinutoPartido").Value = CInt(Trim(xmlNodo.Attributes("min").Value)) - 105
            End Select
            iPeriod = Rec.Fields("IDParte").Value
            Rec.Fields("SegundoPartido").Value = CInt(Trim(xmlNodo.Attributes("sec").Value))
            ' nDorsalJug holds the feed's player_id. GetDatosJugador turns it into the dorsal and
            ' fills sEq and iCLV.
            nDorsalJug = Trim(xmlNodo.Attributes("player_id").Value)
            ' iCLV here comes from the shooter's Alineacion row, while CasarRemates asked
            ' RemateYaCasado with a side taken from strEquipos. The stored key only matches later
            ' checks when both give the same side. An unknown shooter gives iCLV -1 and a key of
            ' event_id - 10000.
            Rec.Fields("NumJugLanzador").Value = GetDatosJugador(bdTmp, nDorsalJug, iCodEq, sEq, iCLV)
            Rec.Fields("EquipoLanzador").Value = sEq
            Rec.Fields("MinutoGrabacion").Value = iCLV * 10000 + xmlNodo.Attributes("event_id").Value
            Call WriteLogPartido("Remate añadido . Equipo lanzador: " & Trim(sEq) & " Parte: " & Trim(iPeriod) & " Minuto: " & Trim(Rec.Fields("MinutoPartido").Value) & ":" & Format(Rec.Fields("SegundoPartido").Value, "00"), 2)

            ' The keeper is looked up with EquipoContrario(iCLV) and the shot's time in seconds
            ' within its part, so 22:15 gives 1335.
            Rec.Fields("NumPorteroReceptor").Value = AdivinarPorteroEnGol(bdTmp, EquipoContrario(iCLV), Rec.Fields("MinutoPartido").Value * 60 + Rec.Fields("SegundoPartido").Value)
            ' EquipoReceptor is the name of the Equipos row whose CodLV differs from the
            ' shooter's.
            Rec.Fields("EquipoReceptor").Value = GelColFromTabla(bdTmp, "Equipos", "NombreEquipo", "CodLV <> " & Trim(iCLV))

            ' Direccion is the shooter's own side direction, and the coordinates are mirrored when
            ' it is 0, the same rule as for offsides.
            Rec.Fields("Direccion").Value = GetDireccionAtaque(bdTmp, iPeriod, iCLV)

            ' Feed x and y are brought to tenths: 88.5 becomes 885, and a value without a point
            ' such as 88 becomes 880. With x 885 the scaled X is 8761, which is mirrored to 1139
            ' when Direccion is 0.
            ix = Int(Replace(Trim(xmlNodo.Attributes("x").Value), ".", ""))
            If InStr(Trim(xmlNodo.Attributes("x").Value), ".") = 0 Then ix = ix * 10
            iy = Int(Replace(Trim(xmlNodo.Attributes("y").Value), ".", ""))
            If InStr(Trim(xmlNodo.Attributes("y").Value), ".") = 0 Then iy = iy * 10

            Rec.Fields("CoordenadaX").Value = (9900 * ix) \ 1000
            Rec.Fields("CoordenadaY").Value = (6480 * iy) \ 1000
            If Rec.Fields("Direccion").Value = 0 Then    'El ataque es de derecha a izquierda
                Rec.Fields("CoordenadaX").Value = 9900 - Rec.Fields("CoordenadaX").Value
                Rec.Fields("CoordenadaY").Value = 6480 - Rec.Fields("Coordenaday").Value
            End If

            ' Unknown assistant ids store -1. This call overwrites sEq and iCLV with the
            ' assistant's values.
            Rec.Fields("NumJugAsistente").Value = GetDatosJugador(bdTmp, idJugAsist, iCodEq, sEq, iCLV)

            ' Types 13 and 14 get no goal coordinates, and zone 7 only when qualifier 83 or 84 is
            ' present; otherwise ZonaP is not set here. Types 15 and 16 with qualifier 82 get
            ' zeros, and the rest get PX, PY and zone from 102 and 103, scaled as in
            ' CheckIfExistEvent.
            Select Case idType
                Case 13, 14
                    Rec.Fields("PX").Value = 0
                    Rec.Fields("PY").Value = 0
                    If GetQualifier(xmlNodo, 83) Then
                        Rec.Fields("ZonaP").Value = 7
                    End If
                    If GetQualifier(xmlNodo, 84) Then
                        Rec.Fields("ZonaP").Value = 7
                    End If
                Case 15, 16
                    If GetQualifier(xmlNodo, 82) Then  'Shot Blocked
                        Rec.Fields("PX").Value = 0
                        Rec.Fields("PY").Value = 0
                        Rec.Fields("ZonaP").Value = 0
                    Else
                        szPX = GetQualifierValue(xmlNodo, 102)
                        If IsNumeric(szPX) Then
                            If InStr(szPX, ".") <> 0 Then
                                szPX = Replace(szPX, ".", "")
                                iPX = CInt(szPX) - 452
                            Else
                                iPX = CInt(szPX) * 10 - 452
                            End If
                        Else
                            iPX = 0
                        End If
                        iPX = (iPX * 4500) \ 106
                        Rec.Fields("PX").Value = 4500 - iPX

                        szPX = GetQualifierValue(xmlNodo, 103)
                        If IsNumeric(szPX) Then
                            If InStr(szPX, ".") <> 0 Then
                                szPX = Replace(szPX, ".", "")
                                iPY = CInt(szPX)
                            Else
                                iPY = CInt(szPX) * 10
                            End If
                        Else
                            iPY = 0
                        End If

                        iPY = (iPY * 1800) \ 380
                        Rec.Fields("PY").Value = 1800 - iPY

                        Rec.Fields("ZonaP").Value = GetZonaPorteria(Rec.Fields("PX").Value, Rec.Fields("PY").Value)


                    End If

            End Select

            ' The area is counted after the other counters. CasarRemates counts the already linked
            ' shots the same way, so each feed shot of types 13 to 16 is counted in one area at
            ' most once per run.
            Call ContarRematePorZona(bdTmp, xmlNodo)

            Call WriteLogPartido("Remate añadido . Equipo receptor: " & Trim(Rec.Fields("EquipoReceptor").Value) & " Parte: " & Trim(iPeriod) & " Minuto: " & Trim(Rec.Fields("MinutoPartido").Value) & ":" & Format(Rec.Fields("SegundoPartido").Value, "00"), 2)
            Rec.Update()
            Rec.Close()

        Catch ex As Exception
            Call WriteLogPartido("Error trying to get attributes from a shot, err: " & ex.ToString, 1)
            If Rec IsNot Nothing Then Rec.Close()
        End Try

    End Sub


    ''' <summary>
    ''' Counts a feed shot in one of its team's three area counters, from its qualifiers: the first
    ''' matching group wins, and only the team is counted.
    ''' </summary>
    Public Sub ContarRematePorZona(ByVal bdTmp As DAO.Database, ByVal xmlNodo As Xml.XmlNode)
        ' A shot with qualifiers 63 and 60 counts in NumRematesDAreaPequena only, one with just 17
        ' counts in NumRematesDArea, and one with none of these ids counts in NumRematesFArea.
        If GetQualifier(xmlNodo, 61) Or GetQualifier(xmlNodo, 60) Or GetQualifier(xmlNodo, 61) Then 'DENTRO DEL AREA PEQUEÑO
            Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesDAreaPequena", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
        Else
            If GetQualifier(xmlNodo, 65) Or GetQualifier(xmlNodo, 64) Or GetQualifier(xmlNodo, 63) Or GetQualifier(xmlNodo, 62) Or GetQualifier(xmlNodo, 17) Then 'DENTRO DEL AREA GRANDE
                Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesDArea", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
            Else
                Call IncrementarColTabla(bdTmp, "Equipos", "NumRematesFArea", 1, "idElvitra = " & IdElvitraFiltro(xmlNodo.Attributes("team_id").Value))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Walks backwards from the event before Indice to the start of the list and returns the
    ''' player_id of the first type 1 event it meets, or -1 when there is none. For a shot at
    ''' position 40 where event 39 is type 5 and event 38 is type 1, the player of event 38 is
    ''' returned, whatever its team or time. XmlDoc and Indice are Object, so SelectNodes and the
    ''' index arithmetic are late-bound.
    ''' </summary>
    Public Function AdivinarAsistente(ByVal XmlDoc As Object, ByVal Indice As Object) As Integer

        Dim EventosXml As Xml.XmlNodeList
        Dim iIdEv As Integer
        Dim iNumEventos As Integer

        Dim EncontradoAsistente As Boolean
        Dim indice1 As Short

        AdivinarAsistente = -1
        Try
            EventosXml = XmlDoc.SelectNodes("Games/Game/Event")
            iNumEventos = EventosXml.Count
            EncontradoAsistente = False
            indice1 = Indice - 1
            Do While Not EncontradoAsistente And indice1 >= 0

                ' An event without type_id throws, and the Catch returns -1 even if an older type
                ' 1 event exists.
                iIdEv = EventosXml.Item(indice1).Attributes("type_id").Value
                If iIdEv = 1 Then
                    AdivinarAsistente = EventosXml.Item(indice1).Attributes("player_id").Value
                    EncontradoAsistente = True
                End If
                indice1 = indice1 - 1
            Loop
            EventosXml = Nothing


        Catch ex As Exception
            Call WriteLogPartido("Error cargando los nodos del archivo XML. Err: " & ex.ToString, 1)
            AdivinarAsistente = -1
        End Try

    End Function

    ''' <summary>
    ''' Counts the Event nodes whose type and outcome equal iTypeEv and iOutComeEv. iCodLV 1 or 2
    ''' limits the count to the home or away team id from the Game header, and any other value
    ''' counts both teams. idQualifier 0 skips the qualifier test, and any other value requires that
    ''' qualifier. Type 16, outcome 1, iCodLV 2 and qualifier 0 counts the away team's type 16
    ''' events with outcome 1. A file that fails to load shows a message and returns 0.
    ''' </summary>
    Public Function GetNumeroEventoFromXml(ByVal FileF24 As String, ByVal iTypeEv As Short, ByVal iOutComeEv As Short, ByVal iCodLV As Short, ByVal idQualifier As Short) As Short
        Dim XmlDoc As Xml.XmlDocument
        Dim XmlNode As Xml.XmlNodeList
        Dim j As Short
        Dim idEquipoLocal As Integer
        Dim idEquipoVisit As Integer
        Dim iNumEventos As Integer
        Dim iCodEqSel As Integer
        Dim IdEvElvitra As Short
        Dim iOutCome As Short
        Dim iNum As Integer

        Try
            XmlDoc = New Xml.XmlDocument
            XmlDoc.XmlResolver = Nothing
            XmlDoc.Load(FileF24)
        Catch ex As Exception
            MsgBox("No se puede abrir el archivo " & UrlSinClave(FileF24) & ". Err: " & ex.ToString)
            Exit Function
        End Try

        XmlNode = XmlDoc.SelectNodes("Games/Game")
        ' A missing header attribute throws outside any Try here, so the exception reaches the
        ' caller.
        idEquipoLocal = Trim(XmlNode.Item(0).SelectSingleNode("@home_team_id").Value)
        idEquipoVisit = Trim(XmlNode.Item(0).SelectSingleNode("@away_team_id").Value)
        XmlNode = Nothing

        Select Case iCodLV
            Case 1
                iCodEqSel = idEquipoLocal
            Case 2
                iCodEqSel = idEquipoVisit
            Case Else
                iCodEqSel = 0
        End Select

        XmlNode = XmlDoc.SelectNodes("Games/Game/Event")
        iNumEventos = XmlNode.Count
        iNum = 0
        For j = 0 To iNumEventos - 1
            Try
                IdEvElvitra = CInt(XmlNode.Item(j).Attributes("type_id").Value)
                iOutCome = CInt(XmlNode.Item(j).Attributes("outcome").Value)
                If IdEvElvitra = iTypeEv And iOutComeEv = iOutCome Then
                    If iCodEqSel <> 0 Then   'El Codigo del equipo seleccionado
                        If CInt(XmlNode.Item(j).Attributes("team_id").Value) = iCodEqSel Then
                            If idQualifier <> 0 Then
                                If GetQualifier(XmlNode.Item(j), idQualifier) Then
                                    iNum = iNum + 1
                                End If
                            Else
                                iNum = iNum + 1
                            End If
                        End If
                    Else                 'Se buscaran todos los equipos.
                        If idQualifier <> 0 Then
                            If GetQualifier(XmlNode.Item(j), idQualifier) Then
                                iNum = iNum + 1
                            End If
                        Else
                            iNum = iNum + 1
                        End If
                    End If
                End If

            Catch ex As Exception
                ' A bad event shows a message box and counting goes on, so one feed can raise
                ' several boxes.
                MsgBox("Error leyendo el archivo XML, Error: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
            End Try
        Next
        XmlNode = Nothing
        XmlDoc = Nothing

        GetNumeroEventoFromXml = iNum
    End Function

    ''' <summary>
    ''' Recounts the team columns and the Alineacion player columns of szBasePOL from the feed in a
    ''' single pass. It writes no event rows and links no shots. Each column is set to 0 first, then
    ''' each event adds to it. Errors on one event are logged and only that event is skipped; errors
    ''' opening the database are logged and end the method.
    ''' </summary>
    Public Sub CheckEstadisticasF24BasePOL(ByVal FileF24 As String, ByVal szBasePOL As String)
        ' bdI is a local here, unlike in ComprobarEventosF24Base, so the shared variable of that
        ' name is not touched.
        Dim bdI As DaoBase
        Dim bdPar As DAO.Database

        Dim Prg As Integer
        Dim XmlNode As Xml.XmlNodeList
        Dim XmlDoc As Xml.XmlDocument
        Dim IdEvElvitra As Integer
        Dim iOutCome As Short
        Dim iDorsalInfr As Integer
        Dim iNumEventos As Integer

        Try
            XmlDoc = New Xml.XmlDocument
            XmlDoc.XmlResolver = Nothing
            XmlDoc.Load(FileF24)
        Catch ex As Exception
            MsgBox("No se puede abrir el archivo " & UrlSinClave(FileF24) & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        Try
            bdI = New DaoBase
            bdPar = bdI.OpenDatabase(szBasePOL)
        Catch ex As Exception
            ' A database that cannot be opened is only written to the log, not shown in a message
            ' box.
            Call Mdl_Funciones.WriteLog("ERROR. No se ha podido abrir la base de datos de partido: " & Trim(szBasePOL) & ". Err: " & ex.ToString, 1)
            Exit Sub
        End Try

        Try
            XmlNode = XmlDoc.SelectNodes("Games/Game/Event")
            iNumEventos = XmlNode.Count
            Prg = 0

            'Actualizar datos generales(estadisticas)

            'Corners en contra
            Call ActualizarTabla(bdPar, "Equipos", "NumCornersEnContra", "0", "")
            'Corners a favor
            Call ActualizarTabla(bdPar, "Equipos", "NumCornersAFavor", "0", "")

            'Faltas en contra
            Call ActualizarTabla(bdPar, "Equipos", "NumFaltasEnContra", "0", "")
            'Faltas a favor
            Call ActualizarTabla(bdPar, "Equipos", "NumFaltasAFavor", "0", "")

            'Fuera de Juego en contra
            Call ActualizarTabla(bdPar, "Equipos", "NumFueraJuegoEnContra", "0", "")
            'Fuera de juego a favor
            Call ActualizarTabla(bdPar, "Equipos", "NumFueraJuegoAFavor", "0", "")

            Call ActualizarTabla(bdPar, "Equipos", "NumPenaltyEnContra", "0", "")
            Call ActualizarTabla(bdPar, "Equipos", "NumPenaltyAFavor", "0", "")
            ' NPC and NPF are filled below by fouls with qualifier 9: NPC for outcome 0 and NPF
            ' for any other outcome.
            Call ActualizarTabla(bdPar, "Alineacion", "NPC", "0", "")
            Call ActualizarTabla(bdPar, "Alineacion", "NPF", "0", "")

            Call ActualizarTabla(bdPar, "Equipos", "NPLOK", "0", "")

            Call ActualizarTabla(bdPar, "Equipos", "NPLMAL", "0", "")
            Call ActualizarTabla(bdPar, "Equipos", "NTKLG", "0", "")
            Call ActualizarTabla(bdPar, "Equipos", "NTKLP", "0", "")

            'Jugadores
            Call ActualizarTabla(bdPar, "Alineacion", "NumFaltasEnContra", "0", "")
            Call ActualizarTabla(bdPar, "Alineacion", "NumFaltasAFavor", "0", "")  'Contadores de faltas
            Call ActualizarTabla(bdPar, "Alineacion", "NumFueraJuegoEnContra", "0", "") 'Contadores de fuera de juego
            'Remates
            Call ActualizarTabla(bdPar, "Equipos", "NumRematesAFavor", "0", "")   'REMATES A FAVOR
            Call ActualizarTabla(bdPar, "Equipos", "NumRematesEnContra", "0", "")   'REMATES EN CONTRA
            'Remates por equipos
            Call ActualizarTabla(bdPar, "Equipos", "NumRematesFuera", "0", "")
            Call ActualizarTabla(bdPar, "Equipos", "NumRematesPoste", "0", "")
            Call ActualizarTabla(bdPar, "Equipos", "NumRematesPorteria", "0", "")
            Call ActualizarTabla(bdPar, "Equipos", "NumRematesOtroResultado", "0", "")

            'Remates por jugadores
            Call ActualizarTabla(bdPar, "Alineacion", "NumRemates", "0", "")
            Call ActualizarTabla(bdPar, "Alineacion", "NumRematesFuera", "0", "")
            Call ActualizarTabla(bdPar, "Alineacion", "NumRematesPoste", "0", "")
            Call ActualizarTabla(bdPar, "Alineacion", "NumRematesPorteria", "0", "")
            Call ActualizarTabla(bdPar, "Alineacion", "NumRematesOtroResultado", "0", "")

            Call ActualizarTabla(bdPar, "Alineacion", "NPLOK", "0", "")

            Call ActualizarTabla(bdPar, "Alineacion", "NPLMAL", "0", "")
            Call ActualizarTabla(bdPar, "Alineacion", "NTKLG", "0", "")
            Call ActualizarTabla(bdPar, "Alineacion", "NTKLP", "0", "")


            'Paradas de portero
            Call ActualizarTabla(bdPar, "Equipos", "NumParadas", "0", "")
            Call ActualizarTabla(bdPar, "Alineacion", "NumParadas", "0", "")

            Call ActualizarTabla(bdPar, "Equipos", "NumPases", "0", "")
            Call ActualizarTabla(bdPar, "Alineacion", "NumPases", "0", "")

            Call ActualizarTabla(bdPar, "Equipos", "NumPasesOK", "0", "")
            Call ActualizarTabla(bdPar, "Alineacion", "NumPasesOK", "0", "")

            ' Unlike ComprobarEventosF24Base, no receiving player is looked up and no row is
            ' added; only counters change.
            For Prg = 0 To iNumEventos - 1
                Try
                    IdEvElvitra = XmlNode.Item(Prg).Attributes("type_id").Value
                    iOutCome = CInt(XmlNode.Item(Prg).Attributes("outcome").Value)
                    If IdEvElvitra = 6 Then
                        If iOutCome = 0 Then
                            Call IncrementarColTabla(bdPar, "Equipos", "NumCornersEnContra", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))
                        End If
                        If iOutCome = 1 Then
                            Call IncrementarColTabla(bdPar, "Equipos", "NumCornersAFavor", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))
                        End If
                    End If
                    'FUERA DE JUEGO
                    If IdEvElvitra = 2 Then
                        Call IncrementarColTabla(bdPar, "Equipos", "NumFueraJuegoEnContra", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))
                        Call IncrementarColTabla(bdPar, "Equipos", "NumFueraJuegoAFavor", 1, "idElvitra <> " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))
                        ' Qualifier 7 goes into an Integer. When it is absent, the conversion
                        ' throws after the two team counters, so the player counter is skipped for
                        ' that event.
                        iDorsalInfr = GetQualifierValue(XmlNode.Item(Prg), 7)  'Jugador en fuera de juego
                        Call IncrementarColTabla(bdPar, "Alineacion", "NumFueraJuegoEnContra", 1, "idElvitra = " & Trim(iDorsalInfr))
                    End If

                    If IdEvElvitra = 4 Then
                        If iOutCome = 0 Then
                            If GetQualifier(XmlNode.Item(Prg), 9) Then   'Miraremos si la falta que a cometido provoco penalty
                                Call IncrementarColTabla(bdPar, "Equipos", "NumPenaltyEnContra", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))
                                Call IncrementarColTabla(bdPar, "Alineacion", "NPC", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("player_id").Value))
                            Else
                                Call IncrementarColTabla(bdPar, "Equipos", "NumFaltasEnContra", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))
                                Call IncrementarColTabla(bdPar, "Alineacion", "NumFaltasEnContra", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("player_id").Value)) 'Numero de faltas del jugador
                            End If

                        Else

                            If GetQualifier(XmlNode.Item(Prg), 9) Then     'Penalty a favor
                                Call IncrementarColTabla(bdPar, "Equipos", "NumPenaltyAFavor", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))
                                Try
                                    iDorsalInfr = Trim(XmlNode.Item(Prg).Attributes("player_id").Value)
                                Catch ex As Exception
                                    iDorsalInfr = -1
                                End Try
                                Call IncrementarColTabla(bdPar, "Alineacion", "NPF", 1, "idElvitra = " & Trim(iDorsalInfr))
                            Else
                                Call IncrementarColTabla(bdPar, "Equipos", "NumFaltasAFavor", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value)) 'Numero de faltas recibidas
                                Try
                                    iDorsalInfr = Trim(XmlNode.Item(Prg).Attributes("player_id").Value)
                                Catch ex As Exception
                                    iDorsalInfr = -1
                                End Try
                                Call IncrementarColTabla(bdPar, "Alineacion", "NumFaltasAFavor", 1, "idElvitra = " & Trim(iDorsalInfr))
                            End If
                        End If
                    End If

                    'Paradas del portero
                    If IdEvElvitra = 10 Then
                        ' Type 10 events add to NumParadas for the team and the player unless they
                        ' carry qualifier 94.
                        If Not GetQualifier(XmlNode.Item(Prg), 94) Then 'No parada de penalty.
                            Call IncrementarColTabla(bdPar, "Equipos", "NumParadas", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))
                            Call IncrementarColTabla(bdPar, "Alineacion", "NumParadas", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("player_id").Value))
                        End If
                    End If

                    ' Type 7 adds to NTKLG and type 45 to NTKLP, for the event's team and player,
                    ' whatever the outcome.
                    If IdEvElvitra = 7 Then
                        Call IncrementarColTabla(bdPar, "Equipos", "NTKLG", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))
                        Call IncrementarColTabla(bdPar, "Alineacion", "NTKLG", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("player_id").Value))

                    End If

                    If IdEvElvitra = 45 Then
                        Call IncrementarColTabla(bdPar, "Equipos", "NTKLP", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))
                        Call IncrementarColTabla(bdPar, "Alineacion", "NTKLP", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("player_id").Value))

                    End If


                    'REMATES
                    If IdEvElvitra = 13 Then
                        'Remate Desviado
                        Call IncrementarColTabla(bdPar, "Equipos", "NumRematesAFavor", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value)) 'Numero de remates a favor
                        ' Each shot type adds one to NumRematesAFavor of the shooting team and one
                        ' to NumRematesEnContra of each Equipos row whose idElvitra differs, then
                        ' one to its result column.
                        Call IncrementarColTabla(bdPar, "Equipos", "NumRematesEnContra", 1, "idElvitra <> " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))
                        Call IncrementarColTabla(bdPar, "Equipos", "NumRematesFuera", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value)) 'Remates desviados

                        'Remates por jugadores
                        Call IncrementarColTabla(bdPar, "Alineacion", "NumRemates", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("player_id").Value))
                        Call IncrementarColTabla(bdPar, "Alineacion", "NumRematesFuera", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("player_id").Value))


                    End If

                    If IdEvElvitra = 14 Then
                        Call IncrementarColTabla(bdPar, "Equipos", "NumRematesAFavor", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value)) 'Numero de remates a favor
                        Call IncrementarColTabla(bdPar, "Equipos", "NumRematesEnContra", 1, "idElvitra <> " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))
                        Call IncrementarColTabla(bdPar, "Equipos", "NumRematesPoste", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value)) 'Remate que da al poste


                        'Remates por jugadores
                        Call IncrementarColTabla(bdPar, "Alineacion", "NumRemates", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("player_id").Value))
                        Call IncrementarColTabla(bdPar, "Alineacion", "NumRematesPoste", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("player_id").Value))
                    End If

                    If IdEvElvitra = 15 Then
                        Call IncrementarColTabla(bdPar, "Equipos", "NumRematesAFavor", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value)) 'Numero de remates a favor
                        Call IncrementarColTabla(bdPar, "Equipos", "NumRematesEnContra", 1, "idElvitra <> " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))

                        Call IncrementarColTabla(bdPar, "Alineacion", "NumRemates", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("player_id").Value))
                        ' Type 15 with qualifier 82 but not 101 goes to NumRematesOtroResultado.
                        ' Every other type 15, including 82 with 101, counts as
                        ' NumRematesPorteria.
                        If GetQualifier(XmlNode.Item(Prg), 82) And Not GetQualifier(XmlNode.Item(Prg), 101) Then   'Si ha sido parado pero no es rechace cuenta como otro resultado.
                            Call IncrementarColTabla(bdPar, "Equipos", "NumRematesOtroResultado", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))
                            Call IncrementarColTabla(bdPar, "Alineacion", "NumRematesOtroResultado", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("player_id").Value))
                        Else
                            Call IncrementarColTabla(bdPar, "Equipos", "NumRematesPorteria", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))
                            Call IncrementarColTabla(bdPar, "Alineacion", "NumRematesPorteria", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("player_id").Value))
                        End If
                    End If

                    If IdEvElvitra = 16 Then
                        ' Type 16 with qualifier 28 is credited to the other team rows: their
                        ' AFavor and Porteria columns grow, the event's own team gets the EnContra
                        ' count, and no player counter changes. Without 28, the shooter's team and
                        ' player are credited as for other shots.
                        If GetQualifier(XmlNode.Item(Prg), 28) Then
                            'Gol en propia porteria
                            'Sumar goles a favor al equipo contrario
                            Call IncrementarColTabla(bdPar, "Equipos", "NumRematesAFavor", 1, "idElvitra <> " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))
                            Call IncrementarColTabla(bdPar, "Equipos", "NumRematesEnContra", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))
                            Call IncrementarColTabla(bdPar, "Equipos", "NumRematesPorteria", 1, "idElvitra <> " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))

                        Else
                            Call IncrementarColTabla(bdPar, "Equipos", "NumRematesAFavor", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value)) 'Numero de remates a favor
                            Call IncrementarColTabla(bdPar, "Equipos", "NumRematesEnContra", 1, "idElvitra <> " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))
                            Call IncrementarColTabla(bdPar, "Equipos", "NumRematesPorteria", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))

                            Call IncrementarColTabla(bdPar, "Alineacion", "NumRemates", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("player_id").Value))
                            Call IncrementarColTabla(bdPar, "Alineacion", "NumRematesPorteria", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("player_id").Value))

                        End If

                    End If

                    'PASES
                    If IdEvElvitra = 1 Or IdEvElvitra = 2 Then
                        ' Passes use types 1 and 2, as the flow counters in
                        ' ComprobarEventosF24Base do. Type 2 events have already updated the
                        ' offside counters above.
                        Call IncrementarColTabla(bdPar, "Equipos", "NumPases", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))
                        Call IncrementarColTabla(bdPar, "Alineacion", "NumPases", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("player_id").Value))
                        If iOutCome = 1 Then
                            Call IncrementarColTabla(bdPar, "Equipos", "NumPasesOK", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))
                            Call IncrementarColTabla(bdPar, "Alineacion", "NumPasesOK", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("player_id").Value))
                        End If

                        ' Passes with qualifier 1 add to NPLOK on outcome 1 and to NPLMAL on any
                        ' other outcome.
                        If GetQualifier(XmlNode.Item(Prg), 1) Then  'PRogressive Pass
                            If iOutCome = 1 Then  'SI TIENEN EXITO
                                Call IncrementarColTabla(bdPar, "Equipos", "NPLOK", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))
                                Call IncrementarColTabla(bdPar, "Alineacion", "NPLOK", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("player_id").Value))
                            Else
                                Call IncrementarColTabla(bdPar, "Equipos", "NPLMAL", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("team_id").Value))
                                Call IncrementarColTabla(bdPar, "Alineacion", "NPLMAL", 1, "idElvitra = " & IdElvitraFiltro(XmlNode.Item(Prg).Attributes("player_id").Value))
                            End If
                        End If
                    End If

                Catch ex As Exception
                    Call WriteLogPartido("Error leyendo el fichero XML " & FileF24 & ". Err: " & ex.ToString, 1)
                End Try

            Next

        Catch ex As Exception
            Call WriteLogPartido("Error leyendo el fichero XML " & FileF24 & ". Err: " & ex.ToString, 1)
        End Try

        ' Cleanup runs after both the normal path and a logged error, so the database is closed
        ' either way.
        FileClose(1)
        bdPar.Close()
        bdI = Nothing
        XmlDoc = Nothing
    End Sub

    ''' <summary>
    ''' Splits goal coordinates into three columns and two rows. PX below 1500, 1500 to 3000, and
    ''' above 3000 give 1, 2 and 3 when PY is below 900, and 4, 5 and 6 otherwise. PX 3184 with PY
    ''' 1208 gives 6, and PX 1500 with PY 900 gives 5.
    ''' </summary>
    Public Function GetZonaPorteria(ByVal iPx As Short, ByVal iPy As Short) As Short
        If iPx < 1500 Then
            If iPy < 900 Then
                GetZonaPorteria = 1
            Else
                GetZonaPorteria = 4
            End If
        Else
            If iPx > 3000 Then
                If iPy < 900 Then
                    GetZonaPorteria = 3
                Else
                    GetZonaPorteria = 6
                End If
            Else
                If iPy < 900 Then
                    GetZonaPorteria = 2
                Else
                    GetZonaPorteria = 5
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Copies goal coordinates and zone onto the Gol row at exactly the same part, minute and
    ''' second as the linked shot row. If several rows share that time only the first is changed,
    ''' and no matching row means no change.
    ''' </summary>
    Public Sub ActualizarGol(ByVal bdTmp As DAO.Database, ByVal iParte As Short, ByVal iMin As Short, ByVal iSec As Short, ByVal iPx As Short, ByVal iPy As Short, ByVal iZona As Short)

        Dim Rec As DAO.Recordset
        Dim sSql As String
        sSql = "SELECT * FROM Gol WHERE IDParte = " & Trim(iParte)
        sSql = sSql & " AND MinutoPartido = " & Trim(iMin) & " AND SegundoPartido = " & Trim(iSec)
        Rec = bdTmp.OpenRecordset(sSql)
        If Not Rec.EOF Then
            Rec.Edit()
            Rec.Fields("PX").Value = iPx
            Rec.Fields("PY").Value = iPy
            Rec.Fields("ZonaPorteria").Value = iZona

            Rec.Update()
        End If
        Rec.Close()

    End Sub

    ''' <summary>
    ''' Classifies raw tenths values, such as 483 for 48.3, by range tests in a fixed order, and the
    ''' first match returns. PX above 593 gives 14, then PY of 600 or more gives 15, then PX of 400
    ''' or less gives 16. PX 401 to 452 gives 12 above PY 200 and 13 otherwise, and PX 549 to 593
    ''' gives 8 or 7 the same way. Anything left unmatched returns 0, for example PX 500 with PY
    ''' 300.
    ''' </summary>
    Public Function GetZonaPorteriaConCoordenadasElvitra(ByVal iPx As Short, ByVal iPy As Short) As Short

        GetZonaPorteriaConCoordenadasElvitra = 0

        'IZQUIERDA
        If iPx > 593 Then
            GetZonaPorteriaConCoordenadasElvitra = 14
            Exit Function
        End If

        'SUPERIOR
        If iPy >= 600 Then
            GetZonaPorteriaConCoordenadasElvitra = 15
            Exit Function
        End If

        'DERECHA
        If iPx <= 400 Then
            GetZonaPorteriaConCoordenadasElvitra = 16
            Exit Function
        End If

        'PORTERIA
        If iPx > 400 And iPx <= 452 Then
            If iPy > 200 Then   'Parte alta de la porteria
                GetZonaPorteriaConCoordenadasElvitra = 12
            Else
                GetZonaPorteriaConCoordenadasElvitra = 13
            End If
            Exit Function
        End If

        If iPx > 548 And iPx <= 593 Then
            If iPy > 200 Then
                GetZonaPorteriaConCoordenadasElvitra = 8
            Else
                GetZonaPorteriaConCoordenadasElvitra = 7
            End If
            Exit Function
        End If

        ' PX 549 to 593 has already returned above, so this test only catches PX 519 to 548. Like
        ' the next two tests, it needs PY above 420: PX 500 with PY 450 gives 10.
        If iPx > 518 And iPx <= 593 And iPy > 420 Then
            GetZonaPorteriaConCoordenadasElvitra = 9
            Exit Function
        End If
        If iPx > 482 And iPx <= 518 And iPy > 420 Then
            GetZonaPorteriaConCoordenadasElvitra = 10
            Exit Function
        End If
        If iPx > 452 And iPx <= 482 And iPy > 420 Then
            GetZonaPorteriaConCoordenadasElvitra = 11
            Exit Function
        End If

    End Function

End Module

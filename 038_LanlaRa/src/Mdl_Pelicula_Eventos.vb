''' <summary>
''' Turns match events, held as XML nodes in one XmlNodeList, into rows of a play log and into
''' counters in the AlineacionPel and EquiposPel tables. Each EV_ handler reads the node at indexEv
''' and compares team_id with strF24.idLocElvitra to pick local or visitor. It fills the shared
''' strJugada and adds it through AnadirAPelicula, while the two Incrementar methods add 1 to named
''' columns. Paired period start and end events are matched through flags in strTiempoF24, and the
''' search helpers walk the list from indexEv to link related events. Each handler catches its own
''' errors, logs and mails them, then returns normally.
''' </summary>
Module Mdl_Pelicula_Eventos

    ''' <summary>
    ''' Records the start of a period. Each team sends its own start event. The first one for a
    ''' period only sets the bInit flag. The second adds a single play carrying both event ids:
    ''' idEvElvitra for the local team and idEvElvitra2 for the visitors. Its c1 and idEstado depend on
    ''' the period: 1 gives 1 and 1, 2 gives 3 and 3, 3 gives 6 and 4, 4 gives 8 and 5, and 5 gives
    ''' 10 and 6. indexEv is an Integer here, but BuscarEvento takes a Short, so an index above
    ''' 32767 overflows on that call.
    ''' </summary>
    Public Sub EV_Inicio(XmlEv As Xml.XmlNodeList, ByVal indexEv As Integer)
        ' Every failure below lands in the Catch at the end, including a team_id or period_id that
        ' cannot be converted. Anything already written to strJugada or to the strTiempoF24 flags
        ' by then is left as it is.
        Try
            Dim idTeam As Integer
            Dim idEquipoElvitra As Integer

            ' strJugada is shared by every handler in this module. It is reset before this handler
            ' writes any of its fields, and both start events of a period pass through here even
            ' though only one of them adds a play.
            ResetStrJugada()

            ' team_id is converted to Integer on assignment, so a non-numeric value throws into
            ' the Catch before any flag is touched.
            idTeam = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            ' idEquipoElvitra is set to the side that did not send this event, because that side's
            ' matching event is the one BuscarEvento looks for further down.
            If idTeam = strF24.idLocElvitra Then
                strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
                idEquipoElvitra = strF24.idVisElvitra
            Else
                strJugada.idEvElvitra2 = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
                idEquipoElvitra = strF24.idLocElvitra
            End If

            strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
            strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
            strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)
            ' SalvarDireccionesAtaque2 runs for each start event, first or second of the pair. It
            ' always receives the first StrEquipos entry's nidOp, whichever team sent the event.
            SalvarDireccionesAtaque2(XmlEv.Item(indexEv), StrEquipos(0).nidOp)
            ' 33 is the same value given to the plays added by EV_Fin_Parte and by the 226 and 227
            ' branches of EV_Stoppages.
            strJugada.Ev = 33

            ' parte is compared with the numbers 1 to 5. Any other period matches no Case, so the
            ' event sets no flag and adds no play.
            Select Case strJugada.parte

                Case 1
                    ' The flag is left True once the play is built, so a third start event for
                    ' period 1 would also find it True and add a second play.
                    If Not strTiempoF24.bInit1 Then
                        strTiempoF24.bInit1 = True

                    Else
                        Dim timeStamp As String
                        ' Only period 1 reads @timestamp and passes it to
                        ' ActualizarHoraRealInicio; periods 2 to 5 skip this step.
                        timeStamp = Trim(XmlEv.Item(indexEv).SelectSingleNode("@timestamp").Value)
                        ActualizarHoraRealInicio(timeStamp)
                        strJugada.c1 = 1
                        strJugada.imp = 2
                        strTiempoF24.idEstado = 1
                        strTiempoF24.bInit1 = True
                        Dim indice As Integer
                        ' Looks backward (iDir -1), with no step limit (0), for the nearest
                        ' earlier event of the other side whose type_id is "32" and whose event_id
                        ' differs from this event's qualifier 233. Example: if the visitors' event
                        ' arrives second, idEvElvitra2 already holds its id and the local side's
                        ' earlier event fills idEvElvitra.
                        indice = BuscarEvento(XmlEv, indexEv, idEquipoElvitra, "32", -1, 0)
                        ' When no such event is found, the play is still added, carrying only the
                        ' id of the event that arrived second.
                        If indice <> -1 Then
                            If idEquipoElvitra = strF24.idLocElvitra Then
                                strJugada.idEvElvitra = Trim(XmlEv.Item(indice).SelectSingleNode("@id").Value)
                            Else
                                strJugada.idEvElvitra2 = Trim(XmlEv.Item(indice).SelectSingleNode("@id").Value)
                            End If
                        End If
                        AnadirAPelicula()
                    End If
                ' Periods 2 to 5 repeat the period 1 steps with their own bInit flag, except that
                ' no timestamp is read.
                Case 2
                    If Not strTiempoF24.bInit2 Then
                        strTiempoF24.bInit2 = True
                    Else
                        strJugada.c1 = 3
                        strJugada.imp = 2
                        strTiempoF24.idEstado = 3
                        strTiempoF24.bInit2 = True
                        Dim indice As Integer
                        indice = BuscarEvento(XmlEv, indexEv, idEquipoElvitra, "32", -1, 0)
                        If indice <> -1 Then
                            If idEquipoElvitra = strF24.idLocElvitra Then
                                strJugada.idEvElvitra = Trim(XmlEv.Item(indice).SelectSingleNode("@id").Value)
                            Else
                                strJugada.idEvElvitra2 = Trim(XmlEv.Item(indice).SelectSingleNode("@id").Value)
                            End If
                        End If
                        AnadirAPelicula()
                    End If
                Case 3
                    If Not strTiempoF24.bInit3 Then
                        strTiempoF24.bInit3 = True
                    Else
                        strJugada.c1 = 6
                        strJugada.imp = 2
                        strTiempoF24.idEstado = 4
                        strTiempoF24.bInit3 = True
                        Dim indice As Integer
                        indice = BuscarEvento(XmlEv, indexEv, idEquipoElvitra, "32", -1, 0)
                        If indice <> -1 Then
                            If idEquipoElvitra = strF24.idLocElvitra Then
                                strJugada.idEvElvitra = Trim(XmlEv.Item(indice).SelectSingleNode("@id").Value)
                            Else
                                strJugada.idEvElvitra2 = Trim(XmlEv.Item(indice).SelectSingleNode("@id").Value)
                            End If
                        End If
                        AnadirAPelicula()
                    End If
                Case 4
                    If Not strTiempoF24.bInit4 Then
                        strTiempoF24.bInit4 = True
                    Else
                        strJugada.c1 = 8
                        strJugada.imp = 2
                        strTiempoF24.idEstado = 5
                        strTiempoF24.bInit4 = True
                        Dim indice As Integer
                        indice = BuscarEvento(XmlEv, indexEv, idEquipoElvitra, "32", -1, 0)
                        If indice <> -1 Then
                            If idEquipoElvitra = strF24.idLocElvitra Then
                                strJugada.idEvElvitra = Trim(XmlEv.Item(indice).SelectSingleNode("@id").Value)
                            Else
                                strJugada.idEvElvitra2 = Trim(XmlEv.Item(indice).SelectSingleNode("@id").Value)
                            End If
                        End If
                        AnadirAPelicula()
                    End If
                Case 5
                    If Not strTiempoF24.bInit5 Then
                        strTiempoF24.bInit5 = True
                    Else
                        strJugada.c1 = 10
                        strJugada.imp = 2
                        strTiempoF24.idEstado = 6
                        strTiempoF24.bInit5 = True
                        Dim indice As Integer
                        indice = BuscarEvento(XmlEv, indexEv, idEquipoElvitra, "32", -1, 0)
                        If indice <> -1 Then
                            If idEquipoElvitra = strF24.idLocElvitra Then
                                strJugada.idEvElvitra = Trim(XmlEv.Item(indice).SelectSingleNode("@id").Value)
                            Else
                                strJugada.idEvElvitra2 = Trim(XmlEv.Item(indice).SelectSingleNode("@id").Value)
                            End If
                        End If
                        AnadirAPelicula()
                    End If
            End Select

        Catch ex As Exception
            ' The message carries the full exception text and strF24.PartidoActivo. The handler
            ' then returns normally, with no play added if the failure came before
            ' AnadirAPelicula.
            WriteLogPartido(FicheroLogPartido, "Error EV_Inicio. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Inicio: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Counts every pass that has a readable player_id, for both the passer's AlineacionPel row and
    ''' the team's EquiposPel row. The column names are built into one comma list so each table gets
    ''' a single update. Only passes carrying qualifier 2 also add a play.
    ''' </summary>
    Public Sub EV_Pase(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)

        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer
            Dim outcome As Short
            Dim numParamEstadistica As String
            Dim idJg As Short
            Dim sCoordenadaX As Single
            Dim codLV As Short

            ' A pass without player_id is reported and skipped entirely, so neither the player nor
            ' the team counters change for it. If event_id or team_id is also missing, the read
            ' inside this Catch throws and the outer Catch handles it.
            Try
                idJugadorElvitra = Trim(XmlEv(indexEv).SelectSingleNode("@player_id").Value)
            Catch ex As Exception
                Dim idEvento As String = Trim(XmlEv(indexEv).SelectSingleNode("@event_id").Value)
                Dim idEquipoElvitraE As Integer = Trim(XmlEv(indexEv).SelectSingleNode("@team_id").Value)
                EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Pase, " & " no existe player_id, indice = " & Trim(indexEv) & ", team_id = " & Trim(idEquipoElvitraE) & ", event_id = " & idEvento & " err: " & ex.ToString)
                Exit Sub
            End Try

            idEquipoElvitra = Trim(XmlEv(indexEv).SelectSingleNode("@team_id").Value)
            ' outcome is read as a Short. A value of 1 adds NumPasesOK, and every other value
            ' leaves only NumPases at this point.
            outcome = Trim(XmlEv(indexEv).SelectSingleNode("@outcome").Value)
            numParamEstadistica = "NumPases"
            If outcome = 1 Then
                numParamEstadistica = numParamEstadistica & ",NumPasesOK"
            End If
            ' codLV is 1 for the local team and 2 otherwise. codLV - 1 later picks the passer's
            ' StrEquipos entry, 0 or 1.
            If idEquipoElvitra = strF24.idLocElvitra Then
                codLV = 1
            Else
                codLV = 2
            End If

            ' The value from GetCoordenadaValue splits passes at 5000: for instance 4999 appends
            ' NPCP and 5000 appends NPCC. The same value is reused for the three-way split below.
            sCoordenadaX = GetCoordenadaValue(Trim(XmlEv(indexEv).SelectSingleNode("@x").Value))
            If sCoordenadaX < 5000 Then
                numParamEstadistica = numParamEstadistica & ",NPCP"
            Else
                numParamEstadistica = numParamEstadistica & ",NPCC"
            End If


            ' Only passes with qualifier 2 take this branch. Its extra columns are appended to the
            ' same list, so they are counted together with NumPases at the end.
            If GetQualifier(XmlEv(indexEv), 2) Then

                ResetStrJugada()

                numParamEstadistica = numParamEstadistica & ",NumCentrosArea"
                ' There are three bands on the same value: up to 3333 gives NCAD, above 3333 and
                ' below 6666 gives NCAC, and 6666 or more gives NCAI. Since sCoordenadaX is a
                ' Single, 3333.5 already falls in NCAC.
                If sCoordenadaX <= 3333 Then
                    numParamEstadistica = numParamEstadistica & ",NCAD"
                ElseIf sCoordenadaX < 6666 Then
                    numParamEstadistica = numParamEstadistica & ",NCAC"
                Else
                    numParamEstadistica = numParamEstadistica & ",NCAI"
                End If

                ResetStrJugada()
                ' The play takes its id, period and time from the pass itself. Its team name and
                ' nidGs come from StrEquipos at codLV - 1.
                strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
                strJugada.Ev = 12
                strJugada.imp = 2
                strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
                strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
                strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)
                strJugada.idJg = GetDatosJugadorMySql(idJugadorElvitra, strJugada.JG, idJg)
                strJugada.dJG = GetDorsalJugador(strJugada.idJg)
                strJugada.Eq = StrEquipos(codLV - 1).sNom
                strJugada.idEq = StrEquipos(codLV - 1).nidGs
                ' No GetCoordenadaGs call is made for this play, so cx and cy both stay at -1.
                strJugada.cx = -1
                strJugada.cy = -1
                ' Both helpers receive the whole list and the index, so they can read events
                ' around this one; the second also gets the pass outcome.
                strJugada.c2 = GetOrigenCentroArea(XmlEv, indexEv)
                strJugada.c3 = GetResultadoCentroArea(XmlEv, indexEv, outcome)
                AnadirAPelicula()
            End If

            ' These updates run for every pass that got past the player_id check, after any play
            ' has been added. Example: a successful pass with qualifier 2 at x 7000 sends
            ' "NumPases,NumPasesOK,NPCC,NumCentrosArea,NCAI" to both the player row and the team
            ' row.
            IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
            IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_Pase. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Pase: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Handles an offside pass, and only outcome 1 has any effect. The passer gets a pass, the
    ''' passing team a lost ball and an offside against, and the other team an offside in its
    ''' favour. A second player taken from qualifier 7 gets the loss and offside counters and a
    ''' play.
    ''' </summary>
    Public Sub EV_OffsidePass(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)

        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim outcome As Short
            Dim numParamEstadistica As String
            Dim idJg As Short
            Dim codLV As Short
            Dim numTipoEvento As String


            Try
                idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            Catch ex As Exception
                Dim idEvento As String = Trim(XmlEv(indexEv).SelectSingleNode("@event_id").Value)
                Dim idEquipoElvitraE As Integer = Trim(XmlEv(indexEv).SelectSingleNode("@team_id").Value)
                EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_OffsidePass, " & " no existe player_id, indice = " & Trim(indexEv) & ", team_id = " & Trim(idEquipoElvitraE) & ", event_id = " & idEvento & " err: " & ex.ToString)
                Exit Sub
            End Try

            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            ' Any outcome other than 1 ends the handler with no counters and no play.
            If outcome = 1 Then
                If idEquipoElvitra = strF24.idLocElvitra Then
                    codLV = 1
                    idEquipoElvitraC = strF24.idVisElvitra
                Else
                    codLV = 2
                    idEquipoElvitraC = strF24.idLocElvitra
                End If
                ' The passer only gets NumPases. The loss and offside columns are appended
                ' afterwards and go to the team row alone.
                numParamEstadistica = "NumPases"
                If idEquipoElvitra = strF24.idLocElvitra Then
                    codLV = 1
                    idEquipoElvitraC = strF24.idVisElvitra
                Else
                    codLV = 2
                    idEquipoElvitraC = strF24.idLocElvitra
                End If

                IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)

                ' After appending, the passing team's EquiposPel row receives
                ' "NumPases,NumBalonesPerdidos,NumFueraJuegoEnContra" in one update.
                numParamEstadistica = numParamEstadistica & ",NumBalonesPerdidos,NumFueraJuegoEnContra"
                IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)

                ' The list is replaced, not appended, so the other team receives only
                ' NumFueraJuegoAFavor.
                numParamEstadistica = "NumFueraJuegoAFavor"
                IncrementarEstadisticaEquipo(idEquipoElvitraC, numParamEstadistica)

                ' When numeric, qualifier 7's value is used as the external id of a second player.
                ' A missing or non-numeric value, or the value -1, stops here: that player gets no
                ' counters and no play is added.
                numTipoEvento = GetQualifierValue(XmlEv.Item(indexEv), 7)
                If IsNumeric(numTipoEvento) Then
                    ' idJugadorElvitra is overwritten, so from here on it refers to the player
                    ' from qualifier 7, not the passer. The play still takes its team from codLV,
                    ' the passing side.
                    idJugadorElvitra = numTipoEvento
                    If Not idJugadorElvitra = -1 Then
                        numParamEstadistica = "NumBalonesPerdidos,NumFueraJuegoEnContra"
                        ' This player's row gets the loss and offside counters, while the passer
                        ' kept only NumPases above.
                        IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
                        ResetStrJugada()
                        strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
                        strJugada.Ev = 7
                        strJugada.imp = 1
                        strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
                        strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
                        strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)
                        strJugada.idJg = GetDatosJugadorMySql(idJugadorElvitra, strJugada.JG, idJg)
                        strJugada.dJG = GetDorsalJugador(strJugada.idJg)
                        strJugada.Eq = StrEquipos(codLV - 1).sNom
                        strJugada.idEq = StrEquipos(codLV - 1).nidGs
                        strJugada.cx = -1
                        strJugada.cy = -1
                        strJugada.c1 = 0
                        AnadirAPelicula()
                    End If
                End If
            End If
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_OffsidePass. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_OffsidePass: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Counts dribble attempts for the player and team in this event. When qualifier 233 links to
    ''' an event of the other side, it also counts the matching columns for that side's player and
    ''' team. No play is added.
    ''' </summary>
    Public Sub EV_TakeOn(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)

        Try
            Dim idJugadorElvitra As Integer, idJugadorElvitraC As Integer
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim outcome As Short
            Dim numParamEstadistica As String
            Dim codLV As Short, codLVC As Short
            Dim iIndexC As Integer
            Dim iIdEventoC As Integer
            Dim sQ233 As String


            Try
                idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            Catch ex As Exception
                Dim idEvento As String = Trim(XmlEv(indexEv).SelectSingleNode("@event_id").Value)
                Dim idEquipoElvitraE As Integer = Trim(XmlEv(indexEv).SelectSingleNode("@team_id").Value)
                EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_TakeOn, " & " no existe player_id, indice = " & Trim(indexEv) & ", team_id = " & Trim(idEquipoElvitraE) & ", event_id = " & idEvento & " err: " & ex.ToString)
                Exit Sub
            End Try

            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            ' codLVC and idEquipoElvitraC describe the other side and are used only for the linked
            ' player's counters.
            If idEquipoElvitra = strF24.idLocElvitra Then
                codLV = 1
                idEquipoElvitraC = strF24.idVisElvitra
                codLVC = 2
            Else
                codLV = 2
                idEquipoElvitraC = strF24.idLocElvitra
                codLVC = 1
            End If
            ' When qualifier 211 is present, the handler ends without counting anything for either
            ' side.
            If Not GetQualifier(XmlEv.Item(indexEv), 211) Then ' Regate incompleto
                ' -1 marks that no opposing player was found. It stays when qualifier 233 is
                ' missing or not numeric, or when BuscarEventoPorEvent_ID finds no event with that
                ' event_id on the other team; then only the attacking side is counted.
                idJugadorElvitraC = -1
                sQ233 = GetQualifierValue(XmlEv.Item(indexEv), 233)
                If IsNumeric(sQ233) Then
                    iIdEventoC = sQ233
                    iIndexC = BuscarEventoPorEvent_ID(XmlEv, indexEv, iIdEventoC, idEquipoElvitraC)
                    If iIndexC <> -1 Then
                        ' If the linked event has no player_id, this line throws and the outer
                        ' Catch ends the handler before any counter is written, the attacker's
                        ' included.
                        idJugadorElvitraC = Trim(XmlEv.Item(iIndexC).SelectSingleNode("@player_id").Value)
                    End If
                End If

                ' Example: outcome 1 with a linked player gives the attacker and attacking team
                ' NumRegatesInt and NumRegatesOK, and gives the linked player and the other team
                ' NumRegateadoInt and NumRegateadoSi. Any other outcome gives only the two Int
                ' columns.
                If outcome = 1 Then
                    ' The space after the comma does no harm: the SELECT accepts it, and the
                    ' increment loop trims each name before looking up the field.
                    numParamEstadistica = "NumRegatesInt, NumRegatesOK"
                    IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
                    IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)
                    If Not idJugadorElvitraC = -1 Then
                        numParamEstadistica = "NumRegateadoInt, NumRegateadoSi"
                        IncrementarEstadisticaJugador(idJugadorElvitraC, codLVC, numParamEstadistica)
                        IncrementarEstadisticaEquipo(idEquipoElvitraC, numParamEstadistica)
                    End If
                Else
                    numParamEstadistica = "NumRegatesInt"
                    IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
                    IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)
                    If Not idJugadorElvitraC = -1 Then
                        numParamEstadistica = "NumRegateadoInt"
                        IncrementarEstadisticaJugador(idJugadorElvitraC, codLVC, numParamEstadistica)
                        IncrementarEstadisticaEquipo(idEquipoElvitraC, numParamEstadistica)
                    End If

                End If
            End If
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_TakeOn. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_TakeOn: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Handles a foul in four cases chosen by qualifier 9 and outcome. Outcome 1 only updates
    ''' counters for the event's side. Any other outcome updates that side's counters and adds a
    ''' play whose team is the other side, with this event's player in JA1 and, when qualifier 233
    ''' links to one, the other side's player in JG.
    ''' </summary>
    Public Sub EV_Foul(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)

        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim outcome As Short
            Dim numParamEstadistica As String
            Dim codLV As Short, codLVC As Short
            Dim iIndexC As Integer
            Dim iIdEventoCE As Integer
            Dim sQ233 As String
            Dim indice As Integer

            ResetStrJugada()

            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            ' With qualifier 9 the penalty columns are used (NPF, NPC, NumPenaltyAFavor,
            ' NumPenaltyEnContra); without it the ordinary foul columns are used.
            If GetQualifier(XmlEv.Item(indexEv), 9) Then ' El qualifier 9 indica falta mal señalada
                ' c1 comes from GetRazonFalta before the outcome is tested. A value of 4 skips the
                ' player counter in the outcome 1 paths and skips the linked-player lookup in the
                ' other paths.
                strJugada.c1 = GetRazonFalta(XmlEv.Item(indexEv))
                If outcome = 1 Then
                    If idEquipoElvitra = strF24.idLocElvitra Then
                        codLV = 1
                        idEquipoElvitraC = strF24.idVisElvitra
                        codLVC = 2
                    Else
                        codLV = 2
                        idEquipoElvitraC = strF24.idLocElvitra
                        codLVC = 1
                    End If
                    If Not strJugada.c1 = 4 Then
                        ' This read is not wrapped, so a missing player_id throws into the outer
                        ' Catch and NumPenaltyAFavor below is not counted either.
                        idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
                        numParamEstadistica = "NPF"
                        IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
                    End If

                    numParamEstadistica = "NumPenaltyAFavor"
                    IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)
                Else

                    ' With qualifier 9 and any outcome other than 1, the player is charged NPC,
                    ' the team NumPenaltyEnContra, and a play is added. The player_id read here
                    ' does not depend on c1.
                    If idEquipoElvitra = strF24.idLocElvitra Then
                        codLV = 1
                        idEquipoElvitraC = strF24.idVisElvitra
                        codLVC = 2
                    Else
                        codLV = 2
                        idEquipoElvitraC = strF24.idLocElvitra
                        codLVC = 1
                    End If
                    numParamEstadistica = "NPC"
                    idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
                    IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
                    numParamEstadistica = "NumPenaltyEnContra"
                    IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)

                    ' The play is filled from the foul's own node, but its team fields come from
                    ' codLVC, the side opposite to the event's team.
                    strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
                    strJugada.Ev = 1
                    strJugada.imp = 3
                    strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
                    strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
                    strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)
                    strJugada.idJA1 = GetDatosJugadorMySql(idJugadorElvitra, strJugada.JA1, indice)
                    strJugada.dJA1 = GetDorsalJugador(strJugada.idJA1)
                    strJugada.Eq = StrEquipos(codLVC - 1).sNom
                    strJugada.idEq = StrEquipos(codLVC - 1).nidGs
                    ' Coordinates are converted with bInvertir False. See GetCoordenadaGs for the
                    ' scaling of x to 0..9900 and of the flipped y to 0..6480.
                    strJugada.cx = GetCoordenadaGs(1, Trim(XmlEv.Item(indexEv).SelectSingleNode("@x").Value), False)
                    strJugada.cy = GetCoordenadaGs(2, Trim(XmlEv.Item(indexEv).SelectSingleNode("@y").Value), False)
                    strJugada.c1 = GetRazonFalta(XmlEv.Item(indexEv))

                    If Not strJugada.c1 = 4 Then
                        sQ233 = GetQualifierValue(XmlEv.Item(indexEv), 233)
                        If IsNumeric(sQ233) Then
                            iIdEventoCE = sQ233
                            ' The linked event must belong to the other side and carry qualifier
                            ' 233's event_id. In this branch a missing player_id on it throws into
                            ' the outer Catch, so the play is not added even though NPC and
                            ' NumPenaltyEnContra were already written.
                            iIndexC = BuscarEventoPorEvent_ID(XmlEv, indexEv, iIdEventoCE, idEquipoElvitraC)
                            If iIndexC <> -1 Then
                                strJugada.idJg = GetDatosJugadorMySql(Trim(XmlEv.Item(iIndexC).SelectSingleNode("@player_id").Value), strJugada.JG, indice)
                                strJugada.dJG = GetDorsalJugador(strJugada.idJg)
                            End If
                        End If
                    End If

                    AnadirAPelicula()
                End If
            Else
                ' Without qualifier 9, c1 is set from GetRazonFalta here and the ordinary foul
                ' columns are used.
                strJugada.c1 = GetRazonFalta(XmlEv.Item(indexEv))
                If outcome = 1 Then

                    ' Outcome 1: NumFaltasAFavor goes to the player unless c1 is 4, and always to
                    ' the team. No play is added.
                    numParamEstadistica = "NumFaltasAFavor"
                    If idEquipoElvitra = strF24.idLocElvitra Then
                        codLV = 1
                        idEquipoElvitraC = strF24.idVisElvitra
                    Else
                        codLV = 2
                        idEquipoElvitraC = strF24.idLocElvitra
                    End If
                    If Not strJugada.c1 = 4 Then
                        ' The empty Catch means a missing player_id only drops the player counter;
                        ' the team counter after this block is still written.
                        Try
                            idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
                            IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
                        Catch ex As Exception
                        End Try
                    End If

                    IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)
                Else

                    ' Any other outcome charges the event's side with NumFaltasEnContra and adds a
                    ' play.
                    numParamEstadistica = "NumFaltasEnContra"
                    If idEquipoElvitra = strF24.idLocElvitra Then
                        codLV = 1
                        idEquipoElvitraC = strF24.idVisElvitra
                        codLVC = 2
                    Else
                        codLV = 2
                        idEquipoElvitraC = strF24.idLocElvitra
                        codLVC = 1
                    End If

                    ' The graph counter for the event's side is raised before player_id is read.
                    ' It therefore still counts when that read throws and the rest of this branch,
                    ' the play included, is skipped.
                    StrGrafico(codLV - 1).FaltasCometidas += 1

                    idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
                    IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
                    IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)

                    strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
                    strJugada.Ev = 6
                    strJugada.imp = 1
                    strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
                    strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
                    strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)
                    strJugada.idJA1 = GetDatosJugadorMySql(idJugadorElvitra, strJugada.JA1, indice)
                    strJugada.dJA1 = GetDorsalJugador(strJugada.idJA1)
                    strJugada.Eq = StrEquipos(codLVC - 1).sNom
                    strJugada.idEq = StrEquipos(codLVC - 1).nidGs
                    strJugada.cx = GetCoordenadaGs(1, Trim(XmlEv.Item(indexEv).SelectSingleNode("@x").Value), False)
                    strJugada.cy = GetCoordenadaGs(2, Trim(XmlEv.Item(indexEv).SelectSingleNode("@y").Value), False)

                    If Not strJugada.c1 = 4 Then
                        sQ233 = GetQualifierValue(XmlEv.Item(indexEv), 233)
                        If IsNumeric(sQ233) Then
                            iIdEventoCE = sQ233
                            iIndexC = BuscarEventoPorEvent_ID(XmlEv, indexEv, iIdEventoCE, idEquipoElvitraC)
                            If iIndexC <> -1 Then
                                ' Unlike in the qualifier 9 branch, a failure reading the linked
                                ' player is caught here. idJg and dJG become -1, c1 is replaced by
                                ' 5, and the play is still added.
                                Try
                                    strJugada.idJg = GetDatosJugadorMySql(Trim(XmlEv.Item(iIndexC).SelectSingleNode("@player_id").Value), strJugada.JG, indice)
                                    strJugada.dJG = GetDorsalJugador(strJugada.idJg)
                                Catch ex As Exception
                                    strJugada.idJg = -1
                                    strJugada.dJG = -1
                                    strJugada.c1 = 5
                                End Try
                            End If
                        End If
                    End If

                    AnadirAPelicula()
                End If
            End If
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_Foul. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Foul: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Counts corners per team, and only outcome 0 changes anything: the event's team gets
    ''' NumCornersEnContra and the other team NumCornersAFavor. No player counter changes and no
    ''' play is added.
    ''' </summary>
    Public Sub EV_Corner(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)

        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim outcome As Short
            Dim numParamEstadistica As String
            Dim codLV As Short

            ' An event without player_id is reported and skipped, so its corner is not counted for
            ' either team.
            Try
                idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            Catch ex As Exception
                Dim idEvento As String = Trim(XmlEv(indexEv).SelectSingleNode("@event_id").Value)
                Dim idEquipoElvitraE As Integer = Trim(XmlEv(indexEv).SelectSingleNode("@team_id").Value)
                EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Corner," & " no existe player_id, indice = " & Trim(indexEv) & ", team_id = " & Trim(idEquipoElvitraE) & ", event_id = " & idEvento & " err: " & ex.ToString)
                Exit Sub
            End Try
            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            If outcome = 0 Then
                numParamEstadistica = "NumCornersEnContra"
                If idEquipoElvitra = strF24.idLocElvitra Then
                    codLV = 1
                    idEquipoElvitraC = strF24.idVisElvitra
                Else
                    codLV = 2
                    idEquipoElvitraC = strF24.idLocElvitra
                End If
                IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)
                numParamEstadistica = "NumCornersAFavor"
                IncrementarEstadisticaEquipo(idEquipoElvitraC, numParamEstadistica)
            End If

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_Corner. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Corner: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Every tackle with a readable player_id adds NumDesp and NTKLG to the player and to the
    ''' player's team, whatever the outcome.
    ''' </summary>
    Public Sub EV_Tackle(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)

        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim outcome As Short
            Dim numParamEstadistica As String
            Dim codLV As Short

            Try
                idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            Catch ex As Exception
                Dim idEvento As String = Trim(XmlEv(indexEv).SelectSingleNode("@event_id").Value)
                Dim idEquipoElvitraE As Integer = Trim(XmlEv(indexEv).SelectSingleNode("@team_id").Value)
                EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Tackle, " & " no existe player_id, indice = " & Trim(indexEv) & ", team_id = " & Trim(idEquipoElvitraE) & ", event_id = " & idEvento & " err: " & ex.ToString)
                Exit Sub
            End Try

            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            If idEquipoElvitra = strF24.idLocElvitra Then
                codLV = 1
                idEquipoElvitraC = strF24.idVisElvitra
            Else
                codLV = 2
                idEquipoElvitraC = strF24.idLocElvitra
            End If
            If outcome = 1 Then
                numParamEstadistica = "NumDesp,NTKLG"
            Else
                numParamEstadistica = "NumDesp,NTKLG"
            End If
            IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
            IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_Tackle. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Tackle: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Every interception with a readable player_id adds NumDesp to the player and the team; the
    ''' columns are the same for every outcome.
    ''' </summary>
    Public Sub EV_Interception(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)

        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim outcome As Short
            Dim numParamEstadistica As String
            Dim codLV As Short

            Try
                idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            Catch ex As Exception
                Dim idEvento As String = Trim(XmlEv(indexEv).SelectSingleNode("@event_id").Value)
                Dim idEquipoElvitraE As Integer = Trim(XmlEv(indexEv).SelectSingleNode("@team_id").Value)
                EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Interception, " & " no existe player_id, indice = " & Trim(indexEv) & ", team_id = " & Trim(idEquipoElvitraE) & ", event_id = " & idEvento & " err: " & ex.ToString)
                Exit Sub
            End Try

            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            numParamEstadistica = "NumDesp"
            If idEquipoElvitra = strF24.idLocElvitra Then
                codLV = 1
                idEquipoElvitraC = strF24.idVisElvitra
            Else
                codLV = 2
                idEquipoElvitraC = strF24.idLocElvitra
            End If
            IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
            IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_Interception. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Interception: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Counts a save for the player and team and raises the Paradas graph counter of the player's
    ''' side. When qualifier 94 is present, nothing is counted.
    ''' </summary>
    Public Sub EV_Save(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)

        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim outcome As Short
            Dim numParamEstadistica As String
            Dim codLV As Short

            Try
                idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            Catch ex As Exception
                Dim idEvento As String = Trim(XmlEv(indexEv).SelectSingleNode("@event_id").Value)
                Dim idEquipoElvitraE As Integer = Trim(XmlEv(indexEv).SelectSingleNode("@team_id").Value)
                EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Tackle, " & " no existe player_id, indice = " & Trim(indexEv) & ", team_id = " & Trim(idEquipoElvitraE) & ", event_id = " & idEvento & " err: " & ex.ToString)
                Exit Sub
            End Try

            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            If Not GetQualifier(XmlEv.Item(indexEv), 94) Then
                ' Both columns go to the player and the team in one update each, so a save is also
                ' counted as a keeper intervention.
                numParamEstadistica = "NumParadas, NumIntervencionesPortero"
                If idEquipoElvitra = strF24.idLocElvitra Then
                    codLV = 1
                    idEquipoElvitraC = strF24.idVisElvitra
                Else
                    codLV = 2
                    idEquipoElvitraC = strF24.idLocElvitra
                End If
                IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
                IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)

                StrGrafico(codLV - 1).Paradas += 1
            End If
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_Save. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Save: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Every claim with a readable player_id adds NumIntervencionesPortero to the player and team,
    ''' whatever the outcome.
    ''' </summary>
    Public Sub EV_Claim(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)

        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim outcome As Short
            Dim numParamEstadistica As String
            Dim codLV As Short

            Try
                idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            Catch ex As Exception
                Dim idEvento As String = Trim(XmlEv(indexEv).SelectSingleNode("@event_id").Value)
                Dim idEquipoElvitraE As Integer = Trim(XmlEv(indexEv).SelectSingleNode("@team_id").Value)
                EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Tackle, " & " no existe player_id, indice = " & Trim(indexEv) & ", team_id = " & Trim(idEquipoElvitraE) & ", event_id = " & idEvento & " err: " & ex.ToString)
                Exit Sub
            End Try

            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            numParamEstadistica = "NumIntervencionesPortero"
            If idEquipoElvitra = strF24.idLocElvitra Then
                codLV = 1
                idEquipoElvitraC = strF24.idVisElvitra
            Else
                codLV = 2
                idEquipoElvitraC = strF24.idLocElvitra
            End If
            IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
            IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_Claim. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Claim: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Counts clearances, and IfJugadorPortero decides the column list. A player it reports as
    ''' keeper gets "NumIntervencionesPortero,NumDesp", anyone else just "NumDesp", and the same
    ''' list goes to the team row.
    ''' </summary>
    Public Sub EV_Clearance(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)

        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim outcome As Short
            Dim numParamEstadistica As String
            Dim codLV As Short

            Try
                idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            Catch ex As Exception
                Dim idEvento As String = Trim(XmlEv(indexEv).SelectSingleNode("@event_id").Value)
                Dim idEquipoElvitraE As Integer = Trim(XmlEv(indexEv).SelectSingleNode("@team_id").Value)
                EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Tackle, " & " no existe player_id, indice = " & Trim(indexEv) & ", team_id = " & Trim(idEquipoElvitraE) & ", event_id = " & idEvento & " err: " & ex.ToString)
                Exit Sub
            End Try

            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            If IfJugadorPortero(idJugadorElvitra) Then
                numParamEstadistica = "NumIntervencionesPortero,NumDesp"
            Else
                numParamEstadistica = "NumDesp"
            End If
            If idEquipoElvitra = strF24.idLocElvitra Then
                codLV = 1
                idEquipoElvitraC = strF24.idVisElvitra
            Else
                codLV = 2
                idEquipoElvitraC = strF24.idLocElvitra
            End If
            IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
            IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_Clearance. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Clearance: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Handles a shot off target. In periods below 5 it updates shooter, shooting team and other
    ''' team counters, StrGrafico values and possibly assists, then adds a play with c3 1. In period
    ''' 5 or above it only adds a play with Ev 30 and c1 4.
    ''' </summary>
    Public Sub EV_Shot_Miss(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)
        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim outcome As Short
            Dim numParamEstadistica As String
            Dim codLV As Short, codLVC As Short
            Dim sQ102 As String, sQ103 As String
            Dim indice As Short

            ResetStrJugada()

            ' player_id is not checked separately here, so a missing one throws into the outer
            ' Catch and nothing is recorded for the shot.
            idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
            ' parte is filled first because it selects the branch; it is read again later with the
            ' same value.
            If strJugada.parte < 5 Then
                numParamEstadistica = "NumRemates,NumRematesFuera"
                If idEquipoElvitra = strF24.idLocElvitra Then
                    codLV = 1
                    idEquipoElvitraC = strF24.idVisElvitra
                    codLVC = 2
                Else
                    codLV = 2
                    idEquipoElvitraC = strF24.idLocElvitra
                    codLVC = 1
                End If
                ' One shot makes three updates: the shooter gets NumRemates,NumRematesFuera, the
                ' shooting team NumRematesAFavor,NumRematesFuera, and the other team
                ' NumRematesEnContra.
                IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
                numParamEstadistica = "NumRematesAFavor,NumRematesFuera"
                IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)
                numParamEstadistica = "NumRematesEnContra"
                IncrementarEstadisticaEquipo(idEquipoElvitraC, numParamEstadistica)

                strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
                strJugada.Ev = 3
                strJugada.imp = 2
                strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
                strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
                strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)
                strJugada.idJg = GetDatosJugadorMySql(idJugadorElvitra, strJugada.JG, indice)
                strJugada.dJG = GetDorsalJugador(strJugada.idJg)
                strJugada.Eq = StrEquipos(codLV - 1).sNom
                strJugada.idEq = StrEquipos(codLV - 1).nidGs
                strJugada.cx = GetCoordenadaGs(1, Trim(XmlEv.Item(indexEv).SelectSingleNode("@x").Value), False)
                strJugada.cy = GetCoordenadaGs(2, Trim(XmlEv.Item(indexEv).SelectSingleNode("@y").Value), False)
                strJugada.c1 = GetCaracteristicaCorporal(XmlEv.Item(indexEv))
                ' GetTipoJugadaRemate gets the whole list, the index and the shooting team. Its
                ' result in c2 drives the penalty graph counters just below and the assist check
                ' further down.
                strJugada.c2 = GetTipoJugadaRemate(XmlEv, indexEv, idEquipoElvitra)
                ' A c2 of 3 raises Penaltis_F for the shooting side and Penaltis_C for the other
                ' side; Remates rises whatever c2 is.
                Select Case strJugada.c2
                    Case 3
                        StrGrafico(codLV - 1).Penaltis_F += 1
                        StrGrafico(codLVC - 1).Penaltis_C += 1
                End Select
                StrGrafico(codLV - 1).Remates += 1
                strJugada.c3 = 1
                sQ102 = GetQualifierValue(XmlEv.Item(indexEv), 102)
                sQ103 = GetQualifierValue(XmlEv.Item(indexEv), 103)
                ' zp is worked out from qualifiers 102 and 103, passed as raw strings, together
                ' with the play's px, py and c5.
                strJugada.zp = CalcularZonaPorteria(sQ102, sQ103, strJugada.px, strJugada.py, strJugada.c5)
                ' idJA1Elvitra is never set in this method, so the assist goes to whatever was stored
                ' there after ResetStrJugada.
                If strJugada.c2 = 1 _
                Or strJugada.c2 = 8 _
                Or strJugada.c2 = 10 _
                Or strJugada.c2 = 11 _
                Or strJugada.c2 = 12 Then
                    ' The team counter here always goes to the shooting team, whichever player row
                    ' the player update reaches.
                    numParamEstadistica = "NumAsistencias"
                    IncrementarEstadisticaJugador(strJugada.idJA1Elvitra, codLV, numParamEstadistica)
                    IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)
                End If
                AnadirAPelicula()
            Else
                ' In period 5 or above no counters or graph values change; the play carries c1 4
                ' with c2 and c3 at 0. The other shot handlers use the same layout with c1 3 for
                ' EV_Shot_Post, 2 for EV_Shot_Saved and 1 for EV_Shot_Goal.
                idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
                If idEquipoElvitra = strF24.idLocElvitra Then
                    codLV = 1
                    idEquipoElvitraC = strF24.idVisElvitra
                Else
                    codLV = 2
                    idEquipoElvitraC = strF24.idLocElvitra
                End If
                strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
                strJugada.Ev = 30
                strJugada.imp = 3
                strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
                strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
                strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)
                strJugada.idJg = GetDatosJugadorMySql(idJugadorElvitra, strJugada.JG, indice)
                strJugada.dJG = GetDorsalJugador(strJugada.idJg)
                strJugada.Eq = StrEquipos(codLV - 1).sNom
                strJugada.idEq = StrEquipos(codLV - 1).nidGs
                strJugada.cx = GetCoordenadaGs(1, Trim(XmlEv.Item(indexEv).SelectSingleNode("@x").Value), False)
                strJugada.cy = GetCoordenadaGs(2, Trim(XmlEv.Item(indexEv).SelectSingleNode("@y").Value), False)
                strJugada.c1 = 4
                strJugada.c2 = 0
                strJugada.c3 = 0

                sQ102 = GetQualifierValue(XmlEv.Item(indexEv), 102)
                sQ103 = GetQualifierValue(XmlEv.Item(indexEv), 103)
                strJugada.zp = CalcularZonaPorteria(sQ102, sQ103, strJugada.px, strJugada.py, strJugada.c5)
                AnadirAPelicula()
            End If
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_Shot_Miss. Err: " & ex.ToString, 1)
            ' The mail quotes the period and time from strTiempoF24, not from this event.
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Shot_Miss: " & "Parte: " & Trim(strTiempoF24.parte) & ", Min = " & Trim(strTiempoF24.minuto) & ", Seg = " & Trim(strTiempoF24.segundo) & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Follows EV_Shot_Miss step for step, with NumRematesPoste in place of NumRematesFuera. The
    ''' play has c3 2 in the branch for periods below 5 and c1 3 in the later-period branch.
    ''' </summary>
    Public Sub EV_Shot_Post(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)
        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim outcome As Short
            Dim numParamEstadistica As String
            Dim codLV As Short, codLVC As Short
            Dim sQ102 As String, sQ103 As String
            Dim indice As Short

            ResetStrJugada()

            idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
            If strJugada.parte < 5 Then
                numParamEstadistica = "NumRemates,NumRematesPoste"
                If idEquipoElvitra = strF24.idLocElvitra Then
                    codLV = 1
                    idEquipoElvitraC = strF24.idVisElvitra
                    codLVC = 2
                Else
                    codLV = 2
                    idEquipoElvitraC = strF24.idLocElvitra
                    codLVC = 1
                End If
                IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
                numParamEstadistica = "NumRematesAFavor,NumRematesPoste"
                IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)
                numParamEstadistica = "NumRematesEnContra"
                IncrementarEstadisticaEquipo(idEquipoElvitraC, numParamEstadistica)

                strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
                strJugada.Ev = 3
                strJugada.imp = 2
                strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
                strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
                strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)
                strJugada.idJg = GetDatosJugadorMySql(idJugadorElvitra, strJugada.JG, indice)
                strJugada.dJG = GetDorsalJugador(strJugada.idJg)
                strJugada.Eq = StrEquipos(codLV - 1).sNom
                strJugada.idEq = StrEquipos(codLV - 1).nidGs
                strJugada.cx = GetCoordenadaGs(1, Trim(XmlEv.Item(indexEv).SelectSingleNode("@x").Value), False)
                strJugada.cy = GetCoordenadaGs(2, Trim(XmlEv.Item(indexEv).SelectSingleNode("@y").Value), False)
                strJugada.c1 = GetCaracteristicaCorporal(XmlEv.Item(indexEv))
                strJugada.c2 = GetTipoJugadaRemate(XmlEv, indexEv, idEquipoElvitra)
                Select Case strJugada.c2
                    Case 3
                        StrGrafico(codLV - 1).Penaltis_F += 1
                        StrGrafico(codLVC - 1).Penaltis_C += 1
                End Select
                StrGrafico(codLV - 1).Remates += 1
                strJugada.c3 = 2
                sQ102 = GetQualifierValue(XmlEv.Item(indexEv), 102)
                sQ103 = GetQualifierValue(XmlEv.Item(indexEv), 103)
                strJugada.zp = CalcularZonaPorteria(sQ102, sQ103, strJugada.px, strJugada.py, strJugada.c5)
                ' Assists are counted as in EV_Shot_Miss: a c2 of 1, 8, 10, 11 or 12 adds
                ' NumAsistencias for the row found by idJA1Elvitra and for the shooting team.
                If strJugada.c2 = 1 _
                Or strJugada.c2 = 8 _
                Or strJugada.c2 = 10 _
                Or strJugada.c2 = 11 _
                Or strJugada.c2 = 12 Then
                    numParamEstadistica = "NumAsistencias"
                    IncrementarEstadisticaJugador(strJugada.idJA1Elvitra, codLV, numParamEstadistica)
                    IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)
                End If
                AnadirAPelicula()
            Else
                idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
                If idEquipoElvitra = strF24.idLocElvitra Then
                    codLV = 1
                    idEquipoElvitraC = strF24.idVisElvitra
                Else
                    codLV = 2
                    idEquipoElvitraC = strF24.idLocElvitra
                End If
                strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
                strJugada.Ev = 30
                strJugada.imp = 3
                strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
                strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
                strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)
                strJugada.idJg = GetDatosJugadorMySql(idJugadorElvitra, strJugada.JG, indice)
                strJugada.dJG = GetDorsalJugador(strJugada.idJg)
                strJugada.Eq = StrEquipos(codLV - 1).sNom
                strJugada.idEq = StrEquipos(codLV - 1).nidGs
                strJugada.cx = GetCoordenadaGs(1, Trim(XmlEv.Item(indexEv).SelectSingleNode("@x").Value), False)
                strJugada.cy = GetCoordenadaGs(2, Trim(XmlEv.Item(indexEv).SelectSingleNode("@y").Value), False)
                strJugada.c1 = 3
                strJugada.c2 = 0
                strJugada.c3 = 0
                sQ102 = GetQualifierValue(XmlEv.Item(indexEv), 102)
                sQ103 = GetQualifierValue(XmlEv.Item(indexEv), 103)
                strJugada.zp = CalcularZonaPorteria(sQ102, sQ103, strJugada.px, strJugada.py, strJugada.c5)
                AnadirAPelicula()
            End If

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_Shot_Post. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Shot_Post: " & "Parte = " & Trim(strTiempoF24.parte) & ", Min = " & Trim(strTiempoF24.minuto) & ", Seg = " & Trim(strTiempoF24.segundo) & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sorts the shot by qualifiers 82 and 101 into NumRematesOtroResultado or NumRematesPorteria,
    ''' with c3 5, 3 or 4. It counts the shot for the shooter, the shooting team and the other team,
    ''' may link a player of the other side as JA2, and adds a play. In period 5 or above only a
    ''' play with c1 2 is added.
    ''' </summary>
    Public Sub EV_Shot_Saved(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)
        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim outcome As Short
            Dim numParamEstadistica As String
            Dim codLV As Short, codLVC As Short
            Dim idJg As Short, idJgC As Short
            Dim iIndexC As Integer
            Dim iIdEventoC As Integer
            Dim sQ102 As String, sQ103 As String, sQ233 As String

            ResetStrJugada()

            idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
            If strJugada.parte < 5 Then
                If idEquipoElvitra = strF24.idLocElvitra Then
                    codLV = 1
                    idEquipoElvitraC = strF24.idVisElvitra
                    codLVC = 2
                Else
                    codLV = 2
                    idEquipoElvitraC = strF24.idLocElvitra
                    codLVC = 1
                End If

                ' Worked cases: 82 alone gives c3 5 and NumRematesOtroResultado. Neither qualifier
                ' gives c3 3, and 101 with or without 82 gives c3 4; both of these count
                ' NumRematesPorteria.
                If GetQualifier(XmlEv.Item(indexEv), 82) And Not GetQualifier(XmlEv.Item(indexEv), 101) Then
                    numParamEstadistica = "NumRemates,NumRematesOtroResultado"
                    strJugada.c3 = 5
                    IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
                    numParamEstadistica = "NumRematesAFavor,NumRematesOtroResultado"
                    IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)
                Else
                    numParamEstadistica = "NumRemates,NumRematesPorteria"
                    If Not GetQualifier(XmlEv.Item(indexEv), 101) Then
                        strJugada.c3 = 3
                    Else
                        strJugada.c3 = 4
                    End If
                    IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
                    numParamEstadistica = "NumRematesAFavor,NumRematesPorteria"
                    IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)

                    ' Only shots counted as NumRematesPorteria look for a linked player, using
                    ' qualifier 233's value as the event_id to find on the other side. A value of
                    ' -1, a non-numeric value or no match leaves JA2 empty.
                    sQ233 = GetQualifierValue(XmlEv.Item(indexEv), 233)
                    If IsNumeric(sQ233) Then
                        iIdEventoC = sQ233
                        If Not iIdEventoC = -1 Then
                            iIndexC = BuscarEventoPorEvent_ID(XmlEv, indexEv, iIdEventoC, idEquipoElvitraC)
                            If iIndexC <> -1 Then
                                ' A missing player_id on the linked event throws into the outer
                                ' Catch after the shooter and team counters are written. The rest
                                ' is then skipped, including the other team's NumRematesEnContra,
                                ' the graph counters and the play.
                                strJugada.idJA2Elvitra = Trim(XmlEv.Item(iIndexC).SelectSingleNode("@player_id").Value)
                                strJugada.idJA2 = GetDatosJugadorMySql(Trim(XmlEv.Item(iIndexC).SelectSingleNode("@player_id").Value), strJugada.JA2, idJgC)
                                strJugada.dJA2 = GetDorsalJugador(strJugada.idJA2)
                            End If
                        End If
                    End If

                End If

                ' The other team's NumRematesEnContra is counted in both branches of the split.
                numParamEstadistica = "NumRematesEnContra"
                IncrementarEstadisticaEquipo(idEquipoElvitraC, numParamEstadistica)


                strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
                strJugada.Ev = 3
                strJugada.imp = 2
                strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
                strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
                strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)
                strJugada.idJg = GetDatosJugadorMySql(idJugadorElvitra, strJugada.JG, idJg)
                strJugada.dJG = GetDorsalJugador(strJugada.idJg)
                strJugada.Eq = StrEquipos(codLV - 1).sNom
                strJugada.idEq = StrEquipos(codLV - 1).nidGs
                strJugada.cx = GetCoordenadaGs(1, Trim(XmlEv.Item(indexEv).SelectSingleNode("@x").Value), False)
                strJugada.cy = GetCoordenadaGs(2, Trim(XmlEv.Item(indexEv).SelectSingleNode("@y").Value), False)
                strJugada.c1 = GetCaracteristicaCorporal(XmlEv.Item(indexEv))
                strJugada.c2 = GetTipoJugadaRemate(XmlEv, indexEv, idEquipoElvitra)
                sQ102 = GetQualifierValue(XmlEv.Item(indexEv), 102)
                sQ103 = GetQualifierValue(XmlEv.Item(indexEv), 103)
                strJugada.zp = CalcularZonaPorteria(sQ102, sQ103, strJugada.px, strJugada.py, strJugada.c5)
                Select Case strJugada.c2
                    Case 3
                        StrGrafico(codLV - 1).Penaltis_F += 1
                        StrGrafico(codLVC - 1).Penaltis_C += 1
                End Select
                ' Remates rises for every shot in this branch, whatever c2 is.
                StrGrafico(codLV - 1).Remates += 1
                If strJugada.c2 = 1 _
                Or strJugada.c2 = 8 _
                Or strJugada.c2 = 10 _
                Or strJugada.c2 = 11 _
                Or strJugada.c2 = 12 Then
                    numParamEstadistica = "NumAsistencias"
                    IncrementarEstadisticaJugador(strJugada.idJA1Elvitra, codLV, numParamEstadistica)
                    IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)
                End If
                AnadirAPelicula()
            Else
                ' Period 5 or above only adds a play with c1 2; no counters or graph values
                ' change.
                idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
                If idEquipoElvitra = strF24.idLocElvitra Then
                    codLV = 1
                    idEquipoElvitraC = strF24.idVisElvitra
                Else
                    codLV = 2
                    idEquipoElvitraC = strF24.idLocElvitra
                End If
                strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
                strJugada.Ev = 30
                strJugada.imp = 3
                strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
                strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
                strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)
                strJugada.idJg = GetDatosJugadorMySql(idJugadorElvitra, strJugada.JG, idJg)
                strJugada.dJG = GetDorsalJugador(strJugada.idJg)
                strJugada.Eq = StrEquipos(codLV - 1).sNom
                strJugada.idEq = StrEquipos(codLV - 1).nidGs
                strJugada.cx = GetCoordenadaGs(1, Trim(XmlEv.Item(indexEv).SelectSingleNode("@x").Value), False)
                strJugada.cy = GetCoordenadaGs(2, Trim(XmlEv.Item(indexEv).SelectSingleNode("@y").Value), False)
                strJugada.c1 = 2
                strJugada.c2 = 0
                strJugada.c3 = 0
                sQ102 = GetQualifierValue(XmlEv.Item(indexEv), 102)
                sQ103 = GetQualifierValue(XmlEv.Item(indexEv), 103)
                strJugada.zp = CalcularZonaPorteria(sQ102, sQ103, strJugada.px, strJugada.py, strJugada.c5)
                AnadirAPelicula()
            End If

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_Shot_Saved. Err: " & ex.ToString, 1)
            ' This mail quotes period and time from strJugada, which holds whatever had been
            ' filled before the failure.
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Shot_Saved: " & "Indice=" & Trim(indexEv) & " parte: " & Trim(strJugada.parte) & " Min: " & Trim(strJugada.min) & " Sec: " & Trim(strJugada.sec) & " err: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Records a goal. Here idEquipoElvitraC is the side credited with the goal and idEquipoElvitra is
    ''' the side conceding it, the reverse of the naming in the other handlers. Likewise, codLV
    ''' indexes the credited side and codLVC the conceding one.
    ''' </summary>
    Public Sub EV_Shot_Goal(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)
        Dim idJugadorElvitra As Integer
        Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
        Dim outcome As Short
        Dim numParamEstadistica As String
        Dim codLV As Short, codLVC As Short
        Dim idJg As Short
        Dim sQ102 As String, sQ103 As String
        Dim idFila As Integer

        Try
            ResetStrJugada()

            ' team_id is not read here because which side it names depends on qualifier 28. It is
            ' the conceding side in that branch and the credited side otherwise.
            idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
            ' Periods below 5 record a full goal. Period 5 or above only raises NGLP and one team
            ' counter and adds a play.
            If strJugada.parte < 5 Then
                ' With qualifier 28, no player counter and no Remates graph value change, and only
                ' the credited team's EquiposPel row gets the three columns. c2 is fixed at 5, so
                ' GetTipoJugadaRemate is not called later.
                If GetQualifier(XmlEv.Item(indexEv), 28) Then    ' TIPO: Penalty
                    idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
                    If idEquipoElvitra = strF24.idLocElvitra Then
                        codLV = 2
                        idEquipoElvitraC = strF24.idVisElvitra
                        codLVC = 1
                    Else
                        codLV = 1
                        idEquipoElvitraC = strF24.idLocElvitra
                        codLVC = 2
                    End If
                    numParamEstadistica = "NumRematesAFavor,NumGolesAFavor,NumRematesPorteria"
                    IncrementarEstadisticaEquipo(idEquipoElvitraC, numParamEstadistica)
                    strJugada.c2 = 5
                Else
                    ' Without qualifier 28, team_id names the credited side. The shooter's row and
                    ' the credited team's row get the goal and shot columns, and Remates rises for
                    ' the credited side.
                    idEquipoElvitraC = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
                    If idEquipoElvitraC = strF24.idLocElvitra Then
                        codLV = 1
                        idEquipoElvitra = strF24.idVisElvitra
                        codLVC = 2
                    Else
                        codLV = 2
                        idEquipoElvitra = strF24.idLocElvitra
                        codLVC = 1
                    End If
                    numParamEstadistica = "NumRemates,NumGolesAFavor,NumRematesPorteria"
                    IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
                    numParamEstadistica = "NumRematesAFavor,NumGolesAFavor,NumRematesPorteria"
                    IncrementarEstadisticaEquipo(idEquipoElvitraC, numParamEstadistica)
                    StrGrafico(codLV - 1).Remates += 1
                End If

                ' Per-period goal counters exist only for periods 1 and 2. Example: a period 2
                ' goal credited to the local side raises StrGrafico(0).Goles_2_F and
                ' StrGrafico(1).Goles_2_C, while goals in periods 3 and 4 raise neither.
                Select Case strJugada.parte
                    Case 1
                        StrGrafico(codLV - 1).Goles_1_F += 1
                        StrGrafico(codLVC - 1).Goles_1_C += 1
                    Case 2
                        StrGrafico(codLV - 1).Goles_2_F += 1
                        StrGrafico(codLVC - 1).Goles_2_C += 1
                End Select
                ' NG counts goals from periods below 5 on the credited side; the later-period
                ' branch raises NGLP instead.
                StrEquipos(codLV - 1).NG += 1
                ' The goalkeeper is looked up on the conceding side (codLVC). The next line
                ' charges the goal to whatever idJA2Elvitra holds after this call.
                strJugada.idJA2 = GetIdPorteroElvitra(codLVC, strJugada.dJA2, strJugada.JA2, strJugada.idJA2Elvitra)
                ' The conceding side's EquiposPel row gets both columns in one update, whether or
                ' not qualifier 28 is present.
                numParamEstadistica = "NumGolesEnContra"
                IncrementarEstadisticaJugador(strJugada.idJA2Elvitra, codLVC, numParamEstadistica)
                numParamEstadistica = "NumRematesEnContra,NumGolesEnContra"
                IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)
                strJugada.c3 = 7
                strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
                strJugada.Ev = 2
                strJugada.imp = 3
                strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
                strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
                strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)
                strJugada.idJg = GetDatosJugadorMySql(idJugadorElvitra, strJugada.JG, idJg)
                strJugada.dJG = GetDorsalJugador(strJugada.idJg)
                strJugada.Eq = StrEquipos(codLV - 1).sNom
                strJugada.idEq = StrEquipos(codLV - 1).nidGs
                strJugada.c1 = GetCaracteristicaCorporal(XmlEv.Item(indexEv))
                ' A c1 of 3 from GetCaracteristicaCorporal raises Goles_H_F for the credited side
                ' and Goles_H_C for the conceding side.
                If strJugada.c1 = 3 Then
                    StrGrafico(codLV - 1).Goles_H_F += 1
                    StrGrafico(codLVC - 1).Goles_H_C += 1
                End If
                If Not strJugada.c2 = 5 Then        'No penalty
                    ' GetTipoJugadaRemate receives the credited side, in the same position where
                    ' the other shot handlers pass the shooting team. Coordinates are not inverted
                    ' in this case.
                    strJugada.c2 = GetTipoJugadaRemate(XmlEv, indexEv, idEquipoElvitraC)
                    strJugada.cx = GetCoordenadaGs(1, Trim(XmlEv.Item(indexEv).SelectSingleNode("@x").Value), False)
                    strJugada.cy = GetCoordenadaGs(2, Trim(XmlEv.Item(indexEv).SelectSingleNode("@y").Value), False)
                Else
                    ' With c2 5 the coordinates are inverted. Example: x "88.5" becomes 8850,
                    ' inverted to 1150, then 9900 * 1150 \ 10000 = 1138. For y the inversion
                    ' cancels the flip GetCoordenadaGs always applies, so "30.0" gives 1944 here
                    ' against 4536 without inversion.
                    strJugada.cx = GetCoordenadaGs(1, Trim(XmlEv.Item(indexEv).SelectSingleNode("@x").Value), True)
                    strJugada.cy = GetCoordenadaGs(2, Trim(XmlEv.Item(indexEv).SelectSingleNode("@y").Value), True)
                End If
                ' c2 is still 5 after the qualifier 28 branch, so none of these cases applies to
                ' it. c2 7 raises the FD pair and 8 to 11 the Est pair. c2 3 raises Penaltis_M and
                ' Penaltis_F on the credited side and Penaltis_E and Penaltis_C on the conceding
                ' side.
                Select Case strJugada.c2
                    Case 7
                        StrGrafico(codLV - 1).Goles_FD_F += 1
                        StrGrafico(codLVC - 1).Goles_FD_C += 1
                    Case 8, 9, 10, 11
                        StrGrafico(codLV - 1).Goles_Est_F += 1
                        StrGrafico(codLVC - 1).Goles_Est_C += 1
                    Case 3
                        StrGrafico(codLV - 1).Penaltis_M += 1
                        StrGrafico(codLV - 1).Penaltis_F += 1
                        StrGrafico(codLVC - 1).Penaltis_E += 1
                        StrGrafico(codLVC - 1).Penaltis_C += 1

                End Select

                sQ102 = GetQualifierValue(XmlEv.Item(indexEv), 102)
                sQ103 = GetQualifierValue(XmlEv.Item(indexEv), 103)
                strJugada.zp = CalcularZonaPorteria(sQ102, sQ103, strJugada.px, strJugada.py, strJugada.c5)
                ' This check must follow GetTipoJugadaRemate, because it depends on c2. It also
                ' uses idJA1Elvitra, which this method never sets, so it charges whatever was stored
                ' there after ResetStrJugada.
                If strJugada.c2 = 1 _
                Or strJugada.c2 = 8 _
                Or strJugada.c2 = 10 _
                Or strJugada.c2 = 11 _
                Or strJugada.c2 = 12 Then
                    numParamEstadistica = "NumAsistencias,NumAsistenciasGol"
                    IncrementarEstadisticaJugador(strJugada.idJA1Elvitra, codLV, numParamEstadistica)
                    IncrementarEstadisticaEquipo(idEquipoElvitraC, numParamEstadistica)
                End If
                ' The row id returned by AnadirAPelicula is handed to BuscarJugadaDelGol with the
                ' credited side, so that call has to follow the add.
                idFila = AnadirAPelicula()
                BuscarJugadaDelGol(XmlEv, indexEv, idEquipoElvitraC, idFila)
            Else
                ' In period 5 or above, team_id names the credited side. Only NGLP, that team's
                ' NumGolesLanzaPenaltys and a play with Ev 30 and c1 1 are recorded; no player
                ' counter, NG or graph value changes.
                idEquipoElvitraC = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
                If idEquipoElvitraC = strF24.idLocElvitra Then
                    codLV = 1
                    idEquipoElvitra = strF24.idVisElvitra
                Else
                    codLV = 2
                    idEquipoElvitra = strF24.idLocElvitra
                End If
                StrEquipos(codLV - 1).NGLP += 1
                strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
                strJugada.Ev = 30
                strJugada.imp = 3
                strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
                strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
                strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)
                strJugada.idJg = GetDatosJugadorMySql(idJugadorElvitra, strJugada.JG, idJg)
                strJugada.dJG = GetDorsalJugador(strJugada.idJg)
                strJugada.Eq = StrEquipos(codLV - 1).sNom
                strJugada.idEq = StrEquipos(codLV - 1).nidGs
                strJugada.cx = GetCoordenadaGs(1, Trim(XmlEv.Item(indexEv).SelectSingleNode("@x").Value), False)
                strJugada.cy = GetCoordenadaGs(2, Trim(XmlEv.Item(indexEv).SelectSingleNode("@y").Value), False)
                strJugada.c1 = 1
                strJugada.c2 = 0
                strJugada.c3 = 0
                sQ102 = GetQualifierValue(XmlEv.Item(indexEv), 102)
                sQ103 = GetQualifierValue(XmlEv.Item(indexEv), 103)
                strJugada.zp = CalcularZonaPorteria(sQ102, sQ103, strJugada.px, strJugada.py, strJugada.c5)
                numParamEstadistica = "NumGolesLanzaPenaltys"
                IncrementarEstadisticaEquipo(idEquipoElvitraC, numParamEstadistica)
                AnadirAPelicula()
            End If

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_Shot_Goal. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Shot_Goal: " & "Parte = " & Trim(strTiempoF24.parte) & ", Min = " & Trim(strTiempoF24.minuto) & ", Seg = " & Trim(strTiempoF24.segundo) & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Records a card. Qualifiers 31, 32 and 33, when present, each set the counter list, Ev, imp
    ''' and c1 and raise graph counters. A chain of later checks then picks c3, and a play is added
    ''' even when no card qualifier is present.
    ''' </summary>
    Public Sub EV_Card(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)

        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim outcome As Short
            Dim numParamEstadistica As String
            Dim idJg As Short
            Dim codLV As Short, codLVC As Short

            ResetStrJugada()

            ' A card without player_id is still recorded: the id becomes 0 and c2 is 2, against c2
            ' 1 when the id could be read.
            Try
                idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
                strJugada.c2 = 1
            Catch ex As Exception
                idJugadorElvitra = 0
                strJugada.c2 = 2
            End Try
            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            numParamEstadistica = ""
            ' codLV is the carded player's side. The _R graph counters go to that side and the _P
            ' counters to the other side.
            If idEquipoElvitra = strF24.idLocElvitra Then
                codLV = 1
                idEquipoElvitraC = strF24.idVisElvitra
                codLVC = 2
            Else
                codLV = 2
                idEquipoElvitraC = strF24.idLocElvitra
                codLVC = 1
            End If
            ' If none of 31, 32 or 33 is present, numParamEstadistica stays empty, so both counter
            ' calls below return at once.
            If GetQualifier(XmlEv.Item(indexEv), 31) Then
                numParamEstadistica = "NumTarjetasAmarillas"
                strJugada.Ev = 4
                strJugada.imp = 2
                strJugada.c1 = 1
                StrGrafico(codLV - 1).TAmarillas_R += 1
                StrGrafico(codLVC - 1).TAmarillas_P += 1
            End If

            ' Qualifier 32 raises both the yellow and the red counters for each side and updates
            ' the player through ActualizarEnAlineacion with 2. Its c3 of 9 is overwritten by the
            ' default below and restored by the last check of the chain.
            If GetQualifier(XmlEv.Item(indexEv), 32) Then
                numParamEstadistica = "NumTarjetasAmarillas,NumTarjetasRojas"
                strJugada.Ev = 4
                strJugada.imp = 3
                strJugada.c1 = 2
                strJugada.c3 = 9
                ActualizarEnAlineacion(idJugadorElvitra, 2)
                StrGrafico(codLV - 1).TAmarillas_R += 1
                StrGrafico(codLVC - 1).TAmarillas_P += 1
                StrGrafico(codLV - 1).TRojas_R += 1
                StrGrafico(codLVC - 1).TRojas_P += 1
            End If

            ' Each block assigns the list rather than appending to it. With both 32 and 33
            ' present, only "NumTarjetasRojas" is counted, while TRojas_R and TRojas_P rise twice.
            If GetQualifier(XmlEv.Item(indexEv), 33) Then
                numParamEstadistica = "NumTarjetasRojas"
                strJugada.Ev = 4
                strJugada.imp = 3
                strJugada.c1 = 2
                ' c1 is 2 at this point, so ActualizarEnAlineacion gets the same 2 as in the
                ' qualifier 32 block.
                ActualizarEnAlineacion(idJugadorElvitra, strJugada.c1)
                StrGrafico(codLV - 1).TRojas_R += 1
                StrGrafico(codLVC - 1).TRojas_P += 1
            End If
            IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
            IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)

            ' c3 defaults to 10, and each check below overwrites it, so the last qualifier present
            ' in this order wins. Example: with 36 and 243 both present c3 ends as 6. Since 32 is
            ' checked last, any card with 32 ends with 9.
            strJugada.c3 = 10

            If GetQualifier(XmlEv.Item(indexEv), 34) Then
                strJugada.c3 = 8
            End If

            If GetQualifier(XmlEv.Item(indexEv), 35) Then
                strJugada.c3 = 8
            End If

            If GetQualifier(XmlEv.Item(indexEv), 36) Then
                strJugada.c3 = 2
            End If

            If GetQualifier(XmlEv.Item(indexEv), 37) Then
                strJugada.c3 = 7
            End If

            If GetQualifier(XmlEv.Item(indexEv), 158) Then
                strJugada.c3 = 1
            End If

            If GetQualifier(XmlEv.Item(indexEv), 158) Then
                strJugada.c3 = 1
            End If

            If GetQualifier(XmlEv.Item(indexEv), 165) Then
                strJugada.c3 = 1
            End If

            If GetQualifier(XmlEv.Item(indexEv), 166) Then
                strJugada.c3 = 4
            End If

            If GetQualifier(XmlEv.Item(indexEv), 184) Then
                strJugada.c3 = 8
            End If

            If GetQualifier(XmlEv.Item(indexEv), 242) Then
                strJugada.c3 = 1
            End If

            If GetQualifier(XmlEv.Item(indexEv), 243) Then
                strJugada.c3 = 6
            End If

            If GetQualifier(XmlEv.Item(indexEv), 245) Then
                strJugada.c3 = 6
            End If

            If GetQualifier(XmlEv.Item(indexEv), 289) Then
                strJugada.c3 = 5
            End If

            If GetQualifier(XmlEv.Item(indexEv), 32) Then
                strJugada.c3 = 9
            End If

            strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
            strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
            strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
            strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)
            strJugada.idJg = GetDatosJugadorMySql(idJugadorElvitra, strJugada.JG, idJg)
            strJugada.dJG = GetDorsalJugador(strJugada.idJg)
            strJugada.Eq = StrEquipos(codLV - 1).sNom
            strJugada.idEq = StrEquipos(codLV - 1).nidGs
            ' The play is added whether or not a card qualifier matched. When none did, Ev, imp
            ' and c1 keep whatever they held after ResetStrJugada.
            AnadirAPelicula()
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_Card. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Card " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Passes the player to ActualizarAlineacionCambio with 1 and position -1. No counter changes
    ''' and no play is added here; EV_PlayerON adds a play with Ev 5.
    ''' </summary>
    Public Sub EV_PlayerOff(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)
        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer
            Dim outcome As Short

            idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            ActualizarAlineacionCambio(idJugadorElvitra, 1, -1)

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_PlayerOff. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_PlayerOff: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Handles a player coming on: the line-up is updated with a position from qualifier 145 and
    ''' the team is counted for NumCambios. A play is added with this player in JA1 and, when
    ''' qualifier 55 links to an event of the same team, that event's player in JG.
    ''' </summary>
    Public Sub EV_PlayerON(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)
        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim outcome As Short
            Dim numParamEstadistica As String
            Dim idJg As Short, idJg1c As Short
            Dim idPosicion As Integer
            Dim codLV As Short
            Dim iIndexC As Integer
            Dim numEventoC As Integer
            Dim sQ55 As String, sQ145 As String

            ResetStrJugada()

            idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            If idEquipoElvitra = strF24.idLocElvitra Then
                codLV = 1
                idEquipoElvitraC = strF24.idVisElvitra
            Else
                codLV = 2
                idEquipoElvitraC = strF24.idLocElvitra
            End If
            ' Qualifier 145 is turned into a position through the team's SisElvitra. -1 is passed
            ' when the qualifier is missing or not numeric.
            sQ145 = GetQualifierValue(XmlEv.Item(indexEv), 145)
            If IsNumeric(sQ145) Then
                idPosicion = GetGSPosicionMySql(StrEquipos(codLV - 1).SisElvitra, CInt(sQ145))
            Else
                idPosicion = -1
            End If
            ' ActualizarAlineacionCambio gets 2 and the position here, against 1 and -1 in
            ' EV_PlayerOff.
            ActualizarAlineacionCambio(idJugadorElvitra, 2, idPosicion)
            numParamEstadistica = "NumCambios"
            numParamEstadistica = "NumCambios"
            ' Only the team row is counted; no player column changes.
            IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)

            strJugada.Ev = 5
            strJugada.imp = 2
            strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
            strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
            strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
            strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)
            strJugada.idJA1 = GetDatosJugadorMySql(idJugadorElvitra, strJugada.JA1, idJg1c)
            strJugada.dJA1 = GetDorsalJugador(strJugada.idJA1)
            strJugada.Eq = StrEquipos(codLV - 1).sNom
            strJugada.idEq = StrEquipos(codLV - 1).nidGs


            ' Qualifier 55's value is an event_id searched on the same team, not on the other side
            ' as qualifier 233 is elsewhere. A -1, non-numeric or unmatched value leaves JG empty,
            ' and the play is still added. A missing player_id on the linked event throws into the
            ' Catch after the line-up and NumCambios were updated, so the play is lost.
            sQ55 = GetQualifierValue(XmlEv.Item(indexEv), 55)
            If IsNumeric(sQ55) Then
                numEventoC = sQ55
                If Not numEventoC = -1 Then
                    iIndexC = BuscarEventoPorEvent_ID(XmlEv, indexEv, numEventoC, idEquipoElvitra)
                    If Not iIndexC = -1 Then
                        strJugada.idJg = GetDatosJugadorMySql(Trim(XmlEv.Item(iIndexC).SelectSingleNode("@player_id").Value), strJugada.JG, idJg)
                        strJugada.dJG = GetDorsalJugador(strJugada.idJg)
                    End If
                End If
            End If
            AnadirAPelicula()
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_PlayerON. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_PlayerON " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a play with Ev 17, imp 3 and c1 8 for the player; no counters or line-up values change.
    ''' </summary>
    Public Sub EV_PlayerRetired(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)
        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim outcome As Short
            Dim idJg1c As Short
            Dim codLV As Short

            ResetStrJugada()

            idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            If idEquipoElvitra = strF24.idLocElvitra Then
                codLV = 1
                idEquipoElvitraC = strF24.idVisElvitra
            Else
                codLV = 2
                idEquipoElvitraC = strF24.idLocElvitra
            End If
            strJugada.Ev = 17
            strJugada.imp = 3
            strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
            strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
            strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
            strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)
            strJugada.idJg = GetDatosJugadorMySql(idJugadorElvitra, strJugada.JG, idJg1c)
            strJugada.dJG = GetDorsalJugador(strJugada.idJg)
            strJugada.Eq = StrEquipos(codLV - 1).sNom
            strJugada.idEq = StrEquipos(codLV - 1).nidGs
            strJugada.c1 = 8
            AnadirAPelicula()
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_PlayerRetired. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_PlayereRetired: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Marks the player as keeper. It resets the Portero values for that idElvitra, calls
    ''' ActualizarAlineacionCambio with 2 and 1, and adds a play with Ev 17 and c1 25. No counters
    ''' change.
    ''' </summary>
    Public Sub EV_Player_Goalkeeper(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)
        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer
            Dim outcome As Short
            Dim idJg As Integer
            Dim codLV As Short
            Dim sCondicion As String

            ResetStrJugada()

            idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            If idEquipoElvitra = strF24.idLocElvitra Then
                codLV = 1
            Else
                codLV = 2
            End If
            sCondicion = "idElvitra = " & Trim(idJugadorElvitra)
            ' Portero is set to -1 on every Alineacion row with this idElvitra, before
            ' ActualizarAlineacionCambio runs.
            ActualizarTablaAdo(bdPartidoADO, "Alineacion", "Portero", "-1", sCondicion)
            ActualizarAlineacionCambio(idJugadorElvitra, 2, 1)

            strJugada.Ev = 17
            strJugada.imp = 3
            strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
            strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
            strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
            strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)
            strJugada.idJg = GetDatosJugadorMySql(idJugadorElvitra, strJugada.JG, idJg)
            strJugada.dJG = GetDorsalJugador(strJugada.idJg)
            strJugada.Eq = StrEquipos(codLV - 1).sNom
            strJugada.idEq = StrEquipos(codLV - 1).nidGs
            strJugada.c1 = 25
            AnadirAPelicula()
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_PlayerGoalKeeper. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_PlayerGoalKeeper: " & ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Adds plays for stoppage events according to their qualifiers. No counters change, and a
    ''' player id is read only from qualifier 53.
    ''' </summary>
    Public Sub EV_Stoppages(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)

        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer
            Dim outcome As Short
            Dim idJg As Short
            Dim codLV As Short

            ResetStrJugada()

            ' team_id only selects the team name used by the qualifier 53 branch.
            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            If idEquipoElvitra = strF24.idLocElvitra Then
                codLV = 1
            Else
                codLV = 2
            End If
            ' The id, period and time are set once and shared by every play this event adds.
            strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
            strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
            strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
            strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)

            ' Qualifier 226 adds its own play and does not stop the chain below, so one event can
            ' add two plays with the same idEvElvitra.
            If GetQualifier(XmlEv.Item(indexEv), 226) Then 'Tiempo añadido (descuento)
                strJugada.Ev = 33
                strJugada.imp = 3
                strJugada.c1 = 12
                AnadirAPelicula()
            End If
            ' From here, only the first qualifier present in the chain 208, 53, 202, 203, 204,
            ' 205, 206, 207, 227 adds a play. Example: an event with 226 and 202 adds two plays,
            ' one with c1 12 and one with c1 2, while an event with none of these qualifiers adds
            ' nothing.
            If GetQualifier(XmlEv.Item(indexEv), 208) Then 'Fallo Sonido
                strJugada.Ev = 17
                strJugada.imp = 2
                strJugada.c1 = 5
                AnadirAPelicula()
            ElseIf GetQualifier(XmlEv.Item(indexEv), 53) Then  'Section# 1 player replacement
                strJugada.Ev = 17
                strJugada.imp = 2
                ' Qualifier 53's value is taken as an external player id. Assigning it to an
                ' Integer throws into the Catch when it is not numeric, after any 226 play was
                ' already added.
                idJugadorElvitra = GetQualifierValue(XmlEv(indexEv), 53)
                strJugada.idJg = GetDatosJugadorMySql(idJugadorElvitra, strJugada.JG, idJg)
                strJugada.dJG = GetDorsalJugador(strJugada.idJg)
                ' Only this branch fills the player and team name fields of the play.
                strJugada.Eq = StrEquipos(codLV - 1).sNom
                strJugada.c1 = 23
                strJugada.c2 = 1
                AnadirAPelicula()

            ElseIf GetQualifier(XmlEv.Item(indexEv), 202) Then  'Maltiempo
                strJugada.Ev = 17
                strJugada.imp = 2
                strJugada.c1 = 2
                ' BuscarCausaMaltiempo looks forward for the next event of type "24" and maps its
                ' qualifier 46 to 1, 2 or 3.
                strJugada.c2 = BuscarCausaMaltiempo(XmlEv, indexEv)
                AnadirAPelicula()
            ElseIf GetQualifier(XmlEv.Item(indexEv), 203) Then  'Gols en la Porteria
                strJugada.Ev = 17
                strJugada.imp = 2
                strJugada.c1 = 10
                AnadirAPelicula()
            ElseIf GetQualifier(XmlEv.Item(indexEv), 204) Then 'Cuestiones del estadi
                strJugada.Ev = 17
                strJugada.imp = 2
                strJugada.c1 = 11
                AnadirAPelicula()
            ElseIf GetQualifier(XmlEv.Item(indexEv), 205) Then 'Agresion externa
                strJugada.Ev = 17
                strJugada.imp = 2
                strJugada.c1 = 3
                AnadirAPelicula()
            ElseIf GetQualifier(XmlEv.Item(indexEv), 206) Then 'Entrar en el campo
                strJugada.Ev = 17
                strJugada.imp = 2
                strJugada.c1 = 7
                AnadirAPelicula()
            ElseIf GetQualifier(XmlEv.Item(indexEv), 207) Then 'Ambiente hostil
                strJugada.Ev = 17
                strJugada.imp = 2
                strJugada.c1 = 21
                AnadirAPelicula()
            ElseIf GetQualifier(XmlEv.Item(indexEv), 227) Then 'Tiempo extra
                strJugada.Ev = 33
                strJugada.imp = 3
                strJugada.c1 = 13
                AnadirAPelicula()
            End If

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_Stoppages. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Stoppages: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Records the end of a period. Each team sends its own end event. The first one for a period
    ''' only sets the bFin flag; the second adds one play with idEvElvitra for the local team and
    ''' idEvElvitra2 for the visitors.
    ''' </summary>
    Public Sub EV_Fin_Parte(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)

        Try
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim outcome As Short
            Dim iIndexC As Integer
            Dim sQ54 As String

            ResetStrJugada()

            ' idEquipoElvitraC is set to the side that did not send this event. The type "30"
            ' search below looks for that side's earlier event to fill the id slot this event
            ' leaves empty.
            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            If idEquipoElvitra = strF24.idLocElvitra Then
                strJugada.idEvElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
                idEquipoElvitraC = strF24.idVisElvitra
            Else
                strJugada.idEvElvitra2 = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
                idEquipoElvitraC = strF24.idLocElvitra
            End If
            strJugada.parte = Trim(XmlEv.Item(indexEv).SelectSingleNode("@period_id").Value)
            strJugada.min = Trim(XmlEv.Item(indexEv).SelectSingleNode("@min").Value)
            strJugada.sec = Trim(XmlEv.Item(indexEv).SelectSingleNode("@sec").Value)

            ' 33 is the same value EV_Inicio gives its plays.
            strJugada.Ev = 33
            ' IDENTIFICADOR DE FIN REAL DEL PARTIDO
            sQ54 = GetQualifierValue(XmlEv.Item(indexEv), "54")
            ' Any non-empty qualifier 54 bypasses the period flags. A play with c1 12 and imp 3 is
            ' added for this event alone, idEstado becomes 8 and bFin1 is cleared, whatever the
            ' period.
            If Not sQ54 = "" Then
                strTiempoF24.idEstado = 8
                strTiempoF24.bFin1 = False
                strJugada.c1 = 12
                strJugada.imp = 3
                strTiempoF24.idEstado = 8
                ' If the other side's event is not found, the play carries only this event's id.
                iIndexC = BuscarEvento(XmlEv, indexEv, idEquipoElvitraC, "30", -1, 0)
                If Not iIndexC = -1 Then
                    If idEquipoElvitraC = strF24.idLocElvitra Then
                        strJugada.idEvElvitra = Trim(XmlEv.Item(iIndexC).SelectSingleNode("@id").Value)
                    Else
                        strJugada.idEvElvitra2 = Trim(XmlEv.Item(iIndexC).SelectSingleNode("@id").Value)
                    End If
                End If
                AnadirAPelicula()
            Else

                ' Any period outside 1 to 5 adds nothing and sets no flag.
                Select Case strJugada.parte
                    Case 1
                        If Not strTiempoF24.bFin1 Then
                            strTiempoF24.bFin1 = True
                        Else
                            ' On the second end of period 1, qualifier 226 gives c1 12, imp 3 and
                            ' idEstado 8 and clears bFin1. The next end event for period 1 is then
                            ' treated as a first one again, and the one after it adds another
                            ' play. Without 226, c1 2, imp 2 and idEstado 2 are set and bFin1
                            ' stays True.
                            If GetQualifier(XmlEv.Item(indexEv), 226) Then 'Tiempo añadido (descuento)
                                strTiempoF24.idEstado = 8
                                strTiempoF24.bFin1 = False
                                strJugada.c1 = 12
                                strJugada.imp = 3
                                strTiempoF24.idEstado = 8
                            Else
                                strTiempoF24.idEstado = 2
                                strTiempoF24.bFin1 = True
                                strJugada.c1 = 2
                                strJugada.imp = 2
                                strTiempoF24.idEstado = 2
                            End If
                            iIndexC = BuscarEvento(XmlEv, indexEv, idEquipoElvitraC, "30", -1, 0)
                            If Not iIndexC = -1 Then
                                If idEquipoElvitraC = strF24.idLocElvitra Then
                                    strJugada.idEvElvitra = Trim(XmlEv.Item(iIndexC).SelectSingleNode("@id").Value)
                                Else
                                    strJugada.idEvElvitra2 = Trim(XmlEv.Item(iIndexC).SelectSingleNode("@id").Value)
                                End If
                            End If
                            AnadirAPelicula()
                        End If
                    Case 2
                        If Not strTiempoF24.bFin2 Then
                            strTiempoF24.bFin2 = True
                        Else
                            ' Period 2 checks in this order: 226 gives c1 12 and idEstado 8 and
                            ' clears the flag, 209 gives c1 5 and idEstado 7, and
                            ' CheckEstadoPartido over the whole list returning 7 gives the same as
                            ' 209. Otherwise c1 is 4 and idEstado 2. No other period calls
                            ' CheckEstadoPartido.
                            If GetQualifier(XmlEv.Item(indexEv), 226) Then 'Tiempo añadido (descuento)
                                strTiempoF24.idEstado = 8
                                strTiempoF24.bFin2 = False
                                strJugada.c1 = 12
                                strJugada.imp = 3
                            ElseIf GetQualifier(XmlEv.Item(indexEv), 209) Then  'Tiempo extra se para el cronometro 
                                strJugada.c1 = 5
                                strJugada.imp = 3
                                strTiempoF24.idEstado = 7
                                strTiempoF24.bFin2 = True
                            ElseIf CheckEstadoPartido(FicheroLogPartido, XmlEv, XmlEv.Count) = 7 Then
                                strJugada.c1 = 5
                                strJugada.imp = 3
                                strTiempoF24.idEstado = 7
                                strTiempoF24.bFin2 = True
                            Else
                                strJugada.c1 = 4
                                strJugada.imp = 2
                                strTiempoF24.idEstado = 2
                                strTiempoF24.bFin2 = True
                            End If
                            iIndexC = BuscarEvento(XmlEv, indexEv, idEquipoElvitraC, "30", -1, 0)
                            If Not iIndexC = -1 Then
                                If idEquipoElvitraC = strF24.idLocElvitra Then
                                    strJugada.idEvElvitra = Trim(XmlEv.Item(iIndexC).SelectSingleNode("@id").Value)
                                Else
                                    strJugada.idEvElvitra2 = Trim(XmlEv.Item(iIndexC).SelectSingleNode("@id").Value)
                                End If
                            End If
                            AnadirAPelicula()
                        End If
                    Case 3
                        If Not strTiempoF24.bFin3 Then
                            strTiempoF24.bFin3 = True
                        Else
                            ' Period 3 has no 209 check: 226 gives c1 12 and idEstado 8, and
                            ' anything else gives c1 7 and idEstado 2.
                            If GetQualifier(XmlEv.Item(indexEv), 226) Then 'Tiempo añadido (descuento)
                                strJugada.c1 = 12
                                strJugada.imp = 3
                                strTiempoF24.idEstado = 8
                                strTiempoF24.bFin3 = False
                            Else
                                strJugada.c1 = 7
                                strJugada.imp = 2
                                strTiempoF24.idEstado = 2
                                strTiempoF24.bFin3 = True
                            End If
                            iIndexC = BuscarEvento(XmlEv, indexEv, idEquipoElvitraC, "30", -1, 0)
                            If Not iIndexC = -1 Then
                                If idEquipoElvitraC = strF24.idLocElvitra Then
                                    strJugada.idEvElvitra = Trim(XmlEv.Item(iIndexC).SelectSingleNode("@id").Value)
                                Else
                                    strJugada.idEvElvitra2 = Trim(XmlEv.Item(iIndexC).SelectSingleNode("@id").Value)
                                End If
                            End If
                            AnadirAPelicula()
                        End If
                    Case 4
                        If Not strTiempoF24.bFin4 Then
                            strTiempoF24.bFin4 = True
                        Else
                            ' Period 4 follows period 2 without the CheckEstadoPartido step, and
                            ' its default c1 is 9.
                            If GetQualifier(XmlEv.Item(indexEv), 226) Then 'Tiempo añadido (descuento)
                                strTiempoF24.idEstado = 8
                                strTiempoF24.bFin4 = False
                                strJugada.c1 = 12
                                strJugada.imp = 3
                            ElseIf GetQualifier(XmlEv.Item(indexEv), 209) Then  'Tiempo extra se para el cronometro 
                                strJugada.c1 = 5
                                strJugada.imp = 3
                                strTiempoF24.idEstado = 7
                                strTiempoF24.bFin4 = True
                            Else
                                strJugada.c1 = 9
                                strJugada.imp = 2
                                strTiempoF24.idEstado = 2
                                strTiempoF24.bFin4 = True
                            End If
                            iIndexC = BuscarEvento(XmlEv, indexEv, idEquipoElvitraC, "30", -1, 0)
                            If Not iIndexC = -1 Then
                                If idEquipoElvitraC = strF24.idLocElvitra Then
                                    strJugada.idEvElvitra = Trim(XmlEv.Item(iIndexC).SelectSingleNode("@id").Value)
                                Else
                                    strJugada.idEvElvitra2 = Trim(XmlEv.Item(iIndexC).SelectSingleNode("@id").Value)
                                End If
                            End If
                            AnadirAPelicula()
                        End If
                    Case 5 '(Penaltis)
                        ' Period 5 uses bFinP instead of a numbered flag, and its default c1 is
                        ' 11. Across periods 1 to 5 the default values of c1 are 2, 4, 7, 9 and
                        ' 11.
                        If Not strTiempoF24.bFinP Then
                            strTiempoF24.bFinP = True
                        Else
                            If GetQualifier(XmlEv.Item(indexEv), 226) Then 'Tiempo añadido (descuento)
                                strTiempoF24.idEstado = 8
                                strTiempoF24.bFinP = False
                                strJugada.c1 = 12
                                strJugada.imp = 3
                            ElseIf GetQualifier(XmlEv.Item(indexEv), 209) Then  'Tiempo extra se para el cronometro 
                                strJugada.c1 = 5
                                strJugada.imp = 3
                                strTiempoF24.idEstado = 7
                                strTiempoF24.bFinP = True
                            Else
                                strJugada.c1 = 11
                                strJugada.imp = 2
                                strTiempoF24.idEstado = 2
                                strTiempoF24.bFinP = True
                            End If
                            iIndexC = BuscarEvento(XmlEv, indexEv, idEquipoElvitraC, "30", -1, 0)
                            If Not iIndexC = -1 Then
                                If idEquipoElvitraC = strF24.idLocElvitra Then
                                    strJugada.idEvElvitra = Trim(XmlEv.Item(iIndexC).SelectSingleNode("@id").Value)
                                Else
                                    strJugada.idEvElvitra2 = Trim(XmlEv.Item(iIndexC).SelectSingleNode("@id").Value)
                                End If
                            End If
                            AnadirAPelicula()
                        End If
                End Select
            End If

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_FIN_parte. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_FinParte: " & ex.ToString)
        End Try

    End Sub

    Public Sub EV_Deleted(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)
        Try
            Dim idEventoElvitra As String

            idEventoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@id").Value)
            MarcarEveComoEliminado(idEventoElvitra)
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_Deleted. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Deleted: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Every challenge with a readable player_id adds NTKLP to the player and team, whatever the
    ''' outcome.
    ''' </summary>
    Public Sub EV_Challenge(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)
        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim outcome As Short
            Dim numParamEstadistica As String
            Dim codLV As Short

            Try
                idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            Catch ex As Exception
                Dim idEvento As String = Trim(XmlEv(indexEv).SelectSingleNode("@event_id").Value)
                Dim idEquipoElvitraE As Integer = Trim(XmlEv(indexEv).SelectSingleNode("@team_id").Value)
                EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Challenge," & " no existe player_id, indice = " & Trim(indexEv) & ", team_id = " & Trim(idEquipoElvitraE) & ", event_id = " & idEvento & " err: " & ex.ToString)
                Exit Sub
            End Try
            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            numParamEstadistica = "NTKLP"
            If idEquipoElvitra = strF24.idLocElvitra Then
                codLV = 1
                idEquipoElvitraC = strF24.idVisElvitra
            Else
                codLV = 2
                idEquipoElvitraC = strF24.idLocElvitra
            End If
            IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
            IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_Challenge. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Challenge: " & ex.ToString)
        End Try
    End Sub

    Public Sub EV_BallRecovery(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)
        Try
            Dim idJugadorElvitra As Integer, idJugadorElvitraC As Integer
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim numParamEstadistica As String
            Dim codLV As Short, codLVC As Short
            Dim iIndexC As Short

            Try
                idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            Catch ex As Exception
                Dim idEvento As String = Trim(XmlEv(indexEv).SelectSingleNode("@event_id").Value)
                Dim idEquipoElvitraE As Integer = Trim(XmlEv(indexEv).SelectSingleNode("@team_id").Value)
                EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_BallRecovery, " & " no existe player_id, indice = " & Trim(indexEv) & ", team_id = " & Trim(idEquipoElvitraE) & ", event_id = " & idEvento & " err: " & ex.ToString)
                Exit Sub
            End Try

            ' The recovering player ends up in idJugadorElvitraC. idJugadorElvitra is reused below for
            ' the player who lost the ball.
            idJugadorElvitraC = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            numParamEstadistica = "NumBalonesRecuperados"
            If idEquipoElvitra = strF24.idLocElvitra Then
                codLV = 1
                idEquipoElvitraC = strF24.idVisElvitra
            Else
                codLV = 2
                idEquipoElvitraC = strF24.idLocElvitra
            End If
            IncrementarEstadisticaJugador(idJugadorElvitraC, codLV, numParamEstadistica)
            IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)

            ' Looks backward, with no step limit, for the nearest earlier event of the other side
            ' that has any type, carries a player_id, and has an event_id different from this
            ' event's qualifier 233. That player and team are charged NumBalonesPerdidos; if none
            ' is found, only the recovery is counted.
            iIndexC = BuscarEventoConJugador(XmlEv, indexEv, idEquipoElvitraC, "*", -1, 0)
            If Not iIndexC = -1 Then
                idJugadorElvitra = Trim(XmlEv(iIndexC).SelectSingleNode("@player_id").Value)
                numParamEstadistica = "NumBalonesPerdidos"
                ' codLVC is the side of idEquipoElvitraC, the opposite of codLV.
                If idEquipoElvitraC = strF24.idLocElvitra Then
                    codLVC = 1
                Else
                    codLVC = 2
                End If
                IncrementarEstadisticaJugador(idJugadorElvitra, codLVC, numParamEstadistica)
                IncrementarEstadisticaEquipo(idEquipoElvitraC, numParamEstadistica)
            End If

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_BallRecovery. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_BallRecovery: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Every dispossession with a readable player_id adds NumBalonesPerdidos to the player and
    ''' team.
    ''' </summary>
    Public Sub EV_Dispossessed(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)
        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim numParamEstadistica As String
            Dim codLV As Short

            Try
                idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            Catch ex As Exception
                Dim idEvento As String = Trim(XmlEv(indexEv).SelectSingleNode("@event_id").Value)
                Dim idEquipoElvitraE As Integer = Trim(XmlEv(indexEv).SelectSingleNode("@team_id").Value)
                EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Challenge," & " no existe player_id, indice = " & Trim(indexEv) & ", team_id = " & Trim(idEquipoElvitraE) & ", event_id = " & idEvento & " err: " & ex.ToString)
                Exit Sub
            End Try

            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            numParamEstadistica = "NumBalonesPerdidos"
            If idEquipoElvitra = strF24.idLocElvitra Then
                codLV = 1
                idEquipoElvitraC = strF24.idVisElvitra
            Else
                codLV = 2
                idEquipoElvitraC = strF24.idLocElvitra
            End If
            IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
            IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_Disspossed. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Dissspossed: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Adds NumIntervencionesPortero to the player and team for each event with a readable
    ''' player_id, whatever the outcome.
    ''' </summary>
    Public Sub EV_GoalKeeper_Interviene(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)
        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim outcome As Short
            Dim numParamEstadistica As String
            Dim codLV As Short

            Try
                idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            Catch ex As Exception
                Dim idEvento As String = Trim(XmlEv(indexEv).SelectSingleNode("@event_id").Value)
                Dim idEquipoElvitraE As Integer = Trim(XmlEv(indexEv).SelectSingleNode("@team_id").Value)
                EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Challenge," & " no existe player_id, indice = " & Trim(indexEv) & ", team_id = " & Trim(idEquipoElvitraE) & ", event_id = " & idEvento & " err: " & ex.ToString)
                Exit Sub
            End Try

            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            numParamEstadistica = "NumIntervencionesPortero"
            If idEquipoElvitra = strF24.idLocElvitra Then
                codLV = 1
                idEquipoElvitraC = strF24.idVisElvitra
            Else
                codLV = 2
                idEquipoElvitraC = strF24.idLocElvitra
            End If
            IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
            IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_GoalKeeper_Interviene. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_GoalKeeperInterviene: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Only outcome 1 counts: the player and team get NumBalonesPerdidos, and any other outcome
    ''' changes nothing.
    ''' </summary>
    Public Sub EV_BallTouch(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)
        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim outcome As Short
            Dim numParamEstadistica As String
            Dim codLV As Short

            Try
                idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            Catch ex As Exception
                Dim idEvento As String = Trim(XmlEv(indexEv).SelectSingleNode("@event_id").Value)
                Dim idEquipoElvitraE As Integer = Trim(XmlEv(indexEv).SelectSingleNode("@team_id").Value)
                EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Challenge," & " no existe player_id, indice = " & Trim(indexEv) & ", team_id = " & Trim(idEquipoElvitraE) & ", event_id = " & idEvento & " err: " & ex.ToString)
                Exit Sub
            End Try

            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            If outcome = 1 Then
                numParamEstadistica = "NumBalonesPerdidos"
                If idEquipoElvitra = strF24.idLocElvitra Then
                    codLV = 1
                    idEquipoElvitraC = strF24.idVisElvitra
                Else
                    codLV = 2
                    idEquipoElvitraC = strF24.idLocElvitra
                End If
                IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)
                IncrementarEstadisticaEquipo(idEquipoElvitra, numParamEstadistica)
            End If
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_BallTouch. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_BallTouch: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Reads attendance from qualifier 49, temperature from 259 and a weather code from 46, maps
    ''' the code to a TAtmos value, and writes all three through ActualizarEspectadores.
    ''' </summary>
    Public Sub EV_Conditions(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)
        Dim idTipoAtmos As Integer
        Dim sTemperatura As String = "", sIdTiempo As String
        Dim sTipoAtmos As String

        ' The defaults are set before the Try, so the call in the Catch always has values to pass:
        ' attendance 0, empty temperature and code 11, unless the Try had already changed them.
        strF24.elvitraAttendance = 0
        idTipoAtmos = 11
        Try
            sTipoAtmos = GetQualifierValue(XmlEv(indexEv), 49)   'Numero de espectadores
            ' A missing or non-numeric qualifier 49 stores an attendance of 0.
            If IsNumeric(sTipoAtmos) Then
                strF24.elvitraAttendance = sTipoAtmos
            Else
                strF24.elvitraAttendance = 0
            End If

            ' The temperature stays a string here; ActualizarEspectadores writes it only when it
            ' is numeric.
            sTemperatura = GetQualifierValue(XmlEv(indexEv), 259)
            sIdTiempo = GetQualifierValue(XmlEv(indexEv), 46)
            If IsNumeric(sIdTiempo) Then
                ' Mapping: 1, 5 and unknown codes give 11; 2 gives 2; 3 gives 9; 4, 9 and 10 give
                ' 4; 6 gives 8; 7 gives 6; 8 gives 7.
                idTipoAtmos = sIdTiempo
                Select Case idTipoAtmos
                    Case 1                  'Baja Temperatura
                        idTipoAtmos = 11
                    Case 2                  'Frio
                        idTipoAtmos = 2
                    Case 3                  'Llovido
                        idTipoAtmos = 9
                    Case 4                      'Nublado
                        idTipoAtmos = 4
                    Case 5                      'Seco
                        idTipoAtmos = 11
                    Case 6                      'Templado
                        idTipoAtmos = 8
                    Case 7                  'Humedo
                        idTipoAtmos = 6
                    Case 8                  'Vientoso
                        idTipoAtmos = 7
                    Case 9                  'Despejado
                        idTipoAtmos = 4
                    Case 10                  'Soleado
                        idTipoAtmos = 4
                    Case Else
                        idTipoAtmos = 11
                End Select
            Else
                idTipoAtmos = 11
            End If
            ActualizarEspectadores(strF24.elvitraAttendance, sTemperatura, idTipoAtmos)
        Catch ex As Exception
            ' On failure the values gathered so far are still written before the error is logged.
            ' For example, a failing qualifier 46 conversion leaves code 11 but keeps the
            ' attendance already read.
            ActualizarEspectadores(strF24.elvitraAttendance, sTemperatura, idTipoAtmos)
            WriteLogPartido(FicheroLogPartido, "Error EV_Conditions. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Conditions: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Charges the player with NumBalonesPerdidos and NumFueraJuegoEnContra. Only the player row is
    ''' updated here; no team row changes and no play is added.
    ''' </summary>
    Public Sub EV_Caught_Offside(XmlEv As Xml.XmlNodeList, ByVal indexEv As Short)
        Try
            Dim idJugadorElvitra As Integer
            Dim idEquipoElvitra As Integer, idEquipoElvitraC As Integer
            Dim outcome As Short
            Dim numParamEstadistica As String
            Dim codLV As Short

            Try
                idJugadorElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@player_id").Value)
            Catch ex As Exception
                Dim idEvento As String = Trim(XmlEv(indexEv).SelectSingleNode("@event_id").Value)
                Dim idEquipoElvitraE As Integer = Trim(XmlEv(indexEv).SelectSingleNode("@team_id").Value)
                EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_CaughtOffside," & " no existe player_id, indice = " & Trim(indexEv) & ", team_id = " & Trim(idEquipoElvitraE) & ", event_id = " & idEvento & " err: " & ex.ToString)
                Exit Sub
            End Try

            idEquipoElvitra = Trim(XmlEv.Item(indexEv).SelectSingleNode("@team_id").Value)
            outcome = Trim(XmlEv.Item(indexEv).SelectSingleNode("@outcome").Value)
            numParamEstadistica = "NumBalonesPerdidos,NumFueraJuegoEnContra"
            If idEquipoElvitra = strF24.idLocElvitra Then
                codLV = 1
                idEquipoElvitraC = strF24.idVisElvitra
            Else
                codLV = 2
                idEquipoElvitraC = strF24.idLocElvitra
            End If
            IncrementarEstadisticaJugador(idJugadorElvitra, codLV, numParamEstadistica)

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error EV_Caught_offside. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: EV_Caught_Offside: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Adds 1 to each column named in sCampos on the AlineacionPel row with this idElvitra. sCampos is
    ''' a comma list of column names placed directly in the SELECT, such as "NumPases,NumPasesOK".
    ''' An empty list does nothing, and an id with no row is dropped without any report.
    ''' </summary>
    Public Sub IncrementarEstadisticaJugador(ByVal idJugadorElvitra As Integer, ByVal codLV As Short, ByVal sCampos As String)
        Dim sSQl As String
        Dim aCampos() As String
        Dim i As Integer
        Dim rsJugador As ADODB.Recordset

        Try
            ' An empty list returns at once; EV_Card reaches this when none of its card qualifiers
            ' is present.
            If sCampos = "" Then
                Exit Sub
            End If
            ' The names are split only so the loop can visit them; the untrimmed list itself
            ' becomes the column list of the SELECT.
            aCampos = Split(sCampos, ",")
            ' Every name must be a column of AlineacionPel. A single unknown name makes Open
            ' throw, and then no column in the list is incremented.
            sSQl = "SELECT " & sCampos & " FROM AlineacionPel WHERE idElvitra = " & Trim(CStr(idJugadorElvitra))
            rsJugador = New ADODB.Recordset
            ' A dynamic cursor with optimistic locking lets the fields be written back through
            ' Update.
            rsJugador.Open(sSQl, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' EOF means there is no row for this id, and the list is then dropped without a log
            ' entry. When several rows match, only the first is updated.
            If Not rsJugador.EOF Then
                For i = 0 To UBound(aCampos)
                    ' Each name is trimmed before the lookup, so "NumRegatesInt, NumRegatesOK"
                    ' reaches the fields NumRegatesInt and NumRegatesOK.
                    rsJugador.Fields(Trim(aCampos(i))).Value = rsJugador.Fields(Trim(aCampos(i))).Value + 1
                Next
                ' All changed fields are written back in one Update.
                rsJugador.Update()
            End If
            rsJugador.Close()
            rsJugador = Nothing

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error IncrementarEstadisticaJugador. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: IncrementarEstadisticaJugador: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Works like IncrementarEstadisticaJugador but on EquiposPel. An empty list returns at once,
    ''' the list becomes the SELECT columns, and each trimmed name is raised by 1 on the first row
    ''' for this team id. A team with no row is skipped without a log entry.
    ''' </summary>
    Public Sub IncrementarEstadisticaEquipo(ByVal idEquipoElvitra As Integer, ByVal sCampos As String)
        Dim sSQl As String
        Dim aCampos() As String
        Dim i As Integer
        Dim rsEquipo As ADODB.Recordset

        Try
            If sCampos = "" Then
                Exit Sub
            End If
            aCampos = Split(sCampos, ",")
            sSQl = "SELECT " & sCampos & " FROM EquiposPel WHERE idElvitra = " & Trim(CStr(idEquipoElvitra))
            rsEquipo = New ADODB.Recordset
            rsEquipo.Open(sSQl, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rsEquipo.EOF Then
                For i = 0 To UBound(aCampos)
                    rsEquipo.Fields(Trim(aCampos(i))).Value = rsEquipo.Fields(Trim(aCampos(i))).Value + 1
                Next
                rsEquipo.Update()
            End If
            rsEquipo.Close()
            rsEquipo = Nothing

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error IncrementarEstadisticaequipo. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: IncrementarEstadisticaEquipo: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Walks from indexEv in steps of iDir (-1 backward, 1 forward) and returns the index of the
    ''' first event that matches idTeam (0 for any team) and one of the comma-separated type_id
    ''' values in sEventos ("*" for any). The event whose event_id equals the start event's
    ''' qualifier 233 is skipped. nEvRecorrer caps the number of events read, with 0 meaning no cap,
    ''' and -1 is returned when nothing matches.
    ''' </summary>
    Public Function BuscarEvento(ByVal xmlEv As Xml.XmlNodeList, ByVal indexEv As Short, ByVal idTeam As Integer, ByVal sEventos As String, ByVal iDir As Short, ByVal nEvRecorrer As Short) As Short
        Dim bFound As Boolean
        Dim i As Short
        Dim idTeamN As Integer, idEvento As Integer
        Dim SEventosN() As String
        Dim n As Short
        Dim sQ233 As String
        Dim iEventoE As Integer
        Dim iIndice1 As Short

        Try
            BuscarEvento = -1
            ' Qualifier 233 of the start event names one event_id to exclude. When it is missing
            ' or not numeric, 0 is used, so only an event whose event_id is 0 is excluded.
            sQ233 = GetQualifierValue(xmlEv(indexEv), 233)
            If IsNumeric(sQ233) Then
                iEventoE = sQ233
            Else
                iEventoE = 0
            End If
            bFound = False
            n = 0
            i = indexEv
            SEventosN = Split(sEventos, ",")
            Do While Not bFound
                ' i moves before the first read, so the start event itself is never a candidate.
                i = i + iDir
                Try
                    ' A missing node, or one lacking team_id or event_id, throws here and ends the
                    ' search with -1; walking past the start of the list ends the same way.
                    idTeamN = Trim(xmlEv.Item(i).SelectSingleNode("@team_id").Value)
                    idEvento = Trim(xmlEv.Item(i).SelectSingleNode("@event_id").Value)
                    ' n counts every event read, matching or not, for the nEvRecorrer cap.
                    ' Example: with nEvRecorrer 3 and no match among the three nearest events, the
                    ' third read ends the search with -1.
                    n = n + 1
                    If idTeam = 0 Or idTeamN = idTeam Then
                        For iIndice1 = 0 To UBound(SEventosN)
                            ' A match does not leave the For loop early. It only sets the result
                            ' and bFound, and bFound ends the Do loop after the end test.
                            If Trim(xmlEv.Item(i).SelectSingleNode("@type_id").Value) = SEventosN(iIndice1) Or SEventosN(iIndice1) = "*" Then
                                If Not iEventoE = idEvento Then
                                    BuscarEvento = i
                                    bFound = True
                                End If
                            End If
                        Next
                    End If
                    ' And binds tighter than Or, so this reads as: (the cap was reached without a
                    ' match) or (i is at or beyond either end). The boundary test runs after
                    ' matching and applies only when nothing matched, so a match at index 0 is kept.
                    If (n = nEvRecorrer And Not bFound) And Not nEvRecorrer = 0 Or (Not bFound And (i <= 0 Or i >= xmlEv.Count)) Then
                        BuscarEvento = -1
                        Exit Do
                    End If
                Catch ex As Exception
                    BuscarEvento = -1
                    Exit Do
                End Try
            Loop

        Catch ex As Exception
            BuscarEvento = -1
            WriteLogPartido(FicheroLogPartido, "Error BuscarEvento. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: BuscarEvento: " & ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Walks the list the same way as BuscarEvento, with two differences. idTeam must equal the
    ''' event's team_id exactly, so 0 does not mean any team. A matching event is also accepted only
    ''' if its player_id can be read as an Integer.
    ''' </summary>
    Public Function BuscarEventoConJugador(ByVal xmlEv As Xml.XmlNodeList, ByVal indexEv As Short, ByVal idTeam As Integer, ByVal sEventos As String, ByVal iDir As Short, ByVal nEvRecorrer As Short) As Short
        Dim bFound As Boolean
        Dim i As Short
        Dim idTeamN As Integer, idJugadorN As Integer, idEvento As Integer
        Dim SEventosN() As String
        Dim n As Short
        Dim sQ233 As String
        Dim iEventoE As Integer
        Dim iIndice1 As Short

        Try
            BuscarEventoConJugador = -1
            sQ233 = GetQualifierValue(xmlEv(indexEv), 233)
            If IsNumeric(sQ233) Then
                iEventoE = sQ233
            Else
                iEventoE = 0
            End If
            bFound = False
            n = 0
            i = indexEv
            SEventosN = Split(sEventos, ",")
            Do While Not bFound
                i = i + iDir
                Try
                    idTeamN = Trim(xmlEv.Item(i).SelectSingleNode("@team_id").Value)
                    idEvento = Trim(xmlEv.Item(i).SelectSingleNode("@event_id").Value)
                    n = n + 1
                    If idTeamN = idTeam Then
                        For iIndice1 = 0 To UBound(SEventosN)
                            If Trim(xmlEv.Item(i).SelectSingleNode("@type_id").Value) = SEventosN(iIndice1) Or SEventosN(iIndice1) = "*" Then
                                If Not iEventoE = idEvento Then
                                    Try
                                        ' A matching event without a usable player_id is skipped
                                        ' by this empty Catch, and the walk goes on.
                                        idJugadorN = Trim(xmlEv.Item(i).SelectSingleNode("@player_id").Value)
                                        BuscarEventoConJugador = i
                                        bFound = True
                                    Catch ex As Exception

                                    End Try
                                End If
                            End If
                        Next
                    End If
                    ' The index test here does not depend on bFound, so a match found at index 0
                    ' is replaced by -1.
                    If (n = nEvRecorrer And Not bFound) And Not nEvRecorrer = 0 Or (i <= 0 Or i >= xmlEv.Count) Then
                        BuscarEventoConJugador = -1
                        Exit Do
                    End If
                Catch ex As Exception
                    BuscarEventoConJugador = -1
                    Exit Do
                End Try
            Loop

        Catch ex As Exception
            BuscarEventoConJugador = -1
            WriteLogPartido(FicheroLogPartido, "Error BuscarEvento. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & strF24.PartidoActivo, "Error: BuscarEvento: " & ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Converts a coordinate given as text with up to two decimals into a whole number. The scale
    ''' is 0 to 9900 for iTipoC 1, and 0 to 6480 with the axis flipped for any other iTipoC.
    ''' bInvertir mirrors the value first. On any error it logs and returns 0, the default of an
    ''' unassigned Integer result.
    ''' </summary>
    Public Function GetCoordenadaGs(ByVal iTipoC As Short, ByVal sValorElvitra As String, ByVal bInvertir As Boolean) As Integer
        Dim iPos As Short
        Dim iCoordenada As Integer
        Dim factor As Integer
        Dim sCoordenada As String
        Dim sParteDec As String
        Dim fCoordenada As Single

        Try
            sCoordenada = ""
            ' The text is split at the dot instead of being parsed as a number, which gives the
            ' value times 100. Examples: "50.3" becomes "5030", "25.75" becomes "2575", and "50"
            ' becomes "5000".
            iPos = InStr(sValorElvitra, ".")
            If Not iPos = 0 Then
                sCoordenada = Mid(sValorElvitra, 1, iPos - 1)
                sParteDec = Mid(sValorElvitra, iPos + 1)
                If Len(sParteDec) = 2 Then
                    sCoordenada = sCoordenada & sParteDec
                Else
                    sCoordenada = sCoordenada & sParteDec & "0"
                End If
            Else
                sCoordenada = sValorElvitra & "00"
            End If
            ' CInt converts the joined digits, and a string that is not a number throws here, so
            ' the function returns 0.
            fCoordenada = CInt(sCoordenada)
            If bInvertir Then
                ' bInvertir mirrors the value on the 0 to 10000 range, so 8850 becomes 1150.
                fCoordenada = 10000 - fCoordenada
            End If
            If iTipoC = 1 Then  'Ancho
                factor = 9900
            Else                'Alto (la mitad)
                ' The second axis is always flipped, so with bInvertir True the two flips cancel.
                ' Example: "25.75" gives 2575, flipped to 7425, then 6480 * 7425 \ 10000 = 4811.
                fCoordenada = 10000 - fCoordenada
                factor = 6480
            End If
            ' For inputs from 0 to 100, the product stays within 9900 * 10000 = 99,000,000.
            ' Example for the first axis: 5030 gives 9900 * 5030 \ 10000 = 4979.
            iCoordenada = factor * fCoordenada
            ' Integer division truncates, so the result is rounded down.
            GetCoordenadaGs = iCoordenada \ 10000
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error GetCoordenadas: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: GetCoordenadas: " & ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Finds the index of the event that has both the given event_id and the given team_id. It
    ''' first walks backward from indexEv - 1 to index 0, and only if that fails walks forward from
    ''' where the backward walk stopped to the last index. It returns -1 when neither walk finds the
    ''' event.
    ''' </summary>
    Public Function BuscarEventoPorEvent_ID(ByVal xmlEv As Xml.XmlNodeList, ByVal indexEv As Short, ByVal iEventIdBuscado As Integer, ByVal idEquipoBuscado As Integer) As Short
        Dim bFound As Boolean
        Dim i As Short
        Dim iEvento As Integer
        Dim iEquipo As Integer
        Dim n As Short

        Try
            BuscarEventoPorEvent_ID = -1
            bFound = False
            n = 0
            i = indexEv
            Do While Not bFound
                Try
                    ' i is decremented before the read, so indexEv itself is not checked in the
                    ' backward walk.
                    i = i - 1
                    iEvento = Trim(xmlEv.Item(i).SelectSingleNode("@event_id").Value)
                    iEquipo = Trim(xmlEv.Item(i).SelectSingleNode("@team_id").Value)
                    n = n + 1
                    If iEvento = iEventIdBuscado And iEquipo = idEquipoBuscado Then
                        bFound = True
                        BuscarEventoPorEvent_ID = i
                    End If
                    ' Index 0 ends the backward pass. This test runs after the comparison and only
                    ' when nothing matched, so a match at index 0 is returned.
                    If i = 0 And Not bFound Then
                        BuscarEventoPorEvent_ID = -1
                        Exit Do
                    End If
                Catch ex As Exception
                    BuscarEventoPorEvent_ID = -1
                    Exit Do
                End Try
            Loop
            ' The forward walk resumes from where the backward walk stopped, normally 0, so it
            ' re-reads indexes 1 up to indexEv, the start event included, before going past it. A
            ' read failure in the backward walk also hands over to the forward walk from that
            ' index.
            If BuscarEventoPorEvent_ID = -1 Then
                bFound = False
                Do While Not bFound
                    Try
                        i = i + 1
                        ' In this walk, a node without event_id or team_id ends the search with
                        ' -1.
                        iEvento = Trim(xmlEv.Item(i).SelectSingleNode("@event_id").Value)
                        iEquipo = Trim(xmlEv.Item(i).SelectSingleNode("@team_id").Value)
                        n = n + 1
                        If iEvento = iEventIdBuscado And iEquipo = idEquipoBuscado Then
                            bFound = True
                            BuscarEventoPorEvent_ID = i
                        End If
                        ' The end works the same way as the start: a match on the last index,
                        ' Count - 1, is returned.
                        If i >= xmlEv.Count - 1 And Not bFound Then
                            BuscarEventoPorEvent_ID = -1
                            Exit Do
                        End If
                    Catch ex As Exception
                        BuscarEventoPorEvent_ID = -1
                        Exit Do
                    End Try
                Loop
            End If

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error BuscarEventoPorId. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: BuscarEventoPorID: " & ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Writes the four period durations held in Tiempopartes to the first DatosGenerales row. It
    ''' also writes the current period, its minute and second, the match state and the total
    ''' duration, then passes that total to ActualizarTiempoJugadores.
    ''' </summary>
    Public Sub ActualizarTiempoPartes()
        Dim rsBdp As ADODB.Recordset
        Dim sSQL As String, sStr As String
        Dim iDuracion As Integer = 0
        Try
            sSQL = "SELECT * FROM DatosGenerales"
            rsBdp = New ADODB.Recordset
            rsBdp.Open(sSQL, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rsBdp.EOF Then
                rsBdp.Fields("NSegundos1Parte").Value = Tiempopartes(0)
                rsBdp.Fields("NSegundos2Parte").Value = Tiempopartes(1)
                rsBdp.Fields("NSegundos3Parte").Value = Tiempopartes(2)
                rsBdp.Fields("NSegundos4Parte").Value = Tiempopartes(3)

                ' Minute and second come from the current period's duration alone. For example,
                ' Tiempopartes(1) = 2835 in period 2 gives minute 47 and second 15. Periods other
                ' than 1 to 4 leave both fields as they were.
                rsBdp.Fields("Parte").Value = strTiempoF24.parte
                Select Case strTiempoF24.parte
                    Case 1
                        rsBdp.Fields("MinutoPartido").Value = Tiempopartes(0) \ 60
                        rsBdp.Fields("SegundoPartido").Value = Tiempopartes(0) Mod 60
                    Case 2
                        rsBdp.Fields("MinutoPartido").Value = Tiempopartes(1) \ 60
                        rsBdp.Fields("SegundoPartido").Value = Tiempopartes(1) Mod 60
                    Case 3
                        rsBdp.Fields("MinutoPartido").Value = Tiempopartes(2) \ 60
                        rsBdp.Fields("SegundoPartido").Value = Tiempopartes(2) Mod 60
                    Case 4
                        rsBdp.Fields("MinutoPartido").Value = Tiempopartes(3) \ 60
                        rsBdp.Fields("SegundoPartido").Value = Tiempopartes(3) Mod 60
                End Select
                rsBdp.Fields("CodEstadoPartido").Value = strTiempoF24.idEstado
                ' The module-level EstadoPartido is set from strTiempoF24.idEstado together with
                ' the database field, before the Update below runs.
                EstadoPartido = strTiempoF24.idEstado
                ' The total is summed from the fields just written, so it equals Tiempopartes(0)
                ' to (3) added up: 2760 + 2835 + 0 + 0 gives 5595. NSegundosTotales takes the same
                ' value.
                rsBdp.Fields("DuracionPartido").Value = rsBdp.Fields("NSegundos1Parte").Value + rsBdp.Fields("NSegundos2Parte").Value + rsBdp.Fields("NSegundos3Parte").Value + rsBdp.Fields("NSegundos4Parte").Value
                rsBdp.Fields("NSegundosTotales").Value = rsBdp.Fields("DuracionPartido").Value
                iDuracion = rsBdp.Fields("DuracionPartido").Value
                rsBdp.Update()
            End If
            rsBdp.Close()
            rsBdp = Nothing
            ' Without a DatosGenerales row, the players' times are still updated, with duration 0.
            ' A failure earlier in the method skips this call.
            ActualizarTiempoJugadores(iDuracion)

        Catch ex As Exception
            ' On failure, the four durations are put into the log and mail text.
            sStr = "Duración de la partes en Sgs: 1º= " & Trim(Tiempopartes(0)) & "Sgs, 2ª= " & Trim(Tiempopartes(1)) & "Sgs, 3ª= " & Trim(Tiempopartes(2)) & "Sgs, 4ª= " & Trim(Tiempopartes(3)) & "Sgs."
            WriteLogPartido(FicheroLogPartido, "Error ActualizarTiempoPartes. Err: " & ex.ToString & ". " & sStr, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, " Error: ActualizarTiempoPartes: " & sStr & vbCrLf & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Writes attendance, occupancy percentage, temperature and TAtmos code to the first
    ''' DatosGenerales row.
    ''' </summary>
    Public Sub ActualizarEspectadores(ByVal iAttendance As Integer, ByVal sTemperatura As String, ByVal iTAtmos As Short)
        Dim rsBdp As ADODB.Recordset
        Dim sSQL As String
        Dim iPctAtt As Integer

        Try
            sSQL = "SELECT * FROM DatosGenerales"
            rsBdp = New ADODB.Recordset
            rsBdp.Open(sSQL, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rsBdp.EOF Then
                rsBdp.Fields("NumeroEspectadores").Value = iAttendance
                ' Occupancy is attendance * 100 divided by Capacidad with integer division, capped
                ' at 100, and a capacity of 0 gives 0. Example: 18500 of 25000 gives 1850000 \
                ' 25000 = 74, while 30000 of 25000 gives 120 and is stored as 100.
                If rsBdp.Fields("Capacidad").Value <> 0 Then
                    iPctAtt = (rsBdp.Fields("NumeroEspectadores").Value * 100) \ rsBdp.Fields("Capacidad").Value
                    If iPctAtt > 100 Then
                        rsBdp.Fields("PorcentajeOcupacion").Value = 100
                    Else
                        rsBdp.Fields("PorcentajeOcupacion").Value = iPctAtt
                    End If
                Else
                    rsBdp.Fields("PorcentajeOcupacion").Value = 0
                End If

                ' A non-numeric temperature leaves the stored value unchanged. A numeric one is
                ' converted to Short, so a decimal is rounded to a whole number.
                If IsNumeric(sTemperatura) Then
                    rsBdp.Fields("Temperatura").Value = CShort(sTemperatura)
                End If
                rsBdp.Fields("TAtmos").Value = iTAtmos
                rsBdp.Update()
            End If
            rsBdp.Close()
            rsBdp = Nothing

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error  ActulizarEspectadores. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error:  ActulizarEspectadores, iAttendance=  " & Trim(iAttendance) & ",  sTemperatura=  " & Trim(sTemperatura) & ",  iTAtmos = " & Trim(iTAtmos) & ". Err: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a code based on qualifier 46 of the next type "24" event after indexEv, from any
    ''' team. "3" gives 3 and "4" gives 2; "1", "2", any other value, or no such event give 1.
    ''' </summary>
    Public Function BuscarCausaMaltiempo(ByVal xmlEv As Xml.XmlNodeList, ByVal indexEv As Short) As Short
        Dim i As Integer
        Dim q46 As String

        BuscarCausaMaltiempo = 1
        ' The search runs forward (iDir 1) with no limit. It returns -1 when nothing is found,
        ' which keeps the default of 1.
        i = BuscarEvento(xmlEv, indexEv, 0, "24", 1, 0)
        If i >= 0 Then
            Try
                q46 = GetQualifierValue(xmlEv.Item(i), 46)
                Select Case q46
                    Case "1"
                        BuscarCausaMaltiempo = 1
                    Case "2"
                        BuscarCausaMaltiempo = 1
                    Case "3"
                        BuscarCausaMaltiempo = 3
                    Case "4"
                        BuscarCausaMaltiempo = 2
                    Case Else
                        BuscarCausaMaltiempo = 1
                End Select
            Catch ex As Exception
                BuscarCausaMaltiempo = 1
            End Try
        End If
    End Function

End Module

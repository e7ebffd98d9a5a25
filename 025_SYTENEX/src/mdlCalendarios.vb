''' <summary>
''' Pulls fixture-and-result XML feeds for a set of active competitions and writes the finished
''' matches into the MySQL Calendario table, then loads per-player match statistics into the
''' Palmares tables. CargarPartidosSeleccionesAutomaticamente walks the competitions and calls
''' CargarArchivoF1 for each one. CargarArchivoF1 parses each MatchData node into the module-wide
''' strF1 record, and for full-time matches it calls ActualizarDatosPartidoEnCalendario. That step
''' maps feed team ids to local ids, derives phase, round and date, and then finds, links or inserts
''' the Calendario row. Finding the row also fills strPartidoF9, which
''' CargarDatosPartidoF9Automaticamente_B then reads to download the match's F9 feed and store
''' player lines, so the steps must run in this order for each match.
''' </summary>
Module MdlCalendarios

    ''' <summary>
    ''' Working record for the match currently being parsed. CargarArchivoF1 fills it from the feed,
    ''' ResetDatosPartido clears the per-match fields, and the calendar and date helpers read and
    ''' extend it through the shared strF1 instance.
    ''' </summary>
    Structure STR_FUTBOL_F1
        Dim TipoFixture As Short
        Dim CodFase As Short
        Dim Jornada As Short

        Dim idCompeElvitra As Integer
        Dim idSeasonElvitra As Integer

        Dim idCompe As Integer

        Dim Competition As String
        Dim Competicion As String
        Dim Temporada As Integer
        Dim idTipoCompe As Short

        ''' <summary>
        ''' Numeric feed match id, taken from the MatchData uID attribute after every "g" is
        ''' removed. It is also the value stored in Calendario.idCalElvitra.
        ''' </summary>
        Dim game_id As Integer
        ''' <summary>
        ''' Feed detail level; -1 after reset, 1 when the attribute is missing, and only value 1 is
        ''' processed.
        ''' </summary>
        Dim detail_id As Short

        ''' <summary>
        ''' szFecha and szHora end up as local yyyymmdd and hhmm (see FechaEspanola), and szFecaUtc
        ''' as yyyy-mm-ddThh:mm:ss. When the feed gives no time part, all three take other forms.
        ''' </summary>
        Dim szFecha As String
        Dim szHora As String
        Dim szFecaUtc As String

        Dim home_score As Short
        Dim away_score As Short
        Dim home_penalty_score As Short
        Dim away_penalty_score As Short

        Dim away_team_id As Integer
        Dim home_team_id As Integer
        Dim away_team As String
        Dim home_team As String
        ''' <summary>
        ''' Local match state derived from the feed Period: prematch 0, fulltime 7, abandoned 8,
        ''' postponed 9, anything else 0, and -1 after reset.
        ''' </summary>
        Dim estado As Short

        Dim sdate As String
        Dim tz As String

        Dim round_number As Short
        Dim round_type As String
        Dim matchday As Short

        ''' <summary>
        ''' Local Equipos ids for home and away; -1 until GetCodEqGs finds a row whose
        ''' idEquipoElvitra matches the feed team id.
        ''' </summary>
        Dim idLoc As Integer
        Dim idVis As Integer
        Dim Loc As String
        Dim Vis As String

        ''' <summary>
        ''' idCal of the matched or inserted Calendario row; 0 after reset and -1 when the lookup
        ''' fails. The F9 load only runs when it is positive.
        ''' </summary>
        Dim idPartidoGs As Integer

        Dim Clf As String
        ''' <summary>
        ''' idEstado the Calendario row had before this run, read when an existing row is found.
        ''' </summary>
        Dim iEstadoPrevio As Short

        Dim Venue As String

    End Structure

    ''' <summary>
    ''' Feed URL built by CargarArchivoF1 from ElvitraURLCompeticion; each call to CargarArchivoF1
    ''' overwrites it.
    ''' </summary>
    Dim URLF1 As String
    ''' <summary>
    ''' Shared between every routine in the module; each routine reads the fields that earlier steps
    ''' of the same match left in it.
    ''' </summary>
    Public strF1 As STR_FUTBOL_F1

    ''' <summary>
    ''' Selects the active first-division competitions of one sport and team type and imports the F1
    ''' results feed for each. A failure in one competition is logged and the loop moves on to the
    ''' next.
    ''' </summary>
    Public Sub CargarPartidosSeleccionesAutomaticamente()

        Dim rsCompe As ADODB.Recordset
        Dim sSql As String
        Dim idTipoCompe As Short
        Dim idDeporte As Short


        ' Fixed filters: idDeporte 1 and idTipoEquipo 2. Both are formatted into the SQL with
        ' Trim, so they are concatenated as text.
        idTipoCompe = 2
        idDeporte = 1

        ' Only competitions with idEstado 0, opcAgencia other than 1 and Division 1 are read,
        ' ordered by name so the import runs in a stable order.
        sSql = "SELECT idCompe, nbCompe, Temporada, idCompeUnico, idCompeElvitra, idSeasonElvitra FROM Competiciones "
        sSql = sSql & " WHERE idDeporte = " & Trim(idDeporte)
        sSql = sSql & "   AND idEstado = 0"
        sSql = sSql & "   AND opcAgencia <> 1"
        sSql = sSql & "   AND Division = 1"
        sSql = sSql & "   AND idTipoEquipo = " & Trim(idTipoCompe)
        sSql = sSql & " ORDER BY nbCompe"

        rsCompe = New ADODB.Recordset
        rsCompe.Open(sSql, bdMySQL)

        While rsCompe.EOF = False

            ' An exception raised anywhere inside CargarArchivoF1, including its calendar and F9
            ' steps, ends the rest of that competition's import here and is logged. The loop then
            ' continues with the next row.
            Try
                CargarArchivoF1(rsCompe("idCompe").Value, rsCompe("idCompeUnico").Value, rsCompe("Temporada").Value, rsCompe("idCompeElvitra").Value, rsCompe("idSeasonElvitra").Value)
            Catch ex As Exception
                WriteLog("CargarPartidosSeleccionesAutomaticamente, error: " & ex.ToString)
            End Try

            rsCompe.MoveNext()

        End While

        rsCompe.Close()
        rsCompe = Nothing

    End Sub

    ''' <summary>
    ''' Downloads the F1 results feed for one competition and season and processes each MatchData
    ''' node in document order. Only full-time matches with detail_id 1 are written to the calendar
    ''' and then get their F9 player data loaded.
    ''' </summary>
    Sub CargarArchivoF1(ByVal lidCompe As Integer, ByVal lidCompeUnico As Integer, ByVal idTemp As Integer, ByVal lidCompeElvitra As Integer, ByVal lidSeasonElvitra As Integer)

        Dim sXmlFileName As String
        Dim szIdPartido As String
        Dim iLoop As Short
        Dim iLoopInner As Short
        Dim iLoopInner2 As Integer

        Dim nodesMatchData As System.Xml.XmlNodeList

        Dim nodesInner As System.Xml.XmlNodeList
        Dim nodesInner2 As System.Xml.XmlNodeList

        Dim xmlDoc As System.Xml.XmlDocument = Nothing

        ' The URL template holds placeholder tokens, CCC for the competition, SSSS for the season,
        ' TT for the feed type and the credential tokens, and each one is replaced in turn. The
        ' credentials therefore end up inside the URL string.
        URLF1 = ElvitraURLCompeticion
        URLF1 = Replace(URLF1, "CCC", Trim(lidCompeElvitra))
        URLF1 = Replace(URLF1, "SSSS", Trim(lidSeasonElvitra))
        URLF1 = Replace(URLF1, "TT", "F1")
        URLF1 = Replace(URLF1, "OMO_USER", OMO_USER)
        URLF1 = Replace(URLF1, "OMO_PASSWORD", OMO_PASSWORD)

        ' The file name is built only for use in the error log; the feed itself is loaded straight
        ' from the URL.
        sXmlFileName = "srml-CCC-SSSS-results.xml"
        sXmlFileName = Replace(sXmlFileName, "-CCC", "-" & Trim(lidCompeElvitra))
        sXmlFileName = Replace(sXmlFileName, "-SSSS", "-" & Trim(lidSeasonElvitra))

        ' XmlDocument.Load accepts a URL, so this both fetches and parses the feed. If either
        ' fails, the error is logged and the whole competition is skipped.
        Try
            xmlDoc = New System.Xml.XmlDocument
            xmlDoc.Load(URLF1)

        Catch Ex As Exception
            WriteLog("CargarArchivoF1, no se ha podido cargar el archivo: " & sXmlFileName & ". Err: " & Ex.ToString)
            Exit Sub


        End Try

        ' These three fields are set once per feed and survive ResetDatosPartido, because that
        ' routine does not clear them.
        strF1.idCompe = lidCompe
        strF1.idCompeElvitra = lidCompeElvitra
        strF1.idSeasonElvitra = lidSeasonElvitra

        ' Every match in the feed is a MatchData node under SoccerFeed/SoccerDocument. An empty
        ' list means the loop body never runs.
        nodesMatchData = xmlDoc.SelectNodes("SoccerFeed/SoccerDocument/MatchData")

        For iLoop = 0 To nodesMatchData.Count - 1

            ' Clears the per-match fields so that values from the previous match cannot leak into
            ' the sentinel checks below, such as team ids of -1.
            ResetDatosPartido()

            ' The uID has its "g" characters removed before the implicit conversion to Integer. A
            ' uID that is still not numeric after this throws, and the exception is caught by the
            ' caller.
            szIdPartido = Trim(nodesMatchData.Item(iLoop).SelectSingleNode("@uID").Value)
            szIdPartido = Replace(szIdPartido, "g", "")

            strF1.game_id = szIdPartido
            ' A missing or non-numeric detail_id attribute falls into the Catch and defaults to 1,
            ' so such matches are still processed.
            Try
                strF1.detail_id = CInt(Trim(nodesMatchData.Item(iLoop).SelectSingleNode("@detail_id").Value))
            Catch Ex As Exception
                strF1.detail_id = 1
            End Try

            ' Matches with any other detail_id are skipped entirely.
            If strF1.detail_id = 1 Then

                nodesInner = nodesMatchData(iLoop).SelectNodes("MatchInfo")

                ' Optional MatchInfo attributes each have their own Try. A missing attribute makes
                ' SelectSingleNode return Nothing, so .Value throws and the field falls back to 0
                ' or "".
                Try
                    strF1.matchday = Trim(nodesInner.Item(0).SelectSingleNode("@MatchDay").Value)
                Catch Ex As Exception
                    strF1.matchday = 0
                End Try

                strF1.round_number = 0
                strF1.round_type = ""
                Try
                    strF1.round_type = Trim(nodesInner.Item(0).SelectSingleNode("@RoundType").Value)
                Catch Ex As Exception
                    strF1.round_type = ""
                End Try

                Try
                    strF1.round_number = Trim(nodesInner.Item(0).SelectSingleNode("@RoundNumber").Value)

                Catch Ex As Exception
                    strF1.round_number = 0
                End Try

                ' Period has no Try. Lower-casing it makes the comparison case-insensitive, so
                ' "FullTime" and "fulltime" both give estado 7.
                szIdPartido = Trim(nodesInner.Item(0).SelectSingleNode("@Period").Value)
                Select Case LCase(szIdPartido)
                    Case "prematch"
                        strF1.estado = 0
                    Case "fulltime"
                        strF1.estado = 7
                    Case "postponed"
                        strF1.estado = 9
                    Case "abandoned"
                        strF1.estado = 8
                    Case Else
                        strF1.estado = 0
                End Select


                ' Date and TZ are read without a guard. A match without these elements raises an
                ' exception that ends the feed's processing, and the exception is logged by
                ' CargarPartidosSeleccionesAutomaticamente.
                nodesInner2 = nodesInner(0).SelectNodes("Date")
                strF1.sdate = Trim(nodesInner2(0).InnerText)
                nodesInner2 = Nothing


                nodesInner2 = nodesInner(0).SelectNodes("TZ")
                strF1.tz = Trim(nodesInner2(0).InnerText)
                nodesInner2 = Nothing

                nodesInner = Nothing

                ' Each TeamData node is assigned by its Side attribute. Sides other than exactly
                ' "Home" or "Away" are ignored, so their team ids stay at -1.
                nodesInner = nodesMatchData(iLoop).SelectNodes("TeamData")

                For iLoopInner = 0 To nodesInner.Count - 1

                    szIdPartido = Trim(nodesInner(iLoopInner).SelectSingleNode("@Side").Value)
                    Select Case szIdPartido

                        Case "Home"
                            ' Mid from position 2 drops the first character of TeamRef before the
                            ' implicit conversion, so a ref such as "x123" yields 123.
                            strF1.home_team_id = Mid(Trim(nodesInner(iLoopInner).SelectSingleNode("@TeamRef").Value), 2)
                            Try
                                strF1.home_score = Trim(nodesInner(iLoopInner).SelectSingleNode("@Score").Value)
                            Catch Ex As Exception
                                strF1.home_score = 0
                            End Try

                            ' If no PenaltyScore attribute exists, the shoot-out score is rebuilt
                            ' by counting this team's Goal children whose Period is "ShootOut".
                            ' Three such goals give 3, and none gives 0.
                            Try
                                strF1.home_penalty_score = Trim(nodesInner(iLoopInner).SelectSingleNode("@PenaltyScore").Value)
                            Catch Ex As Exception
                                nodesInner2 = nodesInner(iLoopInner).SelectNodes("Goal")
                                strF1.home_penalty_score = 0
                                For iLoopInner2 = 0 To nodesInner2.Count - 1
                                    If Trim(nodesInner2(iLoopInner2).SelectSingleNode("@Period").Value) = "ShootOut" Then
                                        strF1.home_penalty_score = strF1.home_penalty_score + 1
                                    End If
                                Next iLoopInner2
                                nodesInner2 = Nothing
                            End Try


                        Case "Away"
                            strF1.away_team_id = Mid(Trim(nodesInner(iLoopInner).SelectSingleNode("@TeamRef").Value), 2)
                            Try
                                strF1.away_score = Trim(nodesInner(iLoopInner).SelectSingleNode("@Score").Value)
                            Catch Ex As Exception
                                strF1.away_score = 0
                            End Try


                            Try
                                strF1.away_penalty_score = Trim(nodesInner(iLoopInner).SelectSingleNode("@PenaltyScore").Value)
                            Catch Ex As Exception
                                nodesInner2 = nodesInner(iLoopInner).SelectNodes("Goal")
                                strF1.away_penalty_score = 0
                                For iLoopInner2 = 0 To nodesInner2.Count - 1
                                    If Trim(nodesInner2(iLoopInner2).SelectSingleNode("@Period").Value) = "ShootOut" Then
                                        strF1.away_penalty_score = strF1.away_penalty_score + 1
                                    End If
                                Next iLoopInner2
                                nodesInner2 = Nothing
                            End Try


                    End Select

                Next iLoopInner

                nodesInner = Nothing

                ' Of the Stat children, only one with Type VENUE is used, compared
                ' case-insensitively. Its text becomes Venue, which
                ' ActualizarDatosPartidoEnCalendario checks for "TBC".
                nodesInner = nodesMatchData(iLoop).SelectNodes("Stat")

                For iLoopInner = 0 To nodesInner.Count - 1

                    szIdPartido = UCase(Trim(nodesInner(iLoopInner).SelectSingleNode("@Type").Value))
                    Select Case szIdPartido
                        Case "VENUE"
                            strF1.Venue = Trim(nodesInner(iLoopInner).InnerText)
                    End Select

                Next iLoopInner
                nodesInner = Nothing

                ' Only matches whose Period mapped to 7 reach the calendar and F9 steps; prematch,
                ' postponed and abandoned matches are read but not written.
                If strF1.estado = 7 Then

                    ' Fills idLoc/idVis, CodFase/Jornada and the date fields, and sets
                    ' idPartidoGs. When a row is found it also fills strPartidoF9, which the F9
                    ' load below reads.
                    ActualizarDatosPartidoEnCalendario()
                    ' descarga el f9
                    If strF1.idPartidoGs > 0 Then
                        ' The F9 load takes the match id and team ids from strPartidoF9, not from
                        ' strF1. For this reason it is only called when a calendar row was
                        ' resolved.
                        CargarDatosPartidoF9Automaticamente_B(lidCompe, lidCompeUnico, idTemp, lidCompeElvitra, lidSeasonElvitra)
                    End If

                End If


            End If

        Next iLoop

        xmlDoc = Nothing

    End Sub

    ''' <summary>
    ''' Sets per-match fields to neutral values: scores 0, strings "", and -1 for detail_id, estado
    ''' and all four team ids. The later checks such as idLoc &gt; 0 rely on these values.
    ''' Competition fields and Venue are not touched here.
    ''' </summary>
    Sub ResetDatosPartido()

        strF1.home_score = 0
        strF1.home_penalty_score = 0
        strF1.away_score = 0
        strF1.away_penalty_score = 0
        strF1.detail_id = -1
        strF1.estado = -1

        strF1.away_team_id = -1
        strF1.home_team_id = -1

        strF1.CodFase = 0
        strF1.game_id = 0
        strF1.Jornada = 0
        strF1.matchday = 0
        strF1.round_number = 0
        strF1.round_type = ""
        strF1.sdate = ""

        strF1.szFecaUtc = ""
        strF1.szFecha = ""
        strF1.szHora = ""
        strF1.tz = ""

        strF1.idLoc = -1
        strF1.idVis = -1
        strF1.Loc = ""
        strF1.Vis = ""
        strF1.iEstadoPrevio = 0
        strF1.idPartidoGs = 0

    End Sub


    ''' <summary>
    ''' Links the current feed match to the local calendar. It resolves team ids first, then derives
    ''' phase and round, then the dates, because the date-and-teams fallback lookup in
    ''' AdivinarIdPartidoGsMySql needs all of them.
    ''' </summary>
    Sub ActualizarDatosPartidoEnCalendario()
        ' Partido no jugado: Adivinar el idPartidoGs, insertarlo en el calendario si procede
        ' Partido jugado:
        ' - Si no esta grabado el ID de Elvitra, calcularlo y meterlo en el calendario
        ' - Grabar los resultados en el calendario

        strF1.idLoc = GetCodEqGs(strF1.home_team_id, strF1.Loc)
        strF1.idVis = GetCodEqGs(strF1.away_team_id, strF1.Vis)

        ' Must run before CalcularFechaHora, because that routine includes CodFase and Jornada in
        ' the text it builds when the date is invalid.
        GetDatosFaseJornada()

        CalcularFechaHora()

        ' Both teams must map to local ids; otherwise the match cannot be found or inserted by
        ' teams and date.
        If strF1.idLoc > 0 And strF1.idVis > 0 Then

            strF1.idPartidoGs = AdivinarIdPartidoGsMySql()

            If strF1.idPartidoGs > 0 Then

                ActualizarDatosPartidoEnMySql()

            End If

        Else

            ' When a team is not mapped but a Calendario row already carries this feed match id in
            ' any competition, nothing is logged.
            If CheckIfPartidoCasadoMySql() > 0 Then

                ' ok no hay error, el partido ya estaba casado

            Else

                ' Fixtures whose venue is "TBC" are skipped without logging; any other unmapped
                ' match is written to the log with both feed team ids.
                If strF1.Venue = "TBC" Then

                Else


                    WriteLog("ActualizarDatosPartidoEnCalendario: :ERROR, palmares, Importando resultados. Hay algún equipo no casado con los id's de Elvitra en el partido : " & strF1.Competicion & " IdElvitraEqL=" & Trim(strF1.home_team_id) & ", idElvitraEqV= " & Trim(strF1.away_team_id))

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Maps a feed team id to the local idEquipo through Equipos.idEquipoElvitra, and returns the
    ''' team name through nbEqGs. On no row or any error it returns -1 and an empty name, which the
    ''' caller treats as unmapped.
    ''' </summary>
    Function GetCodEqGs(ByVal idEqElvitra As Integer, ByRef nbEqGs As String) As Integer

        ' The outer Try covers a failure while creating the recordset. The inner Try covers a
        ' failed query and a failed field read; both paths produce the same -1 result.
        Try

            Dim sSql As String
            Dim rs As ADODB.Recordset
            sSql = "SELECT idEquipo, nbEquipo FROM Equipos WHERE idEquipoElvitra = " & Trim(idEqElvitra)

            rs = New ADODB.Recordset

            Try
                rs.Open(sSql, bdMySQL)


                If rs.EOF = False Then
                    GetCodEqGs = rs.Fields("idEquipo").Value
                    nbEqGs = Trim(rs.Fields("nbEquipo").Value)
                Else
                    GetCodEqGs = -1
                    nbEqGs = ""
                End If

                rs.Close()

            Catch ex As Exception
                WriteLog("GetCodEqGs, error: " & ex.ToString)
                GetCodEqGs = -1
                nbEqGs = ""
            End Try

            rs = Nothing

        Catch ex As Exception
            WriteLog("GetCodEqGs, error: " & ex.ToString)
            GetCodEqGs = -1
            nbEqGs = ""

        End Try


    End Function

    ''' <summary>
    ''' Derives CodFase and Jornada for the current match from round_type, round_number and
    ''' matchday.
    ''' </summary>
    Sub GetDatosFaseJornada()

        Dim iCodFase As Short

        ' Without a round type the match is a plain league matchday: phase 0, with the feed
        ' matchday used as the round.
        If strF1.round_type = "" Then
            strF1.CodFase = 0
            strF1.Jornada = strF1.matchday
        Else


            ' Only these four English round names get a code. Any other type becomes 0, which
            ' sends GetCodigoFaseFromElvitraRoundTypeNumeric to its generic branch that walks the
            ' competition's phases.
            Select Case strF1.round_type
                Case "Quarter-Finals"
                    iCodFase = 3
                Case "Semi-Finals"
                    iCodFase = 4
                Case "3rd and 4th Place"
                    iCodFase = 6
                Case "Final"
                    iCodFase = 1
                Case Else
                    iCodFase = 0
            End Select

            ' strF1.Jornada is passed ByRef and is set by the function, so this single call
            ' assigns both CodFase and Jornada.
            strF1.CodFase = GetCodigoFaseFromElvitraRoundTypeNumeric(strF1.idCompe, iCodFase, strF1.round_number, strF1.matchday, strF1.Jornada)



        End If

    End Sub

    ''' <summary>
    ''' Splits the feed date string at its first space into date and time parts. It then builds a
    ''' UTC timestamp using the TZ code and converts that to local date and time strings.
    ''' </summary>
    Sub CalcularFechaHora()

        Dim lPos As Short
        Dim szFechaGs As String
        Dim szHoraGs As String

        ' En el XML de Elvitra los datos de Fecha van así: "2011-05-14 17:00:00. 
        ' result.xml:   <Date>2011-02-12 20:30:00</Date>

        lPos = InStr(strF1.sdate, " ")

        ' For "yyyy-mm-dd hh:mm:ss", lPos points at the space, so the date part is everything
        ' before it and the time part everything after it. A value without a space is taken whole
        ' as the date, with no time.
        If lPos <> 0 Then
            szFechaGs = Mid(strF1.sdate, 1, lPos - 1)
            szHoraGs = Mid(strF1.sdate, lPos + 1)
        Else
            szFechaGs = strF1.sdate
            szHoraGs = ""
        End If


        ' Viene en formato yyyy-mm-dd hh:mm:ss , (seguro??)

        If FechaValida(szFechaGs) = True Then

            ' A valid date without a time skips the time-zone conversion.
            If szHoraGs <> "" Then

                ' Only BST and GMT get an explicit offset, +01:00 and +00:00. With an offset
                ' attached, the conversion to Date in GetFechaUTC yields the matching instant.
                Select Case strF1.tz

                    Case "BST"
                        strF1.szFecaUtc = GetFechaUTC(szFechaGs & "T" & szHoraGs & "+01:00")

                    Case "GMT"
                        strF1.szFecaUtc = GetFechaUTC(szFechaGs & "T" & szHoraGs & "+00:00")

                    Case Else
                        ' Otra zona: la hora del feed se toma como hora local
                        strF1.szFecaUtc = GetFechaUTC(szFechaGs & "T" & szHoraGs)

                End Select

                ' Converts the UTC string back to the machine's local time and splits it into the
                ' yyyymmdd and hhmm strings that are stored in Calendario.
                FechaEspanola(strF1.szFecaUtc, strF1.szFecha, strF1.szHora)

            Else

                ' Here the three fields keep the feed date as it came, dashes included.
                ' ActualizarDatosPartidoEnMySql removes the dashes when it writes Fecha.
                strF1.szFecaUtc = szFechaGs
                strF1.szFecha = szFechaGs
                strF1.szHora = ""

            End If

        Else

            Dim szPrint As String
            szPrint = Trim(strF1.CodFase) & " - " & Trim(strF1.Jornada) & " - " & strF1.Loc & " - " & strF1.Vis & ", idElvitra= " & Trim(strF1.game_id)

            ' An invalid or out-of-range date clears all three fields.
            ' ActualizarDatosPartidoEnMySql then leaves the stored date untouched, because it only
            ' writes dates when szFecha is not empty.
            strF1.szFecaUtc = ""
            strF1.szHora = ""
            strF1.szFecha = ""

        End If

    End Sub

    ''' <summary>
    ''' Converts a UTC timestamp string to local date and time strings. The date is four-digit year
    ''' followed by two-digit month and day with no separators, and the time is two-digit hour and
    ''' minute, so 9:05 local becomes "0905".
    ''' </summary>
    Sub FechaEspanola(ByVal FechaUTC As String, ByRef FechaEspanola As String, ByRef HoraEspanola As String)

        Dim Dia, iHora, Mes, iMinuto, iSegundo, iAno As Short
        ' The string is converted to DateTime implicitly. It has no offset, so its Kind is
        ' Unspecified, and ToLocalTime then treats it as UTC, which matches what GetFechaUTC
        ' produces.
        Dim inDate As DateTime = FechaUTC

        iAno = inDate.ToLocalTime.Year
        Mes = inDate.ToLocalTime.Month
        Dia = inDate.ToLocalTime.Day
        iHora = inDate.ToLocalTime.Hour
        iMinuto = inDate.ToLocalTime.Minute
        iSegundo = inDate.ToLocalTime.Second

        ' Zero-padding through String.Format keeps fixed widths, so the stored dates sort and
        ' compare as text.
        FechaEspanola = String.Format("{0:0000}", iAno) & String.Format("{0:00}", Mes) & String.Format("{0:00}", Dia)
        HoraEspanola = String.Format("{0:00}", iHora) & String.Format("{0:00}", iMinuto)

    End Sub

    ''' <summary>
    ''' Parses a date-time string, optionally carrying an offset, and returns its UTC equivalent as
    ''' "yyyy-mm-ddThh:mm:ss".
    ''' </summary>
    Function GetFechaUTC(ByVal szTime As String) As String

        ' Implicit String to Date conversion. With "+01:00" the result is local time for that
        ' instant; without an offset the value is taken as local time. ToUniversalTime then shifts
        ' it, so a time of 20:30:00+01:00 gives 19:30:00.
        Dim inDate As DateTime = szTime
        Dim Dia, Mes, iAno, iHora, iMinuto, iSegundo As Short
        Dim szFechaUTC As String

        iAno = inDate.ToUniversalTime.Year
        Mes = inDate.ToUniversalTime.Month
        Dia = inDate.ToUniversalTime.Day
        iHora = inDate.ToUniversalTime.Hour
        iMinuto = inDate.ToUniversalTime.Minute
        iSegundo = inDate.ToUniversalTime.Second

        ' Each part is zero-padded to two digits, and the year to four, giving a fixed-width
        ' ISO-style string with no offset suffix.
        szFechaUTC = String.Format("{0:0000}", iAno) & "-" & String.Format("{0:00}", Mes) & "-" & String.Format("{0:00}", Dia)
        szFechaUTC = szFechaUTC & "T" & String.Format("{0:00}", iHora) & ":" & String.Format("{0:00}", iMinuto) & ":" & String.Format("{0:00}", iSegundo)

        GetFechaUTC = szFechaUTC

    End Function

    ''' <summary>
    ''' Accepts a string only when IsDate can parse it and its year lies between 1900 and 2050
    ''' inclusive.
    ''' </summary>
    Function FechaValida(ByVal sFecha As String) As Boolean

        Dim strAno As String
        FechaValida = True

        If IsDate(sFecha) = False Then
            FechaValida = False
        Else
            strAno = Year(sFecha)
            ' Year(sFecha) is safe to call here because IsDate already accepted the string.
            If CInt(strAno) < 1900 Or CInt(strAno) > 2050 Then
                FechaValida = False
            End If
        End If
    End Function


    ''' <summary>
    ''' Finds the Calendario row for the current feed match, links it, or creates it, and returns
    ''' its idCal. It returns -1 on failure. Each found or created row is also copied into
    ''' strPartidoF9 for the F9 step.
    ''' </summary>
    Function AdivinarIdPartidoGsMySql() As Integer

        AdivinarIdPartidoGsMySql = -1

        Dim sSql As String
        Dim rs As ADODB.Recordset
        Dim sz As String
        Dim szNewComment As String

        ' First attempt: a row in this competition that already stores the feed match id. Such a
        ' row needs no changes here.
        sSql = "SELECT idCal, idEstado, idLoc, idVis, idCalElvitra, nbLoc, nbVis, ResLoc, ResVis, PenLoc, PenVis, Fecha " &
               "  FROM Calendario WHERE idCalElvitra = " & Trim(strF1.game_id)
        sSql = sSql & " AND idCompe = " & Trim(strF1.idCompe)

        rs = New ADODB.Recordset

        Try
            rs.Open(sSql, bdMySQL)


            ' iEstadoPrevio keeps the row's state from before ActualizarDatosPartidoEnMySql
            ' overwrites idEstado.
            If rs.EOF = False Then

                AdivinarIdPartidoGsMySql = rs.Fields("IdCal").Value
                strF1.iEstadoPrevio = rs.Fields("idEstado").Value

                ' LlenarPartidoF9 reads the row while the recordset is still open, so it has to
                ' come before Close.
                LlenarPartidoF9(rs)

                rs.Close()
                rs = Nothing

            Else

                ' Second attempt: match by competition, local date string and both local team ids.
                ' This needs szFecha already in the same yyyymmdd form that is stored in Fecha.
                rs.Close()
                rs = Nothing

                ' Opened with a dynamic cursor and optimistic locking, so the same recordset can
                ' edit the found row or add a new one. Both paths are saved by the single Update
                ' further down.
                sSql = "SELECT * FROM Calendario WHERE"
                sSql = sSql & " idCompe = " & Trim(strF1.idCompe)
                sSql = sSql & " AND Fecha = '" & Replace(Trim(strF1.szFecha), "'", "''") & "'"
                sSql = sSql & " AND idLoc = " & Trim(strF1.idLoc)
                sSql = sSql & " AND idVis = " & Trim(strF1.idVis)

                Try
                    rs = New ADODB.Recordset
                    rs.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


                    ' A row found by date and teams gets the feed match id written into it, so the
                    ' next run finds it on the first query.
                    If rs.EOF = False Then

                        AdivinarIdPartidoGsMySql = rs.Fields("idCal").Value
                        rs.Fields("idCalElvitra").Value = strF1.game_id
                        strF1.iEstadoPrevio = rs.Fields("idEstado").Value

                        LlenarPartidoF9(rs)

                    Else
                        ' No matching row exists, so a new fixture is inserted with team names,
                        ' countries, stadium and both date forms taken from local tables and
                        ' strF1.
                        rs.AddNew()
                        rs.Fields("idCompe").Value = strF1.idCompe
                        rs.Fields("idCalElvitra").Value = strF1.game_id
                        rs.Fields("idloc").Value = strF1.idLoc
                        rs.Fields("idVis").Value = strF1.idVis
                        ' idCal is the competition's current maximum idCal plus 1, as computed by
                        ' GetIdCal. If two rows are added at once for the same competition, they
                        ' can receive the same number.
                        rs.Fields("idCal").Value = GetIdCal(strF1.idCompe)
                        rs.Fields("nbLoc").Value = GetAttrEquipoGs(strF1.idLoc, "nbEquipo")
                        rs.Fields("nbVis").Value = GetAttrEquipoGs(strF1.idVis, "nbEquipo")

                        rs.Fields("FechaUTC").Value = strF1.szFecaUtc
                        rs.Fields("Fecha").Value = strF1.szFecha
                        rs.Fields("Hora").Value = strF1.szHora

                        rs.Fields("PaisLoc").Value = GetPaisEquipo(strF1.idLoc)
                        rs.Fields("PaisVis").Value = GetPaisEquipo(strF1.idVis)

                        rs.Fields("idEstado").Value = strF1.estado
                        sz = GetAttrEquipoGs(strF1.idLoc, "idEstadio")
                        ' The home team's idEstadio is copied only when GetAttrEquipoGs returns a
                        ' non-empty value, since CInt of "" would throw.
                        If sz <> "" Then rs.Fields("idEstadio").Value = CInt(sz)

                        rs.Fields("FechaNBA").Value = ""

                        rs.Fields("CodFase").Value = strF1.CodFase
                        ' New rows always get Jornada 0, and not the computed strF1.Jornada.
                        rs.Fields("Jornada").Value = 0

                        ' Results and penalty scores are written only for full-time matches.
                        ' Callers in this module only reach here with estado 7, so in practice
                        ' they are always written.
                        If strF1.estado = 7 Then
                            rs.Fields("idEstado").Value = strF1.estado
                            rs.Fields("ResLoc").Value = CInt(strF1.home_score)
                            rs.Fields("ResVis").Value = CInt(strF1.away_score)
                            rs.Fields("PenLoc").Value = CInt(strF1.home_penalty_score)
                            rs.Fields("PenVis").Value = CInt(strF1.away_penalty_score)
                        End If


                        ' usrAlta gets a local timestamp such as "…T14:05:09", followed by the
                        ' Maquina value and the fixed "-AUTO-Palmares" suffix.
                        szNewComment = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) &
                                       "T" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
                        sz = szNewComment & "-" & Maquina & "-AUTO-Palmares"

                        rs.Fields("usrAlta").Value = sz

                        ' Actualizamos los datos de este partido en la variable global "strPartidoF9"

                        LlenarPartidoF9(rs)


                        AdivinarIdPartidoGsMySql = rs.Fields("idCal").Value

                    End If
                    ' Update covers both branches: it saves the idCalElvitra link on a found row
                    ' or the new row added above.
                    rs.Update()
                    rs.Close()

                    rs = Nothing

                Catch ex As Exception

                    ' The logged text lists the match, both teams with their feed and local ids,
                    ' and the phase and round, so that an unmatched fixture can be traced by hand.
                    sz = "Competición Elvitra: " & strF1.Competition & " - idPartidoElvitra = " & Trim(strF1.game_id) & " - Matchday = " & Trim(strF1.matchday)
                    sz = sz & " - Equipo Local =  " & Trim(strF1.Loc) & " (idEqElvitra = " & Trim(strF1.home_team_id) & ", idEqGs = " & Trim(strF1.idLoc) & ")"
                    sz = sz & " - Equipo Visitante = " & Trim(strF1.Vis) & "(idEqElvitra = " & Trim(strF1.away_team_id) & ", idEqGs = " & Trim(strF1.idVis) & ")"
                    sz = sz & " - Codigo de Fase Gs = " & Trim(strF1.CodFase) & ", Jornada = " & Trim(strF1.Jornada)
                    WriteLog("AdivinarIdPartidoGsMysql, error: " & sz & " - " & ex.ToString)
                    AdivinarIdPartidoGsMySql = -1

                End Try

            End If

        Catch exp As Exception
            ' Catches a failure of the first query and returns -1, so the caller skips the result
            ' update and the F9 load.
            WriteLog("AdivinarIdPartidoGsMysql,  error: " & exp.ToString)
            AdivinarIdPartidoGsMySql = -1
        End Try

    End Function

    ''' <summary>
    ''' Fills strPartidoF9 from the current row of a Calendario recordset.
    ''' </summary>
    Private Sub LlenarPartidoF9(ByVal rs As ADODB.Recordset)
        ' The F9 loader takes idCal, team ids, results, penalties, date and feed id from here. It
        ' must therefore be filled for the same match before that loader runs.
        strPartidoF9.idCal = rs.Fields("idCal").Value
        strPartidoF9.idLoc = rs.Fields("idLoc").Value
        strPartidoF9.idVis = rs.Fields("idVis").Value
        strPartidoF9.ResLoc = rs.Fields("ResLoc").Value
        strPartidoF9.ResVis = rs.Fields("ResVis").Value
        strPartidoF9.PenLoc = rs.Fields("PenLoc").Value
        strPartidoF9.PenVis = rs.Fields("PenVis").Value
        strPartidoF9.idCalElvitra = rs.Fields("idCalElvitra").Value
        strPartidoF9.Fecha = rs.Fields("Fecha").Value

        strPartidoF9.nbLoc = Trim(rs.Fields("nbLoc").Value)
        strPartidoF9.nbVis = Trim(rs.Fields("nbVis").Value)
    End Sub

    ''' <summary>
    ''' Writes the feed result and date into the Calendario row that AdivinarIdPartidoGsMySql
    ''' resolved.
    ''' </summary>
    Sub ActualizarDatosPartidoEnMySql()

        Dim sSql As String
        Dim rs As ADODB.Recordset

        ' Los xml F1A son archivos estáticos, una vez jugado el partido, ya no varia nada.
        ' Si existe puede servir para saber los equipos, fecha, no hay que actualizarlo.

        ' No hay que modificar el xml F1 (ya tiene un static resultado del partido)
        ' para saber el resultado hay que actualizar el calendario con los datos del xml F1 

        sSql = "SELECT * FROM Calendario WHERE "
        sSql = sSql & "  idCompe = " & Trim(strF1.idCompe)
        sSql = sSql & " AND idCal = " & Trim(strF1.idPartidoGs)
        rs = New ADODB.Recordset

        rs.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If rs.EOF = False Then

            ' The date fields are only overwritten when CalcularFechaHora produced a date.
            ' Removing "-" and ":" turns a dashed date or a colon time into the plain digit form
            ' used in the table.
            If strF1.szFecha <> "" Then
                rs.Fields("Fecha").Value = Replace(strF1.szFecha, "-", "")
                rs.Fields("Hora").Value = Replace(strF1.szHora, ":", "")
                rs.Fields("FechaUtc").Value = Replace(strF1.szFecaUtc, ":", "")
            End If

            ' Rows whose idEstado is 100 keep that state; every other row takes the state from the
            ' feed.
            If rs.Fields("idEstado").Value <> 100 Then rs.Fields("idEstado").Value = strF1.estado

            ' Scores are always overwritten with the feed values, including 0 for a missing score
            ' attribute.
            rs.Fields("ResLoc").Value = strF1.home_score
            rs.Fields("ResVis").Value = strF1.away_score
            rs.Fields("PenLoc").Value = strF1.home_penalty_score
            rs.Fields("PenVis").Value = strF1.away_penalty_score

            rs.Update()

        End If

        rs.Close()
        rs = Nothing

    End Sub

    ''' <summary>
    ''' Returns the local phase code for a knockout or group round and sets iJornada, the round
    ''' number within that phase. It does this by subtracting the matchdays of earlier phases, read
    ''' from CompeticionesFases, from the feed matchday.
    ''' </summary>
    Function GetCodigoFaseFromElvitraRoundTypeNumeric(ByVal idCompe As Integer, ByVal iRoundType As Short, ByVal iRoundNumber As Short, ByVal iMatchDay As Short, ByRef iJornada As Short) As Short

        ' El iCodFase que entra ha sido pre-calculado en cada futbol

        ' lCodFase: Fase en la que esta este partido
        ' lJornada: Jornada del campeonato en la que se jugo este partido

        Dim sSQL As String
        Dim rs As ADODB.Recordset
        Dim lNumJornadasAcum As Short
        Dim iJ As Short

        ' -1 for both outputs is the default that the branches below overwrite.
        GetCodigoFaseFromElvitraRoundTypeNumeric = -1
        iJornada = -1


        ' A round number of 0 means no round structure, whatever the round type: phase 0, and the
        ' feed matchday is used unchanged.
        If iRoundNumber = 0 Then

            GetCodigoFaseFromElvitraRoundTypeNumeric = 0
            iJornada = iMatchDay

        Else

            ' iRoundType is the precomputed code from GetDatosFaseJornada: 3 quarter-finals, 4
            ' semi-finals, 6 third place, 1 final, and 0 for anything else.
            Select Case iRoundType

                Case 3    ' cuartos

                    ' Quarter-finals return phase 3. Since iJ stays 0 in this branch, any nonzero
                    ' round number makes the loop add NJornadas of every phase with CodFase above
                    ' 3.
                    GetCodigoFaseFromElvitraRoundTypeNumeric = 3

                    rs = New ADODB.Recordset
                    sSQL = "SELECT CodFase, NJornadas FROM CompeticionesFases WHERE idCompe = " & Trim(idCompe) & " AND  CodFase > 3 ORDER BY CodFase DESC"
                    rs.Open(sSQL, bdMySQL)

                    lNumJornadasAcum = 0

                    If rs.EOF = False Then

                        While rs.EOF = False And iJ < iRoundNumber

                            lNumJornadasAcum = lNumJornadasAcum + rs.Fields("NJornadas").Value

                            rs.MoveNext()

                        End While

                        ' Example: earlier phases with 6 and 3 matchdays and a feed matchday of 10
                        ' give round 1 of this phase.
                        iJornada = iMatchDay - lNumJornadasAcum

                    End If
                    rs.Close()
                    rs = Nothing

                Case 4    ' semifinal

                    ' Semi-finals, input code 4, return phase 2. The round is the matchday minus
                    ' all matchdays of phases above 2: phases of 3 and 1 matchdays with matchday 5
                    ' give round 1.
                    GetCodigoFaseFromElvitraRoundTypeNumeric = 2

                    rs = New ADODB.Recordset
                    sSQL = "SELECT CodFase, NJornadas FROM CompeticionesFases WHERE idCompe = " & Trim(idCompe) & " AND  CodFase > 2 ORDER BY CodFase DESC"
                    rs.Open(sSQL, bdMySQL)

                    lNumJornadasAcum = 0

                    If rs.EOF = False Then

                        While rs.EOF = False And iJ < iRoundNumber

                            lNumJornadasAcum = lNumJornadasAcum + rs.Fields("NJornadas").Value

                            rs.MoveNext()

                        End While

                        iJornada = iMatchDay - lNumJornadasAcum

                    End If
                    rs.Close()
                    rs = Nothing

                Case 6 '6 = 3er- cuarto puesto

                    ' Third-place matches, input code 6, return phase 1 and subtract the matchdays
                    ' of all phases above 1.
                    GetCodigoFaseFromElvitraRoundTypeNumeric = 1

                    rs = New ADODB.Recordset
                    sSQL = "SELECT CodFase, NJornadas FROM CompeticionesFases WHERE idCompe = " & Trim(idCompe) & " AND  CodFase > 1 ORDER BY CodFase DESC"
                    rs.Open(sSQL, bdMySQL)

                    lNumJornadasAcum = 0

                    If rs.EOF = False Then

                        While rs.EOF = False And iJ < iRoundNumber

                            lNumJornadasAcum = lNumJornadasAcum + rs.Fields("NJornadas").Value

                            rs.MoveNext()

                        End While

                        iJornada = iMatchDay - lNumJornadasAcum

                    End If
                    rs.Close()
                    rs = Nothing

                Case 1 ' Final

                    ' The final returns phase 1 as well, with the same subtraction over phases
                    ' above 1.
                    GetCodigoFaseFromElvitraRoundTypeNumeric = 1

                    rs = New ADODB.Recordset
                    sSQL = "SELECT CodFase, NJornadas FROM CompeticionesFases WHERE idCompe = " & Trim(idCompe) & " AND  CodFase > 1 ORDER BY CodFase DESC"
                    rs.Open(sSQL, bdMySQL)

                    lNumJornadasAcum = 0

                    If rs.EOF = False Then

                        While rs.EOF = False And iJ < iRoundNumber

                            lNumJornadasAcum = lNumJornadasAcum + rs.Fields("NJornadas").Value

                            rs.MoveNext()

                        End While

                        iJornada = iMatchDay - lNumJornadasAcum

                    End If
                    rs.Close()
                    rs = Nothing

                Case Else

                    ' Generic branch for unrecognised round types. Phases with CodFase above 3 are
                    ' listed from highest code down, and the round number picks one of them.
                    GetCodigoFaseFromElvitraRoundTypeNumeric = 0

                    Try

                        rs = New ADODB.Recordset
                        sSQL = "SELECT CodFase, NJornadas FROM CompeticionesFases WHERE idCompe = " & Trim(idCompe) & " AND  CodFase > 3 ORDER BY CodFase DESC"
                        rs.Open(sSQL, bdMySQL)


                        ' iJ counts phases passed. The loop adds the matchdays of the first
                        ' round_number-1 phases and stops on the phase for this round.
                        iJ = 1
                        lNumJornadasAcum = 0

                        If rs.EOF = False Then

                            ' Example: phases with 6 and 4 matchdays, round number 2 and matchday
                            ' 8. The first phase adds 6 and the loop stops on the second, which
                            ' gives that phase's code and round 2.
                            While rs.EOF = False And iJ < iRoundNumber

                                lNumJornadasAcum = lNumJornadasAcum + rs.Fields("NJornadas").Value

                                rs.MoveNext()
                                iJ = iJ + 1

                            End While


                            ' If the round number points past the last phase listed, the result is
                            ' -1 for both phase and round.
                            If rs.EOF = False Then
                                GetCodigoFaseFromElvitraRoundTypeNumeric = rs.Fields("CodFase").Value
                                iJornada = iMatchDay - lNumJornadasAcum
                            Else
                                GetCodigoFaseFromElvitraRoundTypeNumeric = -1
                                iJornada = -1
                            End If

                        Else

                            ' A competition with no phases above 3 is treated as phase 0, with the
                            ' feed matchday used as the round.
                            GetCodigoFaseFromElvitraRoundTypeNumeric = 0
                            iJornada = iMatchDay

                        End If
                        rs.Close()
                        rs = Nothing

                    Catch Ex As Exception


                        ' Only this branch catches its errors; the outputs then keep whatever they
                        ' held before the failure.
                        WriteLog("GetCodigoFaseFromElvitraRoundTypeNumeric, Err: " & Ex.ToString)
                    End Try


            End Select

        End If

    End Function

    ''' <summary>
    ''' Returns the idCal of any Calendario row that stores the current feed match id, in any
    ''' competition, or -1 when there is none or on error.
    ''' </summary>
    Function CheckIfPartidoCasadoMySql() As Integer

        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = "SELECT idCal FROM Calendario WHERE idCalElvitra = " & Trim(strF1.game_id)

        rs = New ADODB.Recordset
        Try

            rs.Open(sSql, bdMySQL)

            If rs.EOF = False Then
                CheckIfPartidoCasadoMySql = rs.Fields("IdCal").Value
            Else
                CheckIfPartidoCasadoMySql = -1
            End If

            rs.Close()
            rs = Nothing
        Catch ex As Exception

            WriteLog(" CheckIfPartidoCasadoMySql,  error: " & ex.ToString)
            CheckIfPartidoCasadoMySql = -1

        End Try

    End Function

    ''' <summary>
    ''' Returns the next idCal for a competition: the current maximum plus 1, so a maximum of 57
    ''' gives 58. It returns 1 when the competition has no rows and -1 if the query fails.
    ''' </summary>
    Function GetIdCal(ByVal idCompe As Integer) As Integer

        Dim sSql As String
        Dim rs As ADODB.Recordset

        sSql = "SELECT MAX(idCal)  FROM Calendario WHERE idCompe = " & Trim(idCompe)
        rs = New ADODB.Recordset

        Try

            rs.Open(sSql, bdMySQL)

            If rs.EOF = False Then
                ' MAX over no rows returns one row holding NULL rather than no rows, so the NULL
                ' case is the one that produces 1.
                If Not IsDBNull(rs.Fields(0).Value) Then
                    GetIdCal = rs.Fields(0).Value + 1
                Else
                    GetIdCal = 1
                End If
            Else
                GetIdCal = 1
            End If

            rs.Close()
            rs = Nothing

        Catch ex As Exception
            ' A failed query returns -1. AdivinarIdPartidoGsMySql would store that value as idCal
            ' without checking it.
            GetIdCal = -1
        End Try

    End Function

    ''' <summary>
    ''' Reads one column of the Equipos row for a local team id and returns it trimmed as text. It
    ''' returns "" when the row is missing or the query fails, and errors are swallowed without
    ''' logging.
    ''' </summary>
    Function GetAttrEquipoGs(ByVal idEquipoGs As Integer, ByVal sAttr As String) As String

        Dim sSql As String
        Dim rs As ADODB.Recordset

        GetAttrEquipoGs = ""

        Try

            ' The column name is placed directly into the SQL and also used to read the field, so
            ' it must be a real Equipos column. This module passes nbEquipo and idEstadio.
            sSql = "SELECT " & sAttr & " FROM Equipos WHERE idEquipo = " & Trim(idEquipoGs)
            rs = New ADODB.Recordset
            rs.Open(sSql, bdMySQL)

            If rs.EOF = False Then
                GetAttrEquipoGs = Trim(rs.Fields(sAttr).Value)

            End If

            rs.Close()
            rs = Nothing

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Downloads the F9 feed for the match in strPartidoF9 and saves a local copy. For every player
    ''' with minutes played it accumulates season totals (only for idCompeUnico 21) and writes a
    ''' per-match row. It returns False when the download, save or parse fails.
    ''' </summary>
    Function CargarDatosPartidoF9Automaticamente_B(ByVal lidCompe As Integer, ByVal lidCompeUnico As Integer, ByVal idTemp As Integer, ByVal lidCompeElvitra As Integer, ByVal lidSeasonElvitra As Integer) As Boolean

        Dim iLoop As Short
        Dim idEquipoElvitra As Integer
        Dim idEquipoContrario As Integer
        Dim idJugadorElvitra As Integer

        Dim sSql As String
        Dim sPlayerPos As String
        Dim rs As ADODB.Recordset

        Dim lLV As Short

        Dim nodesTeamData As System.Xml.XmlNodeList
        Dim nodesPlayerLineUp As System.Xml.XmlNodeList

        Dim szCodComentarioDer As String

        Dim sURLF9 As String
        Dim szDirLocalF9 As String
        Dim szXmlLocalF9 As String
        Dim strFileName_B As String

        Dim xmlDoc As System.Xml.XmlDocument
        Dim szTeamSide As String
        Dim idPlayerRef As String
        Dim szStatus As String
        Dim szPosition As String
        Dim nodesStats As System.Xml.XmlNodeList
        Dim iLoopStat As Short
        Dim iLoopjugG As Short
        Dim szTypeStat As String
        Dim StrUser As String
        Dim idEquipoGs As Integer

        Dim szFechaAux1 As String

        Dim idJugadorGs As Integer

        ' Audit tag from sFechaHoy, the current local hhmm and Maquina, cut to 50 characters by
        ' Mid, presumably to fit the usrModif column.
        StrUser = Mid(sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Trim(Maquina), 1, 50)

        szFechaAux1 = ""
        CargarDatosPartidoF9Automaticamente_B = True

        ' The name assembled here is replaced by the template-based version a few lines below;
        ' both produce the same pattern.
        strFileName_B = "srml-" & Trim(lidCompeElvitra) & "-" & Trim(lidSeasonElvitra) & "-f" & Trim(strPartidoF9.idCalElvitra) & "-matchresults.xml"

        ' Same token replacement as the F1 URL: GGG is the feed match id and TT the feed type f9.
        sURLF9 = ElvitraURLPartido
        sURLF9 = Replace(sURLF9, "GGG", Trim(strPartidoF9.idCalElvitra))
        sURLF9 = Replace(sURLF9, "TT", "f9")
        sURLF9 = Replace(sURLF9, "OMO_USER", OMO_USER)
        sURLF9 = Replace(sURLF9, "OMO_PASSWORD", OMO_PASSWORD)

        strFileName_B = "srml-CCC-SSSS-fGGG-matchresults.xml"
        strFileName_B = Replace(strFileName_B, "-CCC", "-" & Trim(lidCompeElvitra))
        strFileName_B = Replace(strFileName_B, "-SSSS", "-" & Trim(lidSeasonElvitra))
        strFileName_B = Replace(strFileName_B, "GGG", Trim(strPartidoF9.idCalElvitra))


        ' bajamos archivo F9 de Elvitra
        Try
            ' On a download failure a modal message box is shown and the function returns False.
            ' The caller ignores the return value, so the import goes on with the next match.
            xmlDoc = New System.Xml.XmlDocument
            xmlDoc.Load(sURLF9)

        Catch Ex As Exception
            ' UrlSinClave is applied to the URL before it is shown, unlike the F1 log, which only
            ' prints the file name.
            MsgBox("CargarDatosPartidoF9Automaticamente: No se ha podido cargar el archivo: " & UrlSinClave(sURLF9) & ". Err:" & Ex.ToString, MsgBoxStyle.Critical, "Atención")
            Return False

        End Try

        szXmlLocalF9 = ""

        Try

            ' debemos guardar el archivo F9 descargado en local
            szDirLocalF9 = "Drasara\elvitra\Xml\" & String.Format("{0:00000}", lidCompeElvitra) & "\F9\"
            ' The copy is kept under DiscoBase, in a folder named after the five-digit zero-padded
            ' competition id with an F9 subfolder. CrearDirectoriosNecesarios is called before
            ' Save so the path exists.
            CrearDirectoriosNecesarios(DiscoBase, szDirLocalF9)
            szDirLocalF9 = DiscoBase & "\" & szDirLocalF9
            szXmlLocalF9 = szDirLocalF9 & strFileName_B

            ' The document is saved and then reloaded from disk, so the statistics are read from
            ' the stored copy. A save failure lands in the Catch below.
            xmlDoc.Save(szXmlLocalF9)

            nodesTeamData = Nothing

            xmlDoc = New System.Xml.XmlDocument
            xmlDoc.Load(szXmlLocalF9)

            nodesTeamData = xmlDoc.SelectNodes("SoccerFeed/SoccerDocument/MatchData/TeamData")

            ' A feed with no TeamData nodes counts as a bad file; it is reported by message box
            ' and the function still returns True.
            If nodesTeamData.Count <> 0 Then

                For iLoop = 0 To nodesTeamData.Count - 1

                    szCodComentarioDer = Trim(nodesTeamData(iLoop).SelectSingleNode("@TeamRef").Value)
                    szTeamSide = Trim(nodesTeamData(iLoop).SelectSingleNode("@Side").Value)

                    ' Any side other than "Home" is treated as away. lLV 1 or 2 records home or
                    ' away, and the team and opponent ids come from the calendar row rather than
                    ' from the feed.
                    If szTeamSide = "Home" Then
                        lLV = 1
                        idEquipoGs = strPartidoF9.idLoc
                        idEquipoContrario = strPartidoF9.idVis
                        idEquipoElvitra = strF1.home_team_id
                    Else
                        lLV = 2
                        idEquipoGs = strPartidoF9.idVis
                        idEquipoContrario = strPartidoF9.idLoc
                        idEquipoElvitra = strF1.away_team_id
                    End If


                    nodesPlayerLineUp = nodesTeamData(iLoop).SelectNodes("PlayerLineUp/MatchPlayer")

                    For iLoopjugG = 0 To nodesPlayerLineUp.Count - 1

                        idPlayerRef = Trim(nodesPlayerLineUp(iLoopjugG).SelectSingleNode("@PlayerRef").Value)
                        ' PlayerRef loses its first character before the implicit conversion to
                        ' the numeric feed player id.
                        idJugadorElvitra = Mid(idPlayerRef, 2)
                        szStatus = Trim(nodesPlayerLineUp(iLoopjugG).SelectSingleNode("@Status").Value)
                        szPosition = Trim(nodesPlayerLineUp(iLoopjugG).SelectSingleNode("@Position").Value)

                        nodesStats = nodesPlayerLineUp(iLoopjugG).SelectNodes("Stat")


                        ' Statistics are cleared for each player, so stats the feed leaves out
                        ' stay at their reset values.
                        ResetStrEstadisticasJG()

                        For iLoopStat = 0 To nodesStats.Count - 1

                            ' Stat types are matched case-sensitively; unknown types are ignored.
                            szTypeStat = Trim(nodesStats(iLoopStat).SelectSingleNode("@Type").Value)

                            Select Case szTypeStat

                                Case "yellow_card"
                                    strEst.NTA = Trim(nodesStats(iLoopStat).InnerText)

                                Case "goals_conceded"
                                    ' goals_conceded is kept only for goalkeepers, so outfield
                                    ' players store their reset value.
                                    If szPosition = "Goalkeeper" Then
                                        strEst.NGC = Trim(nodesStats(iLoopStat).InnerText)
                                    End If

                                Case "saves"
                                    strEst.NPA = Trim(nodesStats(iLoopStat).InnerText)

                                Case "goals"
                                    strEst.NGF = Trim(nodesStats(iLoopStat).InnerText)

                                Case "red_card"
                                    strEst.NTR = Trim(nodesStats(iLoopStat).InnerText)

                                Case "goal_assist"
                                    strEst.NAG = Trim(nodesStats(iLoopStat).InnerText)

                                ' Minutes count as starter minutes (NMT) when Status is "Start",
                                ' and as substitute minutes (NMS) for any other status.
                                Case "mins_played"
                                    strEst.NMJ = Trim(nodesStats(iLoopStat).InnerText)
                                    If szStatus = "Start" Then
                                        strEst.NMT = strEst.NMJ
                                    Else
                                        strEst.NMS = strEst.NMJ
                                    End If

                            End Select

                        Next iLoopStat

                        idJugadorGs = 0
                        ' idJugadorGs is zeroed and handed to GetNByIDsJugador together with the
                        ' feed player id and lNidSelGSM.
                        sPlayerPos = GetNByIDsJugador(idJugadorGs, idJugadorElvitra, lNidSelGSM)

                        ' Grabamos el partido

                        If strEst.NMJ <> 0 Then

                            ' Only players whose NMJ is not 0 get here, and a player already
                            ' stored for this competition, season and match is skipped. Running
                            ' the import again therefore does not double the season totals.
                            If CheckIfExistePartidoJugador(lidCompeUnico, idTemp, strPartidoF9.idCal, idJugadorGs) = False Then

                                ' Season totals per player, competition, year and team are kept
                                ' only for idCompeUnico 21; the per-match rows below are written
                                ' for every competition.
                                If lidCompeUnico = 21 Then

                                    ' Grabamos stats temporada (jugador, compe, temporada, equipo)

                                    sSql = "SELECT * FROM Palmares_Jugadores WHERE idTipoProtagonista = 6"
                                    sSql = sSql & " AND idCompeUnico = " & Trim(lidCompeUnico)
                                    sSql = sSql & " AND Year = " & Trim(idTemp)
                                    sSql = sSql & " AND idEquipo =" & Trim(idEquipoGs)
                                    sSql = sSql & " AND idProtagonista =" & Trim(idJugadorGs)
                                    rs = New ADODB.Recordset
                                    rs.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                                    If rs.EOF = False Then

                                        ' An existing season row is increased by one match played
                                        ' and by this match's counts.
                                        rs.Fields("NPJ").Value = rs.Fields("NPJ").Value + 1
                                        rs.Fields("NGF").Value = rs.Fields("NGF").Value + strEst.NGF
                                        rs.Fields("NGC").Value = rs.Fields("NGC").Value + strEst.NGC
                                        rs.Fields("NTA").Value = rs.Fields("NTA").Value + strEst.NTA
                                        rs.Fields("NTR").Value = rs.Fields("NTR").Value + strEst.NTR
                                        rs.Fields("NMJ").Value = rs.Fields("NMJ").Value + strEst.NMJ
                                        rs.Fields("NMT").Value = rs.Fields("NMT").Value + strEst.NMT
                                        ' Substitute minutes are derived as total minutes minus
                                        ' starter minutes, e.g. 90 and 90 for a starter add 0, and
                                        ' 25 and 0 for a substitute add 25.
                                        rs.Fields("NMS").Value = rs.Fields("NMS").Value + strEst.NMJ - strEst.NMT
                                        ' NAG holds saves for goalkeepers and assists for everyone
                                        ' else, both here and in the new-row branch.
                                        If szPosition = "Goalkeeper" Then
                                            rs.Fields("NAG").Value = rs.Fields("NAG").Value + strEst.NPA
                                        Else
                                            rs.Fields("NAG").Value = rs.Fields("NAG").Value + strEst.NAG
                                        End If
                                    Else

                                        ' No estaba el jugador en la tabla de Palmares_Jugadores, lo creamos
                                        rs.AddNew()
                                        ' A new season row starts from this match alone, with NPJ
                                        ' 1 and the feed team and competition ids stored beside
                                        ' the local ones.
                                        rs.Fields("idTipoProtagonista").Value = 6
                                        rs.Fields("idProtagonista").Value = idJugadorGs
                                        rs.Fields("idCompeUnico").Value = lidCompeUnico
                                        rs.Fields("idEquipo").Value = idEquipoGs
                                        rs.Fields("Year").Value = idTemp
                                        rs.Fields("idCompeElvitra").Value = lidCompeElvitra
                                        rs.Fields("idEquipoElvitra").Value = idEquipoElvitra

                                        rs.Fields("NPJ").Value = 1
                                        rs.Fields("NGF").Value = strEst.NGF
                                        rs.Fields("NGC").Value = strEst.NGC
                                        rs.Fields("NTA").Value = strEst.NTA
                                        rs.Fields("NTR").Value = strEst.NTR
                                        rs.Fields("NMJ").Value = strEst.NMJ
                                        rs.Fields("NMT").Value = strEst.NMT
                                        rs.Fields("NMS").Value = strEst.NMJ - strEst.NMT
                                        If szPosition = "Goalkeeper" Then
                                            rs.Fields("NAG").Value = strEst.NPA
                                        Else
                                            rs.Fields("NAG").Value = strEst.NAG
                                        End If

                                    End If

                                    ' The same Update saves either the changed row or the new one.
                                    rs.Fields("usrModif").Value = StrUser
                                    rs.Update()
                                    rs.Close()
                                    rs = Nothing


                                End If

                                ' Grabamos stats partido (jugador, partido, equipo)

                                sSql = "SELECT * FROM Palmares_Jugadores_Partidos WHERE idTipoProtagonista = 6"
                                ' The per-match row is keyed by competition, season, calendar
                                ' match and player; it is created only when none exists and
                                ' otherwise overwritten.
                                sSql = sSql & " AND idCompeUnico = " & Trim(lidCompeUnico)
                                sSql = sSql & " AND idTemporada = " & Trim(idTemp)
                                sSql = sSql & " AND idPartido = " & Trim(strPartidoF9.idCal)
                                sSql = sSql & " AND idProtagonista =" & Trim(idJugadorGs)
                                rs = New ADODB.Recordset
                                rs.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                                If rs.EOF = True Then
                                    rs.AddNew()
                                    rs.Fields("idTipoProtagonista").Value = 6
                                    rs.Fields("idProtagonista").Value = idJugadorGs
                                    rs.Fields("idCompeUnico").Value = lidCompeUnico
                                    rs.Fields("idTemporada").Value = idTemp
                                    rs.Fields("idPartido").Value = strPartidoF9.idCal
                                    rs.Fields("idEquipo").Value = idEquipoGs
                                End If

                                ' These fields are rewritten on both new and existing rows, so a
                                ' rerun refreshes opponent, side, date and match type.
                                rs.Fields("idPartido").Value = strPartidoF9.idCal
                                rs.Fields("idEquipoContrario").Value = idEquipoContrario
                                rs.Fields("idLV").Value = lLV
                                rs.Fields("Fecha").Value = strPartidoF9.Fecha
                                rs.Fields("idTipoPartido").Value = 2

                                ' El ELVITRA Loc/Vis no parece ser fiable!!

                                If szTeamSide = "Home" Then
                                    ' NGF and NGC here are the team's goals for and against from
                                    ' the calendar row, oriented by side; they are not the
                                    ' player's own goals.
                                    rs.Fields("NGF").Value = strPartidoF9.ResLoc
                                    rs.Fields("NGC").Value = strPartidoF9.ResVis
                                    rs.Fields("NGPF").Value = strPartidoF9.PenLoc
                                    rs.Fields("NGPC").Value = strPartidoF9.PenVis
                                Else
                                    rs.Fields("NGF").Value = strPartidoF9.ResVis
                                    rs.Fields("NGC").Value = strPartidoF9.ResLoc
                                    rs.Fields("NGPF").Value = strPartidoF9.PenVis
                                    rs.Fields("NGPC").Value = strPartidoF9.PenLoc
                                End If

                                rs.Fields("usrModif").Value = StrUser
                                rs.Update()
                                rs.Close()
                                rs = Nothing

                            End If

                        End If

                    Next iLoopjugG

                Next iLoop

            Else

                ' The message shows the local file path, which is empty if the failure happened
                ' before the path was built.
                MsgBox("ERROR. El archivo F9 descargado de este partido no existe o no es correcto: " & szXmlLocalF9, MsgBoxStyle.Critical, "Atención")

            End If

        Catch Ex As Exception
            ' Any failure while saving, reloading or writing statistics stops the remaining
            ' players and shows a message. Rows already updated stay written, and the function
            ' returns False.
            MsgBox("CargarDatosPartidoF9: No se ha podido salvar el archivo: " & szXmlLocalF9 & ". Err:" & Ex.ToString, MsgBoxStyle.Critical, "Atención")
            CargarDatosPartidoF9Automaticamente_B = False
        End Try

    End Function


End Module

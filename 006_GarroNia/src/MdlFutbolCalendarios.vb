' Imports football match results from an XML feed file into the MySQL Calendario table through
' ADODB, handling one MatchData element at a time. ImportarResultadosCalendarioFutbol loads the
' file and asks CheckIFCompeticionActualizable whether the competition can be updated. For each
' match it then fills the shared strF1 record and passes it to ActualizarDatosPartidoEnCalendario,
' which maps feed team ids to local ids, works out phase and matchday, converts the kickoff time,
' finds the local match row and writes the score, state and qualifier flag Clf. Nearly every
' helper reads and writes strF1 and the module-level connection flag bConexionMySql; a helper that
' hits a database error clears the flag, and later helpers return early. Problems are reported
' through WriteLogFutbol and Enviarcorreo rather than exceptions, and further helpers queue result
' messages, run the quiniela generation in OE_DLL_XML_MYSQL and handle the strF26 record the same
' way.
Imports ADODB
Module MdlFutbolCalendarios
    Private OE_DllGenerador As OE_DLL_XML_MYSQL.Generar
    ''' <summary>
    ''' Actualizar_Quiniela_MySQL creates a new instance on each call and sets it back to Nothing at
    ''' the end of its normal path.
    ''' </summary>
    Public dll_Xml_MySQL As OE_DLL_XML_MYSQL.Generar

    ''' <summary>
    ''' XML state shared at module level by ImportarResultadosCalendarioFutbol: the whole feed
    ''' document, the current list of SoccerDocument or MatchData nodes, the child elements of one
    ''' match and their sub-items. Each list is reassigned before it is read and set to Nothing
    ''' afterwards.
    ''' </summary>
    Private XmlFileEv As System.Xml.XmlDocument
    Private XmlEvents As System.Xml.XmlNodeList
    Private xmlPar As System.Xml.XmlNodeList
    Private xmlItem As System.Xml.XmlNodeList
    ''' <summary>
    ''' szElvitraF1 is the path handed to XmlDocument.Load. The result is 0 when the file is
    ''' processed (the default of the Short result), 100 when the competition is not set up for feed
    ''' results and 1000 when the file cannot be loaded or lacks the expected structure. With
    ''' TipoAct 10, only matches whose kickoff is later than this moment yesterday (UTC) and whose
    ''' state is not 0 are written. Any other TipoAct value writes every match.
    ''' </summary>
    Public Function ImportarResultadosCalendarioFutbol(ByVal TipoAct As Integer, ByVal szElvitraF1 As String) As Short
        Try
            XmlFileEv = New System.Xml.XmlDocument
            XmlFileEv.Load(szElvitraF1)
        Catch ex As Exception
            ' A load failure is logged and mailed, and the function returns before any database
            ' work.
            WriteLogFutbol("Error, ImportarResultadosCalendarioFutbol, Err: " & ex.ToString)
            Enviarcorreo(szElvitraF1, "Importer de Resultados , Error importando calendario", "Error importando el archivo: " & szElvitraF1 & ". ERR: " & ex.ToString, TIPO_MAIL_2)
            Return 1000
        End Try

        Try
            Dim b As Boolean
            Dim i As Short
            Dim j As Short
            Dim totitem As Short

            ' Competition, season and name come from the first SoccerDocument only. If there is
            ' none, Item(0) is Nothing, the attribute access throws, and the outer handler returns
            ' 1000 without sending a mail.
            XmlEvents = XmlFileEv.SelectNodes("SoccerFeed/SoccerDocument")
            totitem = XmlEvents.Count
            ' These three values are what CheckIFCompeticionActualizable searches the
            ' Competiciones table with.
            strF1.idCompeElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_id").Value)
            strF1.idSeasonElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@season_id").Value)
            strF1.Competition = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_name").Value)

            Try
                ' A missing attribute makes SelectSingleNode return Nothing, and a non-numeric one
                ' makes CInt throw; in both cases TipoFixture falls back to 4.
                strF1.TipoFixture = CInt(Trim(XmlEvents.Item(0).SelectSingleNode("@game_system_id ").Value))
            Catch ex As Exception
                strF1.TipoFixture = 4
            End Try
            XmlEvents = Nothing

            ' Besides deciding whether to continue, this call fills strF1.idCompe, Temporada and
            ' Competicion, which every later query for the matches relies on.
            If CheckIFCompeticionActualizable(bdMySqlM, bConexionMySql) = True Then
                Dim iRadio As Short
                Dim sTemp As String

                '------------------------------------------------------------------
                ' F1 y F2 PARTIDOS CLASIFICACIONES...
                '------------------------------------------------------------------

                Try
                    ' Each MatchData under any SoccerDocument is one match. The loop works on the
                    ' module-level connection bdMySqlM and flag bConexionMySql.
                    XmlEvents = XmlFileEv.SelectNodes("SoccerFeed/SoccerDocument/MatchData")

                    ' TextoCorreo collects one line per match whose local calendar row cannot be
                    ' found. ActualizarDatosPartidoEnCalendario appends those lines, and the text
                    ' is mailed once after the loop.
                    TextoCorreo = ""

                    For iRadio = 0 To XmlEvents.Count - 1
                        ' strF1 is shared by all matches, so it is cleared first. Otherwise a
                        ' field the feed leaves out for this match would keep the previous match's
                        ' value.
                        ResetDatosPartido()
                        ' uID carries a letter prefix: "g12345" becomes 12345 once every "g" is
                        ' removed. A value that is still not numeric throws, which aborts the rest
                        ' of the loop through the handler below.
                        sTemp = Trim(XmlEvents.Item(iRadio).SelectSingleNode("@uID").Value)
                        sTemp = Replace(sTemp, "g", "")
                        strF1.game_id = CInt(sTemp)
                        Try
                            ' A missing or non-numeric detail_id becomes 1.
                            strF1.detail_id = CInt(Trim(XmlEvents.Item(iRadio).SelectSingleNode("@detail_id").Value))
                        Catch ex As Exception
                            strF1.detail_id = 1
                        End Try

                        ' Only the first MatchInfo is read. MatchDay, RoundType and RoundNumber
                        ' are optional and default to 0, "" and 0. Period, Date and TZ are
                        ' required: a missing one throws and ends the import of the remaining
                        ' matches with result 1000.
                        xmlPar = XmlEvents.Item(iRadio).SelectNodes("MatchInfo")
                        Try
                            strF1.matchday = CShort(Trim(xmlPar.Item(0).SelectSingleNode("@MatchDay").Value))
                        Catch ex As Exception
                            strF1.matchday = 0
                        End Try
                        strF1.round_number = 0
                        strF1.round_type = ""
                        Try
                            strF1.round_type = Trim(xmlPar.Item(0).SelectSingleNode("@RoundType").Value)
                        Catch ex As Exception
                            strF1.round_type = ""
                        End Try
                        Try
                            strF1.round_number = CShort(Trim(xmlPar.Item(0).SelectSingleNode("@RoundNumber").Value))
                        Catch ex As Exception
                            strF1.round_number = 0
                        End Try
                        sTemp = Trim(xmlPar.Item(0).SelectSingleNode("@Period").Value)
                        ' Feed periods are mapped to local state codes case-insensitively. Any
                        ' period not listed is stored as 0, the same as prematch.
                        Select Case LCase(sTemp)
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


                        ' Date and TZ are each taken from the first child element of that name.
                        ' sdate keeps the date text as given, and CalcularFechaHora splits it
                        ' later.
                        xmlItem = xmlPar.Item(0).SelectNodes("Date")
                        strF1.sdate = Trim(xmlItem.Item(0).InnerText)
                        xmlItem = Nothing
                        xmlItem = xmlPar.Item(0).SelectNodes("TZ")
                        strF1.tz = Trim(xmlItem.Item(0).InnerText)
                        xmlItem = Nothing
                        xmlPar = Nothing

                        b = True
                        ' With TipoAct 10 a match is kept only if its Date text sorts after the
                        ' cutoff string and its state is not 0. The comparison is between strings,
                        ' so it follows time order only while Date uses the same zero-padded
                        ' year-month-day hour:minute:second layout built below.
                        If (TipoAct = 10) Then
                            ' vemos si es mayor que el dia anterior
                            Dim DiaMenos1 As Date
                            Dim sCadFecha As String

                            ' The cutoff is the current UTC time minus one day, formatted as
                            ' yyyy-MM-dd HH:mm:ss.
                            DiaMenos1 = DateAdd(DateInterval.Day, -1, My.Computer.Clock.GmtTime)
                            sCadFecha = String.Format("{0:0000}", DiaMenos1.Year) & "-" & String.Format("{0:00}", DiaMenos1.Month) & "-" & String.Format("{0:00}", DiaMenos1.Day)
                            sCadFecha = sCadFecha & " " & String.Format("{0:00}", DiaMenos1.Hour) & ":" & String.Format("{0:00}", DiaMenos1.Minute) & ":" & String.Format("{0:00}", DiaMenos1.Second)
                            If (strF1.sdate > sCadFecha) And strF1.estado <> 0 Then
                                b = True
                            Else
                                b = False
                            End If
                        End If

                        If (b = True) Then
                            ' Each TeamData carries a Side of Home or Away; any other side is
                            ' ignored. TeamRef has a one-letter prefix that Mid(…, 2) drops, so
                            ' "t43" gives 43.
                            xmlPar = XmlEvents.Item(iRadio).SelectNodes("TeamData")
                            For i = 0 To xmlPar.Count - 1
                                sTemp = Trim(xmlPar.Item(i).SelectSingleNode("@Side").Value)
                                If (sTemp = "Home") Then
                                    strF1.home_team_id = CInt(Mid(Trim(xmlPar.Item(i).SelectSingleNode("@TeamRef").Value), 2))
                                    Try
                                        ' A missing or non-numeric Score is stored as 0, so a
                                        ' match without scores reads 0-0.
                                        strF1.home_score = CShort(Trim(xmlPar.Item(i).SelectSingleNode("@Score").Value))
                                    Catch ex As Exception
                                        strF1.home_score = 0
                                    End Try
                                    Try
                                        ' When PenaltyScore is absent, the shoot-out score is
                                        ' rebuilt by counting this team's Goal elements whose
                                        ' Period is ShootOut; three such goals give 3.
                                        strF1.home_penalty_score = CShort(Trim(xmlPar.Item(i).SelectSingleNode("@PenaltyScore").Value))
                                    Catch ex As Exception
                                        xmlItem = xmlPar.Item(i).SelectNodes("Goal")
                                        strF1.home_penalty_score = 0
                                        For j = 0 To xmlItem.Count - 1
                                            If (Trim(xmlItem.Item(j).SelectSingleNode("@Period").Value) = "ShootOut") Then
                                                strF1.home_penalty_score = strF1.home_penalty_score + 1
                                            End If
                                        Next j
                                        xmlItem = Nothing
                                    End Try
                                ElseIf (sTemp = "Away") Then
                                    ' The away side follows the same rules as the home side: the
                                    ' TeamRef prefix is dropped, Score defaults to 0, and
                                    ' shoot-out goals are counted when PenaltyScore is missing.
                                    strF1.away_team_id = CInt(Mid(Trim(xmlPar.Item(i).SelectSingleNode("@TeamRef").Value), 2))
                                    Try
                                        strF1.away_score = CShort(Trim(xmlPar.Item(i).SelectSingleNode("@Score").Value))
                                    Catch ex As Exception
                                        strF1.away_score = 0
                                    End Try
                                    Try
                                        strF1.away_penalty_score = CShort(Trim(xmlPar.Item(i).SelectSingleNode("@PenaltyScore").Value))
                                    Catch ex As Exception
                                        xmlItem = xmlPar.Item(i).SelectNodes("Goal")
                                        strF1.away_penalty_score = 0
                                        For j = 0 To xmlItem.Count - 1
                                            If (Trim(xmlItem.Item(j).SelectSingleNode("@Period").Value) = "ShootOut") Then
                                                strF1.away_penalty_score = strF1.away_penalty_score + 1
                                            End If
                                        Next j
                                        xmlItem = Nothing
                                    End Try
                                End If
                            Next i
                            xmlPar = Nothing

                            ' The Venue stat is matched case-insensitively, and if several are
                            ' present the last one wins. A venue of "TBC" later suppresses the
                            ' unmatched-team mail in ActualizarDatosPartidoEnCalendario.
                            xmlPar = XmlEvents.Item(iRadio).SelectNodes("Stat")
                            For i = 0 To xmlPar.Count - 1
                                If (UCase(Trim(xmlPar.Item(i).SelectSingleNode("@Type").Value)) = "VENUE") Then
                                    strF1.Venue = Trim(xmlPar.Item(i).InnerText)

                                End If
                            Next i
                            xmlPar = Nothing
                            ' A database failure inside this call clears bConexionMySql, and the
                            ' loop stops. The remaining matches are left untouched, and the
                            ' function still returns 0.
                            ActualizarDatosPartidoEnCalendario(bdMySqlM, bConexionMySql)
                            If bConexionMySql = False Then
                                Exit For
                            End If
                        End If
                    Next iRadio
                    ' The mail is sent only when at least one match could not be located. Its
                    ' subject uses strF1.Competicion, the local name set by
                    ' CheckIFCompeticionActualizable.
                    If TextoCorreo <> "" Then
                        TextoCorreo = "Partidos sin casar y de los que no se han podido actualizar los datos:" & vbNewLine & vbNewLine & TextoCorreo
                        Enviarcorreo("", "Importer de Resultados , ERROR Importando resultados, competicion " & strF1.Competicion, TextoCorreo, TIPO_MAIL_2)
                    End If
                Catch ex As Exception
                    ' Any exception inside the match loop lands here. The remaining matches are
                    ' skipped, the game_id being parsed is included in the mail, and the result is
                    ' 1000.
                    WriteLogFutbol("ImportarResultadosCalendarioFutbol: El archivo xml: " & Trim(szElvitraF1) & " No tiene la estructura esperada. ERR: " & ex.ToString)
                    Enviarcorreo(szElvitraF1, "Tenis Importer: Error Generando calendario", "ImportarResultadosCalendarioFutbol. Archivo " & szElvitraF1 & "  No tiene la estructura esperada. game_id = " & Trim(strF1.game_id) & "· ERR: " & ex.ToString, TIPO_MAIL_1)
                    ImportarResultadosCalendarioFutbol = 1000
                End Try
            Else
                ' 100 covers these cases: the competition is not found or not open, does not take
                ' feed results, has no calendar yet, or its lookup failed. The log written by
                ' CheckIFCompeticionActualizable gives the reason.
                ImportarResultadosCalendarioFutbol = 100
            End If
        Catch ex As Exception
            WriteLogFutbol("ImportarResultadosCalendarioFutbol: El archivo xml: " & Trim(szElvitraF1) & " No tiene la estructura esperada. ERR: " & ex.ToString)
            ImportarResultadosCalendarioFutbol = 1000
        End Try

        ' The document is released on every path except the early return after a failed Load.
        XmlFileEv = Nothing
    End Function

    ''' <summary>
    ''' Looks up the local competition for the feed competition and season ids held in strF1. It
    ''' returns True only when the competition is open (idEstado 0), has opcResultados 4 and already
    ''' has at least one Calendario row. On True it copies idCompe, Temporada and the local name
    ''' into strF1. On a database error it also clears bConexionMySqlTmp, so later helpers return
    ''' early.
    ''' </summary>
    Public Function CheckIFCompeticionActualizable(ByVal bdMySqlTmp As ADODB.Connection, ByRef bConexionMySqlTmp As Boolean) As Boolean
        Dim Rs As ADODB.Recordset
        Dim sCad As String

        ' The two ? markers are filled, in order, by the parameters appended below.
        sCad = "SELECT opcResultados, nbCompe, idCompe, Temporada FROM Competiciones "
        sCad = sCad & " WHERE idCompeElvitra = ?"
        sCad = sCad & " AND idSeasonElvitra = ?"
        sCad = sCad & " AND idEstado = 0"
        Rs = New ADODB.Recordset

        Try
            Dim sIdCompeElvitra As String = Trim(strF1.idCompeElvitra)
            Dim sIdSeasonElvitra As String = Trim(strF1.idSeasonElvitra)
            Dim Cmd As New ADODB.Command
            Cmd.ActiveConnection = bdMySqlTmp
            Cmd.CommandText = sCad
            ' The declared parameter size is kept at 1 or more, so an empty id does not produce a
            ' zero-length varchar parameter.
            Cmd.Parameters.Append(Cmd.CreateParameter("idCompeElvitra", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sIdCompeElvitra)), sIdCompeElvitra))
            Cmd.Parameters.Append(Cmd.CreateParameter("idSeasonElvitra", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sIdSeasonElvitra)), sIdSeasonElvitra))
            Rs.Open(Cmd)
            ' If the two ids match several rows, only the first one is read.
            If Not Rs.EOF Then
                If (Rs.Fields("opcResultados").Value = 4) Then

                    '----------------------------------------------------------------------------------------------------
                    ' vemos si la competición está ya en nuestro calendario...
                    '----------------------------------------------------------------------------------------------------
                    If ExisteCalendarioCompeticion(Rs.Fields("idCompe").Value) = True Then
                        ' These fields are written only on the True path. When the competition has
                        ' no calendar rows, the function returns its default False and leaves
                        ' strF1 as it was.
                        strF1.idCompe = Rs.Fields("idCompe").Value
                        strF1.Temporada = Rs.Fields("Temporada").Value
                        strF1.Competicion = Trim(Rs.Fields("nbCompe").Value)

                        CheckIFCompeticionActualizable = True
                    End If
                Else
                    WriteLogFutbol("CheckIFCompeticionActualizable: La competición: " & Trim(strF1.Competition) & "(" & Trim(strF1.idCompeElvitra) & ") no tiene Tipo de actualización de Resultados adecuado para ser cargada desde los ficheros de Elvitra.")
                    ' -1 and an empty name mark the competition as unresolved in strF1.
                    strF1.idCompe = -1
                    strF1.Temporada = -1
                    strF1.Competicion = ""
                    CheckIFCompeticionActualizable = False
                End If

            Else
                strF1.idCompe = -1
                strF1.Temporada = -1
                strF1.Competicion = ""
                WriteLogFutbol("CheckIFCompeticionActualizable: La competición: " & Trim(strF1.Competition) & "(id= " & Trim(strF1.idCompeElvitra) & ", season = " & Trim(strF1.idSeasonElvitra) & ") no existe en la base de PrivaBex o bien esta finalizada.")
                CheckIFCompeticionActualizable = False
            End If
            Rs.Close()
        Catch ex As Exception
            ' Errors from ExisteCalendarioCompeticion, which has no handler of its own, also land
            ' here. Only this branch clears the connection flag; a missing or unsuitable
            ' competition leaves it set.
            strF1.idCompe = -1
            strF1.Temporada = -1
            strF1.Competicion = ""
            WriteLogFutbol("CheckIFCompeticionActualizable: Error, sentencia SQl = " & sCad & ". Err:" & ex.ToString)
            Enviarcorreo("", "ERROR, Importer tenis/Basket/F1/F3/F4/F13, Importando resultados (F1)", "CheckIFCompeticionActualizable: Error, sentencia SQl = " & sCad & ". Err:" & ex.ToString, TIPO_MAIL_2)
            bConexionMySqlTmp = False
            CheckIFCompeticionActualizable = False
        End Try
        Rs = Nothing
    End Function

    ''' <summary>
    ''' Resets strF1 to its per-match defaults before a new MatchData is parsed. Scores become 0,
    ''' feed and local team ids become -1 (so the idLoc &gt; 0 and idVis &gt; 0 checks fail until
    ''' teams are matched) and all date strings become empty. Competition-level fields, idPartidoGs
    ''' and Clf are not touched; ActualizarDatosPartidoEnCalendario reassigns idPartidoGs and Clf
    ''' before they are written.
    ''' </summary>
    Public Sub ResetDatosPartido()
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
        strF1.Venue = ""
    End Sub

    ''' <summary>
    ''' Drives the write of one parsed match, and the order matters. The team names from GetCodEqGs
    ''' and the phase and matchday from GetDatosFaseJornada appear in CalcularFechaHora's error
    ''' mail, and AdivinarIdPartidoGsMySql needs CodFase, Jornada, idLoc and idVis for its row
    ''' lookup. Clf is computed before ActualizarDatosPartidoEnMySql stores it. The calls use the
    ''' module-level bdMySqlM and bConexionMySql rather than the parameters, and any exception is
    ''' swallowed.
    ''' </summary>
    Public Sub ActualizarDatosPartidoEnCalendario(ByVal bdMySqlTmp As ADODB.Connection, ByRef bConexionMySqlTmp As Boolean)
        Try
            '----------------------------------------------------------------------
            ' CASAMOS LOS EQUIPOS
            '----------------------------------------------------------------------
            strF1.idLoc = GetCodEqGs(bdMySqlM, strF1.home_team_id, strF1.Loc, bConexionMySql)
            ' Both lookups run even if the first one failed; GetCodEqGs returns at once when the
            ' flag is already down.
            strF1.idVis = GetCodEqGs(bdMySqlM, strF1.away_team_id, strF1.Vis, bConexionMySql)
            If bConexionMySql = False Then
                Exit Sub
            End If

            GetDatosFaseJornada(bdMySqlM, bConexionMySql)
            '----------------------------------------------------------------------
            ' CALCULAMOS LA FECHA EN FORMATO MYSQL...
            '----------------------------------------------------------------------
            CalcularFechaHora()

            '----------------------------------------------------------------------
            ' BUSCAMOS EL ID DE PARTIDO...
            '----------------------------------------------------------------------
            If (strF1.idLoc > 0 And strF1.idVis > 0) Then

                ' A positive id means a calendar row was found, or was just bound to this game_id.
                ' Otherwise the match gets a line in the summary mail.
                strF1.idPartidoGs = AdivinarIdPartidoGsMySql(bdMySqlM, bConexionMySql)
                If strF1.idPartidoGs > 0 Then
                    strF1.Clf = ActualizarClfSiNecesarioMySql(bdMySqlM, bConexionMySql)
                    ActualizarDatosPartidoEnMySql(bdMySqlM, bConexionMySql)
                Else
                    TextoCorreo = TextoCorreo & " Elvitra game_id = " & Trim(strF1.game_id) & ", Round_Type: " & Trim(strF1.round_type) & ", Matchday: " & Trim(strF1.matchday) & ", Round_Number: " & Trim(strF1.round_number) & vbNewLine
                End If
            Else
                ' With an unmatched team, the match is reported only when no calendar row is bound
                ' to this game_id yet, the connection is still up and the venue is not TBC.
                ' Fixtures still waiting for a venue therefore stay silent.
                If (CheckIfPartidoCasadoMySqlF(bdMySqlM, bConexionMySql) <= 0 And bConexionMySql = True) Then
                    If (strF1.Venue <> "TBC") Then
                        WriteLogFutbol("ActualizarDatosPartidoEnCalendario: :ERROR, Importer tenis/Basket/F1/F3/F4/F13, Importando resultados. Hay algún equipo no casado con los id's de Elvitra en el partido : " & strF1.Competicion & " IdElvitraEqL=" & Trim(strF1.home_team_id) & ", idElvitraEqV= " & Trim(strF1.away_team_id))
                        Enviarcorreo("", "ERROR, Importer tenis/Basket/F1/F3/F4/F13, Importando resultados", "ActualizarDatosPartidoEnCalendario: Hay algún equipo no casado con los id's de Elvitra en el partido : " & strF1.Competicion & " idElvitraEqL=" & Trim(strF1.home_team_id) & ", idElvitraEqV= " & Trim(strF1.away_team_id), TIPO_MAIL_2)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns idTipoCompe of the local competition, or 0 when the competition does not exist or
    ''' the query fails. Errors are ignored, and the connection flag is not touched.
    ''' </summary>
    Public Function GetIdTipoCompe(ByVal idCompe As Integer) As Integer
        Try
            GetIdTipoCompe = 0
            Dim sCad As String
            Dim Rs As ADODB.Recordset
            sCad = "SELECT idTipoCompe FROM Competiciones WHERE idCompe = " & Trim(idCompe)
            Rs = New ADODB.Recordset
            Try
                Rs.Open(sCad, bdMySqlM)
                If Not Rs.EOF Then
                    GetIdTipoCompe = Rs.Fields("idTipoCompe").Value
                End If
                Rs.Close()
            Catch ex As Exception

            End Try
            Rs = Nothing
        Catch ex As Exception

        End Try
    End Function

    '---------------------------------------------------------------------------
    ' BUSCAMOS EL CÓDIGO DE EQUIPO USANDO EL  id de eq de ELVITRA...
    '---------------------------------------------------------------------------
    Public Function GetCodEqGs(ByVal bdMySqlTmp As ADODB.Connection, ByVal idEqElvitra As Integer, ByRef nbEqGs As String, ByRef bConexionMySqlTmp As Boolean) As Integer
        If bConexionMySqlTmp = False Then
            Exit Function
        End If

        Try
            Dim sCad As String
            Dim Rs As ADODB.Recordset

            ' If several teams share this feed id, only the first is used.
            sCad = "SELECT idEquipo, nbEquipo FROM Equipos WHERE idEquipoElvitra = " & Trim(idEqElvitra)
            Rs = New ADODB.Recordset

            Try
                Rs.Open(sCad, bdMySqlTmp)
                If Not Rs.EOF Then
                    GetCodEqGs = Rs.Fields("idEquipo").Value
                    nbEqGs = Trim(Rs.Fields("nbEquipo").Value)
                Else
                    GetCodEqGs = -1
                    nbEqGs = ""
                End If
                Rs.Close()
            Catch ex As Exception
                bConexionMySqlTmp = False
                WriteLogFutbol("GetCodEqGs, error: " & ex.ToString)
                GetCodEqGs = -1
                nbEqGs = ""
            End Try
            Rs = Nothing
        Catch ex As Exception
            bConexionMySqlTmp = False
            WriteLogFutbol("GetCodEqGs, error: " & ex.ToString)
            GetCodEqGs = -1
            nbEqGs = ""
        End Try
    End Function

    ''' <summary>
    ''' Sets strF1.CodFase, and for league matches also Jornada, from the feed round data. With no
    ''' RoundType the match is treated as a league: CodFase 0 and Jornada equal to MatchDay.
    ''' Otherwise the round name becomes a number and is passed, with RoundNumber and MatchDay, to
    ''' GetCodigoFaseFromElvitraRoundTypeNumeric, whose result becomes CodFase.
    ''' </summary>
    Public Sub GetDatosFaseJornada(ByVal bdMySqlTmp As ADODB.Connection, ByRef bConexionMySqlTmp As Boolean)
        Dim RoundTypeN As Short

        If (strF1.round_type = "") Then
            strF1.CodFase = 0
            strF1.Jornada = strF1.matchday
        Else
            ' Names are matched exactly and case-sensitively: "Quarter-Finals" gives 3,
            ' "quarter-finals" gives 0, and any unlisted name also gives 0.
            Select Case (strF1.round_type)
                Case "Quarter-Finals"
                    RoundTypeN = 3
                Case "Semi-Finals"
                    RoundTypeN = 4
                Case "3rd and 4th Place"
                    RoundTypeN = 6
                Case "Final"
                    RoundTypeN = 1
                Case Else
                    RoundTypeN = 0
            End Select

            strF1.CodFase = GetCodigoFaseFromElvitraRoundTypeNumeric(bdMySqlTmp, bConexionMySqlTmp, strF1.idCompe, RoundTypeN, strF1.round_number, strF1.matchday, strF1.Jornada)
        End If
    End Sub

    ''' <summary>
    ''' Splits strF1.sdate at the first space into date and time, converts them to UTC with
    ''' Mdl_Xml.GetFechaUTC, then to local date and time with FechaEspanola, filling szFecaUtc,
    ''' szFecha and szHora. With a date but no time, szFecaUtc and szFecha hold the bare date and
    ''' szHora is empty. An invalid date empties all three and mails a notice naming the match.
    ''' </summary>
    Public Sub CalcularFechaHora()

        Dim i As Short
        Dim sFecha As String
        Dim sHora As String

        ' InStr is 1-based. For "yyyy-mm-dd hh:mm:ss" the space is at position 11, so Mid(…, 1,
        ' 10) gives the date and Mid(…, 12) gives the time.
        i = InStr(strF1.sdate, " ")
        If (i <> 0) Then
            sFecha = Mid(strF1.sdate, 1, i - 1)
            sHora = Mid(strF1.sdate, i + 1)
        Else
            sFecha = strF1.sdate
            sHora = ""
        End If
        Dim sCad1 As String

        ' A date that fails FechaValida never reaches the conversion.
        ' ActualizarDatosPartidoEnMySql then skips its date fields, because szFecha is empty.
        If FechaValida(sFecha) Then
            If sHora <> "" Then
                ' BST is +01:00 and GMT +00:00; for any other zone the feed time is taken as local time.
                Select Case (strF1.tz)
                    Case "BST"
                        ' Date and time are joined with "T" and followed by the offset, so
                        ' GetFechaUTC receives one combined string such as
                        ' yyyy-mm-ddThh:mm:ss+01:00.
                        strF1.szFecaUtc = Mdl_Xml.GetFechaUTC(sFecha & "T" & sHora & "+01:00")
                    Case "GMT"
                        strF1.szFecaUtc = Mdl_Xml.GetFechaUTC(sFecha & "T" & sHora & "+00:00")
                    Case Else
                        strF1.szFecaUtc = Mdl_Xml.GetFechaUTC(sFecha & "T" & sHora)
                End Select
                FechaEspanola(strF1.szFecaUtc, strF1.szFecha, strF1.szHora)
            Else
                strF1.szFecaUtc = sFecha
                strF1.szFecha = sFecha
                strF1.szHora = ""
            End If

        Else
            ' The mail identifies the match by phase, matchday, local team names and feed game id,
            ' and names the source file held in strPartidoF1_F3.FicheroF1_F3.
            sCad1 = Trim(strF1.CodFase) & " - " & Trim(strF1.Jornada) & " - " & strF1.Loc & " - " & strF1.Vis & ", idElvitra= " & Trim(strF1.game_id)
            Enviarcorreo("", "Importer de Resultados : Competición: " & Trim(strF1.Competicion) & ", Partido " & sCad1 & ". Fecha Incorrecta.", "Importer de Resultados : Competición: " & Trim(strF1.Competicion) & ", Partido " & sCad1 & ". la fecha del partido " & sCad1 & " no es valida. Fecha = " & sFecha & ". Esta fecha viene en el archivo " & strPartidoF1_F3.FicheroF1_F3 & ". Corrigela en la base de Elvitra o abre un ticket para que se corrija", TIPO_MAIL_3)
            strF1.szFecaUtc = ""
            strF1.szHora = ""
            strF1.szFecha = ""
        End If
    End Sub

    '---------------------------------------------------------------------------
    ' BUSCAMOS EL id de partido que hay en nuestro calendario....
    '---------------------------------------------------------------------------
    Public Function AdivinarIdPartidoGs(ByVal bdCom As ADODB.Connection) As Integer
        Dim Rs As ADODB.Recordset
        Dim sSql As String
        Dim sIdentificadorPartido As String

        sSql = "SELECT * FROM Calendario WHERE idCalElvitra = " & Trim(strF1.game_id)
        Rs = New ADODB.Recordset

        Try
            Rs.Open(sSql, bdCom)
            If Not Rs.EOF Then
                AdivinarIdPartidoGs = Rs.Fields("IdCal").Value
                strF1.iEstadoPrevio = Rs.Fields("Estado").Value
                Rs.Close()
                Rs = Nothing
                Exit Function
            End If
            Rs.Close()
            Rs = Nothing

            sSql = "SELECT * FROM Calendario WHERE CodFase = " & Trim(strF1.CodFase)
            ' League matches (CodFase 0) are matched on Jornada, phase matches on JornadaFase.
            If strF1.CodFase = 0 Then
                sSql = sSql & " AND Jornada = " & Trim(strF1.Jornada)
            Else
                sSql = sSql & " AND JornadaFase = " & Trim(strF1.Jornada)
            End If

            sSql = sSql & " AND CodigoLocal = " & Trim(strF1.idLoc)
            sSql = sSql & " AND CodigoVisitante = " & Trim(strF1.idVis)

            Rs = New ADODB.Recordset

            ' Cursor type 2 and lock type 3 are the ADODB values adOpenDynamic and
            ' adLockOptimistic. They give an updatable recordset, so the id can be written back
            ' with Update; the same pair is used wherever this module edits rows.
            Rs.Open(sSql, bdCom, 2, 3)
            If Not Rs.EOF Then
                AdivinarIdPartidoGs = Rs.Fields("IdCal").Value
                Rs.Fields("idCalElvitra").Value = strF1.game_id
                strF1.iEstadoPrevio = Rs.Fields("Estado").Value
                Rs.Update()
            Else
                ' The not-found mail is sent only when both teams have local ids.
                If (strF1.idLoc > 0 And strF1.idVis > 0) Then
                    sIdentificadorPartido = "Competición Elvitra: " & strF1.Competition & " - idPartidoElvitra = " & Trim(strF1.game_id) & " - Matchday = " & Trim(strF1.matchday)
                    sIdentificadorPartido = sIdentificadorPartido & " - Equipo Local =  " & Trim(strF1.Loc) & " (idEqElvitra = " & Trim(strF1.home_team_id) & ", idEqGs = " & Trim(strF1.idLoc) & ")"
                    sIdentificadorPartido = sIdentificadorPartido & " - Equipo Visitante = " & Trim(strF1.Vis) & "(idEqElvitra = " & Trim(strF1.away_team_id) & ", idEqGs = " & Trim(strF1.idVis) & ")"
                    sIdentificadorPartido = sIdentificadorPartido & " - Codigo de Fase Gs = " & Trim(strF1.CodFase) & ", Jornada = " & Trim(strF1.Jornada)
                    Enviarcorreo("", "Importar Resultados/Calendarios de Elvitra", "No se ha encontrado en el Calendario de Privabex el partido descrito a continuación:" & vbNewLine & sIdentificadorPartido, TIPO_MAIL_2)

                End If
                AdivinarIdPartidoGs = -1
            End If
            Rs.Close()
            Rs = Nothing
        Catch ex As Exception
            WriteLogFutbol("AdivinarIdPartidoGs,  error: " & ex.ToString)
            Enviarcorreo("", "ERROR: Importar Resultados/Calendarios de Elvitra", "Error: " & ex.ToString, TIPO_MAIL_2)
        End Try

    End Function

    ''' <summary>
    ''' Writes the date, time, state, scores, shoot-out scores and Clf from strF1 into Calendario
    ''' row idPartidoGs on bdCom. Dashes and colons are stripped, so yyyy-mm-dd becomes yyyymmdd and
    ''' hh:mm becomes hhmm. A missing row is logged and mailed, and any exception is swallowed.
    ''' </summary>
    Public Sub ActualizarDatosEnCompeticion(ByVal bdCom As ADODB.Connection)
        Try

            Dim Rs As ADODB.Recordset
            Dim sSql As String

            sSql = "SELECT * FROM Calendario WHERE idCal = " & Trim(strF1.idPartidoGs)
            Rs = New ADODB.Recordset
            Rs.Open(sSql, bdCom, 2, 3)

            If Not Rs.EOF Then
                Rs.Fields("Fecha").Value = Replace(strF1.szFecha, "-", "")
                Rs.Fields("Hora").Value = Replace(strF1.szHora, ":", "")
                Rs.Fields("FechaUtc").Value = strF1.szFecaUtc
                Rs.Fields("Estado").Value = strF1.estado
                Rs.Fields("GolesLocal").Value = strF1.home_score
                Rs.Fields("GolesVisitante").Value = strF1.away_score
                Rs.Fields("PenaltisLoc").Value = strF1.home_penalty_score
                Rs.Fields("PenaltisVis").Value = strF1.away_penalty_score
                Rs.Fields("Clf").Value = strF1.Clf
                Rs.Update()
            Else
                WriteLogFutbol("ERROR: Importar Resultados/Calendarios, no existe el idCal = " & Trim(strF1.idPartidoGs) & " en la competición: " & Trim(strF1.Competition) & "!!!")
                Enviarcorreo("", "ERROR: Importar Resultados/Calendarios", "No existe el idCal = " & Trim(strF1.idPartidoGs) & " en la competición: " & Trim(strF1.Competition) & "!!!", TIPO_MAIL_2)
            End If
            Rs.Close()
            Rs = Nothing
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Works out the qualifier flag Clf for the current match from the phase type stored in Fases.
    ''' It returns "L" for the home side, "V" for the away side, "?" when the winner cannot be
    ''' decided yet and "" when the phase has no qualifier. League matches (CodFase 0) return "" at
    ''' once. There is no handler, so a database error reaches the caller.
    ''' </summary>
    Public Function ActualizarClfSiNecesario(ByVal bdCom As ADODB.Connection) As String
        Dim Rs As Recordset
        Dim TFases As Short
        Dim Njornadas As Short
        Dim NVictorias As Short
        Dim sCad As String

        '---------------------------------------------------------------------------------------------------------------------------
        ' ver si necesita CLF o no...
        '---------------------------------------------------------------------------------------------------------------------------
        If (strF1.CodFase = 0) Then
            ActualizarClfSiNecesario = ""
            Exit Function
        End If

        ' Only TFases and NVictorias are used below. A phase with no row gets TFases 0 and
        ' therefore "".
        sCad = "SELECT * FROM Fases WHERE CodFase = " & Trim(strF1.CodFase)
        Rs = New ADODB.Recordset
        Rs.Open(sCad, bdCom)
        If Not Rs.EOF Then
            TFases = Rs.Fields("TFases").Value
            Njornadas = Rs.Fields("NJornadas").Value
            NVictorias = Rs.Fields("NVictorias").Value
        Else
            TFases = 0
            Njornadas = 0
            NVictorias = 0
        End If
        Rs.Close()
        Rs = Nothing
        Select Case TFases
            ' Single match: goals decide first, then the shoot-out; 1-1 with penalties 5-4 gives
            ' "L". Equal goals and an equal shoot-out are logged and mailed, and the result is
            ' "?".
            Case 1
                '----------------------------------------------------
                '-Competicion Sin Jornadas Y un Solo Partido
                '-Busca Alineación x Clf  Segun resultado
                '----------------------------------------------------
                If strF1.home_score > strF1.away_score Then
                    ActualizarClfSiNecesario = "L"
                ElseIf strF1.home_score < strF1.away_score Then
                    ActualizarClfSiNecesario = "V"
                ElseIf (strF1.home_penalty_score > strF1.away_penalty_score) Then
                    ActualizarClfSiNecesario = "L"
                ElseIf (strF1.home_penalty_score < strF1.away_penalty_score) Then
                    ActualizarClfSiNecesario = "V"
                Else
                    Dim sIdentificadorPartido As String
                    Dim sResultado As String

                    sIdentificadorPartido = "Competición Elvitra: " & strF1.Competition & " - idPartidoElvitra = " & Trim(strF1.game_id) & " - Matchday = " & Trim(strF1.matchday)
                    sIdentificadorPartido = sIdentificadorPartido & " - Equipo Local = " & Trim(strF1.Loc) & " (idEqElvitra = " & Trim(strF1.home_team_id) & ", idEqGs = " & Trim(strF1.idLoc) & ")"
                    sIdentificadorPartido = sIdentificadorPartido & " - Equipo Visitante = " & Trim(strF1.Vis) & "(idEqElvitra = " & Trim(strF1.away_team_id) & ", idEqGs = " & Trim(strF1.idVis) & ")"
                    sIdentificadorPartido = sIdentificadorPartido & " - Codigo de Fase Gs = " & Trim(strF1.CodFase) & ", Jornada = " & Trim(strF1.Jornada)
                    sResultado = ". Resultado: " & Trim(strF1.home_score) & " - " & Trim(strF1.away_score) & ", Serie penaltis: " & Trim(strF1.home_penalty_score) & " - " & Trim(strF1.away_penalty_score)
                    WriteLogFutbol("ERROR en resultado: " & sIdentificadorPartido & sResultado)
                    Enviarcorreo("", "ATENCION!!! Importar Resultados/Calendarios. Resultado de partido NO COMPLETO", "El resultado de los penaltis no es correcto. " & vbNewLine & sIdentificadorPartido & sResultado, TIPO_MAIL_2)
                    ActualizarClfSiNecesario = "?"
                End If
            ' Two-legged tie: the aggregate decides first, then goals scored away, then the
            ' shoot-out. Example: this leg ends 2-1, and the other leg is stored as 1-0 with
            ' today's away side at home. The aggregate is 2+0 against 1+1, a tie, and today's away
            ' side scored 1 away against 0, so the result is "V".
            Case 2
                '----------------------------------------------------
                '-Competicion Con Jornadas Ida y vuelta
                '-Busca Alineación x Goles todos contra todos
                '----------------------------------------------------
                If (strF1.Jornada = 1) Then
                    ' At matchday 1 the function returns "?" without looking for the other leg.
                    ActualizarClfSiNecesario = "?"
                    Exit Function
                End If
                ' The other leg is the row of this phase with the two teams swapped.
                sCad = "SELECT * FROM Calendario WHERE CodFase = " & Trim(strF1.CodFase)
                sCad = sCad & " AND CodigoLocal = " & Trim(strF1.idVis)
                sCad = sCad & " AND CodigoVisitante = " & Trim(strF1.idLoc)
                Rs = New ADODB.Recordset
                Rs.Open(sCad, bdCom)
                If Not Rs.EOF Then
                    If ((strF1.home_score + Rs.Fields("GolesVisitante").Value) > (strF1.away_score + Rs.Fields("GolesLocal").Value)) Then
                        ActualizarClfSiNecesario = "L"
                    ElseIf ((strF1.home_score + Rs.Fields("GolesVisitante").Value) < (strF1.away_score + Rs.Fields("GolesLocal").Value)) Then
                        ActualizarClfSiNecesario = "V"
                    ElseIf (strF1.away_score < Rs.Fields("GolesVisitante").Value) Then
                        ActualizarClfSiNecesario = "L"
                    ElseIf (strF1.away_score > Rs.Fields("GolesVisitante").Value) Then
                        ActualizarClfSiNecesario = "V"
                    ElseIf (strF1.home_penalty_score > strF1.away_penalty_score) Then
                        ActualizarClfSiNecesario = "L"
                    ElseIf (strF1.home_penalty_score < strF1.away_penalty_score) Then
                        ActualizarClfSiNecesario = "V"
                    Else
                        Dim sIdentificadorPartido As String
                        Dim sResultado As String

                        sIdentificadorPartido = "Competición Elvitra: " & strF1.Competition & " - idPartidoElvitra = " & Trim(strF1.game_id) & " - Matchday = " & Trim(strF1.matchday)
                        sIdentificadorPartido = sIdentificadorPartido & " - Equipo Local = " & Trim(strF1.Loc) & " (idEqElvitra = " & Trim(strF1.home_team_id) & ", idEqGs = " & Trim(strF1.idLoc) & ")"
                        sIdentificadorPartido = sIdentificadorPartido & " - Equipo Visitante = " & Trim(strF1.Vis) & "(idEqElvitra = " & Trim(strF1.away_team_id) & ", idEqGs = " & Trim(strF1.idVis) & ")"
                        sIdentificadorPartido = sIdentificadorPartido & " - Codigo de Fase Gs = " & Trim(strF1.CodFase) & ", Jornada = " & Trim(strF1.Jornada)
                        sResultado = ". Resultado: " & Trim(strF1.home_score) & " - " & Trim(strF1.away_score) & ", Serie penaltis: " & Trim(strF1.home_penalty_score) & " - " & Trim(strF1.away_penalty_score)
                        WriteLogFutbol("ERROR en resultado: " & sIdentificadorPartido & sResultado)
                        Enviarcorreo("", "ATENCION!!! Importar Resultados/Calendarios. Resultado de partido NO COMPLETO", "El resultado de los penaltis no es correcto. " & vbNewLine & sIdentificadorPartido & sResultado, TIPO_MAIL_2)
                        ActualizarClfSiNecesario = "?"
                    End If
                Else
                    ' When the other leg has no row yet, the result is "?".
                    ActualizarClfSiNecesario = "?"
                End If
                Rs.Close()
                Rs = Nothing
            ' Series phase: CalcularResultadoPlayOff compares each side's win count with the
            ' phase's NVictorias.
            Case 6
                '----------------------------------------------------
                '  - Competición Con Jornadas eliminatorias
                '    Busca Alineación x Clf  Segun enfrentamientos
                '----------------------------------------------------
                ActualizarClfSiNecesario = CalcularResultadoPlayOff(bdCom, NVictorias)
            Case Else
                '--------------------
                '- Sin Clasificación
                '--------------------
                ActualizarClfSiNecesario = ""
        End Select
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''' ACTUALIZAR LA CLASIFICACION CUANDO SE INCLUYE ADEMAS LOS resultados de los penaltis.
    Public Function CalcularResultadoPlayOff(ByVal bdCom As ADODB.Connection, ByVal NVictorias As Short) As String
        Dim Rs As Recordset
        Dim sCad As String
        Dim GolesLocal As Short
        Dim GolesVisitante As Short
        Dim VictoriasLocal As Short
        Dim VictoriasVisitante As Short
        Dim PenalesLoc As Short
        Dim PenalesVis As Short

        sCad = "SELECT * FROM Calendario "
        sCad = sCad & " WHERE CodFase = " & Trim(strF1.CodFase)
        sCad = sCad & "   AND JornadaElinatoria <= " & Trim(strF1.Jornada)
        sCad = sCad & "   AND Estado = 7"
        sCad = sCad & "   AND ((CodigoLocal = " & Trim(strF1.idLoc) & " AND CodigoVisitante = " & Trim(strF1.idVis) & ")"
        sCad = sCad & "     OR (CodigoLocal = " & Trim(strF1.idVis) & " AND CodigoVisitante = " & Trim(strF1.idLoc) & "))"

        CalcularResultadoPlayOff = "?"
        VictoriasLocal = 0
        VictoriasVisitante = 0
        Rs = New ADODB.Recordset
        Rs.Open(sCad, bdCom)
        While Not Rs.EOF
            PenalesLoc = 0
            PenalesVis = 0
            If Not IsDBNull(Rs.Fields("PenaltisLoc").Value) Then
                PenalesLoc = Rs.Fields("PenaltisLoc").Value
            End If
            If Not IsDBNull(Rs.Fields("PenaltisVis").Value) Then
                PenalesVis = Rs.Fields("PenaltisVis").Value
            End If
            GolesLocal = Rs.Fields("GolesLocal").Value
            GolesVisitante = Rs.Fields("GolesVisitante").Value
            GolesLocal = GolesLocal + PenalesLoc
            GolesVisitante = GolesVisitante + PenalesVis
            ' Each row is read from the current home side's view: where it was at home, the stored
            ' home result counts for it; in a reversed game, the stored away result does. Without
            ' a strictly higher score for the stored home side, a draw included, the win goes to
            ' the stored away side. A stored 2-2 with the current home side at home therefore adds
            ' one to VictoriasVisitante.
            If Rs.Fields("CodigoLocal").Value = strF1.idLoc Then
                If GolesLocal > GolesVisitante Then
                    VictoriasLocal = VictoriasLocal + 1
                Else
                    VictoriasVisitante = VictoriasVisitante + 1
                End If
            Else
                If GolesLocal > GolesVisitante Then
                    VictoriasVisitante = VictoriasVisitante + 1
                Else
                    VictoriasLocal = VictoriasLocal + 1
                End If
            End If
            Rs.MoveNext()
        End While
        Rs.Close()
        Rs = Nothing

        CalcularResultadoPlayOff = "?"
        If (VictoriasLocal >= NVictorias) Then
            CalcularResultadoPlayOff = "L"
        End If
        If (VictoriasVisitante >= NVictorias) Then
            CalcularResultadoPlayOff = "V"
        End If


    End Function

    ''' <summary>
    ''' Copies the current match's date, time and state into the bdInfCalendario Calendario row
    ''' matched by competition Codigo and idCal. Dashes and colons are stripped the same way as
    ''' elsewhere. A missing row means no change, and errors are not caught.
    ''' </summary>
    Public Sub ActualizarDrasaraCalendario()
        Dim Rs As ADODB.Recordset
        Dim sCad As String

        sCad = "SELECT * FROM Calendario WHERE"
        sCad = sCad & " Codigo = " & Trim(strF1.idCompe)
        sCad = sCad & " AND idCal = " & Trim(strF1.idPartidoGs)
        Rs = New ADODB.Recordset
        Rs.Open(sCad, bdInfCalendario, 2, 3)
        If Not Rs.EOF Then
            Rs.Fields("Fecha").Value = Replace(strF1.szFecha, "-", "")
            Rs.Fields("Hora").Value = Replace(strF1.szHora, ":", "")
            Rs.Fields("Estado").Value = strF1.estado
            Rs.Update()
        End If
        Rs.Close()
        Rs = Nothing
    End Sub

    '*******************************************************************************************
    '*******************************************************************************************
    '*******************************************************************************************
    ' FUNCIONES PARA MYSQL
    '*******************************************************************************************
    '*******************************************************************************************
    '*******************************************************************************************

    Public Sub ActualizarDatosPartidoEnMySql(ByVal bdMySqlTmp As ADODB.Connection, ByRef bConexionMySqlTmp As Boolean)
        Dim Rs As ADODB.Recordset
        Dim bGenerQuiniela As Short

        If bConexionMySqlTmp = False Then
            Exit Sub
        End If

        Dim sCad As String
        ' The row is addressed by both idCompe and idPartidoGs. When no row matches, nothing
        ' changes and the quiniela flag is not raised.
        sCad = "SELECT * FROM Calendario WHERE "
        sCad = sCad & "  idCompe = " & Trim(strF1.idCompe)
        sCad = sCad & " AND idCal = " & Trim(strF1.idPartidoGs)
        Try
            Rs = New ADODB.Recordset
            Rs.Open(sCad, bdMySqlTmp, 2, 3)
            If Not Rs.EOF Then
                If strF1.szFecha <> "" Then
                    Rs.Fields("Fecha").Value = Replace(strF1.szFecha, "-", "")
                    Rs.Fields("Hora").Value = Replace(strF1.szHora, ":", "")
                    Rs.Fields("FechaUtc").Value = strF1.szFecaUtc
                End If
                ' 100 is the value CalcularResultadoPlayOffMySql writes into later games of a tie
                ' that is already decided. Keeping it stops a feed state from replacing that mark.
                If (Rs.Fields("idEstado").Value <> 100) Then
                    Rs.Fields("idEstado").Value = strF1.estado
                End If
                Rs.Fields("ResLoc").Value = strF1.home_score
                Rs.Fields("ResVis").Value = strF1.away_score
                Rs.Fields("PenLoc").Value = strF1.home_penalty_score
                Rs.Fields("PenVis").Value = strF1.away_penalty_score
                Rs.Fields("Clf").Value = strF1.Clf
                Try
                    ' A NULL or unreadable opcQuiniela counts as 0.
                    If Not IsDBNull(Rs.Fields("opcQuiniela").Value) Then
                        bGenerQuiniela = Rs.Fields("opcQuiniela").Value
                    Else
                        bGenerQuiniela = 0
                    End If
                Catch ex As Exception
                    bGenerQuiniela = 0
                End Try
                Rs.Update()
            End If
            Rs.Close()
            Rs = Nothing
        Catch ex As Exception
            bConexionMySqlTmp = False
            WriteLogFutbol("ActualizarDatosPartidoEnMySql: " & ex.ToString)
            bGenerQuiniela = 0
        End Try

        '-----------------------------------------------------------------------------------
        ' si hay que generar quiniela...
        '-----------------------------------------------------------------------------------
        If bGenerQuiniela <> 0 Then
            bGenerarQuiniela = True
        End If
    End Sub

    ''' <summary>
    ''' Queues one result message for each filter row subscribed to the home team, then the away
    ''' team, then the whole competition (idEquipoElvitra 0). A filter present in more than one of
    ''' these queues the same result more than once.
    ''' </summary>
    Public Sub CheckIfEnviarMensajeOnmobile(ByVal idCompeElvitra As Integer, ByVal idEquipoElvitraL As Integer, ByVal idEquipoElvitraV As Integer)
        Dim Rs As ADODB.Recordset
        Dim Sql As String

        Try
            ' Each pass opens an updatable recordset but only reads Filtro_Onmobile from each row.
            ' Subscriptions are keyed by feed team ids, not local ids. Any error stops the
            ' remaining passes and is logged and mailed.
            Sql = "SELECT * FROM Onmobile_Mensajes_Resultados WHERE"
            Sql = Sql & "  idCompeElvitra =  " & Trim(idCompeElvitra)
            Sql = Sql & " AND idEquipoElvitra = " & Trim(idEquipoElvitraL)
            Sql = Sql & " AND idTipoMensajeOnmobile = 1"
            Rs = New ADODB.Recordset

            Rs.Open(Sql, bdMySqlM, 2, 3)
            While Not Rs.EOF
                CrearMensajeOnmobileResultado(Trim((Rs.Fields("Filtro_Onmobile").Value)))
                Rs.MoveNext()
            End While
            Rs.Close()
            Rs = Nothing

            Sql = "SELECT * FROM Onmobile_Mensajes_Resultados WHERE"
            Sql = Sql & "  idCompeElvitra =  " & Trim(idCompeElvitra)
            Sql = Sql & " AND idEquipoElvitra = " & Trim(idEquipoElvitraV)
            Sql = Sql & " AND idTipoMensajeOnmobile = 1"
            Rs = New ADODB.Recordset

            Rs.Open(Sql, bdMySqlM, 2, 3)
            While Not Rs.EOF
                CrearMensajeOnmobileResultado(Trim((Rs.Fields("Filtro_Onmobile").Value)))
                Rs.MoveNext()
            End While
            Rs.Close()
            Rs = Nothing

            Sql = "SELECT * FROM Onmobile_Mensajes_Resultados WHERE"
            Sql = Sql & "  idCompeElvitra =  " & Trim(idCompeElvitra)
            Sql = Sql & " AND idEquipoElvitra = 0"
            Sql = Sql & " AND idTipoMensajeOnmobile = 1"
            Rs = New ADODB.Recordset

            Rs.Open(Sql, bdMySqlM, 2, 3)
            While Not Rs.EOF
                CrearMensajeOnmobileResultado(Trim((Rs.Fields("Filtro_Onmobile").Value)))
                Rs.MoveNext()
            End While
            Rs.Close()
            Rs = Nothing

        Catch ex As Exception
            WriteLogMensajes("Tenis/basket/F13 Importer, ImportarMensajesOnMobile Desde ficehro de resultados, CheckIfEnviarMensajeOnmobile: " & ex.ToString)
            Enviarcorreo("", "Tenis/basket/F13 Importer, Error Importando Mensajes OnMobile Desde fichero de resultados. ", "Error importando un resultado desde el ficehro de resultados de ElviTra. Texto: " & ex.ToString & vbNewLine & ". Error: " & ex.ToString, TIPO_MAIL_2)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a one-line result text for strF1, queues it as a new Onmobile_Mensajes row tagged
    ''' with the filter sOnmobileFiltro, and mails a notice. Team names come from
    ''' GetAliasUsandoCodGs, falling back to the local names Loc and Vis when the alias is empty.
    ''' Shoot-out scores appear in brackets only when either is non-zero: 1-1 with penalties 4-3
    ''' gives "Resultados: A 1(4)-1(3) B", while 2-0 gives "Resultados: A 2-0 B".
    ''' </summary>
    Public Sub CrearMensajeOnmobileResultado(ByVal sOnmobileFiltro As String)
        Dim bPeanltis As Boolean
        Dim Rs As ADODB.Recordset
        Dim sSql As String
        Dim sResultado As String
        Dim sAlias As String

        If strF1.home_penalty_score = 0 And strF1.away_penalty_score = 0 Then
            bPeanltis = False
        Else
            bPeanltis = True
        End If

        sResultado = "Resultados: "
        sAlias = GetAliasUsandoCodGs(2, strF1.idLoc, 62)
        If sAlias = "" Then
            sAlias = strF1.Loc
        End If
        sResultado = sResultado & sAlias
        sResultado = sResultado & " " & Trim(strF1.home_score)

        If bPeanltis = True Then
            sResultado = sResultado & "(" & Trim(strF1.home_penalty_score) & ")"
        End If
        sResultado = sResultado & "-" & Trim(strF1.away_score)
        If bPeanltis = True Then
            sResultado = sResultado & "(" & Trim(strF1.away_penalty_score) & ")"
        End If

        sAlias = GetAliasUsandoCodGs(2, strF1.idVis, 62)
        If sAlias = "" Then
            sAlias = strF1.Vis
        End If
        sResultado = sResultado & " " & sAlias

        ' Accented vowels and ñ/Ñ are replaced by plain letters; other non-ASCII characters pass
        ' through unchanged.
        sResultado = Replace(sResultado, "á", "a")
        sResultado = Replace(sResultado, "é", "e")
        sResultado = Replace(sResultado, "í", "i")
        sResultado = Replace(sResultado, "ó", "o")
        sResultado = Replace(sResultado, "ú", "u")
        sResultado = Replace(sResultado, "Á", "A")
        sResultado = Replace(sResultado, "É", "E")
        sResultado = Replace(sResultado, "Í", "I")
        sResultado = Replace(sResultado, "Ó", "O")
        sResultado = Replace(sResultado, "Ú", "U")
        sResultado = Replace(sResultado, "Ñ", "N")
        sResultado = Replace(sResultado, "ñ", "n")

        ' The select only supplies an updatable recordset for AddNew. The new row is stored with
        ' competition_id 0, and the filter value goes into home_team_short.
        sSql = "SELECT * FROM Onmobile_Mensajes WHERE competition_id = -1"
        Try
            Rs = New ADODB.Recordset
            Rs.Open(sSql, bdMySqlM, 2, 3)
            Rs.AddNew()
            Rs.Fields("competition_id").Value = 0
            Rs.Fields("season_id").Value = strF1.idSeasonElvitra
            Rs.Fields("game_id").Value = strF1.game_id
            Rs.Fields("message_type").Value = CShort(3)
            Rs.Fields("orden").Value = CShort(3)
            Rs.Fields("home_team_id").Value = strF1.home_team_id
            Rs.Fields("away_team_id").Value = strF1.away_team_id

            Rs.Fields("home_score").Value = strF1.home_score
            Rs.Fields("away_score").Value = strF1.away_score
            Rs.Fields("game_date").Value = strF1.sdate
            Rs.Fields("lang_id").Value = "eng"
            Rs.Fields("id").Value = strF1.game_id
            Rs.Fields("type").Value = "0"
            Rs.Fields("time").Value = ""
            Rs.Fields("period").Value = 0
            Rs.Fields("minute").Value = 0
            Rs.Fields("second").Value = 0
            Rs.Fields("last_modified").Value = ""
            Rs.Fields("comment").Value = sResultado
            Rs.Fields("borrado").Value = 0
            Rs.Fields("enviado").Value = 0
            Rs.Fields("hora_envio").Value = ""
            Rs.Fields("home_team_short").Value = sOnmobileFiltro
            Rs.Fields("away_team_short").Value = ""
            Rs.Fields("competition_om").Value = ""
            ' A failed insert is logged and mailed with the message text, and no success mail is
            ' sent.
            Rs.Update()
            Rs.Close()
            Rs = Nothing

            Enviarcorreo("", "Tenis/basket/F13/F4 Importer, Mensage Onmobile Importado (resultado).", "Un mensaje Onmobile ha sido importado desde el fichero de resultados llegado de Elvitra y puesto en la cola de envios. Pais destino: " & sOnmobileFiltro & vbNewLine & ". Mensaje: " & sResultado, TIPO_MAIL_2)
        Catch ex As Exception
            WriteLogMensajes("Tenis/basket/F13 Importer, ImportarMensajesOnMobile Desde ficehro de resultados: " & ex.ToString)
            Enviarcorreo("", "Tenis/basket/F13 Importer, Error Importando Mensajes OnMobile Desde fichero de resultados. ", "Error importando un resultado desde el ficehro de resultados de ElviTra. Texto: " & sResultado & vbNewLine & ". Error: " & ex.ToString, TIPO_MAIL_2)
        End Try

    End Sub


    ''' <summary>
    ''' MySQL counterpart of ActualizarClfSiNecesario, reading CompeticionesFases for this
    ''' competition and phase. It returns "" for state 0 or a league match (CodFase 0). For
    ''' two-legged ties it uses only a finished (idEstado 7) other leg, and a tie on every criterion
    ''' is logged but not mailed. Any exception returns "" and clears the connection flag.
    ''' </summary>
    Public Function ActualizarClfSiNecesarioMySql(ByVal bdMysqlTmp As ADODB.Connection, ByRef bConnectionMysqlTmp As Boolean) As String
        Dim Rs As Recordset
        Dim TFases As Short
        Dim Njornadas As Short
        Dim NVictorias As Short
        Dim sCad As String

        '---------------------------------------------------------------------------------------------------------------------------
        ' ver si necesita CLF o no...
        '---------------------------------------------------------------------------------------------------------------------------
        If strF1.estado = 0 Then
            Return ""
        End If

        If (strF1.CodFase = 0) Then
            ActualizarClfSiNecesarioMySql = ""
            Exit Function
        End If
        Try
            sCad = "SELECT * FROM CompeticionesFases WHERE "
            sCad = sCad & " idCompe = " & Trim(strF1.idCompe)
            sCad = sCad & " AND  CodFase = " & Trim(strF1.CodFase)
            Rs = New ADODB.Recordset
            Rs.Open(sCad, bdMySqlM)
            If Not Rs.EOF Then
                TFases = Rs.Fields("TFases").Value
                Njornadas = Rs.Fields("NJornadas").Value
                NVictorias = Rs.Fields("NVictorias").Value
            Else
                TFases = 0
                Njornadas = 0
                NVictorias = 0
            End If
            Rs.Close()
            Rs = Nothing
            Select Case TFases
                ' Single match: goals decide first, then the shoot-out; otherwise the result is
                ' "?".
                Case 1
                    '----------------------------------------------------
                    '-Competicion Sin Jornadas Y un Solo Partido
                    '-Busca Alineación x Clf  Segun resultado
                    '----------------------------------------------------
                    If strF1.home_score > strF1.away_score Then
                        ActualizarClfSiNecesarioMySql = "L"
                    ElseIf strF1.home_score < strF1.away_score Then
                        ActualizarClfSiNecesarioMySql = "V"
                    ElseIf (strF1.home_penalty_score > strF1.away_penalty_score) Then
                        ActualizarClfSiNecesarioMySql = "L"
                    ElseIf (strF1.home_penalty_score < strF1.away_penalty_score) Then
                        ActualizarClfSiNecesarioMySql = "V"
                    Else
                        Dim sIdentificadorPartido As String
                        Dim sResultado As String

                        sIdentificadorPartido = "Competición Elvitra: " & strF1.Competition & " - idPartidoElvitra = " & Trim(strF1.game_id) & " - Matchday = " & Trim(strF1.matchday)
                        sIdentificadorPartido = sIdentificadorPartido & " - Equipo Local = " & Trim(strF1.Loc) & " (idEqElvitra = " & Trim(strF1.home_team_id) & ", idEqGs = " & Trim(strF1.idLoc) & ")"
                        sIdentificadorPartido = sIdentificadorPartido & " - Equipo Visitante = " & Trim(strF1.Vis) & "(idEqElvitra = " & Trim(strF1.away_team_id) & ", idEqGs = " & Trim(strF1.idVis) & ")"
                        sIdentificadorPartido = sIdentificadorPartido & " - Codigo de Fase Gs = " & Trim(strF1.CodFase) & ", Jornada = " & Trim(strF1.Jornada)
                        sResultado = ". Resultado: " & Trim(strF1.home_score) & " - " & Trim(strF1.away_score) & ", Serie penaltis: " & Trim(strF1.home_penalty_score) & " - " & Trim(strF1.away_penalty_score)
                        WriteLogFutbol("ERROR en resultado: " & sIdentificadorPartido & sResultado)
                        ActualizarClfSiNecesarioMySql = "?"
                    End If
                Case 2
                    '----------------------------------------------------
                    '-Competicion Con Jornadas Ida y vuelta
                    '-Busca Alineación x Goles todos contra todos
                    '----------------------------------------------------
                    If (strF1.Jornada = 1) Then
                        ActualizarClfSiNecesarioMySql = "?"
                        Exit Function
                    End If
                    ' The other leg has the teams swapped and must be finished; until then the
                    ' result is "?".
                    sCad = "SELECT * FROM Calendario WHERE idCompe = " & Trim(strF1.idCompe)
                    sCad = sCad & " AND CodFase = " & Trim(strF1.CodFase)
                    sCad = sCad & " AND idLoc = " & Trim(strF1.idVis)
                    sCad = sCad & " AND idVis = " & Trim(strF1.idLoc)
                    sCad = sCad & " AND idEstado = 7"


                    Rs = New ADODB.Recordset
                    Rs.Open(sCad, bdMySqlM)
                    If Not Rs.EOF Then
                        If ((strF1.home_score + Rs.Fields("ResVis").Value) > (strF1.away_score + Rs.Fields("ResLoc").Value)) Then
                            ActualizarClfSiNecesarioMySql = "L"
                        ElseIf ((strF1.home_score + Rs.Fields("ResVis").Value) < (strF1.away_score + Rs.Fields("ResLoc").Value)) Then
                            ActualizarClfSiNecesarioMySql = "V"
                        ElseIf (strF1.away_score < Rs.Fields("ResVis").Value) Then
                            ActualizarClfSiNecesarioMySql = "L"
                        ElseIf (strF1.away_score > Rs.Fields("ResVis").Value) Then
                            ActualizarClfSiNecesarioMySql = "V"
                        ElseIf (strF1.home_penalty_score > strF1.away_penalty_score) Then
                            ActualizarClfSiNecesarioMySql = "L"
                        ElseIf (strF1.home_penalty_score < strF1.away_penalty_score) Then
                            ActualizarClfSiNecesarioMySql = "V"
                        Else
                            Dim sIdentificadorPartido As String
                            Dim sResultado As String

                            sIdentificadorPartido = "Competición Elvitra: " & strF1.Competition & " - idPartidoElvitra = " & Trim(strF1.game_id) & " - Matchday = " & Trim(strF1.matchday)
                            sIdentificadorPartido = sIdentificadorPartido & " - Equipo Local = " & Trim(strF1.Loc) & " (idEqElvitra = " & Trim(strF1.home_team_id) & ", idEqGs = " & Trim(strF1.idLoc) & ")"
                            sIdentificadorPartido = sIdentificadorPartido & " - Equipo Visitante = " & Trim(strF1.Vis) & "(idEqElvitra = " & Trim(strF1.away_team_id) & ", idEqGs = " & Trim(strF1.idVis) & ")"
                            sIdentificadorPartido = sIdentificadorPartido & " - Codigo de Fase Gs = " & Trim(strF1.CodFase) & ", Jornada = " & Trim(strF1.Jornada)
                            sResultado = ". Resultado: " & Trim(strF1.home_score) & " - " & Trim(strF1.away_score) & ", Serie penaltis: " & Trim(strF1.home_penalty_score) & " - " & Trim(strF1.away_penalty_score)
                            WriteLogFutbol("ERROR en resultado: " & sIdentificadorPartido & sResultado)
                            ActualizarClfSiNecesarioMySql = "?"
                        End If
                    Else
                        ActualizarClfSiNecesarioMySql = "?"
                    End If
                    Rs.Close()
                    Rs = Nothing
                ' Besides returning the flag, CalcularResultadoPlayOffMySql may set idEstado 100
                ' on later games of the same tie.
                Case 6
                    '----------------------------------------------------
                    '  - Competición Con Jornadas eliminatorias
                    '    Busca Alineación x Clf  Segun enfrentamientos
                    '----------------------------------------------------
                    ActualizarClfSiNecesarioMySql = CalcularResultadoPlayOffMySql(NVictorias)
                Case Else
                    '--------------------
                    '- Sin Clasificación
                    '--------------------
                    ActualizarClfSiNecesarioMySql = ""
            End Select
        Catch ex As Exception
            bConnectionMysqlTmp = False
            ActualizarClfSiNecesarioMySql = ""
        End Try
    End Function

    ''' <summary>
    ''' MySQL version of the series count. ActualizarDatosPartidoEnCalendario calls it before
    ''' ActualizarDatosPartidoEnMySql stores the current result, so the current game counts only as
    ''' it was already saved. Once a side reaches NVictorias, it sets idEstado 100 on the pair's
    ''' games of this phase in later matchdays that are still at state 0. On a read error the
    ''' connection flag is cleared and the result stays "?".
    ''' </summary>
    Public Function CalcularResultadoPlayOffMySql(ByVal NVictorias As Short) As String
        Dim Rs As Recordset
        Dim sCad As String
        Dim GolesLocal As Short
        Dim GolesVisitante As Short
        Dim VictoriasLocal As Short
        Dim VictoriasVisitante As Short
        Dim PenalesLoc As Short
        Dim PenalesVis As Short

        ' Counts every finished game between the two teams, in either home/away order, in the
        ' current phase up to the current matchday. Each game's goals include its shoot-out score, so a 1-1
        ' decided 4-3 on penalties counts as 5-4.
        sCad = "SELECT * FROM Calendario "
        sCad = sCad & " WHERE idCompe = " & Trim(strF1.idCompe)
        sCad = sCad & "   AND CodFase = " & Trim(strF1.CodFase)
        sCad = sCad & "   AND Jornada <= " & Trim(strF1.Jornada)
        sCad = sCad & "   AND idEstado = 7"

        sCad = sCad & "   AND ((idLoc = " & Trim(strF1.idLoc) & " AND idVis = " & Trim(strF1.idVis) & ")"
        sCad = sCad & "     OR (idLoc = " & Trim(strF1.idVis) & " AND idVis = " & Trim(strF1.idLoc) & "))"

        CalcularResultadoPlayOffMySql = "?"
        VictoriasLocal = 0
        VictoriasVisitante = 0
        Try
            Rs = New ADODB.Recordset
            Rs.Open(sCad, bdMySqlM)
            While Not Rs.EOF
                PenalesLoc = 0
                PenalesVis = 0
                If Not IsDBNull(Rs.Fields("PenLoc").Value) Then
                    PenalesLoc = Rs.Fields("PenLoc").Value
                End If
                If Not IsDBNull(Rs.Fields("PenVis").Value) Then
                    PenalesVis = Rs.Fields("PenVis").Value
                End If
                GolesLocal = Rs.Fields("ResLoc").Value
                GolesVisitante = Rs.Fields("ResVis").Value

                GolesLocal = GolesLocal + PenalesLoc
                GolesVisitante = GolesVisitante + PenalesVis

                ' Example with NVictorias 2: a game stored 2-0 with the current home side at home
                ' adds one to VictoriasLocal. A game stored 1-3 with the current away side at home
                ' also adds one to VictoriasLocal, since the stored home side did not score more.
                ' The total of 2 gives "L".
                If Rs.Fields("idLoc").Value = strF1.idLoc Then
                    If GolesLocal > GolesVisitante Then
                        VictoriasLocal = VictoriasLocal + 1
                    Else
                        VictoriasVisitante = VictoriasVisitante + 1
                    End If
                Else
                    If GolesLocal > GolesVisitante Then
                        VictoriasVisitante = VictoriasVisitante + 1
                    Else
                        VictoriasLocal = VictoriasLocal + 1
                    End If
                End If
                Rs.MoveNext()
            End While
            Rs.Close()
            Rs = Nothing

            CalcularResultadoPlayOffMySql = "?"
            If (VictoriasLocal >= NVictorias) Then
                CalcularResultadoPlayOffMySql = "L"
            End If
            If (VictoriasVisitante >= NVictorias) Then
                CalcularResultadoPlayOffMySql = "V"
            End If
        Catch ex As Exception
            bConexionMySql = False
            WriteLogFutbol("CalcularResultadoPlayOffMySql, error: " & ex.ToString)
        End Try


        ' Only a decided series triggers the marking, and errors while marking are ignored.
        Select Case CalcularResultadoPlayOffMySql
            Case "L", "V"
                Try
                    sCad = "SELECT * FROM Calendario "
                    sCad = sCad & "  WHERE idCompe  = " & Trim(strF1.idCompe)
                    sCad = sCad & "    AND CodFase  = " & Trim(strF1.CodFase)
                    sCad = sCad & "    AND Jornada  > " & Trim(strF1.Jornada)
                    sCad = sCad & "    AND idEstado = 0"
                    sCad = sCad & "    AND ((idLoc = " & Trim(strF1.idLoc) & " AND idVis = " & Trim(strF1.idVis) & ")"
                    sCad = sCad & "    OR (idLoc = " & Trim(strF1.idVis) & " AND idvis = " & Trim(strF1.idLoc) & "))"

                    Rs = New ADODB.Recordset
                    Rs.Open(sCad, bdMySqlM, 2, 3)
                    While Not Rs.EOF
                        Rs.Fields("idEstado").Value = 100
                        Rs.Update()
                        Rs.MoveNext()
                    End While
                    Rs.Close()
                    Rs = Nothing
                Catch ex As Exception

                End Try

        End Select

    End Function

    ''' <summary>
    ''' MySQL lookup of the local calendar row for strF1, limited to the current competition. It
    ''' first searches by idCalElvitra, then by CodFase, Jornada and both local team ids. A row
    ''' found the second way gets idCalElvitra stamped, so later runs hit the first query. Both copy
    ''' idEstado into iEstadoPrevio. Returns -1 when nothing matches, when the flag is already down
    ''' or on any error; errors also clear the flag.
    ''' </summary>
    Public Function AdivinarIdPartidoGsMySql(ByVal bdMySqlTmp As ADODB.Connection, ByRef bConnectionMysql As Boolean) As Integer
        Dim Rs As ADODB.Recordset
        Dim sSql As String
        Dim sIdentificadorPartido As String

        If bConnectionMysql = False Then
            Return -1
        End If

        sSql = "SELECT idCal, idEstado FROM Calendario WHERE idCalElvitra = " & Trim(strF1.game_id)
        sSql = sSql & " AND idCompe = " & Trim(strF1.idCompe)

        Rs = New ADODB.Recordset

        Try
            Rs.Open(sSql, bdMySqlTmp)
            If Not Rs.EOF Then
                AdivinarIdPartidoGsMySql = Rs.Fields("IdCal").Value
                strF1.iEstadoPrevio = Rs.Fields("idEstado").Value
                Rs.Close()
                Rs = Nothing
                Exit Function
            End If
            Rs.Close()
            Rs = Nothing

            '----------------------------------------------------------------------------------------------------------
            ' no hay partido con el mismo Id de Elvitra... buscamos calendario a ver si está y le actualizamos el id.
            '----------------------------------------------------------------------------------------------------------
            sSql = "SELECT * FROM Calendario WHERE"
            sSql = sSql & " idCompe = " & Trim(strF1.idCompe)
            sSql = sSql & " AND CodFase = " & Trim(strF1.CodFase)
            ' Unlike AdivinarIdPartidoGs, phase matches are also compared on Jornada here, not
            ' JornadaFase.
            sSql = sSql & " AND Jornada = " & Trim(strF1.Jornada)
            sSql = sSql & " AND idLoc = " & Trim(strF1.idLoc)
            sSql = sSql & " AND idVis = " & Trim(strF1.idVis)

            Try
                Rs = New ADODB.Recordset
                Rs.Open(sSql, bdMySqlTmp, 2, 3)
                If Not Rs.EOF Then
                    AdivinarIdPartidoGsMySql = Rs.Fields("idCal").Value
                    Rs.Fields("idCalElvitra").Value = strF1.game_id
                    strF1.iEstadoPrevio = Rs.Fields("idEstado").Value
                    Rs.Update()
                Else

                    If (strF1.idLoc > 0 And strF1.idVis > 0) Then
                        sIdentificadorPartido = "Competición Elvitra: " & strF1.Competition & " - idPartidoElvitra = " & Trim(strF1.game_id) & " - Matchday = " & Trim(strF1.matchday)
                        sIdentificadorPartido = sIdentificadorPartido & " - Equipo Local =  " & Trim(strF1.Loc) & " (idEqElvitra = " & Trim(strF1.home_team_id) & ", idEqGs = " & Trim(strF1.idLoc) & ")"
                        sIdentificadorPartido = sIdentificadorPartido & " - Equipo Visitante = " & Trim(strF1.Vis) & "(idEqElvitra = " & Trim(strF1.away_team_id) & ", idEqGs = " & Trim(strF1.idVis) & ")"
                        sIdentificadorPartido = sIdentificadorPartido & " - Codigo de Fase Gs = " & Trim(strF1.CodFase) & ", Jornada = " & Trim(strF1.Jornada)
                        ' The not-found mail goes out only for matches still in state 0. Every
                        ' unmatched match still gets a line in the caller's TextoCorreo.
                        If (strF1.estado = 0) Then
                            Enviarcorreo("", "Importar Resultados/Calendarios de Elvitra", "No se ha encontrado en el Calendario de Privabex el partido descrito a continuación:" & vbNewLine & sIdentificadorPartido, TIPO_MAIL_2)
                        End If
                    End If

                    AdivinarIdPartidoGsMySql = -1
                End If
                Rs.Close()
                Rs = Nothing
            Catch ex As Exception
                ' This inner handler clears the flag and returns -1 without a log or mail.
                bConnectionMysql = False
                sIdentificadorPartido = "Competición Elvitra: " & strF1.Competition & " - idPartidoElvitra = " & Trim(strF1.game_id) & " - Matchday = " & Trim(strF1.matchday)
                sIdentificadorPartido = sIdentificadorPartido & " - Equipo Local =  " & Trim(strF1.Loc) & " (idEqElvitra = " & Trim(strF1.home_team_id) & ", idEqGs = " & Trim(strF1.idLoc) & ")"
                sIdentificadorPartido = sIdentificadorPartido & " - Equipo Visitante = " & Trim(strF1.Vis) & "(idEqElvitra = " & Trim(strF1.away_team_id) & ", idEqGs = " & Trim(strF1.idVis) & ")"
                sIdentificadorPartido = sIdentificadorPartido & " - Codigo de Fase Gs = " & Trim(strF1.CodFase) & ", Jornada = " & Trim(strF1.Jornada)
                AdivinarIdPartidoGsMySql = -1
            End Try

        Catch ex As Exception
            bConnectionMysql = False
            WriteLogFutbol("AdivinarIdPartidoGsMysql,  error: " & ex.ToString)
            Enviarcorreo("", "ERROR: Importar Resultados/Calendarios de Elvitra", "Error: " & ex.ToString, TIPO_MAIL_2)
            AdivinarIdPartidoGsMySql = -1
        End Try

    End Function

    ''' <summary>
    ''' True when the competition has at least one Calendario row. There is no handler, so an error
    ''' reaches CheckIFCompeticionActualizable's catch, which treats it as a connection failure.
    ''' </summary>
    Public Function ExisteCalendarioCompeticion(ByVal idCompe As Integer) As Boolean
        Dim Rs As ADODB.Recordset
        Dim sCad As String

        sCad = "SELECT idCal FROM Calendario WHERE idCompe = " & Trim(idCompe)
        Rs = New ADODB.Recordset
        Rs.Open(sCad, bdMySqlM)
        If Not Rs.EOF Then
            ExisteCalendarioCompeticion = True
        Else
            ExisteCalendarioCompeticion = False
        End If
        Rs.Close()
        Rs = Nothing
    End Function


    '***************************************************************************
    '***************************************************************************
    '***************************************************************************
    ' PARA LA INFO PUBLICITARIA DE f26...
    '***************************************************************************
    '***************************************************************************
    '***************************************************************************

    Public Function ActualizarClfSiNecesarioMySqlF26() As String
        Dim Rs As Recordset
        Dim TFases As Short
        Dim Njornadas As Short
        Dim NVictorias As Short
        Dim sCad As String

        '---------------------------------------------------------------------------------------------------------------------------
        ' ver si necesita CLF o no...
        '---------------------------------------------------------------------------------------------------------------------------
        If (strF26.CodFase = 0) Then
            ActualizarClfSiNecesarioMySqlF26 = ""
            Exit Function
        End If

        Dim sIdentificadorPartido As String
        Dim sResultado As String

        sCad = "SELECT * FROM CompeticionesFases WHERE "
        sCad = sCad & " idCompe = " & Trim(strF26.idCompe)
        sCad = sCad & " AND  CodFase = " & Trim(strF26.CodFase)
        Rs = New ADODB.Recordset
        Rs.Open(sCad, bdMySqlM)
        If Not Rs.EOF Then
            TFases = Rs.Fields("TFases").Value
            Njornadas = Rs.Fields("NJornadas").Value
            NVictorias = Rs.Fields("NVictorias").Value
        Else
            TFases = 0
            Njornadas = 0
            NVictorias = 0
        End If
        Rs.Close()
        Rs = Nothing
        Select Case TFases
            Case 1
                '----------------------------------------------------
                '-Competicion Sin Jornadas Y un Solo Partido
                '-Busca Alineación x Clf  Segun resultado
                '----------------------------------------------------
                If strF26.home_score > strF26.away_score Then
                    ActualizarClfSiNecesarioMySqlF26 = "L"
                ElseIf strF26.home_score < strF26.away_score Then
                    ActualizarClfSiNecesarioMySqlF26 = "V"
                ElseIf (strF26.home_penalty_score > strF26.away_penalty_score) Then
                    ActualizarClfSiNecesarioMySqlF26 = "L"
                ElseIf (strF26.home_penalty_score < strF26.away_penalty_score) Then
                    ActualizarClfSiNecesarioMySqlF26 = "V"
                Else
                    sIdentificadorPartido = "Competición Elvitra: " & strF26.Competition & " - idPartidoElvitra = " & Trim(strF26.game_id) & " - Matchday = " & Trim(strF26.Jornada)
                    sIdentificadorPartido = sIdentificadorPartido & " - Equipo Local = " & Trim(strF26.Loc) & " (idEqElvitra = " & Trim(strF26.home_team_id) & ", idEqGs = " & Trim(strF26.idLoc) & ")"
                    sIdentificadorPartido = sIdentificadorPartido & " - Equipo Visitante = " & Trim(strF26.Vis) & "(idEqElvitra = " & Trim(strF26.away_team_id) & ", idEqGs = " & Trim(strF26.idVis) & ")"
                    sIdentificadorPartido = sIdentificadorPartido & " - Codigo de Fase Gs = " & Trim(strF26.CodFase) & ", Jornada = " & Trim(strF26.Jornada)
                    sResultado = ". Resultado: " & Trim(strF26.home_score) & " - " & Trim(strF26.away_score) & ", Serie penaltis: " & Trim(strF26.home_penalty_score) & " - " & Trim(strF26.away_penalty_score)
                    WriteLogFutbol("ERROR en resultado: " & sIdentificadorPartido & sResultado)
                    Enviarcorreo("", "ATENCION!!! Importar Resultados/Calendarios. Resultado de partido NO COMPLETO", "El resultado de los penaltis no es correcto. " & vbNewLine & sIdentificadorPartido & sResultado, TIPO_MAIL_2)
                    ActualizarClfSiNecesarioMySqlF26 = "?"
                End If
            Case 2
                '----------------------------------------------------
                '-Competicion Con Jornadas Ida y vuelta
                '-Busca Alineación x Goles todos contra todos
                '----------------------------------------------------
                If (strF26.Jornada = 1) Then
                    ActualizarClfSiNecesarioMySqlF26 = "?"
                    Exit Function
                End If

                ' The other leg must be finished (idEstado 7) and have the teams swapped; without
                ' it the result is "?".
                sCad = "SELECT * FROM Calendario WHERE idCompe = " & Trim(strF26.idCompe)
                sCad = sCad & " AND CodFase = " & Trim(strF26.CodFase)
                sCad = sCad & " AND idLoc = " & Trim(strF26.idVis)
                sCad = sCad & " AND idVis = " & Trim(strF26.idLoc)
                sCad = sCad & " AND idEstado = 7"

                Rs = New ADODB.Recordset
                Rs.Open(sCad, bdMySqlM)
                If Not Rs.EOF Then
                    If ((strF26.home_score + Rs.Fields("ResVis").Value) > (strF26.away_score + Rs.Fields("ResLoc").Value)) Then
                        ActualizarClfSiNecesarioMySqlF26 = "L"
                    ElseIf ((strF26.home_score + Rs.Fields("ResVis").Value) < (strF26.away_score + Rs.Fields("ResLoc").Value)) Then
                        ActualizarClfSiNecesarioMySqlF26 = "V"
                    ElseIf (strF26.away_score < Rs.Fields("ResVis").Value) Then
                        ActualizarClfSiNecesarioMySqlF26 = "L"
                    ElseIf (strF26.away_score > Rs.Fields("ResVis").Value) Then
                        ActualizarClfSiNecesarioMySqlF26 = "V"
                    ElseIf (strF26.home_penalty_score > strF26.away_penalty_score) Then
                        ActualizarClfSiNecesarioMySqlF26 = "L"
                    ElseIf (strF26.home_penalty_score < strF26.away_penalty_score) Then
                        ActualizarClfSiNecesarioMySqlF26 = "V"
                    Else
                        sIdentificadorPartido = "Competición Elvitra: " & strF26.Competition & " - idPartidoElvitra = " & Trim(strF26.game_id) & " - Matchday = " & Trim(strF26.Jornada)
                        sIdentificadorPartido = sIdentificadorPartido & " - Equipo Local = " & Trim(strF26.Loc) & " (idEqElvitra = " & Trim(strF26.home_team_id) & ", idEqGs = " & Trim(strF26.idLoc) & ")"
                        sIdentificadorPartido = sIdentificadorPartido & " - Equipo Visitante = " & Trim(strF26.Vis) & "(idEqElvitra = " & Trim(strF26.away_team_id) & ", idEqGs = " & Trim(strF26.idVis) & ")"
                        sIdentificadorPartido = sIdentificadorPartido & " - Codigo de Fase Gs = " & Trim(strF26.CodFase) & ", Jornada = " & Trim(strF26.Jornada)
                        sResultado = ". Resultado: " & Trim(strF26.home_score) & " - " & Trim(strF26.away_score) & ", Serie penaltis: " & Trim(strF26.home_penalty_score) & " - " & Trim(strF26.away_penalty_score)
                        WriteLogFutbol("ERROR en resultado: " & sIdentificadorPartido & sResultado)
                        Enviarcorreo("", "ATENCION!!! Importar Resultados/Calendarios. Resultado de partido NO COMPLETO", "El resultado de los penaltis no es correcto. " & vbNewLine & sIdentificadorPartido & sResultado, TIPO_MAIL_2)
                        ActualizarClfSiNecesarioMySqlF26 = "?"
                    End If
                Else
                    ActualizarClfSiNecesarioMySqlF26 = "?"
                End If
                Rs.Close()
                Rs = Nothing
            Case 6
                '----------------------------------------------------
                '  - Competición Con Jornadas eliminatorias
                '    Busca Alineación x Clf  Segun enfrentamientos
                '----------------------------------------------------
                ActualizarClfSiNecesarioMySqlF26 = CalcularResultadoPlayOffF26MySql(bdMySqlM, NVictorias)
            Case Else
                '--------------------
                '- Sin Clasificación
                '--------------------
                ActualizarClfSiNecesarioMySqlF26 = ""
        End Select
    End Function

    ''' <summary>
    ''' Returns False only when the competition row for this feed competition and season has
    ''' idTipoClasificacion 10000. A missing row, a flag that is down on entry or a query error all
    ''' return True. Errors are logged and mailed and clear the flag.
    ''' </summary>
    Public Function CheckIHayQueCalcularClasificacion(ByVal bdMySqlTmp As ADODB.Connection, ByRef bConexionMySqlTmp As Boolean, ByVal idCompeElvitra As Integer, ByVal idSeasonElvitra As Integer) As Boolean
        Dim Sql As String
        Dim Rs As ADODB.Recordset

        If bConexionMySqlTmp = False Then
            Return True
        End If

        Sql = "SELECT idTipoClasificacion FROM Competiciones WHERE idCompeElvitra  = " & Trim(idCompeElvitra) & " AND idSeasonElvitra = " & Trim(idSeasonElvitra)
        Rs = New ADODB.Recordset
        Try
            Rs.Open(Sql, bdMySqlTmp)
            If Not Rs.EOF Then
                If Rs.Fields("idTipoClasificacion").Value = 10000 Then
                    CheckIHayQueCalcularClasificacion = False
                Else
                    CheckIHayQueCalcularClasificacion = True
                End If
            Else
                CheckIHayQueCalcularClasificacion = True
            End If
            Rs.Close()
            Rs = Nothing
        Catch ex As Exception
            WriteLogFutbol("CheckIHayQueCalcularClasificacion: Err: " & ex.ToString)
            Enviarcorreo("", "Tenis/basket/F13-F1-F3 Importer, ERROR CheckIHayQueCalcularClasificacion", "CheckIHayQueCalcularClasificacion: Ejecuatnado la sentencia SQL = " & Sql & ". Error " & ex.ToString, TIPO_MAIL_2)
            bConexionMySqlTmp = False
            Return True
        End Try
    End Function

    ' -------------------------------------------------------------------
    ' --- FECHA VALIDAR que tenga formato fecha correcto y que el año no se salga de lo normal
    ' -------------------------------------------------------------------
    Public Function FechaValida(ByVal sFecha As String) As Boolean
        Dim sAño As String

        FechaValida = True

        If IsDate(sFecha) = False Then
            FechaValida = False
            Exit Function
        End If

        sAño = Year(sFecha)
        If CInt(sAño) < 1900 Or CInt(sAño) > 2050 Then
            FechaValida = False
        End If

    End Function
    '------------------------------------------------------------------------------
    '- FUncion que comprueba si el partido está casado en el calendario.
    '  En caso negativo devuelve como valor -1, en el caso de calendario una vez
    '  realizado el matching devuelve el Id de partido
    '-----------------------------------------------------------------------------
    Public Function CheckIfPartidoCasadoMySqlF(ByVal bdMySqlTmp As ADODB.Connection, ByRef bConexionMySqlTmp As Boolean) As Integer
        Dim sCad As String
        Dim Rs As ADODB.Recordset

        ' When the flag is already down the function returns 0. The caller's <= 0 test treats 0
        ' like not found, but that caller also requires the flag to be up.
        If bConexionMySqlTmp = False Then
            Exit Function
        End If

        CheckIfPartidoCasadoMySqlF = -1
        ' The search is not limited to the current competition: any row carrying this feed game id
        ' counts.
        sCad = "SELECT idCal FROM Calendario WHERE idCalElvitra = " & Trim(strF1.game_id)
        Rs = New ADODB.Recordset
        Try
            Rs.Open(sCad, bdMySqlTmp)
            If Not Rs.EOF Then
                CheckIfPartidoCasadoMySqlF = Rs.Fields("IdCal").Value
            End If
            Rs.Close()
            Rs = Nothing
        Catch ex As Exception
            bConexionMySqlTmp = False
            WriteLogFutbol(" CheckIfPartidoCasadoMySqlF,  error: " & ex.ToString)
            Enviarcorreo("", "CheckIfPartidoCasadoMySqlF: ERROR: Importar Resultados/Calendarios de Elvitra", "SQL= " & sCad & ". Error: " & ex.ToString, TIPO_MAIL_2)
            CheckIfPartidoCasadoMySqlF = -1
        End Try

    End Function

    ''' <summary>
    ''' Runs the ACTUALIZA_QUI generation of OE_DLL_XML_MYSQL for competition idCompe with a pattern
    ''' such as COM=57&amp;JOR=0, passing the Unidad_Servidor and Unidad_Online roots with fixed
    ''' subfolders. For the incomplete-data and XML results, the text left in sCad is logged; other
    ''' results are not reported. An exception clears the connection flag and logs its hash code and
    ''' message.
    ''' </summary>
    Public Sub Actualizar_Quiniela_MySQL(ByVal bdMySqlTmp As ADODB.Connection, ByRef bConexionMySqlTmp As Boolean, ByVal idCompe As Integer)
        Dim sCad As String
        Dim Resultado As Integer
        Dim strPatron As String = ""

        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        If bConexionMySqlTmp = False Then
            Exit Sub
        End If

        Try
            sCad = ""
            strPatron = "COM=" & Trim(idCompe)
            strPatron = strPatron & "&JOR=" & 0
            Resultado = dll_Xml_MySQL.Generar_Xml(bdMySqlTmp, "ACTUALIZA_QUI", Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_Online, "\drasara\OnLine\", strPatron, sCad)
            Select Case Resultado
                Case OE_DLL_XML_MYSQL.Codigo_Resultado.Resultado_Ok
                Case OE_DLL_XML_MYSQL.Codigo_Resultado.Rs_Sin_Datos
                Case OE_DLL_XML_MYSQL.Codigo_Resultado.Error_Datos_Incompletos
                    WriteLogFutbol(sCad)
                Case OE_DLL_XML_MYSQL.Codigo_Resultado.Error_XML
                    WriteLogFutbol(sCad)
                Case OE_DLL_XML_MYSQL.Codigo_Resultado.Error_de_MYSQL
                Case Else

            End Select
        Catch ex As Exception
            bConexionMySqlTmp = False
            sCad = " ERROR[" & ex.GetHashCode.ToString & "] !!!!. " & ex.Message.ToString
            WriteLogFutbol(sCad)
        End Try

        dll_Xml_MySQL = Nothing
    End Sub

    ''' <summary>
    ''' Returns the idCompe of the first open competition with idTipoCompe 10, -1 if there is none,
    ''' and 0 when the flag is already down. A query error clears the flag and leaves the -1 set
    ''' before the query.
    ''' </summary>
    Public Function GetIdCompeQuiniela(ByVal bdMySqltmp As ADODB.Connection, ByRef bConexionMySqlTmp As Boolean) As Integer
        Dim Rs As ADODB.Recordset
        Dim sCad As String

        If bConexionMySqlTmp = False Then
            Exit Function
        End If
        GetIdCompeQuiniela = -1

        Rs = New ADODB.Recordset
        sCad = "SELECT idCompe FROM Competiciones WHERE idTipoCompe = 10 AND idEstado = 0"
        Try
            Rs.Open(sCad, bdMySqltmp)
            If Not Rs.EOF Then
                GetIdCompeQuiniela = Rs.Fields("idCompe").Value
            Else
                GetIdCompeQuiniela = -1
            End If
            Rs.Close()
            Rs = Nothing
        Catch ex As Exception
            bConexionMySqlTmp = False
            WriteLogFutbol("GetIdCompeQuiniela, err: " & ex.ToString)
        End Try
    End Function

End Module

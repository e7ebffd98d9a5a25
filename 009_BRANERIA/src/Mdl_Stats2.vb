' Imports a sports results XML file into the database tables reached through the odbcMysql
' connection. CargarResultadosPrueba loads the document and walks every event node; for each one
' it fills the shared strStatsPrueba record, registers phase and series rows in Conceptos and
' upserts the CalendarioPruebas row. When asked, it also stores the results as Noticias rows.
' Result data travels through the module-wide records strStatsResult and strStatsResult2:
' ResetstrResult clears them, one of the StatsGetResultado routines fills them from XML and
' lookups, and DarDeAltaResultado writes them together with any medal. Call order matters because
' state passes only through these shared records: StatsSalvarPrueba must run before results are
' stored, since the id it returns becomes strStatsPrueba.idAgenda, the key used by the Noticias
' duplicate check and by BorrarResultadosPrueba. Failures are reported with MsgBox and mostly end
' the current routine, not the whole import.
Imports System.Math
Imports System.Data.Odbc
Module Mdl_Stats2
    ''' <summary>
    ''' Holds the whole results document loaded by CargarResultadosPrueba; it is not released when
    ''' that function returns.
    ''' </summary>
    Private XmlFileRes As Xml.XmlDocument
    ''' <summary>
    ''' Reused for two different node lists inside CargarResultadosPrueba, first the eventTypeItem
    ''' nodes and then every event node, and set to Nothing after each use.
    ''' </summary>
    Private XmlEvents As Xml.XmlNodeList
    ''' <summary>
    ''' Result nodes of the event currently being stored, set by StatsSalvarResultadosPrueba; the
    ''' per-result routines get one node at a time, while the head-to-head routines get the whole
    ''' list and read only entries 0 and 1.
    ''' </summary>
    Private xmlItems As Xml.XmlNodeList
    Private xmlPar As Xml.XmlNodeList
    Private xmlItem As Xml.XmlNodeList
    Private xmlTeams As Xml.XmlNodeList
    Private xmlTeam As Xml.XmlNodeList
    Private xmlcountry As Xml.XmlNodeList
    '***********************************************************************************************************************
    ' Proceso recorrido fichero xml resuldatos de pruebas
    '***********************************************************************************************************************
    Public Function CargarResultadosPrueba(ByVal szFile As String, ByVal bClfGeneral As Boolean, ByVal bMedallas As Boolean, ByVal bBorrarMedallas As Boolean, ByVal bResultados As Boolean) As String
        ' Returns the text of strStatsPrueba.hasCumulativeResults after all events are processed.
        ' Per event it reads type, phase, round, status and venue into strStatsPrueba, then calls
        ' StatsSalvarDatosPrueba to write concepts and the calendar row. Only when bResultados is
        ' set and the mapped status allows it does it call StatsSalvarResultadosPrueba.
        ' bBorrarMedallas clears the medal table for this prueba once, before any event is read.
        ' bClfGeneral switches every event of the file to the general classification path, and
        ' bMedallas enables rank-based medals.
        Dim hasCumuativeResults As String
        Dim idTemporada As String
        Dim codi_Oficial As String
        Dim codi_Oficial2 As String

        ' The early exit below leaves this value, the string form of the Boolean False, as the
        ' result instead of the "true"/"false" text that the normal path returns.
        CargarResultadosPrueba = False
        XmlFileRes = New Xml.XmlDocument
        ' Load is outside any Try, so a missing or malformed file raises straight to the caller
        ' before any table is touched.
        XmlFileRes.Load(szFile)
        ' Datos del deporte
        XmlEvents = XmlFileRes.SelectNodes("//eventType/eventTypeItem")
        If XmlEvents.Count > 0 Then
            strStatsDG.idEventType = Trim(XmlEvents(0).SelectSingleNode("eventTypeId").InnerText)
        Else
            MsgBox("error CargarResultadosPrueba, no hay nodo eventType/eventTypeItem")
            Exit Function
        End If
        XmlEvents = Nothing
        'No cojo el medallero de las pruebas pq no lo hace xq puede haber más de uno en cada prueba
        ActualizarTipoEnfrentamientoPrueba(strStatsDG.idPrueba, strStatsDG.idEventType)
        If bBorrarMedallas Then
            ' The delete happens before any event is stored, so medals awarded later by
            ' DarDeAltaResultado are the only ones left for this prueba after a run with this
            ' flag.
            Stats_Medallero_Eliminar_Medallas_Prueba(strStatsDG.idDeporteOlimpico, strStatsDG.idPrueba, strStatsDG.idGender, 0)
        End If
        ' The reset must come before the next three assignments, because it sets bClfGeneral and
        ' bMedallas to False and idFaseClfGeneral to 0.
        resetStrStatsPrueba()
        ' A nonzero value is the Jornada of an existing general classification calendar row. The
        ' individual and NOC result routines use it to skip the isMedal-driven medal rule for
        ' every event of this prueba.
        strStatsPrueba.idFaseClfGeneral = Existe_ClfGeneralPruebaEnCalendarioPruebas(Trim(strStatsDG.idCompe), Trim(strStatsDG.idPrueba))
        strStatsPrueba.bClfGeneral = bClfGeneral
        strStatsPrueba.bMedallas = bMedallas

        XmlEvents = XmlFileRes.SelectNodes("//event")
        ' Counts all event nodes in the file. A count of exactly 1 lets the bMedallas rule hand
        ' out medals by rank without looking at the phase name.
        strStatsPrueba.numeroEventos = XmlEvents.Count
        ' strStatsPrueba is not reset between events. Fields that are only written on some paths,
        ' such as hasCumulativeResults or pairName when an event has no phases, keep the value
        ' left by an earlier event.
        For iInd As Integer = 0 To XmlEvents.Count - 1
            Try
                ' Manejo a mano el del deporte pq sino se pone el del faseevento
                strStatsPrueba.idEventType = Trim(XmlEvents(iInd).SelectSingleNode("eventUnitType/eventUnitTypeId").InnerText)
            Catch ex As Exception
                ' The event still continues with the file-level type after the message box, so a
                ' missing eventUnitType only changes which branches below are taken.
                strStatsPrueba.idEventType = strStatsDG.idEventType
                MsgBox("Error: " & ex.ToString)
            End Try
            ' These four reads have no Try; an event lacking any of these elements raises a null
            ' reference that ends the whole import, since the loop itself is not guarded.
            strStatsPrueba.idEvent = Trim(XmlEvents(iInd).SelectSingleNode("eventId").InnerText)
            strStatsPrueba.olympicEventDescription = Trim(XmlEvents(iInd).SelectSingleNode("olympicEventDescription").InnerText)
            strStatsPrueba.olympicEventId = Trim(XmlEvents(iInd).SelectSingleNode("olympicEventId").InnerText)
            strStatsPrueba.hasPhaseResults = Trim(XmlEvents(iInd).SelectSingleNode("hasPhaseResults").InnerText)
            Try
                ' A missing hasCumulativeResults element counts as "false".
                hasCumuativeResults = Trim(XmlEvents(iInd).SelectSingleNode("hasCumulativeResults").InnerText)
            Catch ex As Exception
                hasCumuativeResults = "false"
            End Try
            ' The flag is only ever raised here, never lowered. Example: with three events where
            ' only the second reports true, the second and third events both run the cumulative
            ' branches, and the function returns "true".
            If UCase(hasCumuativeResults) = "TRUE" Then
                strStatsPrueba.hasCumulativeResults = "true"
            End If
            ' GetFechaUTCEvent returns an empty string when no UTC date is present;
            ' StatsSalvarPrueba then writes empty date fields.
            strStatsPrueba.FechaUtc = GetFechaUTCEvent(XmlEvents(iInd))
            ' Besides returning the phase id, GetDatosPhaseEvent sets phaseName and pairName as
            ' side effects. StatsDefinirSeriesFases and the medal rules read those fields later,
            ' so this call must stay before StatsSalvarDatosPrueba.
            strStatsPrueba.phaseId = GetDatosPhaseEvent(XmlEvents(iInd))
            Try
                strStatsPrueba.estadoId = Trim(XmlEvents(iInd).SelectSingleNode("eventStatus/eventStatusId").InnerText)
            Catch ex As Exception
                strStatsPrueba.estadoId = "0"
            End Try
            strStatsPrueba.gender = Trim(XmlEvents(iInd).SelectSingleNode("gender/abbreviation").InnerText)
            strStatsPrueba.estadioId = Trim(XmlEvents(iInd).SelectSingleNode("venue/venueId").InnerText)
            strStatsPrueba.estadio = Trim(XmlEvents(iInd).SelectSingleNode("venue/name").InnerText)
            Try
                ' An empty isMedal matches none of the medal cases in the result routines, so only
                ' the bMedallas rule can award medals for such an event.
                strStatsPrueba.isMedal = Trim(XmlEvents(iInd).SelectSingleNode("isMedal").InnerText)
            Catch ex As Exception
                strStatsPrueba.isMedal = ""
            End Try

            ' Si el tipo de enfrentamientoes individual(1) tenemos el nodo eventRound
            'para el tipo de enfrentamiento pareja(3), equipo(5) no lo hay
            'pag 162
            ' Tipos de enfrentamiento
            'Value   Type of competition	Definition
            '1	Individual traditional	Common Beginning
            '7	Individual – ranked	Start order not defined.  Controlled by measurements without timing
            '9	Individual – race	Racing in lanes (lane number defined)
            '3	Pair	Multiple participants as one unit with racing
            '4	Pair – ranked	Multiple participants as one unit without racing
            '6	Pair – race	Multiple participants as one unit with lanes
            '5	Team	Multiple participants with points (all/partial scores) or result
            '2	Team – ranked	Multiple participants with ranked result
            Select Case (strStatsPrueba.idEventType)
                ' For the individual types the round is optional. Example: an event of type "9"
                ' without an eventRound element gets an empty round id and name, and
                ' StatsDefinirSeriesFases then skips both series blocks for it.
                Case "1", "7", "9"
                    Try
                        strStatsPrueba.eventRoundId = Trim(XmlEvents(iInd).SelectSingleNode("eventRound/eventRoundId").InnerText)
                        strStatsPrueba.eventRoundName = Trim(XmlEvents(iInd).SelectSingleNode("eventRound/name").InnerText)
                    Catch ex As Exception
                        strStatsPrueba.eventRoundId = ""
                        strStatsPrueba.eventRoundName = ""
                    End Try
                ' Pair and team types never read eventRound, so their round id and name are always
                ' empty. In StatsDefinirSeriesFases this makes Serie "-" and skips the type 55 and
                ' type 57 concepts.
                Case "3", "4", "6", "5"
                    strStatsPrueba.eventRoundId = ""
                    strStatsPrueba.eventRoundName = ""
                ' Any other type, including "2", is read like the individual types.
                Case Else
                    Try
                        strStatsPrueba.eventRoundId = Trim(XmlEvents(iInd).SelectSingleNode("eventRound/eventRoundId").InnerText)
                        strStatsPrueba.eventRoundName = Trim(XmlEvents(iInd).SelectSingleNode("eventRound/name").InnerText)
                    Catch ex As Exception
                        strStatsPrueba.eventRoundId = ""
                        strStatsPrueba.eventRoundName = ""
                    End Try

            End Select
            ' En principio solo proceso la fase para Series, Cuartos de final, semifinal, final, medalla de bronce
            ' eventRound/name
            ' Si hay clasificación PODGORICA 2017
            If Not strStatsPrueba.bClfGeneral Then
                ' The normal path keeps the round id read above, so each round gets its own
                ' calendar row keyed by phase and round.
                StatsSalvarDatosPrueba(bResultados)
            Else
                ' In the general classification path the round id is replaced by a synthetic one.
                ' Example: phaseId "12" gives 1000012, the same Orden that
                ' StatsDefinirSeriesFasesClfGeneral registers as a type 57 concept. A non-numeric
                ' or empty phaseId makes CInt raise here.
                strStatsPrueba.eventRoundId = Trim(1000000 + CInt(strStatsPrueba.phaseId))
                StatsSalvarDatosPrueba(bResultados)
                ' Overrides the calendar id just returned by StatsSalvarPrueba with the agenda
                ' selected in strPruebaSel, so results of a classification file are keyed to that
                ' entry in Noticias.
                strStatsPrueba.idAgenda = strPruebaSel.idAgenda
            End If
            If bResultados Then
                ' estadoId was already remapped by StatsSalvarDatosPrueba. Source status 0, 5 or
                ' 16 becomes 7 and source 3 becomes 1, so these are stored. Source 7 becomes 100
                ' and source 6 becomes 9, so these are not.
                If strStatsPrueba.estadoId = 7 Or strStatsPrueba.estadoId = 1 Then
                    StatsSalvarResultadosPrueba(XmlEvents(iInd))
                End If
            End If
        Next
        XmlEvents = Nothing
        ' Returns the text "true" if any event reported cumulative results, otherwise the "false"
        ' set by resetStrStatsPrueba.
        CargarResultadosPrueba = strStatsPrueba.hasCumulativeResults
    End Function
    ' Obtiene de eventUnitType UTC
    Public Function GetFechaUTCEvent(ByVal xmlNodo As Xml.XmlNode)
        ' Scans every startDate/date child and keeps the full text of the last one whose dateType
        ' is exactly UTC; with none it returns an empty string. The return type is the implicit
        ' Object, so the string comes back boxed.
        Dim sFechaUTC As Object = ""
        Dim xmlFechas As Xml.XmlNodeList
        Dim iIndF As Int16
        Dim sTipFecha As String

        xmlFechas = xmlNodo.SelectNodes("startDate/date")
        For iIndF = 0 To xmlFechas.Count - 1
            Try
                sTipFecha = Trim(xmlFechas(iIndF).SelectSingleNode("dateType").InnerText)
            Catch ex As Exception
                sTipFecha = ""
            End Try
            If sTipFecha = "UTC" Then
                sFechaUTC = Trim(xmlFechas(iIndF).SelectSingleNode("full").InnerText)
            End If
        Next
        GetFechaUTCEvent = sFechaUTC
    End Function
    ''' <summary>
    ''' Returns the phaseId of the last phase under eventUnitType/phases and leaves phaseName and
    ''' pairName from that same last phase in strStatsPrueba. With no phase nodes it returns an
    ''' empty string and blanks phaseName, but pairName keeps its previous value. A phase without
    ''' phaseId or name raises, because only pairName is guarded.
    ''' </summary>
    Public Function GetDatosPhaseEvent(ByVal xmlNodo As Xml.XmlNode) As String
        Dim xmlFases As Xml.XmlNodeList
        Dim iIndF As Int16
        GetDatosPhaseEvent = ""
        strStatsPrueba.phaseName = ""
        xmlFases = xmlNodo.SelectNodes("eventUnitType/phases/phase")
        For iIndF = 0 To xmlFases.Count - 1
            GetDatosPhaseEvent = Trim(xmlFases(iIndF).SelectSingleNode("phaseId").InnerText)
            If GetDatosPhaseEvent = "731" Then
                GetDatosPhaseEvent = Trim(xmlFases(iIndF).SelectSingleNode("phaseId").InnerText)
            End If
            strStatsPrueba.phaseName = Trim(xmlFases(iIndF).SelectSingleNode("name").InnerText)
            Try
                strStatsPrueba.pairName = Trim(xmlFases(iIndF).SelectSingleNode("units/pair/name").InnerText)
            Catch ex As Exception
                strStatsPrueba.pairName = ""
            End Try
        Next
    End Function
    ''' <summary>
    ''' Writes everything about one event except its results. It sets the participant type from the
    ''' file-level event type, resolves the venue, registers the phase and series concepts, remaps
    ''' the status code and finally upserts the calendar row, whose id becomes idAgenda. The concept
    ''' step must precede StatsSalvarPrueba, because StatsSalvarPrueba turns an empty eventRoundId
    ''' into "0", which would change the checks in StatsDefinirSeriesFases.
    ''' </summary>
    Public Sub StatsSalvarDatosPrueba(ByVal bResultados As Boolean)
        ' vemos si sigue la traducción de la prueba igual
        ActualizarTipoParticipantePrueba(-1)

        'Ponemos las series en conceptos, una la de roudname y la otra la de phasename y la de todo
        ' Observar PODGORICA 2017
        strStatsPrueba.idEstadioGarbeto = StatsGetIdEstadioGarbeto(strStatsPrueba.estadioId, strStatsPrueba.estadio, strStatsDG.idDeporteOlimpico)
        ' The classification variant ignores the real round and only registers the phase with the
        ' synthetic 1000000-based series.
        If Not strStatsPrueba.bClfGeneral Then
            StatsDefinirSeriesFases()
        Else
            StatsDefinirSeriesFasesClfGeneral()
        End If
        ' Translates the source status into the calendar status codes. Example: source "16"
        ' becomes "7" and source "3" becomes "1". Any code not listed, such as "2", becomes "0".
        Select Case (strStatsPrueba.estadoId)
            Case "0", "5", "16"
                strStatsPrueba.estadoId = "7"
            Case "3"
                strStatsPrueba.estadoId = "1"
            Case "6"
                strStatsPrueba.estadoId = "9"
            Case "7"
                strStatsPrueba.estadoId = "100"
            Case Else
                strStatsPrueba.estadoId = "0"
        End Select
        'Calendarioprueba.idEstado = 7 es cerrado 9 es cerrado pdte acta y 100 Cerrado con acta en web
        If Not bResultados Then
            ' Without results the calendar row is written with status 0 whatever the source said.
            strStatsPrueba.estadoId = "0"
        End If
        ' Receives an empty string when the calendar lookup fails, and "0" when a newly inserted
        ' row cannot be read back.
        strStatsPrueba.idAgenda = StatsSalvarPrueba()
    End Sub
    ' Obtiene el estadio, si no lo encuentra lo añade en la tabla estadio
    Public Function StatsGetIdEstadioGarbeto(ByVal idEstadioStats As String, nbStadioStats As String, idDeporteOlimpico As String) As Integer
        ' Maps a venue id from the file to a row of Estadios for the given sport. An empty id
        ' returns 0 without touching the database. If no row matches, a new one is inserted with
        ' an id from GetNewIdEnEstadios and the fixed country value 'ZZZ'. The result is 0
        ' whenever a query or the insert fails.
        Dim dt As DataTable
        Dim sqltmp As String
        Dim idEstadio As String
        StatsGetIdEstadioGarbeto = 0
        If Trim(idEstadioStats) = "" Then
            Exit Function
        End If
        ' The venue id and sport are concatenated into the SQL, so both must be numeric text for
        ' the query to run.
        sqltmp = "SELECT * FROM Estadios WHERE idEstadioElvitra = " & Trim(idEstadioStats)
        sqltmp = sqltmp + " AND idDeporte = " & Trim(idDeporteOlimpico) & ""
        dt = New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " + sqltmp + ". Err: " + ex.ToString)
            Exit Function
        End Try
        ' Only the first matching row is used when several share the same external id and sport.
        If dt.Rows.Count > 0 Then
            StatsGetIdEstadioGarbeto = dt.Rows(0)("idEstadio")
        Else
            ' Lo inserto en la tabla de estadios
            StatsGetIdEstadioGarbeto = GetNewIdEnEstadios()
            ' The id is reserved before the insert, and the function already returns it in case
            ' the insert succeeds.
            sqltmp = "INSERT INTO Estadios ("
            sqltmp += "idEstadio"
            sqltmp += ",nbEstadio"
            sqltmp += ",idEstadioElvitra"
            sqltmp += ",idDeporte"
            sqltmp += ",Pais"
            sqltmp += ") VALUES ("
            sqltmp += Trim(StatsGetIdEstadioGarbeto)
            sqltmp += ",'" & FormatMysqlText(nbStadioStats) & "'"
            sqltmp += "," & CInt(idEstadioStats)
            sqltmp += "," & CInt(idDeporteOlimpico)
            ' New venues get 'ZZZ' as country; the code never writes another value here.
            sqltmp += ",'ZZZ'"
            sqltmp += ")"
            Try
                Dim cmd As New OdbcCommand(sqltmp, odbcMysql)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) + ", Err: " + ex.ToString)
                ' A failed insert returns 0, the same value as an empty venue id, so callers
                ' cannot tell the two apart.
                StatsGetIdEstadioGarbeto = 0
                Exit Function
            End Try
        End If
        dt = Nothing
    End Function
    ''' <summary>
    ''' Registers the naming concepts for one event in Conceptos: the phase under type 54, the
    ''' series under type 55, the original phase name under type 56 and the series name under type
    ''' 57. When cumulative results are on, it also adds the synthetic classification series under
    ''' type 57. Each block looks the row up by idTipo and idConcepto, then updates or inserts it. A
    ''' failed query or write ends the routine, so later blocks are skipped for that event.
    ''' </summary>
    Public Sub StatsDefinirSeriesFases()
        Dim dt As DataTable
        Dim sqltmp As String
        Dim idPrueba As String
        Dim idCompe As String
        Dim orden As String
        Dim idJor As String
        Dim Ñ As String
        Dim Ni As String
        Dim Serie As String
        Dim Phase As String
        Dim idTipoVisor As String
        Dim nombreprueba As String
        Dim bClfGral As String
        Dim Fase As String
        Dim Concepto As String
        Dim FaseGarbeto As String


        Try
            ' Replace works in one pass over non-overlapping pairs, so a run of four spaces
            ' shrinks to two, not one.
            strStatsPrueba.phaseName = Replace(strStatsPrueba.phaseName, "  ", " ")
            strStatsPrueba.eventRoundName = Replace(strStatsPrueba.eventRoundName, "  ", " ")

            ' Concepto is the event description with the same double-space cleanup. It is only
            ' used to strip the event name out of the phase name below.
            Concepto = Replace(strStatsPrueba.olympicEventDescription, "  ", " ")
            ' Se puede sustituer Semifinals por Semifinal, pq cuando solo hay una les llama así
            If InStr(Concepto, "Semifinals") > 0 Then
                ' Example: "Men's Semifinals" becomes "Men's Semifinal", which then matches the
                ' singular form.
                Concepto = Replace(Concepto, "Semifinals", "Semifinal")
            End If
            ' Pong la salida n el catálogo para que tome la traducción de Stats
            Concepto = Replace(Concepto, "20km Walk", "20km Race Walk")
            ' Both walk names are renamed before use, so any later match against Concepto sees the
            ' "Race Walk" form.
            Concepto = Replace(Concepto, "50km Walk", "50km Race Walk")

            ' For pair and team events the event name is stripped from the phase name. Example:
            ' phaseName "Doubles Quarterfinal" with Concepto "Doubles" gives FaseGarbeto
            ' "Quarterfinal". Because the caller blanks eventRoundName for these types, Serie ends
            ' up as "-".
            If strStatsPrueba.idEventType = "3" Or strStatsPrueba.idEventType = "5" Then
                ' inscluye la fase y la serie en el rounds name
                FaseGarbeto = Trim(Replace(strStatsPrueba.phaseName, Concepto, ""))
                ' All hyphens are removed after the phase name, so a round name like "X Final -
                ' Heat 2" with phaseName "X Final" becomes "Heat 2".
                Serie = Trim(Replace(strStatsPrueba.eventRoundName, strStatsPrueba.phaseName, ""))
                Serie = Trim(Replace(Serie, "-", ""))
                If Serie = "" Then
                    Serie = "-"
                End If
            Else
                ' Other types keep the round and phase names unchanged.
                Serie = strStatsPrueba.eventRoundName
                FaseGarbeto = strStatsPrueba.phaseName
            End If
            ' El nombre de la fase (phase)
            sqltmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(54)
            ' An existing type 54 row is only read, never updated: its abrConcepto replaces
            ' FaseGarbeto and is reused as the abbreviation of the type 56 insert below.
            sqltmp = sqltmp + " AND idConcepto= " & Trim(strStatsPrueba.phaseId) & ""
            dt = New DataTable
            Try
                Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " + sqltmp + ". Err: " + ex.ToString)
                Exit Sub
            End Try
            ' When the phase is known, the name computed above is discarded in favour of the
            ' stored abbreviation.
            If dt.Rows.Count > 0 Then
                FaseGarbeto = Trim(dt.Rows(0)("abrConcepto"))
            Else
                ' A new phase row stores FaseGarbeto in all three name columns, with the sport id
                ' in idConceptoElvitra and the prueba id in nbConceptoGSM.
                sqltmp = "INSERT INTO Conceptos ("
                sqltmp += "idTipo"
                sqltmp += ",idConcepto"
                sqltmp += ",nbConcepto"
                sqltmp += ",nbConceptoIMG"
                sqltmp += ",abrConcepto"
                sqltmp += ",idConceptoElvitra"
                sqltmp += ",nbConceptoGSM"
                sqltmp += ",Where_In"
                sqltmp += ") VALUES ("
                sqltmp += Trim(54)
                sqltmp = sqltmp + "," & Trim(CInt(strStatsPrueba.phaseId))
                sqltmp = sqltmp + ",'" & FormatMysqlText(Trim(FaseGarbeto)) & "'"
                sqltmp = sqltmp + ",'" & FormatMysqlText(Trim(FaseGarbeto)) & "'"
                sqltmp = sqltmp + ",'" & FormatMysqlText(Trim(FaseGarbeto)) & "'"
                ' PODGORICA 2017
                sqltmp = sqltmp + "," & Trim(strStatsDG.idDeporteOlimpico)
                sqltmp = sqltmp + ",'" & Trim(strStatsDG.idPrueba) & "'"
                ' Where_In carries the season as the token "#<season>-", the same format the type
                ' 56 update appends to.
                sqltmp = sqltmp + ",'#" & Trim(idTemporada) & "-'"
                sqltmp += ")"
                Try
                    Dim cmd As New OdbcCommand(sqltmp, odbcMysql)
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sqltmp) + ", Err: " + ex.ToString)
                    Exit Sub
                End Try
            End If
            dt = Nothing
            ' Both "" and "-" mean there is no series to register, which covers pair and team
            ' events and any event without a round name.
            If Serie <> "" And Serie <> "-" Then
                ' El nombre de la serie (serie)
                sqltmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(55)
                ' The series row is keyed by the round id from the file.
                sqltmp = sqltmp + " AND idConcepto= " & Trim(strStatsPrueba.eventRoundId)
                dt = New DataTable
                Try
                    Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                    da.Fill(dt)
                    da.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " + sqltmp + ". Err: " + ex.ToString)
                    Exit Sub
                End Try
                If dt.Rows.Count > 0 Then
                    ' An existing series row keeps its names; only the phase link in HistoricoRes,
                    ' the pair name in Descripcion and the event id in abrConceptoElvitra are
                    ' refreshed.
                    sqltmp = "UPDATE Conceptos SET "
                    ' 2016-09-30 Añade el phaseId y pairname y codigo elvitra olimpico
                    sqltmp = sqltmp + "HistoricoRes='" & Trim(strStatsPrueba.phaseId) & "'"
                    sqltmp = sqltmp + ",Descripcion='" & FormatMysqlText(strStatsPrueba.pairName) & "'"
                    sqltmp = sqltmp + ",abrConceptoElvitra='" & Trim(strStatsPrueba.idEvent) & "'"
                    sqltmp = sqltmp + " WHERE idTipo = " & Trim(55)
                    sqltmp = sqltmp + " AND idConcepto= " & Trim(strStatsPrueba.eventRoundId)
                Else
                    ' A new series row stores Serie in all three name columns, plus the phase,
                    ' pair name and event id in the same columns the update writes.
                    sqltmp = "INSERT INTO Conceptos ("
                    sqltmp += "idTipo"
                    sqltmp += ",idConcepto"
                    sqltmp += ",nbConcepto"
                    sqltmp += ",nbConceptoING"
                    sqltmp += ",abrConcepto"
                    sqltmp += ",idConceptoElvitra"
                    sqltmp += ",nbConceptoGSM"
                    sqltmp += ",HistoricoRes"
                    sqltmp += ",Descripcion"
                    sqltmp += ",abrConceptoElvitra"
                    sqltmp += ",Where_In"
                    sqltmp += ") VALUES ("
                    sqltmp += Trim(55)
                    ' CInt here requires a numeric round id; a non-numeric one raises and is
                    ' caught by the outer handler, which ends the routine.
                    sqltmp = sqltmp + "," & Trim(CInt(strStatsPrueba.eventRoundId))
                    sqltmp = sqltmp + ",'" & FormatMysqlText(Serie) & "'"
                    sqltmp = sqltmp + ",'" & FormatMysqlText(Serie) & "'"
                    sqltmp = sqltmp + ",'" & FormatMysqlText(Serie) & "'"
                    'PODGORICA 2017
                    sqltmp = sqltmp + "," & Trim(strStatsDG.idDeporteOlimpico)
                    sqltmp = sqltmp + ",'" & Trim(strStatsDG.idPrueba) & "'"
                    sqltmp = sqltmp + ",'" & Trim(strStatsPrueba.phaseId) & "'"
                    'PODGORICA 2017
                    sqltmp = sqltmp + ",'" & FormatMysqlText(Trim(strStatsPrueba.pairName)) & "'"
                    sqltmp = sqltmp + ",'" & Trim(strStatsPrueba.idEvent) & "'"
                    sqltmp = sqltmp + ",'#" & Trim(idTemporada) & "-'"
                    sqltmp += ")"
                End If
                dt = Nothing
                '15/01/2016
                Try
                    ' A single execute serves whichever UPDATE or INSERT statement was built
                    ' above.
                    Dim cmd As New OdbcCommand(sqltmp, odbcMysql)
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sqltmp) + ", Err: " + ex.ToString)
                    Exit Sub
                End Try

            End If
            ' Importamos el nombre de la  phase Original, para distinguirlas de la 731 que la crea garbeto
            sqltmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(56)
            ' Type 56 is keyed by phaseId and is written for every event, whether or not a series
            ' exists.
            sqltmp = sqltmp + " AND idConcepto= " & Trim(strStatsPrueba.phaseId)
            dt = New DataTable
            Try
                Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " + sqltmp + ". Err: " + ex.ToString)
                Exit Sub
            End Try
            ' An existing row gets the prueba id and the current English phase name.
            If dt.Rows.Count > 0 Then
                sqltmp = "UPDATE Conceptos SET "
                sqltmp = sqltmp + "nbConceptoGSM='" & FormatMysqlText(Trim(strStatsDG.idPrueba)) & "'"
                sqltmp = sqltmp + ",nbConceptoING='" & FormatMysqlText(Trim(strStatsPrueba.phaseName)) & "'"
                ' En el WHer IN ponemos la temporada como en el excel
                Phase = Trim(dt.Rows(0)("Where_In"))
                ' The season is appended only when missing. Example: Where_In "#2016-" and season
                ' 2017 gives "#2016-#2017-". A second run with 2017 finds "2017" and leaves it
                ' unchanged; the test is a plain substring search.
                If InStr(Phase, Trim(idTemporada)) = 0 Then
                    ' Busco si es la primera vez que proceso y el where in esta vacio le pongo el valor del involucrado en la tabla de calendario
                    sqltmp = sqltmp + ",Where_In='" & FormatMysqlText(Trim(dt.Rows(0)("Where_In")) & "#" & Trim(idTemporada) & "-") & "'"
                End If
                sqltmp = sqltmp + " WHERE idTipo = " & Trim(56)
                sqltmp = sqltmp + " AND idConcepto= " & Trim(strStatsPrueba.phaseId)
            Else
                ' A new row uses the phase name for both names and FaseGarbeto, possibly taken
                ' from the type 54 row, as its abbreviation.
                sqltmp = "INSERT INTO Conceptos ("
                sqltmp += "idTipo"
                sqltmp += ",idConcepto"
                sqltmp += ",nbConcepto"
                sqltmp += ",nbConceptoING"
                sqltmp += ",abrConcepto"
                sqltmp += ",idConceptoElvitra"
                sqltmp += ",nbConceptoGSM"
                sqltmp += ",Where_In"
                sqltmp += ") VALUES ("
                sqltmp += Trim(56)
                sqltmp = sqltmp + "," & Trim(CInt(strStatsPrueba.phaseId))
                sqltmp = sqltmp + ",'" & FormatMysqlText(strStatsPrueba.phaseName) & "'"
                sqltmp = sqltmp + ",'" & FormatMysqlText(strStatsPrueba.phaseName) & "'"
                sqltmp = sqltmp + ",'" & FormatMysqlText(Trim(FaseGarbeto)) & "'"
                sqltmp = sqltmp + "," & Trim(strStatsDG.idDeporteOlimpico)
                sqltmp = sqltmp + ",'" & strStatsDG.idPrueba & "'"
                sqltmp = sqltmp + ",'#" & Trim(idTemporada) & "-'"
                sqltmp += ")"

            End If
            dt = Nothing
            ' Executes the type 56 UPDATE or INSERT built above; a failure ends the routine before
            ' the series name and classification blocks.
            Try
                Dim cmd As New OdbcCommand(sqltmp, odbcMysql)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) + ", Err: " + ex.ToString)
                Exit Sub
            End Try
            '09-11-016 Si hay una serie los datos de booteador se cargan sobre la prueba pues la misma serie 0 jornada=1000000 + Phase
            If Trim(strStatsPrueba.eventRoundId) <> "" Then
                ' Importamos el nombre de la serie
                sqltmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(57)
                ' At this point eventRoundId is still empty for pair and team events, because
                ' StatsSalvarPrueba, which turns "" into "0", has not run yet; the block is
                ' skipped for them.
                sqltmp = sqltmp + " AND idConcepto= " & Trim(strStatsPrueba.eventRoundId)
                dt = New DataTable
                Try
                    Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                    da.Fill(dt)
                    da.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " + sqltmp + ". Err: " + ex.ToString)
                    Exit Sub
                End Try
                ' An existing row only gets a fresh phase link and English name.
                If dt.Rows.Count > 0 Then
                    sqltmp = "UPDATE Conceptos SET "
                    sqltmp = sqltmp + "HistoricoRes='" & Trim(strStatsPrueba.phaseId) & "'"
                    sqltmp = sqltmp + ",nbConceptoING='" & FormatMysqlText(strStatsPrueba.eventRoundName) & "'"
                    sqltmp = sqltmp + " WHERE idTipo = " & Trim(57)
                    sqltmp = sqltmp + " AND idConcepto= " & Trim(strStatsPrueba.eventRoundId)
                Else
                    ' Same column layout as the type 55 insert, but without Where_In.
                    sqltmp = "INSERT INTO Conceptos ("
                    sqltmp += "idTipo"
                    sqltmp += ",idConcepto"
                    sqltmp += ",nbConcepto"
                    sqltmp += ",nbConceptoING"
                    sqltmp += ",abrConcepto"
                    sqltmp += ",idConceptoElvitra"
                    sqltmp += ",nbConceptoGSM"
                    sqltmp += ",HistoricoRes"
                    sqltmp += ",Descripcion"
                    sqltmp += ",abrConceptoElvitra"
                    sqltmp += ") VALUES ("
                    sqltmp += Trim(57)
                    sqltmp = sqltmp + "," & Trim(CInt(strStatsPrueba.eventRoundId))
                    sqltmp = sqltmp + ",'" & FormatMysqlText(strStatsPrueba.eventRoundName) & "'"
                    sqltmp = sqltmp + ",'" & FormatMysqlText(strStatsPrueba.eventRoundName) & "'"
                    ' If Serie came out blank, the round name is used as abbreviation so the
                    ' column is not left empty.
                    If Trim(Trim(Serie)) = "" Then
                        Serie = strStatsPrueba.eventRoundName
                    End If
                    sqltmp = sqltmp + ",'" & FormatMysqlText(Trim(Serie)) & "'"
                    'PODGORICA 2017
                    sqltmp = sqltmp + "," & Trim(strStatsDG.idDeporteOlimpico)
                    sqltmp = sqltmp + ",'" & Trim(strStatsDG.idPrueba) & "'"
                    sqltmp = sqltmp + ",'" & Trim(strStatsPrueba.phaseId) & "'"
                    'PODGORICA 2017
                    sqltmp = sqltmp + ",'" & FormatMysqlText(Trim(strStatsPrueba.pairName)) & "'"
                    sqltmp = sqltmp + ",'" & Trim(strStatsPrueba.idEvent) & "'"
                    sqltmp += ")"
                End If
                dt = Nothing
                '15/01/2016
                Try
                    Dim cmd As New OdbcCommand(sqltmp, odbcMysql)
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sqltmp) + ", Err: " + ex.ToString)
                    Exit Sub
                End Try
                ' Si la fase d e la serie está borrada en calendario, PODGORICA 2017
                If UCase(strStatsPrueba.hasCumulativeResults) = "TRUE" Then
                    ' The synthetic series id is 1000000 plus the phase id, the same value
                    ' StatsSalvarPrueba uses as Orden for the classification calendar row.
                    ' Example: phase 12 gives 1000012.
                    sqltmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(57)
                    sqltmp = sqltmp + " AND idConcepto= " & Trim(1000000 + CInt(strStatsPrueba.phaseId))
                    dt = New DataTable
                    Try
                        Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                        da.Fill(dt)
                        da.Dispose()
                    Catch ex As Exception
                        MsgBox(", sqltmp = " + sqltmp + ". Err: " + ex.ToString)
                        Exit Sub
                    End Try
                    ' The classification series is created once and never updated by this routine.
                    If dt.Rows.Count <= 0 Then
                        sqltmp = "INSERT INTO Conceptos ("
                        sqltmp += "idTipo"
                        sqltmp += ",idConcepto"
                        sqltmp += ",nbConcepto"
                        sqltmp += ",nbConceptoING"
                        sqltmp += ",abrConcepto"
                        sqltmp += ",idConceptoElvitra"
                        sqltmp += ",nbConceptoGSM"
                        sqltmp += ",HistoricoRes"
                        sqltmp += ",Descripcion"
                        sqltmp += ",abrConceptoElvitra"
                        sqltmp += ",idTipoParticipante"
                        sqltmp += ") VALUES ("
                        sqltmp += Trim(57)
                        sqltmp = sqltmp + "," & Trim(1000000 + CInt(strStatsPrueba.phaseId))
                        ' Fixed Spanish and English labels; the row does not depend on any name
                        ' from the file.
                        sqltmp += ",'Clasificación fase'"
                        sqltmp += ",'Phase acumulative results'"
                        sqltmp += ",'Clasificación'"
                        'PODGORICA 2017
                        sqltmp = sqltmp + "," & Trim(strStatsDG.idDeporteOlimpico)
                        sqltmp = sqltmp + ",'" & Trim(strStatsDG.idPrueba) & "'"
                        sqltmp = sqltmp + ",'" & Trim(strStatsPrueba.phaseId) & "'"
                        ' Dejo los conceptos en blanco
                        sqltmp += ",''"
                        ' The last value fills idTipoParticipante with an empty string.
                        ' StatsDefinirSeriesFasesClfGeneral writes 1 there instead, and
                        ' Existe_ClfGeneralPruebaEnCalendarioPruebas only joins rows whose
                        ' idTipoParticipante is 1.
                        sqltmp += ",''"
                        sqltmp += ",''"
                        sqltmp += ")"
                        Try
                            Dim cmd As New OdbcCommand(sqltmp, odbcMysql)
                            cmd.ExecuteNonQuery()
                        Catch ex As Exception
                            MsgBox("sql = " & Trim(sqltmp) + ", Err: " + ex.ToString)
                            Exit Sub
                        End Try

                    End If
                    dt = Nothing
                End If
            End If

        Catch ex As Exception
            ' Catches anything the inner handlers do not, such as CInt on a non-numeric id, and
            ' ends the routine after the message.
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Registers the concepts for a general classification event. It upserts the type 56 phase row
    ''' with the fixed name "Clasificación" and makes sure the synthetic type 57 series 1000000 plus
    ''' phaseId exists, with idTipoParticipante set to 1. That mark is what lets
    ''' Existe_ClfGeneralPruebaEnCalendarioPruebas detect the classification in later runs.
    ''' </summary>
    Public Sub StatsDefinirSeriesFasesClfGeneral()
        Dim dt As DataTable
        Dim sqltmp As String
        Dim idPrueba As String
        Dim idCompe As String
        Dim orden As String
        Dim idJor As String
        Dim Ñ As String
        Dim Ni As String
        Dim Serie As String
        Dim Phase As String
        Dim idTipoVisor As String
        Dim nombreprueba As String
        Dim bClfGral As String
        Dim Fase As String
        Dim Concepto As String

        Try
            ' Fase clasificación, ponemos mismos valores para el fichero 2
            strStatsPrueba.phaseName = "Clasificación"
            ' phase (fase)
            sqltmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(56)
            ' Overwriting phaseName affects later medal rules: the bMedallas phase test looks for
            ' " Final" and never matches "Clasificación", so only the single-event rule can award
            ' medals in classification files.
            sqltmp = sqltmp + " AND idConcepto= " & Trim(strStatsPrueba.phaseId)
            dt = New DataTable
            Try
                Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " + sqltmp + ". Err: " + ex.ToString)
                Exit Sub
            End Try
            ' Unlike the normal path, the update here leaves Where_In alone and the insert sets no
            ' season token.
            If dt.Rows.Count > 0 Then
                sqltmp = "UPDATE Conceptos SET "
                sqltmp = sqltmp + "nbConceptoGSM='" & Trim(strStatsDG.idPrueba) & "'"
                sqltmp = sqltmp + ",nbConceptoING='" & FormatMysqlText(Trim(strStatsPrueba.phaseName)) & "'"
                sqltmp = sqltmp + " WHERE idTipo = " & Trim(56)
                sqltmp = sqltmp + " AND idConcepto= " & Trim(strStatsPrueba.phaseId)
            Else
                sqltmp = "INSERT INTO Conceptos ("
                sqltmp += "idTipo"
                sqltmp += ",idConcepto"
                sqltmp += ",nbConcepto"
                sqltmp += ",nbConceptoING"
                sqltmp += ",abrConcepto"
                sqltmp += ",idConceptoElvitra"
                sqltmp += ",nbConceptoGSM"
                sqltmp += ") VALUES ("
                sqltmp += Trim(56)
                sqltmp = sqltmp + "," & Trim(CInt(strStatsPrueba.phaseId))
                sqltmp = sqltmp + ",'" & FormatMysqlText(Trim(strStatsPrueba.phaseName)) & "'"
                sqltmp = sqltmp + ",'" & FormatMysqlText(Trim(strStatsPrueba.phaseName)) & "'"
                sqltmp = sqltmp + ",'" & FormatMysqlText(Trim(strStatsPrueba.phaseName)) & "'"
                sqltmp = sqltmp + "," & Trim(strStatsDG.idDeporteOlimpico)
                sqltmp = sqltmp + ",'" & Trim(strStatsDG.idPrueba) & "'"
                sqltmp += ")"
            End If
            dt = Nothing
            Try
                Dim cmd As New OdbcCommand(sqltmp, odbcMysql)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) + ", Err: " + ex.ToString)
                Exit Sub
            End Try
            ' Serie
            sqltmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(57)
            ' Example: phaseId "12" looks up type 57 concept 1000012.
            sqltmp = sqltmp + " AND idConcepto= " & Trim(1000000 + CInt(strStatsPrueba.phaseId))
            dt = New DataTable
            Try
                Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " + sqltmp + ". Err: " + ex.ToString)
                Exit Sub
            End Try
            ' The series row is created once and kept as it is afterwards.
            If dt.Rows.Count <= 0 Then
                sqltmp = "INSERT INTO Conceptos ("
                sqltmp += "idTipo"
                sqltmp += ",idConcepto"
                sqltmp += ",nbConcepto"
                sqltmp += ",nbConceptoING"
                sqltmp += ",abrConcepto"
                sqltmp += ",idConceptoElvitra"
                sqltmp += ",nbConceptoGSM"
                sqltmp += ",HistoricoRes"
                sqltmp += ",Descripcion"
                sqltmp += ",abrConceptoElvitra"
                sqltmp += ",idTipoParticipante"
                sqltmp += ") VALUES ("
                sqltmp += Trim(57)
                sqltmp = sqltmp + "," & Trim(1000000 + CInt(strStatsPrueba.phaseId))
                sqltmp += ",'Clasificación fase'"
                sqltmp += ",'Phase acumulative results'"
                sqltmp += ",'Clasificación'"
                sqltmp = sqltmp + "," & Trim(strStatsDG.idDeporteOlimpico)
                sqltmp = sqltmp + ",'" & Trim(strStatsDG.idPrueba) & "'"
                sqltmp = sqltmp + ",'" & Trim(strStatsPrueba.phaseId) & "'"
                ' Dejo los conceptos en blanco
                sqltmp += ",''"
                sqltmp += ",''"
                ' This 1 in idTipoParticipante marks the row as a general classification for the
                ' join in Existe_ClfGeneralPruebaEnCalendarioPruebas.
                sqltmp += ",1"
                sqltmp += ")"
                Try
                    Dim cmd As New OdbcCommand(sqltmp, odbcMysql)
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sqltmp) + ", Err: " + ex.ToString)
                    Exit Sub
                End Try
            End If
            dt = Nothing
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Upserts the CalendarioPruebas row for the current event and returns its id as text, or an
    ''' empty string when the lookup fails. The row is keyed by competition, sport, prueba, Jornada
    ''' (phase id) and Orden (round id, or 0 without a round). When cumulative results are on, it
    ''' also makes sure a second row exists with Orden 1000000 plus phaseId. nbPrueba is a packed
    ''' "key"="value"## string that the update partly preserves.
    ''' </summary>
    Public Function StatsSalvarPrueba() As String

        Dim sqltmp As String
        Dim NbPrueba As String
        Dim dto As String
        Dim Ñ As String
        Dim idTV As String
        Dim ndpt As String
        Dim bClfG As String
        Dim M As String
        Dim nbEstadio As String
        Dim FechaUTC As String
        Dim dt As DataTable
        Dim resto As String
        Dim p As Int16
        Dim Id As Long

        StatsSalvarPrueba = ""
        Id = 0
        ' Lookups use iCodCampeonato while the insert writes strStatsDG.idCompe, so a newly
        ' inserted row is found again only when both hold the same competition.
        sqltmp = "SELECT * FROM CalendarioPruebas WHERE idCompe = " & Trim(iCodCampeonato)
        sqltmp = sqltmp + " AND idCal = " & Trim(strStatsDG.idDeporteOlimpico)
        sqltmp = sqltmp + " AND idPrueba = " & Trim(strStatsDG.idPrueba)
        sqltmp = sqltmp + " AND Jornada = " & Trim(strStatsPrueba.phaseId)
        ' The blank round id is rewritten to "0" in the shared record. DarDeAltaResultado later
        ' writes this "0" as idSerie and FechaRevision.
        If Trim(strStatsPrueba.eventRoundId) = "" Then
            strStatsPrueba.eventRoundId = "0"
            sqltmp = sqltmp + " AND Orden = 0"
        Else
            sqltmp = sqltmp + " AND Orden = " & Trim(strStatsPrueba.eventRoundId)
        End If
        Try
            dt = New DataTable
            Try
                Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " + sqltmp + ". Err: " + ex.ToString)
                Exit Function
            End Try
            If dt.Rows.Count > 0 Then
                ' A nonzero Id also marks that the row already existed, which skips the read-back
                ' after the write.
                Id = dt.Rows(0)("id")
                resto = ""
                sqltmp = "UPDATE CalendarioPruebas SET "
                sqltmp = sqltmp + "FechaUTC='" & FormatMysqlText(Trim(strStatsPrueba.FechaUtc)) & "'"
                ' resto starts empty, and whatever FechaLocalFromUTC leaves in it is written as
                ' Hora; an empty local date is stored as an empty Fecha.
                NbPrueba = FechaLocalFromUTC(strStatsPrueba.FechaUtc, resto)
                If NbPrueba = "" Then
                    sqltmp = sqltmp + ",Fecha=''"
                Else
                    sqltmp = sqltmp + ",Fecha='" & FormatMysqlText(Trim(NbPrueba)) & "'"
                End If
                sqltmp = sqltmp + ",Hora='" & resto & "'"
                sqltmp = sqltmp + ",idEstado=" & Trim(strStatsPrueba.estadoId)
                sqltmp = sqltmp + ",idPruebaUnico=" & Trim(CInt(strStatsPrueba.idEvent))
                sqltmp = sqltmp + ",DesUTC='" & Trim(strStatsPrueba.idEventType) & "'"
                NbPrueba = Trim(dt.Rows(0)("nbPrueba"))
                ' The dto, Ñ, bClfG, idTV and nbPrb values of the stored nbPrueba are kept; only
                ' the medal entry M is recomputed from the current isMedal.
                dto = GetCampoResultado(NbPrueba, "dto")
                Ñ = GetCampoResultado(NbPrueba, "Ñ")
                nbEstadio = GetCampoResultado(NbPrueba, "bClfG")
                M = GetCampoResultado(NbPrueba, "idTV")
                ndpt = GetCampoResultado(NbPrueba, "nbPrb")
                NbPrueba = """dto""=" & """" + dto + """" & "##"
                NbPrueba = NbPrueba + """Ñ""=" & """" + Ñ + """" & "##"
                NbPrueba = NbPrueba + """idTV""=" & """" + M + """" & "##"
                NbPrueba = NbPrueba + """bClfG""=" & """" + nbEstadio + """" & "##"
                ' The match is case-insensitive. Example: "Silver" gives M="2", and an empty
                ' isMedal gives M="0".
                Select Case (UCase(strStatsPrueba.isMedal))
                    Case "GOLD"
                        NbPrueba = NbPrueba + """M""=" & """" + "1" + """" & "##"
                    Case "SILVER"
                        NbPrueba = NbPrueba + """M""=" & """" + "2" + """" & "##"
                    Case "BRONZE"
                        NbPrueba = NbPrueba + """M""=" & """" + "3" + """" & "##"
                    Case Else
                        NbPrueba = NbPrueba + """M""=" & """" + "0" + """" & "##"
                End Select

                ' The name is cut so the whole string stays within 94 characters. The wrapper
                ' "nbPrb"="" adds 10 characters and the budget 100 minus p leaves 6 spare.
                ' Example: a 57-character prefix gives p = 73, so at most 27 characters of the
                ' name are kept.
                p = Len(NbPrueba) + 16
                NbPrueba = NbPrueba + """nbPrb""=" & """" + Mid(ndpt, 1, 100 - p) + """"
                sqltmp = sqltmp + ",nbPrueba='" & FormatMysqlText(NbPrueba) & "'"
                sqltmp = sqltmp + " WHERE id = " & Trim(Id)
            Else
                ' A new row stores the gender in session_id_GSM and the resolved stadium id in
                ' abrPrueba, with ChkPuntua 0.
                sqltmp = "INSERT INTO CalendarioPruebas ("
                sqltmp += "idCompe"
                sqltmp += ",idCal"
                sqltmp += ",idPrueba"
                sqltmp += ",session_id_GSM"
                sqltmp += ",Orden"
                sqltmp += ",idPruebaUnico"
                sqltmp += ",Fecha"
                sqltmp += ",Hora"
                sqltmp += ",FechaUTC"
                sqltmp += ",Jornada"
                sqltmp += ",DesUTC"
                sqltmp += ",abrPrueba"
                sqltmp += ",ChkPuntua"
                sqltmp += ",idEstado"
                sqltmp += ",nbPrueba"
                sqltmp += ") VALUES ("
                sqltmp += Trim(strStatsDG.idCompe)
                sqltmp = sqltmp + "," & Trim(strStatsDG.idDeporteOlimpico)
                sqltmp = sqltmp + "," & Trim(strStatsDG.idPrueba)
                sqltmp = sqltmp + "," & Trim(strStatsDG.idGender)
                sqltmp = sqltmp + "," & Trim(strStatsPrueba.eventRoundId)
                ' CInt requires a numeric event id; a non-numeric one raises and is caught by the
                ' outer handler, which returns an empty string.
                sqltmp = sqltmp + "," & CInt(strStatsPrueba.idEvent)
                resto = ""
                NbPrueba = FechaLocalFromUTC(strStatsPrueba.FechaUtc, resto)
                sqltmp = sqltmp + ",'" & FormatMysqlText(NbPrueba) & "'"
                sqltmp = sqltmp + ",'" & resto & "'"
                sqltmp = sqltmp + ",'" & strStatsPrueba.FechaUtc & "'"
                sqltmp = sqltmp + "," & Trim(CInt(strStatsPrueba.phaseId))
                sqltmp = sqltmp + ",'" & Trim(strStatsPrueba.idEventType) & "'"
                sqltmp = sqltmp + ",'" & Trim(strStatsPrueba.idEstadioGarbeto) & "'"
                sqltmp = sqltmp + ",0"
                sqltmp = sqltmp + "," & Trim(strStatsPrueba.estadoId)
                ' 2019-04-11 incluyo si es genérica no la actualizo pq abrPrueba e idEstadio van al revés en la tabla
                NbPrueba = """dto""=" & """" + "0" + """" & "##"
                NbPrueba = NbPrueba + """Ñ""=" & """" + "0" + """" & "##"
                NbPrueba = NbPrueba + """idTV""=" & """" + "0" + """" & "##"
                ' The Boolean prints as "True" or "False".
                NbPrueba = NbPrueba + """bClfG""=" & """" + Trim(strStatsPrueba.bClfGeneral) + """" & "##"
                Select Case (UCase(strStatsPrueba.isMedal))
                    Case "GOLD"
                        NbPrueba = NbPrueba + """M""=" & """" + "1" + """" & "##"
                    Case "SILVER"
                        NbPrueba = NbPrueba + """M""=" & """" + "2" + """" & "##"
                    Case "BRONZE"
                        NbPrueba = NbPrueba + """M""=" & """" + "3" + """" & "##"
                    Case Else
                        NbPrueba = NbPrueba + """M""=" & """" + "0" + """" & "##"
                End Select
                p = Len(NbPrueba) + 16
                ' Same length budget as the update, applied to the concept name from
                ' StatsGetNbPrueba.
                NbPrueba = NbPrueba + """nbPrb""=" & """" + Mid(StatsGetNbPrueba, 1, 100 - p) + """"
                sqltmp = sqltmp + ",'" & FormatMysqlText(NbPrueba) & "'"
                sqltmp += ")"

            End If
            dt = Nothing

            Try
                Dim cmd As New OdbcCommand(sqltmp, odbcMysql)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) + ", Err: " + ex.ToString)
                Exit Function
            End Try
            ' Si es la primera vez leo el Id de la tabla de CalendarioPruebas
            If Id = 0 Then
                ' The newly inserted row is read back by competition and event id to learn its
                ' generated id; without a match the function returns "0".
                sqltmp = "SELECT * FROM CalendarioPruebas WHERE idCompe = " & Trim(iCodCampeonato)
                sqltmp = sqltmp + " AND idPruebaUnico = " & Trim(strStatsPrueba.idEvent)
                dt = New DataTable
                Try
                    Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                    da.Fill(dt)
                    da.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " + sqltmp + ". Err: " + ex.ToString)
                    Exit Function
                End Try
                If dt.Rows.Count > 0 Then
                    Id = Trim(dt.Rows(0)("id"))
                End If
                dt = Nothing
            End If
            ' The return value is set before the cumulative block, so a failure there does not
            ' change it.
            StatsSalvarPrueba = Trim(Id)
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqltmp) + ", Err: " + ex.ToString)
            Exit Function
        End Try
        ' Si es la clasificación gragl grago CalendarioPruebas  PODGORICA 2017
        If UCase(strStatsPrueba.hasCumulativeResults) = "TRUE" Then
            ' The classification row shares the Jornada of the phase and uses Orden 1000000 plus
            ' phaseId, the same value as the type 57 series concept. Example: phase 12 gives Orden
            ' 1000012.
            sqltmp = "SELECT * FROM CalendarioPruebas WHERE idCompe = " & Trim(iCodCampeonato)
            sqltmp = sqltmp + " AND idCal = " & Trim(strStatsDG.idDeporteOlimpico)
            sqltmp = sqltmp + " AND idPrueba = " & Trim(strStatsDG.idPrueba)
            sqltmp = sqltmp + " AND Jornada = " & Trim(strStatsPrueba.phaseId)
            sqltmp = sqltmp + " AND Orden = " & Trim(1000000 + CInt(strStatsPrueba.phaseId))
            Try
                dt = New DataTable
                Try
                    Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                    da.Fill(dt)
                    da.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " + sqltmp + ". Err: " + ex.ToString)
                    Exit Function
                End Try
                ' Created only once; an existing classification row is never updated here.
                If dt.Rows.Count <= 0 Then
                    sqltmp = "INSERT INTO CalendarioPruebas ("
                    sqltmp += "idCompe"
                    sqltmp += ",idCal"
                    sqltmp += ",idPrueba"
                    sqltmp += ",session_id_GSM"
                    sqltmp += ",Orden"
                    sqltmp += ",idPruebaUnico"
                    sqltmp += ",Fecha"
                    sqltmp += ",Hora"
                    sqltmp += ",FechaUTC"
                    sqltmp += ",Jornada"
                    sqltmp += ",DesUTC"
                    sqltmp += ",abrPrueba"
                    sqltmp += ",ChkPuntua"
                    sqltmp += ",idEstado"
                    sqltmp += ",nbPrueba"
                    sqltmp += ") VALUES ("
                    sqltmp += Trim(strStatsDG.idCompe)
                    sqltmp = sqltmp + "," & Trim(strStatsDG.idDeporteOlimpico)
                    sqltmp = sqltmp + "," & Trim(strStatsDG.idPrueba)
                    sqltmp = sqltmp + "," & Trim(strStatsDG.idGender)
                    sqltmp = sqltmp + "," & Trim(1000000 + CInt(strStatsPrueba.phaseId))
                    sqltmp = sqltmp + ",0"
                    sqltmp = sqltmp + ",''"
                    sqltmp = sqltmp + ",''"
                    sqltmp = sqltmp + ",''"
                    sqltmp = sqltmp + "," & Trim(CInt(strStatsPrueba.phaseId))
                    ' DesUTC takes the file-level event type here, not the per-event one used by
                    ' the main row.
                    sqltmp = sqltmp + ",'" & Trim(strStatsDG.idEventType) & "'"
                    sqltmp = sqltmp + ",'" & "0" & "'"
                    sqltmp = sqltmp + "," & 0
                    sqltmp = sqltmp + "," & 0
                    NbPrueba = """dto""=" & """" + "0" + """" & "##"
                    NbPrueba = NbPrueba + """Ñ""=" & """" + "0" + """" & "##"
                    NbPrueba = NbPrueba + """idTV""=" & """" + "0" + """" & "##"
                    ' bClfG is the literal "true" and no M entry is written, so this row never
                    ' carries a medal marker.
                    NbPrueba = NbPrueba + """bClfG""=" & """" + "true" + """" & "##"
                    p = Len(NbPrueba) + 16
                    ' Example: the four entries before nbPrb total 48 characters, so p = 64 and at
                    ' most 36 characters of the prueba name are kept.
                    NbPrueba = NbPrueba + """nbPrb""=" & """" + Mid(StatsGetNbPrueba, 1, 100 - p) + """"
                    sqltmp = sqltmp + ",'" & FormatMysqlText(NbPrueba) & "'"
                    sqltmp += ")"
                    Try
                        Dim cmd As New OdbcCommand(sqltmp, odbcMysql)
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("sql = " & Trim(sqltmp) + ", Err: " + ex.ToString)
                        Exit Function
                    End Try
                End If
                dt = Nothing
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If
    End Function
    ''' <summary>
    ''' Returns the Especialidades_ModalidadesStats concept name for the current prueba; callers
    ''' truncate it to fit nbPrueba.
    ''' </summary>
    Public Function StatsGetNbPrueba() As String
        StatsGetNbPrueba = GetNbConcepto(TipoConceptos.Especialidades_ModalidadesStats, CInt(strStatsDG.idPrueba))
    End Function
    ''' <summary>
    ''' Replaces the stored results of one event with those in the XML. The routine chosen depends
    ''' on strStatsPrueba.idEventType, and the matching Noticias rows are deleted before the new
    ''' ones are written. The delete only happens when olympicResults/result has at least one node,
    ''' so an event without results keeps its earlier rows.
    ''' </summary>
    Public Sub StatsSalvarResultadosPrueba(ByVal XmlNodo As Xml.XmlNode)
        Dim iHayResultados As Integer
        Dim eventtype As String
        Dim iIndr As Int16


        Try
            xmlItems = XmlNodo.SelectNodes("olympicResults/result")
            ' A selection failure counts as zero results, so nothing is deleted or written.
            iHayResultados = xmlItems.Count
        Catch ex As Exception
            iHayResultados = 0
        End Try
        If iHayResultados > 0 Then
            Select Case (strStatsPrueba.idEventType)
                ' Individual events: rows are deleted by agenda and event, then each result node
                ' becomes one Noticias row.
                Case "1"
                    BorrarResultadosPrueba()
                    For iIndr = 0 To xmlItems.Count - 1
                        StatsGetResultadoIndividual(xmlItems(iIndr))
                    Next
                ' Type 3 uses only the first two result nodes and writes one row for both sides.
                Case "3"
                    BorrarResultadosEnfrentamientos()
                    StatsGetResultadoEnfrentamientos(xmlItems)
                ' Types 7 and 9 store one row per node with country-level or pair identities
                ' instead of individual players.
                Case "7", "9"
                    BorrarResultadosPrueba()
                    For iIndr = 0 To xmlItems.Count - 1
                        StatsGetResultadoNOC(xmlItems(iIndr))
                    Next
                ' Types 4, 5 and 6 take the head-to-head path with country-level or pair
                ' identities, using the first two nodes; the assignment to iIndr has no effect on
                ' it.
                Case "4"
                    iIndr = 4
                    BorrarResultadosEnfrentamientos()
                    StatsGetResultadoNOCEnfrentamientos(xmlItems)
                Case "6", "5"
                    BorrarResultadosEnfrentamientos()
                    StatsGetResultadoNOCEnfrentamientos(xmlItems)
                ' Type 2 stores nothing, and because no delete runs either, earlier rows for the
                ' event stay in place.
                Case "2"
                    iIndr = 6

            End Select


        End If
    End Sub
    ''' <summary>
    ''' Stores one individual result. It reads player, country, metric, value, line score, rank and
    ''' start order, resolves the local country and player ids, and applies two medal rules before
    ''' calling DarDeAltaResultado. strStatsResult2 keeps its reset values, so the opponent fields
    ''' of the stored row hold -1 and blanks.
    ''' </summary>
    Public Sub StatsGetResultadoIndividual(ByVal XmlNodo As Xml.XmlNode)
        ResetstrResult()
        Try
            strStatsResult.idPlayerStats = Trim(XmlNodo.SelectSingleNode("player/playerId").InnerText)
            ' This name is passed ByRef to GetIdDeportistaUsingStatsId, which replaces it with the
            ' stored player name when it finds or creates one.
            strStatsResult.nbPlayerStats = Trim(XmlNodo.SelectSingleNode("player/firstName").InnerText) + " " + Trim(XmlNodo.SelectSingleNode("player/lastName").InnerText)
            strStatsResult.idPaisStats = Trim(XmlNodo.SelectSingleNode("country/abbreviation").InnerText) 'countrycode/string
            strStatsResult.nbPaisStats = Trim(XmlNodo.SelectSingleNode("country/name").InnerText)
            Try
                strStatsResult.metric = Trim(XmlNodo.SelectSingleNode("resultMetric/id").InnerText)
            Catch ex As Exception
                strStatsResult.metric = "0"
            End Try

            Try
                strStatsResult.result = Trim(XmlNodo.SelectSingleNode("resultValue").InnerText)
            Catch ex As Exception
                ' When there is no value, the irm name is stored as the result; if that element is
                ' also missing, the outer handler shows the error and the result is not stored.
                strStatsResult.result = Trim(XmlNodo.SelectSingleNode("irm/irmName").InnerText)
            End Try

            Try
                strStatsResult.lineScore = Trim(XmlNodo.SelectSingleNode("linescores/linescore").InnerText)
            Catch ex As Exception
                strStatsResult.lineScore = ""
            End Try
            Try
                strStatsResult.rank = Trim(XmlNodo.SelectSingleNode("rank").InnerText)
            Catch ex As Exception
                ' "999" never matches ranks 1 to 3, so a result without a rank never earns a
                ' medal.
                strStatsResult.rank = "999"
            End Try
            Try
                ' A missing startOrder keeps the empty string from ResetstrResult.
                strStatsResult.startOrder = Trim(XmlNodo.SelectSingleNode("startOrder").InnerText)
            Catch ex As Exception
            End Try
            ' Obtengo los codigos de los geka
            strStatsResult.idPaisISO = GetIdPaisISOUsingStastID(strStatsResult.idPaisStats)
            ' Player ids are resolved per sport and country. The idPlayerStats text is converted
            ' to the Integer parameter, so a non-numeric id raises and the result is skipped.
            strStatsResult.idPlayerGarbeto = GetIdDeportistaUsingStatsId(strStatsResult.idPlayerStats, strStatsResult.idPaisISO, strStatsResult.nbPlayerStats, strStatsDG.idDeporteGarbeto)
            ' Si no es clasificaciogeneral
            If Not strStatsPrueba.bClfGeneral And strStatsPrueba.idFaseClfGeneral = 0 Then
                ' This rule applies only outside general classifications and only when none exists
                ' in the calendar. A GOLD event awards the first three ranks; a BRONZE event
                ' awards only rank 3.
                If UCase(strStatsPrueba.isMedal) = "GOLD" Then
                    ' The text rank is compared with numbers, so "01" matches 1. A non-numeric
                    ' rank such as "DNF" raises, and the outer handler skips the result.
                    Select Case (strStatsResult.rank)
                        Case 1
                            strStatsResult.idClasificadoLoc = "1"
                            strStatsResult.ClasificadoLoc = "ORO"
                        Case 2
                            strStatsResult.idClasificadoLoc = "2"
                            strStatsResult.ClasificadoLoc = "PLATA"
                        Case 3
                            strStatsResult.idClasificadoLoc = "3"
                            strStatsResult.ClasificadoLoc = "BRONCE"
                    End Select
                End If
                If UCase(strStatsPrueba.isMedal) = "BRONZE" Then
                    If strStatsResult.rank = "3" Then
                        strStatsResult.idClasificadoLoc = "3"
                        strStatsResult.ClasificadoLoc = "BRONCE"
                    End If
                End If
            End If
            ' The bMedallas rule runs after the isMedal rule and can overwrite it. With one event
            ' in the file the first three ranks get medals regardless of phase.
            If strStatsPrueba.bMedallas Then
                If strStatsPrueba.numeroEventos = 1 Then
                    Select Case (strStatsResult.rank)
                        Case 1
                            strStatsResult.idClasificadoLoc = "1"
                            strStatsResult.ClasificadoLoc = "ORO"
                        Case 2
                            strStatsResult.idClasificadoLoc = "2"
                            strStatsResult.ClasificadoLoc = "PLATA"
                        Case 3
                            strStatsResult.idClasificadoLoc = "3"
                            strStatsResult.ClasificadoLoc = "BRONCE"
                    End Select
                ElseIf InStr(strStatsPrueba.phaseName, " Final") > 0 Then
                    ' With several events only phases whose name contains " Final" award medals.
                    ' Example: "Men's Final" matches, but "Men's Semifinal" does not, because the
                    ' letter before "final" is not a space.
                    Select Case (strStatsResult.rank)
                        Case 1
                            strStatsResult.idClasificadoLoc = "1"
                            strStatsResult.ClasificadoLoc = "ORO"
                        Case 2
                            strStatsResult.idClasificadoLoc = "2"
                            strStatsResult.ClasificadoLoc = "PLATA"
                        Case 3
                            strStatsResult.idClasificadoLoc = "3"
                            strStatsResult.ClasificadoLoc = "BRONCE"
                    End Select
                End If
            End If

            ' Writes whatever strStatsResult holds at this point, including medal fields left at
            ' their reset values.
            DarDeAltaResultado()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ' Obtienes los resutados de los deportes en los que el deportestas no renuncia a su nacinalidad
    ' Es el caso de WFE y WFC y WSO y WMX
    ' Se obtiene desde olympicResults/result/teamMembers/teamMember
    Public Sub StatsGetResultadoNOC(ByVal XmlNodo As Xml.XmlNode)

        ' Stores one result whose participant is a country or a pair rather than a registered
        ' player. Exactly two team members are treated as a pair: a short "F. Last/F. Last" name
        ' is built, the event is forced to participant and event type 3, and the id comes from
        ' GetIdPais_Equipo_Deportista. Any other member count stores the country's ISO id and name
        ' as the participant. Medal rules match the individual routine, with an added SILVER case.
        Dim iIndPa As Int16
        Dim NombreP1 As String
        Dim NombreP2 As String
        Dim xmlTeamsM As Xml.XmlNodeList
        ResetstrResult()
        Try
            ' Unlike the individual routine, no player node is read; the country alone identifies
            ' the entry unless a pair is found.
            strStatsResult.idPaisStats = Trim(XmlNodo.SelectSingleNode("country/abbreviation").InnerText) 'countrycode/string
            strStatsResult.nbPaisStats = Trim(XmlNodo.SelectSingleNode("country/name").InnerText)

            Try
                strStatsResult.metric = Trim(XmlNodo.SelectSingleNode("resultMetric/id").InnerText)
            Catch ex As Exception
                strStatsResult.metric = "0"
            End Try
            Try
                strStatsResult.result = Trim(XmlNodo.SelectSingleNode("resultValue").InnerText)
            Catch ex As Exception
                strStatsResult.result = Trim(XmlNodo.SelectSingleNode("irm/irmName").InnerText)
            End Try
            Try
                strStatsResult.lineScore = Trim(XmlNodo.SelectSingleNode("linescores/linescore").InnerText)
            Catch ex As Exception
                strStatsResult.lineScore = ""
            End Try
            Try
                strStatsResult.rank = Trim(XmlNodo.SelectSingleNode("rank").InnerText)
            Catch ex As Exception
                strStatsResult.rank = "999"
            End Try
            Try
                strStatsResult.startOrder = Trim(XmlNodo.SelectSingleNode("startOrder").InnerText)
            Catch ex As Exception
            End Try
            ' Obtengo los codigos de los paises
            strStatsResult.idPaisISO = GetIdPaisISOUsingStastID(strStatsResult.idPaisStats)
            xmlTeamsM = XmlNodo.SelectNodes("teamMembers/teamMember")
            ' Only exactly two members count as a pair; one or three members fall back to the
            ' country identity.
            If xmlTeamsM.Count = 2 Then
                NombreP2 = ""
                ' The first iteration sees an empty NombreP2 and fills it; the second appends.
                ' Example: members First1 Last1 and First2 Last2 give "F. Last1/F. Last2".
                For iIndPa = 0 To 1
                    If NombreP2 = "" Then
                        NombreP2 = Trim(xmlTeamsM(iIndPa).SelectSingleNode("firstName").InnerText)
                        NombreP2 = Mid(NombreP2, 1, 1)
                        NombreP2 = NombreP2 & ". " & Trim(xmlTeamsM(iIndPa).SelectSingleNode("lastName").InnerText)
                    Else
                        NombreP1 = Trim(xmlTeamsM(iIndPa).SelectSingleNode("firstName").InnerText)
                        NombreP1 = Mid(NombreP1, 1, 1)
                        NombreP1 = NombreP1 & ". " & Trim(xmlTeamsM(iIndPa).SelectSingleNode("lastName").InnerText)
                        NombreP2 = NombreP2 & "/" & NombreP1
                    End If
                Next
                ' strStatsResult.nbPaisStats se está utilizando como nombre del deportista cambio a strStatsResult.nbPlayerStats

                'Forzammos el tipo de enfrentamiento a pareja pq hay pruebas donde aparece como NOC pero el resutado es  
                ' en equipos. es el caso de Badmindinton cobra BDS en WMO
                strStatsPrueba.idTipoParticipante = 3
                ' The type is forced in four places so that the participant-type update and any
                ' later code in this run see a pair. The per-event idEventType is read again from
                ' the next event, but strStatsDG.idEventType stays 3 for the rest of the file, so
                ' ActualizarTipoParticipantePrueba(-1) then maps every later event to 1.
                strPruebaSel.idTipoParticipante = 3
                strStatsDG.idEventType = 3
                strStatsPrueba.idEventType = 3
                ActualizarTipoParticipantePrueba(3)
                ' The pair is looked up by sport, combined name and country code with participant
                ' type 3.
                strStatsResult.idPlayerGarbeto = GetIdPais_Equipo_Deportista(strStatsDG.idDeporteGarbeto, NombreP2, GetSiglas(strStatsResult.idPaisISO, "Pais"), 3)
                strStatsResult.nbPlayerStats = NombreP2
            Else
                ' strStatsResult.nbPaisStats se está utilizando como nombre del deportista cambio a strStatsResult.nbPlayerStats
                strStatsResult.idPlayerGarbeto = strStatsResult.idPaisISO
                ' The country fills both the id and the name slots of the participant.
                strStatsResult.nbPlayerStats = strStatsResult.nbPaisStats

            End If

            ' Si no es clasificaciogeneral no dan medallas según la web
            If Not strStatsPrueba.bClfGeneral And strStatsPrueba.idFaseClfGeneral = 0 Then
                ' Unlike the individual routine, a SILVER event awards ranks 2 and 3.
                Select Case (UCase(strStatsPrueba.isMedal))
                    Case "GOLD"
                        Select Case (strStatsResult.rank)
                            Case 1
                                strStatsResult.idClasificadoLoc = "1"
                                strStatsResult.ClasificadoLoc = "ORO"
                            Case 2
                                strStatsResult.idClasificadoLoc = "2"
                                strStatsResult.ClasificadoLoc = "PLATA"
                            Case 3
                                strStatsResult.idClasificadoLoc = "3"
                                strStatsResult.ClasificadoLoc = "BRONCE"
                        End Select
                    Case "SILVER"
                        Select Case (strStatsResult.rank)
                            Case 2
                                strStatsResult.idClasificadoLoc = "2"
                                strStatsResult.ClasificadoLoc = "PLATA"
                            Case 3
                                strStatsResult.idClasificadoLoc = "3"
                                strStatsResult.ClasificadoLoc = "BRONCE"
                        End Select
                    Case "BRONZE"
                        If strStatsResult.rank = "3" Then
                            strStatsResult.idClasificadoLoc = "3"
                            strStatsResult.ClasificadoLoc = "BRONCE"
                        End If
                End Select

            End If
            ' Same single-event and " Final" rules as the individual routine, able to overwrite
            ' the isMedal result.
            If strStatsPrueba.bMedallas Then
                If strStatsPrueba.numeroEventos = 1 Then
                    Select Case (strStatsResult.rank)
                        Case 1
                            strStatsResult.idClasificadoLoc = "1"
                            strStatsResult.ClasificadoLoc = "ORO"
                        Case 2
                            strStatsResult.idClasificadoLoc = "2"
                            strStatsResult.ClasificadoLoc = "PLATA"
                        Case 3
                            strStatsResult.idClasificadoLoc = "3"
                            strStatsResult.ClasificadoLoc = "BRONCE"
                    End Select
                ElseIf InStr(strStatsPrueba.phaseName, " Final") > 0 Then
                    Select Case (strStatsResult.rank)
                        Case 1
                            strStatsResult.idClasificadoLoc = "1"
                            strStatsResult.ClasificadoLoc = "ORO"
                        Case 2
                            strStatsResult.idClasificadoLoc = "2"
                            strStatsResult.ClasificadoLoc = "PLATA"
                        Case 3
                            strStatsResult.idClasificadoLoc = "3"
                            strStatsResult.ClasificadoLoc = "BRONCE"
                    End Select
                End If
            End If
            DarDeAltaResultado()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Stores a two-sided bout from the first two result nodes as one Noticias row. The winner goes
    ''' to strStatsResult and the loser to strStatsResult2, both resolved as individual players, and
    ''' their results are joined as "winner - loser". Medals for both sides are set from isMedal and
    ''' the phase name, the loser's one in the Vis fields of the first record.
    ''' </summary>
    Public Sub StatsGetResultadoEnfrentamientos(ByVal XmlNodos As Xml.XmlNodeList)
        Dim iIndGanad As Integer
        Dim iIndPerd As Integer
        Dim winner1 As String
        Dim winner2 As String
        Dim rank1 As String
        Dim rank2 As String

        ResetstrResult()
        Try
            ' One Try covers both nodes, so if either lacks isWinner, both are treated as "false".
            winner1 = Trim(XmlNodos(0).SelectSingleNode("isWinner").InnerText)
            winner2 = Trim(XmlNodos(1).SelectSingleNode("isWinner").InnerText)
        Catch ex As Exception
            winner1 = "false"
            winner2 = "false"
        End Try
        Try
            ' Likewise, a missing rank on either side sets both ranks to "0".
            rank1 = Trim(XmlNodos(0).SelectSingleNode("rank").InnerText)
            rank2 = Trim(XmlNodos(1).SelectSingleNode("rank").InnerText)
        Catch ex As Exception
            rank1 = "0"
            rank2 = "0"
        End Try
        ' When the first node says TRUE it wins whatever the second says; both branches of the
        ' rank test pick index 0.
        Select Case UCase(winner1)
            Case "TRUE"
                Select Case UCase(winner2)
                    Case "TRUE"
                        If rank1 > rank2 Then
                            iIndGanad = 0
                            iIndPerd = 1
                        Else
                            iIndGanad = 0
                            iIndPerd = 1
                        End If
                    Case Else
                        iIndGanad = 0
                        iIndPerd = 1
                End Select
            Case Else
                Select Case UCase(winner2)
                    Case "TRUE"
                        iIndGanad = 1
                        iIndPerd = 0
                    Case Else
                        ' When neither says TRUE, the rank texts decide. Example: rank1 "2" and
                        ' rank2 "1" make node 1 the winner; equal ranks make node 0 the winner.
                        If rank1 > rank2 Then
                            iIndGanad = 1
                            iIndPerd = 0
                        Else
                            iIndGanad = 0
                            iIndPerd = 1
                        End If
                End Select
        End Select

        Try
            ' The player, country and result reads here have no Try, so a missing element makes
            ' the outer handler skip the whole bout.
            strStatsResult.idPlayerStats = Trim(XmlNodos(iIndGanad).SelectSingleNode("player/playerId").InnerText)
            strStatsResult.nbPlayerStats = Trim(XmlNodos(iIndGanad).SelectSingleNode("player/firstName").InnerText) + " " + Trim(XmlNodos(iIndGanad).SelectSingleNode("player/lastName").InnerText)
            strStatsResult.idPaisStats = Trim(XmlNodos(iIndGanad).SelectSingleNode("country/abbreviation").InnerText)
            strStatsResult.nbPaisStats = Trim(XmlNodos(iIndGanad).SelectSingleNode("country/name").InnerText)
            strStatsResult.isWinner = GetIsWinner(XmlNodos(iIndGanad))
            Try
                strStatsResult.metric = Trim(XmlNodos(iIndGanad).SelectSingleNode("resultMetric/id").InnerText)
            Catch ex As Exception
                strStatsResult.metric = "0"
            End Try
            Select Case (strStatsResult.metric)
                ' Metrics 15 and 16 store "KO" for the winner and an empty result otherwise.
                Case "15", "16"
                    If UCase(strStatsResult.isWinner) = "TRUE" Then
                        strStatsResult.result = "KO"
                    Else
                        strStatsResult.result = ""
                    End If
                Case "3"
                    strStatsResult.result = Trim(XmlNodos(iIndGanad).SelectSingleNode("resultValue").InnerText)
                ' Metric 0 only gets a value for WRE, the sum of its line scores; in other sports
                ' the result keeps the " " set by ResetstrResult.
                Case "0"
                    If strPruebaSel.sidDeporteStats = "WRE" Then
                        strStatsResult.result = GetResultadoFromLineScore(XmlNodos(iIndGanad))
                    End If
                Case Else
                    strStatsResult.result = Trim(XmlNodos(iIndGanad).SelectSingleNode("resultValue").InnerText)
            End Select
            Try
                strStatsResult.startOrder = Trim(XmlNodos(iIndGanad).SelectSingleNode("startOrder").InnerText)
            Catch ex As Exception
            End Try
            ' Obtengo los codigos de los paises
            strStatsResult.idPaisISO = GetIdPaisISOUsingStastID(strStatsResult.idPaisStats)
            strStatsResult.idPlayerGarbeto = GetIdDeportistaUsingStatsId(strStatsResult.idPlayerStats, strStatsResult.idPaisISO, strStatsResult.nbPlayerStats, strStatsDG.idDeporteGarbeto)
            ' The loser is read with the same layout as the winner.
            strStatsResult2.idPlayerStats = Trim(XmlNodos(iIndPerd).SelectSingleNode("player/playerId").InnerText)
            strStatsResult2.nbPlayerStats = Trim(XmlNodos(iIndPerd).SelectSingleNode("player/firstName").InnerText) + " " + Trim(XmlNodos(iIndPerd).SelectSingleNode("player/lastName").InnerText)
            strStatsResult2.idPaisStats = Trim(XmlNodos(iIndPerd).SelectSingleNode("country/abbreviation").InnerText)
            strStatsResult2.nbPaisStats = Trim(XmlNodos(iIndPerd).SelectSingleNode("country/name").InnerText)
            strStatsResult2.isWinner = GetIsWinner(XmlNodos(iIndPerd))
            Try
                strStatsResult2.metric = Trim(XmlNodos(iIndPerd).SelectSingleNode("resultMetric/id").InnerText)
            Catch ex As Exception
                strStatsResult2.metric = "0"
            End Try
            ' Here the loser's winner flag is compared case-sensitively with lowercase "true".
            Select Case (strStatsResult2.metric)
                Case "15", "16"
                    If strStatsResult2.isWinner = "true" Then
                        strStatsResult2.result = "KO"
                    Else
                        strStatsResult2.result = ""
                    End If
                Case "3"
                    strStatsResult2.result = Trim(XmlNodos(iIndPerd).SelectSingleNode("resultValue").InnerText)
                Case "0"
                    If strPruebaSel.sidDeporteStats = "WRE" Then
                        strStatsResult2.result = GetResultadoFromLineScore(XmlNodos(iIndPerd))
                    End If
                Case Else
                    strStatsResult2.result = Trim(XmlNodos(iIndPerd).SelectSingleNode("resultValue").InnerText)
            End Select
            ' An empty loser result, such as a KO loss, falls back to the metric name.
            If strStatsResult2.result = "" Then
                strStatsResult2.result = Trim(XmlNodos(iIndPerd).SelectSingleNode("resultMetric/name").InnerText)
                ' pag 181
            End If
            ' Obtengo los codigos de los paises
            strStatsResult2.idPaisISO = GetIdPaisISOUsingStastID(strStatsResult2.idPaisStats)
            ' The loser's name is passed ByRef too, so it may also be replaced by the stored
            ' player name.
            strStatsResult2.idPlayerGarbeto = GetIdDeportistaUsingStatsId(strStatsResult2.idPlayerStats, strStatsResult2.idPaisISO, strStatsResult2.nbPlayerStats, strStatsDG.idDeporteGarbeto)

            ' Ponemos las medallas
            Select Case strStatsPrueba.isMedal
                ' The match is case-sensitive, so only "Gold" and "Bronze" written exactly this
                ' way award medals. In a gold bout the winner gets ORO and rank 1, and the loser's
                ' PLATA goes into the Vis fields with rank 2.
                Case "Gold"
                    strStatsResult.idClasificadoLoc = "1"
                    strStatsResult.ClasificadoLoc = "ORO"
                    strStatsResult.rank = "1"

                    strStatsResult.idClasificadoVis = "2"
                    strStatsResult.ClasificadoVis = "PLATA"
                    strStatsResult2.rank = "2"
                Case "Bronze"
                    ' In a bronze bout a phase containing "Final" gives the winner bronze in the
                    ' Loc fields.
                    If InStr(strStatsPrueba.phaseName, "Final") > 0 Then
                        strStatsResult.idClasificadoLoc = "3"
                        strStatsResult.ClasificadoLoc = "BRONCE"
                        strStatsResult.rank = "3"
                        strStatsResult.idClasificadoVis = "0"
                        strStatsResult.ClasificadoVis = ""
                    ElseIf InStr(strStatsPrueba.phaseName, "Contests") > 0 And (InStr(strStatsPrueba.phaseName, "Bronze") > 0 Or InStr(strStatsPrueba.phaseName, "Brnz")) Then
                        ' A "Contests" phase naming Bronze or Brnz also gives the winner bronze;
                        ' InStr for "Brnz" counts as true whenever it finds the text.
                        strStatsResult.idClasificadoLoc = "3"
                        strStatsResult.ClasificadoLoc = "BRONCE"
                        strStatsResult.idClasificadoVis = "0"
                        strStatsResult.ClasificadoVis = ""
                        strStatsResult.rank = "3"
                    Else
                        ' In any other bronze phase the loser's side gets BRONCE through the Vis
                        ' fields, while the winner gets no medal.
                        strStatsResult.idClasificadoLoc = "0"
                        strStatsResult.ClasificadoLoc = ""
                        strStatsResult.idClasificadoVis = "3"
                        strStatsResult.ClasificadoVis = "BRONCE"
                        strStatsResult.rank = "3"
                    End If
                Case Else
                    'pag 181
            End Select
            ' 07-11-2018 PYEONGCHANG los resultados en la prueba se guardan como XXXXXX-YYYYYY
            strStatsResult.result = strStatsResult.result & " - " & strStatsResult2.result
            ' Example: winner value "10" and loser value "3" are stored as "10 - 3"; a KO gives
            ' "KO - " followed by the loser's metric name.
            DarDeAltaResultado()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ' Pyeonchang 2018 tratamiento de deportes K.O, Lucha, judo etc en olimpiaResults/result
    ' Los de kkwdr en pruebas
    Public Sub StatsGetResultadoNOCEnfrentamientos(ByVal XmlNodos As Xml.XmlNodeList)

        ' Stores a two-sided bout between countries or pairs as one Noticias row. The winner is
        ' chosen only by the first node's isWinner flag. Each side is resolved like
        ' StatsGetResultadoNOC: exactly two team members make a pair and force type 3, otherwise
        ' the country is the participant. The medal and "winner - loser" result handling follows
        ' StatsGetResultadoEnfrentamientos, without its Contests case.
        Dim iIndPa As Int16
        Dim NombreP1 As String
        Dim NombreP2 As String
        Dim xmlTeamsM As Xml.XmlNodeList
        Dim winner1 As String
        Dim iIndGanad As Integer
        Dim iIndPerd As Integer

        ResetstrResult()
        ' The second reset clears the same fields again and changes nothing.
        ResetstrResult()
        Try
            ' A missing flag on the first node counts as "false", which makes node 1 the winner.
            winner1 = Trim(XmlNodos(0).SelectSingleNode("isWinner").InnerText)
        Catch ex As Exception
            winner1 = "false"
        End Try
        ' The second node's flag is not consulted, so two nodes both marked true still make node 0
        ' the winner.
        Select Case UCase(winner1)
            Case "TRUE"
                iIndGanad = 0
                iIndPerd = 1
            Case Else
                iIndGanad = 1
                iIndPerd = 0
        End Select
        Try
            ' Reads for country and result have no Try; a missing element makes the outer handler
            ' skip the bout.
            strStatsResult.idPaisStats = Trim(XmlNodos(iIndGanad).SelectSingleNode("country/abbreviation").InnerText) 'countrycode/string
            strStatsResult.nbPaisStats = Trim(XmlNodos(iIndGanad).SelectSingleNode("country/name").InnerText)
            strStatsResult.isWinner = GetIsWinner(XmlNodos(iIndGanad))

            Try
                strStatsResult.metric = Trim(XmlNodos(iIndGanad).SelectSingleNode("resultMetric/id").InnerText)
            Catch ex As Exception
                strStatsResult.metric = "0"
            End Try
            Select Case (strStatsResult.metric)
                Case "15", "16"
                    If strStatsResult.isWinner = "true" Then
                        strStatsResult.result = "KO"
                    Else
                        strStatsResult.result = ""
                    End If
                Case "3"
                    strStatsResult.result = Trim(XmlNodos(iIndGanad).SelectSingleNode("resultValue").InnerText)
                Case "0"
                    If strPruebaSel.sidDeporteStats = "WRE" Then
                        strStatsResult.result = GetResultadoFromLineScore(XmlNodos(iIndGanad))
                    End If
                Case Else
                    strStatsResult.result = Trim(XmlNodos(iIndGanad).SelectSingleNode("resultValue").InnerText)
            End Select
            Try
                strStatsResult.startOrder = Trim(XmlNodos(iIndGanad).SelectSingleNode("startOrder").InnerText)
            Catch ex As Exception
            End Try

            strStatsResult.idPaisISO = GetIdPaisISOUsingStastID(strStatsResult.idPaisStats)
            xmlTeamsM = XmlNodos(iIndGanad).SelectNodes("teamMembers/teamMember")
            ' Each side is checked separately, so a pair can face a country entry and each keeps
            ' its own identity.
            If xmlTeamsM.Count = 2 Then
                NombreP2 = ""
                For iIndPa = 0 To 1
                    If NombreP2 = "" Then
                        NombreP2 = Trim(xmlTeamsM(iIndPa).SelectSingleNode("firstName").InnerText)
                        NombreP2 = Mid(NombreP2, 1, 1)
                        NombreP2 = NombreP2 & ". " & Trim(xmlTeamsM(iIndPa).SelectSingleNode("lastName").InnerText)
                    Else
                        NombreP1 = Trim(xmlTeamsM(iIndPa).SelectSingleNode("firstName").InnerText)
                        NombreP1 = Mid(NombreP1, 1, 1)
                        NombreP1 = NombreP1 & ". " & Trim(xmlTeamsM(iIndPa).SelectSingleNode("lastName").InnerText)
                        NombreP2 = NombreP2 & "/" & NombreP1
                    End If
                Next
                ' strStatsResult.nbPaisStats se está utilizando como nombre del deportista cambio a strStatsResult.nbPlayerStats

                'Forzammos el tipo de enfrentamiento a pareja pq hay pruebas donde aparece como NOC pero el resutado es  
                ' en equipos. es el caso de Badmindinton cobra BDS en WMO
                strStatsPrueba.idTipoParticipante = 3
                strPruebaSel.idTipoParticipante = 3
                strStatsDG.idEventType = 3
                strStatsPrueba.idEventType = 3
                ActualizarTipoParticipantePrueba(3)
                strStatsResult.idPlayerGarbeto = GetIdPais_Equipo_Deportista(strStatsDG.idDeporteGarbeto, NombreP2, GetSiglas(strStatsResult.idPaisISO, "Pais"), 3)
                strStatsResult.nbPlayerStats = NombreP2

            Else
                ' strStatsResult.nbPaisStats se está utilizando como nombre del deportista cambio a strStatsResult.nbPlayerStats
                strStatsResult.idPlayerGarbeto = strStatsResult.idPaisISO
                strStatsResult.nbPlayerStats = strStatsResult.nbPaisStats
            End If

            ' The loser side is read without a rank; its rank stays at the " " from ResetstrResult
            ' unless a gold bout sets it to "2".
            strStatsResult2.idPaisStats = Trim(XmlNodos(iIndPerd).SelectSingleNode("country/abbreviation").InnerText) 'countrycode/string
            strStatsResult2.nbPaisStats = Trim(XmlNodos(iIndPerd).SelectSingleNode("country/name").InnerText)
            strStatsResult2.isWinner = GetIsWinner(XmlNodos(iIndPerd))
            Try
                strStatsResult2.metric = Trim(XmlNodos(iIndPerd).SelectSingleNode("resultMetric/id").InnerText)
            Catch ex As Exception
                strStatsResult2.metric = "0"
            End Try
            Select Case (strStatsResult2.metric)
                Case "15", "16"
                    If strStatsResult2.isWinner = "true" Then
                        strStatsResult2.result = "KO"
                    Else
                        strStatsResult2.result = ""
                    End If
                Case "3"
                    strStatsResult2.result = Trim(XmlNodos(iIndPerd).SelectSingleNode("resultValue").InnerText)
                Case "0"
                    If strPruebaSel.sidDeporteStats = "WRE" Then
                        strStatsResult2.result = GetResultadoFromLineScore(XmlNodos(iIndPerd))
                    End If
                Case Else
                    strStatsResult2.result = Trim(XmlNodos(iIndPerd).SelectSingleNode("resultValue").InnerText)
            End Select
            ' Obtengo los codigos de los paises
            strStatsResult2.idPaisISO = GetIdPaisISOUsingStastID(strStatsResult2.idPaisStats)

            xmlTeamsM = XmlNodos(iIndPerd).SelectNodes("teamMembers/teamMember")
            ' If the loser is a pair, the type is forced to 3 again, with the same lasting effect
            ' on strStatsDG.idEventType.
            If xmlTeamsM.Count = 2 Then
                NombreP2 = ""
                For iIndPa = 0 To 1
                    If NombreP2 = "" Then
                        NombreP2 = Trim(xmlTeamsM(iIndPa).SelectSingleNode("firstName").InnerText)
                        NombreP2 = Mid(NombreP2, 1, 1)
                        NombreP2 = NombreP2 & ". " & Trim(xmlTeamsM(iIndPa).SelectSingleNode("lastName").InnerText)
                    Else
                        NombreP1 = Trim(xmlTeamsM(iIndPa).SelectSingleNode("firstName").InnerText)
                        NombreP1 = Mid(NombreP1, 1, 1)
                        NombreP1 = NombreP1 & ". " & Trim(xmlTeamsM(iIndPa).SelectSingleNode("lastName").InnerText)
                        NombreP2 = NombreP2 & "/" & NombreP1
                    End If
                Next
                ' strStatsResult.nbPaisStats se está utilizando como nombre del deportista cambio a strStatsResult.nbPlayerStats

                'Forzammos el tipo de enfrentamiento a pareja pq hay pruebas donde aparece como NOC pero el resutado es  
                ' en equipos. es el caso de Badmindinton cobra BDS en WMO
                strStatsPrueba.idTipoParticipante = 3
                strPruebaSel.idTipoParticipante = 3
                strStatsDG.idEventType = 3
                strStatsPrueba.idEventType = 3
                ActualizarTipoParticipantePrueba(3)
                strStatsResult2.idPlayerGarbeto = GetIdPais_Equipo_Deportista(strStatsDG.idDeporteGarbeto, NombreP2, GetSiglas(strStatsResult2.idPaisISO, "Pais"), 3)
                strStatsResult2.nbPlayerStats = NombreP2

            Else
                ' strStatsResult.nbPaisStats se está utilizando como nombre del deportista cambio a strStatsResult.nbPlayerStats
                strStatsResult2.idPlayerGarbeto = strStatsResult2.idPaisISO
                strStatsResult2.nbPlayerStats = strStatsResult2.nbPaisStats
            End If

            ' Ponemos las medallas
            Select Case strStatsPrueba.isMedal
                ' Same case-sensitive medal rules as the individual head-to-head routine: gold
                ' gives the winner ORO and the loser PLATA in the Vis fields.
                Case "Gold"
                    strStatsResult.idClasificadoLoc = "1"
                    strStatsResult.ClasificadoLoc = "ORO"
                    strStatsResult.rank = "1"
                    strStatsResult.idClasificadoVis = "2"
                    strStatsResult.ClasificadoVis = "PLATA"
                    strStatsResult2.rank = "2"
                Case "Bronze"
                    If InStr(strStatsPrueba.phaseName, "Final") > 0 Then
                        strStatsResult.idClasificadoLoc = "3"
                        strStatsResult.ClasificadoLoc = "BRONCE"
                        strStatsResult.rank = "3"
                        strStatsResult.idClasificadoVis = "0"
                        strStatsResult.ClasificadoVis = ""
                    Else
                        ' In a bronze bout outside a "Final" phase, only the loser's Vis fields
                        ' carry BRONCE.
                        strStatsResult.idClasificadoLoc = "0"
                        strStatsResult.ClasificadoLoc = ""
                        strStatsResult.idClasificadoVis = "3"
                        strStatsResult.ClasificadoVis = "BRONCE"
                        strStatsResult.rank = "3"
                    End If
                Case Else
                    'pag 181
            End Select
            ' 07-11-2018 PYEONGCHANG los resultados en la prueba se guardan como XXXXXX-YYYYYY
            strStatsResult.result = strStatsResult.result & " - " & strStatsResult2.result
            ' One row is written for both sides, keyed in DarDeAltaResultado by winner and loser
            ' ids.
            DarDeAltaResultado()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Puts both result records back to defaults before each result. -1 in the player and country
    ''' ids means not resolved, and "0" medal ids mean no medal. The first record's rank starts at
    ''' "0", the second's at " ". Routines that never fill strStatsResult2 therefore store -1 as the
    ''' opponent, and DarDeAltaResultado uses that -1 in its duplicate check.
    ''' </summary>
    Public Sub ResetstrResult()
        ' strStatsResult
        strStatsResult.idPlayerStats = "0"
        ' The first record's name starts as "0", while the second's starts as a space.
        strStatsResult.nbPlayerStats = "0"
        strStatsResult.idPaisStats = "0"
        strStatsResult.result = " "
        strStatsResult.metric = "0"
        strStatsResult.rank = "0"
        strStatsResult.startOrder = ""
        ' -1 is also what GetIdDeportistaUsingStatsId and GetIdPaisISOUsingStastID return when
        ' they fail.
        strStatsResult.idPlayerGarbeto = -1
        strStatsResult.idPaisISO = -1
        strStatsResult.nbPaisStats = " "
        strStatsResult.isWinner = " "
        strStatsResult.idClasificadoLoc = "0"
        strStatsResult.ClasificadoLoc = " "
        strStatsResult.idClasificadoVis = "0"
        strStatsResult.ClasificadoVis = " "
        strStatsResult.lineScore = " "
        strStatsResult.idMedallaEnTbl = "0"

        strStatsResult2.idPlayerStats = "0"
        strStatsResult2.nbPlayerStats = " "
        strStatsResult2.idPaisStats = "0"
        strStatsResult2.result = " "
        strStatsResult2.metric = "0"
        ' This " " rank is what head-to-head losers keep unless a gold bout sets it to "2".
        strStatsResult2.rank = " "
        strStatsResult2.startOrder = " "
        strStatsResult2.idPlayerGarbeto = -1
        strStatsResult2.idPaisISO = -1
        strStatsResult2.nbPaisStats = " "
        strStatsResult2.isWinner = " "
        strStatsResult2.idClasificadoLoc = "0"
        strStatsResult2.ClasificadoLoc = " "
        strStatsResult2.idClasificadoVis = "0"
        strStatsResult2.ClasificadoVis = " "
        strStatsResult2.lineScore = " "
        strStatsResult2.idMedallaEnTbl = "0"

    End Sub
    ''' <summary>
    ''' Resolves a country code from the file to idPaisIso in Paises. It tries PaisElvitra first,
    ''' then PaisINT or AlfaISO3. On the fallback match it writes the code into PaisElvitra of every
    ''' matching row, so later lookups hit the first query. Returns -1 and shows a message when
    ''' nothing matches or a query fails.
    ''' </summary>
    Public Function GetIdPaisISOUsingStastID(ByVal idPaisStats As String) As Integer
        Dim dt As DataTable
        Dim sqltmp As String
        GetIdPaisISOUsingStastID = -1
        ' This query is parameterized: ODBC binds the ? markers by position, so the AddWithValue
        ' calls must stay in the same order as the markers; their @ names are not used for
        ' matching.
        sqltmp = "SELECT * FROM Paises WHERE PaisElvitra = ?"
        dt = New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@PaisElvitra", Trim(idPaisStats))
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " + sqltmp + ". Err: " + ex.ToString)
            Exit Function
        End Try
        ' Only the first row's idPaisIso is used when several rows carry the same code.
        If dt.Rows.Count > 0 Then
            GetIdPaisISOUsingStastID = dt.Rows(0)("idPaisIso")
        End If
        dt = Nothing
        If GetIdPaisISOUsingStastID = -1 Then
            ' The same code is compared with both columns, so a value that is an INT code for one
            ' country and an ISO3 code for another matches both rows.
            sqltmp = "SELECT * FROM Paises WHERE PaisINT = ? OR  AlfaISO3 = ?"
            dt = New DataTable
            Try
                Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                da.SelectCommand.Parameters.AddWithValue("@PaisINT", Trim(idPaisStats))
                da.SelectCommand.Parameters.AddWithValue("@AlfaISO3", Trim(idPaisStats))
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " + sqltmp + ". Err: " + ex.ToString)
                Exit Function
            End Try
            If dt.Rows.Count > 0 Then
                ' The update runs before the id is returned; if it fails, the function exits with
                ' -1 even though a match was found.
                sqltmp = "UPDATE Paises SET PaisElvitra = ?"
                sqltmp = sqltmp + " WHERE PaisINT = ? OR  AlfaISO3 = ?"
                Try
                    Dim cmd As New OdbcCommand(sqltmp, odbcMysql)
                    cmd.Parameters.AddWithValue("@PaisElvitra", Trim(idPaisStats))
                    cmd.Parameters.AddWithValue("@PaisINT", Trim(idPaisStats))
                    cmd.Parameters.AddWithValue("@AlfaISO3", Trim(idPaisStats))
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sqltmp) + ", Err: " + ex.ToString)
                    Exit Function
                End Try

                ' Returns the first fallback row's id, the same row order the update would have
                ' touched.
                GetIdPaisISOUsingStastID = (dt.Rows(0)("idPaisIso"))
            Else
                MsgBox("Pais Stats no identificado, siglas: " & idPaisStats & " (" & strStatsResult.nbPaisStats & ")")
            End If
            dt = Nothing
        End If
    End Function
    ' Obtiene el codigo de la tabla de Jugaadores a patir de un  GetIdDeportistaUsingStatsId y apeleido
    ' Se utiliza en los deportes K.O(over powel etc.)
    Public Function GetIdDeportistaUsingStatsId(ByVal idDeportistaStats As Integer, ByVal idPaisIso As Integer, ByRef nbDeportista As String, ByVal idDeporteGarbeto As Integer) As Integer
        ' Finds or creates the Jugadores row for a player id from the file within a sport. It
        ' looks up idJugadorElvitra first, then a case-insensitive name match on nbJugador or
        ' ncJugador within the player's country. On a name match it stores the external id there;
        ' otherwise it inserts a new player with an id from GetNidJugadorNuevoMySql. nbDeportista
        ' is ByRef and ends up holding the stored or inserted name. The result is -1 when a query
        ' fails.
        Dim Nombre As String
        Dim nombre1 As String
        Dim dt As DataTable
        Dim sqltmp As String
        Dim nbPais As String
        Dim idMax As Integer

        ' Apostrophes become spaces, so both the name search and the inserted name use this
        ' cleaned form.
        Nombre = Replace(nbDeportista, "'", " ")
        GetIdDeportistaUsingStatsId = -1
        Try
            Dim idDeportistaGarbeto As Integer
            GetIdDeportistaUsingStatsId = -1
            ' The first lookup uses the external id alone, so the country passed in does not
            ' matter when that id is already known.
            sqltmp = "SELECT * FROM Jugadores WHERE idJugadorElvitra = " & Trim(idDeportistaStats)
            sqltmp = sqltmp + " AND idDeporte = " & Trim(idDeporteGarbeto)
            dt = New DataTable
            Try
                Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " + sqltmp + ". Err: " + ex.ToString)
                Exit Function
            End Try
            If dt.Rows.Count > 0 Then
                ' The caller's name is replaced by the stored one; DarDeAltaResultado writes this
                ' name as EquipoLoc or EquipoVis.
                nbDeportista = Trim(dt.Rows(0)("nbJugador"))
                GetIdDeportistaUsingStatsId = dt.Rows(0)("idJugador")
            End If
            dt = Nothing
            If GetIdDeportistaUsingStatsId = -1 Then
                ' Si no lo encuentra  lo busco por el codigo garbeto y nombre, si existe pongo el nuevo idDeportista, si no lo doy de alta
                nbPais = GetPaisUsingIdISO("Pais", idPaisIso)
                ' The country is compared with GetPaisUsingIdISO's "Pais" value in upper case; a
                ' player stored under another country text is not matched and gets a new row.
                sqltmp = "SELECT * FROM Jugadores "
                sqltmp = sqltmp + " WHERE idDeporte = " & Trim(idDeporteGarbeto)
                ' Both stored names are compared upper-cased against the cleaned name, so letter
                ' case in the file does not cause a second player row.
                sqltmp = sqltmp + " AND (UCASE(nbJugador) = '" & UCase(Nombre) & "' OR UCASE(ncJugador) = '" & UCase(Nombre) & "')"
                sqltmp = sqltmp + " AND Pais = '" & UCase(nbPais) & "'"
                dt = New DataTable
                Try
                    Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                    da.Fill(dt)
                    da.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " + sqltmp + ". Err: " + ex.ToString)
                    Exit Function
                End Try
                If dt.Rows.Count > 0 Then
                    nbDeportista = Trim(dt.Rows(0)("nbJugador"))
                    GetIdDeportistaUsingStatsId = dt.Rows(0)("idJugador")
                    ' The existing player is linked to the external id, so the next run finds them
                    ' by the first query.
                    sqltmp = "UPDATE  Jugadores SET idJugadorElvitra=" + Trim(idDeportistaStats)
                    sqltmp = sqltmp + " WHERE idJugador = " & Trim(dt.Rows(0)("idJugador"))
                Else
                    ' Lo inserto en la tabla de Deportistas
                    sqltmp = "INSERT INTO Jugadores ("
                    sqltmp += "idJugador"
                    sqltmp += ",idDeporte"
                    sqltmp += ",idEquipo"
                    sqltmp += ",nbJugador"
                    sqltmp += ",ncJugador"
                    sqltmp += ",abrJugador"
                    sqltmp += ",FechaNac"
                    sqltmp += ",Dorsal"
                    sqltmp += ",Pais"
                    sqltmp += ",Altura"
                    sqltmp += ",Peso"
                    sqltmp += ",Comunitario"
                    sqltmp += ",usrAlta"
                    sqltmp += ",usrModif"
                    sqltmp += ",idJugadorWeb"
                    sqltmp += ",PaisNac"
                    sqltmp += ",IdConcepto5"
                    sqltmp += ",IdConcepto6"
                    sqltmp += ",usrBaja"
                    sqltmp += ",idJugadorElvitra"
                    sqltmp += ") VALUES ("
                    ' usrAlta is built as date-HHmm-user-machine. Example: at 09:05 the middle
                    ' part is "0905".
                    usrAlta = sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & usuario & "-" & Maquina
                    ' The new id is fetched per sport immediately before the insert.
                    idMax = GetNidJugadorNuevoMySql(idDeporteGarbeto)
                    sqltmp += Trim(idMax)
                    sqltmp = sqltmp + "," & Trim(idDeporteGarbeto)
                    sqltmp += "," & 0
                    sqltmp = sqltmp + ",'" & FormatMysqlText(Nombre) + "'"
                    sqltmp = sqltmp + ",'" & FormatMysqlText(Nombre) + "'"
                    sqltmp = sqltmp + ",''"
                    ' New players get '9999' as birth date and 0 for the numeric profile fields.
                    sqltmp = sqltmp + ",'9999'"
                    sqltmp = sqltmp + ",0"
                    sqltmp = sqltmp + ",'" & FormatMysqlText(nbPais) & "'"
                    sqltmp = sqltmp + ",0"
                    sqltmp = sqltmp + ",0"
                    sqltmp = sqltmp + ",0"
                    sqltmp = sqltmp + ",'" & FormatMysqlText(usrAlta) & "'"
                    sqltmp = sqltmp + ",''"
                    sqltmp = sqltmp + ",''"
                    sqltmp = sqltmp + ",''"
                    sqltmp = sqltmp + ",0"
                    sqltmp = sqltmp + ",0"
                    sqltmp = sqltmp + ",''"
                    sqltmp = sqltmp + "," & Trim(idDeportistaStats)
                    sqltmp += ")"
                    ' The caller now sees the cleaned name, the one that was inserted.
                    nbDeportista = Nombre
                    GetIdDeportistaUsingStatsId = idMax
                End If
                dt = Nothing
                Try
                    Dim cmd As New OdbcCommand(sqltmp, odbcMysql)
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sqltmp) + ", Err: " + ex.ToString)
                    Exit Function
                End Try
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function
    '***********************************************************************************************************************
    ' Proceso borrar y cargar resultados de pruebas
    '***********************************************************************************************************************
    Public Sub BorrarResultadosPrueba()
        ' Deletes the Noticias rows of section 5000 that DarDeAltaResultado wrote for the current
        ' calendar entry and event. DarDeAltaResultado stores idAgenda in FechaCreacion and the
        ' event id in idIdioma, so both filters here must match those columns. A failed delete
        ' only shows a message.
        Dim sqltmp As String

        sqltmp = "DELETE FROM Noticias "
        sqltmp = sqltmp & " WHERE idSeccion = " & Trim(5000) & " AND idCompe = " & Trim(iCodCampeonato) & " AND  FechaCreacion = '" & Trim(strStatsPrueba.idAgenda) & "'"
        sqltmp = sqltmp & " AND  idIdioma = " & Trim(strStatsPrueba.idEvent)
        Try
            Try
                Dim cmd As New OdbcCommand(sqltmp, odbcMysql)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) + ", Err: " + ex.ToString)
                Exit Sub
            End Try

            ' Both the success path and the inner catch leave here, so the outer Try never catches
            ' anything.
            Exit Sub
        Catch ex As Exception
        End Try
    End Sub
    '***********************************************************************************************************************
    ' Proceso borrar resultados en tabla noticias
    '***********************************************************************************************************************
    Public Sub BorrarResultadosEnfrentamientos()
        ' Deletes section 5000 rows by competition and event id only, without the FechaCreacion
        ' filter. Every stored result of that event is removed, whichever calendar entry it was
        ' written under.
        Dim sqltmp As String
        sqltmp = "DELETE FROM Noticias "
        sqltmp = sqltmp & " WHERE idSeccion = " & Trim(5000) & " AND idCompe = " & Trim(iCodCampeonato) & " AND  idIdioma = " & Trim(strStatsPrueba.idEvent)
        Try
            Try
                Dim cmd As New OdbcCommand(sqltmp, odbcMysql)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) + ", Err: " + ex.ToString)
                Exit Sub
            End Try
            Exit Sub
        Catch ex As Exception
        End Try
    End Sub
    '***********************************************************************************************************************
    ' Proceso dar de alta un resutlado Individual o por equipos en Mysql
    '***********************************************************************************************************************
    Public Sub DarDeAltaResultado()
        ' Writes one Noticias row in section 5000 for the current result unless an identical one
        ' exists. Identity is calendar id, rank, participant id and opponent id. Several columns
        ' are reused for result data: Titulo holds the prueba, idIdioma the event, FechaCreacion
        ' the calendar id, HoraCreacion the phase, idAccion the rank and Prioridad the metric. The
        ' full detail goes into Noticia as a "key"="value"## string, and medals are recorded first
        ' through Stats_Medallero_Añadir_Modificar so their ids can be added to that string.
        Dim dt As DataTable
        Dim sqltmp As String
        Dim usuario2 As String
        Dim NidMedalla As Int32
        Dim NidMedalla2 As Int32
        Dim idRevision As String

        usuario2 = ""
        ' A rerun without a prior delete therefore adds nothing for results already stored with
        ' the same rank and both ids.
        sqltmp = "SELECT * FROM Noticias "
        sqltmp = sqltmp & " WHERE idSeccion = " & Trim(5000) & " AND idCompe = " & Trim(iCodCampeonato)
        sqltmp = sqltmp & " AND FechaCreacion = '" & Trim(strStatsPrueba.idAgenda) & "'"
        ' rank and the opponent id are concatenated as unquoted or quoted text, so the individual
        ' default -1 takes part in the match.
        sqltmp = sqltmp & " AND idAccion = " & Trim(strStatsResult.rank)
        sqltmp = sqltmp & " AND Subtitulo = '" & Trim(strStatsResult.idPlayerGarbeto) & "'"
        sqltmp = sqltmp & " AND idRevision = '" & Trim(strStatsResult2.idPlayerGarbeto) & "'"
        Try
            dt = New DataTable
            Try
                Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " + sqltmp + ". Err: " + ex.ToString)
                Exit Sub
            End Try
            ' Only a missing row leads to the insert and to the medal calls, so medals are never
            ' recorded for a result that was already present.
            If dt.Rows.Count <= 0 Then

                ' Each entry has the form "key"="value" followed by ##, the same packed format
                ' used for nbPrueba in CalendarioPruebas.
                usuario2 = usuario2 + """idDeporte""=" & """" + Trim(strStatsDG.idDeporteOlimpico) + """" & "##"
                usuario2 = usuario2 + """idAgenda""=" & """" + Trim(strStatsPrueba.idAgenda) + """" & "##"
                usuario2 = usuario2 + """idPrueba""=" & """" + Trim(Trim(strStatsDG.idPrueba)) + """" & "##"
                usuario2 = usuario2 + """idModalidad""=" & """" + Trim(strStatsDG.idGender) + """" & "##"
                usuario2 = usuario2 + """idSubPrueba""=" & """" + Trim(strStatsPrueba.idEvent) + """" & "##"
                usuario2 = usuario2 + """idEventoStats""=" & """" + Trim(strStatsPrueba.idEvent) + """" & "##"
                usuario2 = usuario2 + """idTipoParticipante""=" & """" + Trim(CStr(strStatsPrueba.idTipoParticipante)) + """" & "##"
                usuario2 = usuario2 + """CodFase""=" & """" + Trim(strStatsPrueba.phaseId) + """" & "##"
                usuario2 = usuario2 + """PuestoFinal""=" & """" + Trim(strStatsResult.idClasificadoLoc) + """" & "##"
                usuario2 = usuario2 + """idSerie""=" & """" + Trim(strStatsPrueba.eventRoundId) + """" & "##"
                usuario2 = usuario2 + """Puesto""=" & """" + Trim(strStatsResult.rank) + """" & "##"
                usuario2 = usuario2 + """TipoResultado""=" & """" + Trim(strStatsResult.metric) + """" & "##"
                ' Marca en local
                usuario2 = usuario2 + """CodigoLoc""=" & """" + Trim(strStatsResult.idPlayerGarbeto) + """" & "##"
                usuario2 = usuario2 + """EquipoLoc""=" & """" + Trim(strStatsResult.nbPlayerStats) + """" & "##"
                usuario2 = usuario2 + """Serie""=" & """" + Trim(strStatsPrueba.eventRoundName) + """" & "##"
                ' Country names come from GetPaisUsingIdISO with the "PaisINT" column, the -1
                ' default included when no country was resolved.
                usuario2 = usuario2 + """PaisLoc""=" & """" + Trim(GetPaisUsingIdISO("PaisINT", Trim(strStatsResult.idPaisISO))) + """" & "##"
                usuario2 = usuario2 + """idPaisLoc""=" & """" + Trim(strStatsResult.idPaisISO) + """" & "##"
                usuario2 = usuario2 + """Observaciones""=" & """" + " " + """##"
                usuario2 = usuario2 + """Resultado""=" & """" + Trim(strStatsResult.result) + """" & "##"
                usuario2 = usuario2 + """ClasificadoLOC""=" & """" + Trim(strStatsResult.ClasificadoLoc) + """" & "##"
                usuario2 = usuario2 + """idClasificadoLOC""=" & """" + Trim(strStatsResult.idClasificadoLoc) + """" & "##"
                usuario2 = usuario2 + """PuntosL""=" & """" + Trim(strStatsResult.lineScore) + """" & "##"
                usuario2 = usuario2 + """CodigoVis""=" & """" + Trim(strStatsResult2.idPlayerGarbeto) + """" & "##"
                usuario2 = usuario2 + """EquipoVis""=" & """" + Trim(strStatsResult2.nbPlayerStats) + """" & "##"
                usuario2 = usuario2 + """PaisVis""=" & """" + Trim(GetPaisUsingIdISO("PaisINT", Trim(strStatsResult2.idPaisISO))) + """" & "##"
                usuario2 = usuario2 + """idPaisVis""=" & """" + Trim(strStatsResult2.idPaisISO) + """" & "##"
                usuario2 = usuario2 + """ClasificadoVIS""=" & """" + Trim(strStatsResult.ClasificadoVis) + """" & "##"
                usuario2 = usuario2 + """idClasificadoVIS""=" & """" + Trim(strStatsResult.idClasificadoVis) + """" & "##"
                usuario2 = usuario2 + """PuntosV""=" & """" + Trim(strStatsResult2.lineScore) + """" & "##"

                sqltmp = "INSERT INTO Noticias ("
                sqltmp += "idNoticia"
                sqltmp += ",idSeccion"
                sqltmp += ",idCompe"
                sqltmp += ",idDeporte"
                sqltmp += ",TipoProtagonista"
                sqltmp += ",Titulo"
                sqltmp += ",idIdioma"
                sqltmp += ",FechaCreacion"
                sqltmp += ",HoraCreacion"
                sqltmp += ",HoraRevision"
                sqltmp += ",FechaRevision"
                sqltmp += ",idAccion"
                sqltmp += ",Prioridad"
                sqltmp += ",Subtitulo"
                sqltmp += ",idRevision"
                sqltmp += ",usrAlta"
                sqltmp += ",Noticia"
                sqltmp += ") VALUES ("
                ' The new idNoticia comes from Sacar_Maximo_id_Tabla just before the insert.
                sqltmp += Trim(Sacar_Maximo_id_Tabla("Noticias", "idNoticia"))
                sqltmp = sqltmp + "," & Trim(5000)
                sqltmp = sqltmp + "," & Trim(strStatsDG.idCompe)
                sqltmp = sqltmp + "," & Trim(strStatsDG.idDeporteOlimpico)
                ' TipoProtagonista holds the gender id.
                sqltmp = sqltmp + "," & Trim(strStatsDG.idGender)
                sqltmp = sqltmp + ",'" & Trim(strStatsDG.idPrueba) & "'"
                sqltmp = sqltmp + "," & Trim(strStatsPrueba.idEvent)
                sqltmp = sqltmp + ",'" & Trim(strStatsPrueba.idAgenda) & "'"
                sqltmp = sqltmp + ",'" & Trim(strStatsPrueba.phaseId) & "'"
                sqltmp = sqltmp + ",'" & Trim(strStatsResult.idClasificadoLoc) & "'"
                sqltmp = sqltmp + ",'" & Trim(strStatsPrueba.eventRoundId) & "'"
                sqltmp = sqltmp + "," & Trim(strStatsResult.rank)
                sqltmp = sqltmp + "," & Trim(strStatsResult.metric)
                sqltmp = sqltmp + ",'" & Trim(strStatsResult.idPlayerGarbeto) & "'"
                sqltmp = sqltmp + "," & Trim(strStatsResult2.idPlayerGarbeto)
                ' usrAlta uses the same date-HHmm-user-machine layout as new players, with
                ' Nid_Usuario as user.
                sqltmp = sqltmp + ",'" & sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Nid_Usuario & "-" & Maquina & "'"
                ' Grabo los datos de las medallas en el medallero
                ' Marcamos los clasficados en el apartado de la prueba
                ' 20/11/2018 Pyeongchan meto los datos del visor cuando son KO
                idRevision = ""
                ' A local medal is recorded only for places 1 to 3. NidMedalla starts at 0, so
                ' when neither side earns a medal, both tags carry 0.
                If strStatsResult.idClasificadoLoc = "1" Or strStatsResult.idClasificadoLoc = "2" Or strStatsResult.idClasificadoLoc = "3" Then
                    NidMedalla = Stats_Medallero_Añadir_Modificar(Trim(strStatsResult.idPaisISO), strStatsDG.idDeporteOlimpico, strStatsDG.idPrueba, strStatsDG.idGender, strStatsResult.idPlayerGarbeto, strStatsResult.idClasificadoLoc, strStatsPrueba.idTipoParticipante, Trim(strStatsResult.nbPlayerStats), MEDALLA_ANADIR, idRevision)
                    usuario2 = usuario2 & """idEnTablaMedallasLoc""=" & """" + Trim(NidMedalla) + """" & "##"
                Else
                    ' The local tag is written in both branches, so the string keeps the same keys
                    ' whether or not a medal was awarded.
                    usuario2 = usuario2 & """idEnTablaMedallasLoc""=" & """" + Trim(NidMedalla) + """" & "##"
                End If
                If strStatsResult.idClasificadoVis = "1" Or strStatsResult.idClasificadoVis = "2" Or strStatsResult.idClasificadoVis = "3" Then
                    ' The visitor medal uses the second record's country, player and name, but the
                    ' place comes from strStatsResult.idClasificadoVis, where the head-to-head
                    ' routines put it.
                    NidMedalla = Stats_Medallero_Añadir_Modificar(strStatsResult2.idPaisISO, strStatsDG.idDeporteOlimpico, strStatsDG.idPrueba, strStatsDG.idGender, strStatsResult2.idPlayerGarbeto, strStatsResult.idClasificadoVis, strStatsPrueba.idTipoParticipante, Trim(strStatsResult2.nbPlayerStats), MEDALLA_ANADIR, idRevision)
                    ' This last entry has no trailing ##, so the packed string ends right after
                    ' the visitor medal id.
                    usuario2 = usuario2 & """idEnTablaMedallasVis""=" & """" + Trim(NidMedalla) + """"
                Else
                    usuario2 = usuario2 & """idEnTablaMedallasVis""=" & """" + Trim(NidMedalla) + """"
                End If
                sqltmp = sqltmp + ",'" & FormatMysqlText(usuario2) & "'"
                sqltmp += ")"
                Try
                    Dim cmd As New OdbcCommand(sqltmp, odbcMysql)
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sqltmp) + ", Err: " + ex.ToString)
                    Exit Sub
                End Try

            End If
            dt = Nothing

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Exit Sub
    End Sub
    'Rutina que ajusta el tipo de participante de la prueba en Conceptos
    Public Sub ActualizarTipoParticipantePrueba(ByVal idValor As Integer)
        ' Sets strStatsPrueba.idTipoParticipante and copies it into the type 53 concept keyed by
        ' olympicEventId. That row must already exist, because nothing is inserted here. With -1
        ' the value is derived from the file-level strStatsDG.idEventType; any other argument is
        ' used as given. DarDeAltaResultado and the medal calls read the value later.
        Dim dt As DataTable
        Dim sqltmp As String
        Dim idTipoParticipante As Int16, idEventType As String
        'Individual(1) - Pareja(3) - Equipo(5)
        If idValor = -1 Then
            'Asignamos el id participante en función del tipo Evento
            idTipoParticipante = 1
            ' Example: event type "9" gives 2, "4" gives 3 and "1" gives 1. A type not listed
            ' keeps the default 1.
            Select Case (strStatsDG.idEventType)
                ' Mantenemos compatibilidad con users previa y sacamos la traducion
                Case 1, 3
                    idTipoParticipante = 1
                Case 2, 4
                    idTipoParticipante = 3
                Case 5, 6, 7, 9
                    idTipoParticipante = 2
            End Select
        Else
            ' The NOC routines pass 3 here when they find a two-member pair.
            idTipoParticipante = idValor
        End If
        ' The shared field is set before the database is touched, so it holds the new value even
        ' if the update fails.
        strStatsPrueba.idTipoParticipante = idTipoParticipante
        sqltmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(53)
        sqltmp += " AND idConcepto =  " & Trim(strStatsPrueba.olympicEventId)
        Try
            dt = New DataTable
            Try
                Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " + sqltmp + ". Err: " + ex.ToString)
                Exit Sub
            End Try
            ' When no type 53 concept exists for the event, only the in-memory value changes.
            If dt.Rows.Count > 0 Then
                sqltmp = "UPDATE Conceptos "
                sqltmp = sqltmp + " SET idTipoParticipante = " + Trim(CStr(idTipoParticipante))
                sqltmp = sqltmp + " WHERE idTipo = " & Trim(53)
                sqltmp = sqltmp + " AND idConcepto =  " & Trim(strStatsPrueba.olympicEventId)
                Try
                    Dim cmd As New OdbcCommand(sqltmp, odbcMysql)
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sqltmp) + ", Err: " + ex.ToString)
                    Exit Sub
                End Try
            End If
            dt = Nothing
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Brings strStatsPrueba to the defaults that CargarResultadosPrueba expects before its event
    ''' loop. hasCumulativeResults "false" is the value the import returns when no event raises the
    ''' flag, and eventRoundId "0" matches the Orden used for events without rounds.
    ''' </summary>
    Public Sub resetStrStatsPrueba()
        strStatsPrueba.FechaUtc = ""
        strStatsPrueba.idEvent = ""
        strStatsPrueba.olympicEventId = ""
        strStatsPrueba.olympicEventDescription = ""
        strStatsPrueba.hasPhaseResults = ""
        strStatsPrueba.phaseId = "0"
        strStatsPrueba.phaseName = ""
        strStatsPrueba.eventRoundId = "0"
        strStatsPrueba.eventRoundName = ""
        strStatsPrueba.estadoId = "0"
        strStatsPrueba.gender = ""
        strStatsPrueba.estadio = ""
        strStatsPrueba.estadioId = "0"
        strStatsPrueba.idEstadioGarbeto = "0"
        strStatsPrueba.idAgenda = "0"
        strStatsPrueba.isMedal = ""
        strStatsPrueba.bClfGeneral = False
        strStatsPrueba.numeroEventos = 0
        strStatsPrueba.idTipoParticipante = 0
        strStatsPrueba.pairName = ""
        strStatsPrueba.hasCumulativeResults = "false"
        strStatsPrueba.idFaseClfGeneral = 0
        strStatsPrueba.bMedallas = False
        strStatsPrueba.idEventType = "0"
    End Sub
    ''' <summary>
    ''' Puts strStatsDG back to its defaults, with empty text for gender and "0" for every id.
    ''' </summary>
    Public Sub resetStrStatsDG()
        strStatsDG.disciplineId = "0"
        strStatsDG.disciplineAbr = ""
        strStatsDG.idDeporteOlimpico = "0"
        strStatsDG.idDeporteGarbeto = "0"
        strStatsDG.idCompe = "0"
        strStatsDG.idSeason = "0"
        strStatsDG.idPrueba = "0"
        strStatsDG.idGender = ""
        strStatsDG.idEventType = "0"
    End Sub
    ''' <summary>
    ''' Puts strPruebaSel back to its defaults, with 0 for the numeric ids and empty text for the
    ''' event and sport codes.
    ''' </summary>
    Public Sub resetStrPruebaSel()
        strPruebaSel.idAgenda = 0
        strPruebaSel.idCompe = 0
        strPruebaSel.idSeason = 0
        strPruebaSel.idDeporte = 0
        strPruebaSel.idDeporteStats = 0
        strPruebaSel.idEventStats = ""
        strPruebaSel.idFase = 0
        strPruebaSel.idModalidad = 0
        strPruebaSel.idPrueba = 0
        strPruebaSel.idSerie = 0
        strPruebaSel.idTipoDeporte = 0
        strPruebaSel.idTipoParticipante = 0
        strPruebaSel.sidDeporteStats = ""
        strPruebaSel.idEstado = 0
    End Sub
    'Indica si existe en CalendarioPruebas el resumen gral de la prueba
    Public Function Existe_ClfGeneralPruebaEnCalendarioPruebas(ByVal idCompe As Integer, ByVal idPrueba As Integer) As Integer
        ' Returns the Jornada of the first general classification calendar row for the competition
        ' and prueba, or 0 when none exists or the query fails. A calendar row counts only if its
        ' Orden is above 1000000 and it is joined to a type 57 concept with the same id and
        ' idTipoParticipante 1, the mark written by StatsDefinirSeriesFasesClfGeneral.
        Dim dt As DataTable
        Dim sqltmp As String
        Existe_ClfGeneralPruebaEnCalendarioPruebas = 0
        sqltmp = "SELECT CPR.Jornada FROM CalendarioPruebas CPR, Conceptos CON "
        sqltmp = sqltmp + " WHERE CPR.idCompe = " & Trim(idCompe)
        ' The comparison is strict, so a classification for phase 0, whose Orden is exactly
        ' 1000000, is not found.
        sqltmp = sqltmp + " AND CPR.Orden > " & Trim(1000000)
        sqltmp = sqltmp + " AND CPR.idPrueba =" & Trim(idPrueba)
        sqltmp = sqltmp + " AND CON.idTipo =" & Trim(57)
        sqltmp = sqltmp + " AND CON.idConcepto = CPR.Orden"
        ' Rows created by the cumulative path of StatsDefinirSeriesFases carry an empty
        ' idTipoParticipante and do not satisfy this condition.
        sqltmp = sqltmp + " AND CON.idTipoParticipante = 1"
        dt = New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " + sqltmp + ". Err: " + ex.ToString)
            Exit Function
        End Try
        If dt.Rows.Count > 0 Then
            ' The Jornada text is converted to the Integer result, so a row with a non-numeric
            ' Jornada raises here.
            Existe_ClfGeneralPruebaEnCalendarioPruebas = Trim(dt.Rows(0)("Jornada"))
        Else
            Existe_ClfGeneralPruebaEnCalendarioPruebas = 0
        End If
        dt = Nothing
    End Function
    '***********************************************************************************************************************
    'Modificar el tipo de enfrentamiento en la tabla conceptos
    ' Piso encima lo que haya tras revisión y comunicación con STATS 2019 
    '***********************************************************************************************************************
    Public Sub ActualizarTipoEnfrentamientoPrueba(ByVal idPrueba As Integer, ByVal idTipoEnfrentamiento As Integer)

        ' Writes the event type into abrConceptoElvitra of the type 53 concept keyed by the prueba
        ' id, overwriting what was there. Nothing is written when the row does not exist.
        ' ActualizarTipoParticipantePrueba updates the same concept type but keys it by
        ' olympicEventId.
        Dim sqltmp As String
        Dim dt As DataTable

        sqltmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(53)
        sqltmp += " AND idConcepto =  " & Trim(idPrueba)
        Try
            dt = New DataTable
            Try
                Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " + sqltmp + ". Err: " + ex.ToString)
                Exit Sub
            End Try
            If dt.Rows.Count > 0 Then
                sqltmp = "UPDATE Conceptos "
                ' The type is stored as text, for example '5'.
                sqltmp = sqltmp + " SET abrConceptoElvitra = '" + Trim(CStr(idTipoEnfrentamiento)) & "'"
                sqltmp = sqltmp + "  WHERE idTipo = " & Trim(53)
                sqltmp = sqltmp + " AND idConcepto =  " & Trim(idPrueba)
                Try
                    Dim cmd As New OdbcCommand(sqltmp, odbcMysql)
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sqltmp) + ", Err: " + ex.ToString)
                    Exit Sub
                End Try
            End If
            dt = Nothing
        Catch ex As Exception
            MsgBox(ex.ToString)
            Exit Sub
        End Try
    End Sub
    ' Se puede poner una funcion para que se obtenga a parte para poder meter logica de negocio
    Public Function GetResultadoFromLineScore(ByVal xmlNodo As Xml.XmlNode) As String
        ' Sums the numeric score values of all linescores/linescore children and returns the total
        ' as text; non-numeric scores are skipped. Example: scores "3", "2" and "x" give "5", and
        ' a node without linescores gives "0". A linescore without a score element raises and
        ' returns an empty string.
        Dim xmlItem As Xml.XmlNodeList
        Dim Ind As Int16
        Dim Res As Int32

        GetResultadoFromLineScore = ""
        Res = 0
        Try
            xmlItem = xmlNodo.SelectNodes("linescores/linescore")
            For Ind = 0 To xmlItem.Count - 1
                ' IsNumeric accepts forms such as "2.5", and CInt then rounds them before adding.
                If IsNumeric(Trim(xmlItem(Ind).SelectSingleNode("score").InnerText)) Then
                    Res = Res + CInt(Trim(xmlItem(Ind).SelectSingleNode("score").InnerText))
                End If
            Next
            GetResultadoFromLineScore = Trim(Res)
        Catch ex As Exception
            GetResultadoFromLineScore = ""
        End Try
    End Function
    ''' <summary>
    ''' Returns the trimmed isWinner text as it appears in the file, or "false" when the element is
    ''' missing; callers compare it either upper-cased or with lowercase "true".
    ''' </summary>
    Private Function GetIsWinner(ByVal xmlNodo As Xml.XmlNode) As String
        Try
            GetIsWinner = Trim(xmlNodo.SelectSingleNode("isWinner").InnerText)
        Catch ex As Exception
            GetIsWinner = "false"
        End Try
    End Function
End Module

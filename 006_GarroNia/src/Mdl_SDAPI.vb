' Downloads paged XML match lists for feed competitions, saves each page, and reconciles every
' match with the Calendario table through ADODB, inserting new rows and updating linked ids,
' dates, teams, states and scores. CargarCompeticionesSDAPI picks competitions and calls
' CargarCalendarioSDAPI, which passes each page to CargarGrupoDePartidosSDAPI. That routine parses
' matches one by one into the shared records strSDAPI and strParSDAPI, resolves competition, phase
' and teams, then calls CasarCalendario_SDAPI_Gs. Those records and the comma lists of touched
' competitions are module state, so each match is reset, parsed, resolved and reconciled before
' the next one starts. Afterwards matchdays and standings are rebuilt for the competitions that
' were touched.
Imports System.Xml

Module Mdl_SDAPI
    ''' <summary>
    ''' XmlFileEv holds the feed page currently being processed by CargarCalendarioSDAPI. It is
    ''' replaced for every page number and set to Nothing at the end of each pass of the page loop.
    ''' </summary>
    Dim XmlFileEv As XmlDocument
    Dim XmlEvents As XmlNodeList
    ''' <summary>
    ''' xmlPar is filled by CargarGrupoDePartidosSDAPI with the page's match nodes and indexed by
    ''' its loop counter. xmlItem, xmlTeams and xmlcountry are scratch lists that the same loop
    ''' refills for each match, and the score readers reuse xmlTeam for overtime lists, so none of
    ''' these routines can safely run interleaved with another.
    ''' </summary>
    Dim xmlPar As XmlNodeList
    Dim xmlItem As XmlNodeList
    Dim xmlTeams As XmlNodeList
    Dim xmlTeam As XmlNodeList
    Dim xmlcountry As XmlNodeList
    ''' <summary>
    ''' A new standings generator is created for each changed competition at the end of
    ''' CargarCalendarioSDAPI and released after a successful generation.
    ''' </summary>
    Dim OE_DllClasificacion As GARRITOR.GARRITOR
    Dim OE_DllGenerador As OE_DLL_XML_MYSQL.Generar
    Dim ArrDep As System.Array
    Dim idDeporteSDAPI As String


    ''' <summary>
    ''' iTipoAct 2 is the results run: a competition is fetched only when
    ''' ComprobarSiSeCarganResultados finds an unfinished match whose start has passed. Any other
    ''' value is a calendar run that first repairs missing UTC dates and then fetches with
    ''' NDiasCalendario 30; CargarCalendarioSDAPI treats 1 as calendar and every other value as
    ''' results for naming.
    ''' </summary>
    Public Sub CargarCompeticionesSDAPI(ByVal iTipoAct As Int16)
        Dim sql As String
        Dim rs As ADODB.Recordset

        ' The parentheses do not restrict DISTINCT to one column in MySQL: rows are unique over
        ' all three selected columns, so one feed id listed under two different sports or names is
        ' processed once per distinct row.
        sql = "SELECT DISTINCT (idCompeSDAPI), idDeporte, nbCompe FROM Competiciones"
        sql = sql + " WHERE opcResultados = 5"
        sql = sql + " AND idEstado = 0 AND idCompeSDAPI <> ''"
        rs = New ADODB.Recordset
        Try

            ' The -1 arguments are the unspecified ADO cursor and lock types, giving a read-only
            ' pass; routines that write use 2 and 3 (dynamic cursor, optimistic lock) instead.
            rs.Open(sql, bdMySqlM, -1, -1)


            ' The loop also stops as soon as bConexionMySql becomes False, which the error
            ' handlers of this routine and of the results checks do, so one database failure ends
            ' the whole run after the current row.
            While rs.EOF = False And bConexionMySql

                ' The competition record is shared with every routine called below, so it is
                ' cleared first; otherwise an idCompe or CodFase from the previous competition
                ' could be reused when a lookup fails.
                ResetStrSDAPI()

                strSDAPI.idCompeSDAPI = Trim(rs.Fields("idCompeSDAPI").Value)
                strSDAPI.idDeporte = Trim(rs.Fields("idDeporte").Value)
                ' The sport name read from Conceptos becomes the sport segment of the feed URL and
                ' decides in CargarCalendarioSDAPI whether date ranges are added; an unknown sport
                ' gives an empty name.
                strSDAPI.nbDeporte = GetNbDeporteSDAPI(rs.Fields("idDeporte").Value)
                If iTipoAct = 2 Then
                    ' Solo cargamos resutados si existen partidos sin resultados y con fecha <= la fecha actual
                    If ComprobarSiSeCarganResultados(strSDAPI.idCompeSDAPI) = True Then
                        ' Zero days and an empty stage are passed; for a results run only the
                        ' iTipoAct branch of the URL builder is used, so these two values have no
                        ' effect there.
                        CargarCalendarioSDAPI(rs.Fields("idDeporte").Value, strSDAPI.nbDeporte, strSDAPI.idCompeSDAPI, iTipoAct, 0, "")
                    End If
                Else
                    ' Runs before the calendar load so that matches stored with a local Fecha but
                    ' no FechaUTC get one, which the date-based matching and the results check
                    ' depend on.
                    PonerFechaUTC_Si_Necesario(strSDAPI.idCompeSDAPI)
                    CargarCalendarioSDAPI(rs.Fields("idDeporte").Value, strSDAPI.nbDeporte, strSDAPI.idCompeSDAPI, iTipoAct, 30, "")
                End If

                rs.MoveNext()

            End While
            rs.Close()
            rs = Nothing
        Catch ex As Exception
            ' Marking the connection as down ends this loop and every other loop that tests
            ' bConexionMySql until something sets it back.
            bConexionMySql = False
            WriteLogFutbol("CargarCompeticionesSDAPI, Error: " + ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' One feed competition can map to several local competitions in Garbeto_Gsm. The result is
    ''' True as soon as any of them has an unfinished match whose start has passed.
    ''' </summary>
    Public Function ComprobarSiSeCarganResultados(ByVal idCompeSDAPI As String) As Boolean
        ComprobarSiSeCarganResultados = False
        Dim sql As String
        Dim rs As ADODB.Recordset
        ' The feed id is quoted through SqlTexto because it comes from the database text column
        ' and is placed inside a SQL literal.
        sql = "SELECT DISTINCT(idCompe) FROM Garbeto_Gsm WHERE idCompeSDAPI = '" + SqlTexto(idCompeSDAPI) + "'"
        rs = New ADODB.Recordset
        Try

            rs.Open(sql, bdMySqlM, -1, -1)
            ComprobarSiSeCarganResultados = False
            While rs.EOF = False And bConexionMySql

                ComprobarSiSeCarganResultados = ComprobarSiSeCarganResultadosDeUnaCompe(rs.Fields("idCompe").Value)
                ' Stops at the first local competition that needs results; later rows are not
                ' checked.
                If ComprobarSiSeCarganResultados = True Then Exit While

                rs.MoveNext()

            End While
            rs.Close()
            rs = Nothing
            Exit Function


        Catch ex As Exception
            bConexionMySql = False
            ' A failure answers False, so results for this feed competition are skipped in the
            ' current run, and the SQL text goes out in the mail.
            ComprobarSiSeCarganResultados = False
            WriteLogFutbol("ComprobarSiSeCarganResultados, Error: " + ex.ToString)
            Enviarcorreo("", "Importer de Resultados : ComprobarSiSeCarganResultados", " Sentencia SQL=" + sql + ". ERROR: " + ex.ToString, TIPO_MAIL_1)
        End Try


    End Function
    ''' <summary>
    ''' Answers True when the competition has at least one match with idEstado below 7 whose
    ''' FechaUTC is earlier than the current GMT minute. The cutoff is built as
    ''' "yyyy-MM-ddTHH:mm:00", the same text layout as FechaUTC, so the comparison in SQL works as a
    ''' plain string comparison.
    ''' </summary>
    Public Function ComprobarSiSeCarganResultadosDeUnaCompe(ByVal idCompe As Integer) As Boolean
        ComprobarSiSeCarganResultadosDeUnaCompe = False
        Dim sFechaGMT As String
        sFechaGMT = String.Format("{0:0000}", My.Computer.Clock.GmtTime.Year) & "-" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Month) & "-" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Day)
        sFechaGMT = sFechaGMT & "T" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Minute) & ":00"

        Dim sql As String
        Dim rs As ADODB.Recordset
        sql = "SELECT idCompe FROM Calendario WHERE idCompe = " + Trim(idCompe)
        ' Excludes 7, which CargarGrupoDePartidosSDAPI assigns to PLAYED, and the higher codes 8,
        ' 9 and 100 it assigns to SUSPENDED, POSTPONED and CANCELLED.
        sql = sql + " AND idEstado < 7"
        ' Being a string comparison, an empty FechaUTC and a date-only value such as "yyyy-MM-ddT"
        ' both sort before any timestamp of that day, so such matches count as already started
        ' from that day on.
        sql = sql + " AND FechaUTC < '" + sFechaGMT + "'"

        rs = New ADODB.Recordset
        Try

            rs.Open(sql, bdMySqlM, -1, -1)

            If rs.EOF = False Then
                ComprobarSiSeCarganResultadosDeUnaCompe = True
            Else
                ComprobarSiSeCarganResultadosDeUnaCompe = False
            End If

            rs.Close()
            rs = Nothing
            Exit Function


        Catch ex As Exception
            ' On failure the function keeps its initial False and marks the connection down, which
            ' also ends the loop in ComprobarSiSeCarganResultados.
            bConexionMySql = False
            WriteLogFutbol("ComprobarSiSeCarganResultadosDeUnaCompe, Error: " + ex.ToString)

        End Try

    End Function


    ''' <summary>
    ''' Numbers the matchdays of a competition only when none of its matches has Jornada above 0;
    ''' otherwise it mails and leaves the rows untouched. It has no error handler, so a database
    ''' error propagates to the caller.
    ''' </summary>
    Public Sub PonerJornadaLiga(ByVal idCompe As Integer)
        Dim ErrorPonerJornada As Boolean = False
        Dim sql As String
        Dim rs As ADODB.Recordset
        ' COUNT(*) returns one row even for a competition without matches, so the decision rests
        ' on the count value.
        sql = "SELECT COUNT(*) FROM Calendario "
        sql = sql + " WHERE idCompe = " + Trim(idCompe)
        sql = sql + " AND Jornada > 0"


        rs = New ADODB.Recordset

        rs.Open(sql, bdMySqlM, -1, -1)

        If rs.EOF = False Then
            If rs.Fields(0).Value > 0 Then
                Enviarcorreo("", "Importando Calendario de SDAPI No se puede poner Jornada, " + strSDAPI.compeOE, "No se puede poner Jornada a los partidos añadidos en la comeptición " + strSDAPI.compeOE + "(" + Trim(strSDAPI.idCompe) + ") porque ya existen partidos con jornada. Revisalo", TIPO_MAIL_2)
                ErrorPonerJornada = True
            End If
        Else
            Enviarcorreo("", "Importando Calendario de SDAPI No se puede poner Jornada, " + strSDAPI.compeOE, "No se puede poner Jornada a los partidos añadidos en la comeptición " + strSDAPI.compeOE + "(" + Trim(strSDAPI.idCompe) + ") porque ya existen partidos con jornada. Revisalo", TIPO_MAIL_2)
            ErrorPonerJornada = True
        End If

        rs.Close()
        rs = Nothing
        If ErrorPonerJornada = True Then Exit Sub

        ' No hay error ponemos la jornada.
        Dim iNPartidos, iContPartidos, iJornada, iPartidosTotales As Integer
        Dim iNJornadas As Integer
        iNPartidos = 0
        iPartidosTotales = 0
        sql = "SELECT COUNT(*) FROM Calendario  WHERE idCompe = " + Trim(idCompe)

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySqlM, -1, -1)

        If rs.EOF = False Then
            iNPartidos = rs.Fields(0).Value
        End If
        rs.Close()
        rs = Nothing

        ' UNION removes duplicates across both halves, so each row is one distinct team, whether
        ' it played at home or away. Example: 20 teams give iPartidosTotales 20.
        sql = "SELECT DISTINCT idLoc as idEq FROM Calendario WHERE idCompe = " + Trim(idCompe)
        sql = sql + " UNION "
        sql = sql + " SELECT DISTINCT idVis as idEq FROM Calendario WHERE idCompe = " + Trim(idCompe)

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySqlM, -1, -1)
        While rs.EOF = False
            iPartidosTotales = iPartidosTotales + 1
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing
        ' Despite its name, iNJornadas is the number of matches per matchday, half the team count:
        ' 20 teams give 10. With fewer than two teams it is 0, and every match then gets its own
        ' matchday.
        iNJornadas = iPartidosTotales \ 2
        ' SI fuera un número impar... es un error se tiene qye jugar todos contra todos.
        sql = "SELECT * FROM Calendario WHERE idCompe = " + Trim(idCompe) + " ORDER BY Fecha  ASC"
        rs = New ADODB.Recordset

        ' Opened with a dynamic cursor and optimistic locking so rows can be written; ADO saves a
        ' pending field change when MoveNext leaves the row, so no explicit Update is needed.
        rs.Open(sql, bdMySqlM, 2, 3)
        iJornada = 1
        iContPartidos = 0
        While rs.EOF = False

            ' Matches are numbered in Fecha order: with 10 matches per matchday, matches 1 to 10
            ' get Jornada 1 and match 11 starts Jornada 2. Matches on the same Fecha have no
            ' further ordering.
            rs.Fields("Jornada").Value = iJornada
            iContPartidos = iContPartidos + 1
            If iContPartidos >= iNJornadas Then
                iContPartidos = 0
                iJornada = iJornada + 1
            End If
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Resolves the local competition and phase for a match from the stage name. It scans the
    ''' Garbeto_Gsm rows of the feed competition for a "STAGE=codFase" item whose stage equals
    ''' stageSDAPI ignoring case, then accepts the result only if the competition has opcResultados
    ''' 5, and finally loads type, name and playoff settings into strSDAPI. The handler is empty, so
    ''' after any error the function returns the value it held at that moment, which can be True
    ''' once the phase was found.
    ''' </summary>
    Public Function ObtenerDatosCompeticionGarbetoUsandoSDAPI_VN(ByVal idCompeSDAPI As String, ByVal stageSDAPI As String) As Boolean
        ObtenerDatosCompeticionGarbetoUsandoSDAPI_VN = False
        Dim i As Int16
        Dim iPos As Int16
        Dim sql As String
        Dim rs As ADODB.Recordset
        Dim sCodFase As String
        Dim sRounds As String
        Dim sStage As String
        Dim aRounds() As String
        Try
            sCodFase = ""
            ' En nbRoundGsm tenemos las fases con el formato STAGE=codFase#STAGE=codFase...
            sql = "SELECT nbRoundGsm, idCompe FROM Garbeto_Gsm WHERE idCompeSDAPI = '" + SqlTexto(Trim(idCompeSDAPI)) + "'"
            rs = New ADODB.Recordset

            rs.Open(sql, bdMySqlM, -1, -1)
            sRounds = ""
            While rs.EOF = False
                ' Both the stored list and the stage are uppercased, so matching ignores case on
                ' both sides.
                sRounds = UCase(Trim(rs.Fields("nbRoundGsm").Value))
                ' InStr is only a substring prefilter; the exact comparison follows per item. An
                ' empty stage passes it for any non-empty list, but then only an item with nothing
                ' before "=" matches.
                If InStr(sRounds, UCase(stageSDAPI)) > 0 Then
                    aRounds = Split(sRounds, "#")
                    For i = 0 To UBound(aRounds)
                        iPos = InStr(aRounds(i), "=")
                        ' Example: item "PLAYOFFS=2" gives iPos 9, sStage "PLAYOFFS" and CodFase
                        ' 2. An item without "=" makes Mid raise, and a non-numeric code makes
                        ' CInt raise; both end in the empty handler with False.
                        sStage = Mid(aRounds(i), 1, iPos - 1)
                        If sStage = UCase(stageSDAPI) Then
                            sCodFase = Mid(aRounds(i), iPos + 1)
                            strSDAPI.CodFase = CInt(sCodFase)
                            strSDAPI.idCompe = rs.Fields("idCompe").Value
                            ObtenerDatosCompeticionGarbetoUsandoSDAPI_VN = True
                            Exit For
                        End If
                    Next
                End If
                ' The first Garbeto_Gsm row holding the stage wins; later rows for the same feed
                ' competition are not read.
                If sCodFase <> "" Then Exit While
                rs.MoveNext()
            End While
            rs.Close()
            rs = Nothing
            ' The match record takes the phase even when no item matched, in which case it carries
            ' the -1 set by CargarGrupoDePartidosSDAPI before the call.
            strParSDAPI.CodFase = strSDAPI.CodFase
            If ObtenerDatosCompeticionGarbetoUsandoSDAPI_VN = False Then Exit Function

            ' Solo las competiciones con resultados de SDAPI
            sql = "SELECT  opcResultados FROM Competiciones WHERE idCompe = " + Trim(strSDAPI.idCompe)
            rs = New ADODB.Recordset

            rs.Open(sql, bdMySqlM, -1, -1)
            If rs.EOF = False Then
                ' A local competition whose opcResultados is not 5 is rejected; when no
                ' Competiciones row exists the earlier True stands.
                If rs.Fields("opcResultados").Value <> 5 Then
                    ObtenerDatosCompeticionGarbetoUsandoSDAPI_VN = False
                End If
            End If
            rs.Close()
            rs = Nothing
            If ObtenerDatosCompeticionGarbetoUsandoSDAPI_VN = False Then Exit Function

            ' Falls back to a lookup by feed id when the mapping row carried idCompe 0.
            If strSDAPI.idCompe = 0 Then
                sql = "SELECT  idCompe, nbCompe, idTipoCompe FROM Competiciones WHERE idCompeSDAPI = '" + SqlTexto(Trim(strSDAPI.idCompeSDAPI)) + "'"
            Else
                sql = "SELECT  idCompe, nbCompe, idTipoCompe FROM Competiciones WHERE idCompe = " + Trim(strSDAPI.idCompe)
            End If
            rs = New ADODB.Recordset

            rs.Open(sql, bdMySqlM, -1, -1)

            If rs.EOF = False Then
                strSDAPI.idCompe = rs.Fields("idCompe").Value
                strSDAPI.idTipoCompe = rs.Fields("idTipoCompe").Value
                strSDAPI.compeOE = Trim(rs.Fields("nbCompe").Value)
                ' Playoff flag and wins are reset here so a phase without a CompeticionesFases
                ' row, or phase 0, ends as a non-playoff with no wins.
                strSDAPI.bPlayoff = False
                strSDAPI.nVictorias = 0
            End If

            rs.Close()
            rs = Nothing
            If strSDAPI.CodFase <> 0 Then

                sql = "SELECT * FROM CompeticionesFases WHERE idCompe = " + Trim(strSDAPI.idCompe) + " AND CodFase = " + Trim(strSDAPI.CodFase)
                rs = New ADODB.Recordset

                rs.Open(sql, bdMySqlM, -1, -1)

                If rs.EOF = False Then
                    strSDAPI.nVictorias = rs.Fields("NVictorias").Value

                    ' TFases 6 marks the phase as a playoff; bPlayoff and NVictorias are later
                    ' used when a played result is stored, to compute Clf through
                    ' CalcularResultadoPlayOffMySql.
                    If rs.Fields("TFases").Value = 6 Then
                        strSDAPI.bPlayoff = True
                    Else
                        strSDAPI.bPlayoff = False
                    End If

                End If
                rs.Close()
                rs = Nothing

            End If

        Catch ex As Exception

        End Try

    End Function

    Public Sub PonerFechaUTC_Si_Necesario(ByVal idCompeSDAPI As String)
        ' Para las ligas de USA, NO tienen fecha UTC en el XML cuando lo descargamos.
        ' Comprobamos si hay algún partido de una competición sin fecha UTC, si lo hay. Rellamos la Fecha UTC en todos los partidos de la competicion
        Dim bPonerFechaUTC As Boolean
        Dim sql As String
        Dim rs, rs2 As ADODB.Recordset
        sql = "SELECT DISTINCT(idCompe) FROM Garbeto_Gsm WHERE idCompeSDAPI = '" + SqlTexto(idCompeSDAPI) + "'"
        rs = New ADODB.Recordset
        Try

            rs.Open(sql, bdMySqlM, -1, -1)
            bPonerFechaUTC = False
            While rs.EOF = False


                ' Counts matches that have a local Fecha but an empty FechaUTC; a single such
                ' match triggers PonerFechaUTC for the whole competition with the -99 argument.
                sql = "SELECT COUNT(idCompe) FROM Calendario WHERE idCompe = " + Trim(rs.Fields("idCompe").Value)
                sql = sql + " AND  FechaUTC ='' AND Fecha <> ''"

                rs2 = New ADODB.Recordset

                rs2.Open(sql, bdMySqlM, -1, -1)

                If rs2.EOF = False Then
                    If rs2.Fields(0).Value > 0 Then
                        PonerFechaUTC(rs.Fields("idCompe").Value, -99)
                    End If

                End If
                rs2.Close()
                rs2 = Nothing

                rs.MoveNext()


            End While
            ' The handler is empty, so an error stops the remaining competitions of this feed id
            ' without any log or mail.
            rs.Close()
            rs = Nothing


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Fetches one feed competition page by page, keeps a copy of every page, and hands the matches
    ''' to CargarGrupoDePartidosSDAPI. When the pages are exhausted it mails unmatched matches,
    ''' assigns matchdays in competitions that received new matches, and regenerates calendar and
    ''' standings send files for competitions whose matches changed.
    ''' </summary>
    Public Sub CargarCalendarioSDAPI(ByVal idDeporte As Int16, ByVal sport As String, ByVal idCompeSDAPI As String, ByVal iTipoAct As Int16, ByVal NDiasCalendario As Int16, ByVal Stage As String)

        Dim bAnadidos As Boolean

        Dim url As String
        Dim szPath As String
        Dim szXMLFile As String
        Dim i As Int16
        Dim bNBA_NFL As Boolean

        bNBA_NFL = False
        Dim szFecha As String

        Dim aCad() As String
        Dim szOpSDAPI As String
        ' The label only names the saved files and the archive step; URL building switches on
        ' iTipoAct separately.
        If iTipoAct = 1 Then
            szOpSDAPI = "Calendario"
        Else
            szOpSDAPI = "Resultados"

        End If
        ' Only the three sport names in the first Case set bNBA_NFL. Those sports get a date range
        ' in the URL and are exempt from the five-page limit of results runs; the second Case has
        ' no body, so its sports keep the default False.
        Select Case sport
            Case "soccerdata", "basketballdata", "baseballdata"
                bNBA_NFL = True
            Case "icehocketdata", "footballdata", "volleyballdata", "handballdata"
            Case Else
                bNBA_NFL = False
        End Select

        ' FechaHoy gets the local date as "yyyyMMdd"; the local variable then gains "-HHmmss" so
        ' every run writes file names of its own.
        szFecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)


        FechaHoy = szFecha

        szFecha = szFecha + "-" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        szPath = DiscoLocal + "\Drasara\perform"
        If My.Computer.FileSystem.DirectoryExists(szPath) = False Then

            My.Computer.FileSystem.CreateDirectory(szPath)
        End If

        ' Both lists are cleared per call, so the matchday and standings steps after the page loop
        ' cover only competitions touched by this feed competition.
        SDAPI_CompeticionesCambiadas = ""
        SDAPI_CompeticionesPartidosAnadidos = ""

        ' Placeholders in the template are replaced by plain text substitution; the page number
        ' and filters are appended per page inside the loop.
        url = Servidor_SDAPI & "/SPORT/match/USUARIO/?tmcl=SDAPI_IDCOMPETICION&_rt=b&_fmt=xml&live=yes"


        url = Replace(url, "USUARIO", Usuario_SDAPI)
        url = Replace(url, "SDAPI_IDCOMPETICION", idCompeSDAPI)
        url = Replace(url, "SPORT", sport)
        Dim szFechaDesde As String
        Dim szFechaHasta As String
        szFechaDesde = ""
        szFechaHasta = ""
        Dim bCargaCacaParcialTerminada As Boolean

        bCargaCacaParcialTerminada = False
        i = 1

        Select Case iTipoAct
            Case 1

                ' DateSerial normalizes out-of-range days, so Day - 2 rolls back into the previous
                ' month (day 1 gives the second-to-last day of that month). The Mid positions
                ' assume the machine's short date text is "dd/MM/yyyy": characters 7-10 give the
                ' year, 4-5 the month, 1-2 the day.
                szFechaDesde = DateSerial(My.Computer.Clock.LocalTime.Year, My.Computer.Clock.LocalTime.Month, My.Computer.Clock.LocalTime.Day - 2)
                szFechaDesde = Mid(szFechaDesde, 7, 4) & "-" & Mid(szFechaDesde, 4, 2) & "-" & Mid(szFechaDesde, 1, 2)
                szFechaDesde = szFechaDesde & "T" & "00:00:00"

                ' The calendar window ends thirty days ahead at 23:59:00, independent of the
                ' NDiasCalendario value.
                szFechaHasta = DateSerial(My.Computer.Clock.LocalTime.Year, My.Computer.Clock.LocalTime.Month, My.Computer.Clock.LocalTime.Day + 30)
                szFechaHasta = Mid(szFechaHasta, 7, 4) & "-" & Mid(szFechaHasta, 4, 2) & "-" & Mid(szFechaHasta, 1, 2)
                szFechaHasta = szFechaHasta & "T" & "23:59:00"

            Case 2
                ' Resultados cargamos de hace dos dias a hoy

                szFechaDesde = DateSerial(My.Computer.Clock.LocalTime.Year, My.Computer.Clock.LocalTime.Month, My.Computer.Clock.LocalTime.Day - 2)

                ' Results cover from midnight two days ago up to the current local minute.
                szFechaDesde = Mid(szFechaDesde, 7, 4) & "-" & Mid(szFechaDesde, 4, 2) & "-" & Mid(szFechaDesde, 1, 2)
                szFechaDesde = szFechaDesde & "T" & "00:00:00"

                szFechaHasta = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) + "-" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) + "-" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) + "T"

                szFechaHasta = szFechaHasta + String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) + ":" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) + ":00"


        End Select

        SDAPI_PartidosNoCasados = ""

        ' Pages are requested from 1 upward until a page has no match nodes, a download or parse
        ' error occurs, or a results run for a sport without bNBA_NFL has requested five pages.
        While bCargaCacaParcialTerminada = False
            Dim sUrl As String
            sUrl = url & "&_pgNm=" & Trim(i)
            Select Case iTipoAct
                Case 1

                    ' Only zero versus non-zero matters: non-zero asks for ascending order, plus
                    ' the fixed date window for bNBA_NFL sports. Zero loads the whole competition
                    ' or, with Stage, one stage.
                    If NDiasCalendario <> 0 Then

                        sUrl = url & "&_pgNm=" & Trim(i) & "&_ordSrt=asc"
                        If bNBA_NFL Then
                            sUrl = sUrl & "&mt.mDt=[" & szFechaDesde & "Z" & " TO " & szFechaHasta & "Z]"
                        End If
                    Else
                        If Stage = "" Then
                            ' Carga de calendario "normal" Cargamos todos los partidos de la competicion

                            sUrl = url & "&_pgNm=" & Trim(i) & "&_ordSrt=asc"

                        Else
                            ' Carga del calendario de playOffs de una competicion.
                            sUrl = url & "&stg=" & Stage & "&_pgNm=" & Trim(i) & "&_ordSrt=asc"
                        End If
                        ' En los calendarios normales de cada competicion NO hay Stage.
                        ' Esto está pensado para aquellas competiciones que tienen playOffs. En esas competiciones, los partidos de playOffs tienen un stage
                        ' y se cargan en otro fichero independiente.

                    End If
                Case 2

                    ' Results pages come newest first and filtered to played matches, so the
                    ' five-page cap of sports without bNBA_NFL still covers the most recent
                    ' results.
                    sUrl = url & "&_pgNm=" & Trim(i) & "&_ordSrt=desc" + "&status=played"
                    If bNBA_NFL Then

                        sUrl = sUrl & "&mt.mDt=[" & szFechaDesde & "Z" & " TO " & szFechaHasta & "Z]"
                    End If
                Case Else

                    sUrl = url & "&_pgNm=" & Trim(i) & "&_ordSrt=asc"

            End Select

            Try
                ' Example name: "file_Resultados_pgNm=3_" followed by the run timestamp and
                ' ".xml", inside the perform folder created above.
                szXMLFile = szPath + "\" + "file_" + szOpSDAPI + "_pgNm=" + Trim(i) + "_" + szFecha + ".xml"

                XmlFileEv = New XmlDocument
                ' Load with a URL downloads the page; a network failure or invalid XML raises,
                ' which the handler below logs with the URL and treats as the end of the pages.
                XmlFileEv.Load(sUrl)

                XmlFileEv.Save(szXMLFile)



                XmlEvents = XmlFileEv.SelectNodes("matches/match")

                ' An empty page is the end marker; pages before it were already processed.
                If XmlEvents.Count <> 0 Then
                    ' bAnadidos becomes True when any match on any page changed something, and it
                    ' gates the standings regeneration after the loop.
                    If CargarGrupoDePartidosSDAPI(idDeporte, XmlFileEv, iTipoAct) = True Then

                        bAnadidos = True

                    End If
                Else
                    bCargaCacaParcialTerminada = True
                End If

                XmlEvents = Nothing
                ' The archive move uses strSDAPI.compeSDAPI, set from the competition name of the
                ' last match parsed; for an empty first page it is still the value left by the
                ' reset.
                MoverArchivoDirectorioProcesadosPerform(sport, Trim(strSDAPI.compeSDAPI), szOpSDAPI, szXMLFile)
            Catch ex As Exception
                bCargaCacaParcialTerminada = True
                WriteLogFutbol("Error, CargarCalendarioSDAPI, url: " + sUrl)
            End Try
            i = i + 1
            ' Results runs for sports without bNBA_NFL stop after page 5.
            If iTipoAct = 2 And i > 5 And bNBA_NFL = False Then bCargaCacaParcialTerminada = True
            XmlFileEv = Nothing
        End While
        If SDAPI_PartidosNoCasados <> "" Then
            Enviarcorreo("", "Importer de Resultados , " + strSDAPI.compeSDAPI + ". Partidos no casados u otras indicencias", "El siguiente grupo de partidos no estan casados, casalos usando el Mtno de calendarios." + vbCrLf + SDAPI_PartidosNoCasados, TIPO_MAIL_1)
        End If


        ' Partidos añadidos en alguna competición. 
        If SDAPI_CompeticionesPartidosAnadidos <> "" Then

            ' Comprobar en las competiciones añadidas, si hay eliminatorias. Si es así asignar a cada calendario el codFase
            aCad = Split(SDAPI_CompeticionesPartidosAnadidos, ",")

            For i = 0 To UBound(aCad)

                If IsNumeric(aCad(i)) Then

                    ' The competition type chooses the matchday routine: 0 does nothing, 4 uses
                    ' PonerJornadaNBA, 1 PonerJornadaLiga, any other type
                    ' PonerJornadaLigaEliminatoria with 0.
                    Select Case GetIdTipoCompe(aCad(i))
                        Case 0

                        Case 4
                            ' 08-01-2024 PonerJornadaEnPartidosDeNBA es para los partidos actuales. Los que añadimos nuevos, se los ponemos cuando hacemos poner fechas
                            PonerJornadaNBA(aCad(i))

                        Case 1
                            PonerJornadaLiga(aCad(i))
                        Case Else
                            PonerJornadaLigaEliminatoria(aCad(i), 0)

                    End Select

                End If
            Next
        End If


        ' Partidos cambiados en alguna competición. 
        If bAnadidos = True Then
            ' Hay que actualizar los equipos de los diferentes calendarios;
            aCad = Split(SDAPI_CompeticionesCambiadas, ",")


            ' Each changed competition gets its calendar send file and its standings rebuilt; a
            ' failure in one is mailed and the loop continues with the next.
            For i = 0 To UBound(aCad)
                Dim iRet As Integer
                If IsNumeric(aCad(i)) Then

                    Dim szPar As String
                    Dim szXml As String

                    szPar = "COM=" + Trim(aCad(i))
                    szXml = ""
                    Try
                        FuncionesComunes.Generar_Fichero_Para_Envio_Automatico(bdMySqlM, Trim(aCad(i)), "CAL", szPar)
                    Catch ex As Exception
                        Enviarcorreo("", "Importer de Resultados : Error Generando calendario", "Importando resultados de SDAPI. " + szMensaje + ". err: " + ex.ToString, TIPO_MAIL_1)
                    End Try
                    ' This block shares one handler: a failure in the second calendar call, in
                    ' creating the generator or in generating standings is mailed with the shared
                    ' szMensaje text and the competition is left without a standings send file.
                    Try


                        FuncionesComunes.Generar_Fichero_Para_Envio_Automatico(bdMySqlM, Trim(aCad(i)), "CAL", szPar)


                        OE_DllClasificacion = New GARRITOR.GARRITOR
                        ' The standings call takes a query-like parameter string, such as
                        ' "COM=12&FAS=0&...&XML=0"; on success the same parameters with XML=1 are
                        ' queued as the CSF send file.
                        szPar = ""
                        szPar = "COM=" + Trim(aCad(i))
                        szPar = szPar + "&FAS=0"
                        szPar = szPar + "&JORINI=0"
                        szPar = szPar + "&JORFIN=0"
                        szPar = szPar + "&XMLCODUNICO=0"
                        szPar = szPar + "&XML=0"
                        szPar = szPar + "&CLFFIN=0"
                        szXml = ""
                        OE_DllClasificacion = New GARRITOR.GARRITOR
                        iRet = OE_DllClasificacion.Generar_Clasificacion(bdMySqlM, Unidad_Servidor, Unidad_Almacen, "\Drasara\Flash\", DiscoOnline, Directorio_Online, szPar, szXml)
                        ' Return 0 is success and 100 is silently accepted; any other code is
                        ' mailed together with the text the generator wrote into szXml.
                        Select Case iRet
                            ' Generacion OK
                            Case 0
                                szPar = ""
                                szPar = "COM=" + Trim(aCad(i))
                                szPar = szPar + "&FAS=0"
                                szPar = szPar + "&JORINI=0"
                                szPar = szPar + "&JORFIN=0"
                                szPar = szPar + "&XMLCODUNICO=0"
                                szPar = szPar + "&XML=1"
                                szPar = szPar + "&CLFFIN=0"
                                FuncionesComunes.Generar_Fichero_Para_Envio_Automatico(bdMySqlM, Trim(aCad(i)), "CSF", szPar)


                                OE_DllClasificacion = Nothing

                                ' No hay calendario
                            Case 100
                            Case Else
                                Enviarcorreo("", "Importer de Resultados : Error Generando clasificacion", "Competicion: " + Trim(strSDAPI.compeOE) + ", ID = " + Trim(strSDAPI.idCompe) + " Comprueba todo. Si se repite continuamente, ademas de avisar, envialo manualmente.  Error Generando clasificacion, llamando a OE_DllGenerador.Generar_Xml, err: " + Trim(iRet) + ", " + szXml, TIPO_MAIL_1)

                        End Select

                    Catch ex As Exception
                        Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", "Importando resultados de SDAPI. " + szMensaje + ". Err: " + ex.ToString, TIPO_MAIL_1)


                    End Try
                End If ' IsNumeric(aCad(i))

            Next

        End If
    End Sub


    ''' <summary>
    ''' Processes one feed page and returns True when at least one match was reconciled with a
    ''' change. It rebuilds szMensaje with one line per inserted match and, through
    ''' CasarCalendario_SDAPI_Gs, grows the lists of changed and added competitions and the
    ''' unmatched report. Any unhandled error ends the page, mails and keeps the result gathered so
    ''' far.
    ''' </summary>
    Public Function CargarGrupoDePartidosSDAPI(ByVal idDeporte As Int16, ByVal XmlNd As XmlDocument, ByVal iTipoAct As Int16) As Boolean

        Dim bAnadidos As Boolean
        Dim i As Int16
        Dim j As Int16
        Dim iPar As Integer
        Dim bAddPartido As Boolean
        Dim szHora As String
        Dim szStage As String
        Dim szMensajeError As String
        Dim Node As XmlNode
        bAddPartido = False
        bAnadidos = False
        Try
            bAddPartido = False

            CargarGrupoDePartidosSDAPI = False

            xmlPar = XmlNd.SelectNodes("matches/match")

            iPar = xmlPar.Count


            szMensaje = ""
            If iPar = 0 Then Exit Function
            For i = 0 To xmlPar.Count - 1

                ' Per-match state is cleared and the competition id and phase set to -1, so a
                ' match whose stage cannot be mapped cannot inherit the previous match's
                ' competition.
                ResetStrParSDAPI()
                bAddPartido = False


                strSDAPI.idCompe = -1
                strSDAPI.CodFase = -1


                xmlItem = xmlPar(i).SelectNodes("matchInfo")


                ' Seguro que solo es uno.
                Node = xmlPar(i).SelectSingleNode("matchInfo")
                ' @id and @date are required: when either is missing the null access ends the
                ' whole page through the outer handler.
                strParSDAPI.game_id = Trim(xmlItem(0).SelectSingleNode("@id").Value)
                strParSDAPI.dateUTC = Trim(xmlItem(0).SelectSingleNode("@date").Value)
                ' The trailing "Z" is dropped and the time appended after "T". A full time gives
                ' "yyyy-MM-ddTHH:mm:ss"; a missing or TBC time gives the 11-character
                ' "yyyy-MM-ddT" that FechaLocalSDAPI treats as date only.
                strParSDAPI.dateUTC = Replace(strParSDAPI.dateUTC, "Z", "")
                Try
                    szHora = Replace(Trim(xmlItem(0).SelectSingleNode("@time").Value), "Z", "")

                Catch ex As Exception
                    szHora = ""
                End Try

                If InStr(szHora, "TBC") <> 0 Then
                    szHora = Replace(szHora, "TBC", "")
                End If
                If szHora = "" Then
                    strParSDAPI.dateUTC = strParSDAPI.dateUTC + "T"
                Else
                    strParSDAPI.dateUTC = strParSDAPI.dateUTC + "T" + szHora
                End If
                Try
                    ' A missing week becomes 0, which CasarCalendario_SDAPI_Gs reads as "no round
                    ' filter" for competitions of type 1.
                    strParSDAPI.week = Trim(xmlItem(0).SelectSingleNode("@week").Value)
                Catch ex As Exception
                    strParSDAPI.week = 0
                End Try


                xmlTeams = xmlItem(0).SelectNodes("competition")

                ' The competition name feeds mail subjects and the archive folder. Area prefers
                ' the @area attribute, then the country child text, else stays empty.
                strSDAPI.compeSDAPI = xmlTeams(0).SelectSingleNode("@name").Value
                Try
                    strSDAPI.Area = xmlTeams(0).SelectSingleNode("@area").Value
                Catch ex As Exception
                    Try
                        xmlcountry = xmlTeams(0).SelectNodes("country")
                        strSDAPI.Area = Trim(xmlcountry(0).InnerText)
                    Catch ex2 As Exception
                        strSDAPI.Area = ""

                    End Try

                End Try
                xmlcountry = Nothing
                xmlTeams = Nothing

                strParSDAPI.stage = ""
                ' stage is cleared first so the lookup sees only a stage found for this match by
                ' CogerFaseJornadaSegunDeporte. The match continues only if that stage maps to a
                ' local competition with opcResultados 5; others are skipped without a mail.
                CogerFaseJornadaSegunDeporte(idDeporte, Node)
                Node = Nothing

                ' Modificado 22-02-2016. Obtenemos de Garbeto_gsm los datos de la competicion según el stage y grupo para el torneo de clubes
                If ObtenerDatosCompeticionGarbetoUsandoSDAPI_VN(strSDAPI.idCompeSDAPI, strParSDAPI.stage) = True Then

                    ' Equipos que juegan
                    xmlTeams = xmlItem(0).SelectNodes("contestants/contestant")

                    ' Every contestant whose position is not HOME is taken as away. A missing @id
                    ' or @name is ignored here and leaves that team's id empty, which the check
                    ' below rejects.
                    For j = 0 To xmlTeams.Count - 1
                        If UCase(Trim(xmlTeams(j).SelectSingleNode("@position").Value)) = "HOME" Then
                            Try
                                strParSDAPI.home_team_id = Trim(xmlTeams(j).SelectSingleNode("@id").Value)
                                strParSDAPI.home_team = Trim(xmlTeams(j).SelectSingleNode("@name").Value)
                            Catch ex As Exception

                            End Try

                        Else
                            Try
                                strParSDAPI.away_team_id = Trim(xmlTeams(j).SelectSingleNode("@id").Value)
                                strParSDAPI.away_team = Trim(xmlTeams(j).SelectSingleNode("@name").Value)


                            Catch ex2 As Exception

                            End Try


                        End If

                    Next

                    If strParSDAPI.home_team_id <> "" And strParSDAPI.away_team_id <> "" Then

                        Dim atrib1 As String
                        Dim atrib2 As String
                        Dim atrib3 As String

                        ' Buscamos el equipo por su id de SDAPI
                        atrib1 = ""
                        atrib2 = ""
                        atrib3 = ""
                        ' -1 means the feed team has no local team; a mail is sent per side and
                        ' the match is not reconciled. The name and country returned are kept for
                        ' inserts and change mails.
                        strParSDAPI.idLoc = GetCodEqGs_SDAPI(strParSDAPI.home_team_id, atrib1, atrib2, atrib3)

                        If strParSDAPI.idLoc = -1 Then
                            ' NO tenemos ese equipo casado. 
                            Dim asunto2 As String
                            Dim Body2 As String
                            asunto2 = strSDAPI.compeSDAPI + ". SDAPI: Equipo no casado."
                            Body2 = "Equipo: " + strParSDAPI.home_team + ". SDAPI id = " + strParSDAPI.home_team_id
                            Enviarcorreo("", asunto2, Body2, TIPO_MAIL_2)
                        End If
                        strParSDAPI.nbLoc = atrib1
                        strParSDAPI.paisL = atrib2

                        atrib1 = ""
                        atrib2 = ""
                        atrib3 = ""

                        strParSDAPI.idVis = GetCodEqGs_SDAPI(strParSDAPI.away_team_id, atrib1, atrib2, atrib3)
                        If strParSDAPI.idVis = -1 Then
                            ' NO tenemos ese equipo casado. 
                            Dim asunto2 As String
                            Dim Body2 As String
                            asunto2 = strSDAPI.compeSDAPI + ". SDAPI: Equipo no casado."
                            Body2 = "Equipo: " + strParSDAPI.away_team + ". SDAPI id = " + strParSDAPI.away_team_id
                            Enviarcorreo("", asunto2, Body2, TIPO_MAIL_2)
                        End If
                        strParSDAPI.nbVis = atrib1
                        strParSDAPI.paisV = atrib2
                        xmlItem = Nothing

                        ' Estado del calendario

                        Try
                            ' Feed status maps to local state: PLAYED 7, FIXTURE 0, CANCELLED 100,
                            ' POSTPONED 9, SUSPENDED 8, anything else 0. Scores are read only for
                            ' PLAYED and SUSPENDED.
                            xmlItem = xmlPar(i).SelectNodes("liveData/matchDetails")

                            szStage = Trim(xmlItem(0).SelectSingleNode("@matchStatus").Value)

                            Select Case UCase(szStage)
                                Case "PLAYED"
                                    strParSDAPI.idEstado = 7
                                    CogerResultadoSegunDeporte(idDeporte, xmlItem(0))
                                Case "FIXTURE"
                                    strParSDAPI.idEstado = 0

                                Case "CANCELLED"
                                    strParSDAPI.idEstado = 100

                                Case "POSTPONED"
                                    strParSDAPI.idEstado = 9
                                Case "SUSPENDED"
                                    strParSDAPI.idEstado = 8
                                    CogerResultadoSegunDeporte(idDeporte, xmlItem(0))

                                Case Else
                                    strParSDAPI.idEstado = 0

                            End Select
                        Catch ex As Exception
                            ' A match without the details section is still reconciled, as state 0,
                            ' and a mail asks for the row to be corrected.
                            strParSDAPI.idEstado = 0
                            szMensajeError = "Calendario SDAPI incorrecto, Partido: " + Trim(strSDAPI.compeOE) + " -- " + Trim(strParSDAPI.home_team) + " - " + Trim(strParSDAPI.away_team) + ". No teine seccion 'liveData-matchDetails-matchStatus'. Se le asigna estado 'Sin Comenzar' pero hay que corregirlo en la B.D. Optacore."

                            Enviarcorreo("", "Importer de Resultados : Calendario SDAPI incorrecto, Partido: " + Trim(strSDAPI.compeOE) + " -- " + Trim(strParSDAPI.home_team) + " - " + Trim(strParSDAPI.away_team), szMensajeError, TIPO_MAIL_1)
                        End Try

                        ' Both local teams must be known; unknown teams were already mailed above.
                        If strParSDAPI.idLoc > -1 And strParSDAPI.idVis > -1 Then
                            bAddPartido = False
                            ' bAddPartido is set by reference to True only when a new Calendario
                            ' row was inserted.
                            If CasarCalendario_SDAPI_Gs(bAddPartido) = True Then


                                If bAddPartido = True Then
                                    bAnadidos = True
                                    szMensaje = szMensaje + "Competicion, id = " + Trim(strSDAPI.idCompe) + ", Nb = " + Trim(strSDAPI.compeOE) + " ---> " + strParSDAPI.nbLoc + " - " + strParSDAPI.nbVis + ". FechaUTC = " + strParSDAPI.dateUTC + ", Resultado: " + strParSDAPI.fs_A + " - " + strParSDAPI.fs_B + vbCr + vbLf
                                End If

                                CargarGrupoDePartidosSDAPI = True
                                ' Prefixing "," makes the test match whole ids: with list "12,7,"
                                ' the id 2 looks for ",2," inside ",12,7," and is not found, so it
                                ' is appended.
                                If InStr("," + SDAPI_CompeticionesCambiadas, "," + Trim(strSDAPI.idCompe) + ",") = 0 Then
                                    SDAPI_CompeticionesCambiadas = SDAPI_CompeticionesCambiadas + Trim(strSDAPI.idCompe) + ","
                                End If
                            End If
                        End If
                        If bAddPartido Then

                            If InStr("," + SDAPI_CompeticionesPartidosAnadidos, "," + Trim(strSDAPI.idCompe) + ",") = 0 Then
                                SDAPI_CompeticionesPartidosAnadidos = SDAPI_CompeticionesPartidosAnadidos + Trim(strSDAPI.idCompe) + ","
                            End If
                        End If

                    End If
                End If
                xmlItem = Nothing

            Next

            ' One mail per page lists every inserted match collected in szMensaje.
            If bAnadidos = True Then
                Enviarcorreo("", "Importer de Resultados : Se han añadido partidos en competiciones: " + SDAPI_CompeticionesPartidosAnadidos, "Comprueba que todo esta bien." + vbCr + vbLf + szMensaje, TIPO_MAIL_1)

            End If
        Catch ex2 As Exception
            Enviarcorreo("", "Importer de Resultados : Error Cargando calendario de SDAPI", "CargarGrupoDePartidosSDAPI" + vbCr + vbLf + szMensaje + ex2.ToString, TIPO_MAIL_1)
        End Try

    End Function

    ''' <summary>
    ''' week and nGrupos use -1 as "not set"; team ids start at 0. Fields not listed, such as stage,
    ''' nbLoc or paisL, keep their previous values until reassigned; stage is cleared in
    ''' CargarGrupoDePartidosSDAPI.
    ''' </summary>
    Public Sub ResetStrParSDAPI()

        strParSDAPI.game_id = ""
        strParSDAPI.home_team = ""
        strParSDAPI.home_team_id = ""
        strParSDAPI.away_team = ""
        strParSDAPI.away_team_id = ""
        strParSDAPI.dateUTC = ""
        strParSDAPI.idLoc = 0
        strParSDAPI.idVis = 0
        strParSDAPI.idPartidoGs = 0

        strParSDAPI.idEstado = 0
        strParSDAPI.status = ""

        strParSDAPI.p1s_A = ""
        strParSDAPI.p2s_A = ""
        strParSDAPI.p3s_A = ""
        strParSDAPI.p4s_A = ""
        strParSDAPI.p5s_A = ""
        strParSDAPI.eps_A = ""

        strParSDAPI.p1s_B = ""
        strParSDAPI.p2s_B = ""
        strParSDAPI.p3s_B = ""
        strParSDAPI.p4s_B = ""
        strParSDAPI.p5s_B = ""
        strParSDAPI.eps_B = ""

        strParSDAPI.fs_A = ""
        strParSDAPI.fs_B = ""
        strParSDAPI.ps_A = ""
        strParSDAPI.ps_B = ""

        strParSDAPI.home_score = ""
        strParSDAPI.away_score = ""
        strParSDAPI.home_penalty_score = ""
        strParSDAPI.away_penalty_score = ""
        strParSDAPI.week = -1
        strParSDAPI.series = ""
        strParSDAPI.away_penalty_score = ""
        strParSDAPI.nGrupos = -1
        strParSDAPI.CodFase = 0
        strParSDAPI.Jornada = 0
    End Sub

    ''' <summary>
    ''' Returns the local team id for a feed team id, or -1 for an empty id, an unknown team or an
    ''' error. The names, country and group come back through the reference arguments: unknown teams
    ''' get empty strings and group "0", while an error leaves the group unchanged.
    ''' </summary>
    Public Function GetCodEqGs_SDAPI(ByVal idEqSDAPI As String, ByRef nbEqGs As String, ByRef sPais As String, ByRef sGrupo As String) As Integer
        Dim sql As String
        Dim rs As ADODB.Recordset
        If Trim(idEqSDAPI) = "" Then
            GetCodEqGs_SDAPI = -1
            Exit Function
        End If
        Try

            sql = "SELECT idEquipo, nbEquipo, Pais, Grupo FROM Equipos WHERE idEquiposdapi= '" + SqlTexto(Trim(idEqSDAPI)) + "'"

            rs = New ADODB.Recordset

            rs.Open(sql, bdMySqlM, -1, -1)

            If rs.EOF = False Then
                GetCodEqGs_SDAPI = rs.Fields("idEquipo").Value
                nbEqGs = Trim(rs.Fields("nbEquipo").Value)
                sPais = Trim(rs.Fields("Pais").Value)
                sGrupo = Trim(rs.Fields("Grupo").Value)
            Else
                GetCodEqGs_SDAPI = -1
                nbEqGs = ""
                sPais = ""
                sGrupo = "0"
            End If

            rs.Close()
            rs = Nothing
            Exit Function
        Catch ex As Exception
            WriteLogFutbol("GetCodEqGs_SDAPI, error: " + ex.ToString)
            GetCodEqGs_SDAPI = -1
            nbEqGs = ""
            sPais = ""
        End Try

    End Function
    ''' <summary>
    ''' Links one parsed match to Calendario in three steps: by stored feed id, then by competition,
    ''' teams and date or round, then by inserting a new row. The result tells whether anything was
    ''' written. bAnadidos comes back True only for an insert.
    ''' </summary>
    Public Function CasarCalendario_SDAPI_Gs(ByRef bAnadidos As Boolean) As Boolean

        bAnadidos = False

        Dim bActualizarCalendario As Boolean
        Dim sql As String
        Dim rs As ADODB.Recordset


        Dim fecha As String
        Dim fechaUTCmas1 As String
        Dim fechaUTCmenos1 As String
        Dim sDlg As String


        sql = "SELECT * FROM Calendario"
        sql = sql + " WHERE idCalSDAPI = '" + SqlTexto(Trim(strParSDAPI.game_id)) + "'"


        ' For Proveedor 100 the search also requires strSTATS.idCompe; other providers search by
        ' feed id alone.
        Select Case Proveedor


            Case 101


            Case 100
                sql = sql + " AND idCompe = " + Trim(strSTATS.idCompe)
        End Select

        rs = New ADODB.Recordset
        Dim mensaje As String
        Try
            rs.Open(sql, bdMySqlM, -1, -1)

            ' Closed before the update call because ActualizarResultadoFechaSDAPI opens its own
            ' updatable recordset on the same row.
            If rs.EOF = False Then
                rs.Close()
                rs = Nothing
                ' Poner el resultado del partido
                If ActualizarResultadoFechaSDAPI(strParSDAPI.game_id) Then
                    bActualizarCalendario = True
                End If
                CasarCalendario_SDAPI_Gs = bActualizarCalendario
                Exit Function

            End If


        Catch ex As Exception

            ' A failure in this first lookup mails and returns False without trying the
            ' team-and-date search or the insert.
            Enviarcorreo("", "Importer de Resultados : Error casando un partido de calendario de SDAPI", "CasarCalendario_SDAPI_Gs" + vbCr + vbLf + szMensaje + "SQL: " + sql + vbCr + vbLf + ex.ToString, TIPO_MAIL_1)
            Exit Function

        End Try

        mensaje = ""
        fecha = FechaLocalSDAPI(mensaje)

        sql = "SELECT * FROM Calendario WHERE "
        sql = sql + " idCompe = " + Trim(strSDAPI.idCompe)
        sql = sql + " AND idLoc = " + Trim(strParSDAPI.idLoc)
        sql = sql + " AND idVis = " + Trim(strParSDAPI.idVis)

        ' Candidates are narrowed by competition type. Type 1 uses round and phase when the week
        ' is known, otherwise only the teams. Types 2 and 6 use the same UTC day through LIKE
        ' 'yyyy-MM-dd%'. Type 4 uses an exact date for sport 20, LIKE otherwise. Any other type
        ' accepts the day before, the same day or the day after.
        Select Case strSDAPI.idTipoCompe
            Case 1
                If strParSDAPI.week <> 0 Then
                    sql = sql + " AND Jornada = " + Trim(strParSDAPI.week) + " AND codFase = " + Trim(strParSDAPI.CodFase)
                End If

            Case 2
                sql = sql + " AND FechaUTC LIKE '" + SqlTexto(Mid(Trim(strParSDAPI.dateUTC), 1, 10)) + "%'"
            Case 4
                ' Equality only matches rows whose FechaUTC is exactly the ten-character date,
                ' with no "T" or time.
                If strSDAPI.idDeporte = 20 Then
                    sql = sql + " AND FechaUTC = '" + SqlTexto(Mid(Trim(strParSDAPI.dateUTC), 1, 10)) + "'"
                Else
                    sql = sql + " AND FechaUTC LIKE '" + SqlTexto(Mid(Trim(strParSDAPI.dateUTC), 1, 10)) + "%'"
                End If
            Case 6
                sql = sql + " AND FechaUTC LIKE '" + SqlTexto(Mid(Trim(strParSDAPI.dateUTC), 1, 10)) + "%'"

            Case Else

                ' The ±1 day values come from GetFechaUTC_MasDias and are used as LIKE prefixes,
                ' giving a three-day window.
                fechaUTCmenos1 = GetFechaUTC_MasDias(strParSDAPI.dateUTC, -1)
                fechaUTCmas1 = GetFechaUTC_MasDias(strParSDAPI.dateUTC, 1)

                sql = sql + " AND (FechaUTC LIKE '" + SqlTexto(Mid(Trim(strParSDAPI.dateUTC), 1, 10)) + "%'"


                sql = sql + " OR  FechaUTC LIKE '" + SqlTexto(fechaUTCmenos1) + "%'"


                sql = sql + " OR FechaUTC LIKE '" + SqlTexto(fechaUTCmas1) + "%')"
        End Select

        rs = New ADODB.Recordset
        Try

            rs.Open(sql, bdMySqlM, 2, 3)


            ' Only the first candidate row is used; with several candidates, as in knockout ties,
            ' which one comes first is not defined by the query.
            If rs.EOF = False Then
                ' Existe un partido con estos equipos y con su fecha.
                ' Si no tiene idCalSDAPI se lo ponemos y actualizamos el partido
                If rs.Fields("idCalSDAPI").Value = "" Then
                    ' A row without a feed id is claimed: the id is saved and closed before
                    ' ActualizarResultadoFechaSDAPI, which finds the row again by that id and
                    ' applies dates, teams and scores.
                    bActualizarCalendario = True

                    rs.Fields("idCalSDAPI").Value = strParSDAPI.game_id
                    rs.Update()
                    rs.Close()
                    ' 07-01-2020 poner resultado
                    bActualizarCalendario = ActualizarResultadoFechaSDAPI(strParSDAPI.game_id)
                Else

                    ' The candidate is already linked to another feed id, so nothing is written
                    ' and the clash is added to the unmatched report.
                    sDlg = "-- Competicion: " + strSDAPI.compeOE + "(" + Trim(strSDAPI.idCompe) + ")"


                    sDlg = sDlg + ". Partido:  " + strParSDAPI.home_team + " - " + strParSDAPI.away_team
                    sDlg = sDlg + ". idPartido Perform SDAPI/: " + Trim(strParSDAPI.game_id)
                    sDlg = sDlg + ". FechaUTC: " + strParSDAPI.dateUTC + vbCrLf

                    sDlg = sDlg + " YA EXISTE UN PARTIDO CON ESTOS EQUIPOS Y ESTA FECHA. Su idCalSDAPI = " + Trim(rs.Fields("idCalSDAPI").Value) + ". El nuevo idCalSDAPI = + " + Trim(strParSDAPI.game_id)
                    ' CUIDADO CON ESTO. En las competiciones con eliminatorias es posible que encontremos varios partidos
                    SDAPI_PartidosNoCasados = SDAPI_PartidosNoCasados + vbCrLf + sDlg
                    rs.Close()
                End If


            Else
                ' Step 3: nothing matched, so a new record is inserted. A negative phase code from
                ' the Garbeto_Gsm mapping blocks insertion; the match is only reported, and only
                ' when the competition id is known.
                If strParSDAPI.CodFase >= 0 Then
                    ' No existe el partido. Hay que añadirlo.
                    CasarCalendario_SDAPI_Gs = True

                    ' An insert always counts as a change and is reported through bAnadidos so its
                    ' competition gets matchdays assigned.
                    bActualizarCalendario = True
                    bAnadidos = True



                    rs.AddNew()
                    rs.Fields("idCompe").Value = strSDAPI.idCompe
                    rs.Fields("idCalSDAPI").Value = strParSDAPI.game_id
                    rs.Fields("idloc").Value = strParSDAPI.idLoc
                    rs.Fields("idVis").Value = strParSDAPI.idVis

                    ' The local match id comes from GetIdCal; team names and the stadium of the
                    ' home team are read from the local team data.
                    rs.Fields("idCal").Value = GetIdCal(strSDAPI.idCompe)
                    rs.Fields("nbLoc").Value = GetAttrEquipoGs(strParSDAPI.idLoc, "nbEquipo")
                    rs.Fields("nbVis").Value = GetAttrEquipoGs(strParSDAPI.idVis, "nbEquipo")
                    sDlg = ""

                    mensaje = ""
                    fecha = FechaLocalSDAPI(mensaje)
                    ' 30-12-2018
                    ' Hay partidos que ellos dan fechaUTC con '0000, los pasamos a la fecha T de la fecha local.'
                    Select Case UCase(strSDAPI.Area)
                        ' For SPAIN and EUROPE, a Hora of "0000" stores the UTC value as date
                        ' only, "yyyy-MM-ddT", with an empty Hora. FechaLocalSDAPI also gives
                        ' "0000" for a real local time of 00:00, which is treated the same way.
                        Case "SPAIN", "EUROPE"
                            If InStr(mensaje, "0000") <> 0 Then
                                strParSDAPI.dateUTC = Mid(strParSDAPI.dateUTC, 1, 4) + "-" + Mid(strParSDAPI.dateUTC, 6, 2) + "-" + Mid(strParSDAPI.dateUTC, 9, 2) + "T"
                                mensaje = ""

                            End If
                    End Select
                    rs.Fields("FechaUTC").Value = strParSDAPI.dateUTC

                    rs.Fields("Fecha").Value = fecha
                    rs.Fields("Hora").Value = mensaje
                    rs.Fields("PaisLoc").Value = strParSDAPI.paisL
                    rs.Fields("PaisVis").Value = strParSDAPI.paisV

                    rs.Fields("idEstado").Value = 0
                    rs.Fields("idEstadio").Value = CInt(GetAttrEquipoGs(strParSDAPI.idLoc, "idEstadio"))
                    rs.Fields("FechaNBA").Value = FechaNBA(strParSDAPI.dateUTC)
                    rs.Fields("CodFase").Value = strParSDAPI.CodFase
                    ' The group letter comes from series: "Group D" stores "D". Outside group
                    ' stages a series without "Group" leaves the column untouched.
                    If strParSDAPI.stage = "Group Stage" Or strParSDAPI.nGrupos > 0 Then
                        ' En el mismo archivo xml hay partidos con y sin codFase, por eso el stage puede no ser "Group Stage" sino "Group D"
                        rs.Fields("Grupo").Value = Trim(Replace(strParSDAPI.series, "Group ", ""))

                    Else
                        ' SDAPI cuando no está definido el grupo mete Grupo A
                        If InStr(strParSDAPI.series, "Group") <> 0 Then
                            rs.Fields("Grupo").Value = Trim(Replace(strParSDAPI.series, "Group ", ""))

                        End If
                    End If
                    ' Rows of a phase above 0 start with Jornada 0; otherwise the feed week is
                    ' used, which is 0 when the feed had none.
                    If strParSDAPI.CodFase > 0 Then
                        rs.Fields("Jornada").Value = 0
                    Else
                        rs.Fields("Jornada").Value = strParSDAPI.week
                    End If

                    ' Only played matches get scores on insert; any other state is stored as 0
                    ' from the assignment above.
                    If strParSDAPI.idEstado = 7 Then

                        rs.Fields("idEstado").Value = strParSDAPI.idEstado
                        If strSDAPI.bPlayoff = True And strParSDAPI.idEstado = 7 Then

                            ' Estos datos se emplean dentro de CalcularResultadoPlayOffMySql
                            strF1.idCompe = strSDAPI.idCompe
                            strF1.CodFase = rs.Fields("codFase").Value
                            strF1.Jornada = rs.Fields("Jornada").Value
                            strF1.idLoc = rs.Fields("idLoc").Value
                            strF1.idVis = rs.Fields("idVis").Value
                            rs.Fields("Clf").Value = CalcularResultadoPlayOffMySql(strSDAPI.nVictorias)
                        End If
                        ' Each score column is written only when the feed value is numeric and
                        ' differs from the column; the fifth-period columns take eps_A and eps_B
                        ' here, which the score readers fill with overtime sums or winner flags.
                        If IsNumeric(strParSDAPI.fs_A) Then
                            If rs.Fields("ResLoc").Value <> CInt(strParSDAPI.fs_A) Then
                                rs.Fields("ResLoc").Value = CInt(strParSDAPI.fs_A)
                                bActualizarCalendario = True

                            End If
                        End If

                        If IsNumeric(strParSDAPI.fs_B) Then
                            If rs.Fields("ResVis").Value <> CInt(strParSDAPI.fs_B) Then
                                rs.Fields("ResVis").Value = CInt(strParSDAPI.fs_B)
                                bActualizarCalendario = True

                            End If
                        End If


                        If IsNumeric(strParSDAPI.p1s_A) Then
                            If rs.Fields("ResL1").Value <> CInt(strParSDAPI.p1s_A) Then
                                rs.Fields("ResL1").Value = CInt(strParSDAPI.p1s_A)
                                bActualizarCalendario = True

                            End If
                        End If

                        If IsNumeric(strParSDAPI.p2s_A) Then
                            If rs.Fields("ResL2").Value <> CInt(strParSDAPI.p2s_A) Then
                                rs.Fields("ResL2").Value = CInt(strParSDAPI.p2s_A)
                                bActualizarCalendario = True

                            End If
                        End If

                        If IsNumeric(strParSDAPI.p3s_A) Then
                            If rs.Fields("ResL3").Value <> CInt(strParSDAPI.p3s_A) Then
                                rs.Fields("ResL3").Value = CInt(strParSDAPI.p3s_A)
                                bActualizarCalendario = True

                            End If
                        End If

                        If IsNumeric(strParSDAPI.p4s_A) Then
                            If rs.Fields("ResL4").Value <> CInt(strParSDAPI.p4s_A) Then
                                rs.Fields("ResL4").Value = CInt(strParSDAPI.p4s_A)
                                bActualizarCalendario = True

                            End If
                        End If

                        If IsNumeric(strParSDAPI.eps_A) Then
                            If rs.Fields("ResL5").Value <> CInt(strParSDAPI.eps_A) Then
                                rs.Fields("ResL5").Value = CInt(strParSDAPI.eps_A)
                                bActualizarCalendario = True

                            End If
                        End If


                        If IsNumeric(strParSDAPI.p1s_B) Then
                            If rs.Fields("ResV1").Value <> CInt(strParSDAPI.p1s_B) Then
                                rs.Fields("ResV1").Value = CInt(strParSDAPI.p1s_B)
                                bActualizarCalendario = True

                            End If
                        End If

                        If IsNumeric(strParSDAPI.p2s_B) Then
                            If rs.Fields("ResV2").Value <> CInt(strParSDAPI.p2s_B) Then
                                rs.Fields("ResV2").Value = CInt(strParSDAPI.p2s_B)
                                bActualizarCalendario = True

                            End If
                        End If

                        If IsNumeric(strParSDAPI.p3s_B) Then
                            If rs.Fields("ResV3").Value <> CInt(strParSDAPI.p3s_B) Then
                                rs.Fields("ResV3").Value = CInt(strParSDAPI.p3s_B)
                                bActualizarCalendario = True

                            End If
                        End If

                        If IsNumeric(strParSDAPI.p4s_B) Then
                            If rs.Fields("ResV4").Value <> CInt(strParSDAPI.p4s_B) Then
                                rs.Fields("ResV4").Value = CInt(strParSDAPI.p4s_B)
                                bActualizarCalendario = True

                            End If
                        End If

                        If IsNumeric(strParSDAPI.eps_B) Then
                            If rs.Fields("ResV5").Value <> CInt(strParSDAPI.eps_B) Then
                                rs.Fields("ResV5").Value = CInt(strParSDAPI.eps_B)
                                bActualizarCalendario = True

                            End If
                        End If

                        If IsNumeric(strParSDAPI.home_penalty_score) Then
                            If rs.Fields("PenLoc").Value <> CInt(strParSDAPI.home_penalty_score) Then
                                rs.Fields("PenLoc").Value = CInt(strParSDAPI.home_penalty_score)
                                bActualizarCalendario = True

                            End If
                        End If

                        If IsNumeric(strParSDAPI.away_penalty_score) Then
                            If rs.Fields("PenVis").Value <> CInt(strParSDAPI.away_penalty_score) Then
                                rs.Fields("PenVis").Value = CInt(strParSDAPI.away_penalty_score)
                                bActualizarCalendario = True

                            End If
                        End If


                    End If

                    ' FechaHora is module state and is reused by ActualizarResultadoFechaSDAPI
                    ' when it builds usrModif.
                    FechaHora = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) + "-" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) + "-" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) + "T" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) + ":" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) + ":" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

                    usr = FechaHora + "-" + Maquina + "-AUTO de SDAPI/STATS"
                    rs.Fields("usrAlta").Value = usr

                    rs.Update()

                    rs.Close()
                    rs = Nothing
                ElseIf strSDAPI.idCompe > 0 Then

                    ' A negative phase with a known competition is only reported in the unmatched
                    ' list; with an unknown competition nothing is reported.
                    sDlg = "-- Competicion: " + strSDAPI.compeOE + "(" + Trim(strSDAPI.idCompe) + ")"


                    sDlg = sDlg + ". Partido:  " + strParSDAPI.home_team + " - " + strParSDAPI.away_team
                    sDlg = sDlg + ". idPartido Perform SDAPI: " + Trim(strParSDAPI.game_id)

                    sDlg = sDlg + ". FechaUTC: " + strParSDAPI.dateUTC + vbCrLf


                    SDAPI_PartidosNoCasados = SDAPI_PartidosNoCasados + sDlg
                End If
            End If

        Catch ex As Exception
            ' Any failure during the search or insert is mailed with the SQL text, and the change
            ' flag gathered so far is returned.
            Enviarcorreo("", "Importer de Resultados : Error casando un partido de calendario de SDAPI", "CasarCalendario_SDAPI_Gs" + vbCr + vbLf + szMensaje + "SQL: " + sql + vbCr + vbLf + ex.ToString, TIPO_MAIL_1)

        End Try

        CasarCalendario_SDAPI_Gs = bActualizarCalendario
    End Function

    ''' <summary>
    ''' Resolves competition and phase from the exact stageSDAPI column of Garbeto_Gsm, then loads
    ''' type, name and playoff settings into strSDAPI. An unmapped stage other than "REGULAR SEASON"
    ''' returns False, yet the competition data is still looked up by feed id. The handler is empty,
    ''' so an error returns the value held at that moment.
    ''' </summary>
    Public Function ObtenerDatosCompeticionGarbetoUsandoSDAPI(ByVal idCompeSDAPI As String, ByVal stageSDAPI As String) As Boolean
        ObtenerDatosCompeticionGarbetoUsandoSDAPI = True
        Dim sql As String
        Dim rs As ADODB.Recordset
        Try

            strSDAPI.idCompeSDAPI = idCompeSDAPI
            strSDAPI.round = stageSDAPI
            ' Obtenemos el idCompeticion y el codfase
            sql = "SELECT idCompe, CodFase FROM Garbeto_Gsm WHERE idCompeSDAPI = '" + SqlTexto(Trim(idCompeSDAPI)) + "' AND  stageSDAPI = '" + SqlTexto(stageSDAPI) + "'"

            rs = New ADODB.Recordset

            rs.Open(sql, bdMySqlM, -1, -1)
            If rs.EOF = False Then

                strSDAPI.CodFase = rs.Fields("CodFase").Value
                strSDAPI.idCompe = rs.Fields("idCompe").Value

            Else
                ' An unmapped regular season keeps True with phase 0 and idCompe 0, which forces
                ' the lookup below to go by feed id.
                If UCase(stageSDAPI) = "REGULAR SEASON" Then
                    strSDAPI.CodFase = 0
                    strSDAPI.idCompe = 0
                Else
                    strSDAPI.CodFase = 0
                    strSDAPI.idCompe = 0
                    ObtenerDatosCompeticionGarbetoUsandoSDAPI = False
                End If
            End If


            rs.Close()
            rs = Nothing

            ' When no Competiciones row is found, idCompe stays 0 and the function still returns
            ' True.
            If strSDAPI.idCompe = 0 Then
                sql = "SELECT  idCompe, nbCompe, idTipoCompe FROM Competiciones WHERE idCompeSDAPI = '" + SqlTexto(Trim(strSDAPI.idCompeSDAPI)) + "'"
            Else
                sql = "SELECT  idCompe, nbCompe, idTipoCompe FROM Competiciones WHERE idCompe = " + Trim(strSDAPI.idCompe)
            End If
            rs = New ADODB.Recordset

            rs.Open(sql, bdMySqlM, -1, -1)


            If rs.EOF = False Then
                strSDAPI.idCompe = rs.Fields("idCompe").Value
                strSDAPI.idTipoCompe = rs.Fields("idTipoCompe").Value
                strSDAPI.compeOE = Trim(rs.Fields("nbCompe").Value)

                ' 03-01-2020
                strSDAPI.bPlayoff = False

                strSDAPI.nVictorias = 0

            End If

            rs.Close()
            rs = Nothing
            ' Phase 0 skips the phase lookup, leaving bPlayoff False and nVictorias 0.
            If strSDAPI.CodFase <> 0 Then


                sql = "SELECT * FROM CompeticionesFases WHERE idCompe = " + Trim(strSDAPI.idCompe) + " AND CodFase = " + Trim(strSDAPI.CodFase)
                rs = New ADODB.Recordset

                rs.Open(sql, bdMySqlM, -1, -1)

                If rs.EOF = False Then
                    strSDAPI.nVictorias = rs.Fields("NVictorias").Value

                    If rs.Fields("TFases").Value = 6 Then
                        strSDAPI.bPlayoff = True
                    Else
                        strSDAPI.bPlayoff = False

                    End If


                End If
                rs.Close()
                rs = Nothing

            End If

            Exit Function
        Catch ex As Exception

        End Try


    End Function


    ''' <summary>
    ''' Converts strParSDAPI.dateUTC, not an argument, to local "yyyyMMdd" and returns the local
    ''' time through sHora as "HHmm". The 11-character "yyyy-MM-ddT" gives the date digits and an
    ''' empty hour.
    ''' </summary>
    Public Function FechaLocalSDAPI(ByRef sHora As String) As String
        ' http://devin.performgroup.com/docs/overview/dates-and-times/
        ' Función fecha local


        Dim fecha As DateTime
        Try
            If Len(strParSDAPI.dateUTC) = 11 Then
                FechaLocalSDAPI = Mid(strParSDAPI.dateUTC, 1, 4) + Mid(strParSDAPI.dateUTC, 6, 2) + Mid(strParSDAPI.dateUTC, 9, 2)
                sHora = ""
                Exit Function
            End If

            Try


                ' Fixed positions read "yyyy-MM-ddTHH:mm:ss" as UTC; ToLocalTime uses the machine
                ' time zone. Example: 23:30 UTC on a machine at UTC+1 gives the next day's date
                ' and "0030".
                fecha = New DateTime(CInt(Mid(strParSDAPI.dateUTC, 1, 4)), CInt(Mid(strParSDAPI.dateUTC, 6, 2)), CInt(Mid(strParSDAPI.dateUTC, 9, 2)), CInt(Mid(strParSDAPI.dateUTC, 12, 2)), CInt(Mid(strParSDAPI.dateUTC, 15, 2)), CInt(Mid(strParSDAPI.dateUTC, 18, 2)), DateTimeKind.Utc)

                ' Convertimos a la hora local

                Dim localtime As DateTime = fecha.ToLocalTime()

                FechaLocalSDAPI = String.Format("{0:0000}", localtime.Year) + String.Format("{0:00}", localtime.Month) + String.Format("{0:00}", localtime.Day)

                sHora = String.Format("{0:00}", localtime.Hour) + String.Format("{0:00}", localtime.Minute)

            Catch ex As Exception
                ' Parsing failed: the date keeps whatever is left after removing "-", "TBC" and
                ' "T", and sHora becomes "0000". Example: "yyyy-MM-ddT18:00", with no seconds,
                ' fails at position 18 and gives the date digits followed by "18:00".
                FechaLocalSDAPI = Replace(strParSDAPI.dateUTC, "-", "")
                FechaLocalSDAPI = Replace(FechaLocalSDAPI, "TBC", "")
                FechaLocalSDAPI = Replace(FechaLocalSDAPI, "T", "")
                sHora = "0000"

            End Try

        Catch ex As Exception
            FechaLocalSDAPI = Replace(strParSDAPI.dateUTC, "-", "")
            FechaLocalSDAPI = Replace(FechaLocalSDAPI, "TBC", "")
            FechaLocalSDAPI = Replace(FechaLocalSDAPI, "T", "")
            sHora = "0000"
        End Try


    End Function
    ''' <summary>
    ''' Updates the row linked to a feed match id. It sets a new date and time, recomputes the round
    ''' for type-4 competitions in phase 0, replaces changed teams, and copies state and scores
    ''' unless the stored state is 100 or 7. It returns whether anything changed and writes the row
    ''' once at the end.
    ''' </summary>
    Public Function ActualizarResultadoFechaSDAPI(ByVal idCalSDAPI As String) As Boolean
        ' En esta función solo se actualiza calendario si es necesario

        ActualizarResultadoFechaSDAPI = False

        Dim sql As String

        Dim fecha As String
        Dim bActualizarCalendario As Boolean
        Dim rs As ADODB.Recordset
        Dim mensaje As String
        Dim sPartido As String
        Dim Asunto As String
        Dim Body As String
        sql = ""
        Try
            sql = "SELECT * FROM Calendario"
            sql = sql + " WHERE idCalSDAPI = '" + SqlTexto(Trim(idCalSDAPI)) + "'"
            rs = New ADODB.Recordset

            rs.Open(sql, bdMySqlM, 2, 3)
            If rs.EOF = False Then

                mensaje = ""
                fecha = FechaLocalSDAPI(mensaje)
                ' 30-12-2018
                ' Hay partidos que ellos dan fechaUTC con '0000, los pasamos a la fecha T de la fecha local.'
                Select Case UCase(strSDAPI.Area)
                    Case "SPAIN", "EUROPE"
                        ' Same SPAIN/EUROPE rule as on insert, so a stored date-only value and the
                        ' fresh feed value compare equal on later runs.
                        If InStr(mensaje, "0000") <> 0 Then
                            strParSDAPI.dateUTC = Mid(strParSDAPI.dateUTC, 1, 4) + "-" + Mid(strParSDAPI.dateUTC, 6, 2) + "-" + Mid(strParSDAPI.dateUTC, 9, 2) + "T"

                            mensaje = ""

                        End If
                End Select

                ' A change in either the UTC value or the local hour rewrites FechaUTC, Fecha and
                ' Hora together.
                If Trim(rs.Fields("FechaUTC").Value) <> strParSDAPI.dateUTC Or mensaje <> Trim(rs.Fields("Hora").Value) Then


                    ' 04-12-2020 la fecha la tenemos calculada en strParSDAPI.dateUTC
                    sPartido = Trim(rs.Fields("FechaUTC").Value)


                    rs.Fields("FechaUTC").Value = strParSDAPI.dateUTC
                    rs.Fields("Fecha").Value = fecha
                    rs.Fields("Hora").Value = mensaje
                    usr = FechaHora + "-" + Maquina + "-AUTO de SDAPI"
                    rs.Fields("usrModif").Value = usr
                    bActualizarCalendario = True

                    If strSDAPI.idTipoCompe = 4 And strSDAPI.CodFase = 0 Then
                        ' NBA
                        Dim svalor As String
                        Dim sValor2 As Int16
                        svalor = ""
                        ' The previous round is kept so a mail reports the change when
                        ' Sacar_Jornada_NBA_USA returns a different one for the new local date and
                        ' hour.
                        sValor2 = rs.Fields("Jornada").Value
                        rs.Fields("Jornada").Value = Sacar_Jornada_NBA_USA(strSDAPI.idCompe, rs.Fields("Fecha").Value, mensaje, rs.Fields("Jornada").Value, svalor)
                        rs.Fields("FechaNBA").Value = svalor

                        FechaHora = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) + "-" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) + "-" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) + "T" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) + ":" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) + ":" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
                        usr = FechaHora + "-" + Maquina + "-AUTO de SDAPI"
                        rs.Fields("usrModif").Value = usr

                        If sValor2 <> rs.Fields("Jornada").Value Then
                            ' Cambios jornada vs Fecha utc
                            Try
                                Asunto = Trim(rs.Fields("CodFase").Value) + " - " + Trim(rs.Fields("Jornada").Value) + " - " + Trim(rs.Fields("nbLoc").Value) + " - " + Trim(rs.Fields("nbVis").Value)
                                Body = "El partido " + Asunto + " ha cambiado la jornada y/o fecha: Jornada anterior: " + Trim(sValor2) + " jornada nueva = " + Trim(rs.Fields("Jornada").Value) + ", fecha UTC antigua = " + sPartido + " fecha UTC nueva = " + Trim(rs.Fields("FechaUTC").Value)

                                Enviarcorreo("", "Importer de Resultados " + strSDAPI.compeOE + ". Cambio de Jornada/Fecha, partido: " + Asunto, Body, TIPO_MAIL_2)

                            Catch ex As Exception
                            End Try

                        End If
                        bActualizarCalendario = True

                    End If

                End If
                ' A change of team ids is applied and mailed; the mail subject shows the old names
                ' because it is built before they are overwritten.
                If strParSDAPI.idLoc <> rs.Fields("idLoc").Value Or strParSDAPI.idVis <> rs.Fields("idVis").Value Then


                    Asunto = Trim(rs.Fields("CodFase").Value) + " - " + Trim(rs.Fields("Jornada").Value) + " - " + Trim(rs.Fields("nbLoc").Value) + " - " + Trim(rs.Fields("nbVis").Value)
                    Body = "El partido " + Asunto + " ha cambiado de equipos. Antiguo: " + Asunto + ". Nuevo: " + Trim(strParSDAPI.nbLoc) + " - " + Trim(strParSDAPI.nbVis) + ". Se actuliza el cambio en la Base de Datos (Perform ES)."
                    rs.Fields("idLoc").Value = strParSDAPI.idLoc
                    rs.Fields("idVis").Value = strParSDAPI.idVis
                    rs.Fields("nbLoc").Value = strParSDAPI.nbLoc
                    rs.Fields("nbVis").Value = strParSDAPI.nbVis
                    usr = FechaHora + "-" + Maquina + "-AUTO de SDAPI"
                    bActualizarCalendario = True
                    Enviarcorreo("", "Importer de Resultados " + strSDAPI.compeOE + ". Cambio de Rivales en partido: " + Asunto, Body, TIPO_MAIL_2)
                End If

                ' No actualizo el resultado si estado = 100 o 7
                Asunto = Trim(rs.Fields("CodFase").Value) + " - " + Trim(rs.Fields("Jornada").Value) + " - " + Trim(rs.Fields("nbLoc").Value) + " - " + Trim(rs.Fields("nbVis").Value)


                strParSDAPI.idPartidoGs = rs.Fields("idCal").Value
                ' Rows already stored as 7 or 100 are frozen: a later feed correction of state or
                ' score is not applied. Example: a row at 7 whose feed score changes stays as
                ' stored.
                If rs.Fields("idEstado").Value <> 100 And rs.Fields("idEstado").Value <> 7 Then

                    If rs.Fields("idEstado").Value <> strParSDAPI.idEstado Then
                        rs.Fields("idEstado").Value = strParSDAPI.idEstado
                        bActualizarCalendario = True
                    End If

                    ' Each column changes only when the feed value is numeric and different.
                    ' Example: fs_A "3" over ResLoc 2 writes 3, while an empty fs_A leaves ResLoc
                    ' alone.
                    If IsNumeric(strParSDAPI.fs_A) Then
                        If rs.Fields("ResLoc").Value <> CInt(strParSDAPI.fs_A) Then
                            rs.Fields("ResLoc").Value = CInt(strParSDAPI.fs_A)
                            bActualizarCalendario = True

                        End If
                    End If

                    If IsNumeric(strParSDAPI.fs_B) Then
                        If rs.Fields("ResVis").Value <> CInt(strParSDAPI.fs_B) Then
                            rs.Fields("ResVis").Value = CInt(strParSDAPI.fs_B)
                            bActualizarCalendario = True

                        End If
                    End If


                    If IsNumeric(strParSDAPI.p1s_A) Then
                        If rs.Fields("ResL1").Value <> CInt(strParSDAPI.p1s_A) Then
                            rs.Fields("ResL1").Value = CInt(strParSDAPI.p1s_A)
                            bActualizarCalendario = True

                        End If
                    End If

                    If IsNumeric(strParSDAPI.p2s_A) Then
                        If rs.Fields("ResL2").Value <> CInt(strParSDAPI.p2s_A) Then
                            rs.Fields("ResL2").Value = CInt(strParSDAPI.p2s_A)
                            bActualizarCalendario = True

                        End If
                    End If

                    If IsNumeric(strParSDAPI.p3s_A) Then
                        If rs.Fields("ResL3").Value <> CInt(strParSDAPI.p3s_A) Then
                            rs.Fields("ResL3").Value = CInt(strParSDAPI.p3s_A)
                            bActualizarCalendario = True

                        End If
                    End If

                    If IsNumeric(strParSDAPI.p4s_A) Then
                        If rs.Fields("ResL4").Value <> CInt(strParSDAPI.p4s_A) Then
                            rs.Fields("ResL4").Value = CInt(strParSDAPI.p4s_A)
                            bActualizarCalendario = True

                        End If
                    End If

                    If IsNumeric(strParSDAPI.p5s_A) Then
                        If rs.Fields("ResL5").Value <> CInt(strParSDAPI.p5s_A) Then
                            rs.Fields("ResL5").Value = CInt(strParSDAPI.p5s_A)
                            bActualizarCalendario = True

                        End If
                    End If

                    ' p5s_A and eps_A both target ResL5 (likewise p5s_B and eps_B for ResV5); the
                    ' eps value is applied second, so it is the one stored when both are numeric.
                    If IsNumeric(strParSDAPI.eps_A) Then
                        If rs.Fields("ResL5").Value <> CInt(strParSDAPI.eps_A) Then
                            rs.Fields("ResL5").Value = CInt(strParSDAPI.eps_A)
                            bActualizarCalendario = True

                        End If
                    End If

                    If IsNumeric(strParSDAPI.p1s_B) Then
                        If rs.Fields("ResV1").Value <> CInt(strParSDAPI.p1s_B) Then
                            rs.Fields("ResV1").Value = CInt(strParSDAPI.p1s_B)
                            bActualizarCalendario = True

                        End If
                    End If

                    If IsNumeric(strParSDAPI.p2s_B) Then
                        If rs.Fields("ResV2").Value <> CInt(strParSDAPI.p2s_B) Then
                            rs.Fields("ResV2").Value = CInt(strParSDAPI.p2s_B)
                            bActualizarCalendario = True

                        End If
                    End If

                    If IsNumeric(strParSDAPI.p3s_B) Then
                        If rs.Fields("ResV3").Value <> CInt(strParSDAPI.p3s_B) Then
                            rs.Fields("ResV3").Value = CInt(strParSDAPI.p3s_B)
                            bActualizarCalendario = True

                        End If
                    End If

                    If IsNumeric(strParSDAPI.p4s_B) Then
                        If rs.Fields("ResV4").Value <> CInt(strParSDAPI.p4s_B) Then
                            rs.Fields("ResV4").Value = CInt(strParSDAPI.p4s_B)
                            bActualizarCalendario = True

                        End If
                    End If

                    If IsNumeric(strParSDAPI.p5s_B) Then
                        If rs.Fields("ResV5").Value <> CInt(strParSDAPI.p5s_B) Then
                            rs.Fields("ResV5").Value = CInt(strParSDAPI.p5s_B)
                            bActualizarCalendario = True

                        End If
                    End If

                    If IsNumeric(strParSDAPI.eps_B) Then
                        If rs.Fields("ResV5").Value <> CInt(strParSDAPI.eps_B) Then
                            rs.Fields("ResV5").Value = CInt(strParSDAPI.eps_B)
                            bActualizarCalendario = True

                        End If
                    End If

                    If IsNumeric(strParSDAPI.home_penalty_score) Then
                        If rs.Fields("PenLoc").Value <> CInt(strParSDAPI.home_penalty_score) Then
                            rs.Fields("PenLoc").Value = CInt(strParSDAPI.home_penalty_score)
                            bActualizarCalendario = True

                        End If
                    End If

                    If IsNumeric(strParSDAPI.away_penalty_score) Then
                        If rs.Fields("PenVis").Value <> CInt(strParSDAPI.away_penalty_score) Then
                            rs.Fields("PenVis").Value = CInt(strParSDAPI.away_penalty_score)
                            bActualizarCalendario = True

                        End If
                    End If

                    ' Ganador en la prórroga o en los penaltis

                    If strSDAPI.idDeporte = 50 Or strSDAPI.idDeporte = 150 Then
                        ' For sports 50 and 150, which CogerResultadoSegunDeporte sends to
                        ' CogerResultadoHockeyHielo, eps holds "1"/"0" winner flags. eps_A of "1"
                        ' sets RotV 1 and RotL 0; any other value sets RotL 1 and RotV 0.
                        If IsNumeric(strParSDAPI.eps_A) And IsNumeric(strParSDAPI.eps_B) Then
                            If strParSDAPI.eps_A = "1" Then
                                If rs.Fields("RotV").Value <> 1 Then
                                    rs.Fields("RotV").Value = 1
                                    rs.Fields("RotL").Value = 0
                                    bActualizarCalendario = True

                                End If
                            Else
                                If rs.Fields("RotL").Value <> 1 Then
                                    rs.Fields("RotL").Value = 1
                                    rs.Fields("RotV").Value = 0
                                    bActualizarCalendario = True

                                End If
                            End If
                        End If
                    End If
                End If


            End If
            ' When nothing changed, or no row has that feed id, nothing is written and False is
            ' returned.
            If bActualizarCalendario = True Then


                FechaHora = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) + "-" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) + "-" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) + "T" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) + ":" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) + ":" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

                usr = FechaHora + "-" + Maquina + "-AUTO de SDAPI"
                ' The first result write fills usrAltaResul; later writes only fill usrModifResul.
                If rs.Fields("usrAltaResul").Value = "" Then
                    rs.Fields("usrAltaResul").Value = usr

                Else
                    rs.Fields("usrModifResul").Value = usr

                End If
                rs.Update()
                ' Clf is computed after the first Update, so the row already holds the new scores
                ' and teams when CalcularResultadoPlayOffMySql runs; Clf is then saved with a
                ' second Update.
                If strSDAPI.bPlayoff = True And strParSDAPI.idEstado = 7 Then


                    strF1.idCompe = strSDAPI.idCompe
                    strF1.CodFase = rs.Fields("codFase").Value
                    strF1.Jornada = rs.Fields("Jornada").Value
                    strF1.idLoc = rs.Fields("idLoc").Value
                    strF1.idVis = rs.Fields("idVis").Value
                    rs.Fields("Clf").Value = CalcularResultadoPlayOffMySql(strSDAPI.nVictorias)
                    rs.Update()
                End If

            End If


            rs.Close()
            rs = Nothing


        Catch ex As Exception
            ' A failure before the Update loses all pending changes of this row; it is mailed with
            ' the last SQL text and the change flag gathered so far is returned.
            Enviarcorreo("", "Importer de Resultados " + strSDAPI.compeOE + "(" + Trim(strSDAPI.idCompe) + ").  ActualizarResultadoFechaSDAPI", "Ultima sentencia Sql: " + sql + "Error: " + ex.ToString, TIPO_MAIL_2)
        End Try
        ActualizarResultadoFechaSDAPI = bActualizarCalendario

    End Function

    ''' <summary>
    ''' Returns the sport's feed name from Conceptos, or an empty string when the id is unknown or
    ''' the query fails.
    ''' </summary>
    Public Function GetNbDeporteSDAPI(ByVal idDeporte As Int16) As String
        GetNbDeporteSDAPI = ""
        Dim rs As ADODB.Recordset
        Dim strSQL As String

        strSQL = "SELECT nbConcepto FROM Conceptos WHERE idTipo = 34"
        strSQL = strSQL + " AND idConcepto = " + Trim(idDeporte)

        rs = New ADODB.Recordset
        Try
            rs.Open(strSQL, bdMySqlM, -1, -1)

            If rs.EOF = False Then


                GetNbDeporteSDAPI = Trim(rs.Fields("nbConcepto").Value)


            End If

            rs.Close()
            rs = Nothing


        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Picks the score reader by local sport id; ids not listed leave every score field empty, so
    ''' only the state is stored for those matches.
    ''' </summary>
    Public Sub CogerResultadoSegunDeporte(ByVal idDeporte As Int32, ByVal xmlScore As XmlNode)

        Select Case idDeporte

            Case 3, 103, 51, 20, 120
                CogerResultadoBasketFutbolAmericano(xmlScore)
            Case 4, 104
                CogerResultadoBalonmano(xmlScore)
            Case 1, 101, 16, 116
                CogerResultadoFutbol(xmlScore)
            Case 50, 150
                CogerResultadoHockeyHielo(xmlScore)
            Case 5, 105
                CogerResultadoVolley(xmlScore)
        End Select

    End Sub
    ''' <summary>
    ''' Reads the children of scores by element name: q1-q4 are periods and total the final score.
    ''' oqs and ots lists are summed into eps, so when both appear the later one in document order
    ''' wins. Example: two ot elements 5-3 and 2-2 give eps_A "7" and eps_B "5".
    ''' </summary>
    Public Sub CogerResultadoBasketFutbolAmericano(ByVal xmlScore As XmlNode)
        Dim oEP1 As Integer
        Dim oEP2 As Integer
        Dim ii As Integer
        Dim XmlScores As XmlNodeList

        XmlScores = xmlScore.SelectNodes("scores/*")


        For i As Integer = 0 To XmlScores.Count - 1
            Select Case XmlScores(i).Name


                Case "q1"
                    strParSDAPI.p1s_A = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.p1s_B = XmlScores(i).SelectSingleNode("@away").Value

                Case "q2"
                    strParSDAPI.p2s_A = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.p2s_B = XmlScores(i).SelectSingleNode("@away").Value

                Case "q3"
                    strParSDAPI.p3s_A = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.p3s_B = XmlScores(i).SelectSingleNode("@away").Value

                Case "q4"
                    strParSDAPI.p4s_A = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.p4s_B = XmlScores(i).SelectSingleNode("@away").Value

                Case "total"
                    strParSDAPI.home_score = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.away_score = XmlScores(i).SelectSingleNode("@away").Value


                    strParSDAPI.fs_A = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.fs_B = XmlScores(i).SelectSingleNode("@away").Value

                Case "oqs"
                    xmlTeam = XmlScores(i).SelectNodes("oq")
                    oEP1 = 0
                    oEP2 = 0

                    For ii = 0 To xmlTeam.Count - 1
                        oEP1 = oEP1 + CShort(xmlTeam(ii).SelectSingleNode("@home").Value)
                        oEP2 = oEP2 + CShort(xmlTeam(ii).SelectSingleNode("@away").Value)
                    Next
                    strParSDAPI.eps_A = Trim(oEP1)
                    strParSDAPI.eps_B = Trim(oEP2)

                Case "ots"
                    xmlTeam = XmlScores(i).SelectNodes("ot")
                    oEP1 = 0
                    oEP2 = 0

                    For ii = 0 To xmlTeam.Count - 1
                        oEP1 = oEP1 + CShort(xmlTeam(ii).SelectSingleNode("@home").Value)
                        oEP2 = oEP2 + CShort(xmlTeam(ii).SelectSingleNode("@away").Value)
                    Next
                    strParSDAPI.eps_A = Trim(oEP1)
                    strParSDAPI.eps_B = Trim(oEP2)

            End Select

        Next


    End Sub
    ''' <summary>
    ''' Only the full-time and penalty elements are read; any other child under scores is ignored.
    ''' </summary>
    Public Sub CogerResultadoFutbol(ByVal xmlScore As XmlNode)
        Dim XmlScores As XmlNodeList

        XmlScores = xmlScore.SelectNodes("scores/*")


        For i As Integer = 0 To XmlScores.Count - 1
            Select Case XmlScores(i).Name


                Case "ft"
                    strParSDAPI.home_score = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.away_score = XmlScores(i).SelectSingleNode("@away").Value

                    strParSDAPI.fs_A = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.fs_B = XmlScores(i).SelectSingleNode("@away").Value

                Case "pen"
                    strParSDAPI.home_penalty_score = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.away_penalty_score = XmlScores(i).SelectSingleNode("@away").Value

            End Select

        Next


    End Sub

    ''' <summary>
    ''' Only the final score is read; period breakdowns are not stored for this sport.
    ''' </summary>
    Public Sub CogerResultadoBalonmano(ByVal xmlScore As XmlNode)
        Dim XmlScores As XmlNodeList

        XmlScores = xmlScore.SelectNodes("scores/*")


        For i As Integer = 0 To XmlScores.Count - 1
            Select Case XmlScores(i).Name


                Case "final"
                    strParSDAPI.home_score = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.away_score = XmlScores(i).SelectSingleNode("@away").Value

                    strParSDAPI.fs_A = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.fs_B = XmlScores(i).SelectSingleNode("@away").Value


            End Select

        Next


    End Sub
    ''' <summary>
    ''' p1-p3 are periods and total the final score. Overtime points are summed into the fourth
    ''' period, while eps_A/eps_B become "1"/"0" winner flags, with a tie counted for the away side.
    ''' A shootout element that follows in document order sets the penalty scores and replaces those
    ''' flags.
    ''' </summary>
    Public Sub CogerResultadoHockeyHielo(ByVal xmlScore As XmlNode)
        Dim oEP1 As Integer
        Dim oEP2 As Integer
        Dim ii As Integer
        Dim XmlScores As XmlNodeList


        XmlScores = xmlScore.SelectNodes("scores/*")


        For i As Integer = 0 To XmlScores.Count - 1
            Select Case XmlScores(i).Name


                Case "p1"
                    strParSDAPI.p1s_A = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.p1s_B = XmlScores(i).SelectSingleNode("@away").Value

                Case "p2"
                    strParSDAPI.p2s_A = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.p2s_B = XmlScores(i).SelectSingleNode("@away").Value

                Case "p3"
                    strParSDAPI.p3s_A = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.p3s_B = XmlScores(i).SelectSingleNode("@away").Value

                Case "total"
                    strParSDAPI.home_score = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.away_score = XmlScores(i).SelectSingleNode("@away").Value


                    strParSDAPI.fs_A = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.fs_B = XmlScores(i).SelectSingleNode("@away").Value

                Case "ots"
                    xmlTeam = XmlScores(i).SelectNodes("ot")
                    oEP1 = 0
                    oEP2 = 0

                    For ii = 0 To xmlTeam.Count - 1
                        oEP1 = oEP1 + CShort(xmlTeam(ii).SelectSingleNode("@home").Value)
                        oEP2 = oEP2 + CShort(xmlTeam(ii).SelectSingleNode("@away").Value)
                    Next

                    If oEP1 > oEP2 Then
                        strParSDAPI.eps_A = "1"
                        strParSDAPI.eps_B = "0"
                    Else
                        strParSDAPI.eps_A = "0"
                        strParSDAPI.eps_B = "1"
                    End If

                    strParSDAPI.p4s_A = Trim(oEP1)
                    strParSDAPI.p4s_B = Trim(oEP2)


                Case "so"
                    strParSDAPI.home_penalty_score = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.away_penalty_score = XmlScores(i).SelectSingleNode("@away").Value

                    If strParSDAPI.home_penalty_score > strParSDAPI.away_penalty_score Then
                        strParSDAPI.eps_A = "1"
                        strParSDAPI.eps_B = "0"
                    Else
                        strParSDAPI.eps_A = "0"
                        strParSDAPI.eps_B = "1"
                    End If


            End Select

        Next


    End Sub
    ''' <summary>
    ''' -1 marks ids, phase, sport, type and wins as not set; CargarGrupoDePartidosSDAPI and the
    ''' competition lookups fill them per match.
    ''' </summary>
    Public Sub ResetStrSDAPI()
        strSDAPI.bPlayoff = False
        strSDAPI.CodFase = -1

        strSDAPI.CodFase = -1
        strSDAPI.compeOE = ""
        strSDAPI.compeSDAPI = ""
        strSDAPI.idCompe = -1
        strSDAPI.idCompeSDAPI = ""
        strSDAPI.idDeporte = -1
        strSDAPI.idSeasonSDAPI = ""
        strSDAPI.idTipoCompe = -1
        strSDAPI.nbDeporte = ""

        strSDAPI.nVictorias = -1
        strSDAPI.round = ""
        strSDAPI.round_id = -1
        strSDAPI.seasonSDAPI = ""
        strSDAPI.Area = ""
    End Sub
    ''' <summary>
    ''' Returns the season of a local competition, or -1 when it is unknown or the query fails.
    ''' </summary>
    Public Function GetTemporadaCompe(ByVal idCompe As Integer) As Integer
        GetTemporadaCompe = -1
        Dim sql As String
        Dim rs As ADODB.Recordset
        sql = "SELECT Temporada FROM Competiciones WHERE idCompe = " + Trim(idCompe)
        Try
            rs = New ADODB.Recordset
            rs.Open(sql, bdMySqlM, -1, -1)

            If rs.EOF = False Then


                GetTemporadaCompe = rs.Fields("Temporada").Value

            End If

            rs.Close()
            rs = Nothing

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' set5 and tiebreak share the fifth-period fields, so whichever appears later in the document
    ''' is kept; final fills both final-score pairs.
    ''' </summary>
    Public Sub CogerResultadoVolley(ByVal xmlScore As XmlNode)
        Dim XmlScores As XmlNodeList

        XmlScores = xmlScore.SelectNodes("scores/*")


        For i As Integer = 0 To XmlScores.Count - 1
            Select Case XmlScores(i).Name


                Case "set1"
                    strParSDAPI.p1s_A = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.p1s_B = XmlScores(i).SelectSingleNode("@away").Value

                Case "set2"
                    strParSDAPI.p2s_A = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.p2s_B = XmlScores(i).SelectSingleNode("@away").Value

                Case "set3"
                    strParSDAPI.p3s_A = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.p3s_B = XmlScores(i).SelectSingleNode("@away").Value

                Case "set4"
                    strParSDAPI.p4s_A = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.p4s_B = XmlScores(i).SelectSingleNode("@away").Value

                Case "set5", "tiebreak"
                    strParSDAPI.p5s_A = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.p5s_B = XmlScores(i).SelectSingleNode("@away").Value

                Case "final"
                    strParSDAPI.home_score = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.away_score = XmlScores(i).SelectSingleNode("@away").Value

                    strParSDAPI.fs_A = XmlScores(i).SelectSingleNode("@home").Value
                    strParSDAPI.fs_B = XmlScores(i).SelectSingleNode("@away").Value


            End Select

        Next


    End Sub

    ' Escapa un texto para usarlo dentro de un literal SQL entre comillas simples
    Private Function SqlTexto(ByVal sValor As String) As String
        ' Backslashes are doubled and single quotes doubled, so the value cannot end the SQL
        ' literal early. Example: O'Neil\B becomes O''Neil\\B.
        SqlTexto = Replace(Replace(sValor, "\", "\\"), "'", "''")
    End Function


End Module

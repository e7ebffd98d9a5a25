''' <summary>
''' Downloads basketball fixtures and results from a remote XML feed and reconciles them with the
''' Calendario table through the ADODB connection bdMySqlM. Each entry point saves the feed to a
''' timestamped file, runs Gsm_CargarCalendario_NBA to match or insert games, runs a second pass
''' that writes states, scores and date changes, and then moves the file into a dated processed
''' folder. Every pass walks competition, season, round and match nodes. The current competition is
''' carried in strNBA and the current match in strParNBA, so each helper depends on that state being
''' set first. Changed rows trigger regeneration through two external components. Errors are logged
''' and mailed, not raised.
''' </summary>
Module Mdb_Basket_GSM
    ''' <summary>
    ''' Shared document. Each feed pass replaces it with a freshly loaded file, and several passes
    ''' set it to Nothing when they finish, so no method can rely on it still holding an earlier
    ''' document.
    ''' </summary>
    Dim XmlFileEv As Xml.XmlDocument
    ''' <summary>
    ''' Node list for the competition, season and round queries. The round loops iterate over it
    ''' while the per-round helpers use xmlPar instead, which keeps the outer list intact during the
    ''' nested calls.
    ''' </summary>
    Dim XmlEvents As Xml.XmlNodeList
    ''' <summary>
    ''' Match nodes of the round being processed, or season nodes in GSM_CargarSeasonsGSM. It is
    ''' overwritten by every per-round helper call.
    ''' </summary>
    Dim xmlPar As Xml.XmlNodeList
    Dim xmlItem As Xml.XmlNodeList
    ''' <summary>
    ''' Instance used only for Generar_Clasificacion. It is created anew right before each call.
    ''' </summary>
    Dim OE_DllClasificacion As GARRITOR.GARRITOR
    ''' <summary>
    ''' Instance used for Generar_Xml with "CAL". It is created only when a round changed rows, and
    ''' the per-round helpers set it to Nothing at their end.
    ''' </summary>
    Dim OE_DllGenerador As OE_DLL_XML_MYSQL.Generar

    ''' <summary>
    ''' Results entry point. It builds a yyyymmdd date and a yyyymmdd-hhmmss stamp from the local
    ''' clock, and downloads URL_RESULTADOS_DIA into
    ''' DiscoLocal\Drasara\perform\file_&lt;stamp&gt;.xml. It then matches games and applies the
    ''' day's results from that same file. Any exception from the download, the save or either pass
    ''' ends here with a log line and a mail that names the saved file.
    ''' </summary>
    Public Sub ActualizarResultadosNBA()
        Dim sAAAA As String = "{0:0000}"
        Dim sMM As String = "{0:00}"
        Dim sDD As String = "{0:00}"
        ' Zero-padded year, month and day, so the date part is always eight digits and stamps sort
        ' correctly as text.
        Dim sFecha As String = String.Format(sAAAA, Now.ToLocalTime.Year) + String.Format(sMM, Now.ToLocalTime.Month) + String.Format(sDD, Now.ToLocalTime.Day)

        ' MoverArchivoDirectorioProcesadosPerform files the processed copy under a folder named by
        ' FechaHoy, so FechaHoy must be assigned before that call.
        FechaHoy = sFecha

        ' Appends "-hhmmss". For example, at 09:05:03 the stamp gains "-090503". Two runs within
        ' the same second would therefore produce the same file name.
        Dim sSepFH As String() = {sFecha, "-", String.Format("{0:00}", Now.Hour), String.Format("{0:00}", Now.Minute), String.Format("{0:00}", Now.Second)}
        sFecha = String.Concat(sSepFH)

        Dim sDir As String = DiscoLocal + "\Drasara\perform"
        ' The download folder is created on first use so that the Save below has a target.
        If Not My.Computer.FileSystem.DirectoryExists(sDir) Then
            My.Computer.FileSystem.CreateDirectory(sDir)
        End If
        Dim sFiche As String = sDir + "\file_" + sFecha + ".xml"
        Dim szArchivo As String = sFiche

        Dim szUrl As String = URL_RESULTADOS_DIA


        Try
            XmlFileEv = New System.Xml.XmlDocument
            ' XmlDocument.Load accepts a URL, so this line performs the HTTP download. Save then
            ' writes the document that both passes reread from disk.
            XmlFileEv.Load(szUrl)
            XmlFileEv.Save(sFiche)

            ' Matching runs first so that rows the results pass looks up by idCalGsm already exist
            ' or are already linked.
            Gsm_CargarCalendario_NBA(szArchivo)

            ' If the file has no competition element, this pass deletes it, and the move below
            ' then finds no file and does nothing.
            Gsm_ActualizaResultadosDia(szArchivo)

            ' Spaces in strNBA.compeOE become underscores to form the competition folder name.
            Dim sNbCompe As String = Replace(strNBA.compeOE, " ", "_")
            MoverArchivoDirectorioProcesadosPerform("basketballdata", sNbCompe, "Resultados", szArchivo)


        Catch e As Exception
            ' Errors from any step, including both passes if they raise, end up in this single log
            ' line and mail.
            WriteLogFutbol("Error, , Err: " + e.ToString)
            Enviarcorreo(szArchivo, "Importer de Resultados  Error Importando calendario NBA", "Error importando el archivo: . ERR: " + e.ToString, TIPO_MAIL_2)
        End Try
    End Sub
    ''' <summary>
    ''' Calendar entry point. It performs the same download and save steps as
    ''' ActualizarResultadosNBA, but from URL_CALENDARIO. Its second pass is
    ''' Gsm_ActualizarCalendario_NBA, which also moves regular-season games whose date changed. It
    ''' does not assign FechaHoy, so the processed folder uses whatever value FechaHoy already
    ''' holds.
    ''' </summary>
    Public Sub ActualizarCalendarioNBA()
        Dim sAAAA As String = "{0:0000}"
        Dim sMM As String = "{0:00}"
        Dim sDD As String = "{0:00}"
        Dim sFecha As String = String.Format(sAAAA, Now.ToLocalTime.Year) + String.Format(sMM, Now.ToLocalTime.Month) + String.Format(sDD, Now.ToLocalTime.Day)

        Dim sSepFH As String() = {sFecha, "-", String.Format("{0:00}", Now.Hour), String.Format("{0:00}", Now.Minute), String.Format("{0:00}", Now.Second)}
        sFecha = String.Concat(sSepFH)


        Dim sDir As String = DiscoLocal + "\Drasara\perform"
        If Not My.Computer.FileSystem.DirectoryExists(sDir) Then
            My.Computer.FileSystem.CreateDirectory(sDir)
        End If
        Dim sFiche As String = sDir + "\file_" + sFecha + ".xml"
        Dim szArchivo As String = sFiche

        ' The URL may contain query parameters; it is used exactly as configured.
        Dim szUrl As String = URL_CALENDARIO


        Try
            XmlFileEv = New System.Xml.XmlDocument
            XmlFileEv.Load(szUrl)
            XmlFileEv.Save(sFiche)

            ' As in the results path, missing games are linked or inserted before the update pass
            ' looks them up by feed id.
            Gsm_CargarCalendario_NBA(szArchivo)

            Gsm_ActualizarCalendario_NBA(szArchivo)
            ' Here the competition folder is named by strNBA.idCompe as text rather than by the
            ' competition name, under the update type "resultados".
            MoverArchivoDirectorioProcesadosPerform("basketballdata", Trim(strNBA.idCompe), "resultados", szArchivo)

        Catch e As Exception
            WriteLogFutbol("Error, ImportarF26, Err: " + e.ToString)
            Enviarcorreo(szArchivo, "Importer de Resultados  Error Importando calendario NBA", "ActualizarCalendarioNBA: . ERR: " + e.ToString, TIPO_MAIL_2)
        End Try
    End Sub
    ''' <summary>
    ''' Diagnostic download. It fetches one fixed season query into a fixed path and counts the
    ''' nodes that "*" selects on the document. Nothing is written to the database.
    ''' </summary>
    Public Sub PruebaCargaUnArchivo()
        Dim nEven As Short

        Dim szArchivo As String = ""

        szArchivo = "http://api.globalsportsmedia.com/basketball/get_matches?id=408&type=season&username=demo_user&authkey=YOUR_AUTH_KEY"


        Try
            XmlFileEv = New System.Xml.XmlDocument
            XmlFileEv.Load(szArchivo)
            ' Save needs the target folder to exist. Any failure in the download or the save is
            ' logged and mailed, and the method stops.
            XmlFileEv.Save("c:\drasara\prb_gsm.xml")

        Catch e As Exception
            WriteLogFutbol("Error, ImportarF26, Err: " + e.ToString)
            Enviarcorreo("", "Importar archivos F26 de futbol, Error importando", "Error importando el archivo: . ERR: " + e.ToString, TIPO_MAIL_2)
            Exit Sub
        End Try

        ' On an XmlDocument, "*" selects the document element, so any successfully loaded document
        ' gives a count of 1.
        XmlEvents = XmlFileEv.SelectNodes("*")


        nEven = XmlEvents.Count


    End Sub

    ''' <summary>
    ''' Reads a saved feed file and records the competition and season identifiers in strNBA. It
    ''' then hands each recognised round to CargarCalendarioNBA_RS, with idCompe and bPlayoff set
    ''' for that round. Rounds named PRE SEASON or ALL START, and any name not listed, are passed
    ''' over without any work.
    ''' </summary>
    Public Sub Gsm_CargarCalendario_NBA(ByVal szFile As String)

        Dim i As Short
        Dim nRegistros As Short
        Dim sTexto As String

        Try
            XmlFileEv = New System.Xml.XmlDocument
            ' A load failure is logged and mailed, and the method returns without touching the
            ' database.
            XmlFileEv.Load(szFile)
        Catch e As Exception
            WriteLogFutbol("Error, Gsm_CargarCalendario_NBA, Err: " + e.ToString)
            Enviarcorreo("", "Importar archivos Gsm NBA , Error importando", "Error importando el archivo: " + szFile + ". Gsm_CargarCalendario_NBA. ERR: " + e.ToString, TIPO_MAIL_2)
            Exit Sub
        End Try
        Try
            ' Only item 0 of the competition list and of the season list is read.
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition")
            ' A missing attribute makes SelectSingleNode return Nothing, and .Value then throws,
            ' which the Catch below turns into a silent exit.
            strNBA.compeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)
            strNBA.idCompeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_id").Value)
            ' Starting value before any round is seen. Each round branch below assigns idCompe
            ' again.
            strNBA.idCompe = 30190
            XmlEvents = Nothing
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season")
            strNBA.idSeasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@season_id").Value)
            strNBA.seasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)
            XmlEvents = Nothing
        Catch e As Exception
            ' A file without competition or season data ends the pass with no log entry and no
            ' mail.
            Exit Sub
        End Try

        Try
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season/round")
            nRegistros = XmlEvents.Count
            For i = 0 To XmlEvents.Count - 1
                ' round and round_id are recorded for every round, including the ones the Select
                ' Case passes over.
                strNBA.round = Trim(XmlEvents.Item(i).SelectSingleNode("@name").Value)
                strNBA.round_id = Trim(XmlEvents.Item(i).SelectSingleNode("@round_id").Value)
                sTexto = Trim(XmlEvents.Item(i).SelectSingleNode("@name").Value)
                ' Names are compared in upper case, so the feed's capitalisation does not matter.
                ' The spelling variants listed in each Case (hyphenated, joined, "ROUND n") all
                ' lead to the same branch.
                Select Case UCase(sTexto)
                    ' Regular-season games belong to competition 30190 with bPlayoff False. Every
                    ' playoff branch below uses 30157 with bPlayoff True.
                    Case "REGULAR SEASON"
                        strNBA.idCompe = 30190
                        strNBA.bPlayoff = False
                        CargarCalendarioNBA_RS(XmlEvents.Item(i))
                    Case "PRE SEASON"

                    Case "ALL START"

                    Case "EASTERN CONFERENCE QUARTER-FINALS", "EASTERN CONFERENCE QUARTERFINALS", "EASTERN CONFERENCE ROUND 1"
                        strNBA.idCompe = 30157
                        strNBA.bPlayoff = True
                        CargarCalendarioNBA_RS(XmlEvents.Item(i))
                    Case "WESTERN CONFERENCE QUARTER-FINALS", "WESTERN CONFERENCE QUARTERFINALS", "WESTERN CONFERENCE ROUND 1"
                        strNBA.idCompe = 30157
                        strNBA.bPlayoff = True
                        CargarCalendarioNBA_RS(XmlEvents.Item(i))

                    Case "EASTERN CONFERENCE SEMI-FINALS", "EASTERN CONFERENCE SEMIFINALS", "EASTERN CONFERENCE ROUND 2"
                        strNBA.idCompe = 30157
                        strNBA.bPlayoff = True
                        CargarCalendarioNBA_RS(XmlEvents.Item(i))
                    Case "WESTERN CONFERENCE SEMI-FINALS", "WESTERN CONFERENCE SEMIFINALS", "WESTERN CONFERENCE ROUND 2"
                        strNBA.idCompe = 30157
                        strNBA.bPlayoff = True
                        CargarCalendarioNBA_RS(XmlEvents.Item(i))
                    Case "EASTERN CONFERENCE FINAL", "EASTERN CONFERENCE FINALS"
                        strNBA.idCompe = 30157
                        strNBA.bPlayoff = True
                        CargarCalendarioNBA_RS(XmlEvents.Item(i))
                    Case "WESTERN CONFERENCE FINAL", "WESTERN CONFERENCE FINALS"
                        strNBA.idCompe = 30157
                        strNBA.bPlayoff = True
                        CargarCalendarioNBA_RS(XmlEvents.Item(i))
                    Case "FINAL", "NBA FINALS", "NBA FINAL"
                        strNBA.idCompe = 30157
                        strNBA.bPlayoff = True
                        CargarCalendarioNBA_RS(XmlEvents.Item(i))


                End Select

            Next
            ' The document is released only when the loop finishes. The Catch path leaves it
            ' loaded.
            XmlFileEv = Nothing
        Catch e As Exception
            WriteLogFutbol("Error, Gsm_CargarCalendario_NBA, Err: " + e.ToString)
            Enviarcorreo("", "Importar archivos Gsm NBA , Error importando", "Error importando el archivo: " + szFile + ". Gsm_CargarCalendario_NBA. ERR: " + e.ToString, TIPO_MAIL_2)
        End Try


    End Sub
    ''' <summary>
    ''' Matches or inserts every match of one round under the current strNBA.idCompe, then renumbers
    ''' matchdays. It stops early when the round has no match nodes, or when
    ''' CheckIfPartidosSinCasarGsm finds rows with idCalGsm = -1. In that second case no rows are
    ''' added or linked for the round until those rows are resolved.
    ''' </summary>
    Public Sub CargarCalendarioNBA_RS(ByVal XmlNd As Xml.XmlNode)
        Dim nRegistros As Integer
        Dim i As Short

        xmlPar = XmlNd.SelectNodes("match")
        nRegistros = xmlPar.Count
        If nRegistros = 0 Then
            Exit Sub
        End If

        ' CheckIfPartidosSinCasarGsm returns False when its query fails, so a database error there
        ' does not block loading.
        If CheckIfPartidosSinCasarGsm(strNBA.idCompe) Then
            Exit Sub
        End If


        For i = 0 To xmlPar.Count - 1
            ' Clears the shared match structure so that values from the previous match cannot
            ' carry over into this one.
            ResetStrParNBA()
            strParNBA.game_id = Trim(xmlPar.Item(i).SelectSingleNode("@match_id").Value)
            strParNBA.home_team_id = Trim(xmlPar.Item(i).SelectSingleNode("@team_A_id").Value)
            strParNBA.away_team_id = Trim(xmlPar.Item(i).SelectSingleNode("@team_B_id").Value)
            strParNBA.home_team = Trim(xmlPar.Item(i).SelectSingleNode("@team_A_name").Value)
            strParNBA.away_team = Trim(xmlPar.Item(i).SelectSingleNode("@team_B_name").Value)
            ' dateUTC is built as date_utc + "T" + time_utc. FechaLocal reads it by fixed
            ' character positions, and CasarEnCalendarioGS compares it as text with FechaUtc, so
            ' both depend on this layout.
            strParNBA.dateUTC = Trim(xmlPar.Item(i).SelectSingleNode("@date_utc").Value) + "T" + Trim(xmlPar.Item(i).SelectSingleNode("@time_utc").Value)

            Dim sNbLoc As String = ""
            Dim sPaisLoc As String = ""
            ' Converts feed team ids into local team ids. An unknown team yields -1, which is
            ' stored as is. The name and country outputs are not kept.
            strParNBA.idLoc = GetCodEqGs_Gsm(3, strParNBA.home_team_id, sNbLoc, sPaisLoc)
            sNbLoc = ""
            sPaisLoc = ""
            strParNBA.idVis = GetCodEqGs_Gsm(3, strParNBA.away_team_id, sNbLoc, sPaisLoc)

            ' CasarEnCalendarioGS takes no parameters. It reads strNBA and strParNBA as filled
            ' above.
            CasarEnCalendarioGS()
        Next
        ' Always called for competition 30190, whatever idCompe the round used. PonerJornadaNBA
        ' does nothing unless some row of that competition still has Jornada 0.
        PonerJornadaNBA(30190)
    End Sub
    ''' <summary>
    ''' Makes sure the current match has a Calendario row linked to its feed id. There are three
    ''' outcomes. If a row is already linked by idCalGsm, nothing happens. If a row with the same
    ''' teams and the same UTC text exists, its idCalGsm is set. Otherwise a new row is added.
    ''' </summary>
    Public Sub CasarEnCalendarioGS()

        Dim sSQL As String
        Dim rs As ADODB.Recordset

        ' First lookup. A row already linked to this feed match means there is nothing left to do.
        sSQL = "SELECT * FROM Calendario"
        sSQL = sSQL + " WHERE idCompe = " + Trim(strNBA.idCompe)
        sSQL = sSQL + " AND idCalGsm = " + Trim(strParNBA.game_id)
        rs = New ADODB.Recordset
        Try
            rs.Open(sSQL, bdMySqlM)
            If Not rs.EOF Then
                rs.Close()
                rs = Nothing
                Exit Sub

            Else
                rs.Close()
                rs = Nothing
            End If
        Catch ex As Exception
            ' If this lookup fails, the error is shown in a dialog and the method continues with
            ' the second lookup.
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try

        ' Second lookup, by home team, away team and the exact UTC string. A row created elsewhere
        ' links up only if its FechaUtc was stored in the same textual form.
        sSQL = "SELECT * FROM Calendario WHERE "
        sSQL = sSQL + " idCompe = " + Trim(strNBA.idCompe)
        sSQL = sSQL + " AND idLoc = " + Trim(strParNBA.idLoc)
        sSQL = sSQL + " AND idVis = " + Trim(strParNBA.idVis)
        ' Backslashes and single quotes are doubled so the value stays a single string literal
        ' inside the SQL text.
        sSQL = sSQL + " AND FechaUtc = '" + Replace(Replace(Trim(strParNBA.dateUTC), "\", "\\"), "'", "''") + "'"
        Try
            rs = New ADODB.Recordset
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try

        rs = New ADODB.Recordset
        Try
            ' A dynamic cursor with optimistic locking lets the fetched row be edited, or a new
            ' row be added, through the same recordset.
            rs.Open(sSQL, bdMySqlM, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rs.EOF Then
                ' Links the existing row. No other column of that row is changed.
                rs.Fields("idCalGsm").Value = strParNBA.game_id
                rs.Update()
            Else
                rs.AddNew()
                rs.Fields("idCompe").Value = strNBA.idCompe
                rs.Fields("idCalGsm").Value = strParNBA.game_id
                rs.Fields("idloc").Value = strParNBA.idLoc
                rs.Fields("idVis").Value = strParNBA.idVis
                ' GetIdCal returns the competition's highest idCal plus one, or 1 when the
                ' competition has no rows.
                rs.Fields("idCal").Value = GetIdCal(strNBA.idCompe)
                rs.Fields("nbLoc").Value = GetAttrEquipoGs(strParNBA.idLoc, "nbEquipo")
                rs.Fields("nbVis").Value = GetAttrEquipoGs(strParNBA.idVis, "nbEquipo")
                rs.Fields("FechaUTC").Value = strParNBA.dateUTC
                Dim sHora As String = ""
                ' FechaLocal converts strParNBA.dateUTC rather than a parameter. It returns the
                ' local date as yyyymmdd and fills sHora with hhmm.
                rs.Fields("Fecha").Value = FechaLocal(sHora)
                rs.Fields("Hora").Value = sHora
                rs.Fields("PaisLoc").Value = "USA"
                rs.Fields("PaisVis").Value = "USA"
                rs.Fields("idEstado").Value = 0
                ' CInt of the home team's stadium attribute. A non-numeric value throws into the
                ' Catch, so the row is not added.
                rs.Fields("idEstadio").Value = CInt(GetAttrEquipoGs(strParNBA.idLoc, "idEstadio"))
                ' FechaNBA holds the Eastern-time date, and PonerJornadaNBA groups matchdays by
                ' its first ten characters.
                rs.Fields("FechaNBA").Value = FechaNBA(strParNBA.dateUTC)
                rs.Fields("CodFase").Value = 0
                ' Jornada 0 marks the row for PonerJornadaNBA, which assigns its matchday after
                ' the round is processed.
                rs.Fields("Jornada").Value = 0
                Dim sAAAA As String = "{0:0000}"
                Dim sMM As String = "{0:00}"
                Dim sDD As String = "{0:00}"
                ' FechaHora and usr are shared variables, overwritten here. usrAlta receives
                ' today's yyyymmdd, the machine name and a fixed automatic-origin suffix, joined
                ' by hyphens.
                FechaHora = String.Format(sAAAA, Now.Year) + String.Format(sMM, Now.Month) + String.Format(sDD, Now.Day)
                usr = FechaHora + "-" + Maquina + "-AUTO de GSM"
                rs.Fields("usrAlta").Value = usr

                rs.Update()

            End If

            rs.Close()
            rs = Nothing
        Catch e As Exception
            ' Any failure closes the recordset through CerrarRecordset and mails the error. The
            ' caller continues with the next match.
            CerrarRecordset(rs)
            Enviarcorreo("", "Error casando calendario NBA de GSM", e.ToString, TIPO_MAIL_1)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the strParNBA fields this module fills to 0 or an empty string. idEstado is not
    ''' among them, and both update passes assign it before reading it.
    ''' </summary>
    Public Sub ResetStrParNBA()
        strParNBA.game_id = 0
        strParNBA.home_team = ""
        strParNBA.home_team_id = 0
        strParNBA.away_team = ""
        strParNBA.away_team_id = 0
        strParNBA.dateUTC = ""
        strParNBA.idLoc = 0
        strParNBA.idVis = 0
        strParNBA.idPartidoGs = 0
        strParNBA.status = ""
        strParNBA.p1s_A = ""
        strParNBA.p2s_A = ""
        strParNBA.p3s_A = ""
        strParNBA.p4s_A = ""
        strParNBA.eps_A = ""
        strParNBA.p1s_B = ""
        strParNBA.p2s_B = ""
        strParNBA.p3s_B = ""
        strParNBA.p4s_B = ""
        strParNBA.eps_B = ""
        strParNBA.fs_A = ""
        strParNBA.fs_B = ""
        strParNBA.ps_A = ""
        strParNBA.ps_B = ""


    End Sub
    ''' <summary>
    ''' Maps a feed team id to the local idEquipo for the given sport. It returns -1 and empty name
    ''' and country when no row matches or a query fails. Failures are only logged.
    ''' </summary>
    Public Function GetCodEqGs_Gsm(ByVal idDeporte As Int16, ByVal idEqGsm As Integer, ByRef nbEqGs As String, ByRef sPais As String) As Integer


        Try
            Dim sSQL As String
            Dim rs As ADODB.Recordset

            ' Every caller in this module passes 3 for idDeporte.
            sSQL = "SELECT idEquipo, nbEquipo, Pais FROM Equipos WHERE idDeporte = " + Trim(idDeporte)
            sSQL = sSQL + " AND idEquipoGsm = " + Trim(idEqGsm)
            rs = New ADODB.Recordset
            Try
                rs.Open(sSQL, bdMySqlM)
                If Not rs.EOF Then
                    GetCodEqGs_Gsm = rs.Fields("idEquipo").Value
                    nbEqGs = Trim(rs.Fields("nbEquipo").Value)
                    sPais = Trim(rs.Fields("Pais").Value)

                Else

                    ' -1 is the not-found value, and callers store it in idLoc or idVis unchanged.
                    GetCodEqGs_Gsm = -1
                    nbEqGs = ""
                    sPais = ""

                End If
                rs.Close()
            Catch ex As Exception
                WriteLogFutbol("GetCodEqGs_Gsm, error: " + ex.ToString)
                GetCodEqGs_Gsm = -1
                nbEqGs = ""
                sPais = ""
            End Try
            rs = Nothing

        Catch e As Exception
            WriteLogFutbol("GetCodEqGs_Gsm, error: " + e.ToString)
            GetCodEqGs_Gsm = -1
            nbEqGs = ""
            sPais = ""
        End Try

    End Function

    ''' <summary>
    ''' Results pass over a saved file. It walks competition, season and round in the same way as
    ''' Gsm_CargarCalendario_NBA, but hands each round to ActualizarResultadosDia_NBA_RS.
    ''' bEnviarCalendarioClfNBA is cleared once here rather than per round. Once one round changes a
    ''' game, every later round in the same file also triggers regeneration.
    ''' </summary>
    Public Sub Gsm_ActualizaResultadosDia(ByVal szFile As String)
        bEnviarCalendarioClfNBA = False
        Dim i As Short
        Dim nRegistros As Short
        Dim sTexto As String
        Try
            XmlFileEv = New System.Xml.XmlDocument
            XmlFileEv.Load(szFile)
        Catch e As Exception
            Enviarcorreo(szFile, "Importer de Resultados : Error actualizando resultados GSM", "GSM_ActualizarResultadosDia, err: " + e.ToString, TIPO_MAIL_1)
            Exit Sub
        End Try

        Try
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition")
            ' A feed with no competition element is treated as nothing to do. The file is deleted,
            ' so it is never archived.
            If XmlEvents.Count > 0 Then
                strNBA.compeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)
                strNBA.idCompeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_id").Value)
                strNBA.idCompe = 30190
                XmlEvents = Nothing
                XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season")
                ' If a competition exists but no season does, this line throws, and the Catch
                ' mails the error and exits.
                strNBA.idSeasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@season_id").Value)
                strNBA.seasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)
                XmlEvents = Nothing
            Else
                XmlEvents = Nothing
                My.Computer.FileSystem.DeleteFile(szFile)
                Exit Sub
            End If
        Catch e As Exception
            Enviarcorreo(szFile, "Importer de Resultados : Error actualizando resultados GSM", "GSM_ActualizarResultadosDia, err: " + e.ToString, TIPO_MAIL_1)
            Exit Sub
        End Try


        Try
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season/round")
            nRegistros = XmlEvents.Count
            For i = 0 To XmlEvents.Count - 1
                strNBA.round = Trim(XmlEvents.Item(i).SelectSingleNode("@name").Value)
                strNBA.round_id = Trim(XmlEvents.Item(i).SelectSingleNode("@round_id").Value)
                sTexto = Trim(XmlEvents.Item(i).SelectSingleNode("@name").Value)
                ' Same round-name mapping as the loading pass. strNBA.nVictorias is not assigned
                ' in this pass.
                Select Case UCase(sTexto)
                    Case "REGULAR SEASON"
                        strNBA.idCompe = 30190
                        strNBA.bPlayoff = False
                        ActualizarResultadosDia_NBA_RS(XmlEvents.Item(i))
                    Case "PRE SEASON"

                    Case "ALL START"

                    Case "EASTERN CONFERENCE QUARTER-FINALS", "EASTERN CONFERENCE QUARTERFINALS", "EASTERN CONFERENCE ROUND 1"
                        strNBA.idCompe = 30157
                        strNBA.bPlayoff = True
                        ActualizarResultadosDia_NBA_RS(XmlEvents.Item(i))
                    Case "WESTERN CONFERENCE QUARTER-FINALS", "WESTERN CONFERENCE QUARTERFINALS", "WESTERN CONFERENCE ROUND 1"
                        strNBA.idCompe = 30157
                        strNBA.bPlayoff = True
                        ActualizarResultadosDia_NBA_RS(XmlEvents.Item(i))

                    Case "EASTERN CONFERENCE SEMI-FINALS", "EASTERN CONFERENCE SEMIFINALS", "EASTERN CONFERENCE ROUND 2"
                        strNBA.idCompe = 30157
                        strNBA.bPlayoff = True
                        ActualizarResultadosDia_NBA_RS(XmlEvents.Item(i))
                    Case "WESTERN CONFERENCE SEMI-FINALS", "WESTERN CONFERENCE SEMIFINALS", "WESTERN CONFERENCE ROUND 2"
                        strNBA.idCompe = 30157
                        strNBA.bPlayoff = True
                        ActualizarResultadosDia_NBA_RS(XmlEvents.Item(i))
                    Case "EASTERN CONFERENCE FINAL", "EASTERN CONFERENCE FINALS"
                        strNBA.idCompe = 30157
                        strNBA.bPlayoff = True
                        ActualizarResultadosDia_NBA_RS(XmlEvents.Item(i))
                    Case "WESTERN CONFERENCE FINAL", "WESTERN CONFERENCE FINALS"
                        strNBA.idCompe = 30157
                        strNBA.bPlayoff = True
                        ActualizarResultadosDia_NBA_RS(XmlEvents.Item(i))
                    Case "FINAL", "NBA FINALS", "NBA FINAL"
                        strNBA.idCompe = 30157
                        strNBA.bPlayoff = True
                        ActualizarResultadosDia_NBA_RS(XmlEvents.Item(i))

                End Select

            Next
            XmlFileEv = Nothing
        Catch e As Exception
            Enviarcorreo(szFile, "Importer de Resultados : Error actualizando resultados GSM", "GSM_ActualizarResultadosDia, err: " + e.ToString, TIPO_MAIL_1)
        End Try
    End Sub
    ''' <summary>
    ''' Reads every match of a round into strParNBA. For matches whose status is PLAYED, it writes
    ''' state 7 and the scores through ActualizarResultado. If any row changed, it then calls
    ''' Generar_Xml with "CAL" and Generar_Clasificacion for strNBA.idCompe.
    ''' </summary>
    Public Sub ActualizarResultadosDia_NBA_RS(ByVal XmlNodo As Xml.XmlNode)
        Dim Registros As Integer
        Dim i As Short

        ' Recogemos los partidos del partido
        xmlPar = XmlNodo.SelectNodes("match")

        Registros = xmlPar.Count


        For i = 0 To xmlPar.Count - 1
            ResetStrParNBA()

            ' The identity, team and date attributes have no local Try. A missing one throws to
            ' the Catch in Gsm_ActualizaResultadosDia and ends the whole pass.
            strParNBA.game_id = Trim(xmlPar.Item(i).SelectSingleNode("@match_id").Value)
            strParNBA.home_team_id = Trim(xmlPar.Item(i).SelectSingleNode("@team_A_id").Value)
            strParNBA.away_team_id = Trim(xmlPar.Item(i).SelectSingleNode("@team_B_id").Value)
            strParNBA.home_team = Trim(xmlPar.Item(i).SelectSingleNode("@team_A_name").Value)
            strParNBA.away_team = Trim(xmlPar.Item(i).SelectSingleNode("@team_B_name").Value)
            strParNBA.dateUTC = Trim(xmlPar.Item(i).SelectSingleNode("@date_utc").Value) + "T" + Trim(xmlPar.Item(i).SelectSingleNode("@time_utc").Value)
            Dim sNbLoc As String = ""
            Dim sPaisLoc As String = ""
            strParNBA.idLoc = GetCodEqGs_Gsm(3, strParNBA.home_team_id, sNbLoc, sPaisLoc)
            sNbLoc = ""
            sPaisLoc = ""
            strParNBA.idVis = GetCodEqGs_Gsm(3, strParNBA.away_team_id, sNbLoc, sPaisLoc)
            ' Each score attribute is optional. A missing one makes .Value throw on Nothing, and
            ' the Catch stores "", which the IsNumeric checks in ActualizarResultado then skip.
            Try
                strParNBA.p1s_A = Trim(xmlPar.Item(i).SelectSingleNode("@p1s_A").Value)
            Catch e As Exception
                strParNBA.p1s_A = ""
            End Try
            Try
                strParNBA.p2s_A = Trim(xmlPar.Item(i).SelectSingleNode("@p2s_A").Value)
            Catch e As Exception
                strParNBA.p2s_A = ""
            End Try
            Try
                strParNBA.p3s_A = Trim(xmlPar.Item(i).SelectSingleNode("@p3s_A").Value)
            Catch e As Exception
                strParNBA.p3s_A = ""
            End Try
            Try
                strParNBA.p4s_A = Trim(xmlPar.Item(i).SelectSingleNode("@p4s_A").Value)
            Catch e As Exception
                strParNBA.p4s_A = ""
            End Try
            Try
                ' eps_A and eps_B are stored in ResL5 and ResV5.
                strParNBA.eps_A = Trim(xmlPar.Item(i).SelectSingleNode("@eps_A").Value)
            Catch e As Exception
                strParNBA.eps_A = ""
            End Try

            Try
                strParNBA.p1s_B = Trim(xmlPar.Item(i).SelectSingleNode("@p1s_B").Value)
            Catch e As Exception
                strParNBA.p1s_B = ""
            End Try
            Try
                strParNBA.p2s_B = Trim(xmlPar.Item(i).SelectSingleNode("@p2s_B").Value)
            Catch e As Exception
                strParNBA.p2s_B = ""
            End Try
            Try
                strParNBA.p3s_B = Trim(xmlPar.Item(i).SelectSingleNode("@p3s_B").Value)
            Catch e As Exception
                strParNBA.p3s_B = ""
            End Try
            Try
                strParNBA.p4s_B = Trim(xmlPar.Item(i).SelectSingleNode("@p4s_B").Value)
            Catch e As Exception
                strParNBA.p4s_B = ""
            End Try
            Try
                strParNBA.eps_B = Trim(xmlPar.Item(i).SelectSingleNode("@eps_B").Value)
            Catch e As Exception
                strParNBA.eps_B = ""
            End Try

            Try
                strParNBA.fs_A = Trim(xmlPar.Item(i).SelectSingleNode("@fs_A").Value)
            Catch e As Exception
                strParNBA.fs_A = ""
            End Try
            Try
                strParNBA.fs_B = Trim(xmlPar.Item(i).SelectSingleNode("@fs_B").Value)
            Catch e As Exception
                strParNBA.fs_B = ""
            End Try
            Try
                strParNBA.status = Trim(xmlPar.Item(i).SelectSingleNode("@status").Value)
            Catch e As Exception
                strParNBA.status = ""
            End Try

            ' Matches in any other status are not written at all in this pass.
            If UCase(strParNBA.status) = "PLAYED" Then
                strParNBA.idEstado = 7
                If ActualizarResultado() Then
                    bEnviarCalendarioClfNBA = True
                End If
            End If
        Next
        ' Regeneration runs once per call, after all the round's matches have been processed, not
        ' once per match.
        If bEnviarCalendarioClfNBA Then

            OE_DllGenerador = New OE_DLL_XML_MYSQL.Generar
            ' Parameter for the calendar generator. For example, with idCompe 30190 it is
            ' "COM=30190".
            Dim sParam As String = "COM=" + Trim(strNBA.idCompe)
            Dim sError As String = ""
            Try
                Dim iRet As Integer
                ' A non-zero return value means failure, and sError carries the generator's
                ' message into the log and the mail.
                iRet = OE_DllGenerador.Generar_Xml(bdMySqlM, "CAL", Unidad_Servidor, Unidad_Almacen, "\Drasara\Flash\", Unidad_Online, Directorio_Online, sParam, sError)
                If iRet <> 0 Then
                    FuncionesComunes.WriteLog("Error Generando calendario (CNC), Importando resultados de la NBA de GSM, err:" + "" + sError)
                    Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", "Importando resultados de la NBA de GSM, err: " + Trim(iRet) + ", " + sError, TIPO_MAIL_1)
                End If
            Catch e As Exception
                Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", "Importando resultados de la NBA de GSM, err: " + "" + e.ToString, TIPO_MAIL_1)
            End Try


            ' Generar la clasificacion


            Try
                OE_DllClasificacion = New GARRITOR.GARRITOR
                Dim sParamC As String = ""
                Dim sErrorC As String = ""

                sParamC = ""
                ' With idCompe 30157 the finished string is
                ' "COM=30157&FAS=0&JORINI=0&JORFIN=0&XMLCODUNICO=0&XML=1&CLFFIN=0".
                sParamC = "COM=" + Trim(strNBA.idCompe)
                sParamC = sParamC + "&FAS=0"
                sParamC = sParamC + "&JORINI=0"
                sParamC = sParamC + "&JORFIN=0"
                sParamC = sParamC + "&XMLCODUNICO=0"
                sParamC = sParamC + "&XML=1"
                sParamC = sParamC + "&CLFFIN=0"

                sErrorC = ""

                ' A second instance replaces the one created above before the call is made.
                OE_DllClasificacion = New GARRITOR.GARRITOR
                Dim iRet As Integer

                ' This call receives DiscoOnline, whereas the Generar_Xml call above receives
                ' Unidad_Online.
                iRet = OE_DllClasificacion.Generar_Clasificacion(bdMySqlM, Unidad_Servidor, Unidad_Almacen, "\Drasara\Flash\", DiscoOnline, Directorio_Online, sParamC, sErrorC)

                If iRet <> 0 Then
                    Enviarcorreo("", "Importer de Resultados : Error Generando clasificacion", "Competicion: " + Trim(strNBA.compeOE) + ", ID = " + Trim(strNBA.idCompe) + " Comprueba todo. Si se repite continuamente, ademas de avisar, envialo manualmente.  Error Generando clasificacion, llamando a OE_DllGenerador.Generar_Xml, err: " + sErrorC, TIPO_MAIL_1)

                End If
            Catch e As Exception
                Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", "Importando resultados de la NBA de GSM, err: " + "" + e.ToString, TIPO_MAIL_1)
            End Try

        End If

        ' Only the Generar_Xml instance is released here. OE_DllClasificacion keeps its last
        ' instance.
        OE_DllGenerador = Nothing


    End Sub
    ''' <summary>
    ''' Applies strParNBA's state and scores to the Calendario row linked by idCompe and idCalGsm,
    ''' and reports whether anything changed. A missing row or any error gives False. No row is ever
    ''' inserted here.
    ''' </summary>
    Public Function ActualizarResultado() As Boolean


        Dim bActualizar As Boolean = False

        Try

            Dim sSQL As String
            Dim rs As ADODB.Recordset

            sSQL = "SELECT * FROM Calendario WHERE idCompe = " + Trim(strNBA.idCompe)
            sSQL = sSQL + " AND idCalGsm = " + Trim(strParNBA.game_id)

            rs = New ADODB.Recordset
            rs.Open(sSQL, bdMySqlM, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rs.EOF Then
                ' Stores the row's idCal in strParNBA.idPartidoGs.
                strParNBA.idPartidoGs = rs.Fields("idCal").Value

                ' Only a state change triggers the playoff step. A game already stored in the new
                ' state keeps its Clf even if its scores change later.
                If rs.Fields("idEstado").Value <> strParNBA.idEstado Then
                    rs.Fields("idEstado").Value = strParNBA.idEstado
                    If strNBA.bPlayoff Then
                        If strParNBA.idEstado = 7 Then
                            ' strF1 receives the row's competition, phase, matchday and teams
                            ' before CalcularResultadoPlayOffMySql runs, and the result goes into
                            ' Clf. strNBA.nVictorias is assigned only in
                            ' Gsm_ActualizarCalendario_NBA, so here it holds the value from the
                            ' most recent calendar pass.
                            strF1.idCompe = strNBA.idCompe
                            strF1.CodFase = rs.Fields("codFase").Value
                            strF1.Jornada = rs.Fields("Jornada").Value
                            strF1.idLoc = rs.Fields("idLoc").Value
                            strF1.idVis = rs.Fields("idVis").Value
                            rs.Fields("Clf").Value = CalcularResultadoPlayOffMySql(strNBA.nVictorias)
                        End If
                    End If
                    bActualizar = True

                End If
                ' A score is written only when the feed value is numeric and differs from the
                ' stored one. Blank attributes therefore never erase stored scores, and unchanged
                ' values do not force an update.
                If IsNumeric(strParNBA.fs_A) Then
                    If rs.Fields("ResLoc").Value <> CInt(strParNBA.fs_A) Then
                        rs.Fields("ResLoc").Value = CInt(strParNBA.fs_A)
                        bActualizar = True
                    End If

                End If
                If IsNumeric(strParNBA.fs_B) Then
                    If rs.Fields("ResVis").Value <> CInt(strParNBA.fs_B) Then
                        rs.Fields("ResVis").Value = CInt(strParNBA.fs_B)
                        bActualizar = True
                    End If
                End If

                If IsNumeric(strParNBA.p1s_A) Then
                    If rs.Fields("ResL1").Value <> CInt(strParNBA.p1s_A) Then
                        rs.Fields("ResL1").Value = CInt(strParNBA.p1s_A)
                        bActualizar = True
                    End If
                End If
                If IsNumeric(strParNBA.p2s_A) Then
                    If rs.Fields("ResL2").Value <> CInt(strParNBA.p2s_A) Then
                        rs.Fields("ResL2").Value = CInt(strParNBA.p2s_A)
                        bActualizar = True
                    End If
                End If
                If IsNumeric(strParNBA.p3s_A) Then
                    If rs.Fields("ResL3").Value <> CInt(strParNBA.p3s_A) Then
                        rs.Fields("ResL3").Value = CInt(strParNBA.p3s_A)
                        bActualizar = True
                    End If
                End If
                If IsNumeric(strParNBA.p4s_A) Then
                    If rs.Fields("ResL4").Value <> CInt(strParNBA.p4s_A) Then
                        rs.Fields("ResL4").Value = CInt(strParNBA.p4s_A)
                        bActualizar = True
                    End If
                End If
                If IsNumeric(strParNBA.eps_A) Then
                    ' CType to Integer here converts the same way CInt does on the other lines.
                    If rs.Fields("ResL5").Value <> CType(strParNBA.eps_A, Integer) Then
                        rs.Fields("ResL5").Value = CType(strParNBA.eps_A, Integer)
                        bActualizar = True
                    End If
                End If

                If IsNumeric(strParNBA.p1s_B) Then
                    If rs.Fields("ResV1").Value <> CInt(strParNBA.p1s_B) Then
                        rs.Fields("ResV1").Value = CInt(strParNBA.p1s_B)
                        bActualizar = True
                    End If
                End If
                If IsNumeric(strParNBA.p2s_B) Then
                    If rs.Fields("ResV2").Value <> CInt(strParNBA.p2s_B) Then
                        rs.Fields("ResV2").Value = CInt(strParNBA.p2s_B)
                        bActualizar = True
                    End If
                End If
                If IsNumeric(strParNBA.p3s_B) Then
                    If rs.Fields("ResV3").Value <> CInt(strParNBA.p3s_B) Then
                        rs.Fields("ResV3").Value = CInt(strParNBA.p3s_B)
                        bActualizar = True
                    End If
                End If
                If IsNumeric(strParNBA.p4s_B) Then
                    If rs.Fields("ResV4").Value <> CInt(strParNBA.p4s_B) Then
                        rs.Fields("ResV4").Value = CInt(strParNBA.p4s_B)
                        bActualizar = True
                    End If
                End If
                If IsNumeric(strParNBA.eps_B) Then
                    If rs.Fields("ResV5").Value <> CType(strParNBA.eps_B, Integer) Then
                        rs.Fields("ResV5").Value = CType(strParNBA.eps_B, Integer)
                        bActualizar = True
                    End If
                End If

                ' Update is issued only when at least one column was changed above.
                If bActualizar Then
                    rs.Update()
                End If
            End If
            rs.Close()
            rs = Nothing

            ' The result is True exactly when some column changed.
            ActualizarResultado = bActualizar
            If bActualizar Then
                ActualizarResultado = True
            End If

        Catch e As Exception
            ' On an error the function returns its default value, False, after logging and
            ' mailing.
            WriteLogFutbol("Error importando resultados de la NBA, error: " + e.ToString)
            Enviarcorreo("", "Importer de Resultados . Error importando resultados de la NBA, ActualizarResultado, err:", e.ToString, TIPO_MAIL_2)
        End Try

    End Function

    ''' <summary>
    ''' Calendar update pass. It walks the file like Gsm_CargarCalendario_NBA, but playoff rounds
    ''' also set strNBA.nVictorias to 4, and each round goes to ActualizarCalendarioNBA_RS.
    ''' </summary>
    Public Sub Gsm_ActualizarCalendario_NBA(ByVal szFile As String)

        Dim i As Short
        Dim nRegistros As Short
        Dim sTexto As String

        Try
            XmlFileEv = New System.Xml.XmlDocument
            XmlFileEv.Load(szFile)
        Catch e As Exception
            WriteLogFutbol("Error, Gsm_ActualizarCalendario_NBA, Err: " + e.ToString)
            Enviarcorreo(szFile, "Importer de Resultados , Importar archivos Gsm NBA , Error importando", "Error importando el archivo: " + szFile + ". Gsm_ActualizarCalendario_NBA. ERR: " + e.ToString, TIPO_MAIL_2)
            Exit Sub
        End Try
        Try
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition")
            ' There is no Count check here. A file without a competition element throws and is
            ' mailed, whereas the results pass deletes such a file.
            strNBA.compeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)
            strNBA.idCompeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_id").Value)
            strNBA.idCompe = 30190
            XmlEvents = Nothing
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season")
            strNBA.idSeasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@season_id").Value)
            strNBA.seasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)
            XmlEvents = Nothing
        Catch e As Exception
            Enviarcorreo(szFile, "Importer de Resultados , Importar archivos Gsm NBA , Error importando", "Error importando el archivo: " + szFile + ". Gsm_ActualizarCalendario_NBA. ERR: " + e.ToString, TIPO_MAIL_2)
            Exit Sub
        End Try

        Try
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season/round")
            nRegistros = XmlEvents.Count
            For i = 0 To XmlEvents.Count - 1
                strNBA.round = Trim(XmlEvents.Item(i).SelectSingleNode("@name").Value)
                strNBA.round_id = Trim(XmlEvents.Item(i).SelectSingleNode("@round_id").Value)
                sTexto = Trim(XmlEvents.Item(i).SelectSingleNode("@name").Value)
                Select Case UCase(sTexto)
                    Case "REGULAR SEASON"
                        strNBA.idCompe = 30190
                        strNBA.bPlayoff = False
                        ActualizarCalendarioNBA_RS(XmlEvents.Item(i))
                    Case "PRE SEASON"

                    Case "ALL START"

                    Case "EASTERN CONFERENCE QUARTER-FINALS", "EASTERN CONFERENCE QUARTERFINALS", "EASTERN CONFERENCE ROUND 1"
                        strNBA.idCompe = 30157
                        strNBA.bPlayoff = True
                        ' Every playoff branch assigns 4. The regular-season branch leaves
                        ' nVictorias as it was.
                        strNBA.nVictorias = 4
                        ActualizarCalendarioNBA_RS(XmlEvents.Item(i))
                    Case "WESTERN CONFERENCE QUARTER-FINALS", "WESTERN CONFERENCE QUARTERFINALS", "WESTERN CONFERENCE ROUND 1"
                        strNBA.idCompe = 30157
                        strNBA.bPlayoff = True
                        strNBA.nVictorias = 4
                        ActualizarCalendarioNBA_RS(XmlEvents.Item(i))

                    Case "EASTERN CONFERENCE SEMI-FINALS", "EASTERN CONFERENCE SEMIFINALS", "EASTERN CONFERENCE ROUND 2"
                        strNBA.idCompe = 30157
                        strNBA.bPlayoff = True
                        strNBA.nVictorias = 4
                        ActualizarCalendarioNBA_RS(XmlEvents.Item(i))
                    Case "WESTERN CONFERENCE SEMI-FINALS", "WESTERN CONFERENCE SEMIFINALS", "WESTERN CONFERENCE ROUND 2"
                        strNBA.idCompe = 30157
                        strNBA.bPlayoff = True
                        strNBA.nVictorias = 4
                        ActualizarCalendarioNBA_RS(XmlEvents.Item(i))
                    Case "EASTERN CONFERENCE FINAL", "EASTERN CONFERENCE FINALS"
                        strNBA.idCompe = 30157
                        strNBA.bPlayoff = True
                        strNBA.nVictorias = 4
                        ActualizarCalendarioNBA_RS(XmlEvents.Item(i))
                    Case "WESTERN CONFERENCE FINAL", "WESTERN CONFERENCE FINALS"
                        strNBA.idCompe = 30157
                        strNBA.bPlayoff = True
                        strNBA.nVictorias = 4
                        ActualizarCalendarioNBA_RS(XmlEvents.Item(i))
                    Case "FINAL", "NBA FINAL", "NBA FINALS"
                        strNBA.idCompe = 30157
                        strNBA.bPlayoff = True
                        strNBA.nVictorias = 4
                        ActualizarCalendarioNBA_RS(XmlEvents.Item(i))


                End Select

            Next
            XmlFileEv = Nothing
        Catch e As Exception
            Enviarcorreo(szFile, "Importer de Resultados , Importar archivos Gsm NBA , Error importando", "Error importando el archivo: " + szFile + ". Gsm_ActualizarCalendario_NBA. ERR: " + e.ToString, TIPO_MAIL_2)
        End Try


    End Sub

    ''' <summary>
    ''' Calendar update for one round. It maps each match's status to idEstado (PLAYED gives 7,
    ''' anything else gives 0) and writes every match through ActualizarEnCalendarioGs, whatever its
    ''' status. If any row changed, it calls the calendar and classification generators.
    ''' </summary>
    Public Sub ActualizarCalendarioNBA_RS(ByVal XmlNd As Xml.XmlNode)
        Dim nRegistros As Integer
        Dim i As Short

        ' The flag is cleared per round, so only rounds with changes trigger regeneration in this
        ' pass.
        bEnviarCalendarioClfNBA = False

        xmlPar = XmlNd.SelectNodes("match")

        nRegistros = xmlPar.Count

        For i = 0 To xmlPar.Count - 1
            ResetStrParNBA()

            strParNBA.game_id = Trim(xmlPar.Item(i).SelectSingleNode("@match_id").Value)
            strParNBA.home_team_id = Trim(xmlPar.Item(i).SelectSingleNode("@team_A_id").Value)
            strParNBA.away_team_id = Trim(xmlPar.Item(i).SelectSingleNode("@team_B_id").Value)
            strParNBA.home_team = Trim(xmlPar.Item(i).SelectSingleNode("@team_A_name").Value)
            strParNBA.away_team = Trim(xmlPar.Item(i).SelectSingleNode("@team_B_name").Value)
            strParNBA.dateUTC = Trim(xmlPar.Item(i).SelectSingleNode("@date_utc").Value) + "T" + Trim(xmlPar.Item(i).SelectSingleNode("@time_utc").Value)
            Dim sNbLoc As String = ""
            Dim sPaisLoc As String = ""
            strParNBA.idLoc = GetCodEqGs_Gsm(3, strParNBA.home_team_id, sNbLoc, sPaisLoc)
            sNbLoc = ""
            sPaisLoc = ""
            strParNBA.idVis = GetCodEqGs_Gsm(3, strParNBA.away_team_id, sNbLoc, sPaisLoc)
            Try
                strParNBA.p1s_A = Trim(xmlPar.Item(i).SelectSingleNode("@p1s_A").Value)
            Catch e As Exception
                strParNBA.p1s_A = ""
            End Try
            Try
                strParNBA.p2s_A = Trim(xmlPar.Item(i).SelectSingleNode("@p2s_A").Value)
            Catch e As Exception
                strParNBA.p2s_A = ""
            End Try
            Try
                strParNBA.p3s_A = Trim(xmlPar.Item(i).SelectSingleNode("@p3s_A").Value)
            Catch e As Exception
                strParNBA.p3s_A = ""
            End Try
            Try
                strParNBA.p4s_A = Trim(xmlPar.Item(i).SelectSingleNode("@p4s_A").Value)
            Catch e As Exception
                strParNBA.p4s_A = ""
            End Try
            Try
                strParNBA.eps_A = Trim(xmlPar.Item(i).SelectSingleNode("@eps_A").Value)
            Catch e As Exception
                strParNBA.eps_A = ""
            End Try

            Try
                strParNBA.p1s_B = Trim(xmlPar.Item(i).SelectSingleNode("@p1s_B").Value)
            Catch e As Exception
                strParNBA.p1s_B = ""
            End Try
            Try
                strParNBA.p2s_B = Trim(xmlPar.Item(i).SelectSingleNode("@p2s_B").Value)
            Catch e As Exception
                strParNBA.p2s_B = ""
            End Try
            Try
                strParNBA.p3s_B = Trim(xmlPar.Item(i).SelectSingleNode("@p3s_B").Value)
            Catch e As Exception
                strParNBA.p3s_B = ""
            End Try
            Try
                strParNBA.p4s_B = Trim(xmlPar.Item(i).SelectSingleNode("@p4s_B").Value)
            Catch e As Exception
                strParNBA.p4s_B = ""
            End Try
            Try
                strParNBA.eps_B = Trim(xmlPar.Item(i).SelectSingleNode("@eps_B").Value)
            Catch e As Exception
                strParNBA.eps_B = ""
            End Try

            Try
                strParNBA.fs_A = Trim(xmlPar.Item(i).SelectSingleNode("@fs_A").Value)
            Catch e As Exception
                strParNBA.fs_A = ""
            End Try
            Try
                strParNBA.fs_B = Trim(xmlPar.Item(i).SelectSingleNode("@fs_B").Value)
            Catch e As Exception
                strParNBA.fs_B = ""
            End Try
            Try
                strParNBA.status = Trim(xmlPar.Item(i).SelectSingleNode("@status").Value)
                ' FIXTURE and any other value both give 0. A missing status attribute lands in the
                ' Catch and also gives 0.
                Select Case UCase(strParNBA.status)
                    Case = "PLAYED"
                        strParNBA.idEstado = 7
                    Case = "FIXTURE"
                        strParNBA.idEstado = 0
                    Case Else
                        strParNBA.idEstado = 0
                End Select

            Catch e As Exception
                strParNBA.status = ""
                strParNBA.idEstado = 0
            End Try

            ' Because idEstado follows the feed, a row stored as 7 is set back to 0 if the feed no
            ' longer reports PLAYED.
            If ActualizarEnCalendarioGs() Then
                bEnviarCalendarioClfNBA = True
            End If


        Next

        If bEnviarCalendarioClfNBA Then

            OE_DllGenerador = New OE_DLL_XML_MYSQL.Generar
            Dim sParam As String = "COM=" + Trim(strNBA.idCompe)
            Dim sError As String = ""
            Try
                Dim iRet As Integer
                iRet = OE_DllGenerador.Generar_Xml(bdMySqlM, "CAL", Unidad_Servidor, Unidad_Almacen, "\Drasara\Flash\", Unidad_Online, Directorio_Online, sParam, sError)
                If iRet <> 0 Then
                    FuncionesComunes.WriteLog("Error Generando calendario (CNC), archivo: " + strPartidoF1_F3.FicheroF1_F3 + ", err:" + "" + sError)
                    Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", "Importando resultados de la NBA de GSM, err: " + Trim(iRet) + ", " + sError, TIPO_MAIL_1)
                End If
            Catch e As Exception
                Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", "Importando resultados de la NBA de GSM, err: " + "" + e.ToString, TIPO_MAIL_1)
            End Try

            ' Generar la clasificacion


            Try
                OE_DllClasificacion = New GARRITOR.GARRITOR
                Dim sParamC As String = ""
                Dim sErrorC As String = ""

                sParamC = ""
                sParamC = "COM=" + Trim(strNBA.idCompe)
                sParamC = sParamC + "&FAS=0"
                sParamC = sParamC + "&JORINI=0"
                sParamC = sParamC + "&JORFIN=0"
                sParamC = sParamC + "&XMLCODUNICO=0"
                sParamC = sParamC + "&XML=1"
                sParamC = sParamC + "&CLFFIN=0"

                sErrorC = ""

                OE_DllClasificacion = New GARRITOR.GARRITOR
                Dim iRet As Integer
                iRet = OE_DllClasificacion.Generar_Clasificacion(bdMySqlM, Unidad_Servidor, Unidad_Almacen, "\Drasara\Flash\", DiscoOnline, Directorio_Online, sParamC, sErrorC)
                If iRet <> 0 Then
                    Enviarcorreo("", "Importer de Resultados : Error Generando clasificacion", "Competicion: " + Trim(strNBA.compeOE) + ", ID = " + Trim(strNBA.idCompe) + " Comprueba todo. Si se repite continuamente, ademas de avisar, envialo manualmente.  Error Generando clasificacion, llamando a OE_DllGenerador.Generar_Xml, err: " + Trim(iRet) + ", " + sErrorC, TIPO_MAIL_1)
                End If
                ' The instance is released right after the call in this path.
                OE_DllClasificacion = Nothing
            Catch e As Exception
                Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", "Importando resultados de la NBA de GSM, err: " + "" + e.ToString, TIPO_MAIL_1)
            End Try

        End If
        OE_DllGenerador = Nothing


    End Sub
    ''' <summary>
    ''' Syncs state and scores by idCompe and idCalGsm, like ActualizarResultado, but without the
    ''' playoff step. For regular-season games it also moves a row whose UTC time changed,
    ''' recomputing local date, hour, matchday and FechaNBA, and mails when the matchday changes. It
    ''' returns True when anything changed. Errors close the recordset and return False.
    ''' </summary>
    Public Function ActualizarEnCalendarioGs() As Boolean

        Dim bActualizar As Boolean = False
        Dim rs As ADODB.Recordset = Nothing

        Try
            Dim sSQL As String

            sSQL = "SELECT * FROM Calendario WHERE idCompe = " + Trim(strNBA.idCompe)
            sSQL = sSQL + " AND idCalGsm = " + Trim(strParNBA.game_id)

            rs = New ADODB.Recordset
            rs.Open(sSQL, bdMySqlM, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rs.EOF Then
                strParNBA.idPartidoGs = rs.Fields("idCal").Value

                ' The state follows the feed in both directions: 0 to 7 or 7 to 0.
                If rs.Fields("idEstado").Value <> strParNBA.idEstado Then
                    rs.Fields("idEstado").Value = strParNBA.idEstado
                    bActualizar = True
                End If
                If IsNumeric(strParNBA.fs_A) Then
                    If rs.Fields("ResLoc").Value <> CInt(strParNBA.fs_A) Then
                        rs.Fields("ResLoc").Value = CInt(strParNBA.fs_A)
                        bActualizar = True
                    End If

                End If
                If IsNumeric(strParNBA.fs_B) Then
                    If rs.Fields("ResVis").Value <> CInt(strParNBA.fs_B) Then
                        rs.Fields("ResVis").Value = CInt(strParNBA.fs_B)
                        bActualizar = True
                    End If
                End If

                If IsNumeric(strParNBA.p1s_A) Then
                    If rs.Fields("ResL1").Value <> CInt(strParNBA.p1s_A) Then
                        rs.Fields("ResL1").Value = CInt(strParNBA.p1s_A)
                        bActualizar = True
                    End If
                End If
                If IsNumeric(strParNBA.p2s_A) Then
                    If rs.Fields("ResL2").Value <> CInt(strParNBA.p2s_A) Then
                        rs.Fields("ResL2").Value = CInt(strParNBA.p2s_A)
                        bActualizar = True
                    End If
                End If
                If IsNumeric(strParNBA.p3s_A) Then
                    If rs.Fields("ResL3").Value <> CInt(strParNBA.p3s_A) Then
                        rs.Fields("ResL3").Value = CInt(strParNBA.p3s_A)
                        bActualizar = True
                    End If
                End If
                If IsNumeric(strParNBA.p4s_A) Then
                    If rs.Fields("ResL4").Value <> CInt(strParNBA.p4s_A) Then
                        rs.Fields("ResL4").Value = CInt(strParNBA.p4s_A)
                        bActualizar = True
                    End If
                End If
                If IsNumeric(strParNBA.eps_A) Then
                    If rs.Fields("ResL5").Value <> CType(strParNBA.eps_A, Integer) Then
                        rs.Fields("ResL5").Value = CType(strParNBA.eps_A, Integer)
                        bActualizar = True
                    End If
                End If

                If IsNumeric(strParNBA.p1s_B) Then
                    If rs.Fields("ResV1").Value <> CInt(strParNBA.p1s_B) Then
                        rs.Fields("ResV1").Value = CInt(strParNBA.p1s_B)
                        bActualizar = True
                    End If
                End If
                If IsNumeric(strParNBA.p2s_B) Then
                    If rs.Fields("ResV2").Value <> CInt(strParNBA.p2s_B) Then
                        rs.Fields("ResV2").Value = CInt(strParNBA.p2s_B)
                        bActualizar = True
                    End If
                End If
                If IsNumeric(strParNBA.p3s_B) Then
                    If rs.Fields("ResV3").Value <> CInt(strParNBA.p3s_B) Then
                        rs.Fields("ResV3").Value = CInt(strParNBA.p3s_B)
                        bActualizar = True
                    End If
                End If
                If IsNumeric(strParNBA.p4s_B) Then
                    If rs.Fields("ResV4").Value <> CInt(strParNBA.p4s_B) Then
                        rs.Fields("ResV4").Value = CInt(strParNBA.p4s_B)
                        bActualizar = True
                    End If
                End If
                If IsNumeric(strParNBA.eps_B) Then
                    If rs.Fields("ResV5").Value <> CType(strParNBA.eps_B, Integer) Then
                        rs.Fields("ResV5").Value = CType(strParNBA.eps_B, Integer)
                        bActualizar = True
                    End If
                End If
                'Si además tiene cambio de fecha, vamos a poner la jornada igual que la del dia anterior y a no poner la fect ade USA
                Dim sFechaAnt As String
                ' Only regular-season rows are moved. Playoff rows keep their stored date even
                ' when the feed shows another one.
                If Trim(rs.Fields("FechaUTC").Value) <> strParNBA.dateUTC And Not strNBA.bPlayoff Then
                    sFechaAnt = Trim(rs.Fields("FechaUTC").Value)
                    rs.Fields("FechaUTC").Value = strParNBA.dateUTC
                    Dim sHora As String = ""
                    ' FechaLocal reads strParNBA.dateUTC, which equals the new value just written
                    ' to FechaUTC.
                    rs.Fields("Fecha").Value = FechaLocal(sHora)
                    rs.Fields("Hora").Value = sHora
                    Dim sFechaAntNBA As String = ""
                    Dim iJorAnt As Short
                    ' The previous matchday is kept so that a change can be detected after the
                    ' recalculation.
                    iJorAnt = rs.Fields("Jornada").Value
                    ' Passes the new local date (yyyymmdd), hour (hhmm) and current Jornada. With
                    ' a non-zero Jornada, Sacar_Jornada_NBA_USA returns the matchday of a row on
                    ' the same Eastern date, or 0 if there is none. The query still sees this
                    ' row's old FechaNBA because Update has not run yet.
                    rs.Fields("Jornada").Value = Sacar_Jornada_NBA_USA(strNBA.idCompe, rs.Fields("Fecha").Value, sHora, rs.Fields("Jornada").Value, sFechaAntNBA)
                    ' Receives the Eastern date-time built in Sacar_Jornada_NBA_USA:
                    ' yyyy-mm-ddThh:mm:00 followed by the UTC offset in TimeSpan text.
                    rs.Fields("FechaNBA").Value = sFechaAntNBA
                    If iJorAnt <> rs.Fields("Jornada").Value Then
                        Try
                            ' Describes the game as CodFase - Jornada - home name - away name, for
                            ' the mail subject and body. A failure while building or sending the
                            ' mail is swallowed, so the row is still saved.
                            Dim sPartido = Trim(rs.Fields("CodFase").Value) + " - " + Trim(rs.Fields("Jornada").Value) + " - " + Trim(rs.Fields("nbLoc").Value) + " - " + Trim(rs.Fields("nbVis").Value)
                            sFechaAnt = "El partido " + sPartido + " ha cambiado la jornada y/o fecha: Jornada anterior: " + Trim(iJorAnt) + " jornada nueva = " + Trim(rs.Fields("Jornada").Value) + ", fecha UTC antigua = " + sFechaAnt + " fecha UTC nueva = " + Trim(rs.Fields("FechaUTC").Value)
                            Enviarcorreo("", "Importer de Resultados . Cambio de Jornada/Fecha, partido: " + sPartido, sFechaAnt, TIPO_MAIL_2)
                        Catch e As Exception
                        End Try
                    End If

                    ' A date change alone counts as an update, even when the matchday stayed the
                    ' same.
                    bActualizar = True
                End If
                If bActualizar Then
                    rs.Update()
                End If
            End If
            rs.Close()
            rs = Nothing

            ActualizarEnCalendarioGs = bActualizar

        Catch e As Exception
            CerrarRecordset(rs)
            WriteLogFutbol("Error importando resultados de la NBA, error: " + e.ToString)
            Enviarcorreo("", "Importer de Resultados . Error importando resultados de la NBA, ActualizarEnCalendarioGs, err:", e.ToString, TIPO_MAIL_2)
        End Try

    End Function
    ''' <summary>
    ''' Converts strParNBA.dateUTC, not a parameter, to the machine's local time. It returns the
    ''' local date as yyyymmdd and puts the local hour and minute into sHora as hhmm.
    ''' </summary>
    Public Function FechaLocal(ByRef sHora As String) As String

        Try
            ' Fields are read by fixed positions: year 1-4, month 6-7, day 9-10, hour 12-13,
            ' minute 15-16, second 18-19. A shorter value makes Mid return "", CInt throw, and the
            ' Catch take over.
            Dim sFecha As String
            ' por ejemplo: 2013-06-12T00:00:00Z
            Dim uctDateTime As New DateTime(CInt(Mid(strParNBA.dateUTC, 1, 4)), CInt(Mid(strParNBA.dateUTC, 6, 2)), CInt(Mid(strParNBA.dateUTC, 9, 2)), CInt(Mid(strParNBA.dateUTC, 12, 2)), CInt(Mid(strParNBA.dateUTC, 15, 2)), CInt(Mid(strParNBA.dateUTC, 18, 2)))
            ' The DateTime built above has Kind Unspecified, and ToLocalTime treats that as UTC.
            ' The feed fields are therefore taken as UTC and shifted by the local zone, including
            ' daylight saving.
            Dim localDateTime As DateTime = uctDateTime.ToLocalTime()
            sFecha = String.Format("{0:0000}", localDateTime.Year) + String.Format("{0:00}", localDateTime.Month) + String.Format("{0:00}", localDateTime.Day)
            sHora = String.Format("{0:00}", localDateTime.Hour) + String.Format("{0:00}", localDateTime.Minute)
            FechaLocal = sFecha
        Catch ex As Exception
            ' Fallback: the raw UTC text with the dashes removed, and sHora "00:00:00". Callers
            ' then get a different shape than the usual yyyymmdd and hhmm.
            FechaLocal = Replace(strParNBA.dateUTC, "-", "")
            sHora = "00:00:00"
        End Try


    End Function
    ''' <summary>
    ''' Converts a UTC date-time string to Eastern time. It returns yyyy-mm-dd, then "T", then the
    ''' short time text, which follows the current culture. The first ten characters are the Eastern
    ''' date that matchday grouping relies on.
    ''' </summary>
    Public Function FechaNBA(ByVal sFechaUTC As String) As String

        ' An 11-character value, such as a ten-character date followed by "T" and an empty time,
        ' is returned unchanged.
        If Len(sFechaUTC) = 11 Then
            FechaNBA = sFechaUTC
            Exit Function
        End If

        ' Sacamos la fecha en USA
        Dim utcTime As DateTime
        Dim easternTimeZone As TimeZoneInfo
        Dim sAAAA As String
        Dim sMM As String
        Dim sDD As String

        Try
            Dim span As TimeSpan
            easternTimeZone = TimeZoneInfo.FindSystemTimeZoneById("Eastern Standard Time")
            span = easternTimeZone.BaseUtcOffset
            ' The string argument is converted to DateTime implicitly. An unparsable value throws,
            ' and the Catch returns the input. The conversion applies the daylight-saving rule for
            ' that date.
            utcTime = TimeZoneInfo.ConvertTimeFromUtc(sFechaUTC, easternTimeZone)
            sAAAA = String.Format("{0:0000}", utcTime.Year)
            sMM = String.Format("{0:00}", utcTime.Month)
            sDD = String.Format("{0:00}", utcTime.Day)
            FechaNBA = sAAAA + "-" + sMM + "-" + sDD + "T" + utcTime.ToShortTimeString

        Catch e As Exception
            FechaNBA = sFechaUTC
        End Try
    End Function
    ''' <summary>
    ''' Moves a processed feed file into DiscoLocal\Drasara\PERFORM\Procesados\&lt;update
    ''' type&gt;\&lt;FechaHoy&gt;\&lt;sport&gt;\&lt;competition&gt;\, creating each missing level.
    ''' An existing file with the same name is overwritten. All errors are only logged.
    ''' </summary>
    Public Sub MoverArchivoDirectorioProcesadosPerform(sport As String, snbCompe As String, sTipoActulizacion As String, szFile As String)
        ' Spaces in the competition part become underscores before it is used as a folder name.
        Dim snbCompeGs As String = Replace(snbCompe, " ", "_")
        Try
            If Not My.Computer.FileSystem.DirectoryExists(DiscoLocal + "\" + "Drasara\PERFORM") Then
                My.Computer.FileSystem.CreateDirectory(DiscoLocal + "\" + "Drasara\PERFORM")
            End If

            If Not My.Computer.FileSystem.DirectoryExists(DiscoLocal + "\" + "Drasara\PERFORM\Procesados") Then
                My.Computer.FileSystem.CreateDirectory(DiscoLocal + "\" + "Drasara\PERFORM\Procesados")
            End If

            Dim Dir As String = DiscoLocal + "\" + "Drasara\PERFORM\Procesados" + "\"

            ' Position of the last backslash. When it is 0, meaning there is no folder part, "If
            ' x" is false and the whole argument is used as the file name.
            Dim x As Short = InStrRev(szFile, "\")
            Dim sFile As String
            If x Then
                sFile = Mid(szFile, x + 1)
            Else
                sFile = szFile
            End If

            If Not My.Computer.FileSystem.DirectoryExists(Dir + "\" + sTipoActulizacion) Then
                My.Computer.FileSystem.CreateDirectory(Dir + "\" + sTipoActulizacion)
            End If
            Dir = Dir + "\" + sTipoActulizacion
            If Not My.Computer.FileSystem.DirectoryExists(Dir + "\" + FechaHoy) Then
                My.Computer.FileSystem.CreateDirectory(Dir + "\" + FechaHoy)
            End If
            Dir = Dir + "\" + FechaHoy

            If Not My.Computer.FileSystem.DirectoryExists(Dir + "\" + sport) Then
                My.Computer.FileSystem.CreateDirectory(Dir + "\" + sport)
            End If
            Dir = Dir + "\" + sport

            If Not My.Computer.FileSystem.DirectoryExists(Dir + "\" + Trim(snbCompeGs)) Then
                My.Computer.FileSystem.CreateDirectory(Dir + "\" + Trim(snbCompeGs))
            End If
            Dir = Dir + "\" + Trim(snbCompeGs) + "\"


            ' A file that no longer exists, for example one deleted by Gsm_ActualizaResultadosDia
            ' for an empty feed, is skipped without a log entry.
            If System.IO.File.Exists(szFile) Then
                Try
                    My.Computer.FileSystem.MoveFile(szFile, Dir + sFile, True)
                Catch e As Exception
                    WriteLogFutbol("MoverArchivoDirectorioProcesadosPerform, err: " + e.ToString)
                End Try
            End If
        Catch e As Exception
            WriteLogFutbol(" MoverArchivoDirectorioProcesadosPerform, err: " + e.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Chooses the matchday for a game from its local date and hour. With iJor non-zero, it
    ''' converts them to Eastern time and returns the Jornada of a row whose FechaNBA starts with
    ''' that Eastern date, or 0 when there is none. With iJor 0, it only reformats the date, and
    ''' when no row shares it, returns the highest Jornada plus one. sFechaUSA returns the date
    ''' string that was searched.
    ''' </summary>
    Public Function Sacar_Jornada_NBA_USA(ByVal idCompe As Integer, ByVal sFecha As String, ByVal sHora As String, ByVal iJor As Short, ByRef sFechaUSA As String) As Short

        Dim sFechaD As Short
        Dim sFechaM As Short
        Dim sFechaA As Short
        Dim sFechaH As Short
        Dim sFechaMi As Short
        Dim sFechaS As Short


        Dim dateUTC As DateTime
        Dim dateEst As DateTime

        Dim sTexto As String
        Dim rs As ADODB.Recordset

        Dim easternTimeZone As TimeZoneInfo
        easternTimeZone = TimeZoneInfo.FindSystemTimeZoneById("Eastern Standard Time")
        Try
            ' sFecha is expected as yyyymmdd and sHora as hhmm, as FechaLocal produces them. A
            ' blank hour counts as midnight.
            sFechaD = CShort(Mid(sFecha, 1, 4))
            sFechaM = CShort(Mid(sFecha, 5, 2))
            sFechaA = CShort(Mid(sFecha, 7, 2))
            If Trim(sHora) <> "" Then
                sFechaH = CShort(Mid(sHora, 1, 2))
                sFechaMi = CShort(Mid(sHora, 3, 2))
            Else
                sFechaH = 00
                sFechaMi = 00
            End If

        Catch e As Exception
            ' Unparsable input falls back to fixed constants rather than failing.
            sFechaD = 2015
            sFechaM = 5
            sFechaA = 1
            sFechaH = 00
            sFechaMi = 00
        End Try
        If iJor <> 0 Then

            ' The year, month, day, hour and minute parsed above are taken as local time, converted
            ' to UTC and shifted into Eastern time, with daylight saving applied.
            dateUTC = New DateTime(CInt(sFechaD), CInt(sFechaM), CInt(sFechaA), CInt(sFechaH), CInt(sFechaMi), CInt(sFechaS), DateTimeKind.Local).ToUniversalTime()
            dateEst = TimeZoneInfo.ConvertTimeFromUtc(dateUTC, easternTimeZone)
            Dim offset As TimeSpan
            offset = easternTimeZone.GetUtcOffset(dateEst)

            ' Output is yyyy-mm-ddThh:mm:00 followed by offset.ToString. The offset is the Eastern
            ' offset for that moment, so it differs between standard and daylight time.
            sFechaUSA = String.Format("{0:0000}", dateEst.Year) + "-" + String.Format("{0:00}", dateEst.Month) + "-" + String.Format("{0:00}", dateEst.Day)
            sFechaUSA += "T" + String.Format("{0:00}", dateEst.Hour) + ":" + String.Format("{0:00}", dateEst.Minute) + ":00"
            sFechaUSA = sFechaUSA + offset.ToString
        Else
            ' Without a matchday, the local date is only re-punctuated from yyyymmdd to
            ' yyyy-mm-dd, with no time-zone shift.
            sFechaUSA = Formatear_Fechas(sFecha, "AMD", "A-M-D")
        End If

        sTexto = "SELECT * FROM Calendario"
        sTexto = sTexto + " WHERE idCompe = " + Trim(idCompe)
        ' LIKE on the first ten characters makes this a same-day match, whatever the time part is.
        sTexto = sTexto + "   AND FechaNBA LIKE '" + Replace(Replace(Mid(sFechaUSA, 1, 10), "\", "\\"), "'", "''") + "%'"

        rs = New ADODB.Recordset
        ' This function has no Try. A query error propagates to the caller, and
        ' ActualizarEnCalendarioGs catches it.
        rs.Open(sTexto, bdMySqlM)
        If Not rs.EOF Then
            ' The first row returned supplies the matchday.
            Sacar_Jornada_NBA_USA = rs.Fields("Jornada").Value
            rs.Close()
            rs = Nothing
        Else
            rs.Close()
            rs = Nothing
            If iJor = 0 Then
                sTexto = "SELECT MAX(Jornada) FROM Calendario"
                sTexto = sTexto + " WHERE idCompe = " + Trim(idCompe)
                rs = New ADODB.Recordset
                rs.Open(sTexto, bdMySqlM)
                If Not rs.EOF Then
                    If IsDBNull(rs.Fields(0).Value) Then
                        Sacar_Jornada_NBA_USA = 1
                    Else
                        ' Example: a stored maximum of 12 yields 13. A NULL maximum, meaning an
                        ' empty competition, yields 1.
                        Sacar_Jornada_NBA_USA = rs.Fields(0).Value + 1
                    End If
                Else
                    Sacar_Jornada_NBA_USA = 1
                End If
                rs.Close()
                rs = Nothing
            End If
        End If


    End Function
    ''' <summary>
    ''' Reformats a date between compact and separated year-month-day or day-month-year layouts. The
    ''' source may use "-", "/" or "." as separators, all normalised to "-". The target format name
    ''' selects the output separator. Empty input returns "".
    ''' </summary>
    Public Function Formatear_Fechas(ByVal sFechaOrigen As String, ByVal sFormatOrigen As String, ByVal sFormatDestino As String) As String

        Dim sDia As String = ""
        Dim sMes As String = ""
        Dim sAno As String = ""
        Dim sFecha As String = ""

        If sFechaOrigen = "" Then
            Formatear_Fechas = ""
            Exit Function
        End If

        Dim sFechaOri As String = sFechaOrigen
        Dim sFormatO = sFormatOrigen
        sFechaOri = Replace(sFechaOri, "/", "-")
        sFechaOri = Replace(sFechaOri, ".", "-")

        sFormatO = Replace(sFormatO, "/", "-")
        sFormatO = Replace(sFormatO, ".", "-")

        Dim sSeparador As String()

        ' Compact sources are read by position (AMD is yyyymmdd, DMA is ddmmyyyy). Separated
        ' sources are split on "-". An unknown source format leaves all parts empty.
        Select Case sFormatO
            Case Is = "AMD"
                sDia = Mid(sFechaOri, 7, 2)
                sMes = Mid(sFechaOri, 5, 2)
                sAno = Mid(sFechaOri, 1, 4)
            Case Is = "DMA"
                sDia = Mid(sFechaOri, 1, 2)
                sMes = Mid(sFechaOri, 3, 2)
                sAno = Mid(sFechaOri, 5, 4)
            Case Is = "A-M-D"
                sSeparador = Split(sFechaOri, "-")
                ' The split parts are strings, and numeric format patterns have no effect on
                ' strings, so a one-digit part stays one digit.
                sDia = String.Format("{0:00}", sSeparador(2))
                sMes = String.Format("{0:00}", sSeparador(1))
                sAno = String.Format("{0:0000}", sSeparador(0))
            Case Is = "D-M-A"
                sSeparador = Split(sFechaOri, "-")
                sDia = String.Format("{0:00}", sSeparador(0))
                sMes = String.Format("{0:00}", sSeparador(1))
                sAno = String.Format("{0:0000}", sSeparador(2))
        End Select
        Select Case sFormatDestino
            Case Is = "AMD", "A-M-D", "A/M/D", "A.M.D"
                ' Example: source "AMD" with target "A-M-D" turns yyyymmdd into yyyy-mm-dd.
                sFecha = sAno + "-" + sMes + "-" + sDia

            Case Is = "DMA", "D-M-A", "D/M/A", "D.M.A"
                sFecha = sDia + "-" + sMes + "-" + sAno

        End Select

        ' This second step removes the "-" separators or swaps them for "/" or ".". An unknown
        ' target leaves sFecha empty.
        Select Case sFormatDestino
            Case "AMD", "DMA"
                sFecha = Replace(sFecha, "-", "")
            Case "A/M/D", "D/M/A"
                sFecha = Replace(sFecha, "-", "/")
            Case "A.M.D", "D.M.A"
                sFecha = Replace(sFecha, "-", ".")

        End Select

        Formatear_Fechas = sFecha

    End Function
    ''' <summary>
    ''' Returns True when the competition has at least one Calendario row with idCalGsm = -1. On a
    ''' database error it mails the error and returns the default value, False.
    ''' </summary>
    Public Function CheckIfPartidosSinCasarGsm(ByVal idCompe As Integer) As Boolean

        Dim rs As ADODB.Recordset
        Dim sSQL As String
        Try
            sSQL = "SELECT COUNT(*) FROM Calendario WHERE idCompe = " + Trim(idCompe) + " AND idCalGsm = -1"
            rs = New ADODB.Recordset
            rs.Open(sSQL, bdMySqlM)
            If Not rs.EOF Then
                If rs.Fields(0).Value = 0 Then
                    CheckIfPartidosSinCasarGsm = False
                Else
                    CheckIfPartidosSinCasarGsm = True
                End If
            Else

                CheckIfPartidosSinCasarGsm = False
            End If
            rs.Close()
            rs = Nothing

        Catch e As Exception
            Enviarcorreo("", "Error  CheckIfPartidosSinCasarGsm", e.ToString, TIPO_MAIL_1)
        End Try

    End Function

    ''' <summary>
    ''' Next idCal for a competition: the current maximum plus one (a maximum of 57 gives 58), 1
    ''' when there are no rows, and -1 on error.
    ''' </summary>
    Public Function GetIdCal(ByVal idCompe As Integer) As Integer
        Dim rs As ADODB.Recordset
        Dim sSQL As String
        Try
            sSQL = "SELECT MAX(idCal)  FROM Calendario WHERE idCompe = " + Trim(idCompe)
            rs = New ADODB.Recordset
            rs.Open(sSQL, bdMySqlM)
            If Not rs.EOF Then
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

        Catch e As Exception
            GetIdCal = -1
            Enviarcorreo("", "Error  CheckIfPartidosSinCasarGsm", e.ToString, TIPO_MAIL_1)
        End Try

    End Function
    ''' <summary>
    ''' Renumbers matchdays for a whole competition, but only when at least one of its rows still
    ''' has Jornada 0. Rows are walked in FechaNBA order, and the number rises by one each time the
    ''' first ten characters change, overwriting numbers already stored. For example, FechaNBA
    ''' prefixes A, A, B, C, C give matchdays 1, 1, 2, 3, 3.
    ''' </summary>
    Public Sub PonerJornadaNBA(ByVal idCompe As Integer)

        Dim rs As ADODB.Recordset
        Dim sSQL As String

        Dim bSi As Boolean

        sSQL = "SELECT Count(Jornada) FROM Calendario WHERE idCompe = " + Trim(idCompe) + " AND Jornada = 0"

        rs = New ADODB.Recordset
        ' There is no Try around this count. A failure here propagates to the caller.
        rs.Open(sSQL, bdMySqlM)
        If Not rs.EOF Then
            If Not IsDBNull(rs.Fields(0).Value) Then
                If rs.Fields(0).Value <> 0 Then
                    bSi = True
                Else
                    bSi = False

                End If
            Else
                bSi = False
            End If
        Else
            bSi = False
            ' No hay registros
        End If

        rs.Close()
        rs = Nothing
        If Not bSi Then
            Exit Sub
        End If

        sSQL = "SELECT * FROM Calendario WHERE idCompe = " + Trim(idCompe) + " ORDER BY FechaNBA"

        rs = New ADODB.Recordset
        Try
            rs.Open(sSQL, bdMySqlM, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Dim sComp As String = ""
            Dim iJornada As Short = 0
            Do While Not rs.EOF
                ' Ordering by FechaNBA keeps all rows of the same Eastern date next to each other,
                ' which this comparison of consecutive rows depends on.
                If sComp <> Mid(Trim(rs.Fields("FechaNBA").Value), 1, 10) Then
                    iJornada = iJornada + 1
                    sComp = Mid(Trim(rs.Fields("FechaNBA").Value), 1, 10)
                End If
                rs.Fields("Jornada").Value = iJornada
                ' Each row is written back individually as the cursor advances.
                rs.Update()
                rs.MoveNext()

            Loop
            rs.Close()
            rs = Nothing
        Catch e As Exception
            Enviarcorreo("", "Error  PonerJornadaNBA", e.ToString, TIPO_MAIL_1)
        End Try

    End Sub

    ''' <summary>
    ''' Fills a ComboBox with the competitions listed by URL_COMPETICIONES, with the sport name
    ''' substituted for DEPORTE_GSM. It adds one ELista per competition (name, numeric id, empty
    ''' text). XML read errors silently leave a cleared or partial list. Load errors are logged and
    ''' shown in a dialog.
    ''' </summary>
    Public Sub GSM_CargarCompeticionesGSMEquipos(cb1 As ComboBox, ByVal idDep As Short, nbDepGsm As String)
        Dim i As Short
        Dim sId As String
        Dim sTexto As String

        Dim s As String = URL_COMPETICIONES
        s = Replace(s, "DEPORTE_GSM", nbDepGsm)
        Try
            XmlFileEv = New System.Xml.XmlDocument
            XmlFileEv.Load(s)
            Try
                XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition")
                cb1.Items.Clear()
                For i = 0 To XmlEvents.Count - 1
                    sTexto = Trim(XmlEvents.Item(i).SelectSingleNode("@name").Value)
                    sId = Trim(XmlEvents.Item(i).SelectSingleNode("@competition_id").Value)
                    ' CInt on the id. A non-numeric id throws into the inner Catch, and the items
                    ' added before it stay in the list.
                    cb1.Items.Add(New ELista(sTexto, CInt(sId), ""))
                Next
                XmlEvents = Nothing
            Catch e As Exception
                Exit Sub
            End Try
            XmlFileEv = Nothing

        Catch e As Exception
            WriteLogFutbol("Error, GSM_CargarCompeticionesBasket, Err: " + e.ToString)
            MsgBox("ERROR cargando competiciones de GSM, " + e.ToString, MsgBoxStyle.Critical, "Atención")
        End Try
    End Sub
    ''' <summary>
    ''' Reads the same feed as GSM_CargarCompeticionesGSMEquipos but lists only the seasons of the
    ''' competition whose competition_id equals idCompeGsm, compared as trimmed text.
    ''' </summary>
    Public Sub GSM_CargarSeasonsGSM(cb1 As ComboBox, ByVal idDeporte As Short, idCompeGsm As Integer, nbDepGsm As String)
        Dim i As Short
        Dim j As Integer
        Dim sId As String
        Dim sTexto As String

        Dim s As String = URL_COMPETICIONES
        s = Replace(s, "DEPORTE_GSM", nbDepGsm)
        Try
            XmlFileEv = New System.Xml.XmlDocument
            XmlFileEv.Load(s)
            Try
                XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition")
                cb1.Items.Clear()
                For i = 0 To XmlEvents.Count - 1
                    ' Each competition is checked, so seasons are collected from every competition
                    ' entry with a matching id.
                    If Trim(XmlEvents.Item(i).SelectSingleNode("@competition_id").Value) = Trim(idCompeGsm) Then

                        xmlPar = XmlEvents(i).SelectNodes("season")
                        For j = 0 To xmlPar.Count - 1
                            sTexto = Trim(xmlPar.Item(j).SelectSingleNode("@name").Value)
                            sId = Trim(xmlPar.Item(j).SelectSingleNode("@season_id").Value)
                            cb1.Items.Add(New ELista(sTexto, CInt(sId), ""))
                        Next
                    End If
                Next i
                XmlEvents = Nothing
            Catch e As Exception
                Exit Sub
            End Try
            XmlFileEv = Nothing
        Catch e As Exception
            WriteLogFutbol("Error, GSM_CargarSeasonsGSM, Err: " + e.ToString)
            MsgBox("ERROR cargando Season de GSM, " + e.ToString, MsgBoxStyle.Critical, "Atención")
        End Try

    End Sub
    ''' <summary>
    ''' Loads the rounds of one season from URL_ROUNDS, with DEPORTE_GSM and SEASON_GSM replaced,
    ''' and lists every round name with its round_id.
    ''' </summary>
    Public Sub GSM_CargarRoundsGSM(cb1 As ComboBox, ByVal idDeporte As Short, idCompeGsm As Integer, idSeasonGsm As Integer, nbDepGsm As String)
        Dim i As Short
        Dim sId As String
        Dim sTexto As String

        Dim s As String = URL_ROUNDS
        s = Replace(s, "DEPORTE_GSM", nbDepGsm)
        ' The season id is inserted as text into the placeholder.
        s = Replace(s, "SEASON_GSM", Trim(idSeasonGsm))
        Try
            XmlFileEv = New System.Xml.XmlDocument
            XmlFileEv.Load(s)
            Try
                XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season/round")
                cb1.Items.Clear()
                For i = 0 To XmlEvents.Count - 1

                    sTexto = Trim(XmlEvents.Item(i).SelectSingleNode("@name").Value)
                    sId = Trim(XmlEvents.Item(i).SelectSingleNode("@round_id").Value)
                    cb1.Items.Add(New ELista(sTexto, CInt(sId), ""))

                Next i
                XmlEvents = Nothing
            Catch e As Exception
                Exit Sub
            End Try
            XmlFileEv = Nothing
        Catch e As Exception
            WriteLogFutbol("Error, GSM_CargarRoundsGSM, Err: " + e.ToString)
            MsgBox("ERROR cargando Rounds de GSM, " + e.ToString, MsgBoxStyle.Critical, "Atención")
        End Try

    End Sub
    ''' <summary>
    ''' Fills a ComboBox with the phases of a local competition, chosen by its idTipoCompe. Types 1
    ''' and 4 give a single fixed entry with CodFase 0. Types 2 and 6 list the competition's phases
    ''' with their Conceptos names (idTipo 22). Type 0, or any other value, leaves the list empty.
    ''' </summary>
    Public Sub GSM_CargarFasesGarbeto(cb1 As ComboBox, ByVal idCompe As Integer)

        Dim idTipoCompe As Short = 0
        Dim sSQL As String
        Dim rs As ADODB.Recordset

        sSQL = "SELECT idTipoCompe FROM Competiciones WHERE idCompe = " + Trim(idCompe)
        rs = New ADODB.Recordset
        Try
            rs.Open(sSQL, bdMySqlM)
            ' The list is cleared only after the query has opened. If the query fails, the old
            ' items remain and idTipoCompe stays 0, so nothing is added.
            cb1.Items.Clear()
            If Not rs.EOF Then
                idTipoCompe = rs.Fields("idTipoCompe").Value
            End If
            rs.Close()
            rs = Nothing
        Catch ex As Exception
            MsgBox("Error, GSM_CargarFasesGarbeto : " + ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try

        Select Case idTipoCompe
            Case 0

            Case 1
                cb1.Items.Add(New ELista("Tipo Liga, CodFase = 0", 0, ""))
            Case 2, 6
                sSQL = "SELECT CFA.CodFase, CON.nbConcepto FROM CompeticionesFases CFA, Conceptos CON"
                sSQL = sSQL + " WHERE CFA.idCompe = " + Trim(idCompe)
                sSQL = sSQL + " AND CFA.CodFase = CON.idConcepto"
                sSQL = sSQL + " AND CON.idTipo = 22"
                rs = New ADODB.Recordset
                Try
                    rs.Open(sSQL, bdMySqlM)
                    cb1.Items.Clear()
                    Do While Not rs.EOF
                        cb1.Items.Add(New ELista(rs.Fields("nbConcepto").Value, rs.Fields("CodFase").Value, ""))
                        rs.MoveNext()
                    Loop
                    rs.Close()
                    rs = Nothing
                Catch ex As Exception
                    MsgBox("Error, GSM_CargarFasesGarbeto : " + ex.ToString, MsgBoxStyle.Critical, "Atención")

                End Try
            Case 4

                cb1.Items.Add(New ELista("Tipo NBA - CodFase = 0", 0, ""))
        End Select

    End Sub
    ''' <summary>
    ''' Name of a phase: 0 always gives "Liga Regular", and other ids are looked up in Conceptos
    ''' with idTipo 22. When no row is found, or the query fails, the result is "".
    ''' </summary>
    Public Function GetnbFaseGarbeto(ByVal idFase As Short) As String

        GetnbFaseGarbeto = ""
        If idFase = 0 Then
            GetnbFaseGarbeto = "Liga Regular"
            Exit Function
        End If
        Dim sSQL As String

        Dim rs As ADODB.Recordset
        sSQL = "SELECT nbConcepto FROM  Conceptos "
        sSQL = sSQL + " WHERE idConcepto = " + Trim(idFase)
        sSQL = sSQL + " AND idTipo = 22"

        rs = New ADODB.Recordset
        Try
            rs.Open(sSQL, bdMySqlM)
            If Not rs.EOF Then
                GetnbFaseGarbeto = Trim(rs.Fields("nbConcepto").Value)
            End If
            rs.Close()
            rs = Nothing
        Catch ex As Exception

        End Try

    End Function
End Module

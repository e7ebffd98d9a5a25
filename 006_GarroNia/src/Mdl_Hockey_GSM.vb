' Imports hockey match data from a remote XML feed into the MySQL Calendario table and, when rows
' change, regenerates calendar and standings output through the OE_DLL_XML_MYSQL and GARRITOR
' libraries. Each download entry point fetches the feed, saves a timestamped copy on local disk
' and then works only from that copy. Gsm_CargarCalendarioNHL runs first and inserts every match
' still missing from Calendario. A second pass then either writes results of played matches or
' refreshes states, scores and dates of every match. Only rounds named "REGULAR SEASON" are
' processed, and all passes share module-level XML objects and the external strNBA and strParNBA
' records, so the calls must run in the order shown and must not overlap.
Imports System.Xml
Imports ADODB
Imports GARRITOR
Imports GARRITOR.GARRITOR
Imports OE_DLL_XML_MYSQL

Module Mdl_Hockey_GSM

    ''' <summary>
    ''' Shared document reused by every loader: each one loads the saved file into it, so whichever
    ''' method ran last owns its contents, and the loaders set it to Nothing once their round loop
    ''' finishes.
    ''' </summary>
    Dim XmlFileEv As XmlDocument
    ''' <summary>
    ''' Shared node list reused for the competition, season and round queries; the per-match methods
    ''' run while it still holds the round list, and they read matches through xmlPar instead of
    ''' touching it.
    ''' </summary>
    Dim XmlEvents As XmlNodeList
    ''' <summary>
    ''' Match elements of the round being processed; each per-match method reassigns it on entry.
    ''' </summary>
    Dim xmlPar As XmlNodeList
    Dim xmlItem As XmlNodeList
    ''' <summary>
    ''' Standings generator, created fresh before each Generar_Clasificacion call.
    ''' </summary>
    Dim OE_DllClasificacion As GARRITOR.GARRITOR
    ''' <summary>
    ''' Calendar XML generator, created only when a pass reports at least one changed row and
    ''' released after both generation steps.
    ''' </summary>
    Dim OE_DllGenerador As OE_DLL_XML_MYSQL.Generar
    ''' <summary>
    ''' Date-only stamp (yyyyMMdd) of the last results run; only ActualizarResultadosNHL writes it,
    ''' through the qualified name, because its local FechaHoy shadows this field.
    ''' </summary>
    Dim FechaHoy As String
    ''' <summary>
    ''' Downloads the results feed and applies it in two steps. Gsm_CargarCalendarioNHL runs first
    ''' so every match in the file has a Calendario row, then Gsm_ActualizaResultadosDiaNHL updates
    ''' those rows; the update only touches rows it finds by feed match id, so with the order
    ''' reversed new matches would get no result until a later run.
    ''' </summary>
    Sub ActualizarResultadosNHL()
        Dim FechaHoy As String
        Dim sFile, FileLoc As String
        Dim szURL As String

        ' Zero-padding keeps the stamp a fixed eight characters: "{0:0000}" writes the year in
        ' four digits and "{0:00}" turns month 3 into "03" and day 9 into "09".
        FechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        FechaHoy = FechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        FechaHoy = FechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        ' The module field keeps only the eight-character date; the time part below is added to
        ' the local copy alone.
        Mdl_Hockey_GSM.FechaHoy = FechaHoy
        ' Appends -HHmmss, giving yyyyMMdd-HHmmss, so runs in different seconds write different
        ' files; two runs in the same second produce the same name and the later Save replaces the
        ' earlier file.
        FechaHoy = FechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & _
                    String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & _
                    String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        ' Working folder for downloaded feeds, created on first use so the Save below does not
        ' fail on a missing directory.
        sFile = DiscoLocal & "\Drasara\perform"
        If Not My.Computer.FileSystem.DirectoryExists(sFile) Then
            My.Computer.FileSystem.CreateDirectory(sFile)
        End If
        FileLoc = sFile & "\file_" & FechaHoy & ".xml"
        ' XmlDocument.Load accepts a URL, so the download and the XML parse happen in one call.
        szURL = URL_NHL_RESULTADOS_DIA

        Try

            XmlFileEv = New XmlDocument
            XmlFileEv.Load(szURL)
            ' The saved copy, not the URL, is what every later step reads, and its path is also
            ' what the mails and the move step refer to.
            XmlFileEv.Save(FileLoc)

            ' Besides inserting missing matches, this fills strNBA (competition, season and
            ' idCompe); the move step below reads strNBA.idCompe, so this call has to come before
            ' it.
            Gsm_CargarCalendarioNHL(FileLoc)

            Gsm_ActualizaResultadosDiaNHL(FileLoc)
            ' Files the processed copy under the "icehockeydata" and "Resultados" folders keyed by
            ' the trimmed competition id; the calendar run passes "resultados" in lower case.
            Call Mdb_Basket_GSM.MoverArchivoDirectorioProcesadosPerform("icehockeydata", Trim(strNBA.idCompe), "Resultados", FileLoc)

        Catch ex As Exception

            ' The loaders catch their own parse and database errors, so this handler mostly sees
            ' download, save and move failures; they are logged, then mailed along with the local
            ' file path.
            WriteLogFutbol("Error, Importar hockey , Err: " & ex.ToString)
            Mdl_FuncionesLog.Enviarcorreo(FileLoc, "Importer de Resultados  Error Importando calendario NHL", _
                                          "Error importando el archivo: . ERR: " & ex.ToString, TIPO_MAIL_2)

        End Try

    End Sub
    ''' <summary>
    ''' Same download, save and read sequence as the results run, but the second step is
    ''' Gsm_ActualizarCalendario_NHL, which revisits every match in the file, not only played ones,
    ''' to update states, scores and dates. This method leaves the module-level FechaHoy unchanged.
    ''' </summary>
    Sub ActualizarCalendarioNHL()
        Dim FechaHoy As String
        Dim sFile, FileLoc As String
        Dim szURL As String

        ' Built the same way as in the results run; both runs use one folder and one naming
        ' pattern, so a results run and a calendar run in the same second write to the same file
        ' name.
        FechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        FechaHoy = FechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        FechaHoy = FechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        FechaHoy = FechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & _
                    String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & _
                    String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        sFile = DiscoLocal & "\Drasara\perform"
        If Not My.Computer.FileSystem.DirectoryExists(sFile) Then
            My.Computer.FileSystem.CreateDirectory(sFile)
        End If
        FileLoc = sFile & "\file_" & FechaHoy & ".xml"
        szURL = URL_NHL_CALENDARIO

        Try

            XmlFileEv = New XmlDocument
            XmlFileEv.Load(szURL)
            XmlFileEv.Save(FileLoc)

            ' Inserting missing matches first lets the update pass below find every match by its
            ' feed id.
            Gsm_CargarCalendarioNHL(FileLoc)

            Gsm_ActualizarCalendario_NHL(FileLoc)

            ' The file is moved even when the update pass found nothing to change.
            Call Mdb_Basket_GSM.MoverArchivoDirectorioProcesadosPerform("icehockeydata", Trim(strNBA.idCompe), "resultados", FileLoc)

        Catch ex As Exception

            WriteLogFutbol("Error, hockey , Err: " & ex.ToString)
            Mdl_FuncionesLog.Enviarcorreo(FileLoc, "Importer de Resultados  Error Importando calendario NHL", _
                                          "ActualizarCalendarioNHL: . ERR: " & ex.ToString, TIPO_MAIL_2)

        End Try

    End Sub
    ''' <summary>
    ''' Loads a saved feed file and inserts any regular-season match that has no Calendario row yet.
    ''' The work is split into three Try blocks (load, header read, round loop), and the first two
    ''' end the method on failure, so the round loop never runs on a half-read document.
    ''' </summary>
    Sub Gsm_CargarCalendarioNHL(ByVal szFile As String)


        Dim iLoop As Short
        Dim nbRound As Short
        Dim TeamsStr As String

        Try
            ' Reloads from disk into the shared document even right after the caller saved it,
            ' since another loader may have replaced or cleared XmlFileEv.
            XmlFileEv = New XmlDocument
            XmlFileEv.Load(szFile)
        Catch ex As Exception

            WriteLogFutbol("Error, Gsm_CargarCalendarioNHL, Err: " & ex.ToString)
            Mdl_FuncionesLog.Enviarcorreo("", "Importar archivos Gsm NHL , Error importando", "Error importando el archivo: " & szFile & ". Gsm_CargarCalendarioNHL. ERR: " & ex.ToString, TIPO_MAIL_2)
            Exit Sub

        End Try


        Try

            ' Item(0) returns Nothing when the file has no gsmrs/competition element, and reading
            ' .Value then throws; the handler below exits without logging or mailing in that case.
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition")


            ' A missing @name or @competition_id makes SelectSingleNode return Nothing and ends
            ' the method through the same silent handler.
            strNBA.compeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)
            strNBA.idCompeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_id").Value)
            ' idCompe is fixed at 70515 whatever the feed says; every Calendario query, the
            ' jornada call and both generators use this value.
            strNBA.idCompe = 70515
            XmlEvents = Nothing

            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season")

            ' Only the first season element is read here, although the round query below spans
            ' every season in the file.
            strNBA.idSeasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@season_id").Value)
            strNBA.seasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)

            XmlEvents = Nothing

        Catch ex As Exception

            Exit Sub

        End Try


        Try


            ' Selects rounds under every season of every competition element in the file.
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season/round")
            nbRound = XmlEvents.Count
            For iLoop = 0 To XmlEvents.Count - 1

                ' round and round_id are stored for every round, including those the Select Case
                ' skips, so after the loop they describe the last round in the file.
                strNBA.round = Trim(XmlEvents.Item(iLoop).SelectSingleNode("@name").Value)
                strNBA.round_id = Trim(XmlEvents.Item(iLoop).SelectSingleNode("@round_id").Value)
                ' TeamsStr holds the round name; it is trimmed and upper-cased, so "Regular
                ' Season" and " regular season " both reach the regular-season branch.
                TeamsStr = Trim(XmlEvents.Item(iLoop).SelectSingleNode("@name").Value)
                Select Case UCase(TeamsStr)
                    Case "REGULAR SEASON"
                        ' Set again for each round so the per-match code always sees the
                        ' regular-season competition with playoff handling off.
                        strNBA.idCompe = 70515
                        strNBA.bPlayoff = False
                        CargarCalendarioNHL_RS(XmlEvents.Item(iLoop))

                    ' Pre-season and "ALL START" rounds, like any other name, are read but produce
                    ' no database work.
                    Case "PRE SEASON"


                    Case "ALL START"
                End Select
            Next iLoop
            XmlFileEv = Nothing

        Catch ex As Exception
            ' Any exception from a match, such as a missing team or date attribute, ends up here
            ' and stops the remaining matches and rounds; matches already inserted stay inserted.
            WriteLogFutbol("Error, Gsm_CargarCalendarioNHL, Err: " & ex.ToString)
            Mdl_FuncionesLog.Enviarcorreo("", "Importar archivos Gsm NHL , Error importando", "Error importando el archivo: " & szFile & ". Gsm_CargarCalendarioNHL. ERR: " & ex.ToString, TIPO_MAIL_2)
        End Try


    End Sub
    ''' <summary>
    ''' Inserts each match of one regular-season round that is missing from Calendario, then calls
    ''' PonerJornadaNBA once. Only identity, team and date attributes are read; scores are left to
    ''' the update passes.
    ''' </summary>
    Sub CargarCalendarioNHL_RS(ByVal XmlNd As XmlNode)
        xmlPar = XmlNd.SelectNodes("match")
        Dim iLoop As Short
        Dim nbImportados As Integer
        nbImportados = xmlPar.Count
        ' A round with no match elements returns before PonerJornadaNBA, so that call only runs
        ' when the round had at least one match.
        If nbImportados = 0 Then
            Exit Sub
        End If

        For iLoop = 0 To xmlPar.Count - 1

            ' strParNBA is a single shared record for all matches, so it is reset before each
            ' match is filled and before the lookups below write into it.
            Call Mdb_Basket_GSM.ResetStrParNBA()

            strParNBA.game_id = Trim(xmlPar.Item(iLoop).SelectSingleNode("@match_id").Value)

            ' Team A is treated as the home (local) side and team B as the away side throughout
            ' this module.
            strParNBA.home_team_id = Trim(xmlPar.Item(iLoop).SelectSingleNode("@team_A_id").Value)
            strParNBA.away_team_id = Trim(xmlPar.Item(iLoop).SelectSingleNode("@team_B_id").Value)

            strParNBA.home_team = Trim(xmlPar.Item(iLoop).SelectSingleNode("@team_A_name").Value)
            strParNBA.away_team = Trim(xmlPar.Item(iLoop).SelectSingleNode("@team_B_name").Value)

            ' A missing time_utc attribute throws, while an empty one yields midnight: for
            ' date_utc D, time_utc "19:30:00" gives "DT19:30:00" and time_utc "" gives
            ' "DT00:00:00".
            If Trim(xmlPar.Item(iLoop).SelectSingleNode("@time_utc").Value) = "" Then
                strParNBA.dateUTC = Trim(xmlPar.Item(iLoop).SelectSingleNode("@date_utc").Value) & _
                                "T00:00:00"
            Else
                strParNBA.dateUTC = Trim(xmlPar.Item(iLoop).SelectSingleNode("@date_utc").Value) & _
                            "T" & Trim(xmlPar.Item(iLoop).SelectSingleNode("@time_utc").Value)
            End If
            Dim idItem As String = ""
            Dim NbItem As String = ""
            ' GetCodEqGs_Gsm is called with 50 and the feed team id, and its result becomes the
            ' local team id; idItem and NbItem are cleared between the two calls so the away
            ' lookup starts from the same empty values as the home one.
            strParNBA.idLoc = Mdb_Basket_GSM.GetCodEqGs_Gsm(50, strParNBA.home_team_id, idItem, NbItem)
            idItem = ""
            NbItem = ""
            strParNBA.idVis = Mdb_Basket_GSM.GetCodEqGs_Gsm(50, strParNBA.away_team_id, idItem, NbItem)

            ' Reads strNBA.idCompe and the strParNBA fields just filled; it catches its own
            ' errors, so one bad match does not stop this loop.
            Call CasarEnCalendarioGS_SinHora()

        Next
        ' Passes the literal 70515 rather than strNBA.idCompe; the two agree because the round
        ' loop sets idCompe to that value.
        Call Mdb_Basket_GSM.PonerJornadaNBA(70515)

    End Sub

    ''' <summary>
    ''' Builds an ADODB command on bdMySqlM that binds the trimmed strParNBA.game_id to the single
    ''' "?" in Sql, so the feed id never enters the SQL text. The caller must set game_id first and
    ''' put exactly one placeholder in the query. The parameter size is the id length with a floor
    ''' of 1: an id of "12345" gets size 5 and an empty id gets size 1.
    ''' </summary>
    Private Function ComandoCalendarioGsm(ByVal Sql As String) As ADODB.Command
        Dim cmd As New ADODB.Command
        Dim idGsm As String = Trim(strParNBA.game_id)
        cmd.ActiveConnection = bdMySqlM
        cmd.CommandText = Sql
        cmd.CommandType = CommandTypeEnum.adCmdText
        cmd.Parameters.Append(cmd.CreateParameter("idCalGsm", DataTypeEnum.adVarChar, _
                              ParameterDirectionEnum.adParamInput, Math.Max(1, Len(idGsm)), idGsm))
        Return cmd
    End Function

    ''' <summary>
    ''' Inserts the current strParNBA match into Calendario when no row of this competition carries
    ''' its feed id yet. An existing row is left untouched, so rerunning the same file adds no
    ''' duplicates and does not refresh dates or teams. The caller must fill strNBA.idCompe,
    ''' game_id, idLoc, idVis and dateUTC.
    ''' </summary>
    Sub CasarEnCalendarioGS_SinHora()
        Dim Sql As String
        Dim rec As Recordset

        Sql = "SELECT * FROM Calendario"
        ' idCompe is numeric and concatenated into the text; only the feed id goes through the
        ' parameter.
        Sql = Sql & " WHERE idCompe = " & Trim(strNBA.idCompe)
        Sql = Sql & " AND idCalGsm = ?"

        rec = New ADODB.Recordset

        Try

            ' A dynamic cursor with optimistic locking lets the same recordset take AddNew and
            ' Update; ADO's default forward-only, read-only open would not allow the insert.
            rec.Open(ComandoCalendarioGsm(Sql), , CursorTypeEnum.adOpenDynamic, _
                     LockTypeEnum.adLockOptimistic)

            ' Row already present: the recordset is closed and nothing is written.
            If Not rec.EOF Then
                rec.Close()
                rec = Nothing
            Else
                rec.AddNew()


                rec.Fields("idCompe").Value = strNBA.idCompe
                rec.Fields("idCalGsm").Value = strParNBA.game_id
                rec.Fields("idloc").Value = strParNBA.idLoc
                rec.Fields("idVis").Value = strParNBA.idVis
                ' GetIdCal supplies the local match id for the new row.
                rec.Fields("idCal").Value = Mdb_Basket_GSM.GetIdCal(strNBA.idCompe)
                ' Team names come from the local team records through the mapped ids, not from the
                ' feed's names.
                rec.Fields("nbLoc").Value = GetAttrEquipoGs(strParNBA.idLoc, "nbEquipo")
                rec.Fields("nbVis").Value = GetAttrEquipoGs(strParNBA.idVis, "nbEquipo")
                rec.Fields("FechaUTC").Value = strParNBA.dateUTC
                Dim StrTm As String = ""
                ' Fecha and Hora both come from this call: StrTm is the buffer handed to
                ' FechaLocal and is then written as Hora.
                rec.Fields("Fecha").Value = Mdb_Basket_GSM.FechaLocal(StrTm)
                rec.Fields("Hora").Value = StrTm
                ' Both country fields are fixed to "USA" for every inserted match.
                rec.Fields("PaisLoc").Value = "USA"
                rec.Fields("PaisVis").Value = "USA"
                ' New rows start in state 0; the update passes write 7 once the feed reports
                ' PLAYED.
                rec.Fields("idEstado").Value = 0
                ' CInt needs a numeric stadium id. Otherwise the exception is caught and logged
                ' below and the new row is never saved.
                rec.Fields("idEstadio").Value = CInt(GetAttrEquipoGs(strParNBA.idLoc, "idEstadio"))
                rec.Fields("FechaNBA").Value = Mdb_Basket_GSM.FechaNBA(strParNBA.dateUTC)
                ' CodFase and Jornada start at 0 for every inserted row.
                rec.Fields("CodFase").Value = 0
                rec.Fields("Jornada").Value = 0
                ' FechaHora and usr are shared fields; usr becomes yyyyMMdd-<Maquina>-AUTO de GSM,
                ' recording the machine and the day that created the row.
                FechaHora = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & _
                            String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & _
                            String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
                usr = FechaHora & "-" & Maquina & "-AUTO de GSM"
                rec.Fields("usrAlta").Value = usr
                rec.Update()
                StrTm = "No existia en el calendario de Ejemplo Deportes el partido de la competicion " & strNBA.compeOE & vbCrLf
                StrTm = StrTm & "FechaUTC: " & strParNBA.dateUTC & vbCrLf
                StrTm = StrTm & "Eq Loc: " & strParNBA.home_team & "(" & Trim(strParNBA.home_team_id) & ")" & vbCrLf
                StrTm = StrTm & "Eq Vis: " & strParNBA.away_team & "(" & Trim(strParNBA.away_team_id) & ")" & vbCrLf
                StrTm = StrTm & "GSM idPartido: " & Trim(strParNBA.game_id) & vbCrLf

                StrTm = StrTm & "Casa el partido utilizando el mantenimiento de calendarios o pon bien sus datos (Fecha UTC, local Visitante)."


                rec.Close()
                rec = Nothing

            End If

        Catch ex As Exception
            ' Logged per match and the recordset closed through CerrarRecordset, so the caller's
            ' loop carries on with the next match.
            WriteLogFutbol("Error, CasarEnCalendarioGS_SinHora, partido " & Trim(strParNBA.game_id) & ", Err: " & ex.ToString)
            CerrarRecordset(rec)
        End Try


    End Sub

    ''' <summary>
    ''' Reads a saved results file and records scores for regular-season matches the feed marks as
    ''' played. bEnviarCalendarioClfNHL is cleared once per file and ActualizarResultadosDia_NHL_RS
    ''' only ever sets it, so once one round reports a change, later rounds in the same file also
    ''' regenerate output.
    ''' </summary>
    Sub Gsm_ActualizaResultadosDiaNHL(ByVal szFile As String)
        bEnviarCalendarioClfNHL = False
        Dim iLoop As Short
        Dim nbRound As Short
        Dim TeamsStr As String

        Try
            XmlFileEv = New XmlDocument
            XmlFileEv.Load(szFile)
        Catch ex As Exception

            ' Failures in all three stages of this method are mailed with TIPO_MAIL_1 and not
            ' written to the log file.
            Enviarcorreo(szFile, "Importer de Resultados : Error actualizando resultados GSM hockey", "GSM_ActualizarResultadosDiaNHL, err: " & ex.ToString, TIPO_MAIL_1)
            Exit Sub

        End Try


        Try

            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition")
            ' An empty competition list means there is nothing to process: the local copy is
            ' deleted and the method returns without mail, and the caller then runs its move step
            ' on the same path.
            If XmlEvents.Count > 0 Then

                strNBA.compeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)
                strNBA.idCompeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_id").Value)
                strNBA.idCompe = 70515
                XmlEvents = Nothing

                XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season")

                ' Season Item(0) is not checked, so a competition without a season throws and is
                ' mailed by the handler below.
                strNBA.idSeasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@season_id").Value)
                strNBA.seasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)

                XmlEvents = Nothing
            Else
                XmlEvents = Nothing
                My.Computer.FileSystem.DeleteFile(szFile)
                Exit Sub
            End If

        Catch ex As Exception
            Enviarcorreo(szFile, "Importer de Resultados : Error actualizando resultados GSM hockey", "GSM_ActualizarResultadosDiaNHL, err: " & ex.ToString, TIPO_MAIL_1)
            Exit Sub
        End Try

        Try


            ' Same round selection and name matching as in Gsm_CargarCalendarioNHL.
            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season/round")
            nbRound = XmlEvents.Count
            For iLoop = 0 To XmlEvents.Count - 1

                strNBA.round = Trim(XmlEvents.Item(iLoop).SelectSingleNode("@name").Value)
                strNBA.round_id = Trim(XmlEvents.Item(iLoop).SelectSingleNode("@round_id").Value)
                TeamsStr = Trim(XmlEvents.Item(iLoop).SelectSingleNode("@name").Value)
                Select Case UCase(TeamsStr)
                    Case "REGULAR SEASON"
                        strNBA.idCompe = 70515
                        strNBA.bPlayoff = False
                        ' Only regular-season rounds reach the result update.
                        Call ActualizarResultadosDia_NHL_RS(XmlEvents.Item(iLoop))

                    Case "PRE SEASON"


                    Case "ALL START"

                End Select
            Next iLoop
            XmlFileEv = Nothing

        Catch ex As Exception
            Enviarcorreo(szFile, "Importer de Resultados : Error actualizando resultados GSM hockey", "GSM_ActualizarResultadosDiaNHL, err: " & ex.ToString, TIPO_MAIL_1)
        End Try

    End Sub
    ''' <summary>
    ''' Reads every match of one round and, for each one the feed marks PLAYED, writes its scores
    ''' through ActualizarResultado. If any row changed, one calendar XML and one standings
    ''' regeneration run for the competition once the round is finished.
    ''' </summary>
    Sub ActualizarResultadosDia_NHL_RS(ByVal XmlNodo As XmlNode)

        xmlPar = XmlNodo.SelectNodes("match")
        Dim iLoop As Short
        Dim nbImportados As Integer
        nbImportados = xmlPar.Count
        For iLoop = 0 To xmlPar.Count - 1

            Call Mdb_Basket_GSM.ResetStrParNBA()

            strParNBA.game_id = Trim(xmlPar.Item(iLoop).SelectSingleNode("@match_id").Value)

            strParNBA.home_team_id = Trim(xmlPar.Item(iLoop).SelectSingleNode("@team_A_id").Value)
            strParNBA.away_team_id = Trim(xmlPar.Item(iLoop).SelectSingleNode("@team_B_id").Value)

            strParNBA.home_team = Trim(xmlPar.Item(iLoop).SelectSingleNode("@team_A_name").Value)
            strParNBA.away_team = Trim(xmlPar.Item(iLoop).SelectSingleNode("@team_B_name").Value)
            If Trim(xmlPar.Item(iLoop).SelectSingleNode("@time_utc").Value) = "" Then
                strParNBA.dateUTC = Trim(xmlPar.Item(iLoop).SelectSingleNode("@date_utc").Value) & _
                                "T00:00:00"
            Else
                strParNBA.dateUTC = Trim(xmlPar.Item(iLoop).SelectSingleNode("@date_utc").Value) & _
                            "T" & Trim(xmlPar.Item(iLoop).SelectSingleNode("@time_utc").Value)

            End If

            Dim idItem As String = ""
            Dim NbItem As String = ""
            ' Same team mapping as in the loader; ActualizarResultado still finds the row by
            ' competition and feed id only, not by these team ids.
            strParNBA.idLoc = Mdb_Basket_GSM.GetCodEqGs_Gsm(50, strParNBA.home_team_id, idItem, NbItem)
            idItem = ""
            NbItem = ""
            strParNBA.idVis = Mdb_Basket_GSM.GetCodEqGs_Gsm(50, strParNBA.away_team_id, idItem, NbItem)

            ' Each score attribute is read in its own Try: a missing attribute makes
            ' SelectSingleNode return Nothing and .Value throw, and the value then becomes "" so
            ' IsNumeric skips that column later instead of the whole match failing.
            Try
                ' p1s_A to p3s_A go to ResL1 to ResL3; p4s_A and p4s_B are never read here, so
                ' ActualizarResultado sees whatever ResetStrParNBA left in them.
                strParNBA.p1s_A = Trim(xmlPar.Item(iLoop).SelectSingleNode("@p1s_A").Value)
            Catch ex As Exception
                strParNBA.p1s_A = ""
            End Try
            Try
                strParNBA.p2s_A = Trim(xmlPar.Item(iLoop).SelectSingleNode("@p2s_A").Value)
            Catch ex As Exception
                strParNBA.p2s_A = ""
            End Try
            Try
                strParNBA.p3s_A = Trim(xmlPar.Item(iLoop).SelectSingleNode("@p3s_A").Value)
            Catch ex As Exception
                strParNBA.p3s_A = ""

            End Try
            Try
                ' The eps and ps pairs only decide the RotL and RotV flags in ActualizarResultado,
                ' never a score column.
                strParNBA.eps_A = Trim(xmlPar.Item(iLoop).SelectSingleNode("@eps_A").Value)
            Catch ex As Exception
                strParNBA.eps_A = ""

            End Try
            Try
                strParNBA.ps_A = Trim(xmlPar.Item(iLoop).SelectSingleNode("@ps_A").Value)
            Catch ex As Exception
                strParNBA.ps_A = ""
            End Try

            Try
                strParNBA.p1s_B = Trim(xmlPar.Item(iLoop).SelectSingleNode("@p1s_B").Value)
            Catch ex As Exception
                strParNBA.p1s_B = ""
            End Try
            Try
                strParNBA.p2s_B = Trim(xmlPar.Item(iLoop).SelectSingleNode("@p2s_B").Value)
            Catch ex As Exception
                strParNBA.p2s_B = ""
            End Try
            Try
                strParNBA.p3s_B = Trim(xmlPar.Item(iLoop).SelectSingleNode("@p3s_B").Value)
            Catch ex As Exception
                strParNBA.p3s_B = ""

            End Try
            Try
                strParNBA.eps_B = Trim(xmlPar.Item(iLoop).SelectSingleNode("@eps_B").Value)
            Catch ex As Exception
                strParNBA.eps_B = ""
            End Try
            Try
                strParNBA.ps_B = Trim(xmlPar.Item(iLoop).SelectSingleNode("@ps_B").Value)
            Catch ex As Exception
                strParNBA.ps_B = ""
            End Try
            Try
                ' fs_A and fs_B become ResLoc and ResVis.
                strParNBA.fs_A = Trim(xmlPar.Item(iLoop).SelectSingleNode("@fs_A").Value)
            Catch ex As Exception
                strParNBA.fs_A = ""

            End Try
            Try
                strParNBA.fs_B = Trim(xmlPar.Item(iLoop).SelectSingleNode("@fs_B").Value)
            Catch ex As Exception
                strParNBA.fs_B = ""
            End Try

            ' A missing status attribute leaves status empty, so the match is skipped like any
            ' other match that is not played.
            Try
                strParNBA.status = Trim(xmlPar.Item(iLoop).SelectSingleNode("@status").Value)
            Catch ex As Exception
                strParNBA.status = ""

            End Try
            ' Case-insensitive test on the trimmed text; FIXTURE and every other status leave the
            ' row untouched, and 7 is the state written for played matches.
            If UCase(strParNBA.status) = "PLAYED" Then
                strParNBA.idEstado = 7
                ' The flag only ever goes from False to True here.
                If ActualizarResultado() Then bEnviarCalendarioClfNHL = True

            End If



        Next
        ' Checked once after all matches of the round, so several changed matches cause a single
        ' regeneration.
        If bEnviarCalendarioClfNHL Then

            OE_DllGenerador = New OE_DLL_XML_MYSQL.Generar
            Dim ParamsCal As String
            Dim mensaje_Recibido_Cal As String
            Dim resultado_Cal As Integer
            ' Parameter string for the calendar generator: "COM=70515" for the fixed competition
            ' id.
            ParamsCal = "COM=" & Trim(strNBA.idCompe)
            mensaje_Recibido_Cal = ""
            Try

                ' "CAL" is passed as the generator kind; a non-zero return is treated as failure,
                ' and mensaje_Recibido_Cal, cleared before the call, is reported with it.
                resultado_Cal = OE_DllGenerador.Generar_Xml(bdMySqlM, "CAL", Mdl_Globales.Unidad_Servidor, Unidad_Almacen, _
                                                "\Drasara\Flash\", Unidad_Online, Directorio_Online, ParamsCal, _
                                                mensaje_Recibido_Cal)
                If resultado_Cal <> 0 Then

                    WriteLog("Error Generando calendario (CNC), Importando resultados de la NHL de GSM, err:" & mensaje_Recibido_Cal)
                    Mdl_FuncionesLog.Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", _
                                                    "Importando resultados de la NHL de GSM, err: " & Trim(resultado_Cal) & ", " & mensaje_Recibido_Cal, TIPO_MAIL_1)


                End If

            Catch ex As Exception

                Mdl_FuncionesLog.Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", _
                                               "Importando resultados de la NHL de GSM, err: " & ex.ToString, TIPO_MAIL_1)

            End Try
            'generarmos la clasificación
            AddTextoTimerAct("Vamos a generar la clasificación para la competición " & Trim(strNBA.compeOE))
            OE_DllClasificacion = New GARRITOR.GARRITOR


            ParamsCal = ""
            ' Builds "COM=70515&FAS=0&JORINI=0&JORFIN=0&XMLCODUNICO=0&XML=1&CLFFIN=0" for the
            ' fixed competition id.
            ParamsCal = "COM=" & Trim(strNBA.idCompe)
            ParamsCal = ParamsCal & "&FAS=0"
            ParamsCal = ParamsCal & "&JORINI=0"
            ParamsCal = ParamsCal & "&JORFIN=0"
            ParamsCal = ParamsCal & "&XMLCODUNICO=0"
            ParamsCal = ParamsCal & "&XML=1"
            ParamsCal = ParamsCal & "&CLFFIN=0"
            mensaje_Recibido_Cal = ""


            Try


                OE_DllClasificacion = New GARRITOR.GARRITOR

                ' This call takes DiscoOnline as its online drive argument, while the calendar
                ' call uses Unidad_Online.
                resultado_Cal = OE_DllClasificacion.Generar_Clasificacion(bdMySqlM, Mdl_Globales.Unidad_Servidor, Unidad_Almacen, _
                                                                          "\Drasara\Flash\", DiscoOnline, Directorio_Online, _
                                                                          ParamsCal, mensaje_Recibido_Cal)

                If resultado_Cal <> 0 Then

                    Mdl_FuncionesLog.Enviarcorreo("", "Importer de Resultados : Error Generando clasificacion", _
                                                  "Competicion: " & Trim(strNBA.compeOE) & ", ID = " & _
                                                   Trim(strNBA.idCompe) & _
                                                   " Comprueba todo. Si se repite continuamente, ademas de avisar, envialo manualmente. " & _
                                                   " Error Generando clasificacion, llamando a OE_DllGenerador.Generar_Xml, err: " & _
                                                   mensaje_Recibido_Cal, TIPO_MAIL_1)


                End If

            Catch ex As Exception

                Mdl_FuncionesLog.Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", _
                                           "Importando resultados de la NHL de GSM, err: " & ex.ToString, TIPO_MAIL_1)

            End Try

            OE_DllGenerador = Nothing
        End If


    End Sub

    ''' <summary>
    ''' Applies the strParNBA result to the Calendario row found by competition and feed id, writing
    ''' only columns whose value differs, and returns True when anything was written. It returns
    ''' False when the row is missing, when nothing changed, or when an error was caught and logged
    ''' and mailed.
    ''' </summary>
    Function ActualizarResultado() As Boolean

        Dim bRes As Boolean = False
        Dim bActualizado As Boolean = False

        Try


            Dim rec As Recordset
            Dim Sql As String

            Sql = "SELECT * FROM Calendario WHERE idCompe = " & Trim(strNBA.idCompe)
            Sql = Sql & " AND idCalGsm = ?"

            rec = New ADODB.Recordset

            rec.Open(ComandoCalendarioGsm(Sql), , CursorTypeEnum.adOpenDynamic, _
                        LockTypeEnum.adLockOptimistic)

            If Not rec.EOF Then
                ' The local match id is copied to strParNBA.idPartidoGs whether or not anything
                ' else changes.
                strParNBA.idPartidoGs = rec.Fields("idCal").Value
                ' A state change on its own is enough for the row to count as updated.
                If rec.Fields("idEstado").Value <> strParNBA.idEstado Then

                    rec.Fields("idEstado").Value = strParNBA.idEstado
                    ' Playoff handling only runs when strNBA.bPlayoff is set; both round loops in
                    ' this module set it to False before calling, so on these paths Clf is not
                    ' recalculated.
                    If strNBA.bPlayoff Then
                        If strParNBA.idEstado = 7 Then
                            ' strF1 gets the match's competition, phase, jornada and teams before
                            ' CalcularResultadoPlayOffMySql is called with strNBA.nVictorias; its
                            ' result goes into Clf.
                            strF1.idCompe = strNBA.idCompe
                            strF1.CodFase = rec.Fields("codFase").Value
                            strF1.Jornada = rec.Fields("Jornada").Value
                            strF1.idLoc = rec.Fields("idLoc").Value
                            strF1.idVis = rec.Fields("idVis").Value
                            rec.Fields("Clf").Value = CalcularResultadoPlayOffMySql(strNBA.nVictorias)
                        End If
                    End If
                    bActualizado = True

                End If
                ' Every score column follows the same rule: only a numeric feed value is applied,
                ' and only if it differs from the stored one. A value of "" or "-" is ignored, so
                ' a missing score never clears a stored one.
                If IsNumeric(strParNBA.fs_A) Then
                    If rec.Fields("ResLoc").Value <> CInt(strParNBA.fs_A) Then
                        rec.Fields("ResLoc").Value = CInt(strParNBA.fs_A)
                        bActualizado = True
                    End If

                End If
                If IsNumeric(strParNBA.fs_B) Then
                    If rec.Fields("ResVis").Value <> CInt(strParNBA.fs_B) Then
                        rec.Fields("ResVis").Value = CInt(strParNBA.fs_B)
                        bActualizado = True
                    End If

                End If

                If IsNumeric(strParNBA.p1s_A) Then

                    If rec.Fields("ResL1").Value <> CInt(strParNBA.p1s_A) Then

                        rec.Fields("ResL1").Value = CInt(strParNBA.p1s_A)
                        bActualizado = True

                    End If
                End If
                If IsNumeric(strParNBA.p2s_A) Then

                    If rec.Fields("ResL2").Value <> CInt(strParNBA.p2s_A) Then

                        rec.Fields("ResL2").Value = CInt(strParNBA.p2s_A)
                        bActualizado = True

                    End If
                End If

                If IsNumeric(strParNBA.p3s_A) Then

                    If rec.Fields("ResL3").Value <> CInt(strParNBA.p3s_A) Then

                        rec.Fields("ResL3").Value = CInt(strParNBA.p3s_A)
                        bActualizado = True

                    End If

                End If
                ' ResL4 and ResV4 change only if p4s_A and p4s_B hold numeric text, and no loop in
                ' this module reads them from the feed.
                If IsNumeric(strParNBA.p4s_A) Then

                    If rec.Fields("ResL4").Value <> CInt(strParNBA.p4s_A) Then

                        rec.Fields("ResL4").Value = CInt(strParNBA.p4s_A)
                        bActualizado = True

                    End If

                End If


                If IsNumeric(strParNBA.p1s_B) Then
                    If rec.Fields("ResV1").Value <> CInt(strParNBA.p1s_B) Then

                        rec.Fields("ResV1").Value = CInt(strParNBA.p1s_B)
                        bActualizado = True

                    End If

                End If
                If IsNumeric(strParNBA.p2s_B) Then

                    If rec.Fields("ResV2").Value <> CInt(strParNBA.p2s_B) Then

                        rec.Fields("ResV2").Value = CInt(strParNBA.p2s_B)
                        bActualizado = True

                    End If

                End If
                If IsNumeric(strParNBA.p3s_B) Then

                    If rec.Fields("ResV3").Value <> CInt(strParNBA.p3s_B) Then

                        rec.Fields("ResV3").Value = CInt(strParNBA.p3s_B)
                        bActualizado = True

                    End If

                End If
                If IsNumeric(strParNBA.p4s_B) Then

                    If rec.Fields("ResV4").Value <> CInt(strParNBA.p4s_B) Then

                        rec.Fields("ResV4").Value = CInt(strParNBA.p4s_B)
                        bActualizado = True

                    End If

                End If

                ' When both ps values are numeric, a ps_A equal to the text "1" sets RotV=1 and
                ' RotL=0, and any other numeric ps_A sets RotL=1 and RotV=0. The test is on text,
                ' so "01" takes the second branch. The change check only looks at the flag being
                ' raised.
                If IsNumeric(strParNBA.ps_A) And IsNumeric(strParNBA.ps_B) Then


                    If strParNBA.ps_A = "1" Then
                        If rec.Fields("RotV").Value <> 1 Then
                            rec.Fields("RotV").Value = 1
                            rec.Fields("RotL").Value = 0
                            bActualizado = True
                        End If

                    Else

                        If rec.Fields("RotL").Value <> 1 Then
                            rec.Fields("RotL").Value = 1
                            rec.Fields("RotV").Value = 0
                            bActualizado = True
                        End If
                    End If

                End If
                ' The eps pair is checked after the ps pair with the same rule, so when both pairs
                ' are numeric eps decides the final flags: ps_A "0", ps_B "1" first sets RotL=1,
                ' then eps_A "1", eps_B "0" sets RotV=1 and RotL=0.
                If IsNumeric(strParNBA.eps_A) And IsNumeric(strParNBA.eps_B) Then

                    If strParNBA.eps_A = "1" Then
                        If rec.Fields("RotV").Value <> 1 Then
                            rec.Fields("RotV").Value = 1
                            rec.Fields("RotL").Value = 0
                            bActualizado = True
                        End If

                    Else
                        If rec.Fields("RotL").Value <> 1 Then
                            rec.Fields("RotL").Value = 1
                            rec.Fields("RotV").Value = 0
                            bActualizado = True
                        End If
                    End If

                End If

                ' The write is skipped when nothing changed, so an unchanged match costs no update
                ' and returns False.
                If bActualizado Then rec.Update()
            End If
            rec.Close()
            rec = Nothing
            ' Reached only without an exception; after a failure bRes stays False, so a failed
            ' match never triggers regeneration.
            bRes = bActualizado
            If bActualizado Then bRes = True
        Catch ex As Exception
            ' strNBA.compeOE is never assigned in this module; the message shows whatever value
            ' the shared record holds.
            WriteLogFutbol("Error importando resultados de " & strNBA.compeOE & ", error: " & ex.ToString)
            Enviarcorreo("", "Importer de Resultados . Error importando resultados de  " & strNBA.compeOE & " ActualizarResultado, err:", ex.ToString, TIPO_MAIL_2)

        End Try
        Return bRes
    End Function


    ''' <summary>
    ''' Loads a saved calendar file and passes every regular-season round to
    ''' ActualizarCalendarioNHL_RS. Unlike Gsm_CargarCalendarioNHL, a file without a competition
    ''' element here throws into a handler that mails the error.
    ''' </summary>
    Sub Gsm_ActualizarCalendario_NHL(ByVal szFile As String)
        Dim iLoop As Short
        Dim nbRound As Short
        Dim TeamsStr As String
        Try
            XmlFileEv = New XmlDocument
            XmlFileEv.Load(szFile)
        Catch ex As Exception

            WriteLogFutbol("Error, Gsm_ActualizarCalendario_MLB, Err: " & ex.ToString)
            Enviarcorreo(szFile, "Importer de Resultados , Importar archivos Gsm NHL , Error importando", _
                         "Error importando el archivo: " & szFile & ". Gsm_ActualizarCalendario_MLB. ERR: " & ex.ToString, TIPO_MAIL_2)
            Exit Sub

        End Try


        Try

            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition")


            strNBA.compeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)
            strNBA.idCompeGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_id").Value)
            strNBA.idCompe = 70515
            XmlEvents = Nothing

            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season")

            strNBA.idSeasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@season_id").Value)
            strNBA.seasonGsm = Trim(XmlEvents.Item(0).SelectSingleNode("@name").Value)

            XmlEvents = Nothing

        Catch ex As Exception

            Enviarcorreo(szFile, "Importer de Resultados , Importar archivos Gsm NHL , Error importando", _
                         "Error importando el archivo: " & szFile & ". Gsm_ActualizarCalendario_MLB. ERR: " & ex.ToString, TIPO_MAIL_2)
            Exit Sub


        End Try


        Try


            XmlEvents = XmlFileEv.SelectNodes("gsmrs/competition/season/round")
            nbRound = XmlEvents.Count
            For iLoop = 0 To XmlEvents.Count - 1

                strNBA.round = Trim(XmlEvents.Item(iLoop).SelectSingleNode("@name").Value)
                strNBA.round_id = Trim(XmlEvents.Item(iLoop).SelectSingleNode("@round_id").Value)
                TeamsStr = Trim(XmlEvents.Item(iLoop).SelectSingleNode("@name").Value)
                Select Case UCase(TeamsStr)
                    Case "REGULAR SEASON"
                        strNBA.idCompe = 70515
                        strNBA.bPlayoff = False
                        ' Each call clears and may set bEnviarCalendarioClfNHL itself, so
                        ' regeneration is decided round by round.
                        ActualizarCalendarioNHL_RS(XmlEvents.Item(iLoop))

                    Case "PRE SEASON"


                    Case "ALL START"

                End Select
            Next iLoop
            XmlFileEv = Nothing

        Catch ex As Exception
            Enviarcorreo(szFile, "Importer de Resultados , Importar archivos Gsm NHL , Error importando", _
                             "Error importando el archivo: " & szFile & ". Gsm_ActualizarCalendario_MLB. ERR: " & ex.ToString, TIPO_MAIL_2)

        End Try
    End Sub

    ''' <summary>
    ''' Refreshes every match of one round through ActualizarEnCalendarioGs, whatever its status,
    ''' then regenerates calendar XML and standings once if any row changed.
    ''' </summary>
    Sub ActualizarCalendarioNHL_RS(ByVal XmlNd As XmlNode)
        ' Cleared per round here, while the results path clears the flag once per file.
        bEnviarCalendarioClfNHL = False

        xmlPar = XmlNd.SelectNodes("match")
        Dim iLoop As Short
        Dim nbImportados As Integer
        nbImportados = xmlPar.Count
        For iLoop = 0 To xmlPar.Count - 1

            Call Mdb_Basket_GSM.ResetStrParNBA()

            strParNBA.game_id = Trim(xmlPar.Item(iLoop).SelectSingleNode("@match_id").Value)

            strParNBA.home_team_id = Trim(xmlPar.Item(iLoop).SelectSingleNode("@team_A_id").Value)
            strParNBA.away_team_id = Trim(xmlPar.Item(iLoop).SelectSingleNode("@team_B_id").Value)

            strParNBA.home_team = Trim(xmlPar.Item(iLoop).SelectSingleNode("@team_A_name").Value)
            strParNBA.away_team = Trim(xmlPar.Item(iLoop).SelectSingleNode("@team_B_name").Value)
            If Trim(xmlPar.Item(iLoop).SelectSingleNode("@time_utc").Value) = "" Then
                strParNBA.dateUTC = Trim(xmlPar.Item(iLoop).SelectSingleNode("@date_utc").Value) & _
                                "T00:00:00"
            Else
                strParNBA.dateUTC = Trim(xmlPar.Item(iLoop).SelectSingleNode("@date_utc").Value) & _
                            "T" & Trim(xmlPar.Item(iLoop).SelectSingleNode("@time_utc").Value)

            End If
            Dim idItem As String = ""
            Dim NbItem As String = ""
            strParNBA.idLoc = Mdb_Basket_GSM.GetCodEqGs_Gsm(50, strParNBA.home_team_id, idItem, NbItem)
            idItem = ""
            NbItem = ""
            strParNBA.idVis = Mdb_Basket_GSM.GetCodEqGs_Gsm(50, strParNBA.away_team_id, idItem, NbItem)

            Try
                ' Same optional score reads as the results path: a missing attribute becomes ""
                ' and is ignored when writing.
                strParNBA.p1s_A = Trim(xmlPar.Item(iLoop).SelectSingleNode("@p1s_A").Value)
            Catch ex As Exception
                strParNBA.p1s_A = ""
            End Try
            Try
                strParNBA.p2s_A = Trim(xmlPar.Item(iLoop).SelectSingleNode("@p2s_A").Value)
            Catch ex As Exception
                strParNBA.p2s_A = ""
            End Try
            Try
                strParNBA.p3s_A = Trim(xmlPar.Item(iLoop).SelectSingleNode("@p3s_A").Value)

            Catch ex As Exception
                strParNBA.p3s_A = ""

            End Try
            Try
                strParNBA.eps_A = Trim(xmlPar.Item(iLoop).SelectSingleNode("@eps_A").Value)
            Catch ex As Exception
                strParNBA.eps_A = ""

            End Try
            Try
                strParNBA.ps_A = Trim(xmlPar.Item(iLoop).SelectSingleNode("@ps_A").Value)
            Catch ex As Exception
                strParNBA.ps_A = ""
            End Try

            Try
                strParNBA.p1s_B = Trim(xmlPar.Item(iLoop).SelectSingleNode("@p1s_B").Value)
            Catch ex As Exception
                strParNBA.p1s_B = ""
            End Try
            Try
                strParNBA.p2s_B = Trim(xmlPar.Item(iLoop).SelectSingleNode("@p2s_B").Value)
            Catch ex As Exception
                strParNBA.p2s_B = ""
            End Try
            Try
                strParNBA.p3s_B = Trim(xmlPar.Item(iLoop).SelectSingleNode("@p3s_B").Value)
            Catch ex As Exception
                strParNBA.p3s_B = ""

            End Try
            Try
                strParNBA.eps_B = Trim(xmlPar.Item(iLoop).SelectSingleNode("@eps_B").Value)
            Catch ex As Exception
                strParNBA.eps_B = ""
            End Try

            Try
                strParNBA.fs_A = Trim(xmlPar.Item(iLoop).SelectSingleNode("@fs_A").Value)
            Catch ex As Exception
                strParNBA.fs_A = ""

            End Try
            Try
                strParNBA.fs_B = Trim(xmlPar.Item(iLoop).SelectSingleNode("@fs_B").Value)
            Catch ex As Exception
                strParNBA.fs_B = ""
            End Try
            Try
                strParNBA.ps_B = Trim(xmlPar.Item(iLoop).SelectSingleNode("@ps_B").Value)
            Catch ex As Exception
                strParNBA.ps_B = ""
            End Try

            ' PLAYED maps to 7, and FIXTURE, any other value or a missing attribute map to 0.
            ' Because every match is written, a row stored as 7 goes back to 0 if the feed no
            ' longer reports PLAYED.
            Try
                strParNBA.status = Trim(xmlPar.Item(iLoop).SelectSingleNode("@status").Value)
                Select Case UCase(strParNBA.status)
                    Case "PLAYED"
                        strParNBA.idEstado = 7
                    Case "FIXTURE"
                        strParNBA.idEstado = 0
                    Case Else
                        strParNBA.idEstado = 0
                End Select
            Catch ex As Exception
                strParNBA.status = ""
                strParNBA.idEstado = 0

            End Try

            ' A match with no Calendario row returns False and is skipped.
            If ActualizarEnCalendarioGs() Then bEnviarCalendarioClfNHL = True

        Next

        ' One regeneration per round, however many matches changed.
        If bEnviarCalendarioClfNHL Then

            OE_DllGenerador = New OE_DLL_XML_MYSQL.Generar
            Dim ParamsCal As String
            Dim mensaje_Recibido_Cal As String
            Dim resultado_Cal As Integer
            ParamsCal = "COM=" & Trim(strNBA.idCompe)
            mensaje_Recibido_Cal = ""
            Try

                resultado_Cal = OE_DllGenerador.Generar_Xml(bdMySqlM, "CAL", Mdl_Globales.Unidad_Servidor, Unidad_Almacen, _
                                                "\Drasara\Flash\", Unidad_Online, Directorio_Online, ParamsCal, _
                                                mensaje_Recibido_Cal)
                If resultado_Cal <> 0 Then

                    WriteLog("Error Generando calendario (CNC), archivo: " & strPartidoF1_F3.FicheroF1_F3 & ", err:" & mensaje_Recibido_Cal)
                    Mdl_FuncionesLog.Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", _
                                                    "Importando resultados de la NHL de GSM, err: " & Trim(resultado_Cal) & ", " & mensaje_Recibido_Cal, TIPO_MAIL_1)


                End If

            Catch ex As Exception

                Mdl_FuncionesLog.Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", _
                                               "Importando resultados de la NHL de GSM, err: " & ex.ToString, TIPO_MAIL_1)

            End Try

            Try

                ' Same standings parameters and drives as in the results path; here the generator
                ' is released inside the Try.
                OE_DllClasificacion = New GARRITOR.GARRITOR


                ParamsCal = ""
                ParamsCal = "COM=" & Trim(strNBA.idCompe)
                ParamsCal = ParamsCal & "&FAS=0"
                ParamsCal = ParamsCal & "&JORINI=0"
                ParamsCal = ParamsCal & "&JORFIN=0"
                ParamsCal = ParamsCal & "&XMLCODUNICO=0"
                ParamsCal = ParamsCal & "&XML=1"
                ParamsCal = ParamsCal & "&CLFFIN=0"
                mensaje_Recibido_Cal = ""
                OE_DllClasificacion = New GARRITOR.GARRITOR

                resultado_Cal = OE_DllClasificacion.Generar_Clasificacion(bdMySqlM, Mdl_Globales.Unidad_Servidor, Unidad_Almacen, _
                                                                          "\Drasara\Flash\", DiscoOnline, Directorio_Online, _
                                                                          ParamsCal, mensaje_Recibido_Cal)


                If resultado_Cal <> 0 Then

                    Mdl_FuncionesLog.Enviarcorreo("", "Importer de Resultados : Error Generando clasificacion", _
                                                  "Competicion: " & Trim(strNBA.compeOE) & ", ID = " & _
                                                   Trim(strNBA.idCompe) & _
                                                   " Comprueba todo. Si se repite continuamente, ademas de avisar, envialo manualmente. " & _
                                                   " Error Generando clasificacion, llamando a OE_DllGenerador.Generar_Xml, err: " & _
                                                   Trim(resultado_Cal) & ", " & mensaje_Recibido_Cal, TIPO_MAIL_1)


                End If
                OE_DllClasificacion = Nothing
            Catch ex As Exception

                Mdl_FuncionesLog.Enviarcorreo("", "Importer de Resultados : Error Generando clasificación", _
                                           "Importando resultados de la NHL de GSM, err: " & ex.ToString, TIPO_MAIL_1)

            End Try
            OE_DllGenerador = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Used by the calendar pass: writes state, scores and RotL/RotV flags by the same rules as
    ''' ActualizarResultado, without the playoff Clf step, and also moves the match to a new date
    ''' and jornada when the feed's UTC date text differs. Returns True only when the row was
    ''' updated.
    ''' </summary>
    Function ActualizarEnCalendarioGs() As Boolean
        Dim bRes As Boolean = False
        Dim bActualizado As Boolean = False
        Try


            Dim rec As Recordset
            Dim Sql As String
            Dim StrNbjor, StrTm, StrFec, StrAux As String
            Dim jorOld As Short
            ' Same parameterised lookup as ActualizarResultado; a missing row means nothing is
            ' written and False is returned.
            Sql = "SELECT * FROM Calendario WHERE idCompe = " & Trim(strNBA.idCompe)
            Sql = Sql & " AND idCalGsm = ?"

            rec = New ADODB.Recordset


            rec.Open(ComandoCalendarioGsm(Sql), , CursorTypeEnum.adOpenDynamic, _
                     LockTypeEnum.adLockOptimistic)

            If Not rec.EOF Then
                strParNBA.idPartidoGs = rec.Fields("idCal").Value
                ' Since state 0 is written for every status other than PLAYED, this comparison
                ' also catches a played match going back to 0.
                If rec.Fields("idEstado").Value <> strParNBA.idEstado Then

                    rec.Fields("idEstado").Value = strParNBA.idEstado
                    bActualizado = True

                End If

                If IsNumeric(strParNBA.fs_A) Then
                    If rec.Fields("ResLoc").Value <> CInt(strParNBA.fs_A) Then
                        rec.Fields("ResLoc").Value = CInt(strParNBA.fs_A)
                        bActualizado = True
                    End If

                End If
                If IsNumeric(strParNBA.fs_B) Then
                    If rec.Fields("ResVis").Value <> CInt(strParNBA.fs_B) Then
                        rec.Fields("ResVis").Value = CInt(strParNBA.fs_B)
                        bActualizado = True
                    End If

                End If

                If IsNumeric(strParNBA.p1s_A) Then

                    If rec.Fields("ResL1").Value <> CInt(strParNBA.p1s_A) Then

                        rec.Fields("ResL1").Value = CInt(strParNBA.p1s_A)
                        bActualizado = True

                    End If
                End If
                If IsNumeric(strParNBA.p2s_A) Then

                    If rec.Fields("ResL2").Value <> CInt(strParNBA.p2s_A) Then

                        rec.Fields("ResL2").Value = CInt(strParNBA.p2s_A)
                        bActualizado = True

                    End If
                End If

                If IsNumeric(strParNBA.p3s_A) Then

                    If rec.Fields("ResL3").Value <> CInt(strParNBA.p3s_A) Then

                        rec.Fields("ResL3").Value = CInt(strParNBA.p3s_A)
                        bActualizado = True

                    End If

                End If
                If IsNumeric(strParNBA.p4s_A) Then

                    If rec.Fields("ResL4").Value <> CInt(strParNBA.p4s_A) Then

                        rec.Fields("ResL4").Value = CInt(strParNBA.p4s_A)
                        bActualizado = True

                    End If

                End If


                If IsNumeric(strParNBA.p1s_B) Then
                    If rec.Fields("ResV1").Value <> CInt(strParNBA.p1s_B) Then

                        rec.Fields("ResV1").Value = CInt(strParNBA.p1s_B)
                        bActualizado = True

                    End If

                End If
                If IsNumeric(strParNBA.p2s_B) Then

                    If rec.Fields("ResV2").Value <> CInt(strParNBA.p2s_B) Then

                        rec.Fields("ResV2").Value = CInt(strParNBA.p2s_B)
                        bActualizado = True

                    End If

                End If
                If IsNumeric(strParNBA.p3s_B) Then

                    If rec.Fields("ResV3").Value <> CInt(strParNBA.p3s_B) Then

                        rec.Fields("ResV3").Value = CInt(strParNBA.p3s_B)
                        bActualizado = True

                    End If

                End If
                If IsNumeric(strParNBA.p4s_B) Then

                    If rec.Fields("ResV4").Value <> CInt(strParNBA.p4s_B) Then

                        rec.Fields("ResV4").Value = CInt(strParNBA.p4s_B)
                        bActualizado = True

                    End If

                End If

                ' Same flag rule as ActualizarResultado: eps is applied after ps and wins when
                ' both pairs are numeric.
                If IsNumeric(strParNBA.ps_A) And IsNumeric(strParNBA.ps_B) Then


                    If strParNBA.ps_A = "1" Then
                        If rec.Fields("RotV").Value <> 1 Then
                            rec.Fields("RotV").Value = 1
                            rec.Fields("RotL").Value = 0
                            bActualizado = True
                        End If

                    Else

                        If rec.Fields("RotL").Value <> 1 Then
                            rec.Fields("RotL").Value = 1
                            rec.Fields("RotV").Value = 0
                            bActualizado = True
                        End If
                    End If

                End If
                If IsNumeric(strParNBA.eps_A) And IsNumeric(strParNBA.eps_B) Then

                    If strParNBA.eps_A = "1" Then
                        If rec.Fields("RotV").Value <> 1 Then
                            rec.Fields("RotV").Value = 1
                            rec.Fields("RotL").Value = 0
                            bActualizado = True
                        End If

                    Else
                        If rec.Fields("RotL").Value <> 1 Then
                            rec.Fields("RotL").Value = 1
                            rec.Fields("RotV").Value = 0
                            bActualizado = True
                        End If
                    End If

                End If

                ' Compared as trimmed text, so any difference in format counts as a change.
                ' Playoff matches keep their stored date even if the feed moves them.
                If Trim(rec.Fields("FechaUTC").Value) <> strParNBA.dateUTC And Not strNBA.bPlayoff Then
                    ' Old value saved for the notification mail before it is overwritten.
                    StrAux = Trim(rec.Fields("FechaUTC").Value)
                    rec.Fields("FechaUTC").Value = strParNBA.dateUTC
                    StrTm = ""
                    ' Fecha and Hora are recomputed through FechaLocal, with StrTm as the buffer
                    ' for the time.
                    rec.Fields("Fecha").Value = Mdb_Basket_GSM.FechaLocal(StrTm)
                    rec.Fields("Hora").Value = StrTm
                    StrNbjor = ""
                    ' jorOld keeps the previous jornada so a change can be detected and reported.
                    jorOld = rec.Fields("Jornada").Value
                    ' Sacar_Jornada_NBA_USA receives the competition, the new Fecha as text,
                    ' StrTm, the current jornada and StrNbjor; its return value becomes the new
                    ' jornada, and StrNbjor is then stored as FechaNBA.
                    rec.Fields("Jornada").Value = Mdb_Basket_GSM.Sacar_Jornada_NBA_USA(strNBA.idCompe, CStr(rec.Fields("Fecha").Value), StrTm, _
                                                                                               CShort(rec.Fields("Jornada").Value), StrNbjor)
                    rec.Fields("FechaNBA").Value = StrNbjor
                    ' Mail goes out only when the jornada number changed; a date change inside the
                    ' same jornada is written without notice.
                    If jorOld <> rec.Fields("Jornada").Value Then
                        ' Mail failures are swallowed so they cannot stop the Update below.
                        Try
                            StrFec = Trim(rec.Fields("CodFase").Value) & " - " & Trim(rec.Fields("Jornada").Value) & " - " & Trim(rec.Fields("nbLoc").Value) & " - " & Trim(rec.Fields("nbVis").Value)
                            StrAux = "El partido " & StrFec & " ha cambiado la jornada y/o fecha: Jornada anterior: " & Trim(jorOld) & " jornada nueva = " & _
                                    Trim(rec.Fields("Jornada").Value) & ", fecha UTC antigua = " & _
                                    StrAux & " fecha UTC nueva = " & _
                                    Trim(rec.Fields("FechaUTC").Value)
                            Enviarcorreo("", "Importer de Resultados . NHL, cambio de Jornada/Fecha, partido: " & StrFec, StrAux, TIPO_MAIL_2)
                        Catch ex As Exception

                        End Try

                    End If
                    ' A date change always counts as an update, even when the jornada stays the
                    ' same.
                    bActualizado = True
                End If

                If bActualizado Then rec.Update()
            End If
            rec.Close()
            rec = Nothing

            ' bRes keeps its False value if anything above threw.
            bRes = bActualizado
        Catch ex As Exception

            WriteLogFutbol("Error importando resultados de la NHL, error: " & ex.ToString)
            Enviarcorreo("", "Importer de Resultados . Error importando resultados de la NHL, ActualizarEnCalendarioGs, err:", ex.ToString, TIPO_MAIL_2)

        End Try
        Return bRes

    End Function
    ''' <summary>
    ''' Links the current strParNBA match to Calendario, first by feed id and then by competition,
    ''' teams and exact UTC date, and inserts a new row when neither lookup finds one.
    ''' strNBA.idCompe and all strParNBA identity fields must be filled first.
    ''' </summary>
    Sub CasarEnCalendarioGSConFecha()

        Dim Sql As String
        Dim rec As Recordset

        Sql = "SELECT * FROM Calendario"
        Sql = Sql & " WHERE idCompe = " & Trim(strNBA.idCompe)
        Sql = Sql & " AND idCalGsm = ?"

        rec = New ADODB.Recordset

        Try

            ' Opened with the default cursor, enough for an existence check; a match already
            ' linked by feed id ends the method.
            rec.Open(ComandoCalendarioGsm(Sql))

            If Not rec.EOF Then
                rec.Close()
                rec = Nothing
                Exit Sub
            Else
                rec.Close()
                rec = Nothing
            End If



        Catch ex As Exception

        End Try

        ' idLoc and idVis are numeric local ids. The date text is escaped for a MySQL literal by
        ' doubling backslashes first and single quotes second, so "a\b'c" becomes "a\\b''c". The
        ' match is exact, so a row stored with a different time format is not found.
        Sql = "SELECT * FROM Calendario WHERE " & _
                " idCompe = " & Trim(strNBA.idCompe) & _
                " AND idLoc = " & Trim(strParNBA.idLoc) & _
                " AND idVis = " & Trim(strParNBA.idVis) & _
                " AND FechaUtc = '" & Replace(Replace(Trim(strParNBA.dateUTC), "\", "\\"), "'", "''") & "'"

        Try

            rec = New ADODB.Recordset
        Catch ex As Exception

        End Try

        rec = New ADODB.Recordset
        Try

            ' Opened on the shared connection with a dynamic, optimistic cursor so the row found
            ' can be edited or a new one added.
            rec.Open(Sql, bdMySqlM, CursorTypeEnum.adOpenDynamic, _
                     LockTypeEnum.adLockOptimistic)

            ' An existing row found by teams and date gets the feed id, so later passes can find
            ' it by idCalGsm.
            If Not rec.EOF Then
                rec.Fields("idCalGsm").Value = strParNBA.game_id
                rec.Update()
            Else

                ' New row filled with the same defaults CasarEnCalendarioGS_SinHora uses.
                rec.AddNew()


                rec.Fields("idCompe").Value = strNBA.idCompe
                rec.Fields("idCalGsm").Value = strParNBA.game_id
                rec.Fields("idloc").Value = strParNBA.idLoc
                rec.Fields("idVis").Value = strParNBA.idVis
                rec.Fields("idCal").Value = Mdb_Basket_GSM.GetIdCal(strNBA.idCompe)
                rec.Fields("nbLoc").Value = GetAttrEquipoGs(strParNBA.idLoc, "nbEquipo")
                rec.Fields("nbVis").Value = GetAttrEquipoGs(strParNBA.idVis, "nbEquipo")
                rec.Fields("FechaUTC").Value = strParNBA.dateUTC
                Dim StrTm As String = ""
                rec.Fields("Fecha").Value = Mdb_Basket_GSM.FechaLocal(StrTm)
                rec.Fields("Hora").Value = StrTm
                rec.Fields("PaisLoc").Value = "USA"
                rec.Fields("PaisVis").Value = "USA"
                rec.Fields("idEstado").Value = 0
                ' A non-numeric stadium id makes CInt throw into the handler below.
                rec.Fields("idEstadio").Value = CInt(GetAttrEquipoGs(strParNBA.idLoc, "idEstadio"))
                rec.Fields("FechaNBA").Value = Mdb_Basket_GSM.FechaNBA(strParNBA.dateUTC)
                rec.Fields("CodFase").Value = 0
                rec.Fields("Jornada").Value = 0
                FechaHora = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & _
                            String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & _
                            String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
                usr = FechaHora & "-" & Maquina & "-AUTO de GSM"
                rec.Fields("usrAlta").Value = usr
                rec.Update()

            End If
            rec.Close()
            rec = Nothing
        Catch ex As Exception
            ' Any failure in the date search, the link or the insert is mailed with TIPO_MAIL_1.
            Enviarcorreo("", "Error casando calendario NFL de GSM", ex.ToString, TIPO_MAIL_1)


        End Try

    End Sub
End Module

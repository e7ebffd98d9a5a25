' Links the application's MySQL tables Conceptos, CalendarioPruebas, Calendario and Noticias with
' an external statistics web service. STATS_Configuracion loads the service URL, key and secret
' into StatsAccess and repoints the url_* templates. Every download then builds its URL by
' replacing placeholder words and adding a digest of key, secret and the current Unix second.
' Downloaded XML is loaded straight from the URL, saved under Unidad_Servidor\Drasara\stats and
' passed to CargarResultadosPrueba, after the event context has been written into the shared
' strStatsDG structure. Import routines walk the discipline, olympicEvent and phase elements of a
' saved file and insert or update Conceptos rows, while the calendar routines turn event dates
' into a day-slot string stored in Noticias. The routines share the module's XML fields and the
' single odbcMysql connection, and report most failures with a message box or WriteLog.
Imports System.Data.Odbc
Imports System.Collections.Generic

Module Mdl_Stats_1
    ''' <summary>
    ''' Document shared by the loaders. Each loader assigns a new XmlDocument here before loading,
    ''' so nothing from an earlier call survives, and some of them set it back to Nothing when they
    ''' finish.
    ''' </summary>
    Dim XmlFileEv As Xml.XmlDocument
    ''' <summary>
    ''' Discipline nodes selected with //discipline by the file loaders. Each of those loaders
    ''' clears it at its normal end.
    ''' </summary>
    Dim XmlEvents As Xml.XmlNodeList
    Dim xmlPar As Xml.XmlNodeList
    ''' <summary>
    ''' The olympicEvent nodes of the discipline currently being walked in CargarOlyimpicEvents,
    ''' CargarStatsPhases and CargarStatsSeries; it is refilled for every discipline.
    ''' </summary>
    Dim xmlItem As Xml.XmlNodeList
    Dim xmlTeams As Xml.XmlNodeList
    Dim xmlTeam As Xml.XmlNodeList
    Dim xmlcountry As Xml.XmlNodeList

    ''' <summary>
    ''' Reads the first Configuracion/STATSJO element of the fixed configuration file into
    ''' StatsAccess.url, key and secret, then points the five download templates at that server. The
    ''' URL builders below read these values, so this routine must run before any download. A
    ''' missing file or element leaves StatsAccess unchanged. A missing attribute, or a URL that Uri
    ''' cannot parse, raises inside the second Try, so fields that were already read stay set and a
    ''' message box shows the error.
    ''' </summary>
    Public Sub STATS_Configuracion()
        Dim xmlFileCfg As New Xml.XmlDocument
        'Cargar xml del MYSQL
        Try
            ' If the load fails, the routine only shows a message and returns; callers are not
            ' told, and StatsAccess keeps whatever it held before.
            xmlFileCfg.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & Chr(13) & Chr(13) & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", MsgBoxStyle.Critical, "")
            Exit Sub
        End Try

        Dim xmlrecord As Xml.XmlNodeList

        Try
            ' Only item 0 is read when several STATSJO elements exist. SelectSingleNode returns
            ' Nothing for a missing attribute, and reading .Value on it throws, which the Catch
            ' below turns into a message.
            xmlrecord = xmlFileCfg.SelectNodes("Configuracion/STATSJO")
            If xmlrecord.Count > 0 Then
                StatsAccess.url = Trim(xmlrecord.Item(0).SelectSingleNode("@URL").Value)
                StatsAccess.key = Trim(xmlrecord.Item(0).SelectSingleNode("@KEY").Value)
                StatsAccess.secret = Trim(xmlrecord.Item(0).SelectSingleNode("@SECRET").Value)
                ' The download templates go to the server of the configured URL.
                Dim sServidor As String = New Uri(StatsAccess.url).GetLeftPart(UriPartial.Authority)
                ' GetLeftPart(UriPartial.Authority) keeps the scheme, host and port of
                ' StatsAccess.url and drops the path and query. Replace compares case-sensitively
                ' by default and matches only the literal default host text. A template that does
                ' not contain that text, or one already rebased by an earlier call, is left as it
                ' is, so calling this routine twice does not move the templates again.
                url_decodes = Replace(url_decodes, "http://api.stats.com", sServidor)
                url_schedule = Replace(url_schedule, "http://api.stats.com", sServidor)
                url_result = Replace(url_result, "http://api.stats.com", sServidor)
                url_result_Serie = Replace(url_result_Serie, "http://api.stats.com", sServidor)
                url_result_Fase = Replace(url_result_Fase, "http://api.stats.com", sServidor)
            End If

            ' Drops the references; nothing else in the module keeps the configuration document.
            xmlrecord = Nothing
            xmlFileCfg = Nothing

        Catch ex As Exception
            MsgBox("ERROR AL LEER EL FICHERO DE CONFIGURACIÓN" & Chr(13) & Chr(13) & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml" & Chr(13) & Chr(13) & ex.Message, MsgBoxStyle.Critical, "")
        End Try
    End Sub
    ''' <summary>
    ''' Clears cb1 and fills it with every Conceptos row of idTipo 50, ordered by nbConcepto. Each
    ''' item carries the trimmed name as its text, idConcepto as its integer and nbConceptoGsm as
    ''' its string. The list is cleared before the query runs, so a query failure leaves the combo
    ''' empty after the message.
    ''' </summary>
    Public Sub Stats_CargarDeportes(cb1 As ComboBox)
        Dim sqlTmp As String
        sqlTmp = "SELECT nbConcepto, idConcepto, nbConceptoGsm FROM Conceptos"
        sqlTmp = sqlTmp & " WHERE idTipo = " & Trim(CStr(50))
        sqlTmp = sqlTmp & " ORDER BY nbConcepto"

        cb1.Items.Clear()

        Dim rsTmp As New Data.DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(rsTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For cRow = 0 To rsTmp.Rows.Count - 1
            ' CInt on idConcepto throws for a value that cannot convert. There is no Try around
            ' this loop, so such a row ends the routine with an exception after the earlier rows
            ' were added.
            cb1.Items.Add(New EListaIntChar(Trim(rsTmp.Rows(cRow).Item("nbConcepto")), CInt(rsTmp.Rows(cRow).Item("idConcepto")), Trim(rsTmp.Rows(cRow).Item("nbConceptoGsm"))))
        Next
        rsTmp = Nothing

    End Sub
    ''' <summary>
    ''' Returns whole seconds since the Unix epoch in UTC, as text. The \ operator converts the
    ''' millisecond Double to Long, rounding to the nearest millisecond, before dividing: for
    ''' example, 12,345.6 ms becomes 12,346 and then 12. The value changes once per second, and so
    ''' do the digests built from it.
    ''' </summary>
    Public Function SecondsFrom1970() As String
        Dim epochDate As New Date(1970, 1, 1, 0, 0, 0)
        Return Trim(CStr((Date.UtcNow - epochDate).TotalMilliseconds \ 1000))
    End Function
    ''' <summary>
    ''' Builds a signed request URL from the StatsAccess.url template by replacing DEPORTE, COMPE,
    ''' STATSKEY and CRIPTOSECRET, in that order. COMPE becomes idCompeStats and idApi joined by a
    ''' slash, or idApi alone when idCompeStats is empty; for example, "12" and "events" give
    ''' "12/events". CRIPTOSECRET becomes the digest of key, secret and the current second,
    ''' concatenated with no separator. A non-empty sParam is appended after an ampersand, so the
    ''' template must already end inside a query string.
    ''' </summary>
    Public Function StatsCrearURLDescarga(ByVal idDeporte As String, idCompeStats As String, ByVal idApi As String, ByVal sParam As String) As String
        Dim cryptojs_sha256 As String = SHA.GenerateSHA256String(StatsAccess.key & StatsAccess.secret & SecondsFrom1970())
        Dim results As String

        results = StatsAccess.url
        results = Replace(results, "DEPORTE", idDeporte)
        Dim idCompeTmp As String
        If idCompeStats <> "" Then
            idCompeTmp = idCompeStats & "/" & idApi
        Else
            idCompeTmp = idApi
        End If
        results = Replace(results, "COMPE", idCompeTmp)
        results = Replace(results, "STATSKEY", StatsAccess.key)
        results = Replace(results, "CRIPTOSECRET", cryptojs_sha256)

        If sParam <> "" Then
            results = results & "&" & sParam
        End If

        StatsCrearURLDescarga = results
    End Function
    ''' <summary>
    ''' Hands urlPagina to Process.Start, so the shell opens it with whatever program is registered
    ''' for that URL or file type; the call returns without waiting.
    ''' </summary>
    Public Sub VerXmlenNavegador(ByVal urlPagina As String)
        Dim p As New Process
        Diagnostics.Process.Start(urlPagina)
    End Sub
    ''' <summary>
    ''' Returns, as text, the idConcepto of the first idTipo 36 row whose idConceptoElvitra equals
    ''' the trimmed argument, or "-1" when no row matches or the query fails. Callers such as
    ''' ActualizarPruebaEnbase convert the result with CInt, which accepts the "-1" fallback.
    ''' </summary>
    Public Function GetIdConceptoUsingidConceptoElvitra(ByVal idConceptoElvitra As String) As String
        Dim sqlTmp As String
        ' Set first so that every early exit, including the one in the Catch, returns -1.
        GetIdConceptoUsingidConceptoElvitra = "-1"
        sqlTmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(36))
        ' ODBC binds ? markers by position, not by the @ name given with AddWithValue. Each query
        ' in this module must therefore add its parameters in the same order as its markers.
        sqlTmp = sqlTmp & " AND idConceptoElvitra = ?"

        Dim rsTmp As New Data.DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.SelectCommand.Parameters.AddWithValue("@idConceptoElvitra", Trim(idConceptoElvitra))
            dataAdapter.Fill(rsTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If rsTmp.Rows.Count > 0 Then
            GetIdConceptoUsingidConceptoElvitra = Trim(CStr(rsTmp.Rows(0).Item("idConcepto")))
        End If
        rsTmp = Nothing

    End Function
    ''' <summary>
    ''' Imports the olympicEvent elements of a saved discipline file into idTipo 53 Conceptos rows
    ''' keyed by eventId. For each discipline it first looks up the matching idTipo 36 idConcepto
    ''' (idCal). For each event it then either refreshes only nbConceptoING on an existing row or
    ''' inserts a full row. That row holds the event name, idCal, the disciplineId in nbConceptoGsm,
    ''' and a participant type and HistoricoRes code derived from the names. The first database
    ''' error shows a message and abandons the rest of the file, leaving the rows already written in
    ''' place.
    ''' </summary>
    Public Sub CargarOlyimpicEvents(ByVal szFile As String)
        XmlFileEv = New Xml.XmlDocument
        XmlFileEv.Load(szFile)

        XmlEvents = XmlFileEv.SelectNodes("//discipline")


        Dim sCodeEvent As String
        Dim sNameEvent As String
        Dim sCode As String
        Dim idCal As Integer

        Dim idTipoParticipante As Int16
        Dim isCumulativeResult As Int16

        For itemEvent = 0 To XmlEvents.Count - 1
            ' A discipline without a disciplineId element makes SelectSingleNode return Nothing,
            ' and .InnerText then throws. This loop has no Try, so the exception leaves the
            ' method.
            sCodeEvent = Trim(XmlEvents(itemEvent).SelectSingleNode("disciplineId").InnerText)
            xmlItem = XmlEvents(itemEvent).SelectNodes("olympicEvents/olympicEvent")

            ' sCodeEvent is converted with CInt and passed on as text, so a non-numeric
            ' disciplineId throws here. idCal is -1 when the discipline has no idTipo 36 row, and
            ' that -1 is what gets inserted as idConceptoElvitra.
            idCal = GetIdConceptoUsingidConceptoElvitra(CInt(sCodeEvent))
            For itemImage = 0 To xmlItem.Count - 1
                sNameEvent = Trim(xmlItem(itemImage).SelectSingleNode("name").InnerText)
                sCode = Trim(xmlItem(itemImage).SelectSingleNode("eventId").InnerText)

                ' Event names that are exactly "Men" or "Women" set only idTipoParticipante, and
                ' they take it from the discipline id: 1 for 38, 55 and 56, 3 for 119, otherwise
                ' 2. Any other name is tested by substring below.
                Select Case sNameEvent
                    Case "Men"
                        Select Case sCodeEvent
                            Case "38", "55", "56"
                                idTipoParticipante = 1
                            Case "119"
                                idTipoParticipante = 3
                            Case Else
                                idTipoParticipante = 2
                        End Select
                    Case "Women"
                        Select Case sCodeEvent
                            Case "38", "55", "56"
                                idTipoParticipante = 1
                            Case "119"
                                idTipoParticipante = 3
                            Case Else
                                idTipoParticipante = 2
                        End Select
                    Case Else
                        ' InStr returns the 1-based position of the match, or 0, and a non-zero
                        ' result counts as True. The first match wins: Women gives 2, then Men
                        ' gives 1, then Mixed gives 3, and anything else gives 0.
                        If InStr(sNameEvent, "Women") Then
                            isCumulativeResult = 2
                        ElseIf InStr(sNameEvent, "Men") Then
                            isCumulativeResult = 1
                        ElseIf InStr(sNameEvent, "Mixed") Then
                            isCumulativeResult = 3
                        Else
                            isCumulativeResult = 0
                        End If
                        ' The participant type defaults to 1. Team raises it to 2 and Doubles to
                        ' 3; they are checked in that order, so a name with both ends at 3.
                        ' Doubles also adds 3 to the code: a name containing Women and Doubles
                        ' gives 2 + 3 = 5, and a plain Doubles name gives 0 + 3 = 3. The results
                        ' loaders read HistoricoRes 1 and 4 as M, 2 and 5 as W, and 3 and 6 as X.
                        idTipoParticipante = 1

                        If InStr(sNameEvent, "Team") Then idTipoParticipante = 2
                        If InStr(sNameEvent, "Doubles") Then
                            idTipoParticipante = 3
                            isCumulativeResult = isCumulativeResult + 3
                        End If
                End Select


                Dim sqlTmp As String
                ' Existence is checked by eventId alone within idTipo 53, so the same eventId
                ' under two disciplines maps to a single row.
                sqlTmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(53))
                sqlTmp = sqlTmp & " AND idConcepto = ?"

                Dim rsTmp As New Data.DataTable
                Try
                    Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
                    dataAdapter.SelectCommand.Parameters.AddWithValue("@idConcepto", Trim(sCode))
                    dataAdapter.Fill(rsTmp)
                    dataAdapter.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                    Exit Sub
                End Try

                ' Holds the values for the ? markers, added in the order the markers appear in the
                ' finished statement.
                Dim sqlParams As New List(Of OdbcParameter)
                If rsTmp.Rows.Count > 0 Then
                    sqlTmp = "UPDATE Conceptos SET "
                    ' An existing row gets only its English name refreshed here; its
                    ' idConceptoElvitra, nbConceptoGsm, idTipoParticipante and HistoricoRes are
                    ' not touched.
                    sqlTmp = sqlTmp & "nbConceptoING='" & FormatMysqlText(Trim(sNameEvent)) & "'"
                    sqlTmp = sqlTmp & " WHERE idTipo = " & Trim(CStr(53))
                    sqlTmp = sqlTmp & " AND idConcepto = ?"
                    sqlParams.Add(New OdbcParameter("@idConcepto", Trim(sCode)))
                Else
                    sqlTmp = "INSERT INTO  Conceptos ("
                    sqlTmp = sqlTmp & "idTipo"
                    sqlTmp = sqlTmp & ",nbConcepto"
                    sqlTmp = sqlTmp & ",idConceptoElvitra"
                    sqlTmp = sqlTmp & ",idConcepto"
                    sqlTmp = sqlTmp & ",nbConceptoING"
                    sqlTmp = sqlTmp & ",nbConceptoGsm"
                    sqlTmp = sqlTmp & ",idTipoParticipante"
                    sqlTmp = sqlTmp & ",HistoricoRes"
                    sqlTmp = sqlTmp & ") VALUES ("
                    ' The values follow the column list one to one. The event name fills both
                    ' nbConcepto and nbConceptoING, idCal is written unquoted, and HistoricoRes is
                    ' written as a quoted string.
                    sqlTmp = sqlTmp & Trim(CStr(53))
                    sqlTmp = sqlTmp & ",'" & FormatMysqlText(Trim(sNameEvent)) & "'"
                    sqlTmp = sqlTmp & "," & Trim(CStr(idCal))
                    sqlTmp = sqlTmp & ",?"
                    sqlParams.Add(New OdbcParameter("@idConcepto", Trim(Trim(sCode))))
                    sqlTmp = sqlTmp & ",'" & FormatMysqlText(Trim(sNameEvent)) & "'"
                    sqlTmp = sqlTmp & ",?"
                    sqlParams.Add(New OdbcParameter("@nbConceptoGsm", Trim(sCodeEvent)))
                    sqlTmp = sqlTmp & "," & Trim(CStr(idTipoParticipante))
                    sqlTmp = sqlTmp & ",'" & Trim(CStr(isCumulativeResult)) & "'"
                    sqlTmp = sqlTmp & ")"

                End If

                rsTmp = Nothing


                Try
                    ' Whichever branch built the statement, it runs on the shared odbcMysql
                    ' connection. On failure the message shows the full SQL and the import stops.
                    Dim cmdTmp As New OdbcCommand(sqlTmp, odbcMysql)
                    cmdTmp.Parameters.AddRange(sqlParams.ToArray())
                    cmdTmp.ExecuteNonQuery()

                Catch ex As Exception
                    MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try
            Next
        Next
        XmlEvents = Nothing
    End Sub
    ''' <summary>
    ''' Clears cb1 and adds one entry per discipline element of the file: the name as text, the
    ''' disciplineId converted with CInt as the integer, and the code as the string. There is no
    ''' error handling, so a missing element or a non-numeric disciplineId throws and leaves the
    ''' combo holding only the disciplines added before it.
    ''' </summary>
    Public Sub CargarDeportesOlimpicosStatsEnCombo(szFile As String, cb1 As ComboBox)
        XmlFileEv = New Xml.XmlDocument
        XmlFileEv.Load(szFile)

        XmlEvents = XmlFileEv.SelectNodes("//discipline")

        Dim sCodeEvent As String
        Dim sTitleEvent As String
        Dim sCode As String

        cb1.Items.Clear()
        For itemEvent = 0 To XmlEvents.Count - 1
            sCodeEvent = Trim(XmlEvents(itemEvent).SelectSingleNode("disciplineId").InnerText)
            sTitleEvent = Trim(XmlEvents(itemEvent).SelectSingleNode("name").InnerText)
            sCode = Trim(XmlEvents(itemEvent).SelectSingleNode("code").InnerText)

            cb1.Items.Add(New EListaIntChar(sTitleEvent, CInt(sCodeEvent), sCode))
        Next
        XmlEvents = Nothing
    End Sub
    ''' <summary>
    ''' Downloads the schedule of one discipline and season and keeps a copy on the server drive.
    ''' The URL comes from url_schedule with DEPORTE, SSS, STATSKEY and CRIPTOSECRET replaced, and
    ''' XmlDocument.Load reads it directly over HTTP. The file is saved as
    ''' schedule_&lt;nbDisciplina&gt;.xml under
    ''' Unidad_Servidor\Drasara\stats\JO&lt;season&gt;\schedule, with the season joined straight
    ''' onto JO; for example, season 7 gives ...\JO7\schedule. Download, save and SalvarSchedule
    ''' errors share one Catch that shows a message.
    ''' </summary>
    Public Sub Descargar_Salvar_Schedule(idSeason As Integer, sDis As String, nbDisciplina As String)
        Dim results As String
        Dim sDir As String

        sDir = Unidad_Servidor & "\Drasara\stats\JO" & Trim(CStr(idSeason)) & "\schedule"
        ' XmlDocument.Save throws when the folder does not exist, so the folder is prepared before
        ' the download.
        CrearDirectoriosNecesarios(sDir)

        ' The digest is computed here from the current second, and that value is what goes into
        ' the URL below.
        Dim cryptojs_sha256 As String = SHA.GenerateSHA256String(StatsAccess.key & StatsAccess.secret & SecondsFrom1970())

        results = url_schedule
        results = Replace(results, "DEPORTE", sDis)
        results = Replace(results, "SSS", Trim(CStr(idSeason)))
        results = Replace(results, "STATSKEY", StatsAccess.key)
        results = Replace(results, "CRIPTOSECRET", cryptojs_sha256)
        Try
            Dim sFile As String
            sFile = sDir & "\schedule_" & nbDisciplina & ".xml"
            XmlFileEv = New Xml.XmlDocument

            XmlFileEv.Load(results)
            XmlFileEv.Save(sFile)
            SalvarSchedule(idSeason, sFile, sDis, nbDisciplina)

        Catch ex As Exception
            MsgBox("Descargar_Salvar_Schedule, Err: " & ex.ToString)
        End Try
        ' Cleared after both success and failure, since this line sits after the Try.
        XmlFileEv = Nothing
    End Sub
    Public Sub SalvarSchedule(idSeason As Integer, sFile As String, sDis As String, nbDisciplina As String)

    End Sub

    ''' <summary>
    ''' Downloads the non-cumulative results of one event and loads them. It first resets strStatsDG
    ''' and fills it with the competition, season, event, discipline abbreviation and a gender id.
    ''' It also stores the olympic sport idConcepto found through idDis and the value returned by
    ''' GetDeporteGarbeto, all before the loader runs. The XML is saved under
    ''' ...\stats\JO\&lt;season&gt;\results\&lt;nbDisciplina with underscores&gt; and passed to
    ''' CargarResultadosPrueba. If the loader leaves strStatsPrueba.idFaseClfGeneral at 0, the
    ''' cumulative general classification is fetched as well. Download failures are written to the
    ''' log, so batch callers carry on with the next event.
    ''' </summary>
    Public Sub Descargar_Salvar_Resultados(ByVal idSeason As Integer, ByVal idDis As Integer, ByVal sDis As String, ByVal nbDisciplina As String, ByVal sIdPrueba As String,
                                           ByVal sGender As String, ByVal nbPrueba As String, ByVal bBorrarMedallas As Boolean)

        Dim results As String
        Dim sDir As String
        Dim sFile As String

        resetStrStatsDG()
        strStatsDG.idCompe = Trim(CStr(iCodCampeonato))
        strStatsDG.idSeason = Trim(CStr(idSeason))
        strStatsDG.idPrueba = Trim(sIdPrueba)
        strStatsDG.disciplineAbr = sDis
        ' The letter sets only strStatsDG.idGender: M gives 1, W gives 2, X gives 3, and anything
        ' else gives 1. The URL still receives sGender unchanged, so an empty letter gives
        ' idGender 1 but an empty GENDER value in the URL.
        Select Case sGender
            Case "M"
                strStatsDG.idGender = "1"
            Case "W"
                strStatsDG.idGender = "2"
            Case "X"
                strStatsDG.idGender = "3"
            Case Else
                strStatsDG.idGender = "1"
        End Select
        strStatsDG.idDeporteOlimpico = GetParamConceptoUsingColum(TipoConceptos.Deportes_Modalidades_Olimpicas, "idConceptoElvitra", idDis, "idConcepto")
        strStatsDG.idDeporteGarbeto = GetDeporteGarbeto(CInt(strStatsDG.idDeporteOlimpico), CInt(strStatsDG.idGender))
        Dim sNbPrueba As String
        ' Spaces become underscores in the folder name; for example, "Track Cycling" gives
        ' Track_Cycling.
        sNbPrueba = Replace(nbDisciplina, " ", "_")
        sDir = Unidad_Servidor & "\Drasara\stats\JO\" & Trim(CStr(idSeason)) & "\results\" & sNbPrueba
        CrearDirectoriosNecesarios(sDir)

        Dim cryptojs_sha256 As String = SHA.GenerateSHA256String(StatsAccess.key & StatsAccess.secret & SecondsFrom1970())

        results = url_result
        results = Replace(results, "DEPORTE", sDis)
        results = Replace(results, "SSS", Trim(CStr(idSeason)))
        results = Replace(results, "GENDER", Trim(sGender))
        results = Replace(results, "IDPRUEBA", Trim(sIdPrueba))
        results = Replace(results, "STATSKEY", StatsAccess.key)
        results = Replace(results, "CRIPTOSECRET", cryptojs_sha256)
        ' This request always sets ACUMULADO to False; the cumulative view comes from
        ' CargarClfGeneralDefasesDeUnaPrueba.
        results = Replace(results, "ACUMULADO", "False")

        ' The removal runs after GENDER has been filled in, so it changes the URL only when the
        ' built text contains the literal &gender=X, that is, when sGender was X.
        If sDis = "EQU" Then
            results = Replace(results, "&gender=X", "")
        End If

        Try

            ' Colons are replaced with underscores because Windows file names cannot contain them.
            ' The event id is appended so events with the same name keep separate files, and
            ' reloading the same event overwrites its file.
            sFile = sDir & "\results_" & Replace(nbPrueba, ":", "_") & "_" & sIdPrueba & ".xml"

            XmlFileEv = New Xml.XmlDocument

            XmlFileEv.Load(results)
            XmlFileEv.Save(sFile)

            ' In Descargar_Salvar_Resultados_Evento the same two positions receive
            ' markAsCumulative and markAsSerie1; here both are False, and bBorrarMedallas comes
            ' from the caller.
            CargarResultadosPrueba(sFile, False, False, bBorrarMedallas, True)
            ' strStatsPrueba is read as CargarResultadosPrueba left it.
            ' CargarClfGeneralDefasesDeUnaPrueba resets and refills strStatsDG, so after this call
            ' the structure describes the general-classification run. CInt on sIdPrueba throws for
            ' non-numeric text, and that exception lands in the Catch below.
            If strStatsPrueba.idFaseClfGeneral = 0 Then
                Call CargarClfGeneralDefasesDeUnaPrueba(strStatsDG.idDeporteOlimpico, sDis, idSeason, CInt(sIdPrueba), CInt(strStatsDG.idGender))
            End If

        Catch ex As Exception
            ' Replace masks every occurrence of the key in the logged URL with ***; the digest is
            ' logged as is.
            WriteLog("Descargar_Salvar_Resultados, No se ha podido descargar url: " & Replace(results, StatsAccess.key, "***") & ". Deporte = " & sDis & ", idPrueba = " & Trim(sIdPrueba) & "Gender = " & Trim(sGender) & ". Err: " & ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Fills either controlLista (sTipo L) or controlCombo (sTipo C) with the idTipo 36 rows whose
    ''' idConceptoElvitra is above -1, ordered by nbConcepto. sTipo is upper-cased, so l and c work
    ''' too. Each item shows nbConcepto(nbConceptoING), carries idConcepto, and carries a tag such
    ''' as "idDiscipline"="12"##"siglasDiscipline"="XYZ". INtipo can limit the rows to those whose
    ''' Where_IN idTipo value appears in a list such as (1,2,3,5); an empty INtipo adds every row.
    ''' Any other sTipo still runs the query, but clears and adds nothing.
    ''' </summary>
    Public Sub Stats_Cargar_Deportes(controlLista As ListBox, controlCombo As ComboBox, sTipo As String, INtipo As String)
        Dim sqlTmp As String

        Dim rsTmp As Data.DataTable
        Dim arrTipo() As String
        Dim cRow As Integer
        Dim cNumberTipos As Short
        Dim cRowTipo As Short
        Dim bFound As Boolean
        Dim listTmp As String
        Dim idDepoGarbeto As Integer

        Select Case UCase(sTipo)
            Case "L"
                controlLista.Items.Clear()
            Case "C"
                controlCombo.Items.Clear()
        End Select


        sqlTmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(36)) & " AND idConceptoElvitra > -1"

        sqlTmp = sqlTmp & " ORDER BY nbConcepto"

        If Trim(INtipo) <> "" Then
            ' The parentheses are stripped and the rest is split on commas, so "(1, 5)" gives "1"
            ' and " 5"; entries are trimmed when compared. cNumberTipos, not the array, decides
            ' whether filtering happens, because Split of an empty string still returns one empty
            ' element.
            arrTipo = Split(Replace(Replace(INtipo, "(", ""), ")", ""), ",")
            cNumberTipos = UBound(arrTipo) + 1
        Else
            arrTipo = Split("", ",")
            cNumberTipos = 0
        End If
        rsTmp = New Data.DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(rsTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For cRow = 0 To rsTmp.Rows.Count - 1
            ' The idTipo value is taken from Where_IN with GetCampoResultado and passed through
            ' CInt and back to text before comparing, so "02" in Where_IN matches "2" in the list.
            idDepoGarbeto = CInt(GetCampoResultado(Trim(rsTmp.Rows(cRow).Item("Where_IN")), "idTipo"))
            bFound = False
            ' The tag stores the stats discipline id and its abbreviation as quoted key=value
            ' pairs joined by ##, in the item's string field.
            listTmp = "" _
                    & """" & "idDiscipline" & """" & "=" & """" & Trim(rsTmp.Rows(cRow).Item("idConceptoElvitra")) & """" _
                    & "##" & """" & "siglasDiscipline" & """" & "=" & """" & Trim(rsTmp.Rows(cRow).Item("abrConceptoElvitra")) & """"
            If cNumberTipos > 0 Then
                For cRowTipo = 0 To UBound(arrTipo)
                    If Trim(CStr(idDepoGarbeto)) = Trim(arrTipo(cRowTipo)) Then
                        bFound = True
                        Exit For
                    End If
                Next
                If bFound Then
                    Select Case UCase(sTipo)
                        Case "L"
                            controlLista.Items.Add(New EListaIntChar(Trim(rsTmp.Rows(cRow).Item("nbConcepto")) & "(" & Trim(rsTmp.Rows(cRow).Item("nbConceptoING")) & ")", CInt(rsTmp.Rows(cRow).Item("idConcepto")), listTmp))
                        Case "C"
                            controlCombo.Items.Add(New EListaIntChar(Trim(rsTmp.Rows(cRow).Item("nbConcepto")) & "(" & Trim(rsTmp.Rows(cRow).Item("nbConceptoING")) & ")", CInt(rsTmp.Rows(cRow).Item("idConcepto")), listTmp))
                        Case Else
                    End Select
                End If
            Else
                Select Case UCase(sTipo)
                    Case "L"
                        controlLista.Items.Add(New EListaIntChar(Trim(rsTmp.Rows(cRow).Item("nbConcepto")) & "(" & Trim(rsTmp.Rows(cRow).Item("nbConceptoING")) & ")", CInt(rsTmp.Rows(cRow).Item("idConcepto")), listTmp))
                    Case "C"
                        controlCombo.Items.Add(New EListaIntChar(Trim(rsTmp.Rows(cRow).Item("nbConcepto")) & "(" & Trim(rsTmp.Rows(cRow).Item("nbConceptoING")) & ")", CInt(rsTmp.Rows(cRow).Item("idConcepto")), listTmp))
                    Case Else
                End Select
            End If

        Next
        rsTmp = Nothing

    End Sub
    ''' <summary>
    ''' Passes straight through to Stats_CargarPruebasDeporteStats with the same arguments.
    ''' </summary>
    Public Sub Stats_CargarDatosDeporte(idSeason As Integer, idDiscipline As Integer, siglasDisciplina As String, nbDisciplina As String)
        Stats_CargarPruebasDeporteStats(idSeason, idDiscipline, siglasDisciplina, nbDisciplina)
    End Sub
    ''' <summary>
    ''' Downloads and loads results for every event of one stats discipline. It selects the idTipo
    ''' 53 rows whose nbConceptoGsm equals the discipline id as text, which is how
    ''' CargarOlyimpicEvents and ActualizarPruebaEnbase link events to disciplines. It then calls
    ''' Descargar_Salvar_Resultados once per row with bBorrarMedallas True. Each call logs its own
    ''' download failures, so one failed download does not stop the others.
    ''' </summary>
    Public Sub Stats_CargarPruebasDeporteStats(idSeason As Integer, idDeporteStats As Integer, siglasDeporteStats As String, nbDiscipline As String)

        Dim sqlTmp As String
        Dim idDeporte As String
        Dim idTipoParticipante As String
        Dim historicoRes As String
        Dim gender As String = ""

        sqlTmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(53))
        sqlTmp = sqlTmp & " AND nbConceptoGsm = '" & Trim(CStr(idDeporteStats)) & "'"
        sqlTmp = sqlTmp & " ORDER BY nbConcepto"

        Dim rsTmp As New Data.DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(rsTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For cRowEv = 0 To rsTmp.Rows.Count - 1
            idDeporte = Trim(rsTmp.Rows(cRowEv).Item("idConceptoElvitra"))
            idTipoParticipante = Trim(rsTmp.Rows(cRowEv).Item("idTipoParticipante"))
            historicoRes = Trim(rsTmp.Rows(cRowEv).Item("HistoricoRes"))
            ' HistoricoRes codes 1 and 4 mean M, 2 and 5 mean W, and 3 and 6 mean X. Any other
            ' code leaves gender as it was set for the previous row, or empty for the first row,
            ' and Descargar_Salvar_Resultados then uses gender id 1.
            Select Case Trim(rsTmp.Rows(cRowEv).Item("HistoricoRes"))
                Case "1", "4"
                    gender = "M"
                Case "2", "5"
                    gender = "W"
                Case "3", "6"
                    gender = "X"
                Case Else
            End Select
            Dim listTmp As String
            listTmp = "" _
                    & """" & "gender" & """" & "=" & """" & gender & """" & "##" _
                    & """" & "idtipoparticipante" & """" & "=" & """" & idTipoParticipante & """" & "##" _
                    & """" & "iddeporteolimpicogeca" & """" & "=" & """" & idDeporte & """" & "##" _
                    & """" & "modalidad" & """" & "=" & """" & historicoRes & """"
            ' The idConcepto of the idTipo 53 row is the stats event id sent as IDPRUEBA, and
            ' nbConcepto names the saved file.
            Descargar_Salvar_Resultados(idSeason, idDeporteStats, siglasDeporteStats, nbDiscipline, rsTmp.Rows(cRowEv).Item("idConcepto"), gender, Trim(rsTmp.Rows(cRowEv).Item("nbConcepto")), True)

        Next
        rsTmp = Nothing
    End Sub

    ''' <summary>
    ''' Reloads the results of every discipline whose Where_IN idTipo is 1, 2, 3 or 5, then rebuilds
    ''' its calendar text. For each matching idTipo 36 row with idConceptoElvitra above -1, it calls
    ''' Stats_CargarDatosDeporte with the stats discipline id, abbreviation and English name. It
    ''' then calls Stats_Actualizar_Calendario_Deportes with the row's own idConcepto and name.
    ''' </summary>
    Public Sub Stats_CargarTodosLosResultados(idTemporada As Integer)
        Dim sqlTmp As String
        Dim rsTmp As Data.DataTable
        Dim arrTipo() As String
        Dim cRow As Integer
        Dim cNumberTipos As Short
        Dim cRowTipo As Short
        Dim bFound As Boolean
        Dim listTmp As String
        Dim INtipo As String
        Dim idDepoGarbeto As String


        INtipo = "(1,2,3,5)"

        sqlTmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(36)) & " AND idConceptoElvitra > -1"

        sqlTmp = sqlTmp & " ORDER BY nbConcepto"

        If Trim(INtipo) <> "" Then
            arrTipo = Split(Replace(Replace(INtipo, "(", ""), ")", ""), ",")
            cNumberTipos = UBound(arrTipo) + 1
        Else
            arrTipo = Split("", ",")
            cNumberTipos = 0
        End If
        rsTmp = New Data.DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(rsTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For cRow = 0 To rsTmp.Rows.Count - 1
            ' The comparison here is done as text, without the CInt round trip used in
            ' Stats_Cargar_Deportes, so "02" in Where_IN would not match "2".
            idDepoGarbeto = GetCampoResultado(Trim(rsTmp.Rows(cRow).Item("Where_IN")), "idTipo")
            bFound = False
            listTmp = "" _
                    & """" & "idDiscipline" & """" & "=" & """" & Trim(rsTmp.Rows(cRow).Item("idConceptoElvitra")) & """" _
                    & "##" & """" & "siglasDiscipline" & """" & "=" & """" & Trim(rsTmp.Rows(cRow).Item("abrConceptoElvitra")) & """"
            ' With the fixed list this branch is always taken; this routine has no unfiltered
            ' path.
            If cNumberTipos > 0 Then
                For cRowTipo = 0 To UBound(arrTipo)
                    If Trim(CStr(idDepoGarbeto)) = Trim(arrTipo(cRowTipo)) Then
                        bFound = True
                        Exit For
                    End If
                Next
                If bFound Then
                    ' Inside Descargar_Salvar_Resultados, the English name passed here becomes the
                    ' results folder name.
                    Stats_CargarDatosDeporte(idTemporada, rsTmp.Rows(cRow).Item("idConceptoElvitra"), Trim(rsTmp.Rows(cRow).Item("abrConceptoElvitra")), Trim(rsTmp.Rows(cRow).Item("nbConceptoING")))
                    Stats_Actualizar_Calendario_Deportes(rsTmp.Rows(cRow).Item("idConcepto"), rsTmp.Rows(cRow).Item("nbConcepto"))
                End If
            End If

        Next
        rsTmp = Nothing

    End Sub
    ''' <summary>
    ''' Builds a day-by-day string for one sport and stores it in Noticias. Fifty slots start as
    ''' "0". Each distinct non-empty Fecha in CalendarioPruebas for the current competition and this
    ''' idCal is read as yyyymmdd. Its day offset from sFechaDesde selects a slot, which is set to
    ''' dd|mm. The first iNroDias slots are concatenated and written to the idSeccion 3000 row of
    ''' this competition and sport, updating the first matching row or inserting a new one.
    ''' </summary>
    Public Sub Stats_Actualizar_Calendario_Deportes(idDeporte As Integer, nbDeporte As String)
        Dim sqlTmp As String
        Dim sFecha As String
        Dim iNota As Short
        ' Declared with upper bound 50, which gives 51 elements; only indices 0 to 49 are
        ' initialised and filled.
        Dim szNotas(50) As String

        For iNota = 0 To 49
            szNotas(iNota) = "0"
        Next
        sqlTmp = "SELECT DISTINCT(Fecha) FROM CalendarioPruebas WHERE idCompe = " & Trim(CStr(iCodCampeonato))

        sqlTmp = sqlTmp & " AND idCal = " & Trim(CStr(idDeporte)) & " AND Fecha <> ''"

        Dim rsTmp As New Data.DataTable

        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(rsTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To rsTmp.Rows.Count - 1
            sFecha = CStr(rsTmp.Rows(i).Item("Fecha"))
            ' Characters 7 to 8 are the day, 5 to 6 the month and 1 to 4 the year, giving
            ' dd-mm-yyyy for CDate, which parses according to the current culture settings.
            sFecha = Mid(CStr(rsTmp.Rows(i).Item("Fecha")), 7, 2) & "-" & Mid(CStr(rsTmp.Rows(i).Item("Fecha")), 5, 2) & "-" & Mid(CStr(rsTmp.Rows(i).Item("Fecha")), 1, 4)
            ' DateDiff counts whole days from sFechaDesde, so a Fecha three days later gives 3.
            ' Offsets outside 0 to 49 are ignored by the check below.
            iNota = DateDiff(DateInterval.Day, CDate(sFechaDesde), CDate(sFecha))

            If iNota > -1 And iNota < 50 Then
                ' The slot holds the day and month separated by a pipe.
                szNotas(iNota) = (Mid(CStr(rsTmp.Rows(i).Item("Fecha")), 7, 2) & "|" & Mid(CStr(rsTmp.Rows(i).Item("Fecha")), 5, 2))
            End If
        Next
        rsTmp = Nothing

        Dim strTextoNoticia As String
        strTextoNoticia = ""
        ' For example, with iNroDias 4 and only offset 1 filled, the text is "0", "dd|mm", "0" and
        ' "0" concatenated, with no separator between slots.
        For iNota = 0 To iNroDias - 1
            strTextoNoticia = strTextoNoticia & szNotas(iNota)
        Next

        sqlTmp = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(CStr(3000))
        sqlTmp = sqlTmp & " AND idCompe = " & Trim(CStr(iCodCampeonato))
        sqlTmp = sqlTmp & " AND idDeporte = " & Trim(CStr(idDeporte))
        rsTmp = New Data.DataTable

        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(rsTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        ' Only the first matching Noticias row is updated, through its idNoticia; any further
        ' matches keep their old text.
        If rsTmp.Rows.Count > 0 Then
            sqlTmp = "UPDATE  Noticias SET "
            sqlTmp = sqlTmp & "Noticia='" & FormatMysqlText(strTextoNoticia) & "'"
            sqlTmp = sqlTmp & " WHERE idNoticia =" & Trim(CStr(rsTmp.Rows(0).Item("idNoticia")))
        Else
            sqlTmp = "INSERT INTO Noticias ("
            sqlTmp = sqlTmp & "idDeporte"
            sqlTmp = sqlTmp & ",idSeccion"
            sqlTmp = sqlTmp & ",idAccion"
            sqlTmp = sqlTmp & ",idCompe"
            sqlTmp = sqlTmp & ",Titulo"
            sqlTmp = sqlTmp & ",Noticia"
            sqlTmp = sqlTmp & ") VALUES ("
            sqlTmp = sqlTmp & Trim(CStr(idDeporte))
            sqlTmp = sqlTmp & "," & Trim(CStr(3000))
            ' idAccion is filled from idTemporada, which is not declared in this module.
            sqlTmp = sqlTmp & "," & Trim(CStr(idTemporada))
            sqlTmp = sqlTmp & "," & Trim(CStr(iCodCampeonato))
            sqlTmp = sqlTmp & ",'" & FormatMysqlText("Calendario Deportes - " & nbDeporte) & "'"
            sqlTmp = sqlTmp & ",'" & FormatMysqlText(strTextoNoticia) & "'"
            sqlTmp = sqlTmp & ")"

        End If
        rsTmp = Nothing

        ' A failure here only shows a message; the routine ends either way.
        Try
            Dim cmdTmp As New OdbcCommand(sqlTmp, odbcMysql)
            cmdTmp.ExecuteNonQuery()

        Catch ex As Exception
            MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
        End Try

    End Sub
    Public Sub Drasara_Actualizar_Calendario_Deportes()
        Dim cEvent As Short
        Dim MyPrivate As String
        Dim myReviews() As String
        Dim myReview() As String
        Dim idCompe As Integer
        Dim idDeporte As Integer
        Dim nbDeporte As String

        MyPrivate = GetCompeticionesOlimpicas(iCodCampeonato)

        If Trim(MyPrivate) = "" Then Exit Sub

        myReviews = Split(MyPrivate, "@@@")

        For cEvent = 0 To UBound(myReviews)
            myReview = Split(myReviews(cEvent), ",")

            idCompe = CInt(Trim(myReview(2)))
            idDeporte = CInt(Trim(myReview(0)))
            Dim idCat As Integer
            idCat = CInt(Trim(myReview(1)))
            ' The sport's name is used only in the title of a newly inserted Noticias row.
            nbDeporte = GetNbConcepto(TipoConceptos.Deportes_Modalidades_Olimpicas, idDeporte)
            Call Drasara_Actualizar_Calendario_Deporte(idDeporte, idCompe, nbDeporte)
        Next
    End Sub
    ''' <summary>
    ''' Builds the same day-slot string as Stats_Actualizar_Calendario_Deportes, but reads the
    ''' Calendario table for the given idCompe and skips empty Fecha values in code rather than in
    ''' SQL. The Noticias row is keyed by iCodCampeonato and idDeporte, not by idCompe. Calendars
    ''' from several competitions for one sport therefore overwrite a single row, and the last call
    ''' wins.
    ''' </summary>
    Public Sub Drasara_Actualizar_Calendario_Deporte(idDeporte As Integer, idCompe As Integer, nbDeporte As String)
        Dim rsTmp As Data.DataTable
        Dim sqlTmp As String
        Dim sFecha As String
        Dim iNota As Short
        Dim szNotas(50) As String

        For iNota = 0 To 49
            szNotas(iNota) = "0"
        Next

        sqlTmp = "SELECT DISTINCT(Fecha) FROM Calendario WHERE idCompe = " & Trim(CStr(idCompe))

        rsTmp = New Data.DataTable

        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(rsTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To rsTmp.Rows.Count - 1
            sFecha = Trim(CStr(rsTmp.Rows(i).Item("Fecha")))
            If sFecha <> "" Then
                sFecha = Mid(CStr(rsTmp.Rows(i).Item("Fecha")), 7, 2) & "-" & Mid(CStr(rsTmp.Rows(i).Item("Fecha")), 5, 2) & "-" & Mid(CStr(rsTmp.Rows(i).Item("Fecha")), 1, 4)
                ' As in the other calendar routine, offsets outside 0 to 49 from sFechaDesde are
                ' ignored.
                iNota = DateDiff(DateInterval.Day, CDate(sFechaDesde), CDate(sFecha))
                If iNota > -1 And iNota < 50 Then
                    szNotas(iNota) = (Mid(CStr(rsTmp.Rows(i).Item("Fecha")), 7, 2) & "|" & Mid(CStr(rsTmp.Rows(i).Item("Fecha")), 5, 2))
                End If
            End If
        Next
        rsTmp = Nothing

        Dim strTextoNoticia As String
        strTextoNoticia = ""
        For iNota = 0 To iNroDias - 1
            strTextoNoticia = strTextoNoticia & szNotas(iNota)
        Next


        sqlTmp = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(CStr(3000))
        sqlTmp = sqlTmp & " AND idCompe = " & Trim(CStr(iCodCampeonato))
        sqlTmp = sqlTmp & " AND idDeporte = " & Trim(CStr(idDeporte))
        rsTmp = New Data.DataTable

        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(rsTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If rsTmp.Rows.Count > 0 Then
            sqlTmp = "UPDATE  Noticias SET "
            sqlTmp = sqlTmp & "Noticia='" & FormatMysqlText(strTextoNoticia) & "'"
            sqlTmp = sqlTmp & " WHERE idNoticia =" & Trim(CStr(rsTmp.Rows(0).Item("idNoticia")))
        Else
            sqlTmp = "INSERT INTO Noticias ("
            sqlTmp = sqlTmp & "idDeporte"
            sqlTmp = sqlTmp & ",idSeccion"
            sqlTmp = sqlTmp & ",idAccion"
            sqlTmp = sqlTmp & ",idCompe"
            sqlTmp = sqlTmp & ",Titulo"
            sqlTmp = sqlTmp & ",Noticia"
            sqlTmp = sqlTmp & ") VALUES ("
            sqlTmp = sqlTmp & Trim(CStr(idDeporte))
            sqlTmp = sqlTmp & "," & Trim(CStr(3000))
            sqlTmp = sqlTmp & "," & Trim(CStr(idTemporada))
            sqlTmp = sqlTmp & "," & Trim(CStr(iCodCampeonato))
            sqlTmp = sqlTmp & ",'" & FormatMysqlText("Calendario Deportes - " & nbDeporte) & "'"
            sqlTmp = sqlTmp & ",'" & FormatMysqlText(strTextoNoticia) & "'"
            sqlTmp = sqlTmp & ")"

        End If
        rsTmp = Nothing

        Try
            Dim cmdTmp As New OdbcCommand(sqlTmp, odbcMysql)
            cmdTmp.ExecuteNonQuery()

        Catch ex As Exception
            MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Returns True only when the idTipo 53 row for idPrueba exists and its trimmed
    ''' abrConceptoElvitra is exactly "1", the flag that ActulizarPruebaConClfGeneral writes. A
    ''' missing row, a null value, any other text or a failed query all give False.
    ''' </summary>
    Public Function GetIfCumulativeResult(ByVal idPrueba As Integer) As Boolean
        GetIfCumulativeResult = False

        Try
            GetIfCumulativeResult = False
            Dim rsTmp As Data.DataTable
            Dim sqlTmp As String
            sqlTmp = "SELECT abrConceptoElvitra FROM Conceptos WHERE idTipo = " & Trim(CStr(53))
            sqlTmp = sqlTmp & " AND idConcepto = " & Trim(CStr(idPrueba))


            rsTmp = New Data.DataTable
            Try
                Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
                dataAdapter.Fill(rsTmp)
                dataAdapter.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                Exit Function
            End Try

            If rsTmp.Rows.Count > 0 Then
                If Not IsDBNull(rsTmp.Rows(0).Item("abrConceptoElvitra")) Then
                    If Trim(CStr(rsTmp.Rows(0).Item("abrConceptoElvitra"))) = "1" Then
                        GetIfCumulativeResult = True
                    Else
                        GetIfCumulativeResult = False
                    End If

                Else
                    GetIfCumulativeResult = False
                End If
            End If
            rsTmp = Nothing
        Catch ex As Exception
            MsgBox(ex.ToString)

        End Try

    End Function
    ''' <summary>
    ''' Marks an existing idTipo 53 event row with abrConceptoElvitra '1', the flag that
    ''' GetIfCumulativeResult reads. The row is looked up first, and nothing is inserted when it is
    ''' missing.
    ''' </summary>
    Public Sub ActulizarPruebaConClfGeneral(ByVal idPrueba As Integer)

        Try
            Dim sqlTmp As String
            sqlTmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(53))
            sqlTmp = sqlTmp & " AND idConcepto = " & Trim(CStr(idPrueba))

            Dim rsTmp As New Data.DataTable
            Try
                Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
                dataAdapter.Fill(rsTmp)
                dataAdapter.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                Exit Sub
            End Try

            If rsTmp.Rows.Count > 0 Then
                sqlTmp = "UPDATE Conceptos SET abrConceptoElvitra='1'"
                sqlTmp = sqlTmp & " WHERE idTipo = " & Trim(CStr(53))
                sqlTmp = sqlTmp & " AND idConcepto = " & Trim(CStr(idPrueba))
                Try
                    Dim cmdTmp As New OdbcCommand(sqlTmp, odbcMysql)
                    cmdTmp.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try
            End If
            rsTmp = Nothing

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' Refreshes every event of one sport using a mark-and-sweep on CalendarioPruebas. All rows of
    ''' this competition and idCal first get Fecha '9999'. Each idTipo 53 event of the stats
    ''' discipline is then reloaded through Descargar_Salvar_Resultados. Rows that still hold '9999'
    ''' afterwards are counted and, if the user agrees, deleted. idDeporte selects the
    ''' CalendarioPruebas rows, while idDeporteStats selects the events through nbConceptoGsm.
    ''' </summary>
    Public Sub CargarPruebasDeUndeporte(ByVal idDeporte As Integer, idSeason As Integer, siglasDeporteStats As String, nbDeporteStats As String, idDeporteStats As Integer)
        Dim rsTmp As Data.DataTable
        Dim sqlTmp As String

        ' The marker is set before any download. If the routine stops early, the marked rows keep
        ' '9999' until a later run.
        sqlTmp = "UPDATE CalendarioPruebas SET Fecha = '9999' WHERE idCompe = " & Trim(CStr(iCodCampeonato)) _
        & " AND idCal = " & Trim(CStr(idDeporte))
        Try
            Dim cmdTmp As New OdbcCommand(sqlTmp, odbcMysql)
            cmdTmp.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
            Exit Sub
        End Try

        Dim idDeporte1 As String
        Dim idTipoParticipante As String
        Dim historicoRes As String
        Dim gender As String = ""
        Dim szWhere As String = ""
        sqlTmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(53))
        sqlTmp = sqlTmp & " AND nbConceptoGsm = '" & Trim(CStr(idDeporteStats)) & "'"
        sqlTmp = sqlTmp & " ORDER BY nbConcepto"
        Try
            rsTmp = New Data.DataTable
            Try
                Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
                dataAdapter.Fill(rsTmp)
                dataAdapter.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            For cRowEv = 0 To rsTmp.Rows.Count - 1
                idDeporte1 = Trim(rsTmp.Rows(cRowEv).Item("idConceptoElvitra"))
                idTipoParticipante = Trim(rsTmp.Rows(cRowEv).Item("idTipoParticipante"))
                historicoRes = Trim(rsTmp.Rows(cRowEv).Item("HistoricoRes"))
                ' Uses the same HistoricoRes-to-gender mapping as Stats_CargarPruebasDeporteStats;
                ' an unmatched code keeps the previous row's letter.
                Select Case Trim(rsTmp.Rows(cRowEv).Item("HistoricoRes"))
                    Case "1", "4"
                        gender = "M"
                    Case "2", "5"
                        gender = "W"
                    Case "3", "6"
                        gender = "X"
                    Case Else
                End Select
                szWhere = "" _
                    & """" & "modalidad" & """" & "=" & """" & historicoRes & """"


                Descargar_Salvar_Resultados(idSeason, idDeporteStats, siglasDeporteStats, nbDeporteStats, rsTmp.Rows(cRowEv).Item("idConcepto"), gender, Trim(rsTmp.Rows(cRowEv).Item("nbConcepto")), True)

            Next
            rsTmp = Nothing
        Catch ex As Exception
            MsgBox(ex.ToString)
            Exit Sub
        End Try
        'Actualziar tabla calendario
        sqlTmp = "SELECT COUNT(*) FROM CalendarioPruebas " _
             & " WHERE idCompe = " & Trim(CStr(iCodCampeonato)) _
             & " AND idCal = " & Trim(CStr(idDeporte)) _
             & " AND Fecha = '9999'"

        ' COUNT(*) always returns one row, so only its value decides whether the prompt appears.
        rsTmp = New Data.DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(rsTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        If rsTmp.Rows.Count > 0 Then
            If Not IsDBNull(rsTmp.Rows(0).Item(0)) Then
                If rsTmp.Rows(0).Item(0) > 0 Then
                    ' Answering No leaves the marked rows in place with Fecha '9999'.
                    If MsgBox("Actualizando pruebas de un deporte, Nº de pruebas sin actualizar = " & Trim(CStr(rsTmp.Rows(0).Item(0))) & " ¿Quieres eliminarlas?",
                              MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                        sqlTmp = "DELETE FROM CalendarioPruebas WHERE idCompe = " & Trim(CStr(iCodCampeonato)) _
             & " AND idCal = " & Trim(CStr(idDeporte)) _
             & " AND  Fecha = '9999'"

                        Try
                            Dim cmdTmp As New OdbcCommand(sqlTmp, odbcMysql)
                            cmdTmp.ExecuteNonQuery()
                        Catch ex As Exception
                            MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
                            Exit Sub
                        End Try
                    End If
                End If
            End If
        End If
        rsTmp = Nothing

    End Sub
    ''' <summary>
    ''' Downloads and loads results for the event held in strPruebaSel. With idSerie 0 the phase
    ''' template is used. Otherwise the idTipoParticipante of the series concept chooses between the
    ''' phase and series templates and sets ACUMULADO and the two flags passed to
    ''' CargarResultadosPrueba. strStatsDG is reset and filled from strPruebaSel before the loader
    ''' runs, and download failures are logged with the key masked. Replace returns new strings, so
    ''' the module-level templates stay unchanged.
    ''' </summary>
    Public Sub Descargar_Salvar_Resultados_Evento()

        Dim results As String
        Dim sDir As String
        Dim sFile As String
        Dim url_stats As String
        Dim strCumullative As String = "0"
        Dim markAsSerie1 As Boolean
        Dim markAsCumulative As Boolean

        If strPruebaSel.idSerie = 0 Then
            url_stats = url_result_Fase
            strCumullative = "0"
        Else
            strCumullative = GetParamConceptoUsingColum(TipoConceptos.JornadasStats, "idConcepto", strPruebaSel.idSerie, "idTipoParticipante")
            ' This is a string comparison: "1", "2" and "10" count as greater than "0", while "0"
            ' and an empty string do not.
            If strCumullative > "0" Then
                url_stats = url_result_Fase
            Else
                url_stats = url_result_Serie
            End If
        End If

        resetStrStatsDG()
        strStatsDG.idCompe = Trim(CStr(iCodCampeonato))

        strStatsDG.idSeason = CStr(strPruebaSel.idSeason)
        strStatsDG.idPrueba = Trim(CStr(strPruebaSel.idPrueba))
        strStatsDG.disciplineAbr = Trim(strPruebaSel.sidDeporteStats)
        ' Here idGender holds idModalidad unchanged, 1 to 6, whereas Descargar_Salvar_Resultados
        ' stores 1 to 3.
        strStatsDG.idGender = CStr(strPruebaSel.idModalidad)
        strStatsDG.idTipoParticipante = strPruebaSel.idTipoParticipante

        Dim gender As String
        ' Modalidad 1 and 4 send M, 2 and 5 send W, 3 and 6 send X, and anything else sends M.
        Select Case strPruebaSel.idModalidad
            Case 1, 4
                gender = "M"
            Case 2, 5
                gender = "W"
            Case 3, 6
                gender = "X"
            Case Else
                gender = "M"
        End Select
        strStatsDG.idDeporteOlimpico = CStr(strPruebaSel.idDeporte)
        strStatsDG.idDeporteGarbeto = GetDeporteGarbeto(CInt(strStatsDG.idDeporteOlimpico), CInt(strStatsDG.idGender))
        sDir = Unidad_Servidor & "\Drasara\stats\JO\" & Trim(CStr(strPruebaSel.idSeason)) & "\results\"
        CrearDirectoriosNecesarios(sDir)

        Dim cryptojs_sha256 As String = SHA.GenerateSHA256String(StatsAccess.key & StatsAccess.secret & SecondsFrom1970())

        results = url_stats
        results = Replace(results, "DEPORTE", Trim(strPruebaSel.sidDeporteStats))
        results = Replace(results, "SSS", Trim(CStr(strPruebaSel.idSeason)))
        results = Replace(results, "GENDER", Trim(gender))
        results = Replace(results, "IDPRUEBA", Trim(CStr(strPruebaSel.idPrueba)))
        results = Replace(results, "FASE", Trim(CStr(strPruebaSel.idFase)))

        ' In mode 1 the SERIE placeholder is not replaced, so it stays in the URL if the chosen
        ' template contains it.
        If strPruebaSel.idSerie > 0 And strCumullative <> "1" Then
            results = Replace(results, "SERIE", Trim(CStr(strPruebaSel.idSerie)))
        End If
        If Trim(strPruebaSel.sidDeporteStats) = "EQU" Then
            results = Replace(results, "&gender=X", "")
        End If

        results = Replace(results, "STATSKEY", StatsAccess.key)
        results = Replace(results, "CRIPTOSECRET", cryptojs_sha256)

        ' Mode 0 requests non-cumulative data with both flags off. Mode 1 requests cumulative data
        ' and sets both flags. Mode 2 requests cumulative data with only markAsCumulative set. Any
        ' other value, such as "3", picks the phase template above yet requests ACUMULADO False.
        Select Case strCumullative
            Case "0"
                results = Replace(results, "ACUMULADO", "False")
                markAsSerie1 = False
                markAsCumulative = False
            Case "1"
                results = Replace(results, "ACUMULADO", "True")
                markAsSerie1 = True
                markAsCumulative = True
            Case "2"
                results = Replace(results, "ACUMULADO", "True")
                markAsSerie1 = False
                markAsCumulative = True
            Case Else
                results = Replace(results, "ACUMULADO", "False")
                markAsSerie1 = False
                markAsCumulative = False
        End Select

        Try
            ' The file is named by discipline, event and series, so each series has its own file
            ' and a reload overwrites it; idSerie 0 makes the name end in _0.
            sFile = sDir & "results_" & strPruebaSel.sidDeporteStats & "_" & Trim(CStr(strPruebaSel.idPrueba)) & "_" & Trim(CStr(strPruebaSel.idSerie)) & ".xml"
            XmlFileEv = New Xml.XmlDocument

            ' XmlDocument.Load with a URL fetches the document over HTTP; the loader then reads
            ' the saved copy, not the live response.
            XmlFileEv.Load(results)
            XmlFileEv.Save(sFile)
            strCumullative = CargarResultadosPrueba(sFile, markAsCumulative, markAsSerie1, False, True)
            XmlFileEv = Nothing
        Catch ex As Exception
            WriteLog("Descargar_Salvar_Resultados_Evento, No se ha podido descargar url: " & Replace(results, StatsAccess.key, "***") & ". Deporte = " & Trim(strPruebaSel.sidDeporteStats) & ", idPrueba = " & Trim(CStr(strPruebaSel.idPrueba)) & "Gender = " & Trim(gender) & ". Err: " & ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Downloads the cumulative general classification of one event across its phases. It always
    ''' starts from url_result_Fase and removes the literal "&amp;phaseId=FASE" so that no phase is
    ''' requested. It sets ACUMULADO to True and passes True for both flags to
    ''' CargarResultadosPrueba. strStatsDG is reset and rebuilt from the arguments, with idGender
    ''' holding idModalidad unchanged. The file name ends in _clf_general_Acumulado.xml, so each
    ''' event keeps one such file.
    ''' </summary>
    Public Sub CargarClfGeneralDefasesDeUnaPrueba(idDeporte As Integer, sDis As String, idSeason As Integer, idPrueba As Integer,
                                           idModalidad As Integer)
        Dim results As String
        Dim sDir As String
        Dim sFile As String
        Dim url_stats As String

        url_stats = url_result_Fase
        resetStrStatsDG()
        strStatsDG.idCompe = Trim(CStr(iCodCampeonato))
        strStatsDG.idSeason = CStr(idSeason)
        strStatsDG.idPrueba = Trim(CStr(idPrueba))
        strStatsDG.disciplineAbr = sDis
        strStatsDG.idGender = CStr(idModalidad)
        Dim gender As String
        Select Case idModalidad
            Case 1, 4
                gender = "M"
            Case 2, 5
                gender = "W"
            Case 3, 6
                gender = "X"
            Case Else
                gender = "M"
        End Select

        strStatsDG.idDeporteOlimpico = CStr(idDeporte)
        strStatsDG.idDeporteGarbeto = GetDeporteGarbeto(idDeporte, CInt(strStatsDG.idGender))
        sDir = Unidad_Servidor & "\Drasara\stats\JO\" & Trim(CStr(idSeason)) & "\results\"
        CrearDirectoriosNecesarios(sDir)

        Dim cryptojs_sha256 As String = SHA.GenerateSHA256String(StatsAccess.key & StatsAccess.secret & SecondsFrom1970())

        results = url_stats
        results = Replace(results, "DEPORTE", Trim(sDis))
        results = Replace(results, "SSS", Trim(CStr(idSeason)))
        results = Replace(results, "GENDER", Trim(gender))
        results = Replace(results, "IDPRUEBA", Trim(CStr(idPrueba)))
        ' Only this exact text is removed; a template that writes the phase parameter differently
        ' keeps its FASE placeholder.
        results = Replace(results, "&phaseId=FASE", "")
        results = Replace(results, "STATSKEY", StatsAccess.key)
        results = Replace(results, "CRIPTOSECRET", cryptojs_sha256)
        results = Replace(results, "ACUMULADO", "True")

        If Trim(sDis) = "EQU" Then
            results = Replace(results, "&gender=X", "")
        End If

        Try
            sFile = sDir & "results_" & sDis & "_" & Trim(CStr(idPrueba)) & "_clf_general_Acumulado.xml"
            XmlFileEv = New Xml.XmlDocument

            XmlFileEv.Load(results)
            XmlFileEv.Save(sFile)
            CargarResultadosPrueba(sFile, True, True, False, True)
            XmlFileEv = Nothing
        Catch ex As Exception
            WriteLog("CargarClfGeneralDefasesDeUnaPrueba, No se ha podido descargar url: " & Replace(results, StatsAccess.key, "***") & ". Deporte = " & sDis & ", idPrueba = " & Trim(CStr(idPrueba)) & "Gender = " & Trim(gender) & ". err: " & ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Imports the phases of every olympicEvent in a saved discipline file into idTipo 56 Conceptos
    ''' rows keyed by phaseId. An existing row gets the event id in nbConceptoGSM, the phase name in
    ''' nbConceptoING, the phase code in HistoricoRes and, when numeric, phaseTypeId in
    ''' idTipoParticipante. A new row also stores the phase name as nbConcepto, the discipline's
    ''' idTipo 36 idConcepto as idConceptoElvitra, and phaseDescription in abrConcepto. The first
    ''' database error ends the import with a message, and rows written before it remain.
    ''' </summary>
    Public Sub CargarStatsPhases(szFile As String)
        XmlFileEv = New Xml.XmlDocument
        XmlFileEv.Load(szFile)

        XmlEvents = XmlFileEv.SelectNodes("//discipline")

        Dim sCode As String
        Dim sNameEvent As String
        Dim sCodeEvent As String
        Dim sCodeFase As String
        Dim sPhaseTypeId As String
        Dim sPhaseDescription As String
        Dim idCal As Integer
        Dim idTipoParticipante As String
        For itemEvent = 0 To XmlEvents.Count - 1
            sCodeEvent = Trim(XmlEvents(itemEvent).SelectSingleNode("disciplineId").InnerText)
            xmlItem = XmlEvents(itemEvent).SelectNodes("olympicEvents/olympicEvent")
            ' As in CargarOlyimpicEvents, a non-numeric disciplineId throws here, and idCal is -1
            ' when no discipline row exists.
            idCal = GetIdConceptoUsingidConceptoElvitra(CInt(sCodeEvent))
            For itemImage = 0 To xmlItem.Count - 1

                sCode = Trim(xmlItem(itemImage).SelectSingleNode("eventId").InnerText)
                Dim xmlPhases As Xml.XmlNodeList
                xmlPhases = xmlItem(itemImage).SelectNodes("phases/phase")
                For itemTeam = 0 To xmlPhases.Count - 1
                    sCodeFase = Trim(xmlPhases(itemTeam).SelectSingleNode("phaseId").InnerText)
                    sNameEvent = Trim(xmlPhases(itemTeam).SelectSingleNode("name").InnerText)
                    ' sPhaseTypeId is read from the code element and idTipoParticipante from the
                    ' phaseTypeId element; the SQL below uses them under those variable names.
                    sPhaseTypeId = Trim(xmlPhases(itemTeam).SelectSingleNode("code").InnerText)
                    idTipoParticipante = Trim(xmlPhases(itemTeam).SelectSingleNode("phaseTypeId").InnerText)
                    ' phaseDescription is optional. When it is absent, SelectSingleNode returns
                    ' Nothing, InnerText throws, and the phase name is used instead. The other
                    ' child elements have no such fallback.
                    Try
                        sPhaseDescription = Trim(xmlPhases(itemTeam).SelectSingleNode("phaseDescription").InnerText)
                    Catch ex As Exception
                        sPhaseDescription = sNameEvent
                    End Try

                    Dim sqlTmp As String
                    ' Rows are matched on phaseId alone, unlike ActualizarFaseEnbase, which also
                    ' requires the sport id, so the same phaseId under two events shares one row.
                    sqlTmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(56))
                    sqlTmp = sqlTmp & " AND idConcepto= ?"

                    Dim rsTmp As New Data.DataTable
                    Try
                        Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
                        dataAdapter.SelectCommand.Parameters.AddWithValue("@idConcepto", Trim(sCodeFase))
                        dataAdapter.Fill(rsTmp)
                        dataAdapter.Dispose()
                    Catch ex As Exception
                        MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                        Exit Sub
                    End Try

                    Dim sqlParams As New List(Of OdbcParameter)
                    If rsTmp.Rows.Count > 0 Then
                        sqlTmp = "UPDATE Conceptos  SET "
                        sqlTmp = sqlTmp & "nbConceptoGSM=?"
                        sqlParams.Add(New OdbcParameter("@nbConceptoGSM", Trim(sCode)))
                        sqlTmp = sqlTmp & ",nbConceptoING='" & FormatMysqlText(Trim(sNameEvent)) & "'"
                        sqlTmp = sqlTmp & ",HistoricoRes='" & FormatMysqlText(Trim(sPhaseTypeId)) & "'"
                        ' A non-numeric phaseTypeId leaves the stored idTipoParticipante unchanged
                        ' on update and writes 0 on insert.
                        If IsNumeric(idTipoParticipante) Then
                            sqlTmp = sqlTmp & ",idTipoParticipante=" & Trim(idTipoParticipante)
                        End If
                        sqlTmp = sqlTmp & " WHERE idTipo = " & Trim(CStr(56))
                        sqlTmp = sqlTmp & " AND idConcepto= ?"
                        sqlParams.Add(New OdbcParameter("@idConcepto", Trim(sCodeFase)))
                    Else
                        sqlTmp = "INSERT INTO Conceptos ("
                        sqlTmp = sqlTmp & "idTipo"
                        sqlTmp = sqlTmp & ",idConcepto"
                        sqlTmp = sqlTmp & ",nbConcepto"
                        sqlTmp = sqlTmp & ",nbConceptoING"
                        sqlTmp = sqlTmp & ",idConceptoElvitra"
                        sqlTmp = sqlTmp & ",nbConceptoGSM"
                        sqlTmp = sqlTmp & ",abrConcepto"
                        sqlTmp = sqlTmp & ",HistoricoRes"
                        sqlTmp = sqlTmp & ",idTipoParticipante"
                        sqlTmp = sqlTmp & ") VALUES ("
                        sqlTmp = sqlTmp & Trim(CStr(56))
                        ' CInt writes the inserted idConcepto as a plain integer; a non-numeric
                        ' phaseId throws here, outside any Try, and ends the method.
                        sqlTmp = sqlTmp & "," & Trim(CStr(CInt(sCodeFase)))
                        sqlTmp = sqlTmp & ",'" & FormatMysqlText(sNameEvent) & "'"
                        sqlTmp = sqlTmp & ",'" & FormatMysqlText(sNameEvent) & "'"
                        sqlTmp = sqlTmp & "," & Trim(CStr(idCal))
                        sqlTmp = sqlTmp & ",?"
                        sqlParams.Add(New OdbcParameter("@nbConceptoGSM", Trim(sCode)))
                        sqlTmp = sqlTmp & ",'" & FormatMysqlText(Trim(sPhaseDescription)) & "'"
                        sqlTmp = sqlTmp & ",'" & FormatMysqlText(Trim(sPhaseTypeId)) & "'"
                        If IsNumeric(idTipoParticipante) Then
                            sqlTmp = sqlTmp & "," & Trim(idTipoParticipante)
                        Else
                            sqlTmp = sqlTmp & ",0"
                        End If
                        sqlTmp = sqlTmp & ")"
                    End If
                    rsTmp = Nothing

                    Try
                        Dim cmdTmp As New OdbcCommand(sqlTmp, odbcMysql)
                        cmdTmp.Parameters.AddRange(sqlParams.ToArray())
                        cmdTmp.ExecuteNonQuery()

                    Catch ex As Exception
                        MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
                        Exit Sub
                    End Try
                Next
            Next
        Next
        XmlEvents = Nothing
    End Sub
    ''' <summary>
    ''' Performs the same steps as CargarStatsPhases: the same element paths, the same idTipo 56
    ''' rows keyed by phaseId, the same columns and the same error handling. Nothing in it reads
    ''' series-specific elements, and a change made to one of the two routines is not reflected in
    ''' the other.
    ''' </summary>
    Public Sub CargarStatsSeries(szFile As String)
        XmlFileEv = New Xml.XmlDocument
        XmlFileEv.Load(szFile)

        XmlEvents = XmlFileEv.SelectNodes("//discipline")

        Dim sCode As String
        Dim sNameEvent As String
        Dim sCodeEvent As String
        Dim sCodeFase As String
        Dim sPhaseTypeId As String
        Dim sPhaseDescription As String
        Dim idCal As Integer
        Dim idTipoParticipante As String
        For itemEvent = 0 To XmlEvents.Count - 1
            sCodeEvent = Trim(XmlEvents(itemEvent).SelectSingleNode("disciplineId").InnerText)
            xmlItem = XmlEvents(itemEvent).SelectNodes("olympicEvents/olympicEvent")
            idCal = GetIdConceptoUsingidConceptoElvitra(CInt(sCodeEvent))
            For itemImage = 0 To xmlItem.Count - 1

                sCode = Trim(xmlItem(itemImage).SelectSingleNode("eventId").InnerText)
                Dim xmlPhases As Xml.XmlNodeList
                xmlPhases = xmlItem(itemImage).SelectNodes("phases/phase")
                For itemTeam = 0 To xmlPhases.Count - 1
                    sCodeFase = Trim(xmlPhases(itemTeam).SelectSingleNode("phaseId").InnerText)
                    sNameEvent = Trim(xmlPhases(itemTeam).SelectSingleNode("name").InnerText)
                    sPhaseTypeId = Trim(xmlPhases(itemTeam).SelectSingleNode("code").InnerText)
                    idTipoParticipante = Trim(xmlPhases(itemTeam).SelectSingleNode("phaseTypeId").InnerText)
                    ' As in CargarStatsPhases, a missing phaseDescription falls back to the phase
                    ' name.
                    Try
                        sPhaseDescription = Trim(xmlPhases(itemTeam).SelectSingleNode("phaseDescription").InnerText)
                    Catch ex As Exception
                        sPhaseDescription = sNameEvent
                    End Try

                    Dim sqlTmp As String
                    sqlTmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(56))
                    sqlTmp = sqlTmp & " AND idConcepto= ?"

                    Dim rsTmp As New Data.DataTable
                    Try
                        Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
                        dataAdapter.SelectCommand.Parameters.AddWithValue("@idConcepto", Trim(sCodeFase))
                        dataAdapter.Fill(rsTmp)
                        dataAdapter.Dispose()
                    Catch ex As Exception
                        MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                        Exit Sub
                    End Try

                    Dim sqlParams As New List(Of OdbcParameter)
                    If rsTmp.Rows.Count > 0 Then
                        sqlTmp = "UPDATE Conceptos  SET "
                        sqlTmp = sqlTmp & "nbConceptoGSM=?"
                        sqlParams.Add(New OdbcParameter("@nbConceptoGSM", Trim(sCode)))
                        sqlTmp = sqlTmp & ",nbConceptoING='" & FormatMysqlText(Trim(sNameEvent)) & "'"
                        sqlTmp = sqlTmp & ",HistoricoRes='" & FormatMysqlText(Trim(sPhaseTypeId)) & "'"
                        If IsNumeric(idTipoParticipante) Then
                            sqlTmp = sqlTmp & ",idTipoParticipante=" & Trim(idTipoParticipante)
                        End If
                        sqlTmp = sqlTmp & " WHERE idTipo = " & Trim(CStr(56))
                        sqlTmp = sqlTmp & " AND idConcepto= ?"
                        sqlParams.Add(New OdbcParameter("@idConcepto", Trim(sCodeFase)))
                    Else
                        sqlTmp = "INSERT INTO Conceptos ("
                        sqlTmp = sqlTmp & "idTipo"
                        sqlTmp = sqlTmp & ",idConcepto"
                        sqlTmp = sqlTmp & ",nbConcepto"
                        sqlTmp = sqlTmp & ",nbConceptoING"
                        sqlTmp = sqlTmp & ",idConceptoElvitra"
                        sqlTmp = sqlTmp & ",nbConceptoGSM"
                        sqlTmp = sqlTmp & ",abrConcepto"
                        sqlTmp = sqlTmp & ",HistoricoRes"
                        sqlTmp = sqlTmp & ",idTipoParticipante"
                        sqlTmp = sqlTmp & ") VALUES ("
                        sqlTmp = sqlTmp & Trim(CStr(56))
                        ' A non-numeric phaseId throws here, outside any Try, and ends the import.
                        sqlTmp = sqlTmp & "," & Trim(CStr(CInt(sCodeFase)))
                        sqlTmp = sqlTmp & ",'" & FormatMysqlText(sNameEvent) & "'"
                        sqlTmp = sqlTmp & ",'" & FormatMysqlText(sNameEvent) & "'"
                        sqlTmp = sqlTmp & "," & Trim(CStr(idCal))
                        sqlTmp = sqlTmp & ",?"
                        sqlParams.Add(New OdbcParameter("@nbConceptoGSM", Trim(sCode)))
                        sqlTmp = sqlTmp & ",'" & FormatMysqlText(Trim(sPhaseDescription)) & "'"
                        sqlTmp = sqlTmp & ",'" & FormatMysqlText(Trim(sPhaseTypeId)) & "'"
                        If IsNumeric(idTipoParticipante) Then
                            sqlTmp = sqlTmp & "," & Trim(idTipoParticipante)
                        Else
                            sqlTmp = sqlTmp & ",0"
                        End If
                        sqlTmp = sqlTmp & ")"
                    End If
                    rsTmp = Nothing

                    Try
                        Dim cmdTmp As New OdbcCommand(sqlTmp, odbcMysql)
                        cmdTmp.Parameters.AddRange(sqlParams.ToArray())
                        cmdTmp.ExecuteNonQuery()

                    Catch ex As Exception
                        MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
                        Exit Sub
                    End Try
                Next
            Next
        Next
        XmlEvents = Nothing
    End Sub
    ''' <summary>
    ''' Stores a new abbreviation for the idTipo 36 row of one stats discipline while keeping the
    ''' previous one. The first matching row's abrConceptoElvitra is copied to nbConceptoGSM, and
    ''' siglas becomes abrConceptoElvitra. For example, an old AB and siglas CD leave nbConceptoGSM
    ''' as AB and abrConceptoElvitra as CD; repeating the call with CD sets both to CD. Nothing
    ''' happens when no row matches.
    ''' </summary>
    Public Sub ActualizarSiglasDeporteStats(idConceptoElvitra As String, Name As String, siglas As String)
        Dim sqlTmp As String
        sqlTmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(36)) _
            & " AND idConceptoElvitra = ?"

        Dim rsTmp As New Data.DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.SelectCommand.Parameters.AddWithValue("@idConceptoElvitra", Trim(idConceptoElvitra))
            dataAdapter.Fill(rsTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try


        If rsTmp.Rows.Count > 0 Then
            sqlTmp = "UPDATE Conceptos  SET "
            sqlTmp = sqlTmp & "nbConceptoGSM='" & FormatMysqlText(rsTmp.Rows(0).Item("abrConceptoElvitra")) & "'"
            sqlTmp = sqlTmp & ",abrConceptoElvitra='" & FormatMysqlText(siglas) & "'"
            sqlTmp = sqlTmp & "  WHERE idTipo = " & Trim(CStr(36)) _
                & " AND idConceptoElvitra = ?"
            Try
                Dim cmdTmp As New OdbcCommand(sqlTmp, odbcMysql)
                ' The single ? in the WHERE clause gets the trimmed discipline id, the same value
                ' used for the lookup.
                cmdTmp.Parameters.AddWithValue("@idConceptoElvitra", Trim(idConceptoElvitra))
                cmdTmp.ExecuteNonQuery()

            Catch ex As Exception
                MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        End If
        rsTmp = Nothing
    End Sub
    ''' <summary>
    ''' Inserts or refreshes the idTipo 53 row of one event, ties it to its discipline, and records
    ''' the season marker sTemp in Where_In. On update, the current nbConcepto is copied into
    ''' abrConceptoElvitra, and nbPrb becomes nbConceptoING and descripcion. On insert,
    ''' nbConceptoGsm gets the stats discipline id, which is what Stats_CargarPruebasDeporteStats
    ''' filters on. idConceptoElvitra gets the discipline's idConcepto, or -1 when none is found.
    ''' </summary>
    Public Sub ActualizarPruebaEnbase(idDisciplineStats As String, idPrb As String, nbPrb As String, sTemp As String)

        Dim idDeporte As Integer = CInt(Trim(GetIdConceptoUsingidConceptoElvitra(idDisciplineStats)))
        Dim sqlTmp As String
        sqlTmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(53)) _
            & " AND idConcepto= ?"

        Dim rsTmp As New Data.DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.SelectCommand.Parameters.AddWithValue("@idConcepto", Trim(CStr(idPrb)))
            dataAdapter.Fill(rsTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try


        Dim sqlParams As New List(Of OdbcParameter)
        If rsTmp.Rows.Count > 0 Then
            sqlTmp = "UPDATE Conceptos  SET "
            sqlTmp = sqlTmp & "abrConceptoElvitra='" & FormatMysqlText(rsTmp.Rows(0).Item("nbConcepto")) & "'"
            sqlTmp = sqlTmp & ",nbConceptoING='" & FormatMysqlText(nbPrb) & "'"
            Dim sWherein As String = Trim(rsTmp.Rows(0).Item("Where_In"))
            ' This is a substring test. With Where_In "#7-", sTemp 8 gives "#7-#8-" and sTemp 7
            ' leaves it unchanged; "#17-" also counts as containing "7-".
            If InStr(sWherein, sTemp & "-") = 0 Then sWherein = sWherein & "#" & sTemp & "-"
            sqlTmp = sqlTmp & ",Where_In='" & FormatMysqlText(sWherein) & "'"
            sqlTmp = sqlTmp & ",descripcion='" & FormatMysqlText(nbPrb) & "'"
            sqlTmp = sqlTmp & "   WHERE idTipo = " & Trim(CStr(53)) _
                & " AND idConcepto= ?"
            sqlParams.Add(New OdbcParameter("@idConcepto", Trim(CStr(idPrb))))
        Else
            sqlTmp = "INSERT INTO Conceptos  ("
            sqlTmp = sqlTmp & "idTipo"
            sqlTmp = sqlTmp & ",idConcepto"
            sqlTmp = sqlTmp & ",idConceptoElvitra"
            sqlTmp = sqlTmp & ",nbConceptoING"
            sqlTmp = sqlTmp & ",abrConcepto"
            sqlTmp = sqlTmp & ",nbConcepto"
            sqlTmp = sqlTmp & ",nbConceptoGsm"
            sqlTmp = sqlTmp & ",Where_In"
            sqlTmp = sqlTmp & ",descripcion"
            sqlTmp = sqlTmp & ",HistoricoRes"
            sqlTmp = sqlTmp & ") VALUES ("
            sqlTmp = sqlTmp & Trim(CStr(53))
            ' Parameters are added in marker order: idConcepto first, then nbConceptoGsm.
            sqlTmp = sqlTmp & ",?"
            sqlParams.Add(New OdbcParameter("@idConcepto", Trim(CStr(idPrb))))
            sqlTmp = sqlTmp & "," & Trim(CStr(idDeporte))
            sqlTmp = sqlTmp & ",'" & FormatMysqlText(nbPrb) & "'"
            sqlTmp = sqlTmp & ",''"
            sqlTmp = sqlTmp & ",'" & FormatMysqlText(nbPrb) & "'"
            sqlTmp = sqlTmp & ",?"
            sqlParams.Add(New OdbcParameter("@nbConceptoGsm", Trim(idDisciplineStats)))
            ' A new row's Where_In starts as "<sTemp>-" without a leading #; later updates add
            ' "#<sTemp>-" entries after it.
            sqlTmp = sqlTmp & ",'" & FormatMysqlText(sTemp) & "-'"
            sqlTmp = sqlTmp & ",'" & FormatMysqlText(nbPrb) & "'"
            ' HistoricoRes comes from the name: a name containing Women gives '2', otherwise one
            ' containing Mixed gives '3', otherwise '1'. This matches the M, W and X decoding in
            ' the results loaders.
            If InStr(nbPrb, "Women") > 0 Then
                sqlTmp = sqlTmp & ",'2'"
            ElseIf InStr(nbPrb, "Mixed") > 0 Then
                sqlTmp = sqlTmp & ",'3'"
            Else
                sqlTmp = sqlTmp & ",'1'"
            End If

            sqlTmp = sqlTmp & ")"
        End If

        rsTmp = Nothing
        Try
            Dim cmdTmp As New OdbcCommand(sqlTmp, odbcMysql)
            cmdTmp.Parameters.AddRange(sqlParams.ToArray())
            cmdTmp.ExecuteNonQuery()

        Catch ex As Exception
            MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Inserts or updates the idTipo 56 row of one phase for the sport found from
    ''' idDisciplineStats, matching on both phaseId and that sport's idConcepto. An existing row
    ''' only gets the season marker appended to Where_In. A new row stores the phase description as
    ''' nbConcepto and nbConceptoING, the event id in nbConceptoGsm and nbFase in descripcion. It
    ''' also stores phaseTypeId in HistoricoRes, codeFase in abrConceptoElvitra and the stats
    ''' discipline id in idTipoParticipante.
    ''' </summary>
    Public Sub ActualizarFaseEnbase(idDisciplineStats As String, idPrb As String, phaseId As String, nbFase As String, codeFase As String,
                                    phaseTypeId As String, phaseDescription As String, sTemp As String)
        Dim idDeporte As Integer = CInt(Trim(GetIdConceptoUsingidConceptoElvitra(idDisciplineStats)))
        Dim sWherein As String

        Dim sqlTmp As String
        sqlTmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(56)) _
                & " AND idConcepto= ?" _
                & " AND idConceptoElvitra = " & Trim(CStr(idDeporte))


        Dim rsTmp As New Data.DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.SelectCommand.Parameters.AddWithValue("@idConcepto", Trim(phaseId))
            dataAdapter.Fill(rsTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try


        Dim sqlParams As New List(Of OdbcParameter)
        If rsTmp.Rows.Count > 0 Then
            sWherein = Trim(rsTmp.Rows(0).Item("Where_In"))
            ' Presence is tested by looking for the module-level idTemporada as a substring, while
            ' the marker that gets appended is built from sTemp.
            If InStr(sWherein, Trim(CStr(idTemporada))) = 0 Then
                sWherein = Trim(rsTmp.Rows(0).Item("Where_In")) & "#" & sTemp & "-"

            End If

            ' The UPDATE runs even when Where_In did not change.
            sqlTmp = "UPDATE Conceptos  SET "
            sqlTmp = sqlTmp & "Where_In='" & FormatMysqlText(sWherein) & "'"
            sqlTmp = sqlTmp & " WHERE idTipo = " & Trim(CStr(56)) _
                & " AND idConcepto= ?" _
                & " AND idConceptoElvitra = " & Trim(CStr(idDeporte))
            sqlParams.Add(New OdbcParameter("@idConcepto", Trim(phaseId)))
        Else
            sqlTmp = "INSERT INTO Conceptos  ("
            sqlTmp = sqlTmp & "idTipo"
            sqlTmp = sqlTmp & ",idConcepto"
            sqlTmp = sqlTmp & ",idConceptoElvitra"
            sqlTmp = sqlTmp & ",nbConceptoING"
            sqlTmp = sqlTmp & ",abrConcepto"
            sqlTmp = sqlTmp & ",nbConcepto"
            sqlTmp = sqlTmp & ",nbConceptoGsm"
            sqlTmp = sqlTmp & ",Where_In"
            sqlTmp = sqlTmp & ",descripcion"
            sqlTmp = sqlTmp & ",HistoricoRes"
            sqlTmp = sqlTmp & ",abrConceptoElvitra"
            sqlTmp = sqlTmp & ",idTipoParticipante"
            sqlTmp = sqlTmp & ") VALUES ("
            sqlTmp = sqlTmp & Trim(CStr(56))
            ' Five values bind by position to the five ? markers, in this order: phaseId, idPrb,
            ' phaseTypeId, codeFase, idDisciplineStats.
            sqlTmp = sqlTmp & ",?"
            sqlParams.Add(New OdbcParameter("@idConcepto", Trim(phaseId)))
            sqlTmp = sqlTmp & "," & Trim(CStr(idDeporte))
            sqlTmp = sqlTmp & ",'" & FormatMysqlText(phaseDescription) & "'"
            sqlTmp = sqlTmp & ",''"
            sqlTmp = sqlTmp & ",'" & FormatMysqlText(phaseDescription) & "'"
            sqlTmp = sqlTmp & ",?"
            sqlParams.Add(New OdbcParameter("@nbConceptoGsm", Trim(idPrb)))
            sqlTmp = sqlTmp & ",'" & FormatMysqlText(sTemp & "-") & "'"
            'Where_In
            sqlTmp = sqlTmp & ",'" & FormatMysqlText(Trim(nbFase)) & "'"
            sqlTmp = sqlTmp & ",?"
            sqlParams.Add(New OdbcParameter("@HistoricoRes", Trim(phaseTypeId)))
            sqlTmp = sqlTmp & ",?"
            sqlParams.Add(New OdbcParameter("@abrConceptoElvitra", Trim(codeFase)))
            sqlTmp = sqlTmp & ",?"
            sqlParams.Add(New OdbcParameter("@idTipoParticipante", Trim(idDisciplineStats)))
            sqlTmp = sqlTmp & ")"
        End If
        rsTmp = Nothing
        Try
            Dim cmdTmp As New OdbcCommand(sqlTmp, odbcMysql)
            cmdTmp.Parameters.AddRange(sqlParams.ToArray())
            cmdTmp.ExecuteNonQuery()

        Catch ex As Exception
            MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' For each Orden value of the CalendarioPruebas rows of the fixed competition id, writes the
    ''' fixed marker shown into Where_In of the idTipo 57 concept whose idConcepto is that Orden.
    ''' The marker replaces any earlier ones rather than being appended. Duplicate Orden values
    ''' simply repeat the same update, and the first failed statement stops the loop.
    ''' </summary>
    Public Sub SeriesUsadasEn2020()
        Dim sqlTmp As String

        Dim cRow As Integer

        Dim rsTmp As Data.DataTable

        sqlTmp = "SELECT Orden FROM CalendarioPruebas WHERE idCompe =11027"
        rsTmp = New Data.DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.Fill(rsTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For cRow = 0 To rsTmp.Rows.Count - 1

            sqlTmp = "UPDATE  Conceptos SET Where_In='#2020-'"
            sqlTmp = sqlTmp & " WHERE idTipo = " & Trim(CStr(57))
            sqlTmp = sqlTmp & " AND idConcepto = " & Trim(CStr(rsTmp.Rows(cRow).Item("Orden")))
            Try
                Dim cmdTmp As New OdbcCommand(sqlTmp, odbcMysql)
                cmdTmp.ExecuteNonQuery()

            Catch ex As Exception
                MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        Next
        rsTmp = Nothing


    End Sub
    ''' <summary>
    ''' Appends the season marker "#&lt;sTemp&gt;-" to the Where_In of an existing idTipo 57 series
    ''' row when idTemporada does not already appear in it. No row is created for a series that has
    ''' none.
    ''' </summary>
    Public Sub ActualizarSerieEnbase(sidSerie As String, sTemp As String)
        Dim sqlTmp As String
        Dim sWherein As String

        sqlTmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(57)) _
            & " AND idConcepto= ?"

        Dim rsTmp As New Data.DataTable
        Try
            Dim dataAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            dataAdapter.SelectCommand.Parameters.AddWithValue("@idConcepto", Trim(CStr(sidSerie)))
            dataAdapter.Fill(rsTmp)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try


        If rsTmp.Rows.Count > 0 Then

            sWherein = Trim(rsTmp.Rows(0).Item("Where_In"))
            ' Uses the same substring test on idTemporada as ActualizarFaseEnbase, and the UPDATE
            ' runs whether or not anything was appended.
            If InStr(sWherein, Trim(CStr(idTemporada))) = 0 Then
                sWherein = sWherein & "#" & sTemp & "-"
            End If
            sqlTmp = "UPDATE Conceptos  SET "
            sqlTmp = sqlTmp & "Where_In='" & FormatMysqlText(sWherein) & "'"
            sqlTmp = sqlTmp & "  WHERE idTipo = " & Trim(CStr(57)) _
                & " AND idConcepto= ?"
            Try
                Dim cmdTmp As New OdbcCommand(sqlTmp, odbcMysql)
                cmdTmp.Parameters.AddWithValue("@idConcepto", Trim(CStr(sidSerie)))
                cmdTmp.ExecuteNonQuery()

            Catch ex As Exception
                MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
                Exit Sub
            End Try

        End If
        rsTmp = Nothing
    End Sub
    ''' <summary>
    ''' Repeats the download path of Descargar_Salvar_Resultados_Evento for strPruebaSel: the same
    ''' template choice, placeholders, mode table and file name, so both routines write the same
    ''' file for a given series. The only difference in the load is the last argument to
    ''' CargarResultadosPrueba, which is False here. Failures are logged under the
    ''' Descargar_Salvar_Resultados_Evento label, so entries from the two routines look alike in the
    ''' log.
    ''' </summary>
    Public Sub ActualizarHorario_Evento()
        Dim url_stats As String

        Dim strCumullative As String = "0"
        Dim markAsSerie1 As Boolean
        Dim markAsCumulative As Boolean

        If strPruebaSel.idSerie = 0 Then
            url_stats = url_result_Fase
            strCumullative = "0"
        Else
            strCumullative = GetParamConceptoUsingColum(TipoConceptos.JornadasStats, "idConcepto", strPruebaSel.idSerie, "idTipoParticipante")
            If strCumullative > "0" Then
                url_stats = url_result_Fase
            Else
                url_stats = url_result_Serie
            End If
        End If

        resetStrStatsDG()
        strStatsDG.idCompe = Trim(CStr(iCodCampeonato))
        strStatsDG.idSeason = CStr(strPruebaSel.idSeason)
        strStatsDG.idPrueba = Trim(CStr(strPruebaSel.idPrueba))
        strStatsDG.disciplineAbr = Trim(strPruebaSel.sidDeporteStats)
        strStatsDG.idGender = CStr(strPruebaSel.idModalidad)

        strStatsDG.idTipoParticipante = strPruebaSel.idTipoParticipante

        Dim gender As String
        Select Case strPruebaSel.idModalidad
            Case 1, 4
                gender = "M"
            Case 2, 5
                gender = "W"
            Case 3, 6
                gender = "X"
            Case Else
                gender = "M"
        End Select
        strStatsDG.idDeporteOlimpico = CStr(strPruebaSel.idDeporte)
        strStatsDG.idDeporteGarbeto = GetDeporteGarbeto(CInt(strStatsDG.idDeporteOlimpico), CInt(strStatsDG.idGender))

        Dim sDir As String = Unidad_Servidor & "\Drasara\stats\JO\" & Trim(CStr(strPruebaSel.idSeason)) & "\results\"
        CrearDirectoriosNecesarios(sDir)

        Dim cryptojs_sha256 As String = SHA.GenerateSHA256String(StatsAccess.key & StatsAccess.secret & SecondsFrom1970())

        ' Replace returns new strings, so url_result_Fase and url_result_Serie themselves are not
        ' changed by these replacements.
        url_stats = Replace(url_stats, "DEPORTE", Trim(strPruebaSel.sidDeporteStats))
        url_stats = Replace(url_stats, "SSS", Trim(CStr(strPruebaSel.idSeason)))
        url_stats = Replace(url_stats, "GENDER", Trim(gender))
        url_stats = Replace(url_stats, "IDPRUEBA", Trim(CStr(strPruebaSel.idPrueba)))
        url_stats = Replace(url_stats, "FASE", Trim(CStr(strPruebaSel.idFase)))

        If strPruebaSel.idSerie > 0 And strCumullative <> "1" Then
            url_stats = Replace(url_stats, "SERIE", Trim(CStr(strPruebaSel.idSerie)))
        End If
        If Trim(strPruebaSel.sidDeporteStats) = "EQU" Then
            url_stats = Replace(url_stats, "&gender=X", "")
        End If

        url_stats = Replace(url_stats, "STATSKEY", StatsAccess.key)
        url_stats = Replace(url_stats, "CRIPTOSECRET", cryptojs_sha256)

        Select Case strCumullative
            Case "0"
                url_stats = Replace(url_stats, "ACUMULADO", "False")
                markAsSerie1 = False
                markAsCumulative = False
            Case "1"
                url_stats = Replace(url_stats, "ACUMULADO", "True")
                markAsSerie1 = True
                markAsCumulative = True
            Case "2"
                url_stats = Replace(url_stats, "ACUMULADO", "True")
                markAsSerie1 = False
                markAsCumulative = True
            Case Else
                url_stats = Replace(url_stats, "ACUMULADO", "False")
                markAsSerie1 = False
                markAsCumulative = False
        End Select

        Dim sFile As String

        Try
            sFile = sDir & "results_" & strPruebaSel.sidDeporteStats & "_" & Trim(CStr(strPruebaSel.idPrueba)) & "_" & Trim(CStr(strPruebaSel.idSerie)) & ".xml"
            XmlFileEv = New Xml.XmlDocument

            XmlFileEv.Load(url_stats)
            XmlFileEv.Save(sFile)
            ' The last argument is False, where Descargar_Salvar_Resultados_Evento passes True.
            strCumullative = CargarResultadosPrueba(sFile, markAsCumulative, markAsSerie1, False, False)
            XmlFileEv = Nothing
        Catch ex As Exception
            WriteLog("Descargar_Salvar_Resultados_Evento, No se ha podido descargar url: " & Replace(url_stats, StatsAccess.key, "***") & ". Deporte = " & Trim(strPruebaSel.sidDeporteStats) & ", idPrueba = " & Trim(CStr(strPruebaSel.idPrueba)) & "Gender = " & Trim(gender) & ". Err: " & ex.ToString)
        End Try

    End Sub

End Module

' Imports Elvitra football results XML files into the MySQL Calendario table and queues result
' messages from them. CargarArchivosF26 scans the received folder, moves each file into the
' processed F26 folder, imports it with ImportarF26 and then moves it into a per-competition
' subfolder. ImportarF26 resolves the competition and season, checks that the competition is set
' for automatic results, and for each result element fills the module-wide strF26 record and hands
' it to ActualizarDatosPartidoEnCalendarioF26, which finds the calendar row and writes the score.
' The methods share state mainly through strF26, so each lookup must run before the methods that
' read the fields it sets. Other methods compute the Clf qualifier letter, write results to other
' calendar tables and build Quavizo messages from the same record.
Imports System.IO
Imports System.Math
Imports ADODB
Imports GARRITOR.Clasificaciones
Imports System.Xml

Module Mdl_F26

    ''' <summary>
    ''' Module-level XML state is reused across files and calls: XmlFileEv holds the document being
    ''' imported and is set to Nothing at the end of ImportarF26, while XmlEvents and xmlPar are
    ''' overwritten for each node list queried, so no method may rely on their contents after
    ''' another one runs.
    ''' </summary>
    Dim XmlFileEv As XmlDocument
    Dim XmlEvents As XmlNodeList
    Dim xmlPar As XmlNodeList
    Dim xmlItem As XmlNodeList

    ''' <summary>
    ''' Processes the matching files in the received folder one at a time. Each file is first moved
    ''' to the processed F26 folder, stamped with a fresh usr value, imported, and finally moved
    ''' into a subfolder named after its competition. Any exception escaping the loop, including one
    ''' from GetFiles, is logged and e-mailed, and the remaining files are left for the next run.
    ''' </summary>
    Public Sub CargarArchivosF26()

        Dim lretval As Short
        Dim nostr As Microsoft.VisualBasic.FileIO.SearchOption

        '***************RUTAS BASE*********************************************
        PathArchivos = "c:"

        ' The scan folder is built from the hard-coded drive, while processed files go under
        ' DiscoLocal, so the two roots may differ.
        PathArchivosF26 = PathArchivos & "\Drasara\Elvitra\recibidos\"

        Try
            ' Only files directly in the folder whose names start with football_results and end in
            ' .xml are taken; GetFiles returns the full path of each.
            For Each sFile As String In My.Computer.FileSystem.GetFiles(PathArchivosF26, FileIO.SearchOption.SearchTopLevelOnly, "football_results*.xml")

                Dim f_sNombreArchivoRenombrado As String
                ' From here on the code works on the moved file; if the move failed, the returned
                ' path is the original file in the received folder, so the import still reads it
                ' from there.
                f_sNombreArchivoRenombrado = RenombrarMoverArchivoF26(sFile)
                ' Builds FechaHora as eight date digits, a hyphen and six time digits, each part
                ' zero-padded (9:05:07 becomes 090507), and combines it with the machine name into
                ' the global usr for each file.
                FechaHora = Format(My.Computer.Clock.LocalTime.Year, "0000") & Format(My.Computer.Clock.LocalTime.Month, "00") & Format(My.Computer.Clock.LocalTime.Day, "00") & "-" & _
                               Format(My.Computer.Clock.LocalTime.Hour, "00") & Format(My.Computer.Clock.LocalTime.Minute, "00") & Format(My.Computer.Clock.LocalTime.Second, "00")
                Maquina = My.Computer.Name()
                usr = FechaHora & "-OE_MENSAJES_IMPORTER-" & Maquina
                lretval = ImportarF26(f_sNombreArchivoRenombrado)
                ' This must run after ImportarF26, because the subfolder is named from
                ' strF26.idCompeElvitra as set during import. It is -1 after a reset when no comp-id
                ' was read. If the XML fails to load, the previous file's value is still in place.
                MoverArchivoDirectorioProcesadosF26(f_sNombreArchivoRenombrado)
            Next
        Catch ex As Exception
            ' This Catch covers the whole loop, so it reports an access failure even when the
            ' exception comes from a later step for one file.
            Call FuncionesComunes.WriteLog("Error Intentando acceder a " & PathArchivosF26 & ".  Err:" & ex.ToString)
            Call Enviarcorreo("", "Importer de archivos Elvitra,: Error accediendo a máquina donde buscar archivos", "Comprueba si esta accesible : " & PathArchivosF26 & ". Error: " & ex.ToString, TIPO_MAIL_1)
        End Try

    End Sub

    ''' <summary>
    ''' Moves a file into the processed F26 folder under DiscoLocal, keeping its file name, and
    ''' returns the new full path. The parameter is untyped, so any value that converts to a path
    ''' string is accepted. When the move fails the error is logged and the original path is
    ''' returned instead.
    ''' </summary>
    Public Function RenombrarMoverArchivoF26(ByVal szFile) As String
        Dim szNewName As String
        Dim lstartfname As Short
        Dim szFsubname As String
        Dim szPath As String

        ' InStrRev gives the 1-based position of the last backslash, or 0 when there is none; for
        ' c:\a\b.xml it gives 5, so the name taken from position 6 is b.xml.
        lstartfname = InStrRev(szFile, "\")
        If lstartfname Then
            szFsubname = Mid$(szFile, lstartfname + 1)
            szPath = Mid$(szFile, 1, lstartfname)
        Else
            szFsubname = szFile
            szPath = ""
        End If

        szNewName = szFile
        ' The destination keeps only the file name; overwrite is passed as True, so a file of the
        ' same name already in the processed folder is replaced.
        szNewName = DiscoLocal & "\Drasara\Elvitra\Procesados\F26\" & szFsubname

        'Mover el archivo al directorio de procesados
        Try
            My.Computer.FileSystem.MoveFile(szFile, szNewName, True)
            RenombrarMoverArchivoF26 = szNewName
        Catch ex As Exception
            Call FuncionesComunes.WriteLogMensajes("RenombrarMoverArchivoF26, err: " & ex.ToString)
            RenombrarMoverArchivoF26 = szFile
        End Try

    End Function

    ''' <summary>
    ''' Moves an imported file into a subfolder of the processed F26 folder named after
    ''' strF26.idCompeElvitra, creating the folder when needed. Failures of the move are only
    ''' logged, and the file then stays where it was.
    ''' </summary>
    Public Sub MoverArchivoDirectorioProcesadosF26(ByVal szFile As String)

        Dim lstartfname As Short
        Dim szFsubname As String
        Dim sDestinationPath As String

        lstartfname = InStrRev(szFile, "\")
        If lstartfname Then
            szFsubname = Mid$(szFile, lstartfname + 1)
        Else
            szFsubname = szFile
        End If

        ' Trim turns the numeric id into its text, so a reset id gives a folder literally named
        ' -1. Directory creation sits outside the Try, so its errors propagate to the Catch in
        ' CargarArchivosF26.
        If Not My.Computer.FileSystem.DirectoryExists(DiscoLocal & "\Drasara\Elvitra\Procesados\F26\" & Trim(strF26.idCompeElvitra)) Then
            My.Computer.FileSystem.CreateDirectory(DiscoLocal & "\Drasara\Elvitra\Procesados\F26\" & Trim(strF26.idCompeElvitra))
        End If
        sDestinationPath = DiscoLocal & "\Drasara\Elvitra\Procesados\F26\" & Trim(strF26.idCompeElvitra) & "\"

        Try
            ' Overwrite is True: importing another file with the same name replaces the earlier
            ' copy in that subfolder.
            My.Computer.FileSystem.MoveFile(szFile, sDestinationPath & szFsubname, True)
        Catch ex As Exception
            Call FuncionesComunes.WriteLogMensajes(" MoverArchivoDirectorioProcesadosF26, err: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Puts strF26 back to its not-found values before each file's import: ids, scores and lookups
    ''' become -1, names empty, Jornada and iEstadoPrevio 0. Because states are assigned only for
    ''' recognised statuses, a first result with an unknown status keeps idEstado at -1.
    ''' </summary>
    Public Sub ResetStrF26()

        strF26.idEstado = -1
        strF26.iEstadoPrevio = 0
        strF26.away_team_id = -1
        strF26.home_team_id = -1
        strF26.game_id = -1
        strF26.Competition = ""
        strF26.Competicion = ""
        strF26.idCompeElvitra = -1
        strF26.idSeasonElvitra = -1
        strF26.idCompe = -1
        strF26.Temporada = -1
        strF26.away_penalty_score = -1
        strF26.home_penalty_score = -1
        strF26.away_score = -1
        strF26.home_score = -1
        strF26.idPartidoGs = -1
        strF26.CodFase = -1
        strF26.Jornada = 0
        strF26.Vis = ""
        strF26.Loc = ""
        strF26.idLoc = -1
        strF26.idVis = -1
        strF26.Clf = ""
        strF26.match_status = ""
        strF26.game_period = ""

    End Sub

    ''' <summary>
    ''' Imports one results file and returns 1000 when the XML cannot be loaded or has an unexpected
    ''' structure, 100 when the competition is not set for automatic result loading, and 0
    ''' otherwise, since the function value is not assigned on success. A failure inside the result
    ''' loop stops at that result, and results before it have already been written.
    ''' </summary>
    Public Function ImportarF26(ByVal szElvitraF26 As String) As Short

        Dim lretval As Short
        Dim lcount As Boolean
        Dim i As Short
        Dim idEstado As Short
        Dim iNumEventos As Short

        'Cargar el documento xml
        Try
            XmlFileEv = New XmlDocument
            ' A load error returns 1000 straight away, before ResetStrF26 and the reads below.
            XmlFileEv.Load(szElvitraF26)
        Catch ex As Exception
            WriteLogFutbol("Error, ImportarF26, Err: " & ex.ToString())
            ImportarF26 = 1000
            Exit Function
        End Try

        Try
            ' The reset must precede the reads below so that values from the previous file cannot
            ' leak into this one.
            ResetStrF26()

            XmlEvents = XmlFileEv.SelectNodes("feed/content.item/content.body/results")
            iNumEventos = XmlEvents.Count

            ' Only the first results element supplies the competition; if there is none, Item(0)
            ' is Nothing and the exception lands in the outer Catch, returning 1000. The trimmed
            ' attribute text is converted to the field's type.
            strF26.idCompeElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@comp-id").Value)
            ' GetCurrentSeason already stores the season in strF26; this assignment stores the
            ' same returned value again.
            strF26.idSeasonElvitra = GetCurrentSeason(strF26.idCompeElvitra)
            strF26.Competition = Trim(XmlEvents.Item(0).SelectSingleNode("@comp-name").Value)


            XmlEvents = Nothing

            ' The competition must be known for this season, active, flagged for automatic results
            ' and have a calendar; the check also fills idCompe, Temporada and Competicion, which
            ' the updates below use.
            If CheckIFCompeticionActualizableF26() Then
                Dim bCompleto As Boolean
                bCompleto = False

                Try
                    XmlEvents = XmlFileEv.SelectNodes("feed/content.item/content.body/results/result")
                    ' Result elements are handled in document order, reusing the single strF26
                    ' record; fields not set for an element, such as idEstado for an unrecognised
                    ' status, carry over from the previous element.
                    For i = 0 To XmlEvents.Count - 1

                        strF26.game_period = XmlEvents.Item(i).SelectSingleNode("@period").Value
                        ' The status is upper-cased before matching, but the period is matched
                        ' exactly as written, so a period in a different case sets no state.
                        strF26.match_status = UCase(XmlEvents.Item(i).SelectSingleNode("@match-status").Value)

                        ' Maps the feed status to the state codes used here: 0 pre-match, 1 first
                        ' half, 2 half time, 3 second half, 4 extra time and its break, 5 extra
                        ' second half, 6 penalties, 7 finished, 8 abandoned, 9 postponed. For
                        ' example LIVE with period Half Time gives 2, the same as status
                        ' HALF-TIME.
                        Select Case strF26.match_status
                            Case "FULL"
                                'Finished
                                strF26.idEstado = 7
                            Case "LIVE"
                                Select Case strF26.game_period
                                    Case "PreMatch"
                                        strF26.idEstado = 0
                                    Case "First Half"
                                        strF26.idEstado = 1
                                    Case "Half Time"
                                        strF26.idEstado = 2
                                    Case "Second Half"
                                        strF26.idEstado = 3
                                    Case "Extra Time"
                                        strF26.idEstado = 4
                                    Case "Extra First Half"
                                        strF26.idEstado = 4
                                    Case "Extra Half Time"
                                        strF26.idEstado = 4
                                    Case "Extra Second Half"
                                        strF26.idEstado = 5
                                    ' A LIVE game reporting Full Time stays at 3, not the finished
                                    ' code 7, which only FULL status or a PostMatch period set.
                                    Case "Full Time"
                                        strF26.idEstado = 3
                                    Case "Penalty Shootout"
                                        strF26.idEstado = 6
                                    Case "PostMatch"
                                        strF26.idEstado = 7
                                    Case "Abandoned"
                                        strF26.idEstado = 8
                                End Select
                            Case "HALF-TIME"
                                strF26.idEstado = 2
                            Case "PRE-MATCH"
                                strF26.idEstado = 0
                            Case "POSTPONED"
                                strF26.idEstado = 9
                            Case "ABANDONED"
                                strF26.idEstado = 8
                        End Select
                        ' game_id is later matched against idCalElvitra in Calendario to find the
                        ' calendar row.
                        strF26.game_id = Trim(XmlEvents.Item(i).SelectSingleNode("@game-id").Value)

                        ' Only the first score node is read; a missing node makes Item(0) Nothing,
                        ' and the Catch turns that, or non-numeric text, into 0.
                        xmlPar = XmlEvents.Item(i).SelectNodes("home-team/score")
                        Try
                            strF26.home_score = CInt(Trim(xmlPar.Item(0).InnerText))
                        Catch ex As Exception
                            strF26.home_score = 0
                        End Try
                        xmlPar = Nothing

                        Try
                            ' Penalty scores default to 0 when absent. A 0-0 shoot-out therefore
                            ' means "no shoot-out" to CrearMensajeQuavizoResultadoF26.
                            xmlPar = XmlEvents.Item(i).SelectNodes("home-team/pen_score")
                            strF26.home_penalty_score = CInt(Trim(xmlPar.Item(0).InnerText))
                        Catch ex As Exception
                            strF26.home_penalty_score = 0
                        End Try
                        xmlPar = Nothing

                        xmlPar = XmlEvents.Item(i).SelectNodes("away-team/score")
                        Try
                            ' Unlike the home score, the away score is assigned from the trimmed
                            ' text by implicit conversion; a missing node or text that cannot
                            ' convert also falls back to 0.
                            strF26.away_score = Trim(xmlPar.Item(0).InnerText)
                        Catch ex As Exception
                            strF26.away_score = 0
                        End Try
                        xmlPar = Nothing

                        Try
                            xmlPar = XmlEvents.Item(i).SelectNodes("away-team/pen_score")
                            strF26.away_penalty_score = Trim(xmlPar.Item(0).InnerText)
                        Catch ex As Exception
                            strF26.away_penalty_score = 0
                        End Try
                        xmlPar = Nothing

                        ' Writes this result before the next element overwrites strF26; an
                        ' exception escaping it ends the loop through the Catch below.
                        ActualizarDatosPartidoEnCalendarioF26()

                    Next
                Catch ex As Exception
                    WriteLogFutbol("ImportarF26: El archivo xml: " & Trim(szElvitraF26) & " No tiene la estructura esperada. ERR: " & ex.ToString())
                    ImportarF26 = 1000
                End Try

            Else
                ' A file returning 100 is not imported, yet CargarArchivosF26 still moves it into
                ' its competition subfolder.
                ImportarF26 = 100
            End If

        Catch ex As Exception
            WriteLogFutbol("Importarf26: El archivo xml: " & Trim(szElvitraF26) & " No tiene la estructura esperada. ERR: " & ex.ToString())
            ImportarF26 = 1000
        End Try


        ' Releases the document; the early Exit Function on load failure does not reach this line.
        XmlFileEv = Nothing
    End Function

    ''' <summary>
    ''' Looks up the active season for an Elvitra competition and stores it in strF26 as a side effect.
    ''' </summary>
    Public Function GetCurrentSeason(ByVal idCompeElvitra As Integer) As Integer

        Dim bdZallerel As Recordset
        Dim sSql As String
        Dim iSeasonElvitra As Integer

        ' Only competitions with idEstado 0 are considered; if several rows match, the first row
        ' the recordset returns is used. The id is embedded in the SQL as its trimmed text.
        sSql = "SELECT idSeasonElvitra, nbCompe, Temporada FROM Competiciones WHERE idCompeElvitra = " & Trim(idCompeElvitra) & " AND idEstado = 0"

        bdZallerel = New Recordset
        ' There is no Try here: a database error propagates to the outer Catch in ImportarF26 and
        ' returns 1000.
        bdZallerel.Open(sSql, bdMySqlM)
        ' On no match the season fields become -1 or empty and -1 is returned, so the competition
        ' check that follows looks for season -1.
        If Not bdZallerel.EOF Then
            strF26.Competicion = Trim(bdZallerel("nbCompe").Value)
            strF26.idSeasonElvitra = bdZallerel("idSeasonElvitra").Value
            strF26.Temporada = bdZallerel("Temporada").Value
            GetCurrentSeason = bdZallerel("idSeasonElvitra").Value
        Else
            strF26.Competicion = ""
            strF26.idSeasonElvitra = -1
            strF26.Temporada = -1
            GetCurrentSeason = -1
        End If
        bdZallerel.Close()
        bdZallerel = Nothing

    End Function

    ''' <summary>
    ''' Returns True only when an active competition row matches both the Elvitra competition and
    ''' season, its opcResultados is 4 and ExisteCalendarioCompeticion accepts its idCompe; only
    ''' then are idCompe, Temporada and Competicion taken from the row. When opcResultados is 4 but
    ''' no calendar exists, False is returned with no log entry and those fields keep their earlier
    ''' values.
    ''' </summary>
    Public Function CheckIFCompeticionActualizableF26() As Boolean
        Dim bdZallerel As Recordset
        Dim sSql As String

        sSql = "SELECT opcResultados, nbCompe, idCompe, Temporada FROM Competiciones "
        sSql = sSql & " WHERE idCompeElvitra = " & Trim$(strF26.idCompeElvitra)
        sSql = sSql & " AND idSeasonElvitra = " & Trim$(strF26.idSeasonElvitra)
        sSql = sSql & " AND idEstado = 0"

        bdZallerel = New Recordset

        Try
            bdZallerel.Open(sSql, bdMySqlM)
            If Not bdZallerel.EOF Then
                If bdZallerel("opcResultados").Value = 4 Then
                    'Comprobar si hay calendario y adquirrlo
                    If ExisteCalendarioCompeticion(bdZallerel("idCompe").Value) Then
                        strF26.idCompe = bdZallerel("idCompe").Value
                        strF26.Temporada = bdZallerel("Temporada").Value
                        strF26.Competicion = Trim(bdZallerel("nbCompe").Value)
                        CheckIFCompeticionActualizableF26 = True
                    End If
                Else
                    'no es automática la importación de resultados
                    WriteLogFutbol("CheckIFCompeticionActualizableF26: La competición: " & Trim(strF26.Competition) & "(" & Trim(strF26.idCompeElvitra) & ") no tiene Tipo de actualización de Resultados adecuado para ser cargada desde los ficheros de Elvitra.")
                    strF26.idCompe = -1
                    strF26.Temporada = -1
                    strF26.Competicion = ""
                    CheckIFCompeticionActualizableF26 = False
                End If
            Else
                'No esta definida la competición con el id de Elvitra
                strF26.idCompe = -1
                strF26.Temporada = -1
                strF26.Competicion = ""
                WriteLogFutbol("CheckIFCompeticionActualizableF26: La competición: " & Trim(strF26.Competition) & "(id= " & Trim(strF26.idCompeElvitra) & ", season = " & Trim(strF26.idSeasonElvitra) & ") no existe en la base de PrivaBex o bien esta finalizada.")
                CheckIFCompeticionActualizableF26 = False
            End If
            bdZallerel.Close()
        Catch ex As Exception
            strF26.idCompe = -1
            strF26.Temporada = -1
            strF26.Competicion = ""
            WriteLogFutbol("CheckIFCompeticionActualizableF26: Error, sentencia SQl = " & sSql & ". Err:" & ex.ToString)
            Enviarcorreo("", "ERROR, Importer tenis/Basket/F1/F3/F4/F13, Importando resultados (F26)", "CheckIFCompeticionActualizableF26: Error, sentencia SQl = " & sSql & ". Err:" & ex.ToString, TIPO_MAIL_2)
            ' A database error also sets the global bConexionMySql to False besides logging and
            ' e-mailing the failing SQL.
            bConexionMySql = False
            CheckIFCompeticionActualizableF26 = False
        End Try
        bdZallerel = Nothing

    End Function

    ''' <summary>
    ''' Clears the per-game fields of strF26 and leaves the competition fields alone; unlike
    ''' ResetStrF26 it sets scores to 0 and Jornada and iEstadoPrevio to -1.
    ''' </summary>
    Public Sub ResetDatosPartidoF26()
        strF26.home_penalty_score = 0
        strF26.home_score = 0
        strF26.away_team_id = -1
        strF26.away_penalty_score = 0
        strF26.away_score = 0
        strF26.away_team_id = -1
        strF26.game_id = -1
        strF26.CodFase = -1
        strF26.Jornada = -1
        strF26.idLoc = -1
        strF26.idVis = -1
        strF26.Loc = ""
        strF26.Vis = ""
        strF26.iEstadoPrevio = -1
    End Sub

    ''' <summary>
    ''' Writes the current result only when the Elvitra game id maps to a calendar row. Otherwise it
    ''' logs and e-mails staff.
    ''' </summary>
    Public Sub ActualizarDatosPartidoEnCalendarioF26()

        ' When the row is found, the lookup also fills iEstadoPrevio, CodFase, Jornada, team ids
        ' and names and sDate in strF26.
        strF26.idPartidoGs = GetIdPartidoGsMySqlF26(strF26.game_id)
        ' idPartidoGs is -1 both when no calendar row has this idCalElvitra and when the lookup
        ' fails. Both cases are reported as an unmatched match.
        If strF26.idPartidoGs > 0 Then
            ' The update also filters by idCompe, so a calendar row found by idCalElvitra that
            ' belongs to another competition is not changed.
            ActualizarDatosPartidoEnMySqlF26()
        Else
            WriteLogFutbol("ERROR, Importer tenis/Basket/F1/F3/F4/F13, ActualizarDatosPartidoEnCalendarioF26, Importando resultados.Hay algún equipo no casado con los id's de Elvitra en el partido : " & strF26.Competicion & " IdElvitraEqL=" & Trim(strF26.home_team_id) & ", idElvitraEqV= " & Trim(strF26.away_team_id))
            Enviarcorreo("", "ERROR, Importer tenis/Basket/F1/F3/F4/F13/F26, Importando resultados", "ActualizarDatosPartidoEnCalendarioF26: Hay algún equipo no casado con los id's de Elvitra en el partido : " & strF26.Competicion & " idElvitraEqL=" & Trim(strF26.home_team_id) & ", idElvitraEqV= " & Trim(strF26.away_team_id) & " Partido idElvitra = " & Trim(strF26.game_id) & " no casado", TIPO_MAIL_2)
        End If


    End Sub

    ''' <summary>
    ''' Looks up the calendar row whose idCalElvitra equals the Elvitra game id and returns its
    ''' idCal, or -1 when no row matches or the query fails. Because strF26 is filled only on a
    ''' match, a miss leaves the previous game's team, phase and date fields in place.
    ''' </summary>
    Public Function GetIdPartidoGsMySqlF26(ByVal idPartidoElvitra As Integer) As Integer

        Dim bdZallerel As Recordset
        Dim sSql As String

        sSql = "SELECT idCal, idEstado, CodFase, Jornada, idLoc, idVis, nbLoc, nbVis, Fecha, Hora FROM Calendario WHERE idCalElvitra = " & Trim(idPartidoElvitra)
        bdZallerel = New Recordset
        Try
            bdZallerel.Open(sSql, bdMySqlM)
            If Not bdZallerel.EOF Then
                GetIdPartidoGsMySqlF26 = bdZallerel("IdCal").Value
                strF26.iEstadoPrevio = bdZallerel("idEstado").Value
                strF26.CodFase = bdZallerel("CodFase").Value
                strF26.Jornada = bdZallerel("Jornada").Value
                strF26.idLoc = bdZallerel("idLoc").Value
                strF26.idVis = bdZallerel("idVis").Value
                strF26.Loc = Trim(bdZallerel("nbLoc").Value)
                strF26.Vis = Trim(bdZallerel("nbVis").Value)
                ' Fecha is read as year, month and day digits at positions 1-4, 5-6 and 7-8 and
                ' Hora as hours and minutes at 1-2 and 3-4; for Hora 2045 the time part becomes
                ' 20:45, giving sDate in the form yyyy-MM-dd HH:mm.
                strF26.sDate = Mid(Trim(bdZallerel("Fecha").Value), 1, 4) & "-" & Mid(Trim(bdZallerel("Fecha").Value), 5, 2) & "-" & Mid(Trim(bdZallerel("Fecha").Value), 7, 2)
                strF26.sDate = strF26.sDate & " " & Mid(Trim(bdZallerel("Hora").Value), 1, 2) & ":" & Mid(Trim(bdZallerel("Hora").Value), 3, 2)
            Else
                GetIdPartidoGsMySqlF26 = -1
            End If
            bdZallerel.Close()
            bdZallerel = Nothing
        Catch ex As Exception
            WriteLogFutbol("GetIdPartidoGsMySqlF26,  error: " & ex.ToString)
            Enviarcorreo("", "ERROR: Importar Resultados(F26) de Elvitra", "Error: " & ex.ToString, TIPO_MAIL_2)
            GetIdPartidoGsMySqlF26 = -1
        End Try

    End Function

    ''' <summary>
    ''' Returns the qualifier letter for the current game: L when the home team goes through, V for
    ''' the visitor, ? when it cannot be decided yet or the data does not settle it, and empty when
    ''' CodFase is 0 or the phase type needs none. The phase type comes from TFases in
    ''' CompeticionesFases for idCompe and CodFase: 1 is a single game, 2 a two-legged tie against
    ''' the reverse fixture and 6 a play-off series counted in wins.
    ''' </summary>
    Public Function ActualizarClfSiNecesarioMySqlF26() As String

        Dim NFases As Short
        Dim Njornadas As Short
        Dim bdZallerel As Recordset
        Dim sSql As String
        Dim NVictorias As Short

        If strF26.CodFase = 0 Then
            ActualizarClfSiNecesarioMySqlF26 = ""
            Exit Function
        End If

        sSql = "SELECT * FROM CompeticionesFases WHERE "
        sSql = sSql & " idCompe = " & Trim(strF26.idCompe)
        sSql = sSql & " AND  CodFase = " & Trim(strF26.CodFase)

        bdZallerel = New Recordset
        bdZallerel.Open(sSql, bdMySqlM)
        ' A missing phase row gives NFases 0, which falls to Case Else and returns an empty
        ' letter.
        If Not bdZallerel.EOF Then
            NFases = bdZallerel("TFases").Value
            Njornadas = bdZallerel("NJornadas").Value
            NVictorias = bdZallerel("NVictorias").Value
        Else
            NFases = 0
            Njornadas = 0
            NVictorias = 0
        End If
        bdZallerel.Close()
        bdZallerel = Nothing

        Select Case NFases
            Case 1

                ' Single game: the higher score decides, and a draw goes to the penalty scores,
                ' e.g. 1-1 with penalties 4-3 gives L. Equal penalties, including the 0-0 default
                ' when no shoot-out was sent, are logged and e-mailed and return ?.
                If strF26.home_score > strF26.away_score Then
                    ActualizarClfSiNecesarioMySqlF26 = "L"
                    Exit Function
                End If

                If strF26.home_score < strF26.away_score Then
                    ActualizarClfSiNecesarioMySqlF26 = "V"
                Else
                    'Revisamos la tanda de penaltis
                    If strF26.home_penalty_score > strF26.away_penalty_score Then
                        ActualizarClfSiNecesarioMySqlF26 = "L"

                    ElseIf strF26.home_penalty_score < strF26.away_penalty_score Then
                        ActualizarClfSiNecesarioMySqlF26 = "V"
                    Else
                        Dim strError As String
                        strError = "Competición Elvitra: " & strF26.Competition & " - idPartidoElvitra = " & Trim(strF26.game_id)
                        strError = strError & " - Matchday = " & Trim(strF26.Jornada)
                        strError = strError & " - Equipo Local = " & Trim(strF26.Loc) & " (idEqElvitra = " & Trim(strF26.home_team_id) & ", idEqGs = " & Trim(strF26.idLoc) & ")"
                        strError = strError & " - Equipo Visitante = " & Trim(strF26.Vis) & "(idEqElvitra = " & Trim(strF26.away_team_id) & ", idEqGs = " & Trim(strF26.idVis) & ")"
                        strError = strError & " - Codigo de Fase Gs = " & Trim(strF26.CodFase) & ", Jornada = " & Trim(strF26.Jornada)
                        strError = strError & ". Resultado: " & Trim(strF26.home_score) & " - " & Trim(strF26.away_score) & ", Serie penaltis: " & Trim(strF26.home_penalty_score) & " - " & Trim(strF26.away_penalty_score)
                        WriteLogFutbol("ERROR en resultado: " & strError)
                        Enviarcorreo("", "ATENCION!!! Importar Resultados/Calendarios. Resultado de partido NO COMPLETO", "El resultado de los penaltis no es correcto. " & vbCrLf & strError, TIPO_MAIL_2)
                        ActualizarClfSiNecesarioMySqlF26 = "?"
                    End If
                End If

            Case 2 'Regular LEAGUE.
                ' Matchday 1 is taken as the first leg, so no aggregate exists yet and ? is
                ' returned.
                If strF26.Jornada = 1 Then
                    ActualizarClfSiNecesarioMySqlF26 = "?"
                    Exit Function
                End If

                ' Finds the finished reverse fixture, where the current visitor was at home; its
                ' ResVis holds the goals the current home team scored away.
                sSql = "SELECT * FROM Calendario WHERE idCompe = " & Trim(strF26.idCompe)
                sSql = sSql & " AND CodFase = " & Trim(strF26.CodFase)
                sSql = sSql & " AND idLoc = " & Trim(strF26.idVis)
                sSql = sSql & " AND idVis = " & Trim(strF26.idLoc)
                sSql = sSql & " AND idEstado = 7"

                bdZallerel = New Recordset
                bdZallerel.Open(sSql, bdMySqlM)
                If Not bdZallerel.EOF Then
                    ' Aggregate first, then away goals, then penalties. Example: a first leg
                    ' ending 1-2 for the current home team as visitor stores ResLoc 1 and ResVis
                    ' 2; a return game of 0-1 makes the aggregate 2-2, and since the visitor's
                    ' away goals (1) are fewer than the home team's (2), the result is L.
                    If strF26.home_score + bdZallerel("ResVis").Value > strF26.away_score + bdZallerel("ResLoc").Value Then
                        ActualizarClfSiNecesarioMySqlF26 = "L"
                    ElseIf strF26.home_score + bdZallerel("ResVis").Value < strF26.away_score + bdZallerel("ResLoc").Value Then
                        ActualizarClfSiNecesarioMySqlF26 = "V"
                    ElseIf strF26.away_score < bdZallerel("ResVis").Value Then
                        ActualizarClfSiNecesarioMySqlF26 = "L"
                    ElseIf strF26.away_score > bdZallerel("ResVis").Value Then
                        ActualizarClfSiNecesarioMySqlF26 = "V"
                    ElseIf strF26.home_penalty_score > strF26.away_penalty_score Then
                        ActualizarClfSiNecesarioMySqlF26 = "L"
                    ElseIf strF26.home_penalty_score < strF26.away_penalty_score Then
                        ActualizarClfSiNecesarioMySqlF26 = "V"
                    Else
                        Dim strError As String
                        strError = "Competición Elvitra: " & strF26.Competition & " - idPartidoElvitra = " & Trim(strF26.game_id)
                        strError = strError & " - Matchday = " & Trim(strF26.Jornada)
                        strError = strError & " - Equipo Local = " & Trim(strF26.Loc) & " (idEqElvitra = " & Trim(strF26.home_team_id) & ", idEqGs = " & Trim(strF26.idLoc) & ")"
                        strError = strError & " - Equipo Visitante = " & Trim(strF26.Vis) & "(idEqElvitra = " & Trim(strF26.away_team_id) & ", idEqGs = " & Trim(strF26.idVis) & ")"
                        strError = strError & " - Codigo de Fase Gs = " & Trim(strF26.CodFase) & ", Jornada = " & Trim(strF26.Jornada)
                        strError = strError & ". Resultado: " & Trim(strF26.home_score) & " - " & Trim(strF26.away_score) & ", Serie penaltis: " & Trim(strF26.home_penalty_score) & " - " & Trim(strF26.away_penalty_score)
                        WriteLogFutbol("ERROR en resultado: " & strError)
                        Enviarcorreo("", "ATENCION!!! Importar Resultados/Calendarios. Resultado de partido NO COMPLETO", "El resultado de los penaltis no es correcto. " & vbCrLf & strError, TIPO_MAIL_2)
                        ActualizarClfSiNecesarioMySqlF26 = "?"
                    End If

                Else
                    ' Without a finished reverse fixture the tie cannot be settled yet.
                    ActualizarClfSiNecesarioMySqlF26 = "?"
                End If
                bdZallerel.Close()
                bdZallerel = Nothing

            Case 6 'play off

                ' Play-offs are counted on the MySQL connection with the series length NVictorias
                ' read from the phase row.
                ActualizarClfSiNecesarioMySqlF26 = CalcularResultadoPlayOffF26MySql(bdMySqlM, NVictorias)

            Case Else
                ActualizarClfSiNecesarioMySqlF26 = ""

        End Select

    End Function

    ''' <summary>
    ''' Counts wins between the two teams in finished games of the phase up to the current matchday,
    ''' using the column names Estado, GolesLocal, CodigoLocal and JornadaEli on the given
    ''' connection. Penalties are added to goals, and a game still level after that counts as a win
    ''' for the side that was away in it. The series is decided when a side reaches NVictorias wins;
    ''' V is checked last and so prevails if both reach it, and any error returns ?.
    ''' </summary>
    Public Function CalcularResultadoPlayOffF26(ByVal bdCom As Connection, ByVal NVictorias As Short) As String
        Dim i, GolesLoc, GolesVis As Short
        Dim lVictoriaL, lVictoriaV As Short
        Dim bdZallerelLocal As Recordset
        Dim sSql As String
        Dim ls As Long
        Dim PenaltyLoc As Short
        Dim PenaltyVis As Short

        Try
            sSql = "SELECT * FROM Calendario "
            sSql = sSql & " WHERE CodFase = " & Trim(strF26.CodFase)
            sSql = sSql & "   AND JornadaEli <= " & Trim(strF26.Jornada)
            sSql = sSql & "   AND Estado = 7"
            sSql = sSql & "   AND ((CodigoLocal = " & Trim(strF26.idLoc) & " AND CodigoVisitante = " & Trim(strF26.idVis) & ")"
            sSql = sSql & "   OR (CodigoLocal = " & Trim(strF26.idVis) & " AND CodigoVisitante = " & Trim(strF26.idLoc) & "))"

            CalcularResultadoPlayOffF26 = "?"
            lVictoriaL = 0
            lVictoriaV = 0
            'Abrir el recordset
            bdZallerelLocal = New Recordset
            bdZallerelLocal.Open(sSql, bdCom)

            While Not bdZallerelLocal.EOF

                PenaltyLoc = 0
                PenaltyVis = 0
                If Not IsDBNull(bdZallerelLocal("PenaltisLoc").Value) Then
                    PenaltyLoc = bdZallerelLocal("PenaltisLoc").Value
                End If
                If Not IsDBNull(bdZallerelLocal("PenaltisVis").Value) Then
                    PenaltyVis = bdZallerelLocal("PenaltisVis").Value
                End If

                GolesLoc = bdZallerelLocal("GolesLocal").Value
                GolesVis = bdZallerelLocal("GolesVisitante").Value

                GolesLoc = GolesLoc + PenaltyLoc
                GolesVis = GolesVis + PenaltyVis

                ' Wins go to the current home and away teams by identity, not by venue: when the
                ' stored home team is the current visitor, the credit is swapped. Example: a
                ' stored game the current visitor hosted and won 2-1 adds one to lVictoriaV.
                If bdZallerelLocal("CodigoLocal").Value = strF26.idLoc Then
                    If GolesLoc > GolesVis Then
                        lVictoriaL = lVictoriaL + 1
                    Else
                        lVictoriaV = lVictoriaV + 1
                    End If
                Else
                    If GolesLoc > GolesVis Then
                        lVictoriaV = lVictoriaV + 1
                    Else
                        lVictoriaL = lVictoriaL + 1
                    End If
                End If
                bdZallerelLocal.MoveNext()
            End While
            bdZallerelLocal.Close()
            bdZallerelLocal = Nothing
            CalcularResultadoPlayOffF26 = "?"
            ' Example: with NVictorias 3, wins of 3 to 1 give L and 2 to 2 give ?.
            If lVictoriaL >= NVictorias Then
                CalcularResultadoPlayOffF26 = "L"
            End If
            If lVictoriaV >= NVictorias Then
                CalcularResultadoPlayOffF26 = "V"
            End If
        Catch ex As Exception
            CalcularResultadoPlayOffF26 = "?"
        End Try

    End Function

    ''' <summary>
    ''' Writes state, goals, penalties and Clf from strF26 into the Calendario row with that idCal
    ''' on the given connection, using the columns Estado, GolesLocal, GolesVisitante, PenaltisLoc
    ''' and PenaltisVis. A missing row is logged and e-mailed; any exception is swallowed without a
    ''' log entry.
    ''' </summary>
    Public Sub ActualizarDatosEnCompeticionF26(ByVal bdCom As Connection)

        Dim bdZallerel As Recordset
        Dim sSql As String

        Try
            'Añadir el registro al calendario
            sSql = "SELECT * FROM Calendario WHERE idCal = " & Trim$(strF26.idPartidoGs)
            bdZallerel = New Recordset

            bdZallerel.Open(sSql, bdCom, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not bdZallerel.EOF Then
                bdZallerel("Estado").Value = strF26.idEstado
                bdZallerel("GolesLocal").Value = strF26.home_score
                bdZallerel("GolesVisitante").Value = strF26.away_score
                bdZallerel("PenaltisLoc").Value = strF26.home_penalty_score
                bdZallerel("PenaltisVis").Value = strF26.away_penalty_score
                bdZallerel("Clf").Value = strF26.Clf
                bdZallerel.Update()
            Else
                WriteLogFutbol("ERROR: Importar Resultados/Calendarios, no existe el idCal = " & Trim(strF26.idPartidoGs) & " en la competición: " & Trim(strF26.Competition) & ", IdElvitra = " & Trim(strF26.idCompeElvitra) & ", Id Gs = " & Trim(strF26.idCompe) & "!!!")
                Enviarcorreo("", "Importer de Resultados  Error importando resultado F26", " No existe el idCal (Gs) = " & Trim(strF26.idPartidoGs) & " en la competición: " & Trim(strF26.Competition) & ", IdElvitra = " & Trim(strF26.idCompeElvitra) & ", Id Gs = " & Trim(strF26.idCompe) & ", game_id Elvitra: " & Trim(strF26.game_id) & " partido: " & strF26.Loc & " - " & strF26.Vis & "!!!", TIPO_MAIL_2)
            End If

            bdZallerel.Close()
            bdZallerel = Nothing
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Updates only the Estado column of the matching row reached through bdInfCalendario, keyed by
    ''' Codigo and idCal. It has no error handling, so exceptions reach the caller, and a missing
    ''' row is ignored.
    ''' </summary>
    Public Sub ActualizarDrasaraCalendarioF26()

        Dim bdZallerel As Recordset
        Dim sSql As String

        'Añadir el registro al calendario
        sSql = "SELECT * FROM Calendario WHERE"
        sSql = sSql & " Codigo = " & Trim(strF26.idCompe)
        sSql = sSql & " AND idCal = " & Trim(strF26.idPartidoGs)
        bdZallerel = New Recordset

        bdZallerel.Open(sSql, bdInfCalendario, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not bdZallerel.EOF Then
            bdZallerel("Estado").Value = strF26.idEstado
            bdZallerel.Update()
        End If

        bdZallerel.Close()
        bdZallerel = Nothing

    End Sub

    ''' <summary>
    ''' Writes state, scores, penalties and Clf from strF26 into the MySQL calendar row for this
    ''' competition and idCal, and reads opcQuiniela from the same row. With no Try, an error
    ''' reaches the inner Catch in ImportarF26 and stops the rest of the file; a missing row changes
    ''' nothing and is not reported.
    ''' </summary>
    Public Sub ActualizarDatosPartidoEnMySqlF26()

        'Añadir el registro al calendario
        'Comprobamos los campos que faltan y actualizamos
        Dim bdZallerel As Recordset
        Dim sSql As String
        Dim iOpQuiniela As Integer

        iOpQuiniela = 0
        sSql = "SELECT * FROM Calendario WHERE "
        sSql = sSql & "  idCompe = " & Trim(strF26.idCompe)
        sSql = sSql & " AND idCal = " & Trim(strF26.idPartidoGs)
        bdZallerel = New Recordset

        bdZallerel.Open(sSql, bdMySqlM, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not bdZallerel.EOF Then

            bdZallerel("idEstado").Value = strF26.idEstado
            bdZallerel("ResLoc").Value = strF26.home_score
            bdZallerel("ResVis").Value = strF26.away_score
            bdZallerel("PenLoc").Value = strF26.home_penalty_score
            bdZallerel("PenVis").Value = strF26.away_penalty_score
            bdZallerel("Clf").Value = strF26.Clf
            ' opcQuiniela is read before Update, and NULL counts as 0.
            If Not IsDBNull(bdZallerel("opcQuiniela").Value) Then
                iOpQuiniela = bdZallerel("opcQuiniela").Value
            Else
                iOpQuiniela = 0
            End If
            bdZallerel.Update()
        End If

        bdZallerel.Close()
        bdZallerel = Nothing

        ' This method only sets the global bGenerarQuiniela to True and does not clear it, so once
        ' any updated game has a nonzero opcQuiniela the flag stays set for later readers.
        If iOpQuiniela <> 0 Then
            'el partido forma parte de una quiniela automática y hay que generar la quiniela para los representantes.
            bGenerarQuiniela = True
        End If

    End Sub

    ''' <summary>
    ''' Looks up Quavizo result subscriptions of type 1 for the competition and creates a message
    ''' for each through CrearMensajeQuavizoResultadoF26, which takes the score, names and date from
    ''' strF26, so strF26 must already hold the game. An error in any pass skips the later passes
    ''' and is logged and e-mailed.
    ''' </summary>
    Public Sub CheckIfEnviarMensajeQuavizoF26(ByVal idCompeElvitra As Integer, ByVal idEquipoElvitraL As Integer, ByVal idEquipoElvitraV As Integer)

        Dim bdZallerel As Recordset
        Dim sSql As String

        Try
            ' Three passes queue one message per subscription row: home team, then away team, then
            ' rows with idEquipoElvitra 0, which are taken whatever teams play. A filter found in
            ' more than one pass is queued more than once.
            sSql = "SELECT * FROM Quavizo_Mensajes_Resultados WHERE"
            sSql = sSql & "  idCompeElvitra =  " & Trim(idCompeElvitra)
            sSql = sSql & " AND idEquipoElvitra = " & Trim(idEquipoElvitraL)
            sSql = sSql & " AND idTipoMensajeQuavizo = 1"
            bdZallerel = New Recordset

            bdZallerel.Open(sSql, bdMySqlM, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While Not bdZallerel.EOF
                CrearMensajeQuavizoResultadoF26(Trim(bdZallerel("Filtro_Quavizo").Value))
                bdZallerel.MoveNext()
            Loop
            bdZallerel.Close()
            bdZallerel = Nothing

            sSql = "SELECT * FROM Quavizo_Mensajes_Resultados WHERE"
            sSql = sSql & "  idCompeElvitra =  " & Trim(idCompeElvitra)
            sSql = sSql & " AND idEquipoElvitra = " & Trim(idEquipoElvitraV)
            sSql = sSql & " AND idTipoMensajeQuavizo = 1"
            bdZallerel = New Recordset

            bdZallerel.Open(sSql, bdMySqlM, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While Not bdZallerel.EOF
                CrearMensajeQuavizoResultadoF26(Trim(bdZallerel("Filtro_Quavizo").Value))
                bdZallerel.MoveNext()
            Loop
            bdZallerel.Close()
            bdZallerel = Nothing


            sSql = "SELECT * FROM Quavizo_Mensajes_Resultados WHERE"
            sSql = sSql & "  idCompeElvitra =  " & Trim(idCompeElvitra)
            sSql = sSql & " AND idEquipoElvitra = 0"
            sSql = sSql & " AND idTipoMensajeQuavizo = 1"
            bdZallerel = New Recordset

            bdZallerel.Open(sSql, bdMySqlM, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While Not bdZallerel.EOF
                CrearMensajeQuavizoResultadoF26(Trim(bdZallerel("Filtro_Quavizo").Value))
                bdZallerel.MoveNext()
            Loop
            bdZallerel.Close()
            bdZallerel = Nothing
        Catch ex As Exception
            FuncionesComunes.WriteLogMensajes("Tenis/basket/F13 Importer, ImportarMensajesQuaviZo Desde ficehro de resultados, CheckIfEnviarMensajeQuavizo: " & ex.ToString)
            Enviarcorreo("", "Tenis/basket/F13 Importer, Error Importando Mensajes QuaviZo Desde fichero de resultados. ", "Error importando un resultado desde el ficehro de resultados de ElviTra. Texto: " & ex.ToString & vbCrLf & ". Error: " & ex.ToString, TIPO_MAIL_2)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a one-line result text and inserts it as a queued Quavizo message tagged with the
    ''' given filter, then e-mails a notice. Team names come from GetAliasUsandoCodGs with the
    ''' calendar ids and fall back to the calendar names when it returns an empty string.
    ''' </summary>
    Public Sub CrearMensajeQuavizoResultadoF26(ByVal sQuavizoFiltro As String)

        Dim bPenaltis As Boolean
        Dim bdZallerel As Recordset
        Dim sSql As String
        Dim sComment As String
        Dim sNombreEquipo As String

        ' Penalties are shown when either penalty score is nonzero. Example: home 1, away 1,
        ' penalties 4-3 gives Resultados: Home 1(4)-1(3) Away; without penalties it reads
        ' Resultados: Home 1-1 Away.
        If strF26.home_penalty_score = 0 And strF26.away_penalty_score = 0 Then
            bPenaltis = False
        Else
            bPenaltis = True
        End If
        sComment = "Resultados: "
        sNombreEquipo = Mdl_Mensajes.GetAliasUsandoCodGs(2, strF26.idLoc, 62)
        If sNombreEquipo = "" Then
            sNombreEquipo = strF26.Loc
        End If
        sComment = sComment & sNombreEquipo
        sComment = sComment & " " & Trim(strF26.home_score)

        If bPenaltis Then
            sComment = sComment & "(" & Trim(strF26.home_penalty_score) & ")"
        End If
        sComment = sComment & "-" & Trim(strF26.away_score)
        If bPenaltis Then
            sComment = sComment & "(" & Trim(strF26.away_penalty_score) & ")"
        End If
        sNombreEquipo = Mdl_Mensajes.GetAliasUsandoCodGs(2, strF26.idVis, 62)
        If sNombreEquipo = "" Then
            sNombreEquipo = strF26.Vis
        End If
        sComment = sComment & " " & sNombreEquipo
        ' Only the listed Spanish accented vowels and ñ are replaced by plain letters; other
        ' accented characters pass through unchanged.
        sComment = Replace(sComment, "á", "a")
        sComment = Replace(sComment, "é", "e")
        sComment = Replace(sComment, "í", "i")
        sComment = Replace(sComment, "ó", "o")
        sComment = Replace(sComment, "ú", "u")
        sComment = Replace(sComment, "Á", "A")
        sComment = Replace(sComment, "É", "E")
        sComment = Replace(sComment, "Í", "I")
        sComment = Replace(sComment, "Ó", "O")
        sComment = Replace(sComment, "Ú", "U")
        sComment = Replace(sComment, "Ñ", "N")
        sComment = Replace(sComment, "ñ", "n")


        ' The query serves only to open an updatable recordset for AddNew; its rows are never
        ' read.
        sSql = "SELECT * FROM Quavizo_Mensajes WHERE competition_id = -1"
        Try
            bdZallerel = New Recordset

            bdZallerel.Open(sSql, bdMySqlM, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            bdZallerel.AddNew()

            ' competition_id is stored as 0, so the new row does not match the competition_id = -1
            ' selection above; message_type and orden are 3, and home_team_short carries the
            ' subscription filter, the value the notice e-mail reports as destination country.
            bdZallerel("competition_id").Value = 0
            bdZallerel("season_id").Value = strF26.idSeasonElvitra
            bdZallerel("game_id").Value = strF26.game_id
            bdZallerel("message_type").Value = 3
            bdZallerel("orden").Value = 3
            bdZallerel("home_team_id").Value = strF26.home_team_id
            bdZallerel("away_team_id").Value = strF26.away_team_id
            bdZallerel("home_score").Value = strF26.home_score
            bdZallerel("away_score").Value = strF26.away_score
            bdZallerel("game_date").Value = strF26.sDate
            bdZallerel("lang_id").Value = "eng"
            ' id repeats game_id, so every subscription for the same game inserts a row with the
            ' same id.
            bdZallerel("id").Value = strF26.game_id
            bdZallerel("type").Value = "0"
            bdZallerel("time").Value = ""
            bdZallerel("period").Value = 0
            bdZallerel("minute").Value = 0
            bdZallerel("second").Value = 0
            bdZallerel("last_modified").Value = ""
            bdZallerel("comment").Value = sComment
            bdZallerel("borrado").Value = 0
            bdZallerel("enviado").Value = 0
            bdZallerel("hora_envio").Value = ""

            bdZallerel("home_team_short").Value = sQuavizoFiltro
            bdZallerel("away_team_short").Value = ""
            bdZallerel("competition_om").Value = ""

            bdZallerel.Update()
            bdZallerel.Close()
            bdZallerel = Nothing
            ' A notice is e-mailed for every inserted message, so a game with several
            ' subscriptions sends several e-mails.
            Enviarcorreo("", "Tenis/basket/F13/F4 Importer, Mensage Quavizo Importado (resultado).", "Un mensaje Quavizo ha sido importado desde el fichero de resultados llegado de Elvitra y puesto en la cola de envios." & _
                                                                 " Pais destino: " & sQuavizoFiltro & vbCrLf & ". Mensaje: " & sComment, TIPO_MAIL_2)
        Catch ex As Exception
            FuncionesComunes.WriteLogMensajes("Tenis/basket/F13 Importer, ImportarMensajesQuaviZo Desde ficehro de resultados: " & ex.ToString)
            Enviarcorreo("", "Tenis/basket/F13 Importer, Error Importando Mensajes QuaviZo Desde fichero de resultados. ", "Error importando un resultado desde el ficehro de resultados de ElviTra. Texto: " & sComment & vbCrLf & ". Error: " & ex.ToString, TIPO_MAIL_2)
        End Try


    End Sub

    ''' <summary>
    ''' Same win count as CalcularResultadoPlayOffF26 but on the MySQL column names idEstado,
    ''' Jornada, idLoc, idVis, ResLoc, ResVis, PenLoc and PenVis. Only games stored with idEstado 7
    ''' and a Jornada not above the current one are counted.
    ''' </summary>
    Public Function CalcularResultadoPlayOffF26MySql(ByVal bdTmp As Connection, ByVal NVictorias As Short) As String
        Dim i, GolesLoc, GolesVis As Short
        Dim lVictoriaL, lVictoriaV As Short
        Dim bdZallerelLocal As Recordset
        Dim sSql As String
        Dim ls As Long
        Dim PenaltyLoc As Short
        Dim PenaltyVis As Short

        Try
            sSql = "SELECT * FROM Calendario "
            sSql = sSql & " WHERE CodFase = " & Trim(strF26.CodFase)
            sSql = sSql & "   AND Jornada <= " & Trim(strF26.Jornada)
            sSql = sSql & "   AND idEstado = 7"
            sSql = sSql & "   AND ((idLoc = " & Trim(strF26.idLoc) & " AND idVis = " & Trim(strF26.idVis) & ")"
            sSql = sSql & "   OR (idLoc = " & Trim(strF26.idVis) & " AND idVis = " & Trim(strF26.idLoc) & "))"

            CalcularResultadoPlayOffF26MySql = "?"
            lVictoriaL = 0
            lVictoriaV = 0
            'Abrir el recordset
            bdZallerelLocal = New Recordset
            bdZallerelLocal.Open(sSql, bdTmp)

            While Not bdZallerelLocal.EOF

                PenaltyLoc = 0
                PenaltyVis = 0
                ' NULL penalties count as 0, so a game without a shoot-out is compared on goals
                ' alone.
                If Not IsDBNull(bdZallerelLocal("PenLoc").Value) Then
                    PenaltyLoc = bdZallerelLocal("PenLoc").Value
                End If
                If Not IsDBNull(bdZallerelLocal("PenVis").Value) Then
                    PenaltyVis = bdZallerelLocal("PenVis").Value
                End If

                GolesLoc = bdZallerelLocal("ResLoc").Value
                GolesVis = bdZallerelLocal("ResVis").Value

                GolesLoc = GolesLoc + PenaltyLoc
                GolesVis = GolesVis + PenaltyVis

                ' Example with A at home against B and NVictorias 2: stored games A 2-1 B and B
                ' 1-0 A give one win each and ?; a further B 1-1 A with no penalties counts for A,
                ' the side away in it, giving L.
                If bdZallerelLocal("idLoc").Value = strF26.idLoc Then
                    If GolesLoc > GolesVis Then
                        lVictoriaL = lVictoriaL + 1
                    Else
                        lVictoriaV = lVictoriaV + 1
                    End If
                Else
                    If GolesLoc > GolesVis Then
                        lVictoriaV = lVictoriaV + 1
                    Else
                        lVictoriaL = lVictoriaL + 1
                    End If
                End If
                bdZallerelLocal.MoveNext()
            End While
            bdZallerelLocal.Close()
            bdZallerelLocal = Nothing
            CalcularResultadoPlayOffF26MySql = "?"
            ' With NVictorias 0 both checks pass and V is returned.
            If lVictoriaL >= NVictorias Then
                CalcularResultadoPlayOffF26MySql = "L"
            End If
            If lVictoriaV >= NVictorias Then
                CalcularResultadoPlayOffF26MySql = "V"
            End If
        Catch ex As Exception
            CalcularResultadoPlayOffF26MySql = "?"
        End Try

    End Function

End Module

' Imports tennis match XML files from the folder in PathArchivos into the calendar database
' through ADODB. ImportarFicherosTenis moves each file matching *tenis_partido_* into a dated
' processed folder and passes it to CargarFicheroPartido. That method clears the shared
' strPartido, strJugador and strSets structures, then fills them from the first competition and
' first match of the file. From there the match is tied to a Calendario row
' (CheckIfPartidoCasadoMySql with AdivinarCodFaseMySql), each side's players are found by feed id
' or by name or are inserted (CasarJugadoresMySql, CasarEquipoJugador and the lookups beneath it),
' and ActualizarEstadoPartidoMySql writes the score and state. Competition codes whose calendars
' need rebuilding collect in comma-terminated strings, which ImportarFicherosTenis drains on every
' fifth call, and because each stage reads what the previous one left in the shared structures,
' files are handled one at a time in this order.
Option Strict Off
Option Explicit On

Imports GarroNia.Mdl_FuncionesLog
Imports ADODB
Imports GarroNia.Mdl_XmlCalendarios
Imports GarroNia.Mdl_Generales

Module Mdl_Xml
    Private DllXmlGenerador As OE_DLL_XML_MYSQL.Generar

    ''' <summary>
    ''' Document loaded by CargarFicheroPartido for the file being processed. It is replaced on each
    ''' call and set to Nothing after a normal finish.
    ''' </summary>
    Private XmlFileEv As System.Xml.XmlDocument
    ''' <summary>
    ''' Node lists over XmlFileEv. XmlEvents holds the competition elements and XmlTor the match
    ''' elements, and only Item(0) of each is read, so a file carrying several competitions or
    ''' matches is reduced to its first one.
    ''' </summary>
    Private XmlEvents As System.Xml.XmlNodeList
    Private XmlTor As System.Xml.XmlNodeList
    ''' <summary>
    ''' Reused: first for the player elements of each entry, then for the set elements of the score.
    ''' </summary>
    Private XmlJug As System.Xml.XmlNodeList
    ''' <summary>
    ''' Children of the first competition; only the first child's number attribute is taken as the
    ''' round.
    ''' </summary>
    Private XmlRound As System.Xml.XmlNodeList
    ''' <summary>
    ''' Children of the first match, scanned by element name for the two entries and the score.
    ''' </summary>
    Private XmlEntry As System.Xml.XmlNodeList

    ''' <summary>
    ''' Drains the watch folder. Each matching file is moved out of PathArchivos before it is
    ''' parsed, so asking Dir$ for the same pattern again yields a file not yet handled, and the
    ''' loop ends when none are left. Afterwards the call is counted for the periodic stale-match
    ''' check, and on every fifth call the calendars queued while processing are generated.
    ''' </summary>
    Public Sub ImportarFicherosTenis(ByVal xFrame As FrmImportar, bdMySqlTmp As Connection)
        Dim szFile As String
        Dim szFicheroParaProcesar As String

        Try

            szFile = ""
            Try
                ' Dir$ with a wildcard returns only the name of one matching file, without its
                ' folder, or an empty string when nothing matches. An error here leaves szFile
                ' empty, so the loop is skipped.
                szFile = Dir$(PathArchivos & "*tenis_partido_*.Xml")
            Catch ex As Exception
                WriteLog("Error Accediendo a " & PathArchivos & ". Err: " & ex.ToString)
                EnviarCorreo("", "Importer de Resultados : Error Accediendo a " & PathArchivos, _
                    " Comprueba todo. Si se repite continuamente avisa y trata de actualizar resultados manualmente. Error Accediendo a " & PathArchivos & ". Err: " & ex.ToString, 1)

            End Try

            Do While szFile <> ""


                ' The prefix is the local time as yyyy_MM_dd_HH_mm_ss with zero-padded fields
                ' (hour 9 becomes "09"). Processed copies of the same day therefore sort by
                ' arrival, and two files with the same name collide only when moved within the
                ' same second.
                szFicheroParaProcesar = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
                szFicheroParaProcesar = szFicheroParaProcesar & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
                szFicheroParaProcesar = szFicheroParaProcesar & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

                ' Destination is under DiscoLocal, in a subfolder named by FechaHoy.
                ' FicheroAProcesar is shared, and the parser reads this moved copy, not the
                ' original path.
                FicheroAProcesar = DiscoLocal & "\Drasara\Tenis\Procesados\" & FechaHoy & "\" & szFicheroParaProcesar & "_" & szFile
                Try
                    ' Moving before parsing is what keeps the loop finite, because a file stays in
                    ' PathArchivos only if this move fails. The True argument overwrites any file
                    ' of the same name already at the destination.
                    My.Computer.FileSystem.MoveFile(PathArchivos & szFile, FicheroAProcesar, True)
                Catch ex As Exception
                    WriteLog("Timer, no se ha podido mover el archivo: " & PathArchivos & szFile & " a " & FicheroAProcesar & ". Err: " & ex.ToString)
                    ActualizarLog("Error procesando archivo", "Timer, no se ha podido mover el archivo: " & PathArchivos & szFile & " a " & FicheroAProcesar & ". Err: " & ex.ToString)

                    ' On a failed move, the rest of the batch is abandoned for this call. The file
                    ' is still in PathArchivos and is found again on a later call, so the same
                    ' failure can repeat until it clears.
                    GoTo Procesado
                End Try

                ' CargarFicheroPartido catches its own errors and returns normally, so one bad
                ' file does not stop the loop.
                CargarFicheroPartido(bdMySqlTmp, FicheroAProcesar)


                ' Stamped after each processed file in the same yyyy_MM_dd_HH_mm_ss form, so it
                ' records when the last file of the batch finished.
                TimeUltimoProcesado = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
                TimeUltimoProcesado = TimeUltimoProcesado & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
                TimeUltimoProcesado = TimeUltimoProcesado & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

                Try
                    ' The same pattern is searched again. The file just handled has been moved
                    ' away, so a fresh search returns one not yet handled, or an empty string.
                    szFile = Dir$(PathArchivos & "*tenis_partido_*.Xml")
                Catch ex As Exception
                    WriteLog("Error Accediendo a " & PathArchivos & ". Err: " & ex.ToString)
                    EnviarCorreo("", "Tenis Importer: Errorr Accediendo a " & PathArchivos, _
                        " Comprueba todo. Si se repite continuamente avisa y trata de actualizar resultados manualmente. Error Accediendo a " & PathArchivos & ". Err: " & ex.ToString, 1)

                    GoTo Procesado
                End Try
            Loop

Procesado:
            ' Counted once per call, whether or not files were found. After a reset to 0, the
            ' check runs on the 181st call and the counter restarts, so the check runs once every
            ' 181 calls.
            ContadorResultados = ContadorResultados + 1

            If ContadorResultados > 180 Then
                ComprobarSiPartidosMuchoTiempoSinActualizarResultadosMySql(bdMySqlTmp)
                ContadorResultados = 0
            End If

        Catch ex As Exception
            ' Reached by any exception the inner handlers do not catch, including one thrown by
            ' the stale-match check. The log and mail text speak of opening the database whatever
            ' the cause.
            WriteLog("Error abriendo base. Err: " & ex.ToString)
            EnviarCorreo("", "Tenis Importer: Error Abriendo base de datos", _
                " Comprueba todo. Si se repite continuamente avisa y trata de actualizar resultados manualmente.  Error Abriendo base de datos: " & ex.ToString, 1)

        End Try

        ' This counter is outside the Try, so it advances even when the import above failed. It
        ' resets on reaching 5, so calendars are generated on calls 5, 10, 15 and so on.
        ContadorTiempo = ContadorTiempo + 1
        If ContadorTiempo = 5 Then
            ContadorTiempo = 0
            'Generamos los Calendarios Resultados
            If BGenerarCR3 Then
                ' The flag and the list are cleared once the direct files are requested. A
                ' competition is therefore generated once per five calls, however many of its
                ' files arrived in between.
                BGenerarCR3 = False
                GenerarCalendariosDirecto(bdMySqlTmp, sGenerarCalendarioDirecto)
                NGeneradosCND = NGeneradosCND + 1
                sGenerarCalendarioDirecto = ""
            End If

            ' Runs on every fifth call, even with an empty list; GenerarCalendarios then finds no
            ' comma and does nothing. The list is emptied afterwards, so each code is requested
            ' once per cycle.
            GenerarCalendarios(bdMySqlTmp, sGenerarCalendario)
            NGenerados = NGenerados + 1
            sGenerarCalendario = ""
        End If

    End Sub
    ''' <summary>
    ''' Processes one file. It loads the file, reads the first competition, round and match into the
    ''' shared structures, and stops unless the competition is known and at least one side has
    ''' players. It then ties the match to a calendar row, links or creates the players, and writes
    ''' the score. Each stop is logged; callers learn the outcome only through the logs, NProcesados
    ''' and MensajeError.
    ''' </summary>
    Public Sub CargarFicheroPartido(ByVal bdMySqlTmp As Connection, _
                                        ByVal szFileXmlPartido As String)
        Dim iObj As Integer
        Dim NObj As Short
        Dim szStatus As String
        Dim sAux As String
        Dim iOrden As Short
        Dim szComp As String
        Dim szTipo As String

        Dim szDebug As String = ""

        FechaHora = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        FechaHora = FechaHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        FechaHora = FechaHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        FechaHora = FechaHora & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
        FechaHora = FechaHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        Maquina = My.Computer.Name
        ' usr is stamped into the UsrAltaResul, UsrModifResul and usrAlta fields. Its form is
        ' yyyyMMdd-HHmmss-GARRONIA- followed by the machine name.
        usr = FechaHora & "-GARRONIA-" & Maquina

        ' Must run before parsing. strPartido, strSets and strJugador are shared across files, so
        ' any attribute this file lacks, such as a set not yet played or a missing partner, would
        ' otherwise keep the previous file's value.
        ResetStrPartido()

        szDebug = "Va procesar el archivo: " & Trim(szFileXmlPartido)
        ActualizarLog("Inicio proceso archivo", szDebug)

        Try
            XmlFileEv = New System.Xml.XmlDocument
            ' With no resolver, Load does not fetch external DTDs or entities referenced by the
            ' file.
            XmlFileEv.XmlResolver = Nothing

            WriteLog("Info: Starting to process the file " & szFileXmlPartido)
            ' A file that cannot be read or is not well-formed XML ends processing here. Nothing
            ' is written to the database, and MensajeError carries the reason.
            XmlFileEv.Load(szFileXmlPartido)
        Catch ex As Exception
            szDebug = "Error cargando el archivo: " & szFileXmlPartido & ". Err: " & ex.ToString
            ActualizarLog("Error procesando archivo", szDebug)
            WriteLog("Error, CargarFicheroPartido, Err: " & ex.ToString)

            szDebug = "Error cargando el archivo: " & szFileXmlPartido & ". Err: " & Err.Description
            szDebug = "Error, no procesado. Error en la carga"
            ActualizarLog("Fin proceso archivo", szDebug)
            MensajeError = "It is not possible to download the file: " & szFileXmlPartido & ". Err: " & ex.ToString
            Exit Sub
        End Try


        Try

            ' The path is relative to the document, so only competition elements directly under
            ' abelsoninfo_feed/tournament are found. With none, Item(0) is Nothing and the next
            ' line throws into the outer Catch. Any required attribute that is absent fails the
            ' same way, because SelectSingleNode then returns Nothing.
            XmlEvents = XmlFileEv.SelectNodes("abelsoninfo_feed/tournament/competition")
            NObj = XmlEvents.Count

            ' The comparison is case-insensitive after UCase. Any value other than MENS or WOMENS,
            ' including an empty one, is taken as mixed, which later changes how players are
            ' searched and whether missing doubles players are created.
            szComp = Trim(XmlEvents.Item(0).SelectSingleNode("@sex").Value)
            Select Case UCase(szComp)
                Case "MENS"
                    strPartido.idDep = DEP_TENIS_MAS
                Case "WOMENS"
                    strPartido.idDep = DEP_TENIS_FEM
                Case Else
                    strPartido.idDep = DEP_TENIS_MIX
            End Select
            ' Only SINGLES gives category 1. DOUBLES and any unrecognised value give 2, so an
            ' unknown type is handled as doubles, with entry ids rather than player ids
            ' identifying each side.
            szTipo = Trim(XmlEvents.Item(0).SelectSingleNode("@type").Value)
            Select Case UCase(szTipo)
                Case "SINGLES"
                    strPartido.iCat = 1
                Case "DOUBLES"
                    strPartido.iCat = 2
                Case Else
                    strPartido.iCat = 2
            End Select

            strPartido.idCmpElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@id").Value)

            ' Returns 0 both when no competition row has this feed id and when the query fails. As
            ' a side effect it stores the competition name used in later mail subjects. Only a
            ' positive id lets processing continue.
            strPartido.idCmpGarbeto = GetCompeticionGarbetoMySql(bdMySqlTmp, strPartido.idCmpElvitra)
            If strPartido.idCmpGarbeto > 0 Then


                ' The round number comes from the first child node of the competition.
                ' AdivinarCodFaseMySql later treats it as a 1-based position among the
                ' competition's CodFase values. With no children, iRound stays 0 and no calendar
                ' row can be matched.
                XmlRound = XmlEvents(0).ChildNodes
                NObj = XmlRound.Count

                If NObj <> 0 Then
                    strPartido.iRound = Trim(XmlRound.Item(0).SelectSingleNode("@number").Value)
                End If

                XmlRound = Nothing

                ' Selects match elements in every round of the first competition, but only the
                ' first one is used.
                XmlTor = XmlEvents(0).SelectNodes("round/match")
                NObj = XmlTor.Count

                ' Status text maps to stored state codes: NOT STARTED 0, IN PLAY 1, FINISHED 7,
                ' STOPPED 8. Any other text leaves Estado at the 0 set by ResetStrPartido, so the
                ' match reads as not started.
                szStatus = Trim(XmlTor.Item(0).SelectSingleNode("@status").Value)
                Select Case UCase(szStatus)
                    Case "NOT STARTED"
                        strPartido.Estado = 0
                    Case "IN PLAY"
                        strPartido.Estado = 1
                    Case "FINISHED"
                        strPartido.Estado = 7
                    Case "STOPPED"
                        strPartido.Estado = 8
                End Select
                ' Kept as the raw attribute text. CasarJugadoresMySql converts it to local date
                ' and time and to UTC, and a value that cannot be converted makes that step fail.
                strPartido.StartTime = Trim(XmlTor.Item(0).SelectSingleNode("@start_time").Value)

                strPartido.idPartidoElvitra = Trim(XmlTor.Item(0).SelectSingleNode("@id").Value)


                ' An error in this block, such as an entry without draw_position, is only logged.
                ' Fields read before the failure keep their values, the rest keep their reset
                ' values, and processing continues.
                Try
                    XmlEntry = XmlTor(0).ChildNodes
                    NObj = XmlEntry.Count

                    ' Children are recognised by element name, so their order does not matter, and
                    ' unrecognised children are skipped.
                    For iObj = 0 To NObj - 1
                        If XmlEntry.Item(iObj).Name = "first_entry" Then
                            strPartido.IdEntryJ1 = Trim(XmlEntry.Item(iObj).SelectSingleNode("@id").Value)
                            ' CheckIfPartidoCasadoMySql uses these draw positions to work out the
                            ' calendar Orden when the match is not yet linked.
                            strPartido.iDrawPosition1 = Trim(XmlEntry.Item(iObj).SelectSingleNode("@draw_position").Value)
                        End If
                        If XmlEntry.Item(iObj).Name = "second_entry" Then
                            strPartido.IdEntryJ2 = Trim(XmlEntry.Item(iObj).SelectSingleNode("@id").Value)
                            strPartido.iDrawPosition2 = Trim(XmlEntry.Item(iObj).SelectSingleNode("@draw_position").Value)
                        End If
                        If XmlEntry.Item(iObj).Name = "score" Then
                            ' Lo que this xml "score" tiene para sacar es sobre quien esta sirviendo y el tipo de resultado.
                            strPartido.idSirviendo = Trim(XmlEntry.Item(iObj).SelectSingleNode("@current_server_id").Value)
                            strPartido.TipoResul = Trim(XmlEntry.Item(iObj).SelectSingleNode("@result_type").Value)
                            ' The winner and set count are taken only when numeric, so an empty
                            ' attribute leaves idWin and NSets at their reset value 0. An absent
                            ' attribute, unlike an empty one, throws.
                            sAux = Trim(XmlEntry.Item(iObj).SelectSingleNode("@winning_entry_id").Value)
                            If IsNumeric(sAux) Then
                                strPartido.idWin = sAux
                            End If
                            sAux = Trim(XmlEntry.Item(iObj).SelectSingleNode("@number_of_sets").Value)
                            If IsNumeric(sAux) Then
                                strPartido.NSets = sAux
                            End If
                        End If

                    Next iObj
                    XmlEntry = Nothing
                Catch ex As Exception
                    szDebug = "Error procesando los primeros nodos, first_entry, second_entry, score. Err: " & ex.ToString
                    WriteLog(szDebug)
                    ActualizarLog("Log de accion", szDebug)

                End Try

                Try
                    ' Players of the first entry fill strJugador slots 0 and 1 in document order.
                    ' An entry with no players sets the side to -1000, the marker tested below.
                    XmlJug = XmlTor(0).SelectNodes("first_entry/player")
                    NObj = XmlJug.Count
                    If NObj <> 0 Then 'En la copa del rey, a veces nos lo saltamos. NO esta completo el partido
                        For iObj = 0 To NObj - 1
                            strJugador(iObj).NidElvitra = Trim(XmlJug.Item(iObj).SelectSingleNode("@id").Value)
                            strJugador(iObj).NbCElvitra = Trim(XmlJug.Item(iObj).SelectSingleNode("@display_name").Value)
                            strJugador(iObj).NbElviTra = Trim(XmlJug.Item(iObj).SelectSingleNode("@first_name").Value)
                            strJugador(iObj).ApllElvitra = Trim(XmlJug.Item(iObj).SelectSingleNode("@last_name").Value)
                            'OJO , ahora tenemos 2 posibles jugadores con la misma Position en el draw  y por tanto el mismo Uniwue ID' y por tanto el mimo idElvitra.
                            'Puesto que en el XMl sirve para tenis individual y dobles (Verifidado) , metemos los dos nombres de jugadores que juegan la partida en la misma Position.

                        Next
                        ' A singles side is identified by its player's feed id. A doubles side
                        ' uses the entry id, since the pair has no single player id.
                        If strPartido.iCat = 1 Then
                            strPartido.idEq1Elvitra = strJugador(0).NidElvitra

                        Else
                            strPartido.idEq1Elvitra = strPartido.IdEntryJ1
                        End If
                    Else
                        ' -1000 marks a side with no players yet; if the node itself is missing,
                        ' the Catch sets the same marker.
                        strPartido.idEq1Elvitra = -1000
                    End If
                    XmlJug = Nothing

                Catch ex As Exception
                    szDebug = "No Existe nodo de 1º jugador, archivo:" & szFileXmlPartido
                    ActualizarLog("Log de accion", szDebug)
                    strPartido.idEq1Elvitra = -1000
                End Try
                Try
                    ' Second-entry players go to slots 2 and 3, leaving the first-entry slots
                    ' intact.
                    XmlJug = XmlTor(0).SelectNodes("second_entry/player")
                    NObj = XmlJug.Count
                    If NObj <> 0 Then 'En la copa del rey, a veces nos lo saltamos. NO esta completo el partido
                        For iObj = 0 To NObj - 1
                            strJugador(iObj + 2).NidElvitra = Trim(XmlJug.Item(iObj).SelectSingleNode("@id").Value)
                            strJugador(iObj + 2).NbCElvitra = Trim(XmlJug.Item(iObj).SelectSingleNode("@display_name").Value)
                            strJugador(iObj + 2).NbElviTra = Trim(XmlJug.Item(iObj).SelectSingleNode("@first_name").Value)
                            strJugador(iObj + 2).ApllElvitra = Trim(XmlJug.Item(iObj).SelectSingleNode("@last_name").Value)

                        Next
                        If strPartido.iCat = 1 Then
                            strPartido.idEq2Elvitra = strJugador(2).NidElvitra
                        Else
                            strPartido.idEq2Elvitra = strPartido.IdEntryJ2
                        End If
                    Else
                        strPartido.idEq2Elvitra = -1000
                    End If
                    XmlJug = Nothing
                Catch ex As Exception
                    szDebug = "No Existe nodo de 2º jugador, archivo:" & szFileXmlPartido
                    ActualizarLog("Log de accion", szDebug)
                    strPartido.idEq2Elvitra = -1000
                End Try

                ' Processing stops only when both sides lack players. A match with one empty side,
                ' as in a BYE, still goes on to linking and scoring.
                If strPartido.idEq1Elvitra < 0 And strPartido.idEq2Elvitra < 0 Then
                    'Termina el proceso porque no podemos casarlo
                    szDebug = "No hay jugadores aun y no puedo casar el partido, archivo:" & szFileXmlPartido
                    ActualizarLog("Fin proceso archivo", szDebug)
                    WriteLog("Partido sin jugadores, no se puede casar y no se hace nada")
                    XmlJug = Nothing
                    XmlTor = Nothing
                    XmlEvents = Nothing
                    Exit Sub
                End If


                ' Returns the calendar row's idCal, linking the row to the feed match id on first
                ' sight, or 0 when no row fits.
                strPartido.idPartidoGS = CheckIfPartidoCasadoMySql(bdMySqlTmp, strPartido.idCmpGarbeto, strPartido.idPartidoElvitra, strPartido.iDrawPosition1, strPartido.iDrawPosition2, strPartido.iRound)
                ' A linked match has its sides and start time brought up to date on the calendar
                ' row before the score is written.
                If strPartido.idPartidoGS <> 0 Then
                    'El partido esta casado
                    CasarJugadoresMySql(bdMySqlTmp)

                Else
                    'No se ha podido casar el partido en la BBDD de GS correspondiente. Establecemos los datos de la salida del error
                    szDebug = "No se ha podido casar el partido: CompeticionGS = " & Trim(strPartido.idCmpGarbeto) & " - " & strPartido.Competicion & _
                    ", IdPartidoElvitra = " & Trim(strPartido.idPartidoElvitra) & " Draw1 = " & Trim(strPartido.iDrawPosition1) & ", Draw2 = " & Trim(strPartido.iDrawPosition2) & _
                    ", Ronda = " & Trim(strPartido.iRound)
                    ' Slots 1 and 3 hold doubles partners and are added only when filled; for
                    ' singles they stay empty after ResetStrPartido.
                    szDebug = szDebug & ", Jugador-1: " & strJugador(0).NbCElvitra
                    If Trim(strJugador(1).NbCElvitra) <> "" Then
                        szDebug = szDebug & " - " & strJugador(1).NbCElvitra
                    End If
                    szDebug = szDebug & ", Jugador-2: " & strJugador(2).NbCElvitra
                    If Trim(strJugador(3).NbCElvitra) <> "" Then
                        szDebug = szDebug & " - " & strJugador(3).NbCElvitra
                    End If
                    WriteLog(szDebug)
                    ActualizarLog("Error procesando archivo", szDebug)

                    szDebug = szDebug & vbCrLf & vbCrLf & "Casa el partido en nuestro calendario el partido correspondiente utilizando el IdPartidoElvitra proporcionado."
                    ' The mail is sent for every file of a match that cannot be linked, so the
                    ' same match produces one mail per file until its calendar row is fixed.
                    EnviarCorreo("", Trim(strPartido.Competicion) & ": Error casando un partido", szDebug, 1)

                    XmlJug = Nothing
                    XmlTor = Nothing
                    XmlEvents = Nothing
                    Exit Sub
                End If


                ' XmlJug is reused here for the set elements of the first match's score.
                XmlJug = Nothing
                Try
                    XmlJug = XmlTor(0).SelectNodes("score/set")
                    NObj = XmlJug.Count
                    For iObj = 0 To NObj - 1
                        ' The 1-based number attribute picks the slot, so sets may arrive in any
                        ' order: number 3 fills strSets(2). Sets 1 to 5 fill slots 0 to 4, the
                        ' slots ResetStrPartido clears and the score methods read. A non-numeric
                        ' number throws, and no score is written.
                        iOrden = CShort(Trim(XmlJug.Item(iObj).SelectSingleNode("@number").Value))

                        ' A non-empty winning entry marks the set finished (Estado 7), which the
                        ' score writer counts as a won set. A set still in play keeps Estado 0.
                        strSets(iOrden - 1).sEntryWin = Trim(XmlJug.Item(iObj).SelectSingleNode("@winning_entry_id").Value)

                        If strSets(iOrden - 1).sEntryWin <> "" Then
                            strSets(iOrden - 1).Estado = 7
                        End If

                        ' All four attributes must be present, even if empty. One missing
                        ' attribute throws, the Catch below logs it, and no score is written for
                        ' this file.
                        strSets(iOrden - 1).TB2 = Trim(XmlJug.Item(iObj).SelectSingleNode("@second_entry_tie_break_score").Value)
                        strSets(iOrden - 1).TB1 = Trim(XmlJug.Item(iObj).SelectSingleNode("@first_entry_tie_break_score").Value)
                        strSets(iOrden - 1).M2 = Trim(XmlJug.Item(iObj).SelectSingleNode("@second_entry_games").Value)
                        strSets(iOrden - 1).M1 = Trim(XmlJug.Item(iObj).SelectSingleNode("@first_entry_games").Value)

                    Next

                    ' Reached only when every set element parsed. A match with no set elements
                    ' still gets its state written, with empty set slots.
                    ActualizarEstadoPartidoMySql(bdMySqlTmp)
                    NProcesados = NProcesados + 1
                    ' Queues the competition for direct generation and raises the flag that
                    ' ImportarFicherosTenis checks on its fifth call. This happens whether or not
                    ' the state or score actually changed.
                    AnadirCompeticionGenerarCalendarioDirecto(strPartido.idCmpGarbeto)
                    BGenerarCR3 = True  'Generamos la ficha directamente. 

                Catch ex As Exception
                    szDebug = "ERROR: No tiene nodo score/set. " & szFileXmlPartido
                    ActualizarLog("Fin proceso archivo", szDebug)
                    strPartido.idEq1Elvitra = 0
                End Try

                szDebug = "Fin de proceso del archivo: " & szFileXmlPartido
                ActualizarLog("Fin proceso archivo", szDebug)
            Else
                'El fichero no es de una competicion que conocemos
                WriteLog("El archivo : " & szFileXmlPartido & " no pertenece a una competición ElvitraES")
                szDebug = "Fin de proceso del archivo, no pertenece a ninguna competición de GS. Archivo: " & szFileXmlPartido
                ActualizarLog("Fin proceso archivo", szDebug)
            End If

            XmlEvents = Nothing
            XmlFileEv = Nothing

            Exit Sub

        Catch ex As Exception

            ' Any failure not caught by an inner block ends here. Writes already made in this
            ' call, such as linking the calendar row or the players, stay in the database.
            WriteLog("Error, CargarFicheroPartido, Fichero: " & szFileXmlPartido & ". Err: " & ex.ToString)
            ActualizarLog("Error procesando archivo", "Error, CargarFicheroPartido, Fichero: " & szFileXmlPartido & ". Err: " & ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Lookup of a calendar row keyed by the Codigo column. It first looks for a row already
    ''' carrying the feed match id. Otherwise it derives the row's Orden from a draw position and
    ''' the round, stores the feed id on that row and returns its IdCal. The second query filters by
    ''' the shared strPartido.idCmpGarbeto, while idCompGarbeto appears only in log text, and the
    ''' result is 0 whenever the round, the position or the row cannot be found.
    ''' </summary>
    Public Function CheckIfPartidoCasado(ByVal bdC As Connection, _
                                        ByVal idCompGarbeto As Integer, _
                                        ByVal idPartidoElvitra As Integer, _
                                        ByVal iDraw1 As Short, _
                                        ByVal iDraw2 As Short, _
                                        ByVal iFase As Short) As Integer

        Dim rs As Recordset
        Dim szCMD As String
        Dim iOrden As Short
        Dim iCodFase As Short
        Dim resto As Short
        Dim szDebug As String

        CheckIfPartidoCasado = 0

        iOrden = 0
        ' A round that maps to no CodFase (returned as 0) makes the whole lookup return 0 without
        ' querying.
        iCodFase = AdivinarCodFase(bdC, iFase)


        If iCodFase = 0 Then
            CheckIfPartidoCasado = 0
        Else


            Try
                rs = New Recordset
                ' This lookup is by feed match id alone, without a competition filter.
                szCMD = "SELECT IdCal FROM Calendario WHERE idCalElvitra = " & Trim(idPartidoElvitra)
                rs.Open(szCMD, bdC)

                If Not rs.EOF Then
                    CheckIfPartidoCasado = rs.Fields("IdCal").Value
                    rs.Close()
                Else
                    rs.Close()


                    If iDraw1 <> 0 Then
                        ' Orden is the draw position divided by 2 to the power of the round,
                        ' rounded up. Position 5 in round 2 gives 5 \ 4 = 1 with remainder 1, so
                        ' Orden 2; in round 1 it gives 5 \ 2 = 2 with remainder 1, so Orden 3. The
                        ' first entry's position is used unless it is 0.
                        iOrden = iDraw1 \ (2 ^ iFase)
                        resto = iDraw1 Mod (2 ^ iFase)
                        If resto <> 0 Then
                            iOrden = iOrden + 1
                        End If
                    ElseIf iDraw2 <> 0 Then
                        iOrden = iDraw2 \ (2 ^ iFase)
                        resto = iDraw2 Mod (2 ^ iFase)
                        If resto <> 0 Then
                            iOrden = iOrden + 1
                        End If
                    Else
                        CheckIfPartidoCasado = 0
                        iOrden = 0
                    End If

                    'La salida es el mismo iOrden
                    If iOrden <> 0 Then
                        Try

                            szCMD = "SELECT IdCal, idCalElvitra FROM Calendario WHERE Codigo = " & Trim(strPartido.idCmpGarbeto) & " AND CodFase = " & Trim(iCodFase) & " AND Orden = " & Trim(iOrden)
                            ' An updatable cursor is needed because the found row is written.
                            ' Storing the feed id lets the next file for this match hit the first
                            ' query directly.
                            rs.Open(szCMD, bdC, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If Not rs.EOF Then
                                rs.Fields("idCalElvitra").Value = idPartidoElvitra
                                CheckIfPartidoCasado = rs.Fields("IdCal").Value
                                szDebug = "Partido casado, IdCal = " & Trim(rs.Fields("IdCal").Value) & ", idElvitra = " & Trim(idPartidoElvitra)
                                ActualizarLog("Partido casado", szDebug)
                                rs.Update()
                            Else
                                szDebug = "No existe el partido con CodFase = " & Trim(iCodFase) & " y Orden = " & Trim(iOrden)
                                ActualizarLog("Error procesando archivo", szDebug)
                                WriteLog("No existe el partido con CodFase = " & Trim(iCodFase) & " y Orden = " & Trim(iOrden))
                                WriteLog("No se puede casar el partido" & Trim(idPartidoElvitra))
                                szDebug = "No se puede casar el partido, Orden = 0. idCompGarbeto = " & Trim(idCompGarbeto) & ", idPartidoElvitra = " & Trim(idPartidoElvitra) & ", Draw1 = " & Trim(iDraw1) & ", Draw2 = " & Trim(iDraw2) & ", Fase = " & Trim(iFase)
                                ActualizarLog("Error procesando archivo", szDebug)
                                CheckIfPartidoCasado = 0

                            End If
                            rs.Close()
                        Catch ex As Exception
                            ActualizarLog("Error procesando archivo", "CheckIfPartidoCasado, Err: " & ex.ToString)
                            WriteLog("CheckIfPartidoCasado, Err: " & ex.ToString)
                        End Try
                    Else
                        CheckIfPartidoCasado = 0
                        szDebug = "No se puede casar el partido, Orden = 0. idCompGarbeto = " & Trim(idCompGarbeto) & ", idPartidoElvitra = " & Trim(idPartidoElvitra) & ", Draw1 = " & Trim(iDraw1) & ", Draw2 = " & Trim(iDraw2) & ", Fase = " & Trim(iFase)
                        ActualizarLog("Error procesando archivo", szDebug)
                        WriteLog("No se puede casar el partido, Orden = 0")
                    End If

                End If
                rs = Nothing


            Catch ex As Exception
                CheckIfPartidoCasado = 0
                ActualizarLog("Error procesando archivo", "Error, CheckIfPartidoCasado. Err: " & ex.ToString)
                WriteLog("Error, CheckIfPartidoCasado. Err: " & ex.ToString)
            End Try

        End If
    End Function


    ''' <summary>
    ''' Maps a round number to a CodFase by position. The competition's distinct CodFase values are
    ''' read in descending order and round n takes the nth. With values 40, 30, 20 and 10, round 1
    ''' gives 40 and round 3 gives 20, while round 5, round 0 or a negative round give 0. The
    ''' competition comes from the shared strPartido.idCmpGarbeto.
    ''' </summary>
    Public Function AdivinarCodFase(ByVal bdC As Connection, _
                                ByVal iRound As Short) As Short ' Lo encontramos en BBDD
        '3/02/2014: Hay que cambiar la comprobación. Ya no es con la fase, si no con la ronda.

        Dim rsCal As Recordset 'Recordset de calendario
        Dim Orden As Short
        Dim szCMD As String
        Dim szDebug As String

        Try
            AdivinarCodFase = 0

            rsCal = New Recordset
            szCMD = "SELECT DISTINCT CodFase FROM  Calendario"
            szCMD = szCMD & " WHERE Codigo = " & Trim(strPartido.idCmpGarbeto)
            szCMD = szCMD & " ORDER by CodFase Desc"

            rsCal.Open(szCMD, bdC)

            Orden = 1
            Do While Not rsCal.EOF
                If (Orden = iRound) Then
                    AdivinarCodFase = rsCal.Fields("CodFase").Value
                    Exit Do
                Else
                    Orden = Orden + 1
                End If
                rsCal.MoveNext()
            Loop
            rsCal.Close()
            rsCal = Nothing
            szDebug = "Fase del partido: " & Trim(AdivinarCodFase)
            ActualizarLog("Log de accion", szDebug)

        Catch ex As Exception
            WriteLog("Error: AdivinarCodFase. Err: " & ex.ToString)
            ActualizarLog("Error procesando archivo", "Error: AdivinarCodFase. Err: " & ex.ToString)
        End Try


    End Function


    ''' <summary>
    ''' Returns the shared match, set and player structures to known values before each file. Ids
    ''' not yet known get -100, counts and codes get 0, and texts are emptied. Later steps test
    ''' these values, for example NidElvitra &gt; 0 to decide whether a side has a player.
    ''' </summary>
    Public Sub ResetStrPartido()
        Dim i As Short

        strPartido.Competicion = ""
        strPartido.Estado = 0
        strPartido.iCat = "0"
        strPartido.idCmpGarbeto = 0
        strPartido.idCmpElvitra = 0
        strPartido.idDep = 0
        strPartido.idEq1Elvitra = 0
        strPartido.idEq2Elvitra = 0
        strPartido.idPartidoGS = -100
        strPartido.idPartidoElvitra = -100
        strPartido.iDrawPosition1 = 0
        strPartido.iDrawPosition2 = 0
        strPartido.iRound = 0
        strPartido.NbJug1 = ""
        strPartido.NbJug2 = ""
        strPartido.StartTime = ""
        strPartido.idEq1Gs = -100
        strPartido.idEq2Gs = -100
        strPartido.PaisJ1 = ""
        strPartido.PaisJ2 = ""
        strPartido.NSets = 0
        strPartido.idSirviendo = ""
        strPartido.TipoResul = ""
        strPartido.idWin = 0
        strPartido.IdEntryJ1 = 0
        strPartido.IdEntryJ2 = 0

        ' Five set slots, matching the five sets read by the compare and write methods.
        For i = 0 To 4
            strSets(i).sEntryWin = ""
            strSets(i).M1 = ""
            strSets(i).M2 = ""
            strSets(i).TB1 = ""
            strSets(i).TB2 = ""
            strSets(i).Estado = 0
        Next i

        ' Four player slots: 0 and 1 for the first entry, 2 and 3 for the second.
        For i = 0 To 3
            strJugador(i).NbCElvitra = ""
            strJugador(i).NbElviTra = ""
            strJugador(i).ApllElvitra = ""
            strJugador(i).NidElvitra = -100
            strJugador(i).NidGs = -100
            strJugador(i).NbGs = ""
            strJugador(i).Pais = ""
        Next i
    End Sub
    ''' <summary>
    ''' Next player id for one sport: the highest idJugador plus one, so a maximum of 457 gives 458.
    ''' A sport with no players gives 1. On error it returns -1 after logging and sending a mail.
    ''' </summary>
    Public Function GetNidJugadorNuevoMySql(ByVal bdTmp As Connection, ByVal iDep As Short) As Integer
        Dim rs As Recordset
        Dim szCMD As String

        Try

            rs = New Recordset
            szCMD = "SELECT MAX(idJugador) FROM Jugadores WHERE idDeporte = " & Trim(iDep)
            rs.Open(szCMD, bdTmp)
            If Not rs.EOF Then
                ' MAX over no rows still returns one row holding NULL; the EOF branch covers a
                ' provider that returns no row at all.
                If Not IsDBNull(rs.Fields(0).Value) Then
                    GetNidJugadorNuevoMySql = rs.Fields(0).Value + 1
                Else
                    GetNidJugadorNuevoMySql = 1
                End If
            Else
                GetNidJugadorNuevoMySql = 1
            End If
            rs.Close()
            rs = Nothing

        Catch ex As Exception
            GetNidJugadorNuevoMySql = -1
            WriteLog("Error:GetNidJugadorNuevoMySql. Err: " & ex.ToString)
            ActualizarLog("Error procesando archivo", "Error: GetNidJugadorNuevoMySql. Err: " & ex.ToString)
            EnviarCorreo("", "Importer Tenis/Basket/F1/F3/F4 Error", ex.ToString, 2)
        End Try

    End Function

    ''' <summary>
    ''' Same scheme as GetNidJugadorNuevoMySql, applied to Equipos: the highest idEquipo for the
    ''' sport plus one, 1 when none exist, and -1 on error.
    ''' </summary>
    Public Function GetNidEquipoNuevoMySql(ByVal bdTmp As Connection, ByVal iDep As Short) As Integer
        Dim rs As Recordset
        Dim szCMD As String

        Try

            rs = New Recordset
            szCMD = "SELECT MAX(idEquipo) FROM Equipos WHERE idDeporte = " & Trim(iDep)
            rs.Open(szCMD, bdTmp)
            If Not rs.EOF Then
                If Not IsDBNull(rs.Fields(0).Value) Then
                    GetNidEquipoNuevoMySql = rs.Fields(0).Value + 1
                Else
                    GetNidEquipoNuevoMySql = 1
                End If
            Else
                GetNidEquipoNuevoMySql = 1
            End If
            rs.Close()
            rs = Nothing

        Catch ex As Exception
            GetNidEquipoNuevoMySql = -1
            WriteLog("Error:GetNidEquipoNuevoMySql. Err: " & ex.ToString)
            ActualizarLog("Error procesando archivo", "Error: GetNidEquipoNuevoMySql. Err: " & ex.ToString)
            EnviarCorreo("", "Importer Tenis/Basket/F1/F3/F4 Error", ex.ToString, 2)
        End Try

    End Function

    ''' <summary>
    ''' Date part of an ISO-style timestamp: the text before the first T with dashes removed, so
    ''' yyyy-mm-ddThh:mm... becomes yyyymmdd. Without a T it returns an empty string.
    ''' </summary>
    Public Function GetFecha(ByVal szTime As String) As String
        Dim i As Short

        GetFecha = ""
        i = InStr(szTime, "T")
        If i > 0 Then
            GetFecha = Mid(szTime, 1, i - 1)
        End If

        GetFecha = Replace(GetFecha, "-", "")
    End Function
    ''' <summary>
    ''' Time part after the first T, with colons removed. When that part contains a +, only its
    ''' first five characters (hh:mm) are kept, giving hhmm. Otherwise the whole part is kept, so
    ''' hh:mm:ssZ becomes hhmmssZ. Without a T it returns an empty string.
    ''' </summary>
    Public Function GetHora(ByVal szTime As String) As String
        Dim i As Short
        Dim k As Short

        GetHora = ""


        i = InStr(szTime, "T")
        If i > 0 Then
            GetHora = Mid(szTime, i + 1)

            k = InStr(GetHora, "+")

            If k <> 0 Then
                GetHora = Mid(GetHora, 1, 5)
            End If
        End If

        GetHora = Replace(GetHora, ":", "")

    End Function

    ''' <summary>
    ''' Converts the timestamp text to a Date through the implicit conversion that Option Strict Off
    ''' allows, shifts it with ToUniversalTime, and formats it as yyyy-MM-ddTHH:mm:ss with no zone
    ''' suffix. Text that cannot be converted throws InvalidCastException to the caller.
    ''' </summary>
    Public Function GetFechaUTC(ByVal szTime As String) As String
        Dim dTemp As Date
        Dim Year As Short
        Dim Month As Short
        Dim Day As Short
        Dim Hour As Short
        Dim Minute As Short
        Dim Second As Short

        Dim szTempQ As String

        dTemp = szTime
        Year = dTemp.ToUniversalTime.Year
        Month = dTemp.ToUniversalTime.Month
        Day = dTemp.ToUniversalTime.Day

        Hour = dTemp.ToUniversalTime.Hour
        Minute = dTemp.ToUniversalTime.Minute
        Second = dTemp.ToUniversalTime.Second

        szTempQ = String.Format("{0:0000}", Year) & "-" & String.Format("{0:00}", Month) & "-" & String.Format("{0:00}", Day)
        szTempQ = szTempQ & "T" & String.Format("{0:00}", Hour) & ":" & String.Format("{0:00}", Minute) & ":" & String.Format("{0:00}", Second)

        GetFechaUTC = szTempQ
    End Function

    ''' <summary>
    ''' State and score update for a calendar keyed by Codigo with an Estado column. It opens the
    ''' match row and decides, from the stored state and the score comparison, whether to rewrite it
    ''' through ActualizaResultado_y_Mas. It queues the competition when the state changed and logs
    ''' the before and after values. A missing row is skipped, and CerrarRecordset at the end
    ''' cancels any edit an error left open.
    ''' </summary>
    Public Sub ActualizarEstadoPartido(ByVal bdC As Connection)
        Dim rs As Recordset 'Recordset de calendario
        Dim szCMD As String
        Dim estPartido As Short
        Dim bResultCambiado As Boolean
        Dim szDebug As String

        rs = New Recordset
        szCMD = "SELECT * FROM Calendario"
        szCMD = szCMD & " WHERE Codigo = " & Trim(strPartido.idCmpGarbeto)
        szCMD = szCMD & "   AND idCal  = " & Trim(strPartido.idPartidoGS)
        Try

            rs.Open(szCMD, bdC, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not rs.EOF Then ' Lo he encontrado

                estPartido = rs.Fields("Estado").Value
                szDebug = ""
                szDebug = String.Format("{0:0000}", My.Computer.Clock.GmtTime.Year) & "-" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Month) & "-" & _
                        String.Format("{0:00}", My.Computer.Clock.GmtTime.Day) & "T" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Hour) & ":" & _
                        String.Format("{0:00}", My.Computer.Clock.GmtTime.Minute) & ":00"


                szDebug = szDebug & " Est. Ant.: " & Trim(rs.Fields("Estado").Value) & ", Resul. Ant: " & GetResultadoAnt(rs)
                szDebug = szDebug & ". Estado = " & Trim(strPartido.Estado) & ", Resultado: " & ResultadoEnString()

                'Nothing=0-"0", Starts=1-"1", Interrumpido=2-"2", Suspendido=3-"3", Cambia fecha=4-"4", Cambiado=5 - "5", Finalizado=6 - "6", Retransmitido=7-"7", Desconocido=9-"9", Aplazado 
                bResultCambiado = CheckIfResultadoHaCambiado(rs)
                ' The stored state chooses the rule. Stored 0 writes only when the feed state is
                ' no longer 0, also stamping UsrAltaResul. Stored 1 writes when the score or the
                ' state changed. Stored 7 writes only on a score change, so a later file reporting
                ' another state alone does not move the match back. Stored 8 writes on a score
                ' change or when the feed says 7, and any other stored state writes on a score
                ' change.
                Select Case estPartido

                    Case 0
                        'Estado anterior: Nada
                        If rs.Fields("Estado").Value = 0 And strPartido.Estado <> 0 Then
                            'Antes nada, ahora empieza
                            rs.Fields("UsrAltaResul").Value = usr
                            ActualizaResultado_y_Mas(rs)
                            szDebug = szDebug & ". Se actualiza estado y resultado."
                        Else
                            szDebug = szDebug & ". NO Se actualiza estado ni resultado."
                        End If
                    Case 1
                        'Estado anterior: Empieza, sigue
                        If (bResultCambiado Or estPartido <> strPartido.Estado) Then
                            ActualizaResultado_y_Mas(rs)
                            szDebug = szDebug & ". Se actualiza estado y resultado."
                        Else
                            szDebug = szDebug & ". NO Se actualiza estado ni resultado."
                        End If
                    Case 7
                        'Estado anterior: Retransmitido
                        If estPartido = 7 Then
                            If bResultCambiado Then
                                ActualizaResultado_y_Mas(rs)
                                szDebug = szDebug & ". Se actualiza estado y resultado."
                            Else
                                'Ahora no ha cambiado el Resultado, nada que hacer.
                                szDebug = szDebug & ". NO Se actualiza estado ni resultado."
                            End If


                        End If
                    Case 8
                        'Estado anterior: Interrumpido
                        If (bResultCambiado Or strPartido.Estado = 7) Then
                            ActualizaResultado_y_Mas(rs)
                            szDebug = szDebug & ". Se actualiza estado y resultado."
                        Else
                            szDebug = szDebug & ". NO Se actualiza estado ni resultado."
                        End If
                    Case Else
                        If bResultCambiado Then
                            ActualizaResultado_y_Mas(rs)
                        Else
                            szDebug = szDebug & ". NO Se actualiza estado ni resultado."
                        End If
                End Select
                ' Compares against the state read before any write. A state change therefore
                ' queues a calendar rebuild even when the rule above chose not to write, for
                ' example stored 7 against a feed state of 8.
                If estPartido <> strPartido.Estado Then
                    AnadirCompeticionGenerarCalendario(strPartido.idCmpGarbeto)
                End If

                ActualizarLog("Act. resultado", szDebug)

            End If
        Catch ex As Exception
            WriteLog("Error, ActualizarResultado, Err: " & ex.ToString)
            ActualizarLog("Error procesando archivo", "Error, ActualizarResultado, Err: " & ex.ToString)
        End Try
        CerrarRecordset(rs)
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Closes a recordset that may still have a pending edit. ADO raises an error when closing a
    ''' recordset in edit mode, so the edit is cancelled first, discarding unsaved field changes.
    ''' Already-closed recordsets are left alone, and errors are only logged.
    ''' </summary>
    Private Sub CerrarRecordset(ByVal rsTmp As Recordset)
        Try
            If rsTmp.State <> ObjectStateEnum.adStateClosed Then
                If rsTmp.EditMode <> EditModeEnum.adEditNone Then
                    rsTmp.CancelUpdate()
                End If
                rsTmp.Close()
            End If
        Catch ex As Exception
            WriteLog("Error cerrando recordset. Err: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a competition code to sGenerarCalendario, where each code is followed by a comma.
    ''' Searching for ",code," in the list with a comma prepended finds exact entries only. With
    ''' "12,34,", adding 4 searches ",4," in ",12,34,", finds nothing and appends, giving
    ''' "12,34,4,"; adding 34 leaves the list unchanged.
    ''' </summary>
    Public Sub AnadirCompeticionGenerarCalendario(ByVal lCodC As Integer)
        Dim sTemp As String


        sTemp = Trim(lCodC)
        If InStr("," & sGenerarCalendario, "," & sTemp & ",") = 0 Then
            sGenerarCalendario = sGenerarCalendario & sTemp & ","
        End If
    End Sub
    ''' <summary>
    ''' Keeps the same kind of duplicate-free, comma-terminated list in sGenerarCalendarioDirecto,
    ''' which GenerarCalendariosDirecto drains.
    ''' </summary>
    Public Sub AnadirCompeticionGenerarCalendarioDirecto(ByVal lCodC As Integer)
        Dim sTemp As String

        'Esta funcion se usa para generar los partidos directamente en cuanto hacen gol.
        'Antes generaba cr2 y ahora lo quieren directamente en la cr3

        sTemp = Trim(lCodC)
        If InStr("," & sGenerarCalendarioDirecto, "," & sTemp & ",") = 0 Then
            sGenerarCalendarioDirecto = sGenerarCalendarioDirecto & sTemp & ","
        End If
    End Sub
    ''' <summary>
    ''' Converts the start-time text to a Date and shifts it with ToLocalTime. Through the ByRef
    ''' arguments it returns the local date as yyyyMMdd and the time as HHmm; seconds are in neither
    ''' output. Text that cannot be converted throws to the caller.
    ''' </summary>
    Public Sub FechaEspanola(ByVal FechaUTC As String, ByRef FechaEspanola As String, ByRef HoraEspanola As String)
        ''2007-08-25T18:30:00Z
        Dim Year As Short
        Dim Month As Short
        Dim Day As Short

        ' 2:25:25

        Dim Minute As Short
        Dim Hour As Short
        Dim Second As Short

        Dim dTemp As Date
        dTemp = FechaUTC

        Year = dTemp.ToLocalTime.Year
        Month = dTemp.ToLocalTime.Month
        Day = dTemp.ToLocalTime.Day

        Hour = dTemp.ToLocalTime.Hour
        Minute = dTemp.ToLocalTime.Minute
        Second = dTemp.ToLocalTime.Second


        FechaEspanola = String.Format("{0:0000}", Year) & String.Format("{0:00}", Month) & String.Format("{0:00}", Day)
        HoraEspanola = String.Format("{0:00}", Hour) & String.Format("{0:00}", Minute)

    End Sub


    ''' <summary>
    ''' iCodLV 1 is the first entry (player slots 0 and 1), and 2 is the second entry (slots 2 and
    ''' 3). Errors are logged and clear the side's feed id, so the caller stores 0 and the side is
    ''' matched again on the next file.
    ''' </summary>
    Public Sub CasarEquipoJugador(ByVal bdMySqlTmp As Connection, ByVal iCodLV As Short)
        Dim iCod As Short
        Dim Nid1 As Integer
        Dim iCodJugAux As Short
        Dim szTempQ As String

        'Hay que saber 3 cosas. A saber: 1-Que jugador es. 2-Si esta o no dado de alta. 3-Que equipo le corresponde.

        Try
            iCodJugAux = (iCodLV - 1) * 2

            ' Doubles: both slots of the side are resolved, each by feed id first and then by
            ' name; AndAlso skips the name search after a successful id lookup. A player found
            ' neither way is inserted with a new id, except in the mixed category, where only a
            ' mail asks for manual linking and the slot keeps NidGs -100.
            If strPartido.iCat = 2 Then 'Es un partido de dobles puesto que id = idEntrant

                For iCod = 0 To 1

                    If CheckIfJugadorCasadoMysql(bdMySqlTmp, iCodJugAux + iCod) = False AndAlso CheckIfPosibleCasarloMySql(bdMySqlTmp, iCodJugAux + iCod) = False Then
                        'O no esta casado o no lo hemos podido casar y por tanto hay que darlo de alta.
                        If strPartido.idDep <> DEP_TENIS_MIX Then
                            Nid1 = GetNidJugadorNuevoMySql(bdMySqlTmp, strPartido.idDep)
                            AnadirJugadorMySql(bdMySqlTmp, Nid1, iCodJugAux + iCod)
                        Else 'Tenis Mixto
                            szTempQ = "Jugador IdElvitra = " & Trim(strJugador(iCodJugAux + iCod).NidElvitra) & ", Nombre: " & Trim(strJugador(iCodJugAux + iCod).NbCElvitra) & "." & vbCrLf
                            szTempQ = szTempQ & "¡¡¡¡IMPORTANTE!!!!   Casa el correspondiente jugador(a) de Garbeto con el id de Elvitra y revisa que el partido este bien en el calendario."
                            EnviarCorreo("", "GARRONIA Tenis Mixto. No es posible casar un jugador/jugadora", szTempQ, 1)
                        End If
                    End If
                Next iCod

                If iCodLV = 1 Then
                    ' The pair's team id is built from both partners' ids. If either is still -100
                    ' the digits are not numeric and the id is 0, which CasarJugadoresMySql treats
                    ' as unresolved.
                    strPartido.idEq1Gs = FormarIdDeDobles(1)
                    strPartido.NbJug1 = strJugador(0).NbGs & " # " & strJugador(1).NbGs
                    ' A country code shorter than three characters gets one trailing space, so the
                    ' first partner takes three characters in the joined text: AB and CDE give "AB
                    ' CDE".
                    If Len(strJugador(0).Pais) < 3 Then
                        strJugador(0).Pais = strJugador(0).Pais & " "
                    End If
                    If Len(strJugador(1).Pais) < 3 Then
                        strJugador(1).Pais = strJugador(1).Pais & " "
                    End If
                    strPartido.PaisJ1 = strJugador(0).Pais & strJugador(1).Pais
                    strPartido.idEq1Elvitra = strPartido.IdEntryJ1
                Else
                    strPartido.idEq2Gs = FormarIdDeDobles(2)
                    strPartido.NbJug2 = strJugador(2).NbGs & " # " & strJugador(3).NbGs
                    If Len(strJugador(2).Pais) < 3 Then
                        strJugador(2).Pais = strJugador(2).Pais & " "
                    End If
                    If Len(strJugador(3).Pais) < 3 Then
                        strJugador(3).Pais = strJugador(3).Pais & " "
                    End If
                    strPartido.PaisJ2 = strJugador(2).Pais & strJugador(3).Pais
                    strPartido.idEq2Elvitra = strPartido.IdEntryJ2
                End If

            Else
                ' Singles: only the first slot of the side is resolved. Unlike the doubles branch,
                ' mixed-category players are inserted here like any other.
                If CheckIfJugadorCasadoMysql(bdMySqlTmp, iCodJugAux) = False AndAlso CheckIfPosibleCasarloMySql(bdMySqlTmp, iCodJugAux) = False Then
                    'O no esta casado o no lo hemos podido casar y por tanto hay que darlo de alta.
                    Nid1 = GetNidJugadorNuevoMySql(bdMySqlTmp, strPartido.idDep)
                    AnadirJugadorMySql(bdMySqlTmp, Nid1, iCodJugAux)
                End If

                If iCodLV = 1 Then
                    ' If the player was neither found nor inserted, NidGs is still -100 here, and
                    ' CasarJugadoresMySql then skips writing this side's names.
                    strPartido.idEq1Gs = strJugador(0).NidGs
                    strPartido.NbJug1 = strJugador(0).NbGs
                    strPartido.PaisJ1 = strJugador(0).Pais
                    strPartido.idEq1Elvitra = strJugador(0).NidElvitra

                Else
                    strPartido.idEq2Gs = strJugador(2).NidGs
                    strPartido.NbJug2 = strJugador(2).NbGs
                    strPartido.PaisJ2 = strJugador(2).Pais
                    strPartido.idEq2Elvitra = strJugador(2).NidElvitra
                End If

            End If
        Catch ex As Exception
            WriteLog("Error, CasarEquipoJugador, Err: " & ex.ToString)
            ActualizarLog("Error procesando archivo", "Error, CasarEquipoJugador, Err: " & ex.ToString)
            If iCodLV = 1 Then
                strPartido.idEq1Elvitra = 0
            Else
                strPartido.idEq2Elvitra = 0
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Builds a doubles team id by joining, for each partner, at most the last five digits of
    ''' NidGs: ids 1234567 and 89 give "34567" &amp; "89" = 3456789. A partner still at -100 makes
    ''' text such as "89-100", which IsNumeric rejects, so the result is 0. Two five-digit parts
    ''' make a ten-digit number, and CInt throws when it exceeds 2147483647.
    ''' </summary>
    Public Function FormarIdDeDobles(ByVal iCodLV As Short) As Integer
        Dim iJug As Short
        Dim iJugAux As Short
        Dim sIdDobles As String
        Dim sJug As String
        Dim iLen As Short
        'Vamos a crear el id del equipo concatenando los ids de los dos jugadores
        If iCodLV = 1 Then
            iJugAux = 0
        Else
            iJugAux = 2
        End If
        ' Dos jugadores de dobles

        sIdDobles = ""
        For iJug = 0 To 1
            ' Como maximo las 5 ultimas cifras del NidJug
            sJug = Trim(CStr(strJugador(iJugAux + iJug).NidGs))
            iLen = Len(sJug)
            If iLen > 5 Then
                iLen = 5
            End If
            ' Mid starting at Len - iLen + 1 takes the last iLen characters; for a short id that
            ' is the whole id.
            sIdDobles = sIdDobles & Mid(sJug, Len(sJug) - iLen + 1)
        Next iJug

        'Este valor de LEN Y SCORETOTAL es clave para que funcione lo de dobles en el fichero de inscripciones.
        If IsNumeric(sIdDobles) Then
            FormarIdDeDobles = CInt(sIdDobles)
        Else
            FormarIdDeDobles = 0
        End If
    End Function

    ''' <summary>
    ''' Reports whether the feed score differs from the row for sets 1 to 5, comparing games (RESLn,
    ''' RESVn) and tie-breaks (RtbLn, RtbVn), so set 2 uses RESL2 and RESV2. Only slots with a feed
    ''' value are compared. An empty feed value never counts as a change, while a NULL in the row
    ''' against a feed value does. A non-numeric feed value makes CShort throw to the caller.
    ''' </summary>
    Public Function CheckIfResultadoHaCambiado(ByVal rsTmp As Recordset) As Boolean
        Dim iPeriodo As Short

        CheckIfResultadoHaCambiado = False

        'Comparamos los resultados que tenemos en el RecordSet de partidos de Garbeto contra los del XML que ha llegado de Elvitra    
        'Solo estamos interesados en 5 sets.
        For iPeriodo = 1 To 5
            If Trim(strSets(iPeriodo - 1).M1) <> "" Then 'Si el set ha empezado. 
                If Not IsDBNull(rsTmp.Fields("RESL" & Trim(iPeriodo)).Value) Then
                    If rsTmp.Fields("RESL" & Trim(iPeriodo)).Value <> CShort(strSets(iPeriodo - 1).M1) Then
                        CheckIfResultadoHaCambiado = True
                    End If
                Else
                    CheckIfResultadoHaCambiado = True
                End If
            End If
            If Trim(strSets(iPeriodo - 1).M2) <> "" Then 'Si el set ha empezado. 
                If Not IsDBNull(rsTmp.Fields("RESV" & Trim(iPeriodo)).Value) Then
                    If rsTmp.Fields("RESV" & Trim(iPeriodo)).Value <> CShort(strSets(iPeriodo - 1).M2) Then
                        CheckIfResultadoHaCambiado = True
                    End If
                Else
                    CheckIfResultadoHaCambiado = True
                End If
            End If

            If Trim(strSets(iPeriodo - 1).TB1) <> "" Then 'Si el tb ha empezado. 
                If Not IsDBNull(rsTmp.Fields("RtbL" & Trim(iPeriodo)).Value) Then
                    If rsTmp.Fields("RtbL" & Trim(iPeriodo)).Value <> CShort(strSets(iPeriodo - 1).TB1) Then
                        CheckIfResultadoHaCambiado = True
                    End If
                Else
                    CheckIfResultadoHaCambiado = True
                End If
            End If

            If Trim(strSets(iPeriodo - 1).TB2) <> "" Then 'Si el set ha empezado. 
                If Not IsDBNull(rsTmp.Fields("RtbV" & Trim(iPeriodo)).Value) Then
                    If rsTmp.Fields("RtbV" & Trim(iPeriodo)).Value <> CShort(strSets(iPeriodo - 1).TB2) Then
                        CheckIfResultadoHaCambiado = True
                    End If
                Else
                    CheckIfResultadoHaCambiado = True
                End If
            End If

        Next iPeriodo
    End Function
    ''' <summary>
    ''' Writes the feed state and score into the current row of a Codigo-keyed calendar and saves it
    ''' with Update. The fields are Estado, GolesLocal, GolesVisitante and PenaltisLoc, and each
    ''' value is derived as in ActualizaResultado_y_Mas_MySql.
    ''' </summary>
    Public Sub ActualizaResultado_y_Mas(ByVal rsTmp As Recordset)
        Dim GolesL As Short
        Dim iPeriodo As Integer
        Dim GolesV As Short
        Dim iRe As Short
        Dim iSetsFinalizados As Short
        Dim sHayQueDarlePenaltis As String
        Dim szAux As String
        Dim szDebug As String

        GolesL = 0
        GolesV = 0
        iRe = 0
        iSetsFinalizados = 0

        sHayQueDarlePenaltis = ""
        rsTmp.Fields("Estado").Value = strPartido.Estado

        ' Each set's non-empty game and tie-break texts go to RESLn, RESVn, RtbLn and RtbVn. iRe
        ' counts sets with first-entry games, iSetsFinalizados counts sets with a winner, and the
        ' set winner's entry id adds one set to the matching side.
        For iPeriodo = 1 To 5
            If Trim(strSets(iPeriodo - 1).M1) <> "" Then 'Si el set ha empezado. 
                rsTmp.Fields("RESL" & Trim(iPeriodo)).Value = CShort(strSets(iPeriodo - 1).M1)
                iRe = iRe + 1
            End If
            If Trim(strSets(iPeriodo - 1).M2) <> "" Then 'Si el set ha empezado. 
                rsTmp.Fields("RESV" & Trim(iPeriodo)).Value = CShort(strSets(iPeriodo - 1).M2)
            End If

            If Trim(strSets(iPeriodo - 1).TB1) <> "" Then 'Si el tb ha empezado. 
                rsTmp.Fields("RtbL" & Trim(iPeriodo)).Value = CShort(strSets(iPeriodo - 1).TB1)
            End If
            If Trim(strSets(iPeriodo - 1).TB2) <> "" Then 'Si el set ha empezado. 
                rsTmp.Fields("RtbV" & Trim(iPeriodo)).Value = CShort(strSets(iPeriodo - 1).TB2)
            End If
            If strSets(iPeriodo - 1).Estado = 7 Then 'Ha ganado el set (falta ver si ha ganado 2 en un set de 5 o 3 en uno de 7 )
                iSetsFinalizados = iSetsFinalizados + 1
                If strSets(iPeriodo - 1).sEntryWin = Trim(strPartido.IdEntryJ1) Then
                    GolesL = GolesL + 1
                End If
                If strSets(iPeriodo - 1).sEntryWin = Trim(strPartido.IdEntryJ2) Then
                    GolesV = GolesV + 1
                End If

            End If
        Next iPeriodo


        rsTmp.Fields("GolesLocal").Value = GolesL
        rsTmp.Fields("GolesVisitante").Value = GolesV
        rsTmp.Fields("PenaltisLoc").Value = 0

        ' RETIRED, WALKOVER or DEFAULTED store codes 1, 2 or 3 in Abandono. Otherwise Abandono is
        ' 0, and a finished match with more sets started than finished gets PenaltisLoc 1.
        Select Case UCase(strPartido.TipoResul)
            Case "RETIRED" 'El partido ha sido abandonado. Por ultimo ganador. Habria que ver cuantos games lleva cada uno y el Set. Pero esto nos lo da Elvitra en los sets por tanto valdra con tres campos mas. y luego si hay ganador. ganador.
                rsTmp.Fields("Abandono").Value = 1
            Case "WALKOVER" 'Adjudicado. No necesita durar el partido. Gana el primero
                rsTmp.Fields("Abandono").Value = 2
            Case "DEFAULTED" ' Descalificado. Asigna un ganador.
                rsTmp.Fields("Abandono").Value = 3
            Case Else
                'Hay que comprobar aqui si en partidos acabados 
                If strPartido.Estado = 7 Then 'Quiere decir que ha acabado el partido y no han llegado otros resultados tipo.

                    If iSetsFinalizados <> iRe Then
                        sHayQueDarlePenaltis = strPartido.NbJug1 & " - " & strPartido.NbJug2
                        rsTmp.Fields("PenaltisLoc").Value = 1
                    End If
                End If
                rsTmp.Fields("Abandono").Value = 0
        End Select

        ' Servicio is 1 or 2 for the serving side, or 0 when the feed names no server.
        If Trim(strPartido.idSirviendo) <> "" Then 'may be the player doesn't assign set empty.
            If strPartido.iCat = 1 Then
                szAux = strPartido.idSirviendo
                Select Case szAux
                    Case strPartido.IdEntryJ1
                        rsTmp.Fields("Servicio").Value = 1
                    Case strPartido.IdEntryJ2
                        rsTmp.Fields("Servicio").Value = 2
                    Case strJugador(0).NidElvitra 'Si el jugador -0 lo ha casado, si no atacamos con el idEq1W
                        rsTmp.Fields("Servicio").Value = 1
                    Case strJugador(2).NidElvitra
                        rsTmp.Fields("Servicio").Value = 2
                End Select
            Else
                If CDbl(strPartido.idSirviendo) = strJugador(0).NidElvitra Or CDbl(strPartido.idSirviendo) = strJugador(1).NidElvitra Then
                    rsTmp.Fields("Servicio").Value = 1
                Else
                    rsTmp.Fields("Servicio").Value = 2
                End If
            End If

        Else
            rsTmp.Fields("Servicio").Value = 0
        End If
        ' Clf records L or V only for a finished match whose winning entry matches an entry id.
        ' FechaFinUTC takes the current UTC minute on every write while the state is 7, so each
        ' later score correction moves it.
        If strPartido.Estado = 7 Then
            If strPartido.idWin = strPartido.IdEntryJ1 Then
                rsTmp.Fields("Clf").Value = "L"
            End If
            If strPartido.idWin = strPartido.IdEntryJ2 Then
                rsTmp.Fields("Clf").Value = "V"
            End If

            szDebug = String.Format("{0:0000}", My.Computer.Clock.GmtTime.Year) & "-" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Month) & "-" & _
                    String.Format("{0:00}", My.Computer.Clock.GmtTime.Day) & "T" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Hour) & ":" & _
                    String.Format("{0:00}", My.Computer.Clock.GmtTime.Minute) & ":00"
            rsTmp.Fields("FechaFinUTC").Value = szDebug

        End If
        rsTmp.Fields("NSets").Value = strPartido.NSets


        rsTmp.Fields("UsrModifResul").Value = usr

        szDebug = szDebug & ". Estado = " & Trim(strPartido.Estado) & ", Resultado: " & ResultadoEnString()
        rsTmp.Update()
        ActualizarLog("Act. resultado", szDebug)

    End Sub


    ''' <summary>
    ''' Inserts a player with the given id for the current sport. If that id is already taken,
    ''' nothing is written, False is returned and the slot stays unresolved. Both name fields come
    ''' from the feed display name and the abbreviation from the first three letters of the last
    ''' name. The feed id goes into idJugadorElvitra so the next file finds the player by id, and a
    ''' mail asks for the remaining data.
    ''' </summary>
    Public Function AnadirJugadorMySql(ByVal bdMySqlTmp As Connection, ByVal idJugadorNuevo As Integer, ByVal indice As Short) As Boolean
        Dim rs2 As Recordset
        Dim szCMD As String
        Dim szDebug As String

        AnadirJugadorMySql = False

        szCMD = "SELECT * FROM Jugadores WHERE idJugador = " & Trim(idJugadorNuevo) & " AND idDeporte = " & Trim(strPartido.idDep)

        rs2 = New Recordset

        Try
            rs2.Open(szCMD, bdMySqlTmp, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs2.EOF Then ' No lo he encontrado
                rs2.AddNew()
                rs2.Fields("idJugador").Value = idJugadorNuevo
                rs2.Fields("idDeporte").Value = strPartido.idDep
                rs2.Fields("idEquipo").Value = 0
                rs2.Fields("nbJugador").Value = strJugador(indice).NbCElvitra ' En Elvitra sale TODO mayusculas y nos han pedido que lo tratemos como vienen.
                rs2.Fields("ncJugador").Value = strJugador(indice).NbCElvitra
                Try
                    ' Mid returns the whole text when it is shorter than three characters. The
                    ' inner Catch keeps a failed abbreviation from stopping the insert.
                    rs2.Fields("abrJugador").Value = Mid(strJugador(indice).ApllElvitra, 1, 3)

                Catch ex As Exception
                    rs2.Fields("abrJugador").Value = ""
                End Try


                ' Fields the feed does not supply get fixed default values.
                rs2.Fields("FechaNac").Value = "9999"
                rs2.Fields("Dorsal").Value = 0
                rs2.Fields("Pais").Value = "ZZZ"
                rs2.Fields("Altura").Value = 0
                rs2.Fields("Peso").Value = 0
                rs2.Fields("Comunitario").Value = 0
                rs2.Fields("usrAlta").Value = usr
                rs2.Fields("usrModif").Value = usr
                rs2.Fields("idJugadorWeb").Value = ""
                rs2.Fields("PaisNac").Value = ""
                rs2.Fields("IdConcepto5").Value = 0
                rs2.Fields("IdConcepto6").Value = 0
                rs2.Fields("usrBaja").Value = ""
                rs2.Fields("idJugadorElvitra").Value = strJugador(indice).NidElvitra  'Enlazar
                ' The slot values are read back from the pending new row, so they are set before
                ' Update runs. If Update then fails, the slot still carries the new id although
                ' the row was not saved.
                strJugador(indice).NidGs = rs2.Fields("idJugador").Value
                strJugador(indice).NbGs = Trim(rs2.Fields("ncJugador").Value)
                strJugador(indice).Pais = ""
                WriteLog("Jugador Dado de alta (Mysql): NIDJugador = " & Trim(rs2.Fields("idJugador").Value) & ", Jugador = " & Trim(rs2.Fields("ncJugador").Value) & ", idElvitra = " & Trim(strJugador(indice).NidElvitra))
                szDebug = "Jugador alta: IdGarbeto = " & Trim(rs2.Fields("idJugador").Value) & ", IdElvitra = " & Trim(strJugador(indice).NidElvitra) & ", Nombre: " & Trim(strJugador(indice).NbCElvitra) & ", abrNombre: " & Trim(strJugador(indice).ApllElvitra)
                ActualizarLog("Jugador alta", szDebug)

                EnviarCorreo("", "Tenis Importer: Alta de jugador/jugadora (MySql)", "Completa sus datos y comprueba, en el calendario del torneo que se esta  jugando, que el jugador(a) tiene elraNex correcto. : " & szDebug, 1)

                rs2.Update()
                rs2.Close()

                AnadirJugadorMySql = True

            End If
        Catch ex As Exception
            AnadirJugadorMySql = False
            WriteLog("Error, AnadirJugadorMySql, Err: " & ex.ToString)
            ActualizarLog("Error procesando archivo", "Error, AnadirJugador, Err: " & ex.ToString)
        End Try

        rs2 = Nothing

    End Function


    ''' <summary>
    ''' Opens the linked Calendario row by idCompe and idCal with an updatable cursor. It compares
    ''' the stored idEstado and score with the parsed file and rewrites them through
    ''' ActualizaResultado_y_Mas_MySql when the rule for the stored state allows, following the same
    ''' rules as ActualizarEstadoPartido. A changed state also queues a calendar rebuild, and a row
    ''' that is not found is skipped without a log entry.
    ''' </summary>
    Public Sub ActualizarEstadoPartidoMySql(ByVal bdMySqlTmp As Connection)
        Dim rs As Recordset 'Recordset de calendario
        Dim szCMD As String
        Dim estPartido As Short
        Dim bResultCambiado As Boolean
        Dim szDebug As String

        rs = New Recordset
        szCMD = "SELECT * FROM Calendario"
        szCMD = szCMD & "   WHERE idCompe = " & Trim(strPartido.idCmpGarbeto)
        szCMD = szCMD & "   AND idCal  = " & Trim(strPartido.idPartidoGS)
        Try

            rs.Open(szCMD, bdMySqlTmp, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not rs.EOF Then ' Lo he encontrado

                estPartido = rs.Fields("idEstado").Value
                szDebug = ""
                szDebug = String.Format("{0:0000}", My.Computer.Clock.GmtTime.Year) & "-" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Month) & "-" & _
                        String.Format("{0:00}", My.Computer.Clock.GmtTime.Day) & "T" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Hour) & ":" & _
                        String.Format("{0:00}", My.Computer.Clock.GmtTime.Minute) & ":00"


                szDebug = szDebug & " Est. Ant.: " & Trim(rs.Fields("idEstado").Value) & ", Resul. Ant: " & GetResultadoAnt(rs)
                szDebug = szDebug & ". Estado = " & Trim(strPartido.Estado) & ", Resultado: " & ResultadoEnString()
                'strPartido.estado: Estado 0-: Sin Empezar; 1-:Jugando; 2-: Parada provisional; 
                ' 3-: Parada definitiva/Accidente; 4-:Cambio dia partido; 
                ' 5-:Cambio hora partido; 6-:PArtido finalizado; 
                ' 7-: Partido retransmitido;99-: Desconocido

                'Nothing=0-"0", Starts=1-"1", Interrumpido=2-"2", Suspendido=3-"3", Cambia fecha=4-"4", Cambiado=5 - "5", Finalizado=6 - "6", Retransmitido=7-"7", Desconocido=9-"9", Aplazado 
                bResultCambiado = CheckIfResultadoHaCambiado(rs)
                ' Example: a row stored in state 1 with RESL1 = 4 receives a file giving set 1 as
                ' 5-4, still IN PLAY. The comparison finds 4 <> 5, so the row is rewritten even
                ' though the state is unchanged.
                Select Case estPartido

                    Case 0
                        'Estado anterior: Nada
                        If rs.Fields("idEstado").Value = 0 And strPartido.Estado <> 0 Then
                            'Antes nada, ahora empieza
                            rs.Fields("UsrAltaResul").Value = usr
                            ActualizaResultado_y_Mas_MySql(rs)
                            szDebug = szDebug & ". Se actualiza estado y resultado."
                        Else
                            szDebug = szDebug & ". NO Se actualiza estado ni resultado."
                        End If
                    Case 1
                        'Estado anterior: Empieza, sigue
                        If (bResultCambiado Or estPartido <> strPartido.Estado) Then
                            ActualizaResultado_y_Mas_MySql(rs)
                            szDebug = szDebug & ". Se actualiza estado y resultado."
                        Else
                            szDebug = szDebug & ". NO Se actualiza estado ni resultado."
                        End If
                    Case 7
                        'Estado anterior: Retransmitido

                        If estPartido = 7 Then
                            If bResultCambiado Then
                                ActualizaResultado_y_Mas_MySql(rs)
                                szDebug = szDebug & ". Se actualiza estado y resultado."
                            Else
                                'Ahora no ha cambiado el Resultado, nada que hacer.
                                szDebug = szDebug & ". NO Se actualiza estado ni resultado."
                            End If


                        End If
                    Case 8
                        'Estado anterior: Interrumpido
                        If (bResultCambiado Or strPartido.Estado = 7) Then
                            ActualizaResultado_y_Mas_MySql(rs)
                            szDebug = szDebug & ". Se actualiza estado y resultado."
                        Else
                            szDebug = szDebug & ". NO Se actualiza estado ni resultado."
                        End If
                    Case Else
                        If bResultCambiado Then
                            ActualizaResultado_y_Mas_MySql(rs)
                        Else
                            szDebug = szDebug & ". No Se actualiza estado ni resultado."
                        End If
                End Select
                ' Uses the state read before the write. A change the rules declined to store still
                ' queues a rebuild, and queues it again on each file until it is stored.
                If estPartido <> strPartido.Estado Then
                    AnadirCompeticionGenerarCalendario(strPartido.idCmpGarbeto)
                End If

                ActualizarLog("Act. resultado", szDebug)

            End If
            rs.Close()
        Catch ex As Exception
            WriteLog("Error, ActualizarResultado, Err: " & ex.ToString)
            ActualizarLog("Error procesando archivo", "Error, ActualizarResultado, Err: " & ex.ToString)
        End Try
        rs = Nothing
    End Sub
    ''' <summary>
    ''' Writes the parsed state and score into the open Calendario row and saves everything with one
    ''' Update. That covers games and tie-breaks per set, sets won per side in ResLoc and ResVis,
    ''' the Abandono code and the serving side, plus the winner and finish time for finished
    ''' matches. It reads the shared strPartido, strSets and strJugador, so it must run after
    ''' parsing and player linking of the same file.
    ''' </summary>
    Public Sub ActualizaResultado_y_Mas_MySql(ByVal rsTmp As Recordset)
        Dim GolesL As Short
        Dim iPeriodo As Integer
        Dim GolesV As Short
        Dim iRe As Short
        Dim iSetsFinalizados As Short
        Dim sHayQueDarlePenaltis As String
        Dim szAux As String
        Dim szDebug As String

        GolesL = 0
        GolesV = 0
        iRe = 0
        iSetsFinalizados = 0

        sHayQueDarlePenaltis = ""
        rsTmp.Fields("idEstado").Value = strPartido.Estado

        ' Example: set 1 at 6-4 won by the first entry, set 2 at 3-6 won by the second, and set 3
        ' at 2-1 in play give iRe 3, iSetsFinalizados 2, ResLoc 1 and ResVis 1. Sets with empty
        ' games leave their fields as stored rather than clearing them.
        For iPeriodo = 1 To 5
            If Trim(strSets(iPeriodo - 1).M1) <> "" Then 'Si el set ha empezado. 
                rsTmp.Fields("RESL" & Trim(iPeriodo)).Value = CShort(strSets(iPeriodo - 1).M1)
                iRe = iRe + 1
            End If
            If Trim(strSets(iPeriodo - 1).M2) <> "" Then 'Si el set ha empezado. 
                rsTmp.Fields("RESV" & Trim(iPeriodo)).Value = CShort(strSets(iPeriodo - 1).M2)
            End If

            If Trim(strSets(iPeriodo - 1).TB1) <> "" Then 'Si el tb ha empezado. 
                rsTmp.Fields("RtbL" & Trim(iPeriodo)).Value = CShort(strSets(iPeriodo - 1).TB1)
            End If
            If Trim(strSets(iPeriodo - 1).TB2) <> "" Then 'Si el set ha empezado. 
                rsTmp.Fields("RtbV" & Trim(iPeriodo)).Value = CShort(strSets(iPeriodo - 1).TB2)
            End If
            If strSets(iPeriodo - 1).Estado = 7 Then 'Ha ganado el set (falta ver si ha ganado 2 en un set de 5 o 3 en uno de 7 )
                iSetsFinalizados = iSetsFinalizados + 1
                ' Set winners are compared as text against the trimmed entry ids. A winner
                ' matching neither entry counts as finished but adds to no side.
                If strSets(iPeriodo - 1).sEntryWin = Trim(strPartido.IdEntryJ1) Then
                    GolesL = GolesL + 1
                End If
                If strSets(iPeriodo - 1).sEntryWin = Trim(strPartido.IdEntryJ2) Then
                    GolesV = GolesV + 1
                End If

            End If
        Next iPeriodo


        rsTmp.Fields("ResLoc").Value = GolesL
        rsTmp.Fields("ResVis").Value = GolesV
        rsTmp.Fields("PenLoc").Value = 0

        ' RETIRED, WALKOVER and DEFAULTED store Abandono 1, 2 and 3. For any other type, a match
        ' in state 7 whose started sets (iRe) outnumber its finished ones gets PenLoc 1. In the
        ' example above, a finished state with the third set still open would set it.
        Select Case UCase(strPartido.TipoResul)
            Case "RETIRED" 'El partido ha sido abandonado. Por ultimo ganador. Habria que ver cuantos games lleva cada uno y el Set. Pero esto nos lo da Elvitra en los sets por tanto valdra con tres campos mas. y luego si hay ganador. ganador.
                rsTmp.Fields("Abandono").Value = 1
            Case "WALKOVER" 'Adjudicado. No necesita durar el partido. Gana el primero
                rsTmp.Fields("Abandono").Value = 2
            Case "DEFAULTED" ' Descalificado. Asigna un ganador.
                rsTmp.Fields("Abandono").Value = 3
            Case Else
                'Hay que comprobar aqui si en partidos acabados 
                If strPartido.Estado = 7 Then 'Quiere decir que ha acabado el partido y no han llegado otros resultados tipo.

                    If iSetsFinalizados <> iRe Then
                        sHayQueDarlePenaltis = strPartido.NbJug1 & " - " & strPartido.NbJug2
                        rsTmp.Fields("PenLoc").Value = 1
                    End If
                End If
                rsTmp.Fields("Abandono").Value = 0
        End Select

        ' With a serving id present, singles compares it as text with the entry ids, then with the
        ' players in slots 0 and 2, and leaves Servicio as stored if none match. Doubles compares
        ' it numerically with the first entry's two players: a match gives 1 and any other number
        ' gives 2. Non-numeric text makes CDbl throw.
        If Trim(strPartido.idSirviendo) <> "" Then 'may be the player doesn't assign set empty.
            If strPartido.iCat = 1 Then
                szAux = strPartido.idSirviendo
                Select Case szAux
                    Case strPartido.IdEntryJ1
                        rsTmp.Fields("Servicio").Value = 1
                    Case strPartido.IdEntryJ2
                        rsTmp.Fields("Servicio").Value = 2
                    Case strJugador(0).NidElvitra 'Si el jugador -0 lo ha casado, si no atacamos con el idEq1W
                        rsTmp.Fields("Servicio").Value = 1
                    Case strJugador(2).NidElvitra
                        rsTmp.Fields("Servicio").Value = 2
                End Select
            Else
                If CDbl(strPartido.idSirviendo) = strJugador(0).NidElvitra Or CDbl(strPartido.idSirviendo) = strJugador(1).NidElvitra Then
                    rsTmp.Fields("Servicio").Value = 1
                Else
                    rsTmp.Fields("Servicio").Value = 2
                End If
            End If

        Else
            rsTmp.Fields("Servicio").Value = 0
        End If
        ' Clf gets L or V only when idWin equals an entry id. With idWin 0 from an empty
        ' attribute, neither matches and Clf keeps its stored value.
        If strPartido.Estado = 7 Then
            If strPartido.idWin = strPartido.IdEntryJ1 Then
                rsTmp.Fields("Clf").Value = "L"
            End If
            If strPartido.idWin = strPartido.IdEntryJ2 Then
                rsTmp.Fields("Clf").Value = "V"
            End If

            szDebug = String.Format("{0:0000}", My.Computer.Clock.GmtTime.Year) & "-" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Month) & "-" & _
                    String.Format("{0:00}", My.Computer.Clock.GmtTime.Day) & "T" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Hour) & ":" & _
                    String.Format("{0:00}", My.Computer.Clock.GmtTime.Minute) & ":00"
            ' FechaFinUTC is restamped with the current UTC minute on every write while the state
            ' is 7.
            rsTmp.Fields("FechaFinUTC").Value = szDebug

        End If
        rsTmp.Fields("NSets").Value = strPartido.NSets


        rsTmp.Fields("UsrModifResul").Value = usr

        szDebug = szDebug & ". Estado = " & Trim(strPartido.Estado) & ", Resultado: " & ResultadoEnString()
        ' This single Update saves all fields set here, together with any the caller set on the
        ' same row, such as UsrAltaResul.
        rsTmp.Update()
        ActualizarLog("Act. resultado", szDebug)

    End Sub

    ''' <summary>
    ''' Finds the player of one slot by feed id within the current sport; for the mixed category it
    ''' searches idDeporte 12 and 112. On success it fills the slot's NidGs, NbGs and Pais from the
    ''' first row. Returns False when nothing matches or the query fails.
    ''' </summary>
    Public Function CheckIfJugadorCasadoMysql(ByVal bdMySqlTmp As Connection, ByVal indice As Short) As Boolean
        Dim rs As Recordset
        Dim szCMD As String
        Dim szMsg As String

        Try
            rs = New Recordset

            If strPartido.idDep = DEP_TENIS_MIX Then 'Tenis mixto
                szCMD = "SELECT idJugador, ncJugador, Pais FROM Jugadores WHERE (idDeporte = 12 OR idDeporte = 112) AND idJugadorElvitra = " & Trim(strJugador(indice).NidElvitra)

            Else
                szCMD = "SELECT idJugador, ncJugador, Pais FROM Jugadores WHERE idDeporte = " & Trim(strPartido.idDep) & " AND idJugadorElvitra = " & Trim(strJugador(indice).NidElvitra)

            End If
            rs.Open(szCMD, bdMySqlTmp)
            If Not rs.EOF Then
                strJugador(indice).NidGs = rs.Fields("idJugador").Value
                strJugador(indice).NbGs = Trim(rs.Fields("ncJugador").Value)
                strJugador(indice).Pais = Trim(rs.Fields("Pais").Value)
                CheckIfJugadorCasadoMysql = True
            Else
                szMsg = "CheckIfJugadorCasadoMysql. El jugador: " & Trim(strJugador(indice).NidElvitra) & ", Nb = " & Trim(strJugador(indice).NbElviTra) & " no esta casado aun."
                ActualizarLog("Log de accion", szMsg)

                CheckIfJugadorCasadoMysql = False
            End If
            rs.Close()
            rs = Nothing

        Catch ex As Exception
            CheckIfJugadorCasadoMysql = False
            WriteLog("Error:CheckIfJugadorCasadoMysql. Err: " & ex.ToString)
            szMsg = "Error:CheckIfJugadorCasadoMysql. Err: " & ex.ToString
            ActualizarLog("Error procesando archivo", szMsg)
        End Try
    End Function

    ''' <summary>
    ''' Fallback when the feed id is not yet known. It matches the slot's player by first and last
    ''' name together, or by the short display name, within the same sports as
    ''' CheckIfJugadorCasadoMysql. The first matching row is linked by writing the feed id into
    ''' idJugadorElvitra, and the slot gets its id, name and country, so later files succeed on the
    ''' id lookup instead.
    ''' </summary>
    Public Function CheckIfPosibleCasarloMySql(ByVal bdMySqlTmp As Connection, ByVal indice As Short) As Boolean
        Dim rs As Recordset
        Dim szCMD As String
        Dim szMsg As String
        Dim cmd As ADODB.Command
        Dim sNombre As String
        Dim sApellidos As String
        Dim sNombreCorto As String

        Try
            rs = New Recordset
            szCMD = "SELECT * FROM Jugadores "
            szCMD = szCMD & " WHERE "
            If strPartido.idDep = DEP_TENIS_MIX Then 'Tenis mixto
                szCMD = szCMD & " (idDeporte = 12 OR idDeporte = 112)"
            Else
                szCMD = szCMD & " idDeporte = " & Trim(strPartido.idDep)
            End If
            ' The names are passed as parameters rather than inside the SQL text, so quotes within
            ' a name do not alter the statement.
            szCMD = szCMD & " AND ((Nombre = ? AND Apellidos = ?) OR (ncJugador = ?))"

            sNombre = Trim(strJugador(indice).NbElviTra)
            sApellidos = Trim(strJugador(indice).ApllElvitra)
            sNombreCorto = Trim(strJugador(indice).NbCElvitra)

            cmd = New ADODB.Command
            cmd.ActiveConnection = bdMySqlTmp
            cmd.CommandText = szCMD
            ' Parameters are bound by position in the order they are appended, matching the three
            ' ? marks. The size is the text length plus one, so an empty name still gets a
            ' non-zero size.
            cmd.Parameters.Append(cmd.CreateParameter("Nombre", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, Len(sNombre) + 1, sNombre))
            cmd.Parameters.Append(cmd.CreateParameter("Apellidos", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, Len(sApellidos) + 1, sApellidos))
            cmd.Parameters.Append(cmd.CreateParameter("ncJugador", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, Len(sNombreCorto) + 1, sNombreCorto))

            ' Opened with the command as source and no connection argument, so the command's
            ' ActiveConnection is used. The updatable cursor allows the link to be written.
            rs.Open(cmd, , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not rs.EOF Then
                strJugador(indice).NidGs = rs.Fields("idJugador").Value
                rs.Fields("idJugadorElvitra").Value = strJugador(indice).NidElvitra
                strJugador(indice).NbGs = Trim(rs.Fields("ncJugador").Value)
                strJugador(indice).Pais = Trim(rs.Fields("Pais").Value)
                szMsg = "CheckIfPosibleCasarloMysql, Jugador casado: IdGarbeto = " & Trim(strJugador(indice).NbGs) & ", IdElvitra = " & Trim(strJugador(indice).NidElvitra) & ", NombreGS: " & Trim(rs.Fields("ncJugador").Value) & ", Nombre Elvitra = " & Trim(strJugador(indice).NbCElvitra)
                ActualizarLog("Jugador casado", szMsg)
                rs.Update()
                CheckIfPosibleCasarloMySql = True
            Else

                szMsg = "CheckIfPosibleCasarloMySql. No se ha podido casasr por nombre y apellido, IdElvitra =: " & Trim(strJugador(indice).NidElvitra) & ", Nb = " & Trim(strJugador(indice).NbElviTra)
                ActualizarLog("Log de accion", szMsg)

                CheckIfPosibleCasarloMySql = False

            End If
            rs.Close()
            rs = Nothing

        Catch ex As Exception
            CheckIfPosibleCasarloMySql = False

            WriteLog("Error:CheckIfPosibleCasarloMySql. Err: " & ex.ToString)
            szMsg = "Error:CheckIfPosibleCasarloMySql. Err: " & ex.ToString
            ActualizarLog("Error procesando archivo", szMsg)
        End Try
    End Function
    ''' <summary>
    ''' Brings the calendar row's sides and start time in line with the file. For each side, the
    ''' stored feed id (idEquipoLocElvitra or idEquipoVisElvitra) is compared with the parsed one.
    ''' Only when it is missing or different are the players resolved through CasarEquipoJugador and
    ''' the names, ids and countries rewritten; otherwise the stored values are copied into
    ''' strPartido. Date, time, UTC time and UsrModif are written on every call, and a single Update
    ''' at the end saves every change.
    ''' </summary>
    Public Sub CasarJugadoresMySql(ByVal bdMySqlTmp As Connection)
        'Si ya el partido esta casado, solo puede ser que el calendario no este actualizado
        Dim rsCal As Recordset 'Recordset de calendario
        Dim szCMD As String
        Dim fech As String
        Dim horaE As String
        Dim szMsg As String

        szMsg = ""
        rsCal = New Recordset 'Abrimos por si ha sido necesario crear alguien.
        szCMD = "SELECT * FROM Calendario"
        szCMD = szCMD & " WHERE idCompe = " & Trim(strPartido.idCmpGarbeto)
        szCMD = szCMD & " AND idCal = " & Trim(strPartido.idPartidoGS)
        Try

            rsCal.Open(szCMD, bdMySqlTmp, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not rsCal.EOF Then

                If rsCal.Fields("idEquipoLocElvitra").Value <= 0 Or strPartido.idEq1Elvitra <> rsCal.Fields("idEquipoLocElvitra").Value Then
                    ' The player slot still holds -100 when the entry had no players. That path
                    ' handles only the BYE case and does not write idEquipoLocElvitra, so the side is
                    ' examined again on the next file.
                    If strJugador(0).NidElvitra > 0 Then


                        CasarEquipoJugador(bdMySqlTmp, 1)
                        ' The comparison uses the id CasarEquipoJugador just set: the player id
                        ' for singles or the entry id for doubles. After an error there it is 0,
                        ' which differs from any stored positive id.
                        If rsCal.Fields("idLoc").Value < 0 Or rsCal.Fields("idEquipoLocElvitra").Value <> strPartido.idEq1Elvitra Then ' No tiene casado el equipo local

                            If rsCal.Fields("idEquipoLocElvitra").Value <> strPartido.idEq1Elvitra And rsCal.Fields("idLoc").Value > 0 Then 'Quiere decir que ya estaba casado y que ha cambiado el jugador que actua como local
                                szMsg = "Partido: Fase=" & Trim(rsCal.Fields("CodFase").Value) & ", Jornada=" & Trim(rsCal.Fields("Jornada").Value) & ", nbLoc = " & Trim(rsCal.Fields("nbLoc").Value) & ", nbVis = " & Trim(rsCal.Fields("nbVis").Value)
                                szMsg = szMsg & ". Ha cambiado el jugador que actua como local, era: id = " & Trim(rsCal.Fields("idLoc").Value) & ", Nb= " & rsCal.Fields("nbLoc").Value
                                szMsg = szMsg & ". Ahora es: id= " & Trim(strJugador(0).NidGs) & ", Nb= " & strJugador(0).NbGs
                            End If
                            ' Names are written only when a team id was resolved, meaning a
                            ' singles player found or inserted, or a doubles pair whose id
                            ' FormarIdDeDobles could build. The competition is then queued for a
                            ' calendar rebuild.
                            If strPartido.idEq1Gs > 0 Then
                                rsCal.Fields("idLoc").Value = strJugador(0).NidGs
                                rsCal.Fields("nbLoc").Value = strJugador(0).NbGs
                                rsCal.Fields("PaisLoc").Value = strJugador(0).Pais


                                ' Singles clear the second-player and team fields that an earlier
                                ' doubles assignment could have left. Doubles store the pair id
                                ' and the partner from slot 1.
                                If strPartido.iCat = 1 Then
                                    rsCal.Fields("idEquipoLoc").Value = 0
                                    rsCal.Fields("idLoc2").Value = 0
                                    rsCal.Fields("nbLoc2").Value = ""
                                    rsCal.Fields("PaisLoc2").Value = ""

                                Else

                                    rsCal.Fields("idEquipoLoc").Value = strPartido.idEq1Gs
                                    rsCal.Fields("idLoc2").Value = strJugador(1).NidGs
                                    rsCal.Fields("nbLoc2").Value = strJugador(1).NbGs
                                    rsCal.Fields("PaisLoc2").Value = strJugador(1).Pais
                                End If
                                AnadirCompeticionGenerarCalendario(strPartido.idCmpGarbeto)

                                szMsg = "Equipo local de partido casado, idPartido =" & Trim(strPartido.idPartidoGS) & ", idLocal = " & Trim(strPartido.idEq1Gs) & ", Nombre: " & Trim(strPartido.NbJug1)
                                ActualizarLog("Equipo casado", szMsg)
                            ElseIf strPartido.Estado = 7 And strPartido.idEq2Elvitra > 0 And UCase(strPartido.TipoResul) = "BYE" Then
                                'Tenemos un EQ2 y el partido BYE
                                rsCal.Fields("nbLoc").Value = strPartido.TipoResul
                                ' With the side unresolved, a finished BYE against a known
                                ' opponent shows the result type text as the local name, with
                                ' partner and team fields blank.
                                rsCal.Fields("idEquipoLoc").Value = 0
                                rsCal.Fields("PaisLoc").Value = ""
                                rsCal.Fields("idLoc2").Value = 0
                                rsCal.Fields("nbLoc2").Value = ""
                                rsCal.Fields("PaisLoc2").Value = ""

                            End If
                        End If
                        ' The parsed feed id is stored whatever happened above, and on later files
                        ' an equal stored id skips this side. Only a stored value of 0 or less, as
                        ' left by an error in CasarEquipoJugador, makes the side be resolved
                        ' again.
                        rsCal.Fields("idEquipoLocElvitra").Value = strPartido.idEq1Elvitra
                    Else
                        If strPartido.Estado = 7 And strPartido.idEq2Elvitra > 0 And UCase(strPartido.TipoResul) = "BYE" Then
                            'Tenemos un EQ2 y el partido BYE
                            rsCal.Fields("nbLoc").Value = strPartido.TipoResul
                            ' No player in slot 0: a finished BYE against a known opponent marks
                            ' the local side with idLoc -1 and the result type as its name.
                            rsCal.Fields("idLoc").Value = -1
                            rsCal.Fields("idEquipoLoc").Value = 0
                            rsCal.Fields("PaisLoc").Value = ""
                            rsCal.Fields("idLoc2").Value = 0
                            rsCal.Fields("nbLoc2").Value = ""
                            rsCal.Fields("PaisLoc2").Value = ""

                        End If
                    End If
                Else
                    'Ya tiene puesto este equipo correctamente. No hay que cambiar nada.
                    strPartido.idEq1Gs = rsCal.Fields("idLoc").Value
                    ' The side is already linked, so its stored name, id and country are copied
                    ' into strPartido for the score step.
                    strPartido.NbJug1 = rsCal.Fields("nbLoc").Value
                    strPartido.PaisJ1 = rsCal.Fields("PaisLoc").Value
                End If

                ' Visitor side, following the same rules as the local side but with slots 2 and 3
                ' and the Vis fields.
                If rsCal.Fields("idEquipoVisElvitra").Value <= 0 Or strPartido.idEq2Elvitra <> rsCal.Fields("idEquipoVisElvitra").Value Then
                    If strJugador(2).NidElvitra > 0 Then
                        CasarEquipoJugador(bdMySqlTmp, 2)
                        If rsCal.Fields("idVis").Value < 0 Or rsCal.Fields("idEquipoVisElvitra").Value <> strPartido.idEq2Elvitra Then

                            If rsCal.Fields("idEquipoVisElvitra").Value <> strPartido.idEq2Elvitra And rsCal.Fields("idVis").Value > 0 Then 'Quiere decir que ya estaba casado y que ha cambiado el jugador que actua como visitante
                                szMsg = "Partido: Fase=" & Trim(rsCal.Fields("CodFase").Value) & ", Jornada=" & Trim(rsCal.Fields("Jornada").Value) & ", nbLoc = " & Trim(rsCal.Fields("nbLoc").Value) & ", nbVis = " & Trim(rsCal.Fields("nbVis").Value)
                                szMsg = szMsg & ". Ha cambiado el jugador que actua como visitante, era: id = " & Trim(rsCal.Fields("idVis").Value) & ", Nb= " & rsCal.Fields("nbVis").Value
                                szMsg = szMsg & ". Ahora es: id= " & Trim(strJugador(2).NidGs) & ", Nb= " & strJugador(2).NbGs
                            End If

                            If strPartido.idEq2Gs > 0 Then

                                rsCal.Fields("idVis").Value = strJugador(2).NidGs
                                rsCal.Fields("nbVis").Value = strJugador(2).NbGs
                                rsCal.Fields("PaisVis").Value = strJugador(2).Pais
                                If strPartido.iCat = 1 Then
                                    rsCal.Fields("idEquipoVis").Value = 0
                                    rsCal.Fields("idVis2").Value = 0
                                    rsCal.Fields("nbVis2").Value = ""
                                    rsCal.Fields("PaisVis2").Value = ""

                                Else
                                    rsCal.Fields("idEquipoVis").Value = strPartido.idEq2Gs
                                    rsCal.Fields("idVis2").Value = strJugador(3).NidGs
                                    rsCal.Fields("nbVis2").Value = strJugador(3).NbGs
                                    rsCal.Fields("PaisVis2").Value = strJugador(3).Pais
                                End If
                                AnadirCompeticionGenerarCalendario(strPartido.idCmpGarbeto)


                                szMsg = "Equipo visitante de partido casado, idPartido =" & Trim(strPartido.idPartidoGS) & ", idVisitante = " & Trim(strPartido.idEq2Gs) & ", Nombre: " & Trim(strPartido.NbJug2)
                                ActualizarLog("Equipo casado", szMsg)
                            ElseIf strPartido.Estado = 7 And strPartido.idEq1Elvitra > 0 And UCase(strPartido.TipoResul) = "BYE" Then
                                'Tenemos un EQ1 y el partido BYE
                                rsCal.Fields("nbVis").Value = strPartido.TipoResul
                                rsCal.Fields("idVis").Value = -1
                                rsCal.Fields("idEquipoVis").Value = 0
                                rsCal.Fields("PaisVis").Value = ""
                                rsCal.Fields("idVis2").Value = 0
                                rsCal.Fields("nbVis2").Value = ""
                                rsCal.Fields("PaisVis2").Value = ""
                            End If
                        End If
                        ' As for the local side, the stored feed id decides whether later files
                        ' re-examine the visitor.
                        rsCal.Fields("idEquipoVisElvitra").Value = strPartido.idEq2Elvitra
                    Else
                        If strPartido.Estado = 7 And strPartido.idEq1Elvitra > 0 And UCase(strPartido.TipoResul) = "BYE" Then
                            'Tenemos un EQ1 y el partido BYE
                            rsCal.Fields("nbVis").Value = strPartido.TipoResul
                            rsCal.Fields("idEquipoVis").Value = 0
                            rsCal.Fields("PaisVis").Value = ""
                            rsCal.Fields("idVis2").Value = 0
                            rsCal.Fields("nbVis2").Value = ""
                            rsCal.Fields("PaisVis2").Value = ""
                        End If
                    End If
                Else
                    'Ya tiene puesto este equipo correctamente. No hay que cambiar nada.
                    strPartido.idEq2Gs = rsCal.Fields("idVis").Value
                    strPartido.NbJug2 = rsCal.Fields("nbVis").Value
                    strPartido.PaisJ2 = rsCal.Fields("PaisVis").Value

                End If

                rsCal.Fields("UsrModif").Value = usr
                fech = ""
                horaE = ""

                ' Start time fields are rewritten on every file, so a schedule change in the feed
                ' reaches the row. An unconvertible StartTime throws here, and the Catch then
                ' discards every change made to the row in this call.
                FechaEspanola(strPartido.StartTime, fech, horaE)
                rsCal.Fields("Fecha").Value = fech
                rsCal.Fields("Hora").Value = horaE
                rsCal.Fields("FechaUTC").Value = GetFechaUTC(strPartido.StartTime)
                rsCal.Update()

            End If

            rsCal.Close()
            rsCal = Nothing

        Catch ex As Exception
            WriteLog("Error, CasarJugadores. Err: " & ex.ToString)
            ActualizarLog("Error procesando archivo", ex.ToString)
            ' CerrarRecordset cancels the pending edit, so none of this row's changes are saved.
            CerrarRecordset(rsCal)
        End Try

    End Sub

    ''' <summary>
    ''' Finds the Calendario row for the parsed match using the idCompe and idCal columns. A row
    ''' already carrying the feed match id within the competition wins. Otherwise the round gives
    ''' the CodFase and the draw position gives the Orden, and the row found by those two gets the
    ''' feed id, so later files take the first path. Returns the row's idCal, or 0 when the round,
    ''' the position or the row is missing or a query fails.
    ''' </summary>
    Public Function CheckIfPartidoCasadoMySql(ByVal bdMysqlTmp As Connection, ByVal idCompGarbeto As Integer, ByVal idPartidoElvitra As Integer, _
                                              ByVal iDraw1 As Short, _
                                        ByVal iDraw2 As Short, _
                                        ByVal iFase As Short) As Integer

        Dim rs As Recordset
        Dim szCMD As String
        Dim iOrden As Short
        Dim iCodFase As Short
        Dim resto As Short
        Dim szDebug As String

        CheckIfPartidoCasadoMySql = 0

        iOrden = 0
        ' Resolved before the feed-id lookup, so even an already linked match returns 0 when its
        ' round no longer maps to a CodFase.
        iCodFase = AdivinarCodFaseMySql(bdMysqlTmp, iFase)


        If iCodFase = 0 Then
            CheckIfPartidoCasadoMySql = 0
        Else


            Try
                rs = New Recordset
                szCMD = "SELECT idCal FROM Calendario WHERE idCalElvitra = " & Trim(idPartidoElvitra) & " AND idCompe = " & Trim(idCompGarbeto)
                rs.Open(szCMD, bdMysqlTmp)

                If Not rs.EOF Then
                    CheckIfPartidoCasadoMySql = rs.Fields("idCal").Value
                    rs.Close()
                Else
                    rs.Close()
                    rs = Nothing

                    If iDraw1 <> 0 Then
                        ' Orden is the draw position divided by 2 to the power of the round,
                        ' rounded up. Position 7 in round 3 gives 7 \ 8 = 0 with remainder 7, so
                        ' Orden 1; position 16 in round 2 gives 16 \ 4 = 4 with remainder 0, so
                        ' Orden 4. The first entry's position takes precedence; the second's is
                        ' used only when the first is 0.
                        iOrden = iDraw1 \ (2 ^ iFase)
                        resto = iDraw1 Mod (2 ^ iFase)
                        If resto <> 0 Then
                            iOrden = iOrden + 1
                        End If
                    ElseIf iDraw2 <> 0 Then
                        iOrden = iDraw2 \ (2 ^ iFase)
                        resto = iDraw2 Mod (2 ^ iFase)
                        If resto <> 0 Then
                            iOrden = iOrden + 1
                        End If
                    Else
                        CheckIfPartidoCasadoMySql = 0
                        iOrden = 0
                    End If

                    'La salida es el mismo iOrden
                    If iOrden <> 0 Then
                        Try

                            rs = New Recordset
                            ' This query filters by the shared strPartido.idCmpGarbeto; the
                            ' idCompGarbeto argument serves the first query and the log text.
                            szCMD = "SELECT * FROM Calendario WHERE idCompe = " & Trim(strPartido.idCmpGarbeto) & " AND CodFase = " & Trim(iCodFase) & " AND Orden = " & Trim(iOrden)
                            rs.Open(szCMD, bdMysqlTmp, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If Not rs.EOF Then
                                ' Storing the feed id before Update makes the first query find
                                ' this row on the next file of the same match.
                                rs.Fields("idCalElvitra").Value = idPartidoElvitra
                                CheckIfPartidoCasadoMySql = rs.Fields("idCal").Value
                                szDebug = "Partido casado, idCal = " & Trim(rs.Fields("idCal").Value) & ", idElvitra = " & Trim(idPartidoElvitra)
                                ActualizarLog("Partido casado", szDebug)
                                rs.Update()
                            Else
                                szDebug = "No existe el partido con CodFase = " & Trim(iCodFase) & " y Orden = " & Trim(iOrden)
                                ActualizarLog("Error procesando archivo", szDebug)
                                WriteLog("No existe el partido con CodFase = " & Trim(iCodFase) & " y Orden = " & Trim(iOrden))
                                WriteLog("No se puede casar el partido" & Trim(idPartidoElvitra))
                                szDebug = "No se puede casar el partido, Orden = 0. idCompGarbeto = " & Trim(idCompGarbeto) & ", idPartidoElvitra = " & Trim(idPartidoElvitra) & ", Draw1 = " & Trim(iDraw1) & ", Draw2 = " & Trim(iDraw2) & ", Fase = " & Trim(iFase)
                                ActualizarLog("Error procesando archivo", szDebug)
                                CheckIfPartidoCasadoMySql = 0

                            End If
                            rs.Close()
                        Catch ex As Exception
                            ActualizarLog("Error procesando archivo", "CheckIfPartidoCasadoMySql, Err: " & ex.ToString)
                            WriteLog("CheckIfPartidoCasadoMySql, Err: " & ex.ToString)
                        End Try
                    Else
                        CheckIfPartidoCasadoMySql = 0
                        szDebug = "No se puede casar el partido, Orden = 0. idCompGarbeto = " & Trim(idCompGarbeto) & ", idPartidoElvitra = " & Trim(idPartidoElvitra) & ", Draw1 = " & Trim(iDraw1) & ", Draw2 = " & Trim(iDraw2) & ", Fase = " & Trim(iFase)
                        ActualizarLog("Error procesando archivo", szDebug)
                        WriteLog("No se puede casar el partido, Orden = 0")
                    End If

                End If
                rs = Nothing


            Catch ex As Exception
                CheckIfPartidoCasadoMySql = 0
                ActualizarLog("Error procesando archivo", "Error, CheckIfPartidoCasadoMySql. Err: " & ex.ToString)
                WriteLog("Error, CheckIfPartidoCasadoMySql. Err: " & ex.ToString)
            End Try

        End If
    End Function

    ''' <summary>
    ''' Maps a feed competition id to idCompe through Competiciones.idCompeElvitra, also storing
    ''' nbCompe in strPartido.Competicion. Returns 0 when no row matches or the query fails; with
    ''' several matching rows, the first one read is used.
    ''' </summary>
    Public Function GetCompeticionGarbetoMySql(ByVal bdMySqlTmp As Connection, ByVal idCmpElvitra As Integer) As Integer
        Dim rs As Recordset
        Dim szCMD As String
        Dim szDebug As String

        GetCompeticionGarbetoMySql = 0

        rs = New Recordset
        szCMD = "SELECT idCompe, nbCompe FROM Competiciones WHERE idCompeElvitra = " & Trim(idCmpElvitra)
        Try
            rs.Open(szCMD, bdMySqlTmp)
            If Not rs.EOF Then
                GetCompeticionGarbetoMySql = rs.Fields("idCompe").Value
                strPartido.Competicion = Trim(rs.Fields("nbCompe").Value)
                szDebug = "Identificada competicion de GS. idCompeticion = " & Trim(GetCompeticionGarbetoMySql) & ", IdCompeticionElvitra = " & Trim(idCmpElvitra)
                ActualizarLog("Log de accion", szDebug)
            Else
                szDebug = "No esta casado este torneo. idCompeticionElvitra = " & Trim(idCmpElvitra)
                ActualizarLog("Log de accion", szDebug)
            End If
            rs.Close()
            rs = Nothing
        Catch ex As Exception
            WriteLog("GetCompeticionGarbetoMySql, err: " & ex.ToString)
            ActualizarLog("Error procesando archivo", "Error, GetCompeticionGarbetoMySql. Err: " & ex.ToString)
        End Try
    End Function


    ''' <summary>
    ''' Turns a 1-based round number into a CodFase by reading the competition's distinct CodFase
    ''' values from highest to lowest and taking the one at that position. With values 5, 4 and 3,
    ''' round 2 gives 4, while round 4 or round 0 gives 0. A query error also leaves 0.
    ''' </summary>
    Public Function AdivinarCodFaseMySql(ByVal bdMySqlTmp As Connection, _
                                ByVal iRound As Short) As Short ' Lo encontramos en BBDD
        '3/02/2014: Hay que cambiar la comprobación. Ya no es con la fase, si no con la ronda.

        Dim rsCal As Recordset 'Recordset de calendario
        Dim Orden As Short
        Dim szCMD As String
        Dim szDebug As String

        Try
            AdivinarCodFaseMySql = 0

            rsCal = New Recordset
            szCMD = "SELECT DISTINCT CodFase FROM  Calendario"
            ' The competition filter comes from the shared strPartido.idCmpGarbeto, not from a
            ' parameter, so it must be set before this is called.
            szCMD = szCMD & " WHERE idCompe = " & Trim(strPartido.idCmpGarbeto)
            szCMD = szCMD & " ORDER by CodFase Desc"

            rsCal.Open(szCMD, bdMySqlTmp)

            Orden = 1
            Do While Not rsCal.EOF
                If (Orden = iRound) Then
                    AdivinarCodFaseMySql = rsCal.Fields("CodFase").Value
                    Exit Do
                Else
                    Orden = Orden + 1
                End If
                rsCal.MoveNext()
            Loop
            rsCal.Close()
            rsCal = Nothing
            szDebug = "Fase del partido: " & Trim(AdivinarCodFaseMySql)
            ActualizarLog("Log de accion", szDebug)

        Catch ex As Exception
            WriteLog("Error: AdivinarCodFase. Err: " & ex.ToString)
            ActualizarLog("Error procesando archivo", "Error: AdivinarCodFase. Err: " & ex.ToString)
        End Try


    End Function

    ''' <summary>
    ''' Reads year, month and day from fixed positions of a yyyy-mm-dd... text, builds midnight of
    ''' that day, adds iDias days, and returns the date after ToLocalTime as yyyy-mm-dd. The built
    ''' Date has no kind, which ToLocalTime treats as UTC. On a machine behind UTC, midnight moves
    ''' to the previous evening and the result is one day earlier than the plain sum; ahead of UTC
    ''' the date is unchanged. Text shorter than ten characters, or non-numeric at those positions,
    ''' throws.
    ''' </summary>
    Public Function GetFechaUTC_MasDias(ByVal szFechaUTC As String, ByVal iDias As Short) As String
        Dim dTemp As Date
        Dim Year As Short
        Dim Month As Short
        Dim Day As Short
        Dim Hour As Short
        Dim Minute As Short
        Dim Second As Short
        Dim y As Short
        Dim M As Short
        Dim d As Short


        y = CInt(Mid(szFechaUTC, 1, 4))
        M = CInt(Mid(szFechaUTC, 6, 2))
        d = CInt(Mid(szFechaUTC, 9, 2))

        dTemp = New Date(y, M, d, 0, 0, 0)
        dTemp = dTemp.AddDays(iDias)

        Year = dTemp.ToLocalTime.Year
        Month = dTemp.ToLocalTime.Month
        Day = dTemp.ToLocalTime.Day

        Hour = dTemp.ToLocalTime.Hour
        Minute = dTemp.ToLocalTime.Minute
        Second = dTemp.ToLocalTime.Second


        Return String.Format("{0:0000}", Year) & "-" & String.Format("{0:00}", Month) & "-" & String.Format("{0:00}", Day)
    End Function

    ''' <summary>
    ''' Splits a comma-terminated list of competition codes. For each numeric code it requests two
    ''' generated files, CAL and CND, with COM=code as extra text. Text after the last comma is
    ''' ignored, and the lists built by AnadirCompeticionGenerarCalendario never have any. "12,34,"
    ''' gives codes 12 and 34, and an empty list does nothing.
    ''' </summary>
    Public Sub GenerarCalendarios(bdMySqlTmp As Connection, ByVal sCompeticiones As String)
        Dim iPos As Short
        Dim sCopa As String
        Dim sTempC As String
        Dim szDebug As String

        sTempC = sCompeticiones

        ' Separamos las Competiciones
        iPos = InStr(sTempC, ",")
        Do While iPos <> 0
            sCopa = Mid(sTempC, 1, iPos - 1)
            If IsNumeric(sCopa) Then
                szDebug = "COM=" & sCopa

                Generar_Fichero_Para_Envio_Automatico(bdMySqlTmp, Trim(sCopa), "CAL", szDebug)
                Generar_Fichero_Para_Envio_Automatico(bdMySqlTmp, Trim(sCopa), "CND", szDebug)
            End If

            sTempC = Mid(sTempC, iPos + 1)

            iPos = InStr(sTempC, ",")
        Loop
    End Sub
    ''' <summary>
    ''' Splits the list the same way as GenerarCalendarios, but generates only the CND file for each
    ''' code, passed as an Integer.
    ''' </summary>
    Public Sub GenerarCalendariosDirecto(bdMySqlTmp As Connection, ByVal sCompeticiones As String)
        Dim iPos As Short
        Dim sCopa As String
        Dim sTempC As String
        Dim sFicheros As String
        Dim szDebug As String

        sTempC = sCompeticiones

        ' Separamos las Competiciones
        iPos = InStr(sTempC, ",")
        Do While iPos <> 0
            sCopa = Mid(sTempC, 1, iPos - 1)
            If IsNumeric(sCopa) Then
                'Esta parte la hemos puesto para que genere rapidamente los ficheros y no pasen mas de 3 minutos.
                sFicheros = ""
                szDebug = "COM=" & Trim(sCopa)

                Generar_Fichero_Para_Envio_Automatico(bdMySqlTmp, CInt(Trim(sCopa)), "CND", szDebug)

            End If
            sTempC = Mid(sTempC, iPos + 1)

            iPos = InStr(sTempC, ",")
        Loop
    End Sub
    ''' <summary>
    ''' Sets one column to the same value in every row of a table that meets a condition, row by row
    ''' through an updatable recordset. sCond is inserted verbatim after WHERE, and an empty sCond
    ''' selects all rows. iType 1 stores the trimmed text and any other iType stores its CInt value.
    ''' Errors go through WriteLogPartido to the file named by strParBasket.FicheroLog.
    ''' </summary>
    Public Sub ActualizarTablaThread(ByVal bdTmp As Connection, ByVal sTabla As String, ByVal sCol As String, ByVal sValue As String, ByVal sCond As String, ByVal iType As Short)
        Dim szCad As String

        Try
            szCad = "SELECT *  FROM " & sTabla

            If sCond <> "" Then
                szCad = szCad & " WHERE " & sCond
            End If
            Dim rs8 As Recordset
            rs8 = New Recordset

            rs8.Open(szCad, bdTmp, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            Do While Not rs8.EOF
                If iType = 1 Then
                    'Tipo String
                    rs8.Fields(sCol).Value = Trim(sValue)
                Else
                    ' Tipo short
                    rs8.Fields(sCol).Value = CInt(sValue)

                End If
                ' Each row is saved before moving on, so an error partway through leaves the
                ' earlier rows changed.
                rs8.Update()
                rs8.MoveNext()
            Loop
            rs8.Close()
            rs8 = Nothing
        Catch ex As Exception
            WriteLogPartido(strParBasket.FicheroLog, "Error, ActualizarTabla, Err: " & ex.ToString)

        End Try

    End Sub


End Module

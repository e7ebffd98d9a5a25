''' <summary>
''' Imports football competition feeds from XML files and publishes pending output files.
''' CargarArchivosF1_F3 scans a folder for srml*.xml files. It renames each one with a timestamp and
''' moves it to a processed folder, then sends it either to the calendar import or to
''' CargarClfElvitra, and finally archives it under a per-competition subfolder. CargarClfElvitra
''' reads the header and resolves the competition with CheckTipoClasificacion. It works out the
''' phase and matchday, then calls GrabarEquipoClasificacion once per team. The steps share the
''' module fields, strClf, strPartidoF1_F3 and the bConexionMySql flag. The two
''' ComprobarEnviosPendientes routines work through queued rows and call the external XML generator.
''' </summary>
Module MdlFutbolCsf
    Dim OE_DllClasificacion As GARRITOR.GARRITOR
    ''' <summary>
    ''' Generator used by both pending-send routines. Each of them assigns a new instance before
    ''' walking its rows, so an instance from an earlier run is replaced.
    ''' </summary>
    Dim OE_DllGenerador As OE_DLL_XML_MYSQL.Generar
    ''' <summary>
    ''' Module-level XML state used by CargarClfElvitra. XmlEvents first holds the SoccerDocument
    ''' nodes and is then reused for the TeamStandings nodes. Any later load replaces all of these
    ''' fields.
    ''' </summary>
    Dim XmlFileEv As System.Xml.XmlDocument
    Dim XmlEvents As System.Xml.XmlNodeList
    Dim xmlPar As System.Xml.XmlNodeList
    Dim xmlItem As System.Xml.XmlNodeList
    ''' <summary>
    ''' Shared text buffer for log messages. It is overwritten on each use and carries nothing
    ''' between calls.
    ''' </summary>
    Dim sTexto As String
    ''' <summary>
    ''' For each file, the order is: rename and move, build the user tag, log, import by type, then
    ''' archive. TipoAct is passed unchanged to the calendar import. The loop ends early as soon as
    ''' the MySQL connection flag has been cleared.
    ''' </summary>
    Public Sub CargarArchivosF1_F3(ByVal TipoAct As Integer, ByVal szDir As String)
        '*****************************************************************
        ' Creación       Agosto 2013
        ' Modificación   | Mayo 2014  | Acciones Automáticas
        '*****************************************************************
        'Variables Acciones Automáticas
        Dim idCompe As Integer
        Dim strSql As String
        Dim i As Short
        Dim iopcode As Short
        Dim tipoFich As Short
        Dim iPulsacion As Short
        Dim SearchOpt As Microsoft.VisualBasic.FileIO.SearchOption = Nothing
        Dim szDocRes As String
        Dim szDocRenom As String
        Dim szPath As String

        Try
            ' Only the top level of szDir is searched. If the folder cannot be reached, GetFiles
            ' throws and the outer handler logs the error and mails a warning.
            For Each szPath In My.Computer.FileSystem.GetFiles(szDir, FileIO.SearchOption.SearchTopLevelOnly, "srml*.xml")
                'Renombrar y mover los archivos
                tipoFich = 0
                szDocRenom = szPath
                ' InStr returns the 1-based position of the match, or 0. Any nonzero position
                ' converts to True, so a match anywhere in the full path counts.
                If InStr(szPath, "results") Then
                    ' The file is moved to the F1 processed folder with a timestamp in its name.
                    ' If the move fails, the original path comes back and processing uses the file
                    ' where it is.
                    szDocRenom = RenombrarMoverArchivoF1(szPath)
                    tipoFich = 1
                End If
                If InStr(szPath, "standings") Then
                    szDocRenom = RenombrarMoverArchivoF3(szPath)
                    tipoFich = 3
                End If
                ' The current file path is kept in the shared structure. The calendar-error mail
                ' below reads it from there.
                strPartidoF1_F3.FicheroF1_F3 = szDocRenom
                ' Builds the date part as yyyyMMdd. The next statement appends -HHmmss, all from
                ' the local clock.
                FechaHora = Format(My.Computer.Clock.LocalTime.Year, "0000") & Format(My.Computer.Clock.LocalTime.Month, "00") & _
                                 Format(My.Computer.Clock.LocalTime.Day, "00")
                FechaHora = FechaHora & "-" & Format(My.Computer.Clock.LocalTime.Hour, "00") & _
                                         Format(My.Computer.Clock.LocalTime.Minute, "00") & _
                                         Format(My.Computer.Clock.LocalTime.Second, "00")
                Maquina = My.Computer.Name
                ' The user tag takes the form yyyyMMdd-HHmmss-OE_FUTBOL_IMPORTER-<machine name>.
                ' It is rebuilt for every file, so each import gets its own tag.
                usrFutbol = FechaHora & "-OE_FUTBOL_IMPORTER-" & Maquina
                sTexto = "Va procesar el archivo: " & Trim(szDocRenom)
                WriteLogFutbol("CargarArchivoF1_F3. " & sTexto)
                Select Case tipoFich
                    Case 1
                        Try
                            ' The import call is wrapped so that one failing calendar file is only
                            ' logged and mailed, and the loop goes on. When it throws, iPulsacion
                            ' keeps the value it already had, which is 0 on the first file.
                            iPulsacion = ImportarResultadosCalendarioFutbol(TipoAct, szDocRenom)
                        Catch ex As Exception
                            WriteLogFutbol("Error Cargando calendario, archivo: " & szDocRenom & ", err:" & ex.ToString)
                            Call Enviarcorreo(szDocRenom, "Tenis Importer: Error Cargando calendario", " Archivo " & strPartidoF1_F3.FicheroF1_F3 & " Comprueba todo.   " & _
                                              "Error cargando calendario: " & ex.ToString, TIPO_MAIL_1)
                        End Try
                        If iPulsacion = 0 Then
                            If bConexionMySql = True Then
                                If bGenerarQuiniela = True Then
                                    If idCompe > 0 Then
                                        strSql = "COM=" & Trim(idCompe)
                                    End If
                                End If
                            End If
                        End If
                        ' The results file is archived whatever the import outcome was, so it will
                        ' not be picked up again on the next scan.
                        MoverArchivoDirectorioProcesadosF1(szDocRenom)
                    Case 3
                        ' A standings file is loaded into the database here and then archived.
                        Call CargarClfElvitra(bdMySqlM, bConexionMySql, szDocRenom)
                        MoverArchivoDirectorioProcesadosF3(szDocRenom)

                    Case Else
                        ' Files of unknown type are only logged. They stay where they are and will
                        ' be found again on the next scan.
                        WriteLogFutbol("---> Tipo de archivo desconocido: " & szDocRenom)
                End Select
                ' CheckTipoClasificacion and GetCodigoFaseFromElvitraRoundTypeNumeric clear this
                ' flag after a database error. The remaining files are then left untouched until a
                ' later run.
                If bConexionMySql = False Then Exit For
            Next
        Catch Ex As Exception
            WriteLogFutbol("Error Intentando acceder a " & szDir & ".  Err:" & Ex.ToString)
            Enviarcorreo("", "Importer Tenis/Basket/F1,F3, F4, F13,: Error accediendo a máquina donde buscar archivos", _
                               "Comprueba si esta accesible : " & PathArchivosFutbol & " Error: " & Ex.ToString, TIPO_MAIL_1)
        End Try
    End Sub
    ''' <summary>
    ''' Returns 1000 when the XML cannot be loaded and 100 when the competition is not set up or any
    ''' parsing step fails. It returns 0 when every team record was written. Rows saved before a
    ''' failure stay in the database.
    ''' </summary>
    Public Function CargarClfElvitra(ByVal bdMySqlTmp As ADODB.Connection, ByRef bConexionMySqltmp As Boolean, ByVal szElvitraClfFile As String) As Short
        Dim j As Short
        Dim i As Short
        Dim l As Short
        Dim k As Short
        Dim numElem As Short
        Dim idcompe As Integer
        Dim idequipo As Integer
        Dim sGrupo As String
        Dim StrRound As String
        Try
            ' A parse or I/O failure is logged and mailed, and 1000 is returned before any shared
            ' state is changed.
            XmlFileEv = New System.Xml.XmlDocument
            XmlFileEv.Load(szElvitraClfFile)
        Catch ex As Exception
            sTexto = "Error cargando el archivo: " & szElvitraClfFile & ". Err: " & ex.ToString
            WriteLogFutbol("Error, CargarClfElvitra, Err: " & ex.ToString)
            Enviarcorreo(szElvitraClfFile, "Importar archivos F1,F3 de futbol, Error importando clasificación", "Error importando el archivo: " & szElvitraClfFile & ". ERR: " & ex.ToString, TIPO_MAIL_2)
            Return 1000
        End Try
        Try
            ' Header values come from the first SoccerDocument only. If there is none, Item(0) is
            ' Nothing, the access throws, and the outer handler returns 100.
            XmlEvents = XmlFileEv.SelectNodes("SoccerFeed/SoccerDocument")
            numElem = XmlEvents.Count
            'Poner los datos de la cabecera del partido 
            strClf.idCompeElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_id").Value)
            strClf.idSeasonElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@season_id").Value)
            strClf.Competition = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_name").Value)
            ' Stores the Elvitra competition id so that MoverArchivoDirectorioProcesadosF3 can
            ' name the archive subfolder.
            strPartidoF1_F3.idCmpElviTra = strClf.idCompeElvitra
            'Comprobar si la competición tiene codificada la tipologia de clasificaciones
            If CheckTipoClasificacion() = False Then
                XmlFileEv = Nothing
                Return 100
            End If
            'Cojo el round
            StrRound = ""
            ' If the Round attribute is missing, SelectSingleNode returns Nothing and .Value
            ' throws, so StrRound becomes "1". An attribute that is present but empty stays "" and
            ' leads to CodFase 10 below.
            Try
                StrRound = Trim(XmlEvents.Item(0).SelectSingleNode("@Round").Value)
            Catch ex As Exception
                StrRound = "1"
            End Try

            XmlEvents = Nothing
            ' From here on XmlEvents holds the TeamStandings nodes, and numElem is recounted so
            ' that the main loop covers each group.
            XmlEvents = XmlFileEv.SelectNodes("SoccerFeed/SoccerDocument/Competition/TeamStandings")
            numElem = XmlEvents.Count
            ' The matchday is read from the first TeamStandings node only. A missing or
            ' non-numeric value gives 0.
            Try
                j = CInt(Trim(XmlEvents.Item(0).SelectSingleNode("@Matchday").Value))
            Catch ex As Exception
                j = 0
            End Try
            ' The round type is passed as 0, so the phase function takes its Case Else branch. It
            ' also writes the matchday within the phase into strClf.Jornada. Example: round "1"
            ' and matchday 7 give the highest configured CodFase above 3, with Jornada 7.
            If IsNumeric(StrRound) = True Then
                strClf.CodFase = GetCodigoFaseFromElvitraRoundTypeNumeric(bdMySqlTmp, bConexionMySqltmp, strClf.idCompe, 0, StrRound, j, strClf.Jornada)
            Else
                ' With a non-numeric round, an empty string maps to phase 10 and any other text to
                ' phase 0. Jornada takes the raw matchday, except for competition type 4, where
                ' Jornada keeps the value it already had.
                If Trim(StrRound) = "" Then
                    strClf.CodFase = 10
                Else
                    strClf.CodFase = 0
                End If
                Select Case strClf.idTipoCompe
                    Case 4

                    Case Else
                        strClf.Jornada = j
                End Select
            End If
            'Bucle de Resultados
            For i = 0 To numElem - 1
                Try
                    ' The group id is read from Round/Name/@id. Any missing piece throws inside
                    ' this Try, and the group is then left blank.
                    xmlPar = XmlEvents.Item(i).SelectNodes("Round")
                    If xmlPar.Count <> 0 Then
                        xmlItem = xmlPar.Item(0).SelectNodes("Name")
                        sGrupo = Trim(xmlItem.Item(0).SelectSingleNode("@id").Value)
                        'Tenis. Le he metido valores para distinguir EAST y WEST de la NBA
                        Select Case UCase(sGrupo)
                            Case "EAST"
                                sGrupo = "11"
                            Case "WEST"
                                sGrupo = "21"
                            Case Else
                        End Select
                        xmlItem = Nothing
                    Else
                        sGrupo = ""
                    End If
                    xmlPar = Nothing
                Catch ex As Exception
                    sGrupo = ""
                End Try
                'Tabla Partidos del XML
                xmlPar = XmlEvents.Item(i).SelectNodes("TeamRecord")
                For l = 0 To xmlPar.Count - 1
                    ' Mid from position 2 drops the first character of TeamRef. A reference such
                    ' as "t43" becomes 43 through implicit conversion. A remainder that is not a
                    ' number throws, which ends the whole file with 100.
                    idequipo = Mid(Trim(xmlPar.Item(l).SelectSingleNode("@TeamRef").Value), 2)
                    Call GrabarEquipoClasificacion(idequipo, sGrupo, xmlPar.Item(l))
                Next l
            Next i
            ' On success the function falls through to release the document below. The Return 100
            ' paths exit before that line.
            CargarClfElvitra = 0
        Catch ex As Exception
            WriteLogFutbol("CargarClfElvitra, " & ex.ToString)
            Enviarcorreo(szElvitraClfFile, "Importar archivos F1,F3 de futbol, Error importando clasificación", "Error importando el archivo: " & szElvitraClfFile & ". ERR: " & ex.ToString, TIPO_MAIL_2)
            Return 100
        End Try
        XmlFileEv = Nothing
    End Function
    ''' <summary>
    ''' Writes one team's standing into two tables, Clasificacion and ClasificacionFin, using the
    ''' same key. The key is sport 1 plus strClf.idCompe, CodFase, Jornada and the internal team id.
    ''' Both rows receive identical statistics.
    ''' </summary>
    Public Sub GrabarEquipoClasificacion(ByVal idTeam As Integer, ByVal sGrupo As String, ByVal xmlItem As System.Xml.XmlNode)
        Dim l As Short
        Dim idEqGs As Integer
        Dim vrPuestoIng As Short
        Dim NbEquipo As String
        Dim strSql As String
        Dim strSqlF As String
        Dim RsEquipos As ADODB.Recordset
        Dim RsEquiposF As ADODB.Recordset
        Dim str As String
        Dim xmlItem2 As System.Xml.XmlNodeList
        Try
            ' Only the internal id returned ByRef is used. If the Elvitra id is not matched, it is
            ' 0 and the lookups below search for idEquipo 0.
            NbEquipo = GetNbEquipoGs(idTeam, idEqGs)
            'Fijo la clasificacion temporada actual
            strSql = "SELECT * FROM Clasificacion WHERE "
            strSql = strSql & " idDeporte = 1"
            strSql = strSql & " AND idCompe =" & Trim(strClf.idCompe)
            strSql = strSql & " AND CodFase = " & Trim(strClf.CodFase)
            strSql = strSql & " AND Jornada = " & Trim(strClf.Jornada)
            strSql = strSql & " AND idEquipo = " & Trim(idEqGs)
            RsEquiposF = New ADODB.Recordset
            ' The ADO cursor type 2 (dynamic) and lock type 3 (optimistic) make the recordset
            ' editable, so AddNew, the field writes and Update all work on it.
            RsEquiposF.Open(strSql, bdMySqlM, 2, 3)
            'Fijo la clasificación Final
            strSql = "SELECT * FROM ClasificacionFin WHERE "
            strSql = strSql & " idDeporte = 1"
            strSql = strSql & " AND idCompe =" & Trim(strClf.idCompe)
            strSql = strSql & " AND CodFase = " & Trim(strClf.CodFase)
            strSql = strSql & " AND Jornada = " & Trim(strClf.Jornada)
            strSql = strSql & " AND idEquipo = " & Trim(idEqGs)
            RsEquipos = New ADODB.Recordset
            RsEquipos.Open(strSql, bdMySqlM, 2, 3)
            ' A missing row is inserted with its key fields set. An existing row is edited in
            ' place, so reloading the same file overwrites the statistics instead of adding a
            ' duplicate.
            If RsEquiposF.EOF Then
                RsEquiposF.AddNew()
                RsEquiposF.Fields("idDeporte").Value = 1
                RsEquiposF.Fields("idEquipo").Value = idEqGs
                RsEquiposF.Fields("idCompe").Value = strClf.idCompe
                RsEquiposF.Fields("Temporada").Value = strClf.Temporada
                RsEquiposF.Fields("CodFase").Value = strClf.CodFase
                RsEquiposF.Fields("Jornada").Value = strClf.Jornada
                ' The group is written only when a row is created. An existing row keeps its
                ' stored group even if the feed now reports a different one.
                If sGrupo = "" Then
                    RsEquiposF.Fields("Grupo").Value = ""
                Else
                    RsEquiposF.Fields("Grupo").Value = sGrupo
                End If
            End If
            If RsEquipos.EOF Then
                RsEquipos.AddNew()
                RsEquipos.Fields("idDeporte").Value = 1
                RsEquipos.Fields("idEquipo").Value = idEqGs
                RsEquipos.Fields("idCompe").Value = strClf.idCompe
                RsEquipos.Fields("Temporada").Value = strClf.Temporada
                RsEquipos.Fields("CodFase").Value = strClf.CodFase
                RsEquipos.Fields("Jornada").Value = strClf.Jornada
                If sGrupo = "" Then
                    ' An ungrouped team gets "0" in ClasificacionFin but an empty string in
                    ' Clasificacion.
                    RsEquipos.Fields("Grupo").Value = "0"
                Else
                    RsEquipos.Fields("Grupo").Value = sGrupo
                End If
            End If
            ' Every child of Standing is matched by element name. Unknown names are ignored.
            ' CShort throws on non-numeric text or values above 32767, and in that case neither
            ' row is updated.
            xmlItem2 = xmlItem.SelectNodes("Standing/*")
            For l = 0 To xmlItem2.Count - 1
                str = Trim(xmlItem2.Item(l).InnerText)
                Select Case xmlItem2.Item(l).Name
                    Case "Position"
                        RsEquiposF.Fields("Puesto").Value = CShort(str)
                        RsEquipos.Fields("Puesto").Value = CShort(str)
                    Case "Points"
                        RsEquiposF.Fields("NPuntos").Value = CShort(str)
                        RsEquipos.Fields("NPuntos").Value = CShort(str)
                    Case "HomePoints"
                        RsEquiposF.Fields("NPuntosCasa").Value = CShort(str)
                        RsEquipos.Fields("NPuntosCasa").Value = CShort(str)
                    Case "AwayPoints"
                        RsEquiposF.Fields("NPuntosFuera").Value = CShort(str)
                        RsEquipos.Fields("NPuntosFuera").Value = CShort(str)
                    Case "Played"
                        RsEquiposF.Fields("NPartidosJugados").Value = CShort(str)
                        RsEquipos.Fields("NPartidosJugados").Value = CShort(str)
                    Case "Won"
                        RsEquiposF.Fields("NPartidosGanados").Value = CShort(str)
                        RsEquipos.Fields("NPartidosGanados").Value = CShort(str)
                    Case "Lost"
                        RsEquiposF.Fields("NPartidosPerdidos").Value = CShort(str)
                        RsEquipos.Fields("NPartidosPerdidos").Value = CShort(str)
                    Case "Drawn"
                        RsEquiposF.Fields("NPartidosEmpatados").Value = CShort(str)
                        RsEquipos.Fields("NPartidosEmpatados").Value = CShort(str)
                    Case "HomeWon"
                        RsEquiposF.Fields("NPartidosGanadosCasa").Value = CShort(str)
                        RsEquipos.Fields("NPartidosGanadosCasa").Value = CShort(str)
                    Case "HomeDrawn"
                        RsEquiposF.Fields("NPartidosEmpatadosCasa").Value = CShort(str)
                        RsEquipos.Fields("NPartidosEmpatadosCasa").Value = CShort(str)
                    Case "HomeLost"
                        RsEquiposF.Fields("NPartidosPerdidosCasa").Value = CShort(str)
                        RsEquipos.Fields("NPartidosPerdidosCasa").Value = CShort(str)
                    Case "AwayWon"
                        RsEquiposF.Fields("NPartidosGanadosFuera").Value = CShort(str)
                        RsEquipos.Fields("NPartidosGanadosFuera").Value = CShort(str)
                    Case "AwayDrawn"
                        RsEquiposF.Fields("NPartidosEmpatadosFuera").Value = CShort(str)
                        RsEquipos.Fields("NPartidosEmpatadosFuera").Value = CShort(str)
                    Case "AwayLost"
                        RsEquiposF.Fields("NPartidosPerdidosFuera").Value = CShort(str)
                        RsEquipos.Fields("NPartidosPerdidosFuera").Value = CShort(str)
                    Case "Against"
                        RsEquiposF.Fields("NGolesEnContra").Value = CShort(str)
                        RsEquipos.Fields("NGolesEnContra").Value = CShort(str)
                    Case "For"
                        RsEquiposF.Fields("NGolesAFavor").Value = CShort(str)
                        RsEquipos.Fields("NGolesAFavor").Value = CShort(str)
                    Case "HomeAgainst"
                        RsEquiposF.Fields("NGolesEnContraCasa").Value = CShort(str)
                        RsEquipos.Fields("NGolesEnContraCasa").Value = CShort(str)
                    Case "HomeFor"
                        RsEquiposF.Fields("NGolesAFavorCasa").Value = CShort(str)
                        RsEquipos.Fields("NGolesAFavorCasa").Value = CShort(str)
                    Case "AwayAgainst"
                        RsEquiposF.Fields("NGolesEnContraFuera").Value = CShort(str)
                        RsEquipos.Fields("NGolesEnContraFuera").Value = CShort(str)
                    Case "AwayFor"
                        RsEquiposF.Fields("NGolesAFavorFuera").Value = CShort(str)
                        RsEquipos.Fields("NGolesAFavorFuera").Value = CShort(str)
                    Case "HomePlayed"
                        RsEquiposF.Fields("NPartidosJugadosCasa").Value = CShort(str)
                        RsEquipos.Fields("NPartidosJugadosCasa").Value = CShort(str)
                    Case "AwayPlayed"
                        RsEquiposF.Fields("NPartidosJugadosFuera").Value = CShort(str)
                        RsEquipos.Fields("NPartidosJugadosFuera").Value = CShort(str)
                    Case "StartDayPosition"
                        '<StartDayPosition>2</StartDayPosition>
                        If IsNumeric(str) Then
                            ' The starting position is kept aside for DifPuestos. It is not
                            ' written as a field of its own.
                            vrPuestoIng = str
                        Else
                            vrPuestoIng = 0
                        End If
                End Select
            Next l
            ' Positive means the team climbed. Example: started the matchday 5th and is now 2nd,
            ' so 5 - 2 = 3. With no StartDayPosition element the start stays 0, so DifPuestos
            ' becomes minus the position.
            RsEquiposF.Fields("DifPuestos").Value = vrPuestoIng - RsEquiposF.Fields("Puesto").Value
            RsEquipos.Fields("DifPuestos").Value = vrPuestoIng - RsEquipos.Fields("Puesto").Value
            ' Both rows are stamped with state 7 on every save.
            RsEquiposF.Fields("idEstado").Value = 7
            RsEquipos.Fields("idEstado").Value = 7
            ' Clasificacion is committed first. If the ClasificacionFin update then fails, the
            ' first change stays and the handler only closes the recordsets.
            RsEquiposF.Update()
            RsEquiposF.Close()
            RsEquiposF = Nothing
            RsEquipos.Update()
            RsEquipos.Close()
            RsEquipos = Nothing
        Catch ex As Exception
            WriteLogFutbol("GrabarEquipoClasificacion. Err: " & ex.ToString)
            Enviarcorreo("", "Importer Tenis/basket/F13/F1/F3/F4. GrabarEquipoClasificacion", ex.ToString, TIPO_MAIL_1)
            ' Both recordsets are closed through the shared helper, because the failure may have
            ' happened before or after either of them was opened.
            CerrarRecordset(RsEquiposF)
            CerrarRecordset(RsEquipos)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when the Elvitra competition and season pair exists and its classification
    ''' type is 10000. On a match it copies id, name, season and type into strClf, and the id into
    ''' strPartidoF1_F3.
    ''' </summary>
    Public Function CheckTipoClasificacion() As Boolean
        Dim strSql As String
        Dim Rs As ADODB.Recordset
        Dim Cmd As ADODB.Command
        Dim szIdCompeElvitra As String
        Dim szIdSeasonElvitra As String
        ' A competition is matched by Elvitra competition id and season id together. Only the first
        ' matching row is used.
        strSql = "SELECT * FROM Competiciones WHERE idCompeElvitra  = ? AND idSeasonElvitra = ?"
        Rs = New ADODB.Recordset
        Try
            szIdCompeElvitra = Trim(strClf.idCompeElvitra)
            szIdSeasonElvitra = Trim(strClf.idSeasonElvitra)
            Cmd = New ADODB.Command
            Cmd.ActiveConnection = bdMySqlM
            Cmd.CommandText = strSql
            Cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
            ' Math.Max keeps the ADO parameter size at 1 or more, so an empty Elvitra id still
            ' produces a valid parameter.
            Cmd.Parameters.Append(Cmd.CreateParameter("idCompeElvitra", ADODB.DataTypeEnum.adVarChar, _
                                  ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(szIdCompeElvitra)), szIdCompeElvitra))
            Cmd.Parameters.Append(Cmd.CreateParameter("idSeasonElvitra", ADODB.DataTypeEnum.adVarChar, _
                                  ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(szIdSeasonElvitra)), szIdSeasonElvitra))
            ' The values are bound as parameters instead of being joined into the SQL text.
            Rs.Open(Cmd)
            If Rs.EOF = False Then
                strClf.idCompe = Rs.Fields("idCompe").Value
                strClf.Competicion = Trim(Rs.Fields("nbCompe").Value)
                strClf.Temporada = Trim(Rs.Fields("Temporada").Value)
                strClf.idTipoCompe = Trim(Rs.Fields("idTipoCompe").Value)
                strPartidoF1_F3.idCompe = Rs.Fields("idCompe").Value
                ' Competitions of any other classification type are logged and skipped.
                ' CargarClfElvitra then returns 100 without writing any standings.
                If Rs.Fields("idTipoClasificacion").Value = 10000 Then
                    CheckTipoClasificacion = True
                Else
                    WriteLogFutbol("CheckTipoClasificacion: La competición: " & Trim(strClf.Competicion) & " no tiene Tipo Competicion adecuado para ser cargada desde los ficheros de Elvitra.")
                    CheckTipoClasificacion = False
                End If
            Else
                WriteLogFutbol("CheckTipoClasificacion: La competición: " & Trim(strClf.Competition) & " temporada: " & Trim(strClf.idSeasonElvitra) & " no esta casada en la base de PrivaBex.")
                ' -1 marks a competition that has no entry in the Competiciones table.
                strClf.idCompe = -1
                CheckTipoClasificacion = False
            End If
            Rs.Close()
            Rs = Nothing
        Catch ex As Exception
            WriteLogFutbol("CheckTipoClasificacion: Err: " & ex.ToString)
            Enviarcorreo("", "Tenis/basket/F13-F1-F3 Importer, ERROR Importando archivos F3", "CheckTipoClasificacion: Ejecutando la sentencia SQL = " & _
                         strSql & ". Error " & ex.ToString, TIPO_MAIL_2)
            ' Clearing the shared connection flag makes CargarArchivosF1_F3 stop after the current
            ' file.
            bConexionMySql = False
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Appends one line to the general log, prefixed with the time of day. Every exception is
    ''' swallowed, so logging cannot interrupt the caller.
    ''' </summary>
    Sub WriteLogFutbol(ByVal Texto As String)
        Dim TiempoDia
        Try
            TiempoDia = TimeOfDay
            ' Uses the fixed file number 1 and closes it right after writing, so the number is
            ' free again for the next call.
            FileOpen(1, FicheroLogGeneralFutbol, OpenMode.Append)
            PrintLine(1, Trim(TiempoDia) & " " & Texto)
            FileClose(1)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns the phase code and passes the matchday within that phase out through iJornada. Both
    ''' start at -1, and that is what is left when no branch assigns them.
    ''' </summary>
    Function GetCodigoFaseFromElvitraRoundTypeNumeric(ByVal bdMySqlTmp As ADODB.Connection, ByRef bConexionMySqlTmp As Boolean, _
                                                   ByVal idCompe As Integer, ByVal iRoundType As Short, ByVal iRoundNumber As Short, _
                                                   ByVal iMatchDay As Short, ByRef iJornada As Short) As Short
        Dim i As Short
        Dim szsql As String
        Dim Rs As ADODB.Recordset
        Dim CodFase As Short
        Dim iNumJornada As Short
        GetCodigoFaseFromElvitraRoundTypeNumeric = -1
        iJornada = -1
        Try
            ' Round 0 means a single-phase competition: phase 0, with the matchday passed through
            ' unchanged.
            If iRoundNumber = 0 Then
                GetCodigoFaseFromElvitraRoundTypeNumeric = 0
                iJornada = iMatchDay
                Exit Function
            Else
                ' Round types 3, 4, 6 and 1 return the fixed codes 3, 2, 1 and 1. CargarClfElvitra
                ' always passes 0, so that caller only reaches Case Else.
                Select Case iRoundType
                    Case 3 ' Octavos
                        GetCodigoFaseFromElvitraRoundTypeNumeric = 3
                        Rs = New ADODB.Recordset
                        szsql = "SELECT CodFase, NJornadas FROM CompeticionesFases WHERE idCompe = " & Trim(idCompe) & " AND  CodFase > 3 ORDER BY CodFase DESC"
                        Rs.Open(szsql, bdMySqlTmp)
                        iNumJornada = 0
                        If Rs.EOF = False Then
                            ' In these branches i is never assigned and stays 0, so for a positive
                            ' round the loop adds NJornadas over every phase with a higher code.
                            ' Example: phases 5 (10), 4 (4) and 3 (2) give 16, so matchday 18
                            ' becomes Jornada 2.
                            While (Rs.EOF = False And i < iRoundNumber)
                                iNumJornada = iNumJornada + Rs.Fields("NJornadas").Value
                                Rs.MoveNext()
                            End While
                            iJornada = iMatchDay - iNumJornada
                        End If
                        'Cerrar el Recordset
                        Rs.Close()
                        Rs = Nothing
                        Exit Function
                    Case 4 'Cuartos
                        GetCodigoFaseFromElvitraRoundTypeNumeric = 2
                        Rs = New ADODB.Recordset
                        szsql = "SELECT CodFase, NJornadas FROM CompeticionesFases WHERE idCompe = " & Trim(idCompe) & " AND  CodFase > 2 ORDER BY CodFase DESC"
                        Rs.Open(szsql, bdMySqlTmp)
                        iNumJornada = 0
                        ' The recordset is closed only when rows exist. With no rows, Jornada
                        ' stays -1 and control reaches the final Exit Function.
                        If Rs.EOF = False Then
                            While (Rs.EOF = False And i < iRoundNumber)
                                iNumJornada = iNumJornada + Rs.Fields("NJornadas").Value
                                Rs.MoveNext()
                            End While
                            iJornada = iMatchDay - iNumJornada
                            'Cerrar el Recordset
                            Rs.Close()
                            Rs = Nothing
                            Exit Function
                        End If
                    Case 6 ' Final
                        GetCodigoFaseFromElvitraRoundTypeNumeric = 1
                        Rs = New ADODB.Recordset
                        szsql = "SELECT CodFase, NJornadas FROM CompeticionesFases WHERE idCompe = " & Trim(idCompe) & " AND  CodFase > 1 ORDER BY CodFase DESC"
                        Rs.Open(szsql, bdMySqlTmp)
                        iNumJornada = 0
                        If Rs.EOF = False Then
                            While (Rs.EOF = False And i < iRoundNumber)
                                iNumJornada = iNumJornada + Rs.Fields("NJornadas").Value
                                Rs.MoveNext()
                            End While
                            iJornada = iMatchDay - iNumJornada
                        End If
                        'Cerrar el Recordset
                        Rs.Close()
                        Rs = Nothing
                        Exit Function
                    Case 1 'Semifinales
                        GetCodigoFaseFromElvitraRoundTypeNumeric = 1
                        Rs = New ADODB.Recordset
                        szsql = "SELECT CodFase, NJornadas FROM CompeticionesFases WHERE idCompe = " & Trim(idCompe) & " AND  CodFase > 1 ORDER BY CodFase DESC"
                        Rs.Open(szsql, bdMySqlTmp)
                        iNumJornada = 0
                        If Rs.EOF = False Then
                            While (Rs.EOF = False And i < iRoundNumber)
                                iNumJornada = iNumJornada + Rs.Fields("NJornadas").Value
                                Rs.MoveNext()
                            End While
                            iJornada = iMatchDay - iNumJornada
                        End If
                        'Cerrar el Recordset
                        Rs.Close()
                        Rs = Nothing
                        Exit Function
                    Case Else
                        GetCodigoFaseFromElvitraRoundTypeNumeric = 0
                        Try
                            Rs = New ADODB.Recordset
                            ' With CodFase > 3 rows in descending order, row N stands for Elvitra
                            ' round N. The loop skips the first round-1 rows and adds up their
                            ' NJornadas. That sum turns the absolute matchday into a matchday
                            ' within the phase. Example: rows 6 (10 matchdays), 5 (8), 4 (...);
                            ' round 3, matchday 21. Rows 6 and 5 are skipped (18), so CodFase is 4
                            ' and Jornada is 21 - 18 = 3.
                            szsql = "SELECT CodFase, NJornadas FROM CompeticionesFases WHERE idCompe = " & Trim(idCompe) & " AND  CodFase > 3 ORDER BY CodFase DESC"
                            Rs.Open(szsql, bdMySqlTmp)
                            'Recorrer hasta encontrar la iRoundNumber, porque así sabemos en que jornada estamos
                            i = 1
                            iNumJornada = 0
                            If Rs.EOF = False Then
                                While (Rs.EOF = False And i < iRoundNumber)
                                    iNumJornada = iNumJornada + Rs.Fields("NJornadas").Value
                                    Rs.MoveNext()
                                    i = i + 1
                                End While
                                ' Running past the last row means the round number is higher than
                                ' the count of configured phases. Example: two phases and round 3
                                ' give -1 for both outputs.
                                If Rs.EOF = False Then
                                    GetCodigoFaseFromElvitraRoundTypeNumeric = Rs.Fields("CodFase").Value
                                    iJornada = iMatchDay - iNumJornada
                                Else
                                    GetCodigoFaseFromElvitraRoundTypeNumeric = -1
                                    iJornada = -1
                                End If
                            Else
                                ' A competition with no phases above 3 keeps phase 0 and the raw
                                ' matchday.
                                GetCodigoFaseFromElvitraRoundTypeNumeric = 0
                                iJornada = iMatchDay
                            End If
                            Rs.Close()
                            Rs = Nothing
                            Exit Function
                        Catch ex As Exception
                            ' The connection flag is cleared and the phase set so far is kept: 0,
                            ' unless the CodFase had already been read.
                            bConexionMySqlTmp = False
                            WriteLogFutbol("GetCodigoFaseFromElvitraRoundTypeNumeric, Err: " & ex.ToString)
                        End Try
                End Select
            End If
            Exit Function
        Catch ex As Exception
            ' Errors outside the Case Else branch also clear the connection flag and leave the -1
            ' defaults in place, unless a branch had already set them.
            bConexionMySqlTmp = False
            WriteLogFutbol("GetCodigoFaseFromElvitraRoundTypeNumeric, Err: " & ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Looks up the internal team by its Elvitra id. It returns the trimmed name and passes the id
    ''' out ByRef. A missing team or a query error gives "" and 0.
    ''' </summary>
    Function GetNbEquipoGs(ByVal idEqElvitra As Integer, ByRef idEqGs As Integer) As String
        Dim Rs As ADODB.Recordset
        Dim Sql As String
        Sql = "SELECT nbEquipo, idEquipo FROM Equipos WHERE idEquipoElvitra = " & Trim(idEqElvitra)
        Rs = New ADODB.Recordset
        Try
            Rs.Open(Sql, bdMySqlM)
            If Rs.EOF = False Then
                idEqGs = Rs.Fields("idEquipo").Value
                GetNbEquipoGs = Trim(Rs.Fields("nbEquipo").Value)
                Rs.Close()
                ' Jumps past the Else and the handler. Both paths end at LABEL_FIN, where the
                ' reference is released.
                GoTo LABEL_FIN
            Else
                idEqGs = 0
                GetNbEquipoGs = ""
                Rs.Close()
            End If
        Catch ex As Exception
            WriteLogFutbol("GetNbEquipoGs, err: " & ex.ToString)
            idEqGs = 0
            GetNbEquipoGs = ""
        End Try
LABEL_FIN:
        Rs = Nothing
    End Function
    ''' <summary>
    ''' Moves the file into the F1 processed folder and adds a timestamp before the extension. It
    ''' returns the new path, or the original one if the move fails.
    ''' </summary>
    Public Function RenombrarMoverArchivoF1(ByVal szFile As Object) As String
        Dim index As Short
        Dim szDir As String
        Dim szFicheroFinal As String
        Dim szFicheroLimpio As String
        Dim systime As String
        Dim szFecha As String
        ' Each slash is swapped for exactly one backslash, so the position found applies unchanged
        ' to the original string in the Mid calls.
        index = InStrRev(Replace(szFile, "/", "\"), "\") ' GetFiles da la ruta con "/" en Mono
        If index Then
            szFicheroLimpio = Mid(szFile, index + 1)
            szDir = Mid(szFile, 1, index)
        Else
            szFicheroLimpio = szFile
            szDir = ""
        End If
        szFecha = Format(My.Computer.Clock.LocalTime.Year, "0000") & Format(My.Computer.Clock.LocalTime.Month, "00") & _
                             Format(My.Computer.Clock.LocalTime.Day, "00")
        systime = szFecha & "T" & Format(My.Computer.Clock.LocalTime.Hour, "00") & _
                                 Format(My.Computer.Clock.LocalTime.Minute, "00") & _
                                 Format(My.Computer.Clock.LocalTime.Second, "00")
        ' The name is lowercased first, so the binary match also finds ".XML". Example:
        ' Srml-Results.XML becomes srml-results_yyyyMMddTHHmmss.xml.
        szFicheroFinal = Replace(LCase(szFicheroLimpio), ".xml", "_" & systime & ".xml", , , CompareMethod.Binary)
        szFicheroFinal = DiscoLocal & "\Drasara\Elvitra\Procesados\F1\" & szFicheroFinal
        Try
            ' The True argument overwrites an existing file of the same name in the target folder.
            My.Computer.FileSystem.MoveFile(szFile, szFicheroFinal, True)
            RenombrarMoverArchivoF1 = szFicheroFinal
        Catch ex As Exception
            WriteLogMensajes("RenombrarMoverArchivoF13, err: " & ex.ToString)
            ' The caller then keeps working on the file where it was found.
            RenombrarMoverArchivoF1 = szFile
        End Try
    End Function
    ''' <summary>
    ''' Same renaming rule as RenombrarMoverArchivoF1, but the target is the F3 folder.
    ''' </summary>
    Public Function RenombrarMoverArchivoF3(ByVal szFile As Object) As String
        Dim index As Short
        Dim szDir As String
        Dim szFicheroFinal As String
        Dim szFicheroLimpio As String
        Dim systime As String
        Dim szFecha As String
        index = InStrRev(Replace(szFile, "/", "\"), "\") ' GetFiles da la ruta con "/" en Mono
        If index Then
            szFicheroLimpio = Mid(szFile, index + 1)
            szDir = Mid(szFile, 1, index)
        Else
            szFicheroLimpio = szFile
            szDir = ""
        End If
        szFecha = Format(My.Computer.Clock.LocalTime.Year, "0000") & Format(My.Computer.Clock.LocalTime.Month, "00") & _
                             Format(My.Computer.Clock.LocalTime.Day, "00")
        systime = szFecha & "T" & Format(My.Computer.Clock.LocalTime.Hour, "00") & _
                                 Format(My.Computer.Clock.LocalTime.Minute, "00") & _
                                 Format(My.Computer.Clock.LocalTime.Second, "00")
        szFicheroFinal = Replace(LCase(szFicheroLimpio), ".xml", "_" & systime & ".xml", , , CompareMethod.Binary)
        szFicheroFinal = DiscoLocal & "\Drasara\Elvitra\Procesados\F3\" & szFicheroFinal
        Try
            My.Computer.FileSystem.MoveFile(szFile, szFicheroFinal, True)
            RenombrarMoverArchivoF3 = szFicheroFinal
        Catch ex As Exception
            WriteLogMensajes("RenombrarMoverArchivoF13, err: " & ex.ToString)
            RenombrarMoverArchivoF3 = szFile
        End Try
    End Function
    ''' <summary>
    ''' Moves an already renamed F1 file into a subfolder named after the competition. The subfolder
    ''' is created when it does not exist, and a file with the same name is overwritten.
    ''' </summary>
    Public Sub MoverArchivoDirectorioProcesadosF1(ByVal szFile As String)
        ' - Mueve los archivos al directorio de procesados.
        '   Si no existe el directorio, lo creo
        ' - Mueve el archivo al directorio que le corresponde por deporte
        '   Si no existe el directorio lo crea
        ' - Tambien si ya existe el archivo (false)
        Dim index As Short
        Dim szDir As String
        Dim szFicheroLimpio As String
        Try
            ' The path is split on backslashes only. The path returned by a successful rename is
            ' always joined with backslashes.
            index = InStrRev(szFile, "\")
            If index Then
                szFicheroLimpio = Mid(szFile, index + 1)
            Else
                szFicheroLimpio = szFile
            End If
            ' Files are archived per competition under F1, in a subfolder named from
            ' strF1.idCompeElvitra. CreateDirectory also creates any missing parent folders.
            If My.Computer.FileSystem.DirectoryExists(DiscoLocal & "\Drasara\Elvitra\Procesados\F1\" & _
                                                      Trim(strF1.idCompeElvitra)) = False Then
                My.Computer.FileSystem.CreateDirectory(DiscoLocal & "\Drasara\Elvitra\Procesados\F1\" & _
                                                      Trim(strF1.idCompeElvitra))
            End If
            szDir = DiscoLocal & "\Drasara\Elvitra\Procesados\F1\" & Trim(strF1.idCompeElvitra) & "\"
            Try
                ' A failed move is only logged, and the file stays in the F1 folder.
                My.Computer.FileSystem.MoveFile(szFile, szDir & szFicheroLimpio, True)
            Catch ex As Exception
                WriteLogFutbol("MoverArchivoDirectorioProcesadosF1, err: " & ex.ToString)
            End Try
        Catch ex As Exception
            WriteLogFutbol("MoverArchivoDirectorioProcesadosF1, err: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Same as the F1 version, but the subfolder name comes from the competition of the last
    ''' standings file read.
    ''' </summary>
    Public Sub MoverArchivoDirectorioProcesadosF3(ByVal szFile As String)
        ' - Mueve los archivos al directorio de procesados.
        '   Si no existe el directorio, lo creo
        ' - Mueve el archivo al directorio que le corresponde por deporte
        '   Si no existe el directorio lo crea
        ' - Tambien si ya existe el archivo (false)
        Dim index As Short
        Dim szDir As String
        Dim szFicheroLimpio As String
        ' The name is extracted the same way as in the F1 version: everything after the last
        ' backslash.
        index = InStrRev(szFile, "\")
        If index Then
            szFicheroLimpio = Mid(szFile, index + 1)
        Else
            szFicheroLimpio = szFile
        End If
        ' The subfolder name comes from strPartidoF1_F3.idCmpElviTra, which in this module only
        ' CargarClfElvitra sets. It therefore reflects the last standings file loaded.
        If My.Computer.FileSystem.DirectoryExists(DiscoLocal & "\Drasara\Elvitra\Procesados\F3\" & _
                                                  Trim(strPartidoF1_F3.idCmpElviTra)) = False Then
            My.Computer.FileSystem.CreateDirectory(DiscoLocal & "\Drasara\Elvitra\Procesados\F3\" & _
                                                  Trim(strPartidoF1_F3.idCmpElviTra))
        End If
        szDir = DiscoLocal & "\Drasara\Elvitra\Procesados\F3\" & Trim(strPartidoF1_F3.idCmpElviTra) & "\"
        Try
            ' Overwrites an existing file. A failure is only logged.
            My.Computer.FileSystem.MoveFile(szFile, szDir & szFicheroLimpio, True)
        Catch ex As Exception
            WriteLogFutbol("MoverArchivoDirectorioProcesadosF3, err: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Processes the queued rows in EnviosPendientes, calls the generator for each, and records the
    ''' outcome in Enviado. Only the values 0 and 3 are selected, so a row is tried at most twice
    ''' before it leaves the queue.
    ''' </summary>
    Public Sub ComprobarEnviosPendientes()
        Dim idCompe As Integer
        Dim Siglas As String
        Dim strSql As String
        Dim RsEnvios As ADODB.Recordset
        Dim respuesta As Integer
        Dim szDocRespuesta As String
        Dim FechaTratamiento As String
        Dim cabParamCalendariaCsv As String
        Dim szParametrosLlamada As String
        ' Timestamp in the form yyyy-MM-ddTHH:mm:ss, taken once and written to every row handled
        ' in this run.
        FechaTratamiento = Format(My.Computer.Clock.LocalTime.Year, "0000") & "-" & _
                        Format(My.Computer.Clock.LocalTime.Month, "00") & "-" & _
                        Format(My.Computer.Clock.LocalTime.Day, "00")
        FechaTratamiento = FechaTratamiento & "T" & _
                        Format(My.Computer.Clock.LocalTime.Hour, "00") & ":" & _
                        Format(My.Computer.Clock.LocalTime.Minute, "00") & ":" & _
                        Format(My.Computer.Clock.LocalTime.Second, "00")
        cabParamCalendariaCsv = ""
        ' State values used below: 0 is pending, 1 sent, 3 failed once, 4 failed twice and 2 a
        ' type that cannot be generated here. Only 0 and 3 are selected, so 1, 2 and 4 are never
        ' retried.
        strSql = "SELECT * FROM EnviosPendientes WHERE Enviado = 0 OR Enviado = 3 "
        Try
            RsEnvios = New ADODB.Recordset
            ' The recordset is opened editable (dynamic cursor, optimistic lock) so that each
            ' row's state can be updated while the loop walks it.
            RsEnvios.Open(strSql, bdMySqlThread, 2, 3)
            OE_DllGenerador = New OE_DLL_XML_MYSQL.Generar
            Do While RsEnvios.EOF = False
                idCompe = RsEnvios.Fields("idCompe").Value
                Siglas = RsEnvios.Fields("Siglas").Value
                szDocRespuesta = ""
                Select Case Siglas
                    ' For these types a nonzero result from Generar_Xml counts as a failure. Only
                    ' the competition id is passed as a parameter.
                    Case "CNC", "CAL", "CND", "QUC", "CMP"
                        Try
                            cabParamCalendariaCsv = "COM=" & Trim(idCompe)
                            respuesta = OE_DllGenerador.Generar_Xml(bdMySqlThread, Siglas, Unidad_Servidor, _
                                        Unidad_Almacen, "\Drasara\Flash\", Unidad_Online, _
                                        Directorio_Online, cabParamCalendariaCsv, szDocRespuesta)
                            If respuesta Then ' Antes : 0
                                szParametrosLlamada = "Parametros de la llamada:  UnidadServidor = " & Unidad_Servidor & _
                                                      ", Unidad_Almacen = " & Unidad_Almacen & _
                                                      ", DirectorioAlmacen = \Drasara\Flash\, Unidad_Online = " & Unidad_Online
                                szParametrosLlamada = szParametrosLlamada & ", DirectorioOnline = " & Directorio_Online & _
                                                      ", parametros = " & cabParamCalendariaCsv
                                Call Enviarcorreo("", "Importer de Resultados : Envios generados desde fuera de la oficina. " & _
                                                        "Error generando archivo " & Siglas, "Competicion ID = " & Trim(idCompe) & _
                                                        ". No se ha podido generar el archivo " & Siglas & ". NO SE ENVIA EL ARCHIVO. " & _
                                                        "Error: llamadas a OE_DllGenerador.Generar_Xml,  " & _
                                                        szParametrosLlamada & ControlChars.CrLf & _
                                                        ". Err: " & szDocRespuesta, TIPO_MAIL_1)
                                ' First failure: 0 becomes 3, so the row is retried on the next
                                ' run. Second failure: 3 becomes 4, which takes it out of the
                                ' queue.
                                If RsEnvios.Fields("Enviado").Value = 3 Then
                                    RsEnvios.Fields("Enviado").Value = 4
                                Else
                                    RsEnvios.Fields("Enviado").Value = 3
                                End If
                                RsEnvios.Fields("FechaEnviado").Value = FechaTratamiento
                                RsEnvios.Update()
                            Else
                                ' Success marks the row as sent. If saving fails, a mail is sent
                                ' and the row stays pending.
                                RsEnvios.Fields("Enviado").Value = 1
                                RsEnvios.Fields("FechaEnviado").Value = FechaTratamiento
                                Try
                                    RsEnvios.Update()
                                Catch ex As Exception
                                    Call Enviarcorreo("", "Importer de Resultados : Envios generados desde fuera de la oficina. " & _
                                                            "Error generando archivo " & Siglas, "Competicion ID = " & Trim(idCompe) & _
                                                            ". No se ha podido generar el archivo " & Siglas & ". NO SE ENVIA EL ARCHIVO. " & _
                                                            "Error: llamadas a OE_DllGenerador.Generar_Xml,  " & _
                                                            szParametrosLlamada & ControlChars.CrLf & _
                                                            ". Err: " & szDocRespuesta, TIPO_MAIL_1)
                                End Try
                            End If
                        Catch ex As Exception
                            ' An exception from the generator is treated like a failed result: a
                            ' mail is sent and the same 0 to 3 to 4 step is applied.
                            szParametrosLlamada = "Parametros de la llamada:  UnidadServidor = " & Unidad_Servidor & _
                                                  ", Unidad_Almacen = " & Unidad_Almacen & _
                                                  ", DirectorioAlmacen = \Drasara\Flash\, Unidad_Online = " & Unidad_Online
                            szParametrosLlamada = szParametrosLlamada & ", DirectorioOnline = " & Directorio_Online & _
                                                  ", parametros = " & cabParamCalendariaCsv
                            Call Enviarcorreo("", "Importer de Resultados : Error generando archivo " & Siglas, _
                                              "ComprobarEnviosPendientes: Competicion ID = " & Trim(idCompe) & _
                                              ". Comprueba todo. Si se repite continuamente, ademas de avisar, envialo manualmente.  " & _
                                              "Error Generando calendario, llamadas a OE_DllGenerador.Generar_Xml,  " & _
                                              szParametrosLlamada & ControlChars.CrLf & ". Err: " & ex.ToString, TIPO_MAIL_1)
                            If RsEnvios.Fields("Enviado").Value = 3 Then
                                RsEnvios.Fields("Enviado").Value = 4
                            Else
                                RsEnvios.Fields("Enviado").Value = 3
                            End If
                            RsEnvios.Fields("FechaEnviado").Value = FechaTratamiento
                            Try
                                RsEnvios.Update()
                            Catch ex1 As Exception
                                Call Enviarcorreo("", "Importer de Resultados : Envios generados desde fuera de la oficina." & _
                                                        "ComprobarEnviosPendientes. Error generando archivo " & Siglas, _
                                                        "Competicion ID = " & Trim(idCompe) & ". No se ha podido generar el archivo " & _
                                                        Siglas & ". NO SE ENVIA EL ARCHIVO. " & _
                                                        "Error: llamadas a OE_DllGenerador.Generar_Xml (UPDATE),  " & ex1.ToString, TIPO_MAIL_1)
                            End Try
                        End Try
                    ' The standings file is requested with the competition id and fixed values for
                    ' phase, matchday range and output flags.
                    Case "CSF"
                        ' Calendarios
                        Try
                            cabParamCalendariaCsv = ""
                            cabParamCalendariaCsv = "COM=" & Trim(idCompe)
                            cabParamCalendariaCsv = cabParamCalendariaCsv & "&FAS=0"
                            cabParamCalendariaCsv = cabParamCalendariaCsv & "&JORINI=0"
                            cabParamCalendariaCsv = cabParamCalendariaCsv & "&JORFIN=0"
                            cabParamCalendariaCsv = cabParamCalendariaCsv & "&XMLCODUNICO=0"
                            cabParamCalendariaCsv = cabParamCalendariaCsv & "&XML=1"
                            cabParamCalendariaCsv = cabParamCalendariaCsv & "&CLFFIN=0"
                            szDocRespuesta = ""
                            respuesta = OE_DllGenerador.Generar_Xml(bdMySqlThread, "CSF", Unidad_Servidor, _
                                        Unidad_Almacen, "\Drasara\Flash\", Unidad_Online, _
                                        Directorio_Online, cabParamCalendariaCsv, szDocRespuesta)
                            ' Here the result is split three ways: 0 means sent, 9999 leaves the
                            ' row unchanged, and any other value is a failure.
                            Select Case respuesta
                                Case 0
                                    RsEnvios.Fields("Enviado").Value = 1
                                    RsEnvios.Fields("FechaEnviado").Value = FechaTratamiento
                                    Try
                                        RsEnvios.Update()
                                    Catch ex As Exception
                                        Call Enviarcorreo("", "Importer de Resultados : Envios generados desde fuera de la oficina. " & _
                                                            "Error generando calendario (CNC)", "ComprobarEnviosPendientes, Competicion ID = " & _
                                                            Trim(idCompe) & ". No se ha podido generar el archivo de clasificación (CSF y CGF). " & _
                                                            "NO SE ENVIA EL ARCHIVO. " & _
                                                            "Error: llamadas a OE_DllGenerador.Generar_Xml (UPDATE),  " & ex.ToString, TIPO_MAIL_1)
                                    End Try
                                ' The row keeps its Enviado value of 0 or 3, so it is selected
                                ' again on the next run.
                                Case 9999

                                Case Else
                                    szParametrosLlamada = "Parametros de la llamada:  UnidadServidor = " & Unidad_Servidor & _
                                                          ", Unidad_Almacen = " & Unidad_Almacen & _
                                                          ", DirectorioAlmacen = \Drasara\Flash\, Unidad_Online = " & Unidad_Online
                                    szParametrosLlamada = szParametrosLlamada & ", DirectorioOnline = " & Directorio_Online & _
                                                          ", parametros = " & cabParamCalendariaCsv & _
                                                          ControlChars.CrLf & " retorno funcion = " & Trim(respuesta)
                                    Call Enviarcorreo("", "Importer de Resultados : Envios generados desde fuera de la oficina. " & _
                                                           "Error generando clasificación (CSF)", "ComprobarEnviosPendientes, Competicion ID = " & _
                                                           Trim(idCompe) & ". No se ha podido generar el archivo de clasificación (CSF y CGF). " & _
                                                           "NO SE ENVIA EL ARCHIVO. " & _
                                                           "Error: llamadas a OE_DllGenerador.Generar_Xml,  " & _
                                                           szParametrosLlamada & ControlChars.CrLf & _
                                                           ". Err: " & szDocRespuesta, TIPO_MAIL_1)
                                    If RsEnvios.Fields("Enviado").Value = 3 Then
                                        RsEnvios.Fields("Enviado").Value = 4
                                    Else
                                        RsEnvios.Fields("Enviado").Value = 3
                                    End If
                                    RsEnvios.Fields("FechaEnviado").Value = FechaTratamiento
                                    RsEnvios.Update()
                            End Select
                        Catch ex As Exception
                            szParametrosLlamada = "Parametros de la llamada:  UnidadServidor = " & Unidad_Servidor & _
                                                  ", Unidad_Almacen = " & Unidad_Almacen & _
                                                  ", DirectorioAlmacen = \Drasara\Flash\, Unidad_Online = " & Unidad_Online
                            szParametrosLlamada = szParametrosLlamada & ", DirectorioOnline = " & Directorio_Online & _
                                                  ", parametros = " & cabParamCalendariaCsv
                            Call Enviarcorreo("", "Importer de Resultados : Envios generados desde fuera de la oficina. " & _
                                                   "Error generando clasificación (CSF)", "ComprobarEnviosPendientes, Competicion ID = " & _
                                                   Trim(idCompe) & ". No se ha podido generar el archivo de clasificación (CSF y CGF). " & _
                                                   "NO SE ENVIA EL ARCHIVO. " & _
                                                   "Error: llamadas a OE_DllGenerador.Generar_Xml,  " & _
                                                   szParametrosLlamada & ControlChars.CrLf & _
                                                   ". Err: " & ex.ToString, TIPO_MAIL_1)
                            If RsEnvios.Fields("Enviado").Value = 3 Then
                                RsEnvios.Fields("Enviado").Value = 4
                            Else
                                RsEnvios.Fields("Enviado").Value = 3
                            End If
                            RsEnvios.Fields("FechaEnviado").Value = FechaTratamiento
                            Try
                                RsEnvios.Update()
                            Catch ex1 As Exception
                                Call Enviarcorreo("", "Importer de Resultados : Envios generados desde fuera de la oficina. " & _
                                                        "Error generando calendario (CSF)", "ComprobarEnviosPendientes, Competicion ID = " & _
                                                        Trim(idCompe) & ". No se ha podido generar el archivo de clasificación (CSF y CGF). " & _
                                                        "NO SE ENVIA EL ARCHIVO. " & _
                                                        "Error: llamadas a OE_DllGenerador.Generar_Xml (UPDATE),  " & ex1.ToString, TIPO_MAIL_1)
                            End Try
                        End Try
                    ' Types not listed above are flagged 2 and reported. The query does not pick
                    ' them up again.
                    Case Else
                        Call Enviarcorreo("", "Importer de Resultados : Fichero no enviado (" & Siglas & ").", _
                                         "ComprobarEnviosPendientes, Competicion ID = " & Trim(idCompe) & ". Este tipo de archivos no se puede generar en remoto. " & ControlChars.CrLf, TIPO_MAIL_1)
                        RsEnvios.Fields("Enviado").Value = 2
                        RsEnvios.Fields("FechaEnviado").Value = FechaTratamiento
                        RsEnvios.Update()
                End Select
                ' Every branch that reaches this line has handled the row, so the loop moves on to
                ' the next one.
                RsEnvios.MoveNext()
            Loop
            RsEnvios.Close()
            RsEnvios = Nothing
        Catch ex As Exception
            szParametrosLlamada = "ComprobarEnviosPendientes, Esta fallando el acceso a Base de datos, sentencia SQL" & strSql & "."
            WriteLogFutbol(szParametrosLlamada & " Err: " & ex.ToString)
            Enviarcorreo("", "Importer de Resultados : ComprobarEnviosPendientes", szParametrosLlamada & " Err: " & ex.ToString, TIPO_MAIL_1)
            CerrarRecordset(RsEnvios)
        End Try
    End Sub
    ''' <summary>
    ''' Processes the Envios_Resultados rows for client 0. The generator type comes from TipoEnvio
    ''' and its parameters from the Servicio column. Progress is tracked in Finalizado, where 100
    ''' and above means the row is finished.
    ''' </summary>
    Public Sub ComprobarEnviosPendientesAmplios()
        Dim idCliente As Integer
        Dim strSql As String
        Dim RsEnvios As ADODB.Recordset
        Dim respuesta As Integer
        Dim szDocRespuesta As String
        Dim Tipo As String
        Dim FechaTratamiento As String
        Dim cabParametros As String
        Dim szParametrosLlamada As String
        '
        '  Global Maquina, Unidad_Servidor, Unidad_Almacen, Unidad_Online, Directorio_Online
        '
        FechaTratamiento = Format(My.Computer.Clock.LocalTime.Year, "0000") & "-" & _
                           Format(My.Computer.Clock.LocalTime.Month, "00") & "-" & _
                           Format(My.Computer.Clock.LocalTime.Day, "00")
        FechaTratamiento = FechaTratamiento & "T" & _
                           Format(My.Computer.Clock.LocalTime.Hour, "00") & ":" & _
                           Format(My.Computer.Clock.LocalTime.Minute, "00") & ":" & _
                           Format(My.Computer.Clock.LocalTime.Second, "00")
        cabParametros = ""
        ' Trim(0) gives "0", so only the rows of client 0 are selected. Finalizado below 100 keeps
        ' pending and once-failed rows in the queue.
        strSql = "SELECT * FROM Envios_Resultados WHERE idCliente = " & Trim(0)
        strSql = strSql & " AND Finalizado < 100"
        Try
            RsEnvios = New ADODB.Recordset
            RsEnvios.Open(strSql, bdMySqlThread, 2, 3)
            OE_DllGenerador = New OE_DLL_XML_MYSQL.Generar
            Do While RsEnvios.EOF = False
                Tipo = RsEnvios.Fields("TipoEnvio").Value
                szDocRespuesta = ""
                ' The Servicio text is passed to Generar_Xml unchanged as its parameter string.
                cabParametros = Trim(RsEnvios.Fields("Servicio").Value)
                respuesta = OE_DllGenerador.Generar_Xml(bdMySqlThread, Tipo, Unidad_Servidor, _
                                        Unidad_Almacen, "\Drasara\Flash\", Unidad_Online, _
                                        Directorio_Online, cabParametros, szDocRespuesta)
                ' A nonzero result counts as a failure. A mail is sent and the retry counter below
                ' is advanced.
                If respuesta Then ' Antes : 0
                    szParametrosLlamada = "Parametros de la llamada:  UnidadServidor = " & Unidad_Servidor & _
                                          ", Unidad_Almacen = " & Unidad_Almacen & _
                                          ", DirectorioAlmacen = \Drasara\Flash\, Unidad_Online = " & Unidad_Online
                    szParametrosLlamada = szParametrosLlamada & ", DirectorioOnline = " & Directorio_Online & _
                                          ", parametros = " & cabParametros
                    Enviarcorreo("", "Importer de Resultados : Envios generados desde fuera de la oficina. " & _
                                           "Error generando archivo " & Tipo, "ComprobarEnviosPendientesAmplios." & _
                                           "Competicion ID = " & Trim(idCliente) & ". No se ha podido generar el archivo " & _
                                           Tipo & ". Parametros: " & cabParametros & ". NO SE ENVIA EL ARCHIVO. " & _
                                           "Error: llamadas a OE_DllGenerador.Generar_Xml,  " & _
                                           szParametrosLlamada & ControlChars.CrLf & _
                                           ". Err: " & szDocRespuesta, TIPO_MAIL_1)
                    ' First failure sets 3, so the row is retried. A second failure sets 104,
                    ' which the query no longer selects.
                    If RsEnvios.Fields("Finalizado").Value = 3 Then
                        RsEnvios.Fields("Finalizado").Value = 104
                    Else
                        RsEnvios.Fields("Finalizado").Value = 3
                    End If
                    RsEnvios.Fields("HoraUltimoBien").Value = FechaTratamiento
                    RsEnvios.Update()
                Else
                    ' Success sets 100 and stores the time. If the save fails, only a mail is
                    ' sent, and the row stays queued.
                    RsEnvios.Fields("Finalizado").Value = 100
                    RsEnvios.Fields("HoraUltimoBien").Value = FechaTratamiento
                    Try
                        RsEnvios.Update()
                    Catch ex As Exception
                        Enviarcorreo("", "Importer de Resultados : Envios generados desde fuera de la oficina. " & _
                                           "Error generando archivo " & Tipo, "ComprobarEnviosPendientesAmplios." & _
                                           "Competicion ID = " & Trim(idCliente) & ". No se ha podido generar el archivo " & _
                                           Tipo & "Parametros: " & cabParametros & ". NO SE ENVIA EL ARCHIVO. " & _
                                           "Error: llamadas a OE_DllGenerador.Generar_Xml,  " & _
                                           szParametrosLlamada & ControlChars.CrLf & _
                                           ". Err: " & szMensaje, TIPO_MAIL_1)
                    End Try
                End If
                RsEnvios.MoveNext()
            Loop
            RsEnvios.Close()
            RsEnvios = Nothing
        Catch ex As Exception
            szParametrosLlamada = "ComprobarEnviosPendientesAmplios. Esta fallando el acceso a Base de datos, sentencia SQL" & strSql & "."
            WriteLogFutbol(szParametrosLlamada & " Err: " & ex.ToString)
            Enviarcorreo("", "Importer de Resultados : ComprobarEnviosPendientesAmplios", szParametrosLlamada & " Err: " & ex.ToString, TIPO_MAIL_1)
            CerrarRecordset(RsEnvios)
        End Try
    End Sub
    ''' <summary>
    ''' Requests the QUC file for the competition that GetIdCompeQuiniela returns. Nothing is
    ''' generated when no competition id above 0 is found.
    ''' </summary>
    Public Sub GenerarQuiniela()
        Dim idCompe As Integer
        Dim cabParamCalendariaCsv As String
        Dim szDocRespuesta As String
        idCompe = GetIdCompeQuiniela(bdMySqlM, bConexionMySql)
        If idCompe > 0 Then
            cabParamCalendariaCsv = "COM=" & Trim(idCompe)
            szDocRespuesta = ""
            ' The request is built from the competition id alone, in the same COM= form used by
            ' the pending-send routines.
            Call Generar_Fichero_Para_Envio_Automatico(bdMySqlM, idCompe, "QUC", cabParamCalendariaCsv)
        End If
    End Sub
End Module

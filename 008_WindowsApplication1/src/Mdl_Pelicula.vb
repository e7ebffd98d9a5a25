''' <summary>
''' Imports one match's event XML into a per-match Access database and builds its event film there.
''' ImportarF24 reads the game ids from the first Games/Game node, finds the match in Calendario
''' over bdMySQL, and creates and fills the match database when it is missing. It then reopens the
''' database into the shared bdPartidoADO, reloads team data and rewrites both lineups; only if that
''' returns 0 does it run CrearPelicula, which hands each event to a handler chosen by type_id. The
''' helpers share strF24, StrEquiposPOP, strJugada, strTiempoF24 and bdPartidoADO, so team ids and
''' the open connection must be set before any lineup or film row is written. Most errors are logged
''' and mailed where they occur.
''' </summary>
Module Mdl_Pelicula

    Private XmlFileEv As System.Xml.XmlDocument 'Este es el que mas nos interesa. Pero para rellenar los datos generales, necesitaremos acceder a al Match Info o al Match Data.
    Private XmlEvents As System.Xml.XmlNodeList 'Es el lugar de las estadisticas
    Private XmlJug As System.Xml.XmlNodeList
    Private XmlData As System.Xml.XmlNodeList

    ''' <summary>
    ''' strIdJug, strPos and strDor are parallel arrays split from one lineup event's comma lists.
    ''' ActualizarAlineaciones reads entry i of each for the same player, so the three lists must
    ''' have matching lengths and order.
    ''' </summary>
    Private strIdJug() As String
    Private strPos() As String
    Private strDor() As String

    ''' <summary>
    ''' Runs the whole import for one file. A file that cannot be loaded is logged and mailed with
    ''' its path, and nothing else happens. Any later exception lands in the outer handler, which
    ''' logs and mails the same way, so a missing Calendario row or an unreadable attribute ends the
    ''' import without rethrowing.
    ''' </summary>
    Public Sub ImportarF24(sFicheroProcesar As String)
        '*****************************************************************************************'
        'Leemos el fichero con xml con el load y le pasamos al defaut Xmlns
        'Para que luego nos optimize el filtroo.
        '*****************************************************************************************'
        Try
            XmlFileEv = New System.Xml.XmlDocument
            WriteLog("Info: Starting to process the file " + sFicheroProcesar, 2)
            ' XmlDocument.Load parses the whole file into memory; a missing file or malformed XML
            ' throws here and goes to the handler below.
            XmlFileEv.Load(sFicheroProcesar)
        Catch ex As Exception
            WriteLog("ImportarF24: No se ha podido cargar el archivo: " + sFicheroProcesar + " Err:" + ex.ToString, 1)
            Dim sMsg As String
            sMsg = "El partido correspondiente al archivo " + sFicheroProcesar + " (adjunto al correo) no se ha podido cargar. El partido correspondiente no se importa. Error: " + ex.ToString
            EnviarcorreoElvitraEs(sFicheroProcesar, "ERROR Importando partido!!!", sMsg)
            Exit Sub
        End Try

        Try
            ' Shared graphic and team state is reset before any value from this file is written
            ' into it.
            ResetDatosGrafico()
            ResetStrEquipos()

            ' Match data is read from the first Games/Game node only. An attribute missing there
            ' makes SelectSingleNode return Nothing, and the .Value access throws into the outer
            ' handler.
            XmlEvents = XmlFileEv.SelectNodes("Games/Game")
            'Rellenamos los datos del partido
            strF24.idParElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@id").Value)
            strF24.idCompeElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_id").Value)
            strF24.idSeason = Trim(XmlEvents.Item(0).SelectSingleNode("@season_id").Value)
            strF24.nbLocElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@home_team_name").Value)
            strF24.nbVisElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@away_team_name").Value)
            strF24.nbCompeElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_name").Value)
            strF24.idLocElvitra = Trim(XmlEvents(0).SelectSingleNode("@home_team_id").Value)
            strF24.idVisElvitra = Trim(XmlEvents(0).SelectSingleNode("@away_team_id").Value)
            ' strF24 carries these ids to every later step. RellenarEstructurasDePartido later
            ' copies idLocElvitra and idVisElvitra into StrEquiposPOP again.
            strF24.nbFicheroPar = sFicheroProcesar
            strF24.elvitraAttendance = 0
            ' Both team structures get the source team ids here, so lineup processing can tell
            ' home from away by comparing team_id with idLocElvitra.
            StrEquiposPOP(0).nidOp = strF24.idLocElvitra
            StrEquiposPOP(1).nidOp = strF24.idVisElvitra
            strEquipos(0).nidOp = strF24.idLocElvitra
            strEquipos(1).nidOp = strF24.idVisElvitra
            ' Only the node list is released; XmlFileEv stays loaded for ProcesarAlineaciones and
            ' CrearPelicula.
            XmlEvents = Nothing

            Dim sSql As String
            ' CInt then CStr normalises the id, for example " 0123" becomes "123", and makes a
            ' non-numeric id throw before the query runs.
            sSql = "SELECT * FROM Calendario WHERE idCalElvitra = " + Trim(CStr(CInt(strF24.idParElvitra)))
            Dim RdoCnf As New ADODB.Recordset
            RdoCnf.Open(sSql, bdMySQL)
            ' A match that is not in Calendario closes the recordset and throws, which ends the
            ' import in the outer handler.
            If Not RdoCnf.EOF Then
                strF24.idCompe = RdoCnf.Fields("idCompe").Value
                strF24.idPar = RdoCnf.Fields("idCal").Value
                strF24.codFase = RdoCnf.Fields("CodFase").Value
                strF24.iJornada = RdoCnf.Fields("Jornada").Value
                ' BaseCompe names the competition database after idCompe padded to five digits,
                ' e.g. 12 gives 00012.mdb.
                strF24.BaseCompe = DiscoBase + "\Drasara\BasesDatos\" + String.Format("{0:00000}", RdoCnf.Fields("idCompe").Value) + ".mdb"
                ' nbBasePar is built as competition(5)_phase(2)_matchday(2)_home(4)_away(4).Mdb.
                ' For example, idCompe 12, CodFase 0, Jornada 38, idLoc 7 and idVis 1204 give
                ' 00012_00_38_0007_1204.Mdb.
                strF24.nbBasePar = String.Format("{0:00000}", RdoCnf.Fields("idCompe").Value) + "_"
                strF24.nbBasePar = strF24.nbBasePar + String.Format("{0:00}", RdoCnf.Fields("CodFase").Value) + "_"
                strF24.nbBasePar = strF24.nbBasePar + String.Format("{0:00}", RdoCnf.Fields("Jornada").Value) + "_"
                strF24.nbBasePar = strF24.nbBasePar + String.Format("{0:0000}", RdoCnf.Fields("idLoc").Value) + "_"
                strF24.nbBasePar = strF24.nbBasePar + String.Format("{0:0000}", RdoCnf.Fields("idVis").Value) + ".Mdb"
                ' The file name is then prefixed with a per-competition folder under DiscoBase, so
                ' each idCompe has one folder.
                strF24.nbBasePar = DiscoBase + "\Drasara\Partidos\" + String.Format("{0:00000}", RdoCnf.Fields("idCompe").Value) + "\" + strF24.nbBasePar
                strF24.idLoc = RdoCnf.Fields("idLoc").Value
                strF24.idVis = RdoCnf.Fields("idVis").Value
                ' The folder is created if it is absent, so CrearBaseSegunModelo can write the new
                ' database into it.
                If Not My.Computer.FileSystem.DirectoryExists(DiscoBase + "\Drasara\Partidos\" + String.Format("{0:00000}", RdoCnf.Fields("idCompe").Value)) Then
                    My.Computer.FileSystem.CreateDirectory(DiscoBase + "\Drasara\Partidos\" + String.Format("{0:00000}", RdoCnf.Fields("idCompe").Value))
                End If
            Else
                RdoCnf.Close()
                Throw New Exception("No existe en calendario el partido " + strF24.idParElvitra)
            End If
            RdoCnf.Close()
            RdoCnf = Nothing

            'Comprobamos si existe la base .
            If Not My.Computer.FileSystem.FileExists(strF24.nbBasePar) Then
                Try
                    ' Copies the model database to the match path; the model file must exist under
                    ' DiscoBase.
                    CrearBaseSegunModelo(DiscoBase + "\Drasara\BasesDatos\BaseModeloPartidoIntegracion_V6.mdb", strF24.nbBasePar)
                    bdPartidoADO = AbrirBaseAccessEnAdo(DiscoBase, strF24.nbBasePar)
                    ' The language texts are optional: bExisteTablaTextos records whether the file
                    ' was found and loaded.
                    bExisteTablaTextos = False
                    If My.Computer.FileSystem.FileExists("c:\drasara\config\GS_FUTBOL_IDIOMAS_0.Xml") Then
                        bExisteTablaTextos = True
                        CargarTextosPelicula("c:\drasara\config\GS_FUTBOL_IDIOMAS_0.Xml")
                    End If
                    ' RellenarDatosGeneralesMySqlAdo catches its own errors, so its success is
                    ' judged afterwards by whether DatosGenerales got a row.
                    RellenarDatosGeneralesMySqlAdo(bdPartidoADO)
                    Dim RdoChk As New ADODB.Recordset
                    RdoChk.Open("SELECT * FROM DatosGenerales", bdPartidoADO)
                    Dim bHayDatos As Boolean = Not RdoChk.EOF
                    RdoChk.Close()
                    ' The connection is closed here and reopened below, so a new database and an
                    ' existing one follow the same path from then on.
                    bdPartidoADO.Close()
                    If Not bHayDatos Then
                        ' Without general data the database is removed, so a later import creates it again.
                        My.Computer.FileSystem.DeleteFile(strF24.nbBasePar)
                        Exit Sub
                    End If
                Catch ex As Exception
                    ' The connection is closed only when its State has the adStateOpen bit,
                    ' because Close on a closed ADO connection raises an error.
                    If Not IsNothing(bdPartidoADO) AndAlso (bdPartidoADO.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then bdPartidoADO.Close()
                    WriteLogPartido("No se puede abrir: " + strF24.nbBasePar + ". Error: " + ex.ToString, 1)
                    EnviarcorreoElvitraEs("", "Error importando partido " + strF24.PartidoActivo, "ImportarF24 " + sFicheroProcesar + " Creando y rellenando los datos generales. Err: " + ex.ToString)
                    Exit Sub
                End Try
            End If

            ' Reopens the match database into the shared bdPartidoADO that every lineup and film
            ' helper uses. AbrirBaseAccessEnAdo returns Nothing on failure after logging and
            ' mailing, and the rest is then skipped.
            bdPartidoADO = AbrirBaseAccessEnAdo(DiscoBase, strF24.nbBasePar)

            If Not IsNothing(bdPartidoADO) Then

                ' Reloads ids, names and kits from DatosGenerales, so StrEquiposPOP is filled even
                ' when the database already existed and RellenarDatosGeneralesMySqlAdo did not
                ' run.
                RellenarEstructurasDePartido(bdPartidoADO)

                'Proceso las alineaciones.
                If ProcesarAlineaciones(XmlFileEv) = 0 Then
                    ' CrearPelicula reads the same loaded document, so the events are parsed only
                    ' once.
                    CrearPelicula(XmlFileEv)
                    ' EstadoPartido is shared state read after CrearPelicula; only the value 7
                    ' leads to saving the graphic data and updating the season lineups.
                    If EstadoPartido = 7 Then
                        GrabarDatosGrafico()
                        ActualizarAlineacionEnJugadoresTemporadas()
                    End If
                End If
                bdPartidoADO.Close()
            End If
        Catch ex As Exception
            WriteLog("ImportarF24: No se ha podido cargar el archivo: " + sFicheroProcesar + " Err:" + ex.ToString, 1)
            Dim sMsg As String
            sMsg = "El partido correspondiente al archivo " + sFicheroProcesar + " (adjunto al correo) no se ha podido cargar. El partido correspondiente no se importa. Error: " + ex.ToString
            EnviarcorreoElvitraEs(sFicheroProcesar, "ERROR Importando partido!!!", sMsg)
        End Try

        Try
            ' Releases the document whatever happened in the second block.
            XmlFileEv = Nothing
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Writes the single DatosGenerales row of the match database from the calendar, competition
    ''' and stadium rows for strF24.idCompe and strF24.idPar. An existing row is overwritten field
    ''' by field; otherwise one is added, so the table keeps one row. Errors and a missing calendar
    ''' row are logged and mailed but not raised, and ImportarF24 detects them by finding
    ''' DatosGenerales empty.
    ''' </summary>
    Public Sub RellenarDatosGeneralesMySqlAdo(ByVal bdPart As ADODB.Connection)
        Dim sSql As String
        Dim RdoCnf As ADODB.Recordset = Nothing
        Dim i As Int16

        Try
            RdoCnf = New ADODB.Recordset
            ' The three tables are joined in the WHERE clause. A calendar row whose idestadio has
            ' no Estadios row gives no result and is reported as missing.
            sSql = "SELECT Calendario.*, Competiciones.nbCompe, Competiciones.idTipoCompe, Competiciones.idCompeUnico, Competiciones.Temporada, Estadios.nbEstadio, Estadios.Capacidad FROM Calendario, Competiciones, Estadios"
            sSql = sSql + " WHERE Calendario.idCompe = " + Trim(strF24.idCompe)
            sSql = sSql + " AND idCal = " + Trim(strF24.idPar)
            sSql = sSql + " AND Calendario.idCompe = Competiciones.idCompe"
            sSql = sSql + " AND Calendario.idestadio = Estadios.idEstadio"

            RdoCnf.Open(sSql, bdMySQL)
            If Not RdoCnf.EOF Then

                sSql = "SELECT * FROM DatosGenerales"
                Dim RdoDat As New ADODB.Recordset
                ' Opened with a dynamic cursor and optimistic locking, so the same recordset can
                ' be edited or extended and then saved by Update at the end.
                RdoDat.Open(sSql, bdPart, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Not RdoDat.EOF Then
                    'Update
                Else
                    'Insert
                    RdoDat.AddNew()
                End If

                ' Each lookup below is a separate query on bdMySQL. An exception in any of them
                ' leaves the handler to run before Update, so the row is not saved.
                RdoDat.Fields("PACOIL").Value = GetPACOIFromMySql(bdMySQL, RdoCnf.Fields("idLoc").Value)
                RdoDat.Fields("PACOIV").Value = GetPACOIFromMySql(bdMySQL, RdoCnf.Fields("idVis").Value)
                RdoDat.Fields("TVs").Value = GetTelevisiones(bdMySQL, RdoCnf.Fields("idTV").Value)
                RdoDat.Fields("TEQU").Value = GetTipoEquipoFromMySql(bdMySQL, strF24.idCompe)
                RdoDat.Fields("idDeporte").Value = RdoCnf.Fields("idTipoCompe").Value
                RdoDat.Fields("LEqui").Value = GetEquipacionesEquiposMysql(bdMySQL, strF24.idCompe, strF24.idLoc)
                RdoDat.Fields("VEqui").Value = GetEquipacionesEquiposMysql(bdMySQL, strF24.idCompe, strF24.idVis)
                ' The chosen kits are also kept in StrEquiposPOP for RellenarTablaEquipos.
                StrEquiposPOP(0).kit = RdoDat.Fields("LEqui").Value
                StrEquiposPOP(1).kit = RdoDat.Fields("VEqui").Value

                RdoDat.Fields("TipoCompeticion").Value = RdoCnf.Fields("idTipoCompe").Value
                RdoDat.Fields("CodCompeticion").Value = strF24.idCompe
                ' Competicion is the competition id padded to five digits, the same form used in
                ' the database paths.
                RdoDat.Fields("Competicion").Value = String.Format("{0:00000}", strF24.idCompe)
                ' Nombre keeps the path from "\Drasara\Partidos\" onwards, placed on drive c:.
                ' The search ignores case, but Mid copies the original text. Example:
                ' "D:\Drasara\Partidos\00012\x.Mdb" becomes
                ' "c:\Drasara\Partidos\00012\x.Mdb".
                i = InStr(UCase(strF24.nbBasePar), UCase("\Drasara\Partidos\"))
                If i > 0 Then
                    RdoDat.Fields("Nombre").Value = "c:" + Mid(strF24.nbBasePar, i)
                Else
                    RdoDat.Fields("Nombre").Value = strF24.nbBasePar
                End If
                RdoDat.Fields("Descripcion").Value = Trim(RdoCnf.Fields("nbCompe").Value)
                RdoDat.Fields("EquipoLocal").Value = Trim(RdoCnf.Fields("nbLoc").Value)
                strF24.nbLoc = Trim(RdoCnf.Fields("nbLoc").Value)
                strF24.nbVis = Trim(RdoCnf.Fields("nbVis").Value)
                RdoDat.Fields("CodLocal").Value = RdoCnf.Fields("idLoc").Value
                RdoDat.Fields("EquipoVisitante").Value = Trim(RdoCnf.Fields("nbVis").Value)
                RdoDat.Fields("CodVisitante").Value = RdoCnf.Fields("idVis").Value
                Dim sNomEntrenador As String
                sNomEntrenador = ""
                ' GetEntrenadorMySql returns the coach id and passes the name back through
                ' sNomEntrenador, which is stored in the matching name field; the same variable is
                ' reused for the visitor call.
                RdoDat.Fields("CodEntrenadorLocal").Value = GetEntrenadorMySql(RdoCnf.Fields("idLoc").Value, sNomEntrenador)
                RdoDat.Fields("EntrenadorLocal").Value = sNomEntrenador
                RdoDat.Fields("CodEntrenadorVisitante").Value = GetEntrenadorMySql(RdoCnf.Fields("idVis").Value, sNomEntrenador)
                RdoDat.Fields("EntrenadorVisitante").Value = sNomEntrenador
                ' Phase 0 stores the matchday in Jornada; any other phase stores it in
                ' JornadaFase, and the other field gets 0. RellenarEstructurasDePartido adds both
                ' fields to get the matchday.
                If RdoCnf.Fields("CodFase").Value = 0 Then
                    RdoDat.Fields("Jornada").Value = RdoCnf.Fields("Jornada").Value
                    RdoDat.Fields("JornadaFase").Value = 0
                Else
                    RdoDat.Fields("JornadaFase").Value = RdoCnf.Fields("Jornada").Value
                    RdoDat.Fields("Jornada").Value = 0
                End If
                RdoDat.Fields("CodFase").Value = RdoCnf.Fields("CodFase").Value
                ' A null Grupo is written as an empty string.
                If Not IsDBNull(RdoCnf.Fields("Grupo").Value) Then
                    RdoDat.Fields("Grupo").Value = Trim(RdoCnf.Fields("Grupo").Value)
                Else
                    RdoDat.Fields("Grupo").Value = ""
                End If
                RdoDat.Fields("Estadio").Value = Trim(RdoCnf.Fields("nbEstadio").Value)
                RdoDat.Fields("CodEstadio").Value = RdoCnf.Fields("idEstadio").Value
                RdoDat.Fields("Capacidad").Value = RdoCnf.Fields("Capacidad").Value

                ' Fecha is read as yyyymmdd text and stored as yyyy/mm/dd by cutting characters
                ' 1-4, 5-6 and 7-8. FechaHoy is split the same way below.
                RdoDat.Fields("Fecha").Value = Mid(Trim(RdoCnf.Fields("Fecha").Value), 1, 4) + "/" + Mid(Trim(RdoCnf.Fields("Fecha").Value), 5, 2) + "/" + Mid(Trim(RdoCnf.Fields("Fecha").Value), 7, 2)
                RdoDat.Fields("Hora").Value = Trim(RdoCnf.Fields("Hora").Value)
                Dim sNbArb As String

                sNbArb = ""
                ' GetArbitroMySql is called with roles 1 to 4 for the referee, two assistants and
                ' the fourth official. It returns the id and passes the name back through sNbArb,
                ' which is cleared before each call.
                RdoDat.Fields("IDArbitro").Value = GetArbitroMySql(strF24.idCompe, RdoCnf.Fields("idCal").Value, 1, sNbArb)
                RdoDat.Fields("Arbitro").Value = sNbArb

                sNbArb = ""
                RdoDat.Fields("IDAsistente1").Value = GetArbitroMySql(strF24.idCompe, RdoCnf.Fields("idCal").Value, 2, sNbArb)
                RdoDat.Fields("Asistente1").Value = sNbArb

                sNbArb = ""
                RdoDat.Fields("IDAsistente2").Value = GetArbitroMySql(strF24.idCompe, RdoCnf.Fields("idCal").Value, 3, sNbArb)
                RdoDat.Fields("Asistente2").Value = sNbArb

                sNbArb = ""
                RdoDat.Fields("IDCuartoArbitro").Value = GetArbitroMySql(strF24.idCompe, RdoCnf.Fields("idCal").Value, 4, sNbArb)
                RdoDat.Fields("CuartoArbitro").Value = sNbArb

                ' Both documenter slots get the fixed id -10 and a fixed name.
                RdoDat.Fields("NIDDocumentador1").Value = -10
                RdoDat.Fields("Documentador1").Value = "PrivoTec"
                RdoDat.Fields("NIDDocumentador2").Value = -10
                RdoDat.Fields("Documentador2").Value = "PrivoTec"

                RdoDat.Fields("FechaDocumentacion").Value = Mid(FechaHoy, 1, 4) + "/" + Mid(FechaHoy, 5, 2) + "/" + Mid(FechaHoy, 7, 2)
                RdoDat.Fields("IDPAR").Value = strF24.idPar
                RdoDat.Fields("CodTV").Value = RdoCnf.Fields("idTV").Value

                RdoDat.Fields("Flow").Value = -1

                RdoDat.Fields("LocalCorto").Value = GetNombreCortoMysql(RdoCnf.Fields("idLoc").Value)
                RdoDat.Fields("VisitanteCorto").Value = GetNombreCortoMysql(RdoCnf.Fields("idVis").Value)
                RdoDat.Fields("VersionPrograma").Value = "MIX Importado Elvitra"
                RdoDat.Fields("TipoPartido").Value = 1
                RdoDat.Fields("idUnico").Value = RdoCnf.Fields("idCompeUnico").Value

                RdoDat.Fields("idTemp").Value = RdoCnf.Fields("Temporada").Value
                ' Narrado is 1 only when GSDirecto is 3; GSDirecto itself is copied to NivelDoc
                ' below.
                If RdoCnf.Fields("GSDirecto").Value = 3 Then
                    RdoDat.Fields("Narrado").Value = 1
                Else
                    RdoDat.Fields("Narrado").Value = 0
                End If
                RdoDat.Fields("NumeroEspectadores").Value = 0
                RdoDat.Fields("NumeroEspectadores").Value = 0
                RdoDat.Fields("PorcentajeOcupacion").Value = 0
                RdoDat.Fields("TAtmos").Value = 0
                RdoDat.Fields("NivelDoc").Value = RdoCnf.Fields("GSDirecto").Value

                'CAMPOS IMPORTANTES
                RdoDat.Fields("CodEstadoPartido").Value = 0
                ' The match clock, the part durations and the possession and play counters start
                ' at 0, so a rewritten row carries no totals from an earlier import.
                RdoDat.Fields("NSegundosTotales").Value = 0
                RdoDat.Fields("DuracionPartido").Value = 0
                RdoDat.Fields("Parte").Value = 0
                RdoDat.Fields("MinutoPartido").Value = 0
                RdoDat.Fields("SegundoPartido").Value = 0
                RdoDat.Fields("NSegundos1Parte").Value = 0
                RdoDat.Fields("NSegundos2Parte").Value = 0
                RdoDat.Fields("NSegundos3Parte").Value = 0
                RdoDat.Fields("NSegundos4Parte").Value = 0
                RdoDat.Fields("TPosesionLocal").Value = 0
                RdoDat.Fields("TPosesionVisitante").Value = 0
                RdoDat.Fields("TJuegoParado").Value = 0
                RdoDat.Fields("NPosesionesLocal").Value = 0
                RdoDat.Fields("NPosesionesVisitante").Value = 0
                RdoDat.Fields("NJugadasLocal").Value = 0
                RdoDat.Fields("NJugadasVisitante").Value = 0

                ' Team ids and names are copied into strF24 and StrEquiposPOP from the calendar,
                ' replacing what was set before. sLV marks index 0 as home and 1 as away.
                strF24.idLoc = RdoCnf.Fields("idLoc").Value
                strF24.idVis = RdoCnf.Fields("idVis").Value
                strF24.nbLoc = Trim(RdoCnf.Fields("nbLoc").Value)
                strF24.nbVis = Trim(RdoCnf.Fields("nbVis").Value)
                StrEquiposPOP(0).nidGs = RdoCnf.Fields("idLoc").Value
                StrEquiposPOP(1).nidGs = RdoCnf.Fields("idVis").Value
                StrEquiposPOP(0).sNom = Trim(RdoCnf.Fields("nbLoc").Value)
                StrEquiposPOP(1).sNom = Trim(RdoCnf.Fields("nbVis").Value)
                StrEquiposPOP(0).sLV = "L"
                StrEquiposPOP(1).sLV = "V"
                ' Update saves either the edited row or the newly added one.
                RdoDat.Update()
                RdoDat.Close()
                RdoDat = Nothing
            Else
                WriteLogPartido("Error: RellenarDatosGeneralesMySqlAdo: No existe en calendario en la base OPtaes. Sql: " + sSql, 1)
                EnviarcorreoElvitraEs("", "Error Importando partido", "Error: RellenarDatosGeneralesMySqlAdo: No existe en calendario en la base OPtaes. Sql: " + sSql)
            End If

        Catch ex As Exception
            WriteLogPartido("Error: RellenarDatosGeneralesMySqlAdo: " + ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error Importando partido", "Error: RellenarDatosGeneralesMySqlAdo: " + ex.ToString)
        Finally
            ' The Finally block closes the calendar recordset on every path, including the error
            ' path, but only if it is still open.
            If Not IsNothing(RdoCnf) AndAlso (RdoCnf.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then RdoCnf.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Splits a full path into folder and base name, then opens the database through ADOconnection.
    ''' Example: sDisco "D:" and "D:\Drasara\Partidos\00012\00012_01_07_0045_0308.Mdb" give the
    ''' base "00012_01_07_0045_0308" and the folder "\DRASARA\PARTIDOS\00012\". Returns Nothing
    ''' on failure, after logging and mailing.
    ''' </summary>
    Public Function AbrirBaseAccessEnAdo(ByVal sDisco As String, ByVal szBase As String) As ADODB.Connection
        Dim bdAdo As ADODB.Connection = Nothing
        Dim bdCnf As Int16
        Dim sNbBase As String
        Dim sCamino As String
        ' InStrRev finds the last backslash, so everything after it is the file name and
        ' everything up to and including it is the folder.
        bdCnf = InStrRev(szBase, "\") 'Buscamos la última barra.
        If bdCnf <> 0 Then
            'Viene con el camino, solo nos quedamos con el nombre de la base y quitamos el .mdb
            sNbBase = Mid(szBase, bdCnf + 1)
            ' Upper-casing before Replace makes the extension match in any case; the base name is
            ' therefore passed on in upper case.
            sNbBase = Replace(UCase(sNbBase), ".MDB", "")
            'Obtenemos el camino
            sCamino = Mid(szBase, 1, bdCnf)
        Else
            'No viene con el camino, directamente el nombre de la base.
            sNbBase = szBase
            'Quitamos el .mbd
            sNbBase = Replace(UCase(sNbBase), ".MDB", "")
            sCamino = ""
        End If
        ' The drive prefix is removed from the upper-cased folder, leaving a folder relative to
        ' sDisco; a folder that does not contain sDisco keeps its full text.
        sCamino = Replace(UCase(sCamino), UCase(sDisco), "")
        Try
            Dim Cnn As ADOconnection
            Cnn = New ADOconnection
            bdAdo = Cnn.OpenDatabase(sDisco, sCamino, sNbBase, 5)
        Catch ex As Exception
            WriteLog("Error: AbrirBaseAccessEnAdo: " + ex.ToString, 1)
            EnviarcorreoElvitraEs("", "ERROR abriendo Base Partido", "NO se ha podidos abrir la Base de partido: " + szBase + ". Error: " + ex.ToString)
            bdAdo = Nothing
        End Try
        Return bdAdo
    End Function

    ''' <summary>
    ''' Scans the events for lineup events (type_id 34) and writes each side's lineup through
    ''' ActualizarAlineaciones. If fewer than two sides succeed, it returns 1000 and does nothing
    ''' else. With two sides, it rewrites the team table, clears the goal tables and calls
    ''' BorrarPelicula before CrearPelicula runs. Any exception returns 3000.
    ''' </summary>
    Public Function ProcesarAlineaciones(XmlF24 As System.Xml.XmlDocument) As Integer
        Dim i As Int16
        Dim idEquipo As Integer
        Dim idLocVis As Integer
        Dim iNumEquipos As Int16
        Dim iCodRet As Integer
        Dim sQue As String
        Dim XmlEvs As System.Xml.XmlNodeList

        Try
            iCodRet = 0
            iNumEquipos = 0
            'obtenemos todos los eventos.
            XmlEvs = XmlF24.SelectNodes("Games/Game/Event")
            For i = 0 To XmlEvs.Count - 1
                ' type_id is parsed with CInt, so an event without a numeric type_id throws and
                ' ends the scan with 3000.
                If CInt(Trim(XmlEvs.Item(i).SelectSingleNode("@type_id").Value)) = 34 Then
                    'Comprobamos que tengamos el sistema de juego
                    sQue = GetQualifierValue(XmlEvs(i), 130)
                    ' Any team_id that is not the home id counts as the away side, idLocVis 2.
                    idEquipo = Trim(XmlEvs.Item(i).SelectSingleNode("@team_id").Value)
                    If idEquipo = strF24.idLocElvitra Then
                        idLocVis = 1
                    Else
                        idLocVis = 2
                    End If
                    ' Without a numeric qualifier 130, the side gets Sis 21 and SisElvitra 2.
                    If IsNumeric(sQue) Then
                        'Lo pasamos a valor Gs
                        StrEquiposPOP(idLocVis - 1).Sis = GetSistemaGs(sQue)
                        StrEquiposPOP(idLocVis - 1).SisElvitra = sQue
                    Else
                        StrEquiposPOP(idLocVis - 1).Sis = 21 '441
                        StrEquiposPOP(idLocVis - 1).SisElvitra = 2 '4412
                    End If
                    ' Qualifiers 30, 131 and 59 hold the player ids, positions and shirt numbers
                    ' as comma lists in the same order.
                    sQue = GetQualifierValue(XmlEvs(i), 30)
                    strIdJug = Split(sQue, ",")

                    sQue = GetQualifierValue(XmlEvs(i), 131)
                    strPos = Split(sQue, ",")

                    sQue = GetQualifierValue(XmlEvs(i), 59)
                    strDor = Split(sQue, ",")

                    ' A failed side sets 1000 but the scan continues. A later success resets the
                    ' code to 0, and the final count check decides the result.
                    If ActualizarAlineaciones(idLocVis) = 0 Then
                        iNumEquipos = iNumEquipos + 1
                        iCodRet = 0
                    Else
                        iCodRet = 1000
                    End If
                End If

                ' The scan stops after two successful sides, so later lineup events in the file
                ' are not processed.
                If iNumEquipos = 2 Then Exit For
            Next
            XmlEvs = Nothing

            If iNumEquipos < 2 Then
                iCodRet = 1000
                Return iCodRet
            End If
            ' These run only after both lineups are in place. The team table needs Sis and kit for
            ' both sides.
            RellenarTablaEquipos()
            VaciarTablasGoles()
            BorrarPelicula()

        Catch ex As Exception
            WriteLogPartido("Error: ProcesarAlineaciones: " + ex.ToString, 1)
            iCodRet = 3000
        End Try
        Return iCodRet
    End Function

    ''' <summary>
    ''' Replaces one side's lineup in AlineacionPel by mark and sweep. Every existing row of the
    ''' side is flagged Borrado = 1, each listed player is updated or inserted with Borrado = 0, and
    ''' rows still flagged at the end are deleted. idLV is 1 for home and 2 for away and indexes
    ''' StrEquiposPOP as idLV - 1. Returns 0, 2000 when fewer than 11 players were listed, or 1000
    ''' on any exception.
    ''' </summary>
    Public Function ActualizarAlineaciones(ByVal idLV As Int16) As Object
        Dim RdoAli As ADODB.Recordset
        Dim sSql As String
        Dim i As Int16
        Dim idDemar As Int16
        Dim j As Int16
        Dim iTotalJug As Int16

        ActualizarAlineaciones = 0 'OK
        iTotalJug = 0
        Try
            '****************************************************************'
            'Comprobamos si ya hay alineación para ese idLV
            '****************************************************************'

            sSql = "SELECT * FROM AlineacionPel WHERE CodLV = " + Trim(CStr(idLV))
            RdoAli = New ADODB.Recordset
            RdoAli.Open(sSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' Rows are flagged rather than deleted, so listed players keep their rows and only the
            ' others are removed in the final sweep.
            While (Not RdoAli.EOF)
                RdoAli.Fields("Borrado").Value = 1
                RdoAli.Update()
                RdoAli.MoveNext()
            End While
            RdoAli.Close()
            RdoAli = Nothing

            '****************************************************************'
            'Metemos la nueva.
            '****************************************************************'
            For i = 0 To strIdJug.Count - 1
                ' i indexes strIdJug, strPos and strDor together. CInt and CShort throw on a
                ' non-numeric entry, which ends the method with 1000.
                iTotalJug = iTotalJug + 1
                ' The player is matched by idElvitra alone. An existing row therefore keeps its
                ' CodLV, team and name; only PSIS, Dorsal, position and times change.
                sSql = "SELECT * FROM AlineacionPel WHERE idElvitra = " + Trim(CStr(CInt(strIdJug(i))))
                RdoAli = New ADODB.Recordset
                RdoAli.Open(sSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Not RdoAli.EOF Then
                    'Ya existe el jugador. Actualizamos: PSIS, dor, borrado
                    RdoAli.Fields("PSIS").Value = GetGSPosicionMySql(StrEquiposPOP(idLV - 1).SisElvitra, CShort(strPos(i)))
                    RdoAli.Fields("Dorsal").Value = CShort(strDor(i))
                    RdoAli.Fields("Borrado").Value = 0
                    ' Starters get Puesto T, CodPuesto 1 and TiempoEntra 0; substitutes get R,
                    ' CodPuesto 10 and TiempoEntra -1. ActualizarAlineacionCambio and
                    ' ActualizarEnAlineacion later move players from these states.
                    If RdoAli.Fields("PSIS").Value <> 0 Then
                        RdoAli.Fields("Puesto").Value = "T"
                        RdoAli.Fields("CodPuesto").Value = 1
                        RdoAli.Fields("TiempoEntra").Value = 0
                        RdoAli.Fields("TiempoSale").Value = -1
                        RdoAli.Fields("Tiempo").Value = -1
                    Else
                        RdoAli.Fields("Puesto").Value = "R"
                        RdoAli.Fields("CodPuesto").Value = 10
                        RdoAli.Fields("TiempoEntra").Value = -1
                        RdoAli.Fields("TiempoSale").Value = -1
                        RdoAli.Fields("Tiempo").Value = -1
                    End If
                    RdoAli.Fields("Borrado").Value = 0
                Else
                    'No existe, lo creamos.
                    RdoAli.AddNew()
                    RdoAli.Fields("Borrado").Value = 0
                    Dim sNbJug As String = ""
                    'Buscamos el id de Gs del jugador
                    RdoAli.Fields("idElvitra").Value = CInt(strIdJug(i))
                    RdoAli.Fields("NIDJugador").Value = GetDatosJugadorMySql(RdoAli.Fields("idElviTra").Value, sNbJug, idDemar)
                    RdoAli.Fields("CodDemarcacion").Value = idDemar
                    RdoAli.Fields("Jugador").Value = sNbJug
                    RdoAli.Fields("CodigoEquipo").Value = StrEquiposPOP(idLV - 1).nidGs
                    RdoAli.Fields("NombreEquipo").Value = StrEquiposPOP(idLV - 1).sNom
                    RdoAli.Fields("PSIS").Value = GetGSPosicionMySql(StrEquiposPOP(idLV - 1).SisElvitra, CShort(strPos(i)))
                    RdoAli.Fields("Dorsal").Value = CShort(strDor(i))
                    RdoAli.Fields("CodLV").Value = idLV

                    ' Demarcation 1 marks the goalkeeper with Portero -1, which reads as True;
                    ' IfJugadorPortero and GetIdPorteroElvitra depend on this. Codes 2 to 4 map to
                    ' defender, midfielder and forward, and any other code is written as
                    ' midfielder.
                    Select Case idDemar
                        Case 1
                            RdoAli.Fields("Demarcacion").Value = "Portero"
                            RdoAli.Fields("Portero").Value = -1
                        Case 2
                            RdoAli.Fields("Portero").Value = 0
                            RdoAli.Fields("Demarcacion").Value = "Defensa"
                        Case 3
                            RdoAli.Fields("Portero").Value = 0
                            RdoAli.Fields("Demarcacion").Value = "Centrocampista"
                        Case 4
                            RdoAli.Fields("Portero").Value = 0
                            RdoAli.Fields("Demarcacion").Value = "Delantero"
                        Case Else
                            RdoAli.Fields("Portero").Value = 0
                            RdoAli.Fields("Demarcacion").Value = "Centrocampista"
                    End Select

                    If RdoAli.Fields("PSIS").Value <> 0 Then
                        RdoAli.Fields("Puesto").Value = "T"
                        RdoAli.Fields("CodPuesto").Value = 1
                        RdoAli.Fields("TiempoEntra").Value = 0
                        RdoAli.Fields("TiempoSale").Value = -1
                        RdoAli.Fields("Tiempo").Value = -1
                    Else
                        RdoAli.Fields("Puesto").Value = "R"
                        RdoAli.Fields("CodPuesto").Value = 10
                        RdoAli.Fields("TiempoEntra").Value = -1
                        RdoAli.Fields("TiempoSale").Value = -1
                        RdoAli.Fields("Tiempo").Value = -1
                    End If

                End If

                'Rellenamos los campos de datos acumulados del jugador:
                For j = 17 To RdoAli.Fields.Count - 1
                    ' Every column from index 17 on is reset to 0 on new and existing rows alike,
                    ' so the player's accumulated figures restart. This depends on the table
                    ' keeping those counters after its first 17 columns.
                    RdoAli.Fields(j).Value = 0
                Next
                RdoAli.Update()
                RdoAli.Close()
                RdoAli = Nothing

            Next

            ' The count is checked only after all rows were written. A short list therefore
            ' returns 2000 with its rows saved, and the side's old rows stay flagged Borrado = 1
            ' instead of being deleted.
            If iTotalJug < 11 Then
                WriteLogPartido("Error: ActualizarAlineaciones: Hay menos de 11 jugadores en la alineación", 1)
                ActualizarAlineaciones = 2000
                Exit Function
            End If
            '****************************************************************'
            'Borramos los que no están en el listado de gs.
            '****************************************************************'
            sSql = "SELECT * FROM AlineacionPel WHERE CodLV = " + Trim(CStr(idLV)) + " AND Borrado = 1"
            ' The sweep deletes only the rows of this side that are still flagged from the first
            ' loop.
            RdoAli = New ADODB.Recordset
            RdoAli.Open(sSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            While Not RdoAli.EOF
                RdoAli.Delete()
                RdoAli.MoveNext()
            End While
            RdoAli.Close()
            RdoAli = Nothing
        Catch ex As Exception
            ActualizarAlineaciones = 1000
            WriteLogPartido("Error: ActualizarAlineaciones: " + ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " + strF24.PartidoActivo, "Error: ActualizarAlineaciones: " + ex.ToString)
        End Try
        Return ActualizarAlineaciones
    End Function

    ''' <summary>
    ''' Looks up the internal player id, name and demarcation by source player id and the shared
    ''' CodigoDeporte. The defaults are id -1, an empty name and demarcation 3. Ids of 0 or less
    ''' skip the query and return these defaults. A player that is not found is reported by mail and
    ''' still gets the defaults, so callers store -1 instead of failing.
    ''' </summary>
    Public Function GetDatosJugadorMySql(ByVal idJugadorElvitra As Integer, ByRef nbJug As String, ByRef idDemar As Int16) As Integer
        Dim sSql As String
        Dim RdoJug As ADODB.Recordset
        Dim idJugGs As Integer
        nbJug = ""
        idDemar = 3
        idJugGs = -1
        If idJugadorElvitra > 0 Then
            Try
                sSql = "SELECT idJugador, idDemarcacion, nbJugador FROM Jugadores WHERE idJugadorElvitra = " + Trim(idJugadorElvitra)
                sSql = sSql + " AND idDeporte = " + Trim(CodigoDeporte)
                RdoJug = New ADODB.Recordset
                RdoJug.Open(sSql, bdMySQL)
                If Not RdoJug.EOF Then
                    idJugGs = RdoJug.Fields("idJugador").Value
                    nbJug = Trim(RdoJug.Fields("nbJugador").Value)
                    idDemar = RdoJug.Fields("idDemarcacion").Value
                    RdoJug.Close()
                    RdoJug = Nothing
                    Return idJugGs
                Else
                    RdoJug.Close()
                    RdoJug = Nothing
                    'El jugador no está en la base de datos. Informamos por correo.
                    EnviarcorreoElvitraEs("", "PrivoTec. Error. No existe Jugador en la base de datos: " + PartidoActivo, "En la de datos de datos Elvitra el jugador cuyo IdElvitra es: " + Trim(idJugadorElvitra) + ". Comprueba si es cierto.")

                End If
            Catch ex As Exception
                EnviarcorreoElvitraEs("", "Error. Actualizando jugador: " + PartidoActivo, "ERROR: " + ex.ToString)
            End Try
        End If
        Return idJugGs
    End Function

    ''' <summary>
    ''' Walks every event once in document order. It keeps strTiempoF24 at the time of the latest
    ''' counted event and hands each event to a handler chosen by type_id. Each event has its own
    ''' Try, so a failing event is logged and mailed with its index and the walk goes on.
    ''' ActualizarTiempoPartes and ContarJugadasPosesion run after the loop.
    ''' </summary>
    Public Sub CrearPelicula(XmlF24 As System.Xml.XmlDocument)
        Dim XmlEvents As System.Xml.XmlNodeList
        Dim i As Int16
        Dim idParte As Int32

        ' The clock state and the part flags are reset before the walk, so the handlers start from
        ' part 0.
        strTiempoF24.idEstado = 0
        strTiempoF24.parte = 0
        strTiempoF24.minuto = 0
        strTiempoF24.segundo = 0
        strTiempoF24.bInit1 = False
        strTiempoF24.bInit2 = False
        strTiempoF24.bInit3 = False
        strTiempoF24.bInit4 = False
        strTiempoF24.bInit5 = False
        strTiempoF24.bFin1 = False
        strTiempoF24.bFin2 = False
        strTiempoF24.bFin3 = False
        strTiempoF24.bFin4 = False
        strTiempoF24.bFinP = False
        strTiempoF24.timestamp = ""
        Try
            'Ponemos a 0 el tiempo de las partes.
            For i = 0 To 3
                ' By the end of the loop, Tiempopartes holds for each part the elapsed seconds of
                ' the last counted event of that part.
                Tiempopartes(i) = 0
            Next
            'obtenemos todos los eventos.
            XmlEvents = XmlF24.SelectNodes("Games/Game/Event")
            For i = 0 To XmlEvents.Count - 1
                Try
                    idParte = Trim(XmlEvents.Item(i).SelectSingleNode("@period_id").Value)
                    ' Only parts 1 to 4 move the clock, and deleted events (type 43) never change
                    ' it. Events of part 5 and above leave the clock at its last value.
                    If idParte < 5 And idParte > 0 _
                       And Not CInt(Trim(XmlEvents.Item(i).SelectSingleNode("@type_id").Value)) = 43 Then
                        'Si parte es mayor de 4 (hay 4 partes) es que estamos en prórroga.
                        'Ponemos el parte actual
                        strTiempoF24.parte = idParte
                        ' The clock is set before the dispatch below, so each handler sees its own
                        ' event's part, minute and second in strTiempoF24.
                        strTiempoF24.minuto = CInt(Trim(XmlEvents.Item(i).SelectSingleNode("@min").Value))
                        strTiempoF24.segundo = CInt(Trim(XmlEvents.Item(i).SelectSingleNode("@sec").Value))
                        Try
                            ' timestamp is optional: a missing attribute throws on .Value and is
                            ' stored as an empty string.
                            strTiempoF24.timestamp = Trim(XmlEvents.Item(i).SelectSingleNode("@timestamp").Value)
                        Catch ex As Exception
                            strTiempoF24.timestamp = ""
                        End Try

                        ' Minutes count from kick-off, so later parts subtract their start offset.
                        ' For example, part 2 at min 47 sec 30 gives 2850 - 2700 = 150 seconds;
                        ' parts 3 and 4 subtract 5400 and 6300.
                        Tiempopartes(idParte - 1) = strTiempoF24.minuto * 60 + strTiempoF24.segundo

                        Select Case idParte
                            Case 2
                                'Restamos 45'
                                Tiempopartes(1) = Tiempopartes(1) - 2700
                            Case 3
                                'Restamos 90'
                                Tiempopartes(2) = Tiempopartes(2) - 5400
                            Case 4
                                'Restamos 105
                                Tiempopartes(3) = Tiempopartes(3) - 6300
                        End Select

                    End If

                    ' Empty cases and types that are not listed are ignored. Type 34 has no
                    ' handler here because ProcesarAlineaciones already wrote the lineups.
                    ' Handlers get the whole list and the index, so they can look at neighbouring
                    ' events.
                    Select Case CInt(Trim(XmlEvents.Item(i).SelectSingleNode("@type_id").Value))
                        Case 1
                            EV_Pase(XmlEvents, i)
                        Case 2
                            EV_OffsidePass(XmlEvents, i)
                        Case 3
                            EV_TakeOn(XmlEvents, i)
                        Case 4
                            EV_Foul(XmlEvents, i)
                        Case 5
                        Case 6
                            EV_Corner(XmlEvents, i)
                        Case 7
                            EV_Tackle(XmlEvents, i)
                        Case 8
                            EV_Interception(XmlEvents, i)
                        Case 9
                        Case 10
                            EV_Save(XmlEvents, i)
                        Case 11
                            EV_Claim(XmlEvents, i)
                        Case 12
                            EV_Clearance(XmlEvents, i)
                        Case 13
                            EV_Shot_Miss(XmlEvents, i)
                        Case 14
                            EV_Shot_Post(XmlEvents, i)
                        Case 15
                            EV_Shot_Saved(XmlEvents, i)
                        Case 16
                            EV_Shot_Goal(XmlEvents, i)
                        Case 17
                            EV_Card(XmlEvents, i)
                        Case 18
                            EV_PlayerOff(XmlEvents, i)
                        Case 19
                            EV_PlayerON(XmlEvents, i)
                        Case 20
                            EV_PlayerRetired(XmlEvents, i)
                        Case 21
                        Case 22
                            EV_Player_Goalkeeper(XmlEvents, i)
                        Case 23, 25
                        Case 24
                            EV_Conditions(XmlEvents, i)
                        Case 27
                            EV_Stoppages(XmlEvents, i)
                        Case 30
                            EV_Fin_Parte(XmlEvents, i)
                        Case 32
                            EV_Inicio(XmlEvents, i)
                        Case 34
                        Case 37
                        Case 41
                            ' Types 41, 52 and 59 share one handler.
                            EV_GoalKeeper_Interviene(XmlEvents, i)
                        Case 43
                            EV_Deleted(XmlEvents, i)
                        Case 45
                            EV_Challenge(XmlEvents, i)
                        Case 49
                            EV_BallRecovery(XmlEvents, i)
                        Case 50
                            EV_Dispossessed(XmlEvents, i)
                        Case 52
                            EV_GoalKeeper_Interviene(XmlEvents, i)
                        Case 59
                            EV_GoalKeeper_Interviene(XmlEvents, i)
                        Case 61
                            EV_BallTouch(XmlEvents, i)
                        Case 26, 28, 29, 31, 33, 35, 36, 38 To 40, 42, 44, 46 To 48, 51, 53 To 58, 60, 62 To 72
                    End Select
                Catch ex As Exception
                    WriteLogPartido("Error: CrearPelicula: " + ex.ToString, 1)
                    EnviarcorreoElvitraEs("", "Error importando partido " + strF24.PartidoActivo, "Error: CrearPelicula, en el evento " + Trim(CStr(i)) + ". Error: " + ex.ToString)
                End Try
            Next
            ' Called once after the loop, when Tiempopartes holds the last time seen in each part.
            ActualizarTiempoPartes()
            ContarJugadasPosesion(XmlEvents)
            XmlEvents = Nothing
        Catch ex As Exception
            WriteLogPartido("Error: CrearPelicula: " + ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " + strF24.PartidoActivo, "Error: CrearPelicula: " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns strJugada to its empty state: ids, shirt numbers, coordinates and time become -1,
    ''' names and event ids become empty text, and counters and zone become 0. Call it before
    ''' filling a new event so AnadirAPelicula never stores values from the previous one. An empty
    ''' idEvElvitra2 makes AnadirAPelicula match on idEvElvitra alone.
    ''' </summary>
    Public Sub ResetStrJugada()
        strJugada.imp = 0
        strJugada.c1 = 0
        strJugada.c2 = 0
        strJugada.c3 = 0
        strJugada.c5 = 0
        strJugada.Ev = 0
        strJugada.idEvElvitra = ""
        strJugada.idEvElvitra2 = ""
        strJugada.idJg = -1
        strJugada.idEq = -1
        strJugada.dJG = -1
        strJugada.JG = ""
        strJugada.Eq = ""
        strJugada.cx = -1
        strJugada.cy = -1
        strJugada.cxa = -1
        strJugada.cya = -1
        strJugada.parte = -1
        strJugada.min = -1
        strJugada.sec = -1
        strJugada.idJA1 = -1
        strJugada.JA1 = ""
        strJugada.dJA1 = -1
        strJugada.idJA2 = -1
        strJugada.JA2 = ""
        strJugada.dJA2 = -1
        strJugada.px = -1
        strJugada.py = -1
        strJugada.zp = 0
        strJugada.idJA1Elvitra = 0
        strJugada.idJA2Elvitra = 0
        strJugada.idJgElvitra = 0
    End Sub

    ''' <summary>
    ''' Writes one film row for strJugada. If a row already holds idEvElvitra (or idEvElvitra2), that row
    ''' is updated, so importing the same file again does not duplicate events. Returns the row ID,
    ''' or 0 on error.
    ''' </summary>
    Public Function AnadirAPelicula() As Int32
        Dim rdoPel As ADODB.Recordset
        Dim sSql As String
        Dim lID As Int16

        Try
            ' The next ID is MAX(ID) + 1. An empty table gives a null MAX, which is read as 0, so
            ' the first row gets ID 1.
            sSql = "SELECT MAX(ID) FROM Pelicula"
            rdoPel = New ADODB.Recordset
            rdoPel.Open(sSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rdoPel.EOF Then
                If Not IsDBNull(rdoPel.Fields(0).Value) Then
                    lID = rdoPel.Fields(0).Value
                Else
                    lID = 0
                End If
            Else
                lID = 0
            End If
            rdoPel.Close()
            rdoPel = Nothing

            ' With a second event id, the row is found by either id, so an event already stored
            ' under its partner id is updated instead of added.
            If strJugada.idEvElvitra2 = "" Then
                sSql = "SELECT * FROM Pelicula WHERE idEvElvitra ='" + Replace(Trim(strJugada.idEvElvitra), "'", "''") + "'"
            Else
                sSql = "SELECT * FROM Pelicula WHERE idEvElvitra ='" + Replace(Trim(strJugada.idEvElvitra), "'", "''") + "'"
                sSql = sSql + " OR idEvElvitra2 ='" + Replace(Trim(strJugada.idEvElvitra2), "'", "''") + "'"
            End If
            rdoPel = New ADODB.Recordset
            rdoPel.Open(sSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rdoPel.EOF Then
                rdoPel.AddNew()
                rdoPel.Fields("idEvElvitra").Value = Trim(strJugada.idEvElvitra)
                rdoPel.Fields("idEvElvitra2").Value = Trim(strJugada.idEvElvitra2)
                ' Only new rows take the next ID and idJugada 0. A matched row keeps its ID, and
                ' that ID is returned.
                lID = lID + 1
                rdoPel.Fields("ID").Value = lID
                rdoPel.Fields("idJugada").Value = 0
            Else
                lID = rdoPel.Fields("ID").Value
                ' For event type 2, a rewrite that changes the main player sets idJugada to 1 on
                ' the existing row.
                If strJugada.Ev = 2 Then
                    If rdoPel.Fields("idJG").Value <> strJugada.idJg Then
                        rdoPel.Fields("idJugada").Value = 1
                    End If
                End If
            End If
            rdoPel.Fields("Borrado").Value = 0
            rdoPel.Fields("Parte").Value = strJugada.parte
            ' Minute and second are stored relative to their part through MinutoRealParte and
            ' SegundoRealParte.
            rdoPel.Fields("Minuto").Value = MinutoRealParte(strJugada.parte, strJugada.min)
            rdoPel.Fields("Segundo").Value = SegundoRealParte(strJugada.parte, strJugada.sec)

            rdoPel.Fields("idEvento").Value = strJugada.Ev
            rdoPel.Fields("idEquipo").Value = strJugada.idEq
            rdoPel.Fields("Equipo").Value = strJugada.Eq

            rdoPel.Fields("JG").Value = strJugada.JG
            rdoPel.Fields("idJG").Value = strJugada.idJg
            rdoPel.Fields("dorJG").Value = strJugada.dJG

            rdoPel.Fields("JA1").Value = strJugada.JA1
            rdoPel.Fields("idJA1").Value = strJugada.idJA1
            rdoPel.Fields("dorJA1").Value = strJugada.dJA1

            rdoPel.Fields("JA2").Value = strJugada.JA2
            rdoPel.Fields("idJA2").Value = strJugada.idJA2
            rdoPel.Fields("dorJA2").Value = strJugada.dJA2

            rdoPel.Fields("Importancia").Value = strJugada.imp
            rdoPel.Fields("CX").Value = strJugada.cx
            rdoPel.Fields("CY").Value = strJugada.cy
            rdoPel.Fields("CXA").Value = strJugada.cxa
            rdoPel.Fields("CYA").Value = strJugada.cya
            rdoPel.Fields("Zona").Value = strJugada.zp
            rdoPel.Fields("PX").Value = strJugada.px
            rdoPel.Fields("PY").Value = strJugada.py
            rdoPel.Fields("C1").Value = strJugada.c1
            rdoPel.Fields("C2").Value = strJugada.c2
            rdoPel.Fields("C3").Value = strJugada.c3
            rdoPel.Fields("Comentario").Value = ""
            ' TimeStamp is written from the shared clock inside its own Try, so a database without
            ' that column still gets the row.
            Try
                rdoPel.Fields("TimeStamp").Value = strTiempoF24.timestamp
            Catch ex As Exception

            End Try
            rdoPel.Update()
            rdoPel.Close()
            rdoPel = Nothing
        Catch ex As Exception
            WriteLogPartido("Error: AnadirAPelicula: " + ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " + strF24.PartidoActivo, "AnadirAPelicula: " + ex.ToString)
            Return 0
        End Try
        Return lID
    End Function

    ''' <summary>
    ''' Returns the shirt number stored in AlineacionPel for an internal player id, or 0 when no row
    ''' matches or on error. The id arrives as a string and goes through CInt, so a non-numeric id
    ''' fails into the handler and also returns 0.
    ''' </summary>
    Public Function GetDorsalJugador(ByVal idJugador As String) As Int32
        Dim DorsalJug As Int32
        Dim sSql As String
        Dim rdoAli As ADODB.Recordset
        Try
            DorsalJug = 0
            sSql = "SELECT Dorsal FROM AlineacionPel WHERE NIDJugador = " + Trim(CStr(CInt(idJugador)))
            rdoAli = New ADODB.Recordset
            rdoAli.Open(sSql, bdPartidoADO)
            If Not rdoAli.EOF Then
                DorsalJug = rdoAli.Fields("Dorsal").Value
            End If
            rdoAli.Close()
            rdoAli = Nothing
        Catch ex As Exception
            WriteLogPartido("Error: GetDorsalJugador: " + ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " + strF24.PartidoActivo, "Error: GetDorsalJugador: " + ex.ToString)
        End Try
        Return DorsalJug
    End Function

    ''' <summary>
    ''' Maps a foul's qualifiers to a reason code. The first present qualifier in the order 265,
    ''' 289, 264, 10, 12, 192, 242 decides, giving 6, 6, 1, 4, 7, 4 and 8; none gives 5. For
    ''' example, a node with both 10 and 12 returns 4.
    ''' </summary>
    Public Function GetRazonFalta(ByVal xmlNodo As System.Xml.XmlNode) As Int16
        Dim iRazon As Int16
        iRazon = 5
        If GetQualifier(xmlNodo, 265) Then
            iRazon = 6
        ElseIf GetQualifier(xmlNodo, 289) Then
            iRazon = 6
        ElseIf GetQualifier(xmlNodo, 264) Then
            iRazon = 1
        ElseIf GetQualifier(xmlNodo, 10) Then
            iRazon = 4
        ElseIf GetQualifier(xmlNodo, 12) Then
            iRazon = 7
        ElseIf GetQualifier(xmlNodo, 192) Then
            iRazon = 4
        ElseIf GetQualifier(xmlNodo, 242) Then
            iRazon = 8
        End If
        Return iRazon
    End Function

    ''' <summary>
    ''' Returns a body part code: qualifier 20 gives 1, 72 gives 2, 15 gives 3, and 21 or none gives
    ''' 4. The first match in that order wins.
    ''' </summary>
    Public Function GetCaracteristicaCorporal(ByVal xmlNodo As System.Xml.XmlNode) As Int16
        Dim iEmplea As Int16
        iEmplea = 4
        If GetQualifier(xmlNodo, 20) Then
            iEmplea = 1
        ElseIf GetQualifier(xmlNodo, 72) Then
            iEmplea = 2
        ElseIf GetQualifier(xmlNodo, 15) Then
            iEmplea = 3
        ElseIf GetQualifier(xmlNodo, 21) Then
            iEmplea = 4
        End If
        Return iEmplea
    End Function

    ''' <summary>
    ''' Classifies how a shot came about from its qualifiers and, for some types, fills the
    ''' assisting player and his coordinates in strJugada. The checks run in sequence and a later
    ''' match overwrites an earlier one, so 160 beats every other. For example, qualifiers 29 and 9
    ''' give 3, and 29 with 160 gives 11. Qualifier 215 gives 2 only when neither 29 nor 154 is
    ''' present.
    ''' </summary>
    Public Function GetTipoJugadaRemate(ByVal xmlNodoLst As System.Xml.XmlNodeList, ByVal indice As Int32, ByVal idEquipoRemata As Integer) As Int16
        Dim iTipoGol As Int16
        Dim sQue As String
        Dim idEvento As Int32
        Dim iDemar As Int16
        iTipoGol = 6
        If GetQualifier(xmlNodoLst(indice), 29) Then
            iTipoGol = 1
        End If
        If GetQualifier(xmlNodoLst(indice), 154) Then
            iTipoGol = 1
        End If
        If iTipoGol <> 1 Then
            If GetQualifier(xmlNodoLst(indice), 215) Then
                iTipoGol = 2
            End If
        End If
        If GetQualifier(xmlNodoLst(indice), 24) Then
            iTipoGol = 8
        End If
        If GetQualifier(xmlNodoLst(indice), 26) Then
            iTipoGol = 7
        End If
        If GetQualifier(xmlNodoLst(indice), 25) Then
            iTipoGol = 10
        End If
        If GetQualifier(xmlNodoLst(indice), 9) Then
            iTipoGol = 3
        End If
        If GetQualifier(xmlNodoLst(indice), 160) Then
            iTipoGol = 11
        End If
        Try
            ' Types 1, 8, 10 and 11 need the related event named by qualifier 55, searched by
            ' BuscarEventoPorEvent_ID for the shooting team. If the qualifier is missing, not
            ' numeric or -1, or its event is not found, the type falls back to 6. These types
            ' return here without the check below.
            If iTipoGol = 1 Or iTipoGol = 8 Or iTipoGol = 10 Or iTipoGol = 11 _
               Or iTipoGol = 12 Then
                sQue = GetQualifierValue(xmlNodoLst(indice), 55)
                If IsNumeric(sQue) Then
                    idEvento = sQue
                    If sQue <> -1 Then
                        Dim iBackFromIndice As Int16
                        iBackFromIndice = BuscarEventoPorEvent_ID(xmlNodoLst, indice, idEvento, idEquipoRemata)
                        If iBackFromIndice > -1 Then
                            ' The related event's player becomes assistant JA1 with his shirt
                            ' number, and its x and y become the assist coordinates through
                            ' GetCoordenadaGs.
                            strJugada.idJA1Elvitra = Trim(xmlNodoLst(iBackFromIndice).SelectSingleNode("@player_id").Value)
                            strJugada.idJA1 = GetDatosJugadorMySql(Trim(xmlNodoLst(iBackFromIndice).SelectSingleNode("@player_id").Value), strJugada.JA1, iDemar)
                            strJugada.dJA1 = GetDorsalJugador(strJugada.idJA1)
                            strJugada.cxa = GetCoordenadaGs(1, Trim(xmlNodoLst(iBackFromIndice).SelectSingleNode("@x").Value), False)
                            strJugada.cya = GetCoordenadaGs(2, Trim(xmlNodoLst(iBackFromIndice).SelectSingleNode("@y").Value), False)
                        Else
                            iTipoGol = 6
                        End If
                    Else
                        iTipoGol = 6
                    End If
                Else
                    iTipoGol = 6
                End If
                Return iTipoGol
            End If
            ' idEqCPie is the source id of the team other than the shooter's, so strJugada.idEq
            ' must already hold the shooter's internal team id. If BuscarEvento finds an event of
            ' that team with type 12 or 8, the type becomes 4.
            If iTipoGol = 6 Then
                Dim idEqCPie As Integer
                If strJugada.idEq = StrEquiposPOP(0).nidGs Then
                    idEqCPie = strF24.idVisElvitra
                Else
                    idEqCPie = strF24.idLocElvitra
                End If
                'Si antes ha habido un centro con el pie o un despeje con el pie:
                If BuscarEvento(xmlNodoLst, indice, idEqCPie, "12,8,", -1, 3) <> -1 Then
                    iTipoGol = 4
                End If
            End If
        Catch ex As Exception
            WriteLogPartido("Error: GetTipoJugadaRemate: " + ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " + strF24.PartidoActivo, "Error: GetTipoJugadaRemate: " + ex.ToString)
        End Try
        Return iTipoGol
    End Function

    ''' <summary>
    ''' Reads the Portero flag of the lineup row with this source id. ActualizarAlineaciones stores
    ''' -1 for goalkeepers, which converts to True. No row, or an error, gives False.
    ''' </summary>
    Public Function IfJugadorPortero(ByVal idJugElvitra As Integer) As Boolean
        Dim sSql As String
        Dim rdoPor As ADODB.Recordset
        Dim bEsPor As Boolean
        bEsPor = False
        Try
            sSql = "SELECT Portero FROM AlineacionPel WHERE idElvitra = " + Trim(idJugElvitra)
            rdoPor = New ADODB.Recordset
            rdoPor.Open(sSql, bdPartidoADO)
            If Not rdoPor.EOF Then bEsPor = rdoPor.Fields("Portero").Value
            rdoPor.Close()
            rdoPor = Nothing
        Catch ex As Exception
            WriteLogPartido("Error: IfJugadorPortero: " + ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " + strF24.PartidoActivo, "Error: IfJugadorPortero: " + ex.ToString)
        End Try
        Return bEsPor
    End Function

    ''' <summary>
    ''' Converts a shot's end point to a goal or miss zone. Both coordinates are first turned into
    ''' hundredths by joining the digits of their text: "50" gives 5000, "10.25" gives 1025 and
    ''' "52.3" gives 5230. Points with y up to 3800 and x from 4520 to 5480 fall on the goal mouth:
    ''' they get zones 1 to 6 and scaled CxGs and CyGs. All other points get coordinates of -1, a
    ''' zone from 7 to 16 and a C5 group from 1 to 4. A parse failure returns zone 1.
    ''' </summary>
    Public Function CalcularZonaPorteria(ByVal CxElvitra As String, ByVal CyElvitra As String, ByRef CxGs As Int32, ByRef CyGs As Int32, ByRef C5 As Int16) As Int16

        Dim iZona As Int16 = 1
        Dim lCxElvitra As Int32
        Dim lCyElvitra As Int32
        Try
            Dim i As Int16
            Dim sAux As String
            Dim sPartInt As String
            sPartInt = ""
            i = InStr(CxElvitra, ".")
            If i Then
                sPartInt = Mid(CxElvitra, 1, i - 1)
                sAux = Mid(CxElvitra, i + 1)
                If Len(sAux) = 2 Then
                    sPartInt = sPartInt + sAux
                Else
                    sPartInt = sPartInt + sAux + "0"
                End If
            Else
                sPartInt = CxElvitra + "00"
            End If
            ' The joined string is converted to Int32 on assignment, so a non-numeric coordinate
            ' throws and the handler returns zone 1.
            lCxElvitra = sPartInt

            sPartInt = ""
            i = InStr(CyElvitra, ".")
            If i Then
                sPartInt = Mid(CyElvitra, 1, i - 1)
                sAux = Mid(CyElvitra, i + 1)
                If Len(sAux) = 2 Then
                    sPartInt = sPartInt + sAux
                Else
                    sPartInt = sPartInt + sAux + "0"
                End If
            Else
                sPartInt = CyElvitra + "00"
            End If
            lCyElvitra = sPartInt

            C5 = 0
            CyGs = -1
            CxGs = -1
            ' The goal mouth is split into three x bands: (5180, 5480] gives zones 4 or 1, [4820,
            ' 5180] gives 5 or 2, and [4520, 4820) gives 6 or 3. The lower zone number is used
            ' when y is above 2000.
            If lCxElvitra > 5180 And lCxElvitra <= 5480 Then
                If lCyElvitra <= 3800 Then
                    If lCyElvitra <= 2000 Then
                        iZona = 4
                    Else
                        iZona = 1
                    End If
                    CyGs = 1800 - 1800 * lCyElvitra \ 3800
                    CxGs = 4500 - (lCxElvitra - 4520) * 4500 \ 960
                    Return iZona
                End If
            End If

            If lCxElvitra <= 5180 And lCxElvitra >= 4820 Then
                If lCyElvitra <= 3800 Then
                    If lCyElvitra <= 2000 Then
                        iZona = 5
                    Else
                        iZona = 2
                    End If
                    ' Worked example: x 5000 and y 1025 fall in the middle band with y at most
                    ' 2000, giving zone 5. CyGs = 1800 - 1800*1025\3800 = 1800 - 485 = 1315, and
                    ' CxGs = 4500 - 480*4500\960 = 2250. The integer division \ is applied after
                    ' the multiplication.
                    CyGs = 1800 - 1800 * lCyElvitra \ 3800
                    CxGs = 4500 - (lCxElvitra - 4520) * 4500 \ 960
                    Return iZona
                End If
            End If
            If lCxElvitra < 4820 And lCxElvitra >= 4520 Then
                If lCyElvitra <= 3800 Then
                    If lCyElvitra <= 2000 Then
                        iZona = 6
                    Else
                        iZona = 3
                    End If
                    CyGs = 1800 - 1800 * lCyElvitra \ 3800
                    CxGs = 4500 - (lCxElvitra - 4520) * 4500 \ 960
                    Return iZona
                End If
            End If

            ' Off-target points are tested in order. y over 6000 comes first (zone 15, C5 4), then
            ' x at or above 5903 (zone 14) and x at or below 4070 (zone 16), both with C5 3. A
            ' point that is both high and wide therefore gets 15.
            If lCyElvitra > 6000 Then
                iZona = 15
                C5 = 4
                Return iZona
            End If
            If lCxElvitra >= 5903 Then
                iZona = 14
                C5 = 3
                Return iZona
            End If
            If lCxElvitra <= 4070 Then
                iZona = 16
                C5 = 3
                Return iZona
            End If

            ' For y between 3800 and 6000, x from 5180 to below 5930 gives 9, [4820, 5180) gives
            ' 10, and anything else gives 11, all with C5 2. For example, x "52.3" and y "45.6"
            ' give 5230 and 4560, which is zone 9.
            If lCyElvitra <= 6000 And lCyElvitra > 3800 Then
                If lCxElvitra >= 5180 And lCxElvitra < 5930 Then
                    iZona = 9
                    C5 = 2
                    Return iZona
                End If
                If lCxElvitra < 5180 And lCxElvitra >= 4820 Then
                    iZona = 10
                    C5 = 2
                Else
                    iZona = 11
                    C5 = 2
                End If
                Return iZona
            End If

            ' Beside the goal with y above 2000 up to 3800, x over 5580 gives 8 and any other x
            ' gives 12. Below 2000, the same split gives 7 or 13. All of these get C5 1.
            If lCyElvitra <= 3800 And lCyElvitra > 2000 Then
                If lCxElvitra > 5580 Then
                    iZona = 8
                    C5 = 1
                    Return iZona
                Else
                    iZona = 12
                    C5 = 1
                    Return iZona
                End If
            End If

            If lCyElvitra < 2000 Then
                If lCxElvitra > 5580 Then
                    iZona = 7
                    C5 = 1
                    Return iZona
                Else
                    iZona = 13
                    C5 = 1
                    Return iZona
                End If
            End If
        Catch ex As Exception
            WriteLogPartido("Error: CalcularZonaPorteria: " + ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " + strF24.PartidoActivo, "Error: CalcularZonaPorteria: " + ex.ToString)
        End Try
        Return iZona
    End Function

    ''' <summary>
    ''' Finds side iCodLv's goalkeeper who is in play: demarcation 1 with CodPuesto below 3, that
    ''' is, a starter (1) or a player who came on (2). The first such row gives the returned
    ''' internal id, and the shirt number and name come back through the ByRef arguments. If there
    ''' is no such row, the result is id -1, shirt -1 and an empty name. An error gives id -1, shirt
    ''' 0 and an empty name.
    ''' </summary>
    Public Function GetIdPorteroElvitra(ByVal iCodLv As Int16, ByRef dorJug As Int16, ByRef nbJug As String, ByVal idJugadorElvitra As Integer) As Integer
        Dim rdoPor As ADODB.Recordset
        Dim idPor As Integer = -1
        Dim sSql As String
        dorJug = 0
        nbJug = ""
        idJugadorElvitra = -1

        Try
            sSql = "SELECT NIDJugador, idElvitra,  Jugador, Dorsal FROM AlineacionPel WHERE CodLV = " + Trim(CStr(iCodLv)) _
                   + " AND CodDemarcacion = 1 " _
                   + " AND CodPuesto < 3"
            rdoPor = New ADODB.Recordset
            rdoPor.Open(sSql, bdPartidoADO)
            If Not rdoPor.EOF Then
                idPor = rdoPor.Fields("NIDJugador").Value
                idJugadorElvitra = rdoPor.Fields("idElvitra").Value
                dorJug = rdoPor.Fields("Dorsal").Value
                nbJug = rdoPor.Fields("Jugador").Value
            Else
                idPor = -1
                idJugadorElvitra = -1
                dorJug = -1
                nbJug = ""
            End If
            rdoPor.Close()
            rdoPor = Nothing
        Catch ex As Exception
            WriteLogPartido("Error: GetIdPorteroElvitra: " + ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " + strF24.PartidoActivo, "Error: GetIdPorteroElvitra: " + ex.ToString)
        End Try
        Return idPor
    End Function

    ''' <summary>
    ''' Changes a player's lineup state only when iColor is 2. A starter (1) becomes 5 'E' and a
    ''' player who came on (2) becomes 6 'Y'; both get TiempoSale set to the current match second
    ''' from strTiempoF24. A substituted player (3) becomes 7 'P', and a reserve (10) or any other
    ''' state becomes 14 'M', with no time change.
    ''' </summary>
    Public Sub ActualizarEnAlineacion(ByVal idJugadorElvitra As Integer, ByVal iColor As Int16)
        Dim sSql As String
        Dim RdoJugAli As ADODB.Recordset
        Try
            If iColor = 2 Then
                sSql = "SELECT  * FROM AlineacionPel WHERE idElvitra = " + Trim(idJugadorElvitra)
                RdoJugAli = New ADODB.Recordset
                RdoJugAli.Open(sSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Not RdoJugAli.EOF Then
                    Select Case RdoJugAli.Fields("CodPuesto").Value
                        Case 1
                            RdoJugAli.Fields("CodPuesto").Value = 5
                            RdoJugAli.Fields("Puesto").Value = "E"
                            RdoJugAli.Fields("TiempoSale").Value = CalculoSegundosTranscurridos(strTiempoF24.parte, strTiempoF24.minuto, strTiempoF24.segundo)
                        Case 2
                            RdoJugAli.Fields("CodPuesto").Value = 6
                            RdoJugAli.Fields("Puesto").Value = "Y"
                            RdoJugAli.Fields("TiempoSale").Value = CalculoSegundosTranscurridos(strTiempoF24.parte, strTiempoF24.minuto, strTiempoF24.segundo)

                        Case 3
                            RdoJugAli.Fields("CodPuesto").Value = 7
                            RdoJugAli.Fields("Puesto").Value = "P"

                        Case 10
                            RdoJugAli.Fields("CodPuesto").Value = 14
                            RdoJugAli.Fields("Puesto").Value = "M"
                        Case Else
                            RdoJugAli.Fields("CodPuesto").Value = 14
                            RdoJugAli.Fields("Puesto").Value = "M"

                    End Select
                    RdoJugAli.Update()
                End If
                RdoJugAli.Close()
                RdoJugAli = Nothing
            End If
        Catch ex As Exception
            WriteLogPartido("Error: ActualizarEnAlineacion: " + ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " + strF24.PartidoActivo, "Error: ActualizarEnAlineacion: " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Applies one side of a substitution to the lineup row with this source id. With iOperacion 1
    ''' the player goes off: a starter (1) becomes 3 'C', one who came on (2) becomes 4 'K', any
    ''' other state becomes 3 'C', and TiempoSale takes the current match second. Otherwise the
    ''' player comes on: PSis is replaced when iPSis is positive, CodPuesto becomes 2 and
    ''' TiempoEntra is set. Puesto becomes 'J' only when the player comes from reserve 10.
    ''' </summary>
    Public Sub ActualizarAlineacionCambio(ByVal idJugadorElvitra As Integer, ByVal iOperacion As Int16, ByVal iPSis As Int16)

        Dim sSql As String
        Dim RdoJugAli As ADODB.Recordset
        Try
            sSql = "SELECT * FROM AlineacionPel WHERE idElvitra = " + Trim(idJugadorElvitra)
            RdoJugAli = New ADODB.Recordset
            RdoJugAli.Open(sSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not RdoJugAli.EOF Then
                If iOperacion = 1 Then
                    'Lo ha sustituido en el terreno de juego
                    Select Case RdoJugAli.Fields("CodPuesto").Value
                        Case 1 'La ha sustituido en juego:
                            RdoJugAli.Fields("CodPuesto").Value = 3
                            RdoJugAli.Fields("Puesto").Value = "C"
                            RdoJugAli.Fields("TiempoSale").Value = CalculoSegundosTranscurridos(strTiempoF24.parte, strTiempoF24.minuto, strTiempoF24.segundo)
                        Case 2
                            RdoJugAli.Fields("CodPuesto").Value = 4
                            RdoJugAli.Fields("Puesto").Value = "K"
                            RdoJugAli.Fields("TiempoSale").Value = CalculoSegundosTranscurridos(strTiempoF24.parte, strTiempoF24.minuto, strTiempoF24.segundo)
                        Case Else
                            RdoJugAli.Fields("CodPuesto").Value = 3
                            RdoJugAli.Fields("Puesto").Value = "C"
                            RdoJugAli.Fields("TiempoSale").Value = CalculoSegundosTranscurridos(strTiempoF24.parte, strTiempoF24.minuto, strTiempoF24.segundo)
                    End Select
                Else
                    If iPSis > 0 Then
                        RdoJugAli.Fields("PSis").Value = iPSis
                    End If
                    ' For example, a reserve who comes on and later goes off moves from 10 to 2
                    ' 'J', then to 4 'K'.
                    Select Case RdoJugAli.Fields("CodPuesto").Value
                        Case 10
                            RdoJugAli.Fields("CodPuesto").Value = 2
                            RdoJugAli.Fields("Puesto").Value = "J"
                            RdoJugAli.Fields("TiempoEntra").Value = CalculoSegundosTranscurridos(strTiempoF24.parte, strTiempoF24.minuto, strTiempoF24.segundo)
                        Case Else
                            RdoJugAli.Fields("CodPuesto").Value = 2
                            RdoJugAli.Fields("TiempoEntra").Value = CalculoSegundosTranscurridos(strTiempoF24.parte, strTiempoF24.minuto, strTiempoF24.segundo)
                    End Select

                End If
                RdoJugAli.Update()
            End If
            RdoJugAli.Close()
            RdoJugAli = Nothing
        Catch ex As Exception
            WriteLogPartido("Error: ActualizarEnAlineacionCambio: " + ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " + strF24.PartidoActivo, "Error: ActualizarEnAlineacionCambio: " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sets column sCol to sValue on every row of sTabla that matches sCond, or on all rows when
    ''' sCond is empty. The first selected field's ADO type decides the conversion: text types store
    ''' the trimmed string and any other type stores CInt(sValue). A non-numeric value for a numeric
    ''' column therefore fails on the first row, and the error is logged and mailed.
    ''' </summary>
    Public Sub ActualizarTablaAdo(ByVal bdTmp As ADODB.Connection, ByVal sTabla As String, _
                                  ByVal sCol As String, ByVal sValue As String, ByVal sCond As String)

        Dim sSql As String
        Dim rdoTbl As ADODB.Recordset
        Try
            If sCond <> "" Then
                sSql = "SELECT " + sCol + " FROM " + sTabla + " WHERE " + sCond
            Else
                sSql = "SELECT " + sCol + " FROM " + sTabla
            End If
            rdoTbl = New ADODB.Recordset
            ' Opened with a dynamic cursor and optimistic locking, so each row can be edited in
            ' place while the loop moves through the recordset.
            rdoTbl.Open(sSql, bdTmp, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            While Not rdoTbl.EOF
                If rdoTbl.Fields(0).Type = ADODB.DataTypeEnum.adVarChar Or rdoTbl.Fields(0).Type = ADODB.DataTypeEnum.adLongVarChar _
                   Or rdoTbl.Fields(0).Type = ADODB.DataTypeEnum.adVarWChar Then
                    rdoTbl.Fields(0).Value = Trim(sValue)
                Else
                    rdoTbl.Fields(0).Value = CInt(sValue)
                End If

                rdoTbl.Update()
                rdoTbl.MoveNext()
            End While
            rdoTbl.Close()
            rdoTbl = Nothing
        Catch ex As Exception
            WriteLogPartido("Error: ActualizarTablaEnAdo: " + ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " + strF24.PartidoActivo, "Error: ActualizarTablaEnAdo: " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Marks as deleted only the first row whose idEvElvitra matches. idEvElvitra2 is not searched, and
    ''' no match changes nothing.
    ''' </summary>
    Public Sub MarcarEveComoEliminado(ByVal EvId As String)
        Dim rdoBb As ADODB.Recordset
        Dim sSql As String
        Try
            ' Single quotes are doubled so the id can sit inside a SQL string literal.
            sSql = "SELECT Borrado FROM Pelicula WHERE idEvElvitra = '" + Replace(EvId, "'", "''") + "'"
            rdoBb = New ADODB.Recordset
            rdoBb.Open(sSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rdoBb.EOF Then
                rdoBb.Fields("Borrado").Value = 1
                rdoBb.Update()
            End If
            rdoBb.Close()
            rdoBb = Nothing
        Catch ex As Exception
            WriteLogPartido("Error MarcarEveComoEliminado. Err: " + ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " + strF24.PartidoActivo, "Error: MarcarComoEliminado: " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one EquiposPel row per side from StrEquiposPOP, with CodLV 1 for home and 2 for away.
    ''' A missing row is added with its names and ids. Then, on new and existing rows, every column
    ''' from index 6 on is zeroed before the system, kit and colours are written. The fields written
    ''' last keep their values, and the other team counters restart.
    ''' </summary>
    Public Sub RellenarTablaEquipos()
        Dim i As Int16
        Dim sSql As String
        Dim RdoTabla As ADODB.Recordset
        Dim ComboX(2) As String
        Dim idColor1 As Integer
        Dim idcolor2 As Integer
        Dim j As Int16

        ComboX(0) = "Local"
        ComboX(1) = "Visitante"
        Try

            For i = 0 To 1

                sSql = "SELECT * FROM EquiposPel WHERE CodLV = " + Trim(CStr(i + 1))
                RdoTabla = New ADODB.Recordset
                RdoTabla.Open(sSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If RdoTabla.EOF Then
                    RdoTabla.AddNew()
                    RdoTabla.Fields("Nombre").Value = ComboX(i)
                    RdoTabla.Fields("NombreEquipo").Value = StrEquiposPOP(i).sNom
                    RdoTabla.Fields("CodLV").Value = i + 1
                    RdoTabla.Fields("NIDEquipo").Value = StrEquiposPOP(i).nidGs
                    RdoTabla.Fields("idElvitra").Value = StrEquiposPOP(i).nidOp
                    RdoTabla.Fields("AliC").Value = 2
                End If
                For j = 6 To RdoTabla.Fields.Count - 1
                    RdoTabla.Fields(j).Value = 0
                Next
                RdoTabla.Fields("Sis").Value = StrEquiposPOP(i).Sis
                RdoTabla.Fields("CEqui").Value = StrEquiposPOP(i).kit
                ' GetColoresEquipacionMySql returns the first colour and passes the other two back
                ' through idColor1 and idcolor2.
                RdoTabla.Fields("C1").Value = GetColoresEquipacionMySql(StrEquiposPOP(i).nidGs, StrEquiposPOP(i).kit, idColor1, idcolor2)
                RdoTabla.Fields("C2").Value = idColor1
                RdoTabla.Fields("C3").Value = idcolor2
                RdoTabla.Update()
                RdoTabla.Close()
                RdoTabla = Nothing
            Next
        Catch ex As Exception
            WriteLogPartido("Error RellenarTablaEquipos. Err: " + ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " + strF24.PartidoActivo, "Error: RellenarTablaEquipos: " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Turns a decimal coordinate string into hundredths by joining its digits: "45" gives 4500,
    ''' "45.6" gives 4560 and "45.67" gives 4567. CalcularZonaPorteria does the same conversion
    ''' inline.
    ''' </summary>
    Public Function GetCoordenadaValue(ByVal sValue As String) As Int32
        Dim retval As Int32
        retval = 0
        Try
            Dim i As Int16
            Dim sAux As String
            Dim sPartInt As String
            sPartInt = ""
            i = InStr(sValue, ".")
            If i Then
                sPartInt = Mid(sValue, 1, i - 1)
                sAux = Mid(sValue, i + 1)
                If Len(sAux) = 2 Then
                    sPartInt = sPartInt + sAux
                Else
                    sPartInt = sPartInt + sAux + "0"
                End If
            Else
                sPartInt = sValue + "00"
            End If
            ' The joined text is converted to Int32 on assignment; a non-numeric value throws, and
            ' the handler logs, mails and returns 0.
            retval = sPartInt
        Catch ex As Exception
            WriteLogPartido("Error GetCoordenadaValue: " + ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " + strF24.PartidoActivo, "Error: GetCoordenadaValue: " + ex.ToString)
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Returns where a cross came from: qualifier 6 gives 1, otherwise 5 gives 2, otherwise 107
    ''' gives 3, and anything else gives 4. Errors also give 4.
    ''' </summary>
    Public Function GetOrigenCentroArea(ByVal xmlNodoLst As System.Xml.XmlNodeList, ByVal indice As Int32) As Int16
        GetOrigenCentroArea = 4
        Try
            If GetQualifier(xmlNodoLst(indice), 6) Then
                GetOrigenCentroArea = 1

            ElseIf GetQualifier(xmlNodoLst(indice), 5) Then
                GetOrigenCentroArea = 2
            ElseIf GetQualifier(xmlNodoLst(indice), 107) Then
                GetOrigenCentroArea = 3
            End If
        Catch ex As Exception
            WriteLogPartido("Error  GetOrigenCentroArea: " + ex.ToString, 1)
            GetOrigenCentroArea = 4
        End Try
    End Function

    ''' <summary>
    ''' Works out what followed a cross by scanning forward from indice. For a successful cross
    ''' (iOutCome 1) without qualifier 210, the result is 5. With that qualifier, the first later
    ''' shot decides: types 13 to 15 give 2 and type 16 gives 1. For any other outcome, the first
    ''' later event by the other team decides: 10, 11 or 52 give 7 and 41 or 59 give 6, both storing
    ''' that player as JA1. Type 5 gives 3, types 8, 12 or 61 give 4, and anything else gives 5.
    ''' </summary>
    Public Function GetResultadoCentroArea(ByVal xmlNodoLst As System.Xml.XmlNodeList, ByVal indice As Int32, ByVal iOutCome As Int16) As Int16
        Dim bEncontrado As Boolean
        Dim idx As Int16
        Dim idTipoEvento As Int32
        Dim iDemar As Int16
        Try

            If iOutCome = 1 Then
                GetResultadoCentroArea = 5

                If Not GetQualifier(xmlNodoLst(indice), 210) Then
                    Exit Function
                End If

                GetResultadoCentroArea = 2
                bEncontrado = False
                idx = indice + 1
                While Not bEncontrado
                    ' When nothing matches before the scan ends, the value set before the loop is
                    ' returned.
                    If idx >= xmlNodoLst.Count - 1 Then
                        Exit While
                    End If

                    ' type_id is read as text and converted to Int32 on assignment.
                    idTipoEvento = Trim(xmlNodoLst.Item(idx).SelectSingleNode("@type_id").Value)
                    Select Case idTipoEvento
                        'Miss, post, saved
                        Case 13, 14, 15
                            GetResultadoCentroArea = 2
                            bEncontrado = True
                        Case 16
                            GetResultadoCentroArea = 1
                            bEncontrado = True
                    End Select
                    idx = idx + 1
                End While
            Else
                GetResultadoCentroArea = 5
                'Buscamos que hay después.
                bEncontrado = False
                idx = indice + 1
                Dim iEquipo As Int32
                iEquipo = Trim(xmlNodoLst.Item(indice).SelectSingleNode("@team_id").Value)
                While Not bEncontrado
                    If idx >= xmlNodoLst.Count - 1 Then
                        Exit While
                    End If

                    'Buscamos el siguente evento qeu no sea del mismo equipo (Posible interceptacion).
                    idTipoEvento = Trim(xmlNodoLst.Item(idx).SelectSingleNode("@type_id").Value)
                    Dim iEquiReacciona As Int32
                    iEquiReacciona = Trim(xmlNodoLst.Item(idx).SelectSingleNode("@team_id").Value)

                    ' Events of the crossing team and events of types 44 and 43 are passed over,
                    ' so the first rival reaction decides.
                    If iEquipo <> iEquiReacciona And idTipoEvento <> 44 _
                       And idTipoEvento <> 43 Then
                        Select Case idTipoEvento
                            Case 10, 11, 52
                                ' Coge el balón.
                                GetResultadoCentroArea = 7
                                strJugada.idJA1 = GetDatosJugadorMySql(Trim(xmlNodoLst.Item(idx).SelectSingleNode("@player_id").Value), strJugada.JA1, iDemar)
                                strJugada.dJA1 = GetDorsalJugador(strJugada.idJA1)
                                bEncontrado = True
                            Case 41, 59
                                GetResultadoCentroArea = 6
                                strJugada.idJA1 = GetDatosJugadorMySql(Trim(xmlNodoLst.Item(idx).SelectSingleNode("@player_id").Value), strJugada.JA1, iDemar)
                                strJugada.dJA1 = GetDorsalJugador(strJugada.idJA1)
                                bEncontrado = True
                            Case 5
                                GetResultadoCentroArea = 3
                                bEncontrado = True

                            Case 8, 12, 61
                                GetResultadoCentroArea = 4
                                bEncontrado = True

                            Case Else

                                GetResultadoCentroArea = 5
                                bEncontrado = True
                        End Select
                    End If
                    idx = idx + 1
                End While

            End If
        Catch ex As Exception
            WriteLogPartido("Error GetResultadoCentroArea: " + ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " + strF24.PartidoActivo, "Error: GetResultadoCentroALarea: " + ex.ToString)
            GetResultadoCentroArea = 5
        End Try
    End Function

    ''' <summary>
    ''' Turns a minute counted from kick-off into a minute within the part. Part 2 subtracts 45,
    ''' part 3 subtracts 90 and part 4 subtracts 105; part 5 always gives 0, and any other part
    ''' keeps the minute. For example, part 3 at minute 93 gives 3.
    ''' </summary>
    Public Function MinutoRealParte(ByVal iParte As Int16, ByVal iMin As Int16) As Int32
        MinutoRealParte = iMin
        Select Case iParte
            Case 2
                MinutoRealParte = iMin - 45
            Case 3
                MinutoRealParte = iMin - 90
            Case 4
                MinutoRealParte = iMin - 105
            Case 5
                MinutoRealParte = 0
        End Select
    End Function

    ''' <summary>
    ''' Seconds are kept as they are except in part 5, where they become 0, in line with
    ''' MinutoRealParte.
    ''' </summary>
    Public Function SegundoRealParte(ByVal iParte As Int16, ByVal iSec As Int16) As Int32
        SegundoRealParte = iSec
        If iParte = 5 Then
            SegundoRealParte = 0
        End If
    End Function

    ''' <summary>
    ''' Reloads the shared match structures from the DatosGenerales row of an open match database.
    ''' It must run after ImportarF24 has set idLocElvitra and idVisElvitra, because it copies them
    ''' into StrEquiposPOP. Returns False only on an exception; an empty table returns True and
    ''' leaves the structures unchanged.
    ''' </summary>
    Public Function RellenarEstructurasDePartido(ByVal bdPart As ADODB.Connection) As Boolean
        Dim sSql As String
        Dim RdoDat As ADODB.Recordset

        RellenarEstructurasDePartido = True
        Try
            sSql = "SELECT * FROM DatosGenerales"
            RdoDat = New ADODB.Recordset
            RdoDat.Open(sSql, bdPart)
            If Not RdoDat.EOF Then
                StrEquiposPOP(0).kit = RdoDat.Fields("LEqui").Value
                StrEquiposPOP(1).kit = RdoDat.Fields("VEqui").Value

                strF24.idCompe = RdoDat.Fields("CodCompeticion").Value
                strF24.idPar = RdoDat.Fields("IDPAR").Value
                ' PartidoActivo joins the phase, the matchday (Jornada plus JornadaFase, one of
                ' which RellenarDatosGeneralesMySqlAdo writes as 0) and the two team names. It
                ' labels the error mails sent during the import.
                strF24.PartidoActivo = Trim(RdoDat.Fields("CodFase").Value) + Trim(RdoDat.Fields("Jornada").Value + RdoDat.Fields("JornadaFase").Value) + "_" _
                                   + Trim(RdoDat.Fields("EquipoLocal").Value) + " - " + Trim(RdoDat.Fields("EquipoVisitante").Value)

                strF24.Servicios = "POP,PO3"
                strF24.ServiciosFin = "PF5"
                StrEquiposPOP(0).nidGs = RdoDat.Fields("CodLocal").Value
                StrEquiposPOP(1).nidGs = RdoDat.Fields("CodVisitante").Value

                StrEquiposPOP(0).sNom = Trim(RdoDat.Fields("EquipoLocal").Value)
                StrEquiposPOP(1).sNom = Trim(RdoDat.Fields("EquipoVisitante").Value)

                StrEquiposPOP(0).nidOp = strF24.idLocElvitra
                StrEquiposPOP(1).nidOp = strF24.idVisElvitra

                strF24.idLoc = RdoDat.Fields("CodLocal").Value
                strF24.nbLoc = Trim(RdoDat.Fields("EquipoLocal").Value)
                strF24.idVis = RdoDat.Fields("CodVisitante").Value
                strF24.nbVis = Trim(RdoDat.Fields("EquipoVisitante").Value)

                RdoDat.Close()
                RdoDat = Nothing
            End If
        Catch ex As Exception
            WriteLogPartido("Error RellenarestructurasDePartido. Err: " + ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " + strF24.PartidoActivo, "Error: RellenarEstructurasDePartido: " + ex.ToString)
            RellenarEstructurasDePartido = False
        End Try

        Return RellenarEstructurasDePartido
    End Function

    ''' <summary>
    ''' Maps a formation code to the internal system id through SistemasJuego. A missing row or an
    ''' error gives 21, the same default ProcesarAlineaciones uses when the lineup has no numeric
    ''' formation.
    ''' </summary>
    Public Function GetSistemaGs(ByVal iSis As Int16) As Object
        Dim RdoJug As ADODB.Recordset
        Dim sSql As String
        Try
            sSql = "SELECT * FROM SistemasJuego WHERE idSistemaElvitra = " + Trim(CStr(iSis))
            RdoJug = New ADODB.Recordset
            RdoJug.Open(sSql, bdMySQL)
            If Not RdoJug.EOF Then
                GetSistemaGs = RdoJug.Fields("idSistema").Value
            Else
                GetSistemaGs = 21
            End If
            RdoJug.Close()
            RdoJug = Nothing
        Catch ex As Exception
            WriteLogPartido("Error GetSistemaGs Err: " + ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " + strF24.PartidoActivo, "Error: GetSistemaGS: " + ex.ToString)
            GetSistemaGs = 21
        End Try
        Return GetSistemaGs
    End Function

    ''' <summary>
    ''' Deletes every row of AccionesGol, then every row of JugadasGol, one at a time through a
    ''' dynamic cursor. An error in the first table skips the second.
    ''' </summary>
    Public Sub VaciarTablasGoles()
        Dim RdoJug As ADODB.Recordset
        Dim sSql As String
        Try
            sSql = "SELECT * FROM AccionesGol"
            RdoJug = New ADODB.Recordset
            RdoJug.Open(sSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            While Not RdoJug.EOF
                RdoJug.Delete()
                RdoJug.MoveNext()
            End While
            RdoJug.Close()
            RdoJug = Nothing

            sSql = "SELECT * FROM JugadasGol"
            RdoJug = New ADODB.Recordset
            RdoJug.Open(sSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            While Not RdoJug.EOF
                RdoJug.Delete()
                RdoJug.MoveNext()
            End While
            RdoJug.Close()
            RdoJug = Nothing

        Catch ex As Exception
            WriteLogPartido("Error VaciarTablasGoles Err: " + ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " + strF24.PartidoActivo, "Error: VaciarTablasGoles: " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Reads each team's kit number from the Equipacion parameter in EquiposConfiguracion of a
    ''' competition database opened through DAO. A side whose row is missing defaults to 1. A
    ''' missing file, or any error, sets both sides to 1, even if the home value was already read.
    ''' </summary>
    Public Sub GetEquipacionesEquipos(ByVal szBaseCompeticion As String, ByVal idLoc As Integer, ByVal idVis As Integer, _
                                      ByRef iLEqui As Int16, ByRef iVEqui As Int16)
        If My.Computer.FileSystem.FileExists(szBaseCompeticion) Then
            Try
                Dim sSql As String
                Dim DaoBaseCompeticion As DaoBase
                Dim bdTmp As DAO.Database
                Dim rdoTmp As DAO.Recordset
                DaoBaseCompeticion = New DaoBase
                bdTmp = DaoBaseCompeticion.OpenDatabase(szBaseCompeticion)

                sSql = "SELECT * FROM EquiposConfiguracion WHERE CodEquipo = " + Trim(CStr(idLoc)) + " AND Parametro ='Equipacion'"
                rdoTmp = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
                If Not rdoTmp.EOF Then
                    iLEqui = rdoTmp.Fields("Valor").Value
                Else
                    iLEqui = 1
                End If
                rdoTmp.Close()

                sSql = "SELECT * FROM EquiposConfiguracion WHERE CodEquipo = " + Trim(CStr(idVis)) + " AND Parametro ='Equipacion'"
                rdoTmp = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
                If Not rdoTmp.EOF Then
                    iVEqui = rdoTmp.Fields("Valor").Value
                Else
                    iVEqui = 1
                End If
                rdoTmp.Close()
                bdTmp.Close()
                DaoBaseCompeticion = Nothing
            Catch ex As Exception
                iLEqui = 1
                iVEqui = 1
            End Try
        Else
            iLEqui = 1
            iVEqui = 1
        End If
    End Sub

End Module

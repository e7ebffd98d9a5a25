' Imports one match's XML event feed (a Games/Game element with Event children) into that match's
' own Access database. ImportarF24 reads the header ids and finds the match's row in the import
' table. If the match database file is missing, it builds one from a template and fills
' DatosGenerales from the MySQL calendar. It then reloads the team structures, stores both lineups
' in AlineacionPel, and writes the event table Pelicula through CrearPelicula, which sends each
' event to an EV_ handler by type_id. The steps share state through strF24, StrEquipos, strJugada,
' strTiempoF24 and the open connection bdPartidoADO, so they must run in that order. Most methods
' catch their own errors, log and mail them, and return a default instead of throwing.
Imports System
Imports System.IO
Imports System.Xml

Module Mdl_Pelicula
    ''' <summary>
    ''' Holds the parsed feed for one ImportarF24 run. It is handed to ProcesarAlineaciones and
    ''' CrearPelicula, then set to Nothing at the end of ImportarF24, so it is only valid while an
    ''' import is in progress.
    ''' </summary>
    Dim XmlFileEv As XmlDocument
    Dim XmlEvents As XmlNodeList

    Private XmlJug As XmlNodeList
    Private XmlData As XmlNodeList
    ''' <summary>
    ''' Parallel arrays filled by ProcesarAlineaciones from three comma-separated qualifiers of one
    ''' lineup event. ActualizarAlineaciones reads them with the same index, so entry i of each must
    ''' describe the same player. A shorter position or shirt-number list makes CShort throw, and
    ''' the lineup then fails with 1000.
    ''' </summary>
    Private strIdJug() As String
    Private strPos() As String
    Private strDor() As String

    ''' <summary>
    ''' LbTmp only shows which match is being imported. IndiceListaPartidosImportandose points at
    ''' this match's entry in sPartidosImportandose, which is updated only when the match finishes.
    ''' The method does not return a result; outcomes are written to the import-table row, the logs
    ''' and mail.
    ''' </summary>
    Public Sub ImportarF24(ByVal sFicheroProcesar As String, LbTmp As Label, IndiceListaPartidosImportandose As Integer)

        Try
            XmlFileEv = New XmlDocument
            WriteLog("Info: Starting to process the file " & sFicheroProcesar, 2)
            ' A missing or malformed file ends the import here. The file path is passed as the
            ' first argument of the mail, and nothing is written to any database.
            XmlFileEv.Load(sFicheroProcesar)
        Catch ex As Exception
            WriteLog("ImportarF24: No se ha podido cargar el archivo: " & sFicheroProcesar & " Err:" & ex.ToString, 1)
            EnviarcorreoElvitraEs(sFicheroProcesar, "ERROR Importando partido!!!", "El partido correspondiente al archivo " & sFicheroProcesar & " (adjunto al correo) no se ha podido cargar. El partido correspondiente no se importa. Error: " & ex.ToString())
            Return
        End Try

        Try
            ' Both resets run before any header field is read, so values left over from the
            ' previous match cannot mix with this one.
            ResetDatosGrafico()

            ResetStrEquipos()

            ' Only the first Game node is read. If the feed has no Games/Game element, Item(0) is
            ' Nothing and the first attribute access throws into the outer Catch, which logs and
            ' mails. Index 0 of StrEquipos is always the home side and index 1 the away side, here
            ' and in every method below.
            XmlEvents = XmlFileEv.SelectNodes("Games/Game")

            ' Datos Generales
            strF24.idParElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@id").Value)
            strF24.idCompeElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_id").Value)
            strF24.idSeason = Trim(XmlEvents.Item(0).SelectSingleNode("@season_id").Value)
            strF24.nbLocElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@home_team_name").Value)
            strF24.nbVisElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@away_team_name").Value)
            strF24.nbCompeElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_name").Value)
            strF24.idLocElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@home_team_id").Value)
            strF24.idVisElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@away_team_id").Value)
            strF24.elvitraAttendance = 0
            StrEquipos(0).nidOp = strF24.idLocElvitra
            StrEquipos(1).nidOp = strF24.idVisElvitra

            XmlEvents = Nothing
            ' CLng fails on a non-numeric id and sends control to the outer Catch. The import
            ' table is keyed by the feed's match id in column IdElvitra.
            Dim strSql As String = "SELECT * FROM Partidos WHERE IdElvitra = " & CLng(Trim(strF24.idParElvitra))
            Dim rsTmpa As New ADODB.Recordset
            ' A dynamic, optimistic cursor is used because this same row is edited and saved with
            ' Update later in the method: Resultado, Estado, EstadoImportacion, HoraUlt,
            ' NImportaciones and Errores.
            rsTmpa.Open(strSql, bdImportADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If Not rsTmpa.EOF Then
                strF24.PartidoActivo = Trim(rsTmpa.Fields("Partido").Value)
                FicheroLogPartido = Trim(rsTmpa.Fields("FicheroLog").Value)

                ' Only rows with EstadoImportacion 1 are processed. Any other value is logged
                ' further down and the feed is ignored. A finished match is set to 2, so later
                ' copies of its file are skipped here.
                If rsTmpa.Fields("EstadoImportacion").Value = 1 Then ' Partido en curso de importacion
                    LbTmp.Text = "Importando: " & Trim(rsTmpa.Fields("Partido").Value)
                    LbTmp.Refresh()

                    strF24.sResultado = ""

                    strF24.idPar = rsTmpa.Fields("IdPartido").Value
                    strF24.idCompe = rsTmpa.Fields("IdCompeticion").Value
                    strF24.TipoImportacion = rsTmpa.Fields("TipoImportacion").Value
                    ' The competition database name is the competition id padded to five digits,
                    ' so competition 12 gives \Drasara\BasesDatos\00012.mdb under DiscoBases.
                    strF24.BaseCompe = DiscoBases & "\Drasara\BasesDatos\" & String.Format("{0:00000}", rsTmpa.Fields("IdCompeticion").Value) & ".mdb"
                    strF24.codFase = rsTmpa.Fields("CodFase").Value
                    strF24.iJornada = rsTmpa.Fields("Jornada").Value

                    If Not My.Computer.FileSystem.DirectoryExists(DiscoBases & "\Drasara\Partidos\" & String.Format("{0:00000}", rsTmpa.Fields("IdCompeticion").Value)) Then
                        My.Computer.FileSystem.CreateDirectory(DiscoBases & "\Drasara\Partidos\" & String.Format("{0:00000}", rsTmpa.Fields("IdCompeticion").Value))
                    End If
                    ' The match database name is built from five padded parts. With IdCompeticion
                    ' 12, CodFase 1, Jornada 5, CodLocal 34 and CodVisitante 567, the full path is
                    ' DiscoBases\Drasara\Partidos\00012\00012_01_05_0034_0567.Mdb. The same row
                    ' always gives the same path, so later imports reopen the file created by the
                    ' first one.
                    strF24.nbBasePar = String.Format("{0:00000}", rsTmpa.Fields("IdCompeticion").Value) & "_"
                    strF24.nbBasePar = strF24.nbBasePar & String.Format("{0:00}", rsTmpa.Fields("CodFase").Value) & "_" & String.Format("{0:00}", rsTmpa.Fields("Jornada").Value) & "_"
                    strF24.nbBasePar = strF24.nbBasePar & String.Format("{0:0000}", rsTmpa.Fields("CodLocal").Value) & "_" & String.Format("{0:0000}", rsTmpa.Fields("CodVisitante").Value) & ".Mdb"

                    strF24.nbBasePar = DiscoBases & "\Drasara\Partidos\" & String.Format("{0:00000}", rsTmpa.Fields("IdCompeticion").Value) & "\" & strF24.nbBasePar

                    ' The database is created only on the first import of the match. Later runs
                    ' skip this block and go straight to opening the file.
                    If Not My.Computer.FileSystem.FileExists(strF24.nbBasePar) Then
                        'Las bases de datos de partido a partir ahora las vamos a crear con un Access 2000. Así es compatible Access 2000 y 2007
                        Try
                            CrearBaseSegunModelo(DiscoBases & "\Drasara\BasesDatos\BaseModeloPartidoIntegracion_V6.mdb", strF24.nbBasePar)

                            'Abrir base de partido
                            bdPartidoADO = AbrirBaseAccessEnAdo(DiscoBases, strF24.nbBasePar)

                            bExisteTablaTextos = False
                            ' The language texts are loaded only when the configuration file
                            ' exists. bExisteTablaTextos records whether it was found.
                            If My.Computer.FileSystem.FileExists("c:\drasara\config\GS_FUTBOL_IDIOMAS_0.Xml") Then
                                bExisteTablaTextos = True
                                CargarTextosPelicula("c:\drasara\config\GS_FUTBOL_IDIOMAS_0.Xml")
                            End If

                            ' If DatosGenerales cannot be filled, the half-built file is closed
                            ' and deleted. The FileExists check above then sends the next import
                            ' back through creation, instead of reusing a database with no general
                            ' data.
                            If Not RellenarDatosGeneralesMySqlAdo(bdPartidoADO, rsTmpa) Then
                                ' Error producido al crear la base de partido.
                                EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "ImportarF24 " & sFicheroProcesar & " Creando y rellenando los datos generales. NO se esta importando el partido. Si el error es indeterminado prueba a ejecutar el importer en otra máquina ")

                                Try
                                    bdPartidoADO.Close()
                                Catch ex As Exception

                                End Try

                                ' Borro la base de partido que NO se ha creado
                                Try
                                    My.Computer.FileSystem.DeleteFile(strF24.nbBasePar)
                                Catch ex As Exception

                                End Try
                                rsTmpa.Close()
                                Return
                            Else

                                ' This connection is closed even on success, because the shared
                                ' opening path below reopens the file for both new and existing
                                ' databases.
                                bdPartidoADO.Close()

                            End If
                        Catch ex As Exception
                            ' A failure while creating or opening the new database ends the
                            ' import. It is logged in the match log and mailed, and the
                            ' import-table row is closed without being updated.
                            WriteLogPartido(FicheroLogPartido, "No se puede abrir: " & strF24.nbBasePar & ". Error: " & ex.ToString(), 1)
                            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "ImportarF24 " & sFicheroProcesar & " Creando y rellenando los datos generales. Err: " & ex.ToString())
                            rsTmpa.Close()
                            Return
                        End Try
                    End If

                    ' AbrirBaseAccessEnAdo returns Nothing on failure. That case goes to the final
                    ' Else, which adds one to Errores without touching the lineups or events.
                    bdPartidoADO = AbrirBaseAccessEnAdo(DiscoBases, strF24.nbBasePar)
                    If Not IsNothing(bdPartidoADO) Then

                        'Rellenar las variables estructuras de partido
                        Call RellenarEstructurasDePartido(bdPartidoADO, rsTmpa)

                        ' Crear la película
                        If ProcesarAlineaciones(XmlFileEv) = 0 Then
                            ' Se han leyto bien las alineaciones

                            'CODIGO para crear la pelicula
                            CrearPelicula(XmlFileEv)
                            CrearXMLDirecto()

                            ' Poner el resultado y el estado del partido en la base donde estan los partidos importandose
                            rsTmpa.Fields("Resultado").Value = GetResultoPartido()
                            rsTmpa.Fields("Estado").Value = EstadoPartido

                            ' State 7 is the finished state. Setting EstadoImportacion to 2 makes
                            ' later runs skip the match at the state-1 check above. The in-memory
                            ' list entry is cleared only when its id equals the feed's id.
                            If EstadoPartido = 7 Then
                                ' Parido finalizado. Hay que poner en directo la web
                                ' Aqui llamammos a la funcion para crear el XML
                                GenerarXML_FinPartido()

                                rsTmpa.Fields("EstadoImportacion").Value = 2
                                ' When the ids differ, the mismatch is logged and mailed, but the
                                ' table row is still marked 2 and the player-season update below
                                ' still runs.
                                If sPartidosImportandose(IndiceListaPartidosImportandose).idpartido = strF24.idParElvitra Then
                                    sPartidosImportandose(IndiceListaPartidosImportandose).estadoImportacion = ESTADO_NO_IMPORTANDOSE
                                Else
                                    WriteLog("ERROR es id del partido no es el mismo en La Tabla que en lo leido en el F24, Partido: " & strF24.PartidoActivo & ", Archivo; " & sFicheroProcesar & ", id en la tabla: " & Trim(sPartidosImportandose(IndiceListaPartidosImportandose).idpartido) & "id en structura F24: " & Trim(strF24.idParElvitra), 1)
                                    Enviarcorreo("", "Error importando partido " & strF24.PartidoActivo, "ERROR es id del partido no es el mismo en La Tabla que en lo leido en el F24, Partido: " & strF24.PartidoActivo & ", Archivo; " & sFicheroProcesar & ", id en la tabla: " & Trim(sPartidosImportandose(IndiceListaPartidosImportandose).idpartido) & "id en structura F24: " & Trim(strF24.idParElvitra))
                                End If

                                ' Hay que actualizar tablas de jugador
                                Funciones_MIRARIX.ActualizarAlineacionEnJugadoresTemporadas()
                            End If

                            ' HoraUlt is stored as two-digit hour, minute and second, so 9:05:03
                            ' local time is saved as "09:05:03".
                            rsTmpa.Fields("HoraUlt").Value = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

                            ' NImportaciones grows only on this successful path. Errores adds the
                            ' NErrores counter from the event pass, while the failure branches
                            ' below add exactly one.
                            rsTmpa.Fields("NImportaciones").Value = rsTmpa.Fields("NImportaciones").Value + 1
                            rsTmpa.Fields("Errores").Value = rsTmpa.Fields("Errores").Value + NErrores
                            rsTmpa.Update()
                            WriteLog("Info: End of processing the file " & sFicheroProcesar, 2)
                            ' The match connection is closed before the finished-match steps
                            ' below, which receive the database path rather than this connection.
                            bdPartidoADO.Close()

                            If EstadoPartido = 7 Then
                                GrabarDatosGrafico()

                                ImportarArchivo(sFicheroProcesar)

                                ' Exceptions from updating the calendar attribute and exporting
                                ' the match are swallowed without logging. By this point the
                                ' import row has already been saved.
                                Try
                                    Try
                                        ActualizarAtributoFichaEnCalendarioConIdElvitra(strF24.idParElvitra)
                                        ExportarPartido(strF24.idCompe, strF24.nbBasePar, "")
                                    Catch ex As Exception

                                    End Try
                                Catch ex As Exception

                                End Try
                            End If
                        Else

                            ' Incomplete lineups leave the previous event table untouched. They
                            ' add one to Errores and refresh HoraUlt, but do not increase
                            ' NImportaciones.
                            bdPartidoADO.Close()

                            WriteLogPartido(FicheroLogPartido, "El archivo " & sFicheroProcesar & " correspondiente al partido: " & strF24.PartidoActivo & ", no tiene alineaciones completas, no se procesa.", 1)
                            WriteLog("Info: End of processing the file. Errors in Lneups " & sFicheroProcesar, 2)

                            rsTmpa.Fields("HoraUlt").Value = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
                            rsTmpa.Fields("Errores").Value = rsTmpa.Fields("Errores").Value + 1
                            rsTmpa.Update()

                        End If
                    Else

                        WriteLogPartido(FicheroLogPartido, "El archivo " & sFicheroProcesar & " correspondiente al partido: " & strF24.PartidoActivo & ", no se puede procersar porque no se puede abrir su basse de partido.", 1)
                        WriteLog("Info: End of processing the file. Errors In database process " & sFicheroProcesar, 2)
                        rsTmpa.Fields("HoraUlt").Value = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
                        rsTmpa.Fields("Errores").Value = rsTmpa.Fields("Errores").Value + 1
                        rsTmpa.Update()

                    End If
                Else
                    WriteLog("Info: End of processing the file. His state is NO Importandose " & sFicheroProcesar, 2)
                    WriteLogPartido(FicheroLogPartido, "El partido " & strF24.PartidoActivo & " no se importa porque su estado de importación  NO IMPORTANDOSE.", 1)

                End If
            Else
                ' No import row exists for this feed id. The problem is logged and mailed, and
                ' nothing is written to any table.
                WriteLog("El archivo " & sFicheroProcesar & " no esta en la base de impoertaciones. INCONGRUENCIA!!!!", 1)
                EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "El archivo " & sFicheroProcesar & " no esta en la base de importaciones. INCONGRUENCIA!!!!")

            End If

            ' This is the close for the normal path. The early Return branches above close rsTmpa
            ' themselves before leaving.
            rsTmpa.Close()
            rsTmpa = Nothing
        Catch ex As Exception
            WriteLog("ImportarF24: No se ha podido cargar el archivo: " & sFicheroProcesar & " Err:" & ex.ToString, 1)
            EnviarcorreoElvitraEs(sFicheroProcesar, "ERROR Importando partido!!!", "El partido correspondiente al archivo " & sFicheroProcesar & " (adjunto al correo) no se ha podido cargar. El partido correspondiente no se importa. Error: " & ex.ToString())

        End Try

        Try
            XmlFileEv = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills the single DatosGenerales row of a newly created match database. It joins the MySQL
    ''' calendar, competition and stadium rows with the import-table row rsImp, and also loads the
    ''' GS team ids and names into strF24 and StrEquipos. It returns False when no calendar row
    ''' matches or on any exception, and the caller then deletes the new file.
    ''' </summary>
    Public Function RellenarDatosGeneralesMySqlAdo(ByVal bdPart As ADODB.Connection, _
    ByVal rsImp As ADODB.Recordset) As Boolean
        Dim rsTmp1 As ADODB.Recordset
        Dim strSql As String
        Dim iPos As Short, strEntrena As String

        RellenarDatosGeneralesMySqlAdo = True
        Try
            ' Llenado de la tabla Datos Generales
            rsTmp1 = New ADODB.Recordset
            Dim strSql1 As String
            ' The three tables are joined through WHERE conditions. A calendar row whose stadium
            ' id is not in Estadios returns no row, so the function returns False.
            strSql1 = "SELECT Calendario.*, Competiciones.nbCompe, Competiciones.idTipoCompe," & _
                " Competiciones.idCompeUnico, Competiciones.Temporada, Estadios.nbEstadio, Estadios.Capacidad" & _
                " FROM Calendario, Competiciones, Estadios"
            strSql1 = strSql1 & " WHERE Calendario.idCompe = " & Trim(rsImp.Fields("idCompeticion").Value)
            strSql1 = strSql1 & " AND idCal = " & Trim(rsImp.Fields("idPartido").Value)
            strSql1 = strSql1 & " AND Calendario.idCompe = Competiciones.idCompe"
            strSql1 = strSql1 & " AND Calendario.idestadio = Estadios.idEstadio"
            rsTmp1.Open(strSql1, bdMySQL_OPTAES, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

            If Not rsTmp1.EOF Then
                Dim rsTmp2 As ADODB.Recordset
                strSql = "SELECT * FROM DatosGenerales"
                rsTmp2 = New ADODB.Recordset
                rsTmp2.Open(strSql, bdPart, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' DatosGenerales is handled as a one-row table. The first existing row is
                ' overwritten; otherwise a new row is added.
                If Not rsTmp2.EOF Then
                    'Existe el partido en base
                Else
                    'No existe el partido en base, se creea uno nuevo
                    rsTmp2.AddNew()
                End If

                rsTmp2.Fields("TVs").Value = Trim(rsImp.Fields("TVs").Value)
                rsTmp2.Fields("PACOIL").Value = Trim(rsImp.Fields("PACOIL").Value)
                rsTmp2.Fields("PACOIV").Value = Trim(rsImp.Fields("PACOIV").Value)
                rsTmp2.Fields("TEQU").Value = Trim(rsImp.Fields("TEQU").Value)
                rsTmp2.Fields("idDeporte").Value = rsImp.Fields("idDeporte").Value
                rsTmp2.Fields("LEqui").Value = rsImp.Fields("idEquipacionLoc").Value
                rsTmp2.Fields("VEqui").Value = rsImp.Fields("idEquipacionVis").Value
                ' The kits are also kept in StrEquipos, because RellenarTablaEquipos later uses
                ' them to look up the team colours.
                StrEquipos(0).kit = rsImp.Fields("idEquipacionLoc").Value
                StrEquipos(1).kit = rsImp.Fields("idEquipacionVis").Value

                rsTmp2.Fields("TipoCompeticion").Value = rsTmp1.Fields("idTipoCompe").Value
                rsTmp2.Fields("CodCompeticion").Value = rsImp.Fields("idCompeticion").Value
                ' Competicion holds the padded text form of the id, so 12 is stored as "00012".
                rsTmp2.Fields("Competicion").Value = String.Format("{0:00000}", rsImp.Fields("idCompeticion").Value)

                ' The stored path always starts at c:, whatever drive DiscoBases names.
                ' D:\Drasara\Partidos\00012\x.Mdb becomes c:\Drasara\Partidos\00012\x.Mdb.
                ' InStr is 1-based and the search is case-insensitive through UCase, so Mid keeps
                ' the leading backslash.
                iPos = InStr(UCase(strF24.nbBasePar), UCase("\Drasara\Partidos\"))
                If iPos > 0 Then
                    rsTmp2.Fields("Nombre").Value = "c:" & Mid(strF24.nbBasePar, iPos)
                Else
                    rsTmp2.Fields("Nombre").Value = strF24.nbBasePar
                End If

                rsTmp2.Fields("Descripcion").Value = Trim(rsTmp1.Fields("nbCompe").Value)
                rsTmp2.Fields("EquipoLocal").Value = Trim(rsTmp1.Fields("nbLoc").Value)
                rsTmp2.Fields("CodLocal").Value = rsTmp1.Fields("idLoc").Value

                rsTmp2.Fields("EquipoVisitante").Value = Trim(rsTmp1.Fields("nbVis").Value)
                rsTmp2.Fields("CodVisitante").Value = rsTmp1.Fields("idVis").Value

                strEntrena = ""
                ' strEntrena is the ByRef name output of each lookup and is reused for every coach
                ' and referee call. GetEntrenadorMySql returns the code and fills the name.
                rsTmp2.Fields("CodEntrenadorLocal").Value = GetEntrenadorMySql(rsTmp1.Fields("idLoc").Value, strEntrena)
                rsTmp2.Fields("EntrenadorLocal").Value = strEntrena

                rsTmp2.Fields("CodEntrenadorVisitante").Value = GetEntrenadorMySql(rsTmp1.Fields("idVis").Value, strEntrena)
                rsTmp2.Fields("EntrenadorVisitante").Value = strEntrena

                ' A CodFase of 0 puts the round number in Jornada and 0 in JornadaFase; any other
                ' phase swaps them. For example, CodFase 2 with Jornada 3 stores Jornada 0 and
                ' JornadaFase 3.
                If rsTmp1.Fields("CodFase").Value = 0 Then
                    rsTmp2.Fields("Jornada").Value = rsTmp1.Fields("Jornada").Value
                    rsTmp2.Fields("JornadaFase").Value = 0
                Else
                    rsTmp2.Fields("JornadaFase").Value = rsTmp1.Fields("Jornada").Value
                    rsTmp2.Fields("Jornada").Value = 0
                End If
                rsTmp2.Fields("CodFase").Value = rsTmp1.Fields("CodFase").Value

                ' A NULL group is stored as an empty string, so the column is never left NULL.
                If Not IsDBNull(rsTmp1.Fields("Grupo").Value) Then
                    rsTmp2.Fields("Grupo").Value = Trim(rsTmp1.Fields("Grupo").Value)
                Else
                    rsTmp2.Fields("Grupo").Value = ""
                End If

                rsTmp2.Fields("Estadio").Value = Trim(rsTmp1.Fields("nbEstadio").Value)
                rsTmp2.Fields("CodEstadio").Value = rsTmp1.Fields("idEstadio").Value
                rsTmp2.Fields("Capacidad").Value = rsTmp1.Fields("Capacidad").Value

                ' The calendar date is taken as characters 1–4, 5–6 and 7–8 joined with slashes,
                ' so it must be in year-month-day order with no separators. FechaHoy below is cut
                ' the same way.
                rsTmp2.Fields("Fecha").Value = Mid(Trim(rsTmp1.Fields("Fecha").Value), 1, 4) & _
                       "/" & Mid(Trim(rsTmp1.Fields("Fecha").Value), 5, 2) & _
                       "/" & Mid(Trim(rsTmp1.Fields("Fecha").Value), 7, 2)
                rsTmp2.Fields("Hora").Value = Trim(rsTmp1.Fields("Hora").Value)

                strEntrena = ""
                ' The third argument selects which official is looked up: 1 for the referee, 2 and
                ' 3 for the assistants, and 4 for the fourth official, matching the fields each
                ' result fills. strEntrena is cleared before each call.
                rsTmp2.Fields("IDArbitro").Value = GetArbitroMySql(rsImp.Fields("idCompeticion").Value, rsTmp1.Fields("idCal").Value, 1, strEntrena)
                rsTmp2.Fields("Arbitro").Value = strEntrena
                strEntrena = ""
                rsTmp2.Fields("IDAsistente1").Value = GetArbitroMySql(rsImp.Fields("idCompeticion").Value, rsTmp1.Fields("idCal").Value, 2, strEntrena)
                rsTmp2.Fields("Asistente1").Value = strEntrena
                strEntrena = ""
                rsTmp2.Fields("IDAsistente2").Value = GetArbitroMySql(rsImp.Fields("idCompeticion").Value, rsTmp1.Fields("idCal").Value, 3, strEntrena)
                rsTmp2.Fields("Asistente2").Value = strEntrena
                strEntrena = ""
                rsTmp2.Fields("IDCuartoArbitro").Value = GetArbitroMySql(rsImp.Fields("idCompeticion").Value, rsTmp1.Fields("idCal").Value, 4, strEntrena)
                rsTmp2.Fields("CuartoArbitro").Value = strEntrena

                ' Le ponemos un id del web para que no se confunda con las otras
                ' documentaciones
                rsTmp2.Fields("NIDDocumentador1").Value = -10
                rsTmp2.Fields("Documentador1").Value = "GsElvitra"
                rsTmp2.Fields("NIDDocumentador2").Value = -10
                rsTmp2.Fields("Documentador2").Value = "GsElvitra"

                rsTmp2.Fields("FechaDocumentacion").Value = Mid(FechaHoy, 1, 4) & _
                        "/" & Mid(FechaHoy, 5, 2) & _
                        "/" & Mid(FechaHoy, 7, 2)

                rsTmp2.Fields("IDPAR").Value = rsImp.Fields("idPartido").Value
                rsTmp2.Fields("WIDPAR").Value = rsTmp1.Fields("idCalElvitra").Value
                rsTmp2.Fields("CodTV").Value = rsTmp1.Fields("idTV").Value
                rsTmp2.Fields("Flow").Value = -1

                ' Nombre corto de equipos
                rsTmp2.Fields("LocalCorto").Value = GetNombreCortoMysql(rsTmp1.Fields("idLoc").Value)
                rsTmp2.Fields("VisitanteCorto").Value = GetNombreCortoMysql(rsTmp1.Fields("idVis").Value)

                ' Versión Programa
                rsTmp2.Fields("VersionPrograma").Value = "MIX Importado Elvitra"
                rsTmp2.Fields("TipoPartido").Value = 1
                rsTmp2.Fields("idUnico").Value = rsTmp1.Fields("idCompeUnico").Value
                rsTmp2.Fields("idTemp").Value = rsTmp1.Fields("Temporada").Value

                ' NivelDoc keeps the raw GSDirecto value, while Narrado is 1 only when that value
                ' is 3.
                If rsTmp1.Fields("GSDirecto").Value = 3 Then
                    rsTmp2.Fields("Narrado").Value = 1
                Else
                    rsTmp2.Fields("Narrado").Value = 0
                End If

                ' Every attendance, clock, period-length and possession counter starts at zero. On
                ' a re-fill of an existing row they are zeroed again.
                rsTmp2.Fields("NumeroEspectadores").Value = 0
                rsTmp2.Fields("PorcentajeOcupacion").Value = 0
                rsTmp2.Fields("TAtmos").Value = 0
                rsTmp2.Fields("NivelDoc").Value = rsTmp1.Fields("GSDirecto").Value
                rsTmp2.Fields("CodEstadoPartido").Value = 0

                rsTmp2.Fields("NSegundosTotales").Value = 0
                rsTmp2.Fields("DuracionPartido").Value = 0
                rsTmp2.Fields("Parte").Value = 0
                rsTmp2.Fields("MinutoPartido").Value = 0
                rsTmp2.Fields("SegundoPartido").Value = 0
                rsTmp2.Fields("NSegundos1Parte").Value = 0
                rsTmp2.Fields("NSegundos2Parte").Value = 0
                rsTmp2.Fields("NSegundos3Parte").Value = 0
                rsTmp2.Fields("NSegundos4Parte").Value = 0

                rsTmp2.Fields("TPosesionLocal").Value = 0
                rsTmp2.Fields("TPosesionVisitante").Value = 0
                rsTmp2.Fields("TJuegoParado").Value = 0

                rsTmp2.Fields("NPosesionesLocal").Value = 0
                rsTmp2.Fields("NPosesionesVisitante").Value = 0
                rsTmp2.Fields("NJugadasLocal").Value = 0
                rsTmp2.Fields("NJugadasVisitante").Value = 0

                ' strF24 and StrEquipos receive the GS ids and names, and the Elvitra ids were
                ' already set in ImportarF24. The sLV flags "L" and "V" follow the same index 0
                ' home, index 1 away rule.
                strF24.idLoc = rsTmp1.Fields("idLoc").Value
                strF24.idVis = rsTmp1.Fields("idVis").Value
                strF24.nbLoc = Trim(rsTmp1.Fields("nbLoc").Value)
                strF24.nbVis = Trim(rsTmp1.Fields("nbVis").Value)

                StrEquipos(0).nidGs = rsTmp1.Fields("idLoc").Value
                StrEquipos(1).nidGs = rsTmp1.Fields("idVis").Value
                StrEquipos(0).sNom = Trim(rsTmp1.Fields("nbLoc").Value)
                StrEquipos(1).sNom = Trim(rsTmp1.Fields("nbVis").Value)
                StrEquipos(0).sLV = "L"
                StrEquipos(1).sLV = "V"

                rsTmp2.Update()
                rsTmp2.Close()
                rsTmp2 = Nothing
                rsTmp1.Close()
            Else
                ' With no calendar row the function returns False before anything is added to
                ' DatosGenerales.
                WriteLogPartido(FicheroLogPartido, "Error: RellenarDatosGeneralesMySqlAdo: No existe en calendario en la base OPtaes. Sql: " & strSql1, 1)
                EnviarcorreoElvitraEs("", "Error Importando partido", "Error: RellenarDatosGeneralesMySqlAdo: No existe en calendario en la base Optaes. Sql: " & strSql1)

                RellenarDatosGeneralesMySqlAdo = False
                rsTmp1.Close()
                Exit Function
            End If
        Catch ex As Exception
            ' Any exception here clears bBaseMySqlOPTAES_Abierta, marking the shared MySQL
            ' connection as not open. GetDatosJugadorMySql does the same.
            bBaseMySqlOPTAES_Abierta = False
            WriteLogPartido(FicheroLogPartido, "Error: RellenarDatosGeneralesMySqlAdo: " & ex.ToString(), 1)
            EnviarcorreoElvitraEs("", "Error Importando partido", "Error: RellenarDatosGeneralesMySqlAdo: " & ex.ToString() & ". Si el error es indeterminado prueba en otra máquina o borra en archivo " & strF24.nbBasePar & " donde esta se esta ejecutando el importer")
            RellenarDatosGeneralesMySqlAdo = False
        End Try
    End Function

    ''' <summary>
    ''' Opens an Access database by splitting its path into a folder relative to sDisco and an
    ''' upper-case name without .MDB. With sDisco D:,
    ''' D:\Drasara\Partidos\00012\00012_01_05_0034_0567.Mdb gives \DRASARA\PARTIDOS\00012\ and
    ''' 00012_01_05_0034_0567. Returns Nothing on failure, after logging and mailing.
    ''' </summary>
    Public Function AbrirBaseAccessEnAdo(ByVal sDisco As String, ByVal szBase As String) As ADODB.Connection
        Dim iPos As Short
        Dim strNomBase As String
        Dim sDir As String
        Dim newADO As ADODB.Connection = Nothing
        ' The name is cut after the last backslash. Upper-casing before removing ".MDB" makes the
        ' extension match in any letter case.
        iPos = InStrRev(szBase, "\")
        If iPos Then
            strNomBase = Mid(szBase, iPos + 1)
            strNomBase = Replace(UCase(strNomBase), ".MDB", "")
            sDir = Mid(szBase, 1, iPos)
        Else
            strNomBase = szBase
            strNomBase = Replace(UCase(strNomBase), ".MDB", "")
            sDir = ""
        End If
        ' The drive prefix is removed from the upper-cased folder, so the comparison ignores case
        ' and the folder is returned in capitals.
        sDir = Replace(UCase(sDir), UCase(sDisco), "")
        Try
            'Abrir base de partido
            Dim newADOcon As New ADOconnection
            newADO = newADOcon.OpenDatabase(sDisco, sDir, strNomBase, 5)
        Catch ex As Exception
            WriteLog("Error: AbrirBaseAccessEnAdo: " & ex.ToString(), 1)
            EnviarcorreoElvitraEs("", "ERROR abriendo Base Partido", "NO se ha podidos abrir la Base de partido: " & szBase & ". Error: " & ex.ToString())
            newADO = Nothing
        End Try
        AbrirBaseAccessEnAdo = newADO
    End Function

    ' --------------------------------------------------
    ' Lee las alineaciones del F24 y las guarda en la base del partido
    ' --------------------------------------------------
    Public Function ProcesarAlineaciones(ByVal XmlF24 As XmlDocument) As Integer
        ' Returns 0 when two lineups were stored, 1000 when fewer than two were stored, and 3000
        ' on an exception. EquiposPel is refreshed and the goal and film tables are emptied only
        ' once two lineups succeeded.
        Dim XmlEv As XmlNodeList
        ' Each lineup event has type_id 34. The team it belongs to is read from its team_id
        ' attribute.
        Dim szErr As String
        Dim i As Short
        Dim Equipo As Integer, IdLV As Integer
        Dim Contador As Short
        Dim iBorro As Integer

        Try
            iBorro = 0
            Contador = 0
            XmlEv = XmlF24.SelectNodes("Games/Game/Event")
            ' The loop scans every event in document order and stops as soon as two lineups have
            ' been stored, so later type 34 events are ignored.
            For i = 0 To XmlEv.Count - 1 ' Primer evento
                If CInt(Trim(XmlEv.Item(i).SelectSingleNode("@type_id").Value)) = 34 Then ' Inicio de alineaciones
                    szErr = GetQualifierValue(XmlEv.Item(i), 130)
                    ' Macheteador para ver que equipo es
                    Equipo = Trim(XmlEv.Item(i).SelectSingleNode("@team_id").Value)
                    If Equipo = strF24.idLocElvitra Then
                        IdLV = 1
                    Else
                        IdLV = 2
                    End If

                    ' Without a numeric system qualifier the team gets system 21 and Elvitra system
                    ' 2.
                    If IsNumeric(szErr) Then
                        ' GetSistemaGs turns the feed's system number into a GS system through the
                        ' SistemasJuego table. The raw number is also kept, because
                        ' GetGSPosicionMySql needs it to convert positions.
                        StrEquipos(IdLV - 1).Sis = GetSistemaGs(CShort(szErr))
                        StrEquipos(IdLV - 1).SisElvitra = CShort(szErr)
                    Else
                        StrEquipos(IdLV - 1).Sis = 21
                        StrEquipos(IdLV - 1).SisElvitra = 2
                    End If

                    szErr = GetQualifierValue(XmlEv.Item(i), 30) 'id de jugador
                    strIdJug = Split(szErr, ",")

                    szErr = GetQualifierValue(XmlEv.Item(i), 131) 'posicion
                    strPos = Split(szErr, ",")
                    szErr = GetQualifierValue(XmlEv.Item(i), 59) 'dorsal
                    strDor = Split(szErr, ",")

                    ' Contador counts successful lineup events, not distinct sides. A failure sets
                    ' iBorro to 1000 but the scan goes on, and a later success resets iBorro to 0.
                    If ActualizarAlineaciones(IdLV) = 0 Then
                        Contador = Contador + 1
                        iBorro = 0
                    Else
                        iBorro = 1000
                    End If

                End If
                If Contador = 2 Then
                    Exit For
                End If

            Next i

            XmlEv = Nothing

            ' With fewer than two stored lineups the function returns 1000 here. The team, goal
            ' and Pelicula tables are left exactly as they were.
            If Contador < 2 Then
                iBorro = 1000
                ProcesarAlineaciones = iBorro
                Exit Function
            End If

            ' Tengo que rellenar los datos de equipos
            RellenarTablaEquipos()

            ' Borro la tabla con el historico de goles de GS
            VaciarTablasGoles()

            ' Borro la tabla con la Pelicula
            BorrarPelicula()

        Catch ex As Exception
            ' Any exception gives 3000. ImportarF24 treats every nonzero result alike and writes
            ' no events.
            WriteLogPartido(FicheroLogPartido, "Error: ProcesarAlineaciones: " & ex.ToString(), 1)
            iBorro = 3000
        End Try

        ProcesarAlineaciones = iBorro
    End Function
    ' --------------------------------------------------

    Public Function ActualizarAlineaciones(ByVal idLV As Short)
        ' Refreshes one side's AlineacionPel rows in three steps. First it flags every row of side
        ' idLV with Borrado = 1. Then it writes each player of the parallel arrays, clearing the
        ' flag on those it touches. Finally it deletes the rows still flagged. The result is 0 on
        ' success, 2000 when fewer than 11 ids were listed, and 1000 on an exception.
        Dim i As Short
        Dim rsAli As ADODB.Recordset
        Dim strSql As String, nJugs As Short, CodDemarMYSql As Short
        Dim strNb As String, iCol As Short

        ActualizarAlineaciones = 0
        nJugs = 0
        Try
            ' BORRADO DE LA TABLA DE ALINEACIONES
            strSql = "SELECT * FROM AlineacionPel WHERE CodLV = " & Trim(idLV)
            rsAli = New ADODB.Recordset
            rsAli.Open(strSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While Not rsAli.EOF
                rsAli.Fields("Borrado").Value = 1
                rsAli.Update()
                rsAli.MoveNext()
            Loop
            rsAli.Close()
            rsAli = Nothing
            ' --------------------------------------------------

            For i = 0 To strIdJug.Count - 1
                nJugs = nJugs + 1
                ' The lookup is by idElvitra alone, not by side. A player already stored keeps his
                ' row and identity columns; only the position, number, role and times are
                ' refreshed.
                strSql = "SELECT * FROM AlineacionPel WHERE idElvitra = " & CInt(strIdJug(i))
                rsAli = New ADODB.Recordset
                rsAli.Open(strSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Not rsAli.EOF Then
                    ' El jugador existe pero puede ser que haya cambiado de posicion y/o dorsal y/o
                    ' de equipo
                    rsAli.Fields("PSIS").Value = GetGSPosicionMySql(StrEquipos(idLV - 1).SisElvitra, CShort(strPos(i)))
                    rsAli.Fields("Dorsal").Value = CShort(strDor(i))
                    rsAli.Fields("Borrado").Value = 0
                    ' A nonzero GS position marks a starter: Puesto "T", CodPuesto 1, entered at
                    ' second 0. A zero position marks a reserve: Puesto "R", CodPuesto 10, not yet
                    ' entered (-1). ActualizarAlineacionCambio later moves players between these
                    ' codes.
                    If rsAli.Fields("PSIS").Value <> 0 Then
                        rsAli.Fields("Puesto").Value = "T"
                        rsAli.Fields("CodPuesto").Value = 1
                        rsAli.Fields("TiempoEntra").Value = 0
                        rsAli.Fields("TiempoSale").Value = -1
                        rsAli.Fields("Tiempo").Value = -1
                    Else
                        rsAli.Fields("Puesto").Value = "R"
                        rsAli.Fields("CodPuesto").Value = 10
                        rsAli.Fields("TiempoEntra").Value = -1
                        rsAli.Fields("TiempoSale").Value = -1
                        rsAli.Fields("Tiempo").Value = -1
                    End If
                    rsAli.Fields("Borrado").Value = 0
                Else
                    rsAli.AddNew()
                    rsAli.Fields("Borrado").Value = 0
                    strNb = ""
                    rsAli.Fields("idElvitra").Value = CInt(strIdJug(i))
                    ' When the player is not found, GetDatosJugadorMySql returns -1 with an empty
                    ' name and demarcation 3. Such a player is still stored, with NIDJugador -1
                    ' and Demarcacion "Centrocampista".
                    rsAli.Fields("NIDJugador").Value = GetDatosJugadorMySql(rsAli.Fields("idElviTra").Value, strNb, CodDemarMYSql)

                    ' Se deja la demarcación tal cual venga de la base
                    rsAli.Fields("CodDemarcacion").Value = CodDemarMYSql

                    rsAli.Fields("Jugador").Value = strNb
                    rsAli.Fields("CodigoEquipo").Value = StrEquipos(idLV - 1).nidGs
                    rsAli.Fields("NombreEquipo").Value = StrEquipos(idLV - 1).sNom
                    rsAli.Fields("PSIS").Value = GetGSPosicionMySql(StrEquipos(idLV - 1).SisElvitra, CShort(strPos(i)))
                    rsAli.Fields("Dorsal").Value = CShort(strDor(i))
                    rsAli.Fields("CodLV").Value = idLV

                    ' An unknown demarcation code is stored as is in CodDemarcacion, but its text
                    ' falls back to "Centrocampista".
                    Select Case CodDemarMYSql
                        Case 1
                            rsAli.Fields("Demarcacion").Value = "Portero"
                            ' Portero is -1, the VB True value, only for demarcation 1.
                            ' IfJugadorPortero reads this column back as a Boolean.
                            rsAli.Fields("Portero").Value = -1
                        Case 2
                            rsAli.Fields("Portero").Value = 0
                            rsAli.Fields("Demarcacion").Value = "Defensa"
                        Case 3
                            rsAli.Fields("Portero").Value = 0
                            rsAli.Fields("Demarcacion").Value = "Centrocampista"
                        Case 4
                            rsAli.Fields("Portero").Value = 0
                            rsAli.Fields("Demarcacion").Value = "Delantero"
                        Case Else
                            rsAli.Fields("Portero").Value = 0
                            rsAli.Fields("Demarcacion").Value = "Centrocampista"
                    End Select

                    If rsAli.Fields("PSIS").Value <> 0 Then
                        rsAli.Fields("Puesto").Value = "T"
                        rsAli.Fields("CodPuesto").Value = 1
                        rsAli.Fields("TiempoEntra").Value = 0
                        rsAli.Fields("TiempoSale").Value = -1
                        rsAli.Fields("Tiempo").Value = -1
                    Else
                        rsAli.Fields("Puesto").Value = "R"
                        rsAli.Fields("CodPuesto").Value = 10
                        rsAli.Fields("TiempoEntra").Value = -1
                        rsAli.Fields("TiempoSale").Value = -1
                        rsAli.Fields("Tiempo").Value = -1
                    End If
                End If

                ' Every column from ordinal 17 to the end is set to 0 on each write, so the
                ' table's column order decides what is reset. The named fields above must stay
                ' before ordinal 17, or their new values would be overwritten here.
                For iCol = 17 To rsAli.Fields.Count - 1
                    rsAli.Fields(iCol).Value = 0
                Next

                rsAli.Update()
                rsAli.Close()
                rsAli = Nothing
            Next i
            ' The count is of ids listed in the feed, not of players found. Returning 2000 here
            ' skips the delete step, so rows still flagged Borrado = 1 remain until a later run
            ' succeeds.
            If nJugs < 11 Then

                WriteLogPartido(FicheroLogPartido, "Error: ActualizarAlineaciones: Hay menos de 11 jugadores en la alineación", 1)
                ActualizarAlineaciones = 2000
                Exit Function
            End If

            ' BORRADO DE LA TABLA DE ALINEACIONES
            strSql = "SELECT * FROM AlineacionPel WHERE CodLV = " & Trim(idLV) & " AND Borrado = 1"
            rsAli = New ADODB.Recordset
            rsAli.Open(strSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While Not rsAli.EOF
                rsAli.Delete()
                rsAli.MoveNext()
            Loop
            rsAli.Close()
            rsAli = Nothing
        Catch ex As Exception
            ActualizarAlineaciones = 1000
            WriteLogPartido(FicheroLogPartido, "Error: ActualizarAlineaciones: " & ex.ToString(), 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: ActualizarAlineaciones: " & ex.ToString())

        End Try
    End Function

    ' --------------------------------------------------
    ' idJugadorElvitra >> contiene el id de elvitra
    ' nbJug >> Contiene el nombre del jugador rellenado (por referencia)
    ' idDemar > Rellenado (por referencia) con el id de demarcacion de GS
    ' (para rellenarlos en la tabla de Alineacion pel de la bse del partido)
    ' Devu el id de jugador de GS
    Public Function GetDatosJugadorMySql(ByVal idJugadorElvitra As Integer, ByRef nbJug As String, ByRef idDemar As Short) As Integer
        ' The name and demarcation outputs start as "" and 3, and the return value starts as -1.
        ' An id of 0 or less returns these defaults without querying MySQL.
        Dim rsTmp1 As ADODB.Recordset
        Dim strSql As String

        nbJug = ""
        idDemar = 3

        GetDatosJugadorMySql = -1
        If idJugadorElvitra <= 0 Then Exit Function
        ' ----------------------------------------------
        ' Si no existe el jugador = Carga rapida hay que rellenar las tablas
        '--------------------------------------------------------------------------------------------
        ' Saco los datos que tengo que rellenar en la tabla
        ' ---------------------------------------------------------------------------------------------

        ' MODIFICACIÓN PARA PASAR LOS DATOS ELVITRA A GS. Los jugadores ElviTra con id 100000000 pasan a estar en Jugadores y tienen un deporte 101
        strSql = ""
        Try
            strSql = "SELECT idJugador, idDemarcacion, nbJugador FROM Jugadores WHERE (idDeporte = 1 OR idDeporte = 101) AND idJugadorElvitra = " & Trim(idJugadorElvitra)
            rsTmp1 = New ADODB.Recordset
            rsTmp1.Open(strSql, bdMySQL_OPTAES, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

            If Not rsTmp1.EOF Then
                GetDatosJugadorMySql = rsTmp1.Fields("idJugador").Value
                nbJug = Trim(rsTmp1.Fields("nbJugador").Value)
                idDemar = rsTmp1.Fields("idDemarcacion").Value
                rsTmp1.Close()
                rsTmp1 = Nothing
            Else
                rsTmp1.Close()
                rsTmp1 = Nothing
                ' For an unknown player, ActualizaJugadorEnGsMySql is asked to create him, and a
                ' result above 0 means success. The same query then runs again. If the row is
                ' still missing, a mail is sent and the defaults are kept.
                If ActualizaJugadorEnGsMySql(idJugadorElvitra) > 0 Then
                    ' ese jugador se acaba de crear hay que poner los datos
                    strSql = "SELECT idJugador, idDemarcacion, nbJugador FROM Jugadores WHERE (idDeporte = 1 OR idDeporte = 101) AND idJugadorElvitra = " & Trim(idJugadorElvitra)
                    rsTmp1 = New ADODB.Recordset
                    rsTmp1.Open(strSql, bdMySQL_OPTAES, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
                    If Not rsTmp1.EOF Then
                        ' id de jugador de GS
                        GetDatosJugadorMySql = rsTmp1.Fields("idJugador").Value
                        ' Nombre de jugador
                        nbJug = Trim(rsTmp1.Fields("nbJugador").Value)
                        idDemar = rsTmp1.Fields("idDemarcacion").Value
                    Else
                        EnviarcorreoElvitraEs("", "Importer. Error. GetDatosJugadorMySql. No existe Jugador en la base de datos: " & PartidoActivo, "En la de datos de Elvitra el jugador cuyo IdElvitra es: " & Trim(idJugadorElvitra) & ". Comprueba si es cierto.")
                    End If
                    rsTmp1.Close()
                    rsTmp1 = Nothing
                Else
                    EnviarcorreoElvitraEs("", "Importeer. Error. GetDatosJugadorMySql. No existe Jugador en la base de datos: " & PartidoActivo, "En la de datos de Elvitra el jugador cuyo IdElvitra es: " & Trim(idJugadorElvitra) & ". Comprueba si es cierto.")
                End If

            End If

        Catch ex As Exception
            ' Any MySQL error marks the shared connection as not open and mails the failing
            ' statement. The return value stays -1 unless it was already set before the error.
            bBaseMySqlOPTAES_Abierta = False
            EnviarcorreoElvitraEs("", "Error. GetDatosJugadorMySql jugador: " & PartidoActivo, "ERROR: " & ex.ToString() & ". Sentencia MYsql = " & strSql)
        End Try
        ' ----------------------------------------------

    End Function
    ' --------------------------------------------------

    ' --------------------------------------------------
    Public Sub CrearPelicula(ByVal XmlF24 As XmlDocument)
        ' Rebuilds the match events in two parts. First it runs through the Event nodes in order,
        ' updating the match clock and period lengths and sending each event to a handler chosen
        ' by type_id. Then it works out real period lengths and counts possessions. Each event has
        ' its own Try, so one bad event is logged and mailed and the loop moves on to the next.
        Dim i As Short
        Dim Parte As Integer
        Dim XmlEv As XmlNodeList
        Dim NEventos As Integer

        ' Pongo el tiempo a 0. Cuando hay un evento de comienzo, reseteña el tiempo
        ' del partido.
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

        strTiempoF24.TimeStamp = ""

        Try

            ' Vacio el Array de tiempo de partes
            For i = 0 To 3
                ' Tiempopartes holds one slot per period, 0 to 3, for periods 1 to 4. Each slot is
                ' overwritten by every later event of that period, so after the loop it holds the
                ' time of the period's last event.
                Tiempopartes(i) = 0
            Next

            XmlEv = XmlF24.SelectNodes("Games/Game/Event")

            NEventos = XmlEv.Count

            For i = 0 To NEventos - 1
                Try
                    Parte = Trim(XmlEv.Item(i).SelectSingleNode("@period_id").Value)
                    ' Only events in periods 1 to 4 that are not type 43 move the clock. Period 5
                    ' and deleted events leave strTiempoF24 unchanged. "And" is not short-circuit
                    ' in VB, so type_id is read and converted even when the period test already
                    ' failed.
                    If Parte < 5 And Parte > 0 And Not CInt(Trim(XmlEv.Item(i).SelectSingleNode("@type_id").Value)) = 43 Then ' Principio de parte
                        strTiempoF24.parte = Parte
                        strTiempoF24.minuto = CInt(Trim(XmlEv.Item(i).SelectSingleNode("@min").Value))
                        strTiempoF24.segundo = CInt(Trim(XmlEv.Item(i).SelectSingleNode("@sec").Value))
                        ' The clock in seconds is minute × 60 + second, so an event at minute 93,
                        ' second 10 of period 2 stores 5590.
                        Tiempopartes(Parte - 1) = strTiempoF24.minuto * 60 + strTiempoF24.segundo

                        ' Miro si existe tiempo (no existe en toda la base historica
                        ' de optaes)
                        Try
                            ' When an event has no timestamp attribute, SelectSingleNode returns
                            ' Nothing and .Value throws. The inner Catch then leaves TimeStamp
                            ' empty.
                            strTiempoF24.TimeStamp = Trim(XmlEv.Item(i).SelectSingleNode("@timestamp").Value)
                        Catch ex As Exception
                            strTiempoF24.TimeStamp = ""
                        End Try

                        ' Esto es por que cuando dicen que se ha producido un retraso, los minutos
                        ' no empiezan a contar del 0.
                        Select Case Parte
                            Case 1
                            Case 2
                                Tiempopartes(1) = Tiempopartes(1) - 2700
                            Case 3
                                Tiempopartes(2) = Tiempopartes(2) - 5400
                            Case 4
                                Tiempopartes(3) = Tiempopartes(3) - 6300
                        End Select
                    End If

                    ' Handlers read strTiempoF24, so the clock must be updated above before this
                    ' dispatch. Type ids with no case, and cases holding only a comment such as 5,
                    ' 9 or 34, do nothing. Types 41, 52 and 59 all go to the same goalkeeper
                    ' handler.
                    Select Case CInt(Trim(XmlEv.Item(i).SelectSingleNode("@type_id").Value))
                        Case 1 : EV_Pase(XmlEv, i)
                        Case 2 : EV_OffsidePass(XmlEv, i)
                        Case 3 : EV_TakeOn(XmlEv, i)
                        Case 4 : EV_Foul(XmlEv, i)
                        Case 5 : 'Salida de balón
                        Case 6 : EV_Corner(XmlEv, i)
                        Case 7 : EV_Tackle(XmlEv, i)
                        Case 8 : EV_Interception(XmlEv, i)
                        Case 9 : 'Portero coger balón
                        Case 10 : EV_Save(XmlEv, i)
                        Case 11 : EV_Claim(XmlEv, i)
                        Case 12 : EV_Clearance(XmlEv, i)
                        Case 13 : EV_Shot_Miss(XmlEv, i)
                        Case 14 : EV_Shot_Post(XmlEv, i)
                        Case 15 : EV_Shot_Saved(XmlEv, i)
                        Case 16 : EV_Shot_Goal(XmlEv, i)
                        Case 17 : EV_Card(XmlEv, i)
                        Case 18 : EV_PlayerOff(XmlEv, i)
                        Case 19 : EV_PlayerON(XmlEv, i)
                        Case 20 : EV_PlayerRetired(XmlEv, i)
                        Case 21 : 'Player Returns
                        Case 22 : EV_Player_Goalkeeper(XmlEv, i)
                        Case 23 : 'Goal Keeper Smothers
                        Case 24 : EV_Conditions(XmlEv, i)
                        Case 25 : 'Fouls of ruling are
                        Case 27 : EV_Stoppages(XmlEv, i)
                        Case 30 : EV_Fin_Parte(XmlEv, i)
                        Case 32 : EV_Inicio(XmlEv, i)
                        Case 34 : 'Team Formation
                        Case 37 : 'Forward Pass????
                        Case 41 : EV_GoalKeeper_Interviene(XmlEv, i)
                        Case 43 : EV_Deleted(XmlEv, i)
                        Case 45 : EV_Challenge(XmlEv, i)
                        Case 49 : EV_BallRecovery(XmlEv, i)
                        Case 50 : EV_Dispossessed(XmlEv, i)
                        Case 52 : EV_GoalKeeper_Interviene(XmlEv, i) ' Interrupcion portero entrando bien
                        Case 59 : EV_GoalKeeper_Interviene(XmlEv, i) ' (Salida de portero, mala, en vez de 41,44,52)
                        Case 61 : EV_BallTouch(XmlEv, i)

                    End Select
                Catch ex As Exception
                    WriteLogPartido(FicheroLogPartido, "Error: CrearPelicula: " & ex.ToString(), 1)
                    EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: CrearPelicula, en el evento " & Trim(i) & ". Error: " & ex.ToString())

                End Try
            Next i

            ' En la estructura Tiempopartes tengo el tiempo acumulado de cada parte
            ' en segundos. Con estos calculos obtengo el tiempo REAL de juego
            ' de cada parte
            Call ActualizarTiempoPartes()

            ' Calculo y relleno de posesiones, jugadas y toques.
            ContarJugadasPosesion(XmlEv)
            XmlEv = Nothing
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error: CrearPelicula: " & ex.ToString(), 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: CrearPelicula: " & ex.ToString())

        End Try

    End Sub

    Public Sub ResetStrJugada()
        ' Clears the shared event record. Ids, shirt numbers, coordinates and time use -1 for
        ' unset, names use an empty string, and the Elvitra player ids and zone use 0.
        strJugada.imp = 0
        strJugada.c1 = 0
        strJugada.c2 = 0
        strJugada.c3 = 0
        strJugada.c5 = 0
        strJugada.Ev = 0
        ' An empty idEvElvitra2 makes AnadirAPelicula search by idEvElvitra alone. A handler that
        ' sets only the first id after this reset therefore gets the single-id lookup.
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

    ' --------------------------------------------------
    ' Añade el evento a la peli, pone en la estructura StrJugada el id
    ' del nuevo evento. Si ya existe el evento (es una modificacion)
    ' devuelve el id que ya tenia
    Public Function AnadirAPelicula() As Integer
        ' Writes strJugada to Pelicula, adding a row or updating the one that already matches its
        ' Elvitra ids. It returns that row's ID, or 0 when an exception occurs.
        Dim rs2 As ADODB.Recordset
        Dim sSql As String
        Dim IdJugada As Short
        Try
            ' Obtengo el último id que hay en la pelicula
            sSql = "SELECT MAX(ID) FROM Pelicula"

            rs2 = New ADODB.Recordset
            rs2.Open(sSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' An empty table gives a NULL MAX, which is treated as 0, so the first new row gets ID
            ' 1. With a highest ID of 57, the next new row gets 58.
            If Not rs2.EOF Then
                If Not IsDBNull(rs2.Fields(0).Value) Then
                    IdJugada = rs2.Fields(0).Value
                Else
                    IdJugada = 0
                End If
            Else
                IdJugada = 0
            End If

            rs2.Close()
            rs2 = Nothing

            ' Busco en la pelicula si ya existe el evento
            ' ------------------------------------------------------
            If strJugada.idEvElvitra2 = "" Then
                'Pasa en eventos que borran el anterior, por ejemplo Remate y despues
                'centro de area parado, sin entre ver los dos.
                sSql = "SELECT * FROM Pelicula WHERE idEvElvitra ='" & Replace(Trim(strJugada.idEvElvitra), "'", "''") & "'"
            Else
                'Esto pasa cuando tenemos dos eventos que se relacionus.
                'Tenemos que buscar con los dos id.

                sSql = "SELECT * FROM Pelicula WHERE idEvElvitra ='" & Replace(Trim(strJugada.idEvElvitra), "'", "''") & "'"
                sSql = sSql & " OR idEvElvitra2 ='" & Replace(Trim(strJugada.idEvElvitra2), "'", "''") & "'"
            End If

            ' Matching on either Elvitra id makes a re-import update the row written earlier instead
            ' of adding a duplicate. When several rows match, the first one is used.
            rs2 = New ADODB.Recordset
            rs2.Open(sSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' ----------------------------------------------------
            If rs2.EOF Then
                ' No existe y se crea un registro nuevo
                rs2.AddNew()
                ' Both Elvitra ids are stored on a new row so later imports of the same event find
                ' it.
                rs2.Fields("idEvElvitra").Value = Trim(strJugada.idEvElvitra)
                ' ----------------------------------------------------
                ' Llegada de un centro al área que es rematada por un jugador defensor
                ' hay que mirar que el que remata (evento 1 y 2) no sea un defensor
                ' ----------------------------------------------------
                rs2.Fields("idEvElvitra2").Value = Trim(strJugada.idEvElvitra2)
                ' Nuevo evento, obtengp el id para la pelicula y otras tablas
                IdJugada = IdJugada + 1
                rs2.Fields("ID").Value = IdJugada
                ' Si aparece un evento en la pelicula, es un evento, no un conteo
                ' Ej. Una posesion
                rs2.Fields("idJugada").Value = 0
            Else
                ' Existia el evento; hay que mirar si es un evento original o repetido
                ' o es un evento modificado
                IdJugada = rs2.Fields("ID").Value
                ' ---------------------------------------------------------------------------
                ' El evento de debe actualizar (la repeticion NO puede serlo, evento 43)
                ' Hay que mirar si ha cambiado el jugador que remata, en caso
                ' de que remate un defensa
                ' ---------------------------------------------------------------------------
                If strJugada.Ev = 2 Then
                    ' El evento que se va a actualizar es el 2 (el remate). Comprobamos
                    ' que tiene el mismo jugador
                    If rs2.Fields("idJG").Value <> strJugada.idJg Then
                        ' Se ha actualizado el evento y no es el mismo jugador que el definitivo
                        rs2.Fields("idJugada").Value = 1
                    End If
                End If
                ' Fin comprobar si el evento se actualiza y el jugador cambia
                ' ---------------------------------------------------------------------------
            End If

            ' Borrado is set back to 0 on every write. An event soft-deleted by
            ' MarcarEveComoEliminado becomes visible again when the same id is written once more.
            rs2.Fields("Borrado").Value = 0
            rs2.Fields("Parte").Value = strJugada.parte
            ' Minutes are stored relative to the period. For example, period 2 with minute 50 is
            ' stored as 5. Period 5 rows get minute 0 and second 0.
            rs2.Fields("Minuto").Value = MinutoRealParte(strJugada.parte, strJugada.min)
            rs2.Fields("Segundo").Value = SegundoRealParte(strJugada.parte, strJugada.sec)
            rs2.Fields("idEvento").Value = strJugada.Ev
            rs2.Fields("idEquipo").Value = strJugada.idEq
            rs2.Fields("Equipo").Value = strJugada.Eq
            rs2.Fields("JG").Value = strJugada.JG
            rs2.Fields("idJG").Value = strJugada.idJg
            rs2.Fields("dorJG").Value = strJugada.dJG
            rs2.Fields("JA1").Value = strJugada.JA1
            rs2.Fields("idJA1").Value = strJugada.idJA1
            rs2.Fields("dorJA1").Value = strJugada.dJA1
            rs2.Fields("JA2").Value = strJugada.JA2
            rs2.Fields("idJA2").Value = strJugada.idJA2
            rs2.Fields("dorJA2").Value = strJugada.dJA2
            rs2.Fields("Importancia").Value = strJugada.imp
            rs2.Fields("CX").Value = strJugada.cx
            rs2.Fields("CY").Value = strJugada.cy
            rs2.Fields("CXA").Value = strJugada.cxa
            rs2.Fields("CYA").Value = strJugada.cya
            rs2.Fields("Zona").Value = strJugada.zp
            rs2.Fields("PX").Value = strJugada.px
            rs2.Fields("PY").Value = strJugada.py
            rs2.Fields("C1").Value = strJugada.c1
            rs2.Fields("C2").Value = strJugada.c2
            rs2.Fields("C3").Value = strJugada.c3
            rs2.Fields("Comentario").Value = ""
            ' The TimeStamp write has its own Try, so a failure on that one field does not stop
            ' the Update that follows.
            Try
                rs2.Fields("TimeStamp").Value = strTiempoF24.TimeStamp
            Catch ex As Exception

            End Try
            rs2.Update()
            rs2.Close()
            rs2 = Nothing

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error: AnadirAPelicula: " & ex.ToString(), 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "AndirAPelicula: " & ex.ToString())

            AnadirAPelicula = 0
            Exit Function
        End Try
        AnadirAPelicula = IdJugada
    End Function

    ' --------------------------------------------------
    Public Function GetDorsalJugador(ByVal idJugador As String) As Integer
        ' Returns the shirt number stored for a GS player id in this match's lineup. It gives 0
        ' when there is no row, which includes the -1 id of an unknown player, and also after a
        ' logged error.
        Dim rsAli As ADODB.Recordset
        Dim strSql As String

        Try

            GetDorsalJugador = 0

            strSql = "SELECT Dorsal FROM AlineacionPel WHERE NIDJugador = " & CInt(Trim(idJugador))

            rsAli = New ADODB.Recordset
            rsAli.Open(strSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
            If Not rsAli.EOF Then
                GetDorsalJugador = rsAli.Fields("Dorsal").Value
            End If
            rsAli.Close()
            rsAli = Nothing

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error: GetDorsalJugador: " & ex.ToString(), 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: GetDorsalJugador: " & ex.ToString())

        End Try
    End Function

    ' --------------------------------------------------
    Public Function GetRazonFalta(ByVal xmlNodo As XmlNode) As Short
        ' Returns 5 when no listed qualifier is present. The checks run in a fixed order and the
        ' first match wins, so an event carrying both 10 and 264 gives 1.
        GetRazonFalta = 5

        If GetQualifier(xmlNodo, 265) Then
            GetRazonFalta = 6 ' Simulacion
        ElseIf GetQualifier(xmlNodo, 289) Then
            GetRazonFalta = 6
        ElseIf GetQualifier(xmlNodo, 264) Then
            GetRazonFalta = 1 ' Ausencia platica
        ElseIf GetQualifier(xmlNodo, 10) Then
            GetRazonFalta = 4 ' Brazo
        ElseIf GetQualifier(xmlNodo, 12) Then
            GetRazonFalta = 7 ' Codo
        ElseIf GetQualifier(xmlNodo, 192) Then
            GetRazonFalta = 4 ' Hombro
        ElseIf GetQualifier(xmlNodo, 242) Then
            GetRazonFalta = 8
        End If
    End Function

    ''' <summary>
    ''' Returns 4 when none of the listed qualifiers are present. The first match in the order 20,
    ''' 72, 15, 21 wins, and 21 gives the same 4 as the default.
    ''' </summary>
    Public Function GetCaracteristicaCorporal(ByVal xmlNodo As XmlNode) As Short
        GetCaracteristicaCorporal = 4

        If GetQualifier(xmlNodo, 20) Then
            GetCaracteristicaCorporal = 1
        ElseIf GetQualifier(xmlNodo, 72) Then
            GetCaracteristicaCorporal = 2
        ElseIf GetQualifier(xmlNodo, 15) Then
            GetCaracteristicaCorporal = 3
        ElseIf GetQualifier(xmlNodo, 21) Then
            GetCaracteristicaCorporal = 4
        End If
    End Function
    ' --------------------------------------------------

    ' --------------------------------------------------
    Public Function GetTipoJugadaRemate(ByVal xmlNodoLst As XmlNodeList, ByVal indice As Integer, _
                                        ByVal idEquipoRemata As Integer) As Short

        ' Classifies a shot's build-up from the qualifiers on the shot event. The qualifier checks
        ' are separate Ifs, so a later one overrides an earlier one: an event with both 29 and 9
        ' ends as 3, and 160 always wins with 11. Qualifier 215 counts only when neither 29 nor
        ' 154 is present. The function also fills strJugada's first assisting player and build-up
        ' coordinates when it finds the previous event.
        GetTipoJugadaRemate = 6

        Dim szAux As String
        Dim idEqu As Integer, CodDemarByBd As Short

        ' Jugada individual
        ' Partiendo del evento de disparo a gol, que esta contenido en la variable xmlNodo
        ' recorro hacia atrás buscando los diferentes eventos que forman
        ' una jugada de un equipo de fútbol.
        ' Los tipos que puede ser una jugada individual son:
        ' 6 = Balon sin origen individual
        ' 1 = Pase
        ' 2 = Centro

        ' Pasamos por todos los que pueden originar, Pase, Centro, Despeje del portero y Balon recuperado
        If GetQualifier(xmlNodoLst(indice), 29) Then
            GetTipoJugadaRemate = 1
        End If
        If GetQualifier(xmlNodoLst(indice), 154) Then
            GetTipoJugadaRemate = 1
        End If
        If GetTipoJugadaRemate <> 1 Then
            If GetQualifier(xmlNodoLst(indice), 215) Then
                GetTipoJugadaRemate = 2
            End If
        End If
        If GetQualifier(xmlNodoLst(indice), 24) Then
            GetTipoJugadaRemate = 8
        End If
        If GetQualifier(xmlNodoLst(indice), 26) Then
            GetTipoJugadaRemate = 7
        End If
        If GetQualifier(xmlNodoLst(indice), 25) Then
            GetTipoJugadaRemate = 10
        End If
        If GetQualifier(xmlNodoLst(indice), 9) Then
            GetTipoJugadaRemate = 3
        End If
        If GetQualifier(xmlNodoLst(indice), 160) Then
            GetTipoJugadaRemate = 11
        End If

        Try
            Dim i As Integer
            If GetTipoJugadaRemate = 1 Or GetTipoJugadaRemate = 8 Or GetTipoJugadaRemate = 10 Or _
                GetTipoJugadaRemate = 11 Or GetTipoJugadaRemate = 12 Then
                ' Hay que buscar el id del jugador que inicia la jugada
                szAux = GetQualifierValue(xmlNodoLst(indice), 55)
                ' Qualifier 55 holds the feed id of the event that built the shot, and -1 means
                ' there was none. A missing, non-numeric or -1 value, or an id
                ' BuscarEventoPorEvent_ID cannot find, resets the type to 6.
                If IsNumeric(szAux) Then
                    i = CInt(szAux)
                    If CDbl(szAux) <> -1 Then
                        ' Busque el evento
                        Dim k As Short
                        k = BuscarEventoPorEvent_ID(xmlNodoLst, indice, i, idEquipoRemata)
                        If k > -1 Then
                            ' Hay que buscar jugador que crea la jugada y coordenadas
                            ' K tiene la posición de la jugada anterior.
                            strJugada.idJA1Elvitra = Trim(xmlNodoLst(k).SelectSingleNode("@player_id").Value)
                            ' The assisting player is looked up in GS by his feed id, and his
                            ' shirt number comes from this match's lineup. The start coordinates
                            ' are converted with GetCoordenadaGs.
                            strJugada.idJA1 = GetDatosJugadorMySql(Trim(xmlNodoLst(k).SelectSingleNode("@player_id").Value), strJugada.JA1, CodDemarByBd)
                            strJugada.dJA1 = GetDorsalJugador(strJugada.idJA1)
                            ' Guardo las coordenadas del principio de la jugada
                            strJugada.cxa = GetCoordenadaGs(1, Trim(xmlNodoLst(k).SelectSingleNode("@x").Value), False)
                            strJugada.cya = GetCoordenadaGs(2, Trim(xmlNodoLst(k).SelectSingleNode("@y").Value), False)

                        Else
                            ' No se encuentra el principio
                            GetTipoJugadaRemate = 6
                        End If
                    Else
                        ' No existe la jugada
                        GetTipoJugadaRemate = 6

                    End If
                Else
                    ' No existe la jugada
                    GetTipoJugadaRemate = 6
                End If
            ElseIf GetTipoJugadaRemate = 6 Then
                ' Si na se ha encontrado jugada y el remate es un tiro de campo
                If strJugada.idEq = StrEquipos(0).nidGs Then
                    ' The shooter's side is compared by GS id, but the opponent is passed by Elvitra
                    ' id. A home shooter gives the away Elvitra id, and anything else gives the home
                    ' Elvitra id.
                    idEqu = strF24.idVisElvitra
                Else
                    idEqu = strF24.idLocElvitra
                End If

                ' Me busco el centro de area parado por el portero o bloqueado para darle
                ' la posicion de salida de la jugada
                If BuscarEvento(xmlNodoLst, indice, idEqu, "12,8,", -1, 3) <> -1 Then
                    GetTipoJugadaRemate = 4
                End If
            End If
            ' Fin jugada individual
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error: GetTipoJugadaRemate: " & ex.ToString(), 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: GetTipoJugadaRemate: Parte = " & Trim(strTiempoF24.parte) & ", Min = " & Trim(strTiempoF24.minuto) & ", Seg = " & Trim(strTiempoF24.segundo) & ex.ToString())
        End Try

    End Function

    ''' <summary>
    ''' Looks up a player by feed id in AlineacionPel. It returns True only when that row's Portero
    ''' is -1; a missing player or an error gives False.
    ''' </summary>
    Public Function IfJugadorPortero(ByVal idJugElvitra As Integer) As Boolean
        Dim rsAli As ADODB.Recordset
        Dim strSql As String

        Try
            IfJugadorPortero = False
            strSql = "SELECT Portero FROM AlineacionPel WHERE idElvitra = " & Trim(idJugElvitra)

            rsAli = New ADODB.Recordset
            rsAli.Open(strSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
            If Not rsAli.EOF Then
                IfJugadorPortero = rsAli.Fields("Portero").Value
            End If
            rsAli.Close()
            rsAli = Nothing

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error: IfJugadorPortero: " & ex.ToString(), 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: IfJugadorPortero: " & ex.ToString())

        End Try
    End Function

    ''' <summary>
    ''' Converts a shot's feed coordinates into a zone code, and fills the GS goal-face coordinates
    ''' CxGs/CyGs and the category C5 through ByRef. The default result is zone 1 with CxGs and CyGs
    ''' at -1. An exception during parsing leaves the ByRef outputs as the caller passed them.
    ''' </summary>
    Public Function CalcularZonaPorteria(ByVal CxElvitra As String, ByVal CyElvitra As String, ByRef CxGs As Integer, ByRef CyGs As Integer, ByRef C5 As Short) As Short
        Dim iPos As Short
        Dim szAux1, szAux2 As String
        Dim ElvitraX, ElvitraY As Integer
        ' Macheteamos en funcion de la zona optaes del remate.
        ' Como funciona Elvitra (optaes):
        '
        '          X0---------------------------------------------X4 -->Bandas
        '           |     |                            |      |
        '           |     |                            |      |
        '           |     |                            |      |
        '           |     |                            |      |
        '           |     |                            |      |
        '           |     |                            |      |
        '           |     |                            |      |
        '           |     |                            |      |
        '           |          X1 ---->      X2         |      |
        '           |                |      |            |      |
        '           |                |      |            |      |
        '           |     Area       |      |   Area     |      |
        '           |                |      |            |      |
        '           |                |Porteri            |      |
        '           |                |      |            |      |
        '           |                |      |            |      |
        '           |          X1------------X2          |      |
        '           |     |    X3   |  X1  |  X2   | X5  |      |
        '           | X6  | X6 Area Pequen ¿¿¿| X7 Area Pequen | X7  |
        '           |     |/////////////Porteria///////////|      |
        '           .....Frontal....................... Frontal...
        '              Z8.....Zona 9.....Zona 10......zona 11....Z8 ---> Mis zonas
        ' Estructura de las zonas de GS
        '
        '
        '
        '               Zona 1        ¦    Zona 3    ||    Zona 5       ¦    Zona 2
        '               ------------------------------------------------------------
        '                Area Pequeña ¦ Porteria  ¦  Arrea Pequeña     ¦  F  Área
        '               ------------------------------------------------------------
        '               Zona 7        ¦    Zona 4     ¦    Zona 6      ¦   Zona 8
        '
        ' Zonas de GS

        CalcularZonaPorteria = 1

        Try
            szAux1 = ""
            ' Hay que calcular las zonas desde elvitra
            ' Calculo la coordenada elvitra X real
            ' ----------------------------------------------------------------------
            iPos = InStr(CxElvitra, ".")
            If iPos Then
                szAux1 = Mid(CxElvitra, 1, iPos - 1)
                szAux2 = Mid(CxElvitra, iPos + 1)
                If Len(szAux2) = 2 Then
                    szAux1 = szAux1 & szAux2
                Else
                    szAux1 = szAux1 & szAux2 & "0"
                End If
            Else
                szAux1 = CxElvitra & "00"
            End If
            ElvitraX = CInt(szAux1)
            szAux1 = ""

            ' Calculo la coordenada elvitra Y real
            ' ----------------------------------------------------------------------
            iPos = InStr(CyElvitra, ".")
            If iPos Then
                szAux1 = Mid(CyElvitra, 1, iPos - 1)
                szAux2 = Mid(CyElvitra, iPos + 1)
                If Len(szAux2) = 2 Then
                    szAux1 = szAux1 & szAux2
                Else
                    szAux1 = szAux1 & szAux2 & "0"
                End If
            Else
                szAux1 = CyElvitra & "00"
            End If
            ElvitraY = CInt(szAux1)

            C5 = 0
            CyGs = -1
            CxGs = -1
            ' Calculo de la zona
            If ElvitraX > 5180 And ElvitraX <= 5480 AndAlso ElvitraY <= 3800 Then
                If ElvitraY <= 2000 Then
                    CalcularZonaPorteria = 4
                Else
                    CalcularZonaPorteria = 1
                End If
                ' Integer division maps Y 0..3800 onto 1800..0 and X 4520..5480 onto 4500..0. For
                ' example, ElvitraY 1900 gives 1800 - 900 = 900, and ElvitraX 5000 gives 4500 - 480 *
                ' 4500 \ 960 = 4500 - 2250 = 2250.
                CyGs = 1800 - ElvitraY * 1800 \ 3800
                CxGs = 4500 - (ElvitraX - 4520) * 4500 \ 960
            ElseIf ElvitraX <= 5180 And ElvitraX >= 4820 AndAlso ElvitraY <= 3800 Then
                If ElvitraY <= 2000 Then
                    CalcularZonaPorteria = 5
                Else
                    CalcularZonaPorteria = 2
                End If
                CyGs = 1800 - ElvitraY * 1800 \ 3800
                CxGs = 4500 - (ElvitraX - 4520) * 4500 \ 960
            ElseIf ElvitraX < 4820 And ElvitraX >= 4520 AndAlso ElvitraY <= 3800 Then
                If ElvitraY <= 2000 Then
                    CalcularZonaPorteria = 6
                Else
                    CalcularZonaPorteria = 3
                End If
                CyGs = 1800 - ElvitraY * 1800 \ 3800
                CxGs = 4500 - (ElvitraX - 4520) * 4500 \ 960

            ElseIf ElvitraY > 6000 Then
                ' Fuera de las bandas
                CalcularZonaPorteria = 15
                C5 = 4
            ElseIf ElvitraX >= 5903 Then
                ' Por detras de la portería
                CalcularZonaPorteria = 14
                C5 = 3
            ElseIf ElvitraX <= 4070 Then
                ' Por detras de la portería
                CalcularZonaPorteria = 16
                C5 = 3
            ElseIf ElvitraY <= 6000 And ElvitraY > 3800 Then
                ' Todas las zonas de ¿frontal? de zonas posibles
                If ElvitraX >= 5180 And ElvitraX < 5930 Then
                    CalcularZonaPorteria = 9
                    C5 = 2
                ElseIf ElvitraX < 5180 And ElvitraX >= 4820 Then
                    CalcularZonaPorteria = 10
                    C5 = 2
                Else
                    CalcularZonaPorteria = 11
                    C5 = 2
                End If
            ElseIf ElvitraY <= 3800 And ElvitraY > 2000 Then
                ' Todas las zonas del ¿frontal pequeño?
                If ElvitraX > 5580 Then
                    CalcularZonaPorteria = 8
                    C5 = 1
                Else
                    CalcularZonaPorteria = 12
                    C5 = 1
                End If
            ElseIf ElvitraY < 2000 Then
                ' Todas las zonas de portería
                If ElvitraX > 5580 Then
                    CalcularZonaPorteria = 7
                    C5 = 1
                Else
                    CalcularZonaPorteria = 13
                    C5 = 1
                End If
            End If
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error: CalcularZonaPorteria: " & ex.ToString(), 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: CalcularZonaPorteria: " & ex.ToString())

        End Try
    End Function

    ''' <summary>
    ''' Returns the GS id of the first goalkeeper row (CodDemarcacion 1) on side iCodLv whose
    ''' CodPuesto is below 3, meaning a starter (1) or a player who came on (2). Shirt number and
    ''' name go out through ByRef. With no match the id is -1, the shirt number -1 and the name
    ''' empty.
    ''' </summary>
    Public Function GetIdPorteroElvitra(ByVal iCodLv As Short, ByRef dorJug As Short, ByRef nbJug As String, ByVal idJugadorElvitra As Integer) As Integer

        Dim rsAli As ADODB.Recordset
        Dim strSql As String

        GetIdPorteroElvitra = -1
        dorJug = 0
        nbJug = ""
        idJugadorElvitra = -1

        Try
            strSql = "SELECT NIDJugador, idElvitra,  Jugador, Dorsal FROM AlineacionPel WHERE CodLV = " & Trim(iCodLv) & " AND CodDemarcacion = 1 " & _
                " AND CodPuesto < 3"
            rsAli = New ADODB.Recordset
            rsAli.Open(strSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
            If Not rsAli.EOF Then
                GetIdPorteroElvitra = rsAli.Fields("NIDJugador").Value
                idJugadorElvitra = rsAli.Fields("idElvitra").Value
                dorJug = rsAli.Fields("Dorsal").Value
                nbJug = rsAli.Fields("Jugador").Value
            Else
                GetIdPorteroElvitra = -1
                idJugadorElvitra = -1
                dorJug = -1
                nbJug = ""
            End If
            rsAli.Close()
            rsAli = Nothing
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error: GetIdPorteroElvitra: " & ex.ToString(), 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: GetIdPorteroElvitra: " & ex.ToString())

        End Try
    End Function

    ''' <summary>
    ''' Acts only when iColor is 2; any other value changes nothing. CodPuesto moves as follows: 1
    ''' becomes 5 "E" and 2 becomes 6 "Y", both with TiempoSale set; 3 becomes 7 "P"; any other code
    ''' becomes 14 "M". The exit time comes from strTiempoF24, which CrearPelicula keeps current
    ''' before each handler runs.
    ''' </summary>
    Public Sub ActualizarEnAlineacion(ByVal idJugadorElvitra As Integer, ByVal iColor As Short)
        Dim rsAli As ADODB.Recordset
        Dim strSql As String
        Try
            If iColor = 2 Then
                ' Marca tarjeta Amarilla. Busco al jugador en la tabla de alineaciones
                ' y le pongo que sale
                strSql = "SELECT  * FROM AlineacionPel WHERE idElvitra = " & Trim(idJugadorElvitra)
                rsAli = New ADODB.Recordset
                rsAli.Open(strSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Not rsAli.EOF Then
                    Select Case rsAli.Fields("CodPuesto").Value
                        Case 1
                            rsAli.Fields("CodPuesto").Value = 5
                            rsAli.Fields("Puesto").Value = "E"
                            rsAli.Fields("TiempoSale").Value = CalculoSegundosTranscurridos(strTiempoF24.parte, strTiempoF24.minuto, strTiempoF24.segundo)
                        Case 2
                            rsAli.Fields("CodPuesto").Value = 6
                            rsAli.Fields("Puesto").Value = "Y"
                            rsAli.Fields("TiempoSale").Value = CalculoSegundosTranscurridos(strTiempoF24.parte, strTiempoF24.minuto, strTiempoF24.segundo)

                        Case 3
                            rsAli.Fields("CodPuesto").Value = 7
                            rsAli.Fields("Puesto").Value = "P"
                        Case 10
                            rsAli.Fields("CodPuesto").Value = 14
                            rsAli.Fields("Puesto").Value = "M"
                        Case Else
                            rsAli.Fields("CodPuesto").Value = 14
                            rsAli.Fields("Puesto").Value = "M"
                    End Select

                    rsAli.Update()
                End If
                rsAli.Close()
                rsAli = Nothing
            End If
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error: ActualizarEnAlineacion: " & ex.ToString(), 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: ActualizarEnAlineacion: " & ex.ToString())

        End Try
    End Sub

    ''' <summary>
    ''' Records a substitution for one player found by feed id. When iOperacion is 1 the player
    ''' leaves: code 2 becomes 4 "K", and any other code becomes 3 "C", with TiempoSale set. Any
    ''' other iOperacion brings the player on: a bench player (10) becomes 2 "J", while any other
    ''' code becomes 2 and keeps its Puesto, with TiempoEntra set. A starter subbed off therefore
    ''' goes from 1 to 3, and a bench player goes 10, then 2, then 4. An unknown player changes
    ''' nothing.
    ''' </summary>
    Public Sub ActualizarAlineacionCambio(ByVal idJugadorElvitra As Integer, ByVal iOperacion As Short, ByVal iPSis As Short)
        Dim rsAli As ADODB.Recordset
        Dim strSql As String
        Try
            ' Busco al jugador en la alineación y pongo si ha salido o entrado
            strSql = "SELECT * FROM AlineacionPel WHERE idElvitra = " & Trim(idJugadorElvitra)
            rsAli = New ADODB.Recordset
            rsAli.Open(strSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rsAli.EOF Then
                If iOperacion = 1 Then
                    Select Case rsAli.Fields("CodPuesto").Value
                        Case 1
                            rsAli.Fields("CodPuesto").Value = 3
                            rsAli.Fields("Puesto").Value = "C"
                            rsAli.Fields("TiempoSale").Value = CalculoSegundosTranscurridos(strTiempoF24.parte, strTiempoF24.minuto, strTiempoF24.segundo)
                        Case 2
                            rsAli.Fields("CodPuesto").Value = 4
                            rsAli.Fields("Puesto").Value = "K"
                            rsAli.Fields("TiempoSale").Value = CalculoSegundosTranscurridos(strTiempoF24.parte, strTiempoF24.minuto, strTiempoF24.segundo)

                        Case Else
                            rsAli.Fields("CodPuesto").Value = 3
                            rsAli.Fields("Puesto").Value = "C"
                            rsAli.Fields("TiempoSale").Value = CalculoSegundosTranscurridos(strTiempoF24.parte, strTiempoF24.minuto, strTiempoF24.segundo)
                    End Select
                Else
                    ' Entrada de un jugador
                    If iPSis > 0 Then rsAli.Fields("PSis").Value = iPSis
                    Select Case rsAli.Fields("CodPuesto").Value
                        Case 10 ' Suplente
                            rsAli.Fields("CodPuesto").Value = 2
                            rsAli.Fields("Puesto").Value = "J"
                            rsAli.Fields("TiempoEntra").Value = CalculoSegundosTranscurridos(strTiempoF24.parte, strTiempoF24.minuto, strTiempoF24.segundo)
                        Case Else
                            rsAli.Fields("CodPuesto").Value = 2
                            rsAli.Fields("TiempoEntra").Value = CalculoSegundosTranscurridos(strTiempoF24.parte, strTiempoF24.minuto, strTiempoF24.segundo)
                    End Select

                End If
                rsAli.Update()
            End If
            rsAli.Close()
            rsAli = Nothing
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error: ActualizarEnAlineacionCambio: " & ex.ToString(), 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: ActualizarEnAlineacionCambio: " & ex.ToString())

        End Try
    End Sub

    ' --------------------------------------------------
    Public Sub ActualizarTablaAdo(ByVal bdTmp As ADODB.Connection, ByVal sTabla As String, ByVal sCol As String, _
        ByVal sValue As String, ByVal sCond As String)

        ' Sets the single column sCol on every row of sTabla that matches sCond, or on every row
        ' when sCond is empty. The table, column and condition are joined into the SQL exactly as
        ' given.
        Dim rs As ADODB.Recordset
        Dim strSql As String

        Try
            If sCond <> "" Then
                strSql = "SELECT " & sCol & " FROM " & sTabla & " WHERE " & sCond
            Else
                strSql = "SELECT " & sCol & " FROM " & sTabla
            End If
            rs = New ADODB.Recordset
            rs.Open(strSql, bdTmp, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While Not rs.EOF
                ' ADO type codes 200, 201 and 202 are the variable-length, long and wide character
                ' types, which receive the trimmed text. Any other type receives CInt(sValue), so
                ' sValue must be integer text there, and a non-numeric value throws into the
                ' Catch.
                If rs.Fields(0).Type = 200 Or rs.Fields(0).Type = 201 Or rs.Fields(0).Type = 202 Then
                    rs.Fields(0).Value = Trim(sValue)
                Else
                    rs.Fields(0).Value = CInt(sValue)
                End If

                rs.Update()
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error: ActualizarTablaEnAdo: " & ex.ToString(), 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: ActualizarTablaEnAdo: " & ex.ToString())

        End Try
    End Sub
    ' --------------------------------------------------

    ' --------------------------------------------------
    Public Sub MarcarEveComoEliminado(ByVal EvId As String)
        ' Soft delete: only Borrado becomes 1, on the first row with that idEvElvitra, and the row
        ' keeps its ID. An unknown id changes nothing.
        Dim rs2 As ADODB.Recordset
        ' AnadirAPelicula clears this flag again when the same event id is written later.
        Dim sSql As String
        Try
            'Pasa en eventos que borran el anterior, por ejemplo Remate y despues
            'centro de area parado, sin entre ver los dos.
            sSql = "SELECT Borrado FROM Pelicula WHERE idEvElvitra = '" & Replace(EvId, "'", "''") & "'"
            rs2 = New ADODB.Recordset
            rs2.Open(sSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rs2.EOF Then
                rs2.Fields("Borrado").Value = 1
                rs2.Update()
            End If
            rs2.Close()
            rs2 = Nothing

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error MarcarEveComoEliminado. Err: " & ex.ToString(), 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: MarcarComoEliminado: " & ex.ToString())

        End Try
    End Sub
    ' --------------------------------------------------

    ' --------------------------------------------------

    Public Sub RellenarTablaEquipos()
        ' Makes sure EquiposPel has one row per side (CodLV 1 home, 2 away). It adds the missing
        ' ones with names and ids from StrEquipos, then refreshes system, kit and colours.
        ' Existing rows keep their stored names and ids.
        Dim szNEqui(2) As String
        Dim rsTmp As ADODB.Recordset
        Dim strSql As String, i As Short, j As Short
        Dim c2 As Integer, c3 As Integer

        szNEqui(0) = "Local"
        szNEqui(1) = "Visitante"

        Try
            For i = 0 To 1
                strSql = "SELECT * FROM EquiposPel WHERE CodLV = " & Trim(i + 1)
                rsTmp = New ADODB.Recordset
                rsTmp.Open(strSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rsTmp.EOF Then
                    ' El equipo no está, aaaaanadimos
                    rsTmp.AddNew()
                    rsTmp.Fields("Nombre").Value = szNEqui(i)
                    rsTmp.Fields("NombreEquipo").Value = StrEquipos(i).sNom
                    rsTmp.Fields("CodLV").Value = i + 1
                    rsTmp.Fields("NIDEquipo").Value = StrEquipos(i).nidGs
                    rsTmp.Fields("idElvitra").Value = StrEquipos(i).nidOp
                    rsTmp.Fields("AliC").Value = 2
                End If
                ' Every column from ordinal 6 onward is zeroed on each run before system, kit and
                ' colours are written. Columns written only when a row is added must therefore sit
                ' before ordinal 6, or they would be cleared here.
                For j = 6 To rsTmp.Fields.Count - 1
                    rsTmp.Fields(j).Value = 0
                Next

                rsTmp.Fields("Sis").Value = StrEquipos(i).Sis
                rsTmp.Fields("CEqui").Value = StrEquipos(i).kit
                ' GetColoresEquipacionMySql returns the first colour and fills the second and
                ' third through the ByRef c2 and c3.
                rsTmp.Fields("C1").Value = GetColoresEquipacionMySql(StrEquipos(i).nidGs, StrEquipos(i).kit, c2, c3)
                rsTmp.Fields("C2").Value = c2
                rsTmp.Fields("C3").Value = c3

                rsTmp.Update()
                rsTmp.Close()
                rsTmp = Nothing
            Next

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error RellenarTablaEquipos. Err: " & ex.ToString(), 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: RellenarTablaEquipos: " & ex.ToString())

        End Try
    End Sub
    ' --------------------------------------------------

    ' --------------------------------------------------
    Public Function GetCoordenadaValue(ByVal sValue As String) As Integer
        ' Turns a feed coordinate into hundredths by removing the dot and padding: "12.5" gives
        ' 1250, "12.34" gives 1234 and "7" gives 700. It returns 0 after a logged error.
        Dim szAux1, szAux2 As String, iPos As Short
        GetCoordenadaValue = 0
        Try
            szAux1 = ""
            iPos = InStr(sValue, ".")
            If iPos Then
                szAux1 = Mid(sValue, 1, iPos - 1)
                szAux2 = Mid(sValue, iPos + 1)
                If Len(szAux2) = 2 Then
                    szAux1 = szAux1 & szAux2
                Else
                    szAux1 = szAux1 & szAux2 & "0"
                End If
            Else
                szAux1 = sValue & "00"
            End If
            GetCoordenadaValue = CInt(szAux1)
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error GetCoordenadaValue: " & ex.ToString(), 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: GetCoordenadaValue: " & ex.ToString())

        End Try
    End Function
    ' --------------------------------------------------

    ' --------------------------------------------------
    Public Function GetOrigenCentroArea(ByVal xmlNodoLst As XmlNodeList, ByVal indice As Integer) As Short
        ' Qualifiers are checked in the order 6, 5, 107, and the first one present decides.
        ' Without any of them, or after an error, the result is 4.
        Try
            GetOrigenCentroArea = 4

            ' 1 = Pase, 2 = Balon parado, 3 = Centro
            If GetQualifier(xmlNodoLst(indice), 6) Then
                GetOrigenCentroArea = 1
            ElseIf GetQualifier(xmlNodoLst(indice), 5) Then
                GetOrigenCentroArea = 2
            ElseIf GetQualifier(xmlNodoLst(indice), 107) Then
                GetOrigenCentroArea = 3
            End If
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error  GetOrigenCentroArea: " & ex.ToString(), 1)
            GetOrigenCentroArea = 4
        End Try
    End Function
    ' --------------------------------------------------

    ' --------------------------------------------------
    Public Function GetResultadoCentroArea(ByVal xmlNodoLst As XmlNodeList, ByVal indice As Integer, _
                                           ByVal iOutCome As Short) As Short
        ' Decides how a cross ended by scanning forward from it. When iOutCome is 1, a cross
        ' without qualifier 210 returns 5. With 210 it starts at 2 and looks for the next shot of
        ' any team: types 13 to 15 give 2 and type 16 gives 1. Otherwise only opponent events that
        ' are not 43 or 44 are considered, and the first one found decides the result.
        Dim i As Short
        Dim iEnc As Boolean
        Dim iAux As Integer
        Dim CodDemarcByBd As Short

        Try
            Dim iTipo As Integer
            If iOutCome = 1 Then
                ' Si el centro de area ha terminado en gol
                GetResultadoCentroArea = 5
                ' Es un autogol
                If Not GetQualifier(xmlNodoLst(indice), 210) Then
                    Exit Function
                End If

                GetResultadoCentroArea = 2
                i = indice + 1
                iEnc = False
                While Not iEnc
                    ' The scan stops before the last element of the list, so when nothing decisive
                    ' is found the starting value is returned.
                    If i >= xmlNodoLst.Count - 1 Then Exit While
                    iTipo = CInt(Trim(xmlNodoLst.Item(i).SelectSingleNode("@type_id").Value))
                    Select Case iTipo
                        Case 13, 14, 15
                            GetResultadoCentroArea = 2
                            iEnc = True
                        Case 16
                            GetResultadoCentroArea = 1
                            iEnc = True
                    End Select
                    i = i + 1
                End While
            Else
                ' No ha terminado en gol
                ' Miro si hay algun centro de area que se remate

                GetResultadoCentroArea = 5
                iEnc = False
                i = indice + 1

                iAux = CInt(Trim(xmlNodoLst.Item(indice).SelectSingleNode("@team_id").Value))

                While Not iEnc
                    If i >= xmlNodoLst.Count - 1 Then Exit While

                    iTipo = CInt(Trim(xmlNodoLst.Item(i).SelectSingleNode("@type_id").Value))
                    Dim iEquipo As Integer = CInt(Trim(xmlNodoLst.Item(i).SelectSingleNode("@team_id").Value))

                    ' Solo cuentan los eventos del equipo contrario que no sean borrados
                    If iAux <> iEquipo And iTipo <> 44 And iTipo <> 43 Then
                        ' Example: a cross by team A followed by a team A pass and then a team B
                        ' event of type 12 returns 4, because the pass is skipped. Cases 7 and 6
                        ' also load the goalkeeper's GS id, name and shirt number into strJugada's
                        ' first assisting player.
                        Select Case iTipo
                            Case 10, 11, 52 ' Parado por el portero
                                GetResultadoCentroArea = 7
                                ' Obtengo el portero que ha parado el balon y el dorsal,
                                ' para marcarlo cuando saque de meta
                                strJugada.idJA1 = GetDatosJugadorMySql(CInt(Trim(xmlNodoLst.Item(i).SelectSingleNode("@player_id").Value)), strJugada.JA1, CodDemarcByBd)
                                strJugada.dJA1 = GetDorsalJugador(strJugada.idJA1)
                                iEnc = True
                            Case 41, 59
                                ' Encontró una parada de portero sin tiro
                                GetResultadoCentroArea = 6
                                ' Obtengo el portero que ha parado el balon y el dorsal,
                                ' para marcarlo cuando saque de meta
                                strJugada.idJA1 = GetDatosJugadorMySql(CInt(Trim(xmlNodoLst.Item(i).SelectSingleNode("@player_id").Value)), strJugada.JA1, CodDemarcByBd)
                                strJugada.dJA1 = GetDorsalJugador(strJugada.idJA1)
                                iEnc = True

                            Case 5
                                'El evento 5 puede ser interrupción del centro de area por el
                                'portero. Asi que cogemos un codigo de resultado que =3, interrumpido
                                ' por el portero.
                                GetResultadoCentroArea = 3
                                iEnc = True

                            Case 8, 12, 61 ' Bloqueado por defensor
                                GetResultadoCentroArea = 4
                                iEnc = True
                            Case Else
                                'No dejar continuar, el evento no nos sirve para terminar el centro.
                                GetResultadoCentroArea = 5
                                iEnc = True

                        End Select
                    End If
                    i = i + 1
                End While
            End If

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error GetResultadoCentroArea: " & ex.ToString(), 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: GetResultadoCentroALarea: " & ex.ToString())

            GetResultadoCentroArea = 5

        End Try
    End Function
    ' --------------------------------------------------

    ' --------------------------------------------------
    Public Function MinutoRealParte(ByVal iParte As Short, ByVal iMin As Short) As Integer
        ' Se le pasa siempre el minuto de la parte, el real, no el acumulado de partido

        MinutoRealParte = iMin
        ' Subtracts the period's start minute. Period 2 with minute 50 gives 5, and period 3 with
        ' minute 97 gives 7. Period 5 always gives 0, and any period outside 1 to 5 returns the
        ' minute unchanged.
        Select Case iParte
            Case 1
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
    ' --------------------------------------------------

    Public Function SegundoRealParte(ByVal iParte As Short, ByVal iSec As Short) As Integer
        ' Seconds are unchanged except in period 5, which gives 0 to match MinutoRealParte, so
        ' period 5 rows read 0:00.
        SegundoRealParte = iSec
        If iParte = 5 Then
            SegundoRealParte = 0
        End If
    End Function

    ' --------------------------------------------------
    Public Function RellenarEstructurasDePartido(ByVal bdPart As ADODB.Connection, ByVal rsImp As ADODB.Recordset) As Boolean
        ' Loads strF24 and StrEquipos from the existing DatosGenerales row and the import row, and
        ' refreshes TVs and kits. GS team ids come from DatosGenerales and Elvitra team ids from the
        ' header parsed in ImportarF24, so it must run after that header. With no DatosGenerales
        ' row nothing is loaded and True is still returned.
        Dim rsTmp2 As ADODB.Recordset
        ' The Update at the end saves the refreshed TVs and kit values to DatosGenerales on every
        ' import, not only when the database is created.
        Dim strSql As String

        RellenarEstructurasDePartido = True

        Try
            ' Llenado de la tabla Datos Generales
            ' -----------------------------------------------------------------------------
            strSql = "SELECT * FROM DatosGenerales"
            rsTmp2 = New ADODB.Recordset
            rsTmp2.Open(strSql, bdPart, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rsTmp2.EOF Then
                rsTmp2.Fields("TVs").Value = Trim(rsImp.Fields("TVs").Value)
                rsTmp2.Fields("LEqui").Value = rsImp.Fields("idEquipacionLoc").Value
                StrEquipos(0).kit = rsImp.Fields("idEquipacionLoc").Value
                rsTmp2.Fields("VEqui").Value = rsImp.Fields("idEquipacionVis").Value
                StrEquipos(1).kit = rsImp.Fields("idEquipacionVis").Value

                strF24.idCompe = rsImp.Fields("idCompeticion").Value
                strF24.idPar = CInt(rsImp.Fields("idPartido").Value)
                strF24.idParElvitra = CInt(rsImp.Fields("idElvitra").Value)
                strF24.PartidoActivo = Trim(rsImp.Fields("Partido").Value)
                strF24.nbFicheroPar = Trim(rsImp.Fields("NombreF24").Value)

                strF24.Servicios = Trim(rsImp.Fields("Servicios").Value)
                strF24.ServiciosFin = Trim(rsImp.Fields("ServiciosFin").Value)
                StrEquipos(0).nidGs = CInt(rsTmp2.Fields("CodLocal").Value)
                StrEquipos(1).nidGs = CInt(rsTmp2.Fields("CodVisitante").Value)
                StrEquipos(0).sNom = Trim(rsTmp2.Fields("EquipoLocal").Value)
                StrEquipos(1).sNom = Trim(rsTmp2.Fields("EquipoVisitante").Value)
                ' Nos info de que equipo es local y cual es el visitante
                '---------------------------------------------------------------------------
                StrEquipos(0).nidOp = strF24.idLocElvitra
                StrEquipos(1).nidOp = strF24.idVisElvitra
                '---------------------------------------------------------------------------
                'Id del partido en GS y de la competición.
                strF24.idLoc = rsTmp2.Fields("CodLocal").Value
                strF24.nbLoc = Trim(rsTmp2.Fields("EquipoLocal").Value)
                strF24.idVis = rsTmp2.Fields("CodVisitante").Value
                strF24.nbVis = Trim(rsTmp2.Fields("EquipoVisitante").Value)
                rsTmp2.Update()
                rsTmp2.Close()
                rsTmp2 = Nothing
            End If
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error RellenarestructurasDePartido. Err: " & ex.ToString(), 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: RellenarEstructurasDePartido: " & ex.ToString())
            RellenarEstructurasDePartido = False
        End Try
    End Function

    ' --------------------------------------------------
    Public Function GetSistemaGs(ByVal iSis As Short)
        ' The result is the idSistema column of the first matching row.
        Dim rsTmp1 As ADODB.Recordset
        Dim strSql As String
        ' An Elvitra system id missing from SistemasJuego, or a query error, gives system 21.
        Try
            strSql = "SELECT * FROM SistemasJuego WHERE idSistemaElvitra = " & Trim(iSis)
            rsTmp1 = New ADODB.Recordset

            rsTmp1.Open(strSql, bdMySQL_OPTAES, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
            If Not rsTmp1.EOF Then
                GetSistemaGs = rsTmp1.Fields("idSistema").Value
            Else
                GetSistemaGs = 21 '2 - 5 - 3
            End If
            rsTmp1.Close()
            rsTmp1 = Nothing

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error GetSistemaGs Err: " & ex.ToString(), 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: GetSistemaGS: " & ex.ToString())
            GetSistemaGs = 21

        End Try

    End Function

    ' --------------------------------------------------
    Public Sub VaciarTablasGoles()
        ' Deletes every row of AccionesGol and then of JugadasGol, one at a time through the
        ' recordset. ProcesarAlineaciones calls this only after both lineups are stored, so each
        ' successful import rebuilds these tables from scratch.
        Dim rs As ADODB.Recordset
        Dim strSql As String

        Try

            strSql = "SELECT * FROM AccionesGol"
            rs = New ADODB.Recordset
            rs.Open(strSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While Not rs.EOF
                rs.Delete()
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing

            strSql = "SELECT * FROM JugadasGol"
            rs = New ADODB.Recordset
            rs.Open(strSql, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While Not rs.EOF
                rs.Delete()
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing

        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error VaciarTablasGoles Err: " & ex.ToString(), 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: VaciarTablasGoles: " & ex.ToString())

        End Try
    End Sub
    ' --------------------------------------------------
End Module

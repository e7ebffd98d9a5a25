' Imports a match event feed into a per-match Access database and edits such databases through DAO
' recordsets. CargarFicheroEventosMySql loads the XML and looks the match up in the MySQL calendar
' through ADO. It fills module-level selection variables (lIdParSel, iCodFSel, iJorSel, lCodLSel,
' lCodVSel) and builds every path from them together with lCodCSel. It then prepares the database,
' runs an external parser and computes statistics. The smaller routines read lineup goalkeeper
' data, rewrite the Portero flag on later plays and recompute the RDir direction of each play's
' final actions, always on an already opened DAO.Database and closing each recordset once its loop
' ends.
Partial Module MdlEventos


    ''' <summary>
    ''' Returns the stored Portero value of the first Alineacion row matching the shirt number and
    ''' line code, or False when no row matches; Trim turns each Short into the text spliced into
    ''' the SQL.
    ''' </summary>
    Public Function JugadorJugandoPortero(ByVal bdTmp As DAO.Database, ByVal iDor As Short, ByVal iCodLv As Short) As Boolean

        Dim rs As DAO.Recordset
        Dim SQL As String

        SQL = "SELECT Portero FROM Alineacion WHERE Dorsal = " & Trim(iDor) & " AND CodLV = " & Trim(iCodLv)

        rs = bdTmp.OpenRecordset(SQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not (rs.EOF) Then
            JugadorJugandoPortero = rs.Fields("Portero").Value

        Else
            JugadorJugandoPortero = False
        End If
        rs.Close()

    End Function


    ''' <summary>
    ''' Unlike JugadorJugandoPortero, decides from CodDemarcacion instead of the Portero column:
    ''' True only when the first matching Alineacion row has CodDemarcacion equal to 1, False for
    ''' any other value or when no row exists.
    ''' </summary>
    Public Function JugadorPortero(ByVal bdTmp As DAO.Database, ByVal iDor As Short, ByVal iCodLv As Short) As Boolean

        Dim rs As DAO.Recordset
        Dim SQL As String


        JugadorPortero = False
        SQL = "SELECT CodDemarcacion FROM Alineacion WHERE Dorsal = " & Trim(iDor) & " AND CodLV = " & Trim(iCodLv)

        rs = bdTmp.OpenRecordset(SQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not (rs.EOF) Then

            If rs.Fields("CodDemarcacion").Value = 1 Then
                JugadorPortero = True
            End If
        Else
            JugadorPortero = False
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Writes iValue into Portero for every play of the opposing team, the code EquipoContrario
    ''' returns for iClv, that happens strictly after the given half, minute and second.
    ''' </summary>
    Public Sub PonerPorteroEnJugadas(ByVal bdTmp As DAO.Database, ByVal iClv As Short, ByVal iParte As Short, ByVal iMin As Short, ByVal iSeg As Short, ByVal iValue As Short)

        Dim rs As DAO.Recordset
        Dim SQL As String
        Dim iClvContrario As Short

        iClvContrario = EquipoContrario(iClv)

        ' The three OR branches compare time in the order Parte, then Minuto, then Segundo. With
        ' Parte 2, Minuto 10, Segundo 30, rows at 2:10:31, 2:11:00 and 3:00:00 match, while
        ' 2:10:30 itself and anything earlier stay unchanged.
        SQL = "SELECT Portero FROM JugadasFlow WHERE CodigoEquipo = " & Trim(iClvContrario) & " AND ((Parte = " & Trim(iParte) & " AND Minuto = " & Trim(iMin) & " AND Segundo  > " & Trim(iSeg) & ") OR "
        SQL = SQL & " (Parte = " & Trim(iParte) & " AND Minuto > " & Trim(iMin) & ") OR "
        SQL = SQL & " (Parte > " & Trim(iParte) & "))"

        rs = bdTmp.OpenRecordset(SQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        ' Each row is edited and saved on its own through the dynaset; an empty result leaves the
        ' table untouched.
        While Not (rs.EOF)
            rs.Edit()
            rs.Fields("Portero").Value = iValue
            rs.Update()
            rs.MoveNext()
        End While
        rs.Close()


    End Sub

    ''' <summary>
    ''' Walks every play in JugadasFlow and hands its ID, team code and attack direction to
    ''' ArreglarDireccion, so the final actions of each play get RDir recomputed from that play's
    ''' direction.
    ''' </summary>
    Public Sub ArreglarDireccionAcciones(ByVal bdTmp As DAO.Database)

        Dim rs As DAO.Recordset
        Dim SQL As String
        Dim iDir As Short
        Dim iCodEq As Short
        Dim iIdJ As Short
        SQL = "SELECT CodigoEquipo, IDir, ID FROM JugadasFlow"
        rs = bdTmp.OpenRecordset(SQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        While Not (rs.EOF)
            ' The values are stored in Shorts before the call, so an ID or code outside the Short
            ' range raises an overflow here and stops the walk.
            iDir = rs.Fields("iDir").Value
            iCodEq = rs.Fields("CodigoEquipo").Value
            iIdJ = rs.Fields("ID").Value
            ArreglarDireccion(bdTmp, iIdJ, iCodEq, iDir)
            rs.MoveNext()
        End While
        rs.Close()

    End Sub

    ''' <summary>
    ''' Sets RDir on the final actions (UltimaAccion = 1) of one play in four separate passes chosen
    ''' by Res code; iCodLv carries the play's team code and is compared with each action's CodEq.
    ''' Actions with any other Res code are never touched.
    ''' </summary>
    Public Sub ArreglarDireccion(ByVal bdTmp As DAO.Database, ByVal idJugada As Short, ByVal iCodLv As Short, ByVal iDir As Short)
        Dim rs As DAO.Recordset
        Dim SQL As String

        ' For Res 53 or 55, an action of the play's own team keeps iDir and the other team's gets
        ' the opposite. Example: with iDir 1, CodEq equal to iCodLv gives RDir 1, any other CodEq
        ' gives 0.
        SQL = "SELECT * FROM Acciones WHERE UltimaAccion = 1 AND (Res = 53 OR Res = 55) AND IDJugada = " & Trim(idJugada)
        rs = bdTmp.OpenRecordset(SQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        While Not (rs.EOF)
            rs.Edit()
            If rs.Fields("CodEq").Value = iCodLv Then
                rs.Fields("RDir").Value = iDir
            Else
                rs.Fields("RDir").Value = DireccionOpuesta(iDir)
            End If
            rs.Update()
            rs.MoveNext()
        End While
        rs.Close()

        ' For Res 58 the direction is the opposite of iDir whatever the team, and the result point
        ' Rx/Ry is overwritten with the Cx/Cy point of the same row.
        SQL = "SELECT * FROM Acciones WHERE UltimaAccion = 1 AND Res = 58 AND IDJugada = " & Trim(idJugada)
        rs = bdTmp.OpenRecordset(SQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        While Not (rs.EOF)
            rs.Edit()
            rs.Fields("RDir").Value = DireccionOpuesta(iDir)
            rs.Fields("Rx").Value = rs.Fields("Cx").Value
            rs.Fields("Ry").Value = rs.Fields("Cy").Value
            rs.Update()
            rs.MoveNext()
        End While
        rs.Close()
        ' Res 60 and 61 follow the same team rule as 53 and 55.
        SQL = "SELECT * FROM Acciones WHERE UltimaAccion = 1 AND (Res = 60 OR Res = 61) AND IDJugada = " & Trim(idJugada)
        rs = bdTmp.OpenRecordset(SQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        While Not (rs.EOF)
            rs.Edit()
            If rs.Fields("CodEq").Value = iCodLv Then
                rs.Fields("RDir").Value = iDir
            Else
                rs.Fields("RDir").Value = DireccionOpuesta(iDir)
            End If
            rs.Update()
            rs.MoveNext()
        End While
        rs.Close()
        'Falta de un compañero
        'Disparo de un compañero
        SQL = "SELECT * FROM Acciones WHERE UltimaAccion = 1 AND (Res = 62 OR Res = 63) AND IDJugada = " & Trim(idJugada)
        ' Res 62 and 63 reverse the rule: the play's own team gets the opposite direction and the
        ' other team keeps iDir.
        rs = bdTmp.OpenRecordset(SQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        While Not (rs.EOF)
            rs.Edit()
            If rs.Fields("CodEq").Value = iCodLv Then
                rs.Fields("RDir").Value = DireccionOpuesta(iDir)
            Else
                rs.Fields("RDir").Value = iDir
            End If
            rs.Update()
            rs.MoveNext()
        End While
        rs.Close()
    End Sub

    ''' <summary>
    ''' Treats direction as binary: 1 maps to 0 and every other value, including 0 and any
    ''' unexpected code, maps to 1. Applying it twice gives back the input only for 0 and 1; 2
    ''' becomes 1 and then 0.
    ''' </summary>
    Public Function DireccionOpuesta(ByVal iDir As Short) As Short
        If iDir = 1 Then
            DireccionOpuesta = 0
        Else
            DireccionOpuesta = 1
        End If
    End Function

    ''' <summary>
    ''' Besides the 0/1 result, leaves its outcome in module-level state: MensajeError holds the
    ''' failure text, and the selection variables and sNbBaseParSel keep the values of this match
    ''' for later callers.
    ''' </summary>
    Public Function CargarFicheroEventosMySql(ByVal szFile As String, ByVal XmlFileName As String, ByVal iDirecto As Short) As Short
        ' Funcion que carga el fichero de eventos con el nombre szFile
        ' y comprueba que esta bien compuesto, ya que el se puede descargar
        'en bloques, para realizar la descarga del partido y la actualizacion
        ' de eventos en modo streaming.
        '
        ' Salidas: 1 ===> Se ha producido un error.
        '          0 ===> Carga correctaa

        Dim XmlDocument As Xml.XmlElement
        Dim szGameId As String
        Dim iGame_ID As Integer
        Dim iCompetition_id As Integer
        Dim iSeason_id As Integer
        Dim iCodEqLoc As Integer
        Dim iCodEqVis As Integer
        Dim bd3 As DAO.Database
        Dim szSeg As String
        Dim szDescargarPartido As String
        Dim szTmpFile As String
        Dim iCodError As Short
        Dim szBBDDEmpty As String
        Dim iRes As Integer
        Dim szStringSQL As String
        Dim Display As Integer
        Dim rs As DAO.Recordset
        Dim rsADO As ADODB.Recordset
        Dim ErrorCode As String
        Dim szXmlPathF9 As String
        Dim szXmlPathF24 As String
        Dim szCommandLine As String


        ' Comprobamos si existe el directorio de destino si no lo creamos
        szXmlPathF24 = DiscoBase & "\Drasara\Elvitra\Procesados\F24\" & String.Format("{0:00000}", lCodCSel) & "\" & XmlFileName
        If Not My.Computer.FileSystem.DirectoryExists(DiscoBase & "\Drasara\Elvitra\Procesados\F24\" & String.Format("{0:00000}", lCodCSel)) Then

            Try
                My.Computer.FileSystem.CreateDirectory(DiscoBase & "\Drasara\Elvitra\Procesados\F24\" & String.Format("{0:00000}", lCodCSel))
            Catch ex As Exception
                MsgBox("No se puede crear el directorio: " & DiscoBase & "\Drasara\Elvitra\Procesados\F24\" & String.Format("{0:00000}", lCodCSel), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Atención")
            End Try

        End If
        Try
            ' El fichero existe vamos a cargarlo
            XmlFileEv = New Xml.XmlDocument
            WriteLog("Info: Starting the download of the file " & XmlFileName, 2)
            ' Load accepts a local path or a URL. Any failure, including malformed XML, returns 1
            ' at once, with MensajeError built from UrlSinClave(szFile).
            XmlFileEv.Load(szFile)
            WriteLog("Info: End, file downloaded " & XmlFileName, 2)
        Catch ex As Exception
            ' No existe el fichero en la URL especificada.
            WriteLog("CargarFicheroEventosmysql: No se ha podido cargar el archivo: " & szFile & " Err:" & ex.ToString, 1)
            MensajeError = "It is not possible to download the file: " & UrlSinClave(szFile) & ". Err: " & ex.ToString
            CargarFicheroEventosMySql = 1
            Exit Function
        End Try

        Try

            ' Only the first Games/Game node is read. If there is none, or an attribute is missing
            ' or not numeric, the Nothing access or the implicit conversion throws and the outer
            ' handler returns 1.
            XmlEvents = XmlFileEv.SelectNodes("Games/Game")

            ' Ya tenemos el fichero abierto, procesamos el archivo

            iGame_ID = Trim(XmlEvents(0).SelectSingleNode("@id").Value)
            iCompetition_id = Trim(XmlEvents(0).SelectSingleNode("@competition_id").Value)
            iSeason_id = Trim(XmlEvents(0).SelectSingleNode("@season_id").Value)


            iCodEqLoc = Trim(XmlEvents(0).SelectSingleNode("@home_team_id").Value)
            iCodEqVis = Trim(XmlEvents(0).SelectSingleNode("@away_team_id").Value)

            ' Buscamos el ID del partido, para ver si ya existe en la base de datos.

            szStringSQL = "SELECT * FROM Calendario WHERE idCalElvitra = " & Trim(iGame_ID)

            rsADO = New ADODB.Recordset
            ' Looks the match up by its feed id in the MySQL Calendario table through the open
            ' bdMySQL connection. When no row is found, the selection variables keep whatever
            ' values they held before, so the names built below come from those values.
            rsADO.Open(szStringSQL, bdMySQL)
            If Not (rsADO.EOF) Then
                lIdParSel = rsADO.Fields("idCal").Value
                iCodFSel = rsADO.Fields("CodFase").Value
                iJorSel = rsADO.Fields("Jornada").Value
                lCodLSel = rsADO.Fields("idLoc").Value
                lCodVSel = rsADO.Fields("idVis").Value
            End If
            rsADO.Close()
            rsADO = Nothing

            ' Vamos a ver si el directorio del partido ya existe, si no existe lo creamos.
            If Not My.Computer.FileSystem.DirectoryExists(DiscoBase & "\Drasara\Partidos\" & String.Format("{0:00000}", lCodCSel)) Then
                My.Computer.FileSystem.CreateDirectory(DiscoBase & "\Drasara\Partidos\" & String.Format("{0:00000}", lCodCSel))
            End If

            ' Comprobamos que existe la base de datos de los partidos de una competicion
            If Not My.Computer.FileSystem.FileExists(DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", lCodCSel) & ".mdb") Then
                ' No existe vamos a crearla
                WriteLog("Info: Start process of create database" & DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", lCodCSel) & ".mdb", 2)
                ' The competition-wide Partidos database is created from its model only when it is
                ' not there yet.
                CrearBaseSegunModelo(DiscoBase & "\Drasara\BasesDatos\BaseModeloBasePartidos.mdb", DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", lCodCSel) & ".mdb")
            End If

            ' Builds the match database name from the selection values with fixed widths. Example:
            ' competition 12, phase 3, round 7, home 45, away 88 gives 00012_03_07_0045_0088.Mdb;
            ' a field grows if a value needs more digits.
            sNbBaseParSel = String.Format("{0:00000}", lCodCSel) & "_"
            sNbBaseParSel = sNbBaseParSel & String.Format("{0:00}", iCodFSel) & "_"
            sNbBaseParSel = sNbBaseParSel & String.Format("{0:00}", iJorSel) & "_"
            sNbBaseParSel = sNbBaseParSel & String.Format("{0:0000}", lCodLSel) & "_"
            sNbBaseParSel = sNbBaseParSel & String.Format("{0:0000}", lCodVSel) & ".Mdb"
            ' Primero vamos a formatear el nombre de las bases de datos.
            szBBDDEmpty = Replace(sNbBaseParSel, ".Mdb", "_Empty.Mdb", 1, -1, CompareMethod.Binary)
            szDescargarPartido = "POL_" & sNbBaseParSel

            ' Dejamos en 0 el archivo de LOG
            ' Nombre del fichero.

            FicheroLogPartido = "F24_" & sNbBaseParSel
            ' The per-match log name comes from the same name, for example
            ' F24_00012_03_07_0045_0088.log in the log folder. An existing log is deleted so each
            ' load starts fresh, and a failed delete is only logged.
            FicheroLogPartido = Replace(FicheroLogPartido, ".Mdb", ".log", 1, -1, CompareMethod.Binary)
            FicheroLogPartido = DiscoBase & "\Drasara\log\" & FicheroLogPartido
            If My.Computer.FileSystem.FileExists(FicheroLogPartido) Then
                ' El archivo existe hay que borrarlo.
                Try
                    My.Computer.FileSystem.DeleteFile(FicheroLogPartido)
                Catch ex As Exception
                    WriteLog("No se puede borrar el archivo: " & FicheroLogPartido & ". Error: " & ex.ToString, 1)
                End Try
            End If

            ' Ahora vamos a poner los nombres de los archivos a generar.
            szXmlPathF9 = "XL2_" & String.Format("{0:00000}", lCodCSel) & "_"
            ' These names pad the team codes to five digits, for example
            ' XL2_00012_03_07_00045_00088.xls, unlike the four digits used in the database name.
            szXmlPathF9 = szXmlPathF9 & String.Format("{0:00}", iCodFSel) & "_"
            szXmlPathF9 = szXmlPathF9 & String.Format("{0:00}", iJorSel) & "_"
            szXmlPathF9 = szXmlPathF9 & String.Format("{0:00000}", lCodLSel) & "_"
            szXmlPathF9 = szXmlPathF9 & String.Format("{0:00000}", lCodVSel) & ".xls"
            szTmpFile = Replace(szXmlPathF9, "XL2", "IntegrationXL5", 1, -1, CompareMethod.Binary)
            ' Creamos el nombre para el fichero de extracción.
            szSeg = Replace(szXmlPathF9, ".xls", ".Xml", 1, -1, CompareMethod.Binary)
            szSeg = Replace(szSeg, "XL2", "PF2", 1, -1, CompareMethod.Binary)
            ' The feed is saved here because the parser command line points at this copy, not at
            ' szFile.
            XmlFileEv.Save(szXmlPathF24)
            XmlEvents = Nothing
            If Not SoloActualizarEstadisticas Then
                ' Has to run before sNbBaseParSel becomes a full path below, since it takes the
                ' bare file name together with the competition database path without its .mdb
                ' extension.
                DarDeBajaPartidoEnLaBasePartidos(DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", lCodCSel), sNbBaseParSel)
            End If

            sNbBaseParSel = DiscoBase & "\Drasara\Partidos\" & String.Format("{0:00000}", lCodCSel) & "\" & sNbBaseParSel
            szBBDDEmpty = DiscoBase & "\Drasara\Partidos\" & String.Format("{0:00000}", lCodCSel) & "\" & szBBDDEmpty
            szDescargarPartido = DiscoBase & "\Drasara\Partidos\" & String.Format("{0:00000}", lCodCSel) & "\" & szDescargarPartido


            ' Dentro del directorio de archivos fuente creamos el directorio donde se van a generar todos los archivos
            DirectorioXML = DiscoBase & "\Drasara\Xls"
            If Not My.Computer.FileSystem.DirectoryExists(DirectorioXML) Then
                My.Computer.FileSystem.CreateDirectory(DirectorioXML)
            End If
            DirectorioXML = DiscoBase & "\Drasara\PartidosXml"
            If Not My.Computer.FileSystem.DirectoryExists(DirectorioXML) Then
                My.Computer.FileSystem.CreateDirectory(DirectorioXML)
            End If
            ' Vamos a crear el directorio donde se van a guardar los archivos de esta competición.
            DirectorioXML = DirectorioXML & "\" & String.Format("{0:00000}", lCodCSel)
            If Not My.Computer.FileSystem.DirectoryExists(DirectorioXML) Then
                My.Computer.FileSystem.CreateDirectory(DirectorioXML)
            End If
            DirectorioXML = DirectorioXML & "\"

            ' El directorio de destino para documentar el partido.
            szXmlPathF9 = DiscoBase & "\Drasara\Xls\" & String.Format("{0:00000}", lCodCSel) & "\" & szXmlPathF9
            szTmpFile = DiscoBase & "\Drasara\Xls\" & String.Format("{0:00000}", lCodCSel) & "\" & szTmpFile
            ' El directorio de destino para documentar el fichero que se va a generar.
            szSeg = DirectorioXML & szSeg
            ' Si el fichero de Base de datos esta creado hacemos una cosa
            ' Si el fichero no esta creado hacemos otra.
            If My.Computer.FileSystem.FileExists(sNbBaseParSel) Then
                If Not SoloActualizarEstadisticas Then
                End If
            Else
                CrearBaseSegunModelo(DiscoBase & "\Drasara\BasesDatos\BaseModeloPartidoIntegracion_V6.mdb", sNbBaseParSel)
                SoloActualizarEstadisticas = False
            End If

            If Not SoloActualizarEstadisticas Then
                ' Copiamos la base de datos a las bases datos de destino, del partido
                CrearBaseSegunModelo(DiscoBase & "\Drasara\BasesDatos\BaseModeloPartidoIntegracion_V6.mdb", sNbBaseParSel)
                ' Vamos a abrir una nueva base de datos
                bd4 = New DaoBase
                ' Order matters: tables are emptied first, then general data, attack directions
                ' from the feed and team rows are written, and the database is closed before the
                ' external parser opens the same file.
                bd3 = bd4.OpenDatabase(sNbBaseParSel)
                ' Vaciamos las tablas de la base
                VaciarTablasDao(bd3)
                ' Insertamos los datos generales
                RellenarDatosGeneralesMySql(bd3, lCodCSel, lIdParSel)
                ' Formamos las direcciones de ataque.
                SalvarDireccionesAtaque(XmlFileEv, bd3, iCodEqLoc)
                ' Preparamos los datos del partido.
                InicializarTablaEquipos(bd3, iCodEqLoc, iCodEqVis)
                bd4.CloseDatabase(bd3)
                bd3 = Nothing
                bd4 = Nothing
                WriteLog("Info: End process of create database" & DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", lCodCSel) & ".mdb", 2)
            Else
                ' In statistics-only mode the existing database is kept and only checked against
                ' the model.
                CheckBaseConModelo(DiscoBase & "\Drasara\BasesDatos\BaseModeloPartidoIntegracion_V6.mdb", sNbBaseParSel)
            End If

            XmlFileEv.Save(szXmlPathF24)
            XmlEvents = Nothing
            XmlFileEv = Nothing

            ' Generamos de grabar el fichero.

            szCommandLine = CommandLineModel
            ' CommandLineModel is a template whose dbpath and xmlpath tokens are replaced by the
            ' match database and the saved feed path; every occurrence of each token is replaced.
            szCommandLine = Replace(szCommandLine, "dbpath", sNbBaseParSel, 1, -1, CompareMethod.Binary)
            szCommandLine = Replace(szCommandLine, "xmlpath", szXmlPathF24, 1, -1, CompareMethod.Binary)

            ' Ejecutamos el parser
            If My.Computer.FileSystem.FileExists(ProgramParser) Then

                If Not SoloActualizarEstadisticas Then
                    ' Ejecutamos el parser
                    WriteLog("Info: Starting parser process" & XmlFileName, 2)
                    Try
                        ' Shell with Wait set to True blocks until the parser exits, with its
                        ' window hidden; a launch failure is only logged and processing continues.
                        Display = Shell(ProgramParser & " " & szCommandLine, AppWinStyle.Hide, True)
                    Catch ex As Exception
                        WriteLog("ERROR ejecutando el parser: " & ProgramParser & ", parametros: " & szCommandLine, 1)
                        Display = -1001
                    End Try
                    WriteLog("Info: End of parser process" & XmlFileName, 2)

                    MensajeError = ""

                    szDescargarPartido = ""
                    ' An iRes of -1 turns bCalcularEstadisticas on; any other value leaves the
                    ' module-level flag as it was, since nothing in this function sets it to
                    ' False.
                    iRes = CompletarAlinecionDatosGeneralesMySql(sNbBaseParSel, FicheroLogPartido, MensajeError, szFile)
                    If iRes = -1 Then
                        bCalcularEstadisticas = True
                    End If
                    ImportarF24(szXmlPathF24)
                Else
                    bCalcularEstadisticas = True
                End If
                If bCalcularEstadisticas Then
                    Try
                        WriteLog("Info: Start process to Calculate stats " & sNbBaseParSel, 2)
                        ' Statistics run on the match database, then results, play strings and the
                        ' feed-versus-database check follow in that order. Any exception sets the
                        ' result to 1 through iCodError, yet the calendar update below still runs.
                        DllCalcularEst = New GsEstMix.EstMix
                        DllCalcularEst.DiscoBase = DiscoBase
                        DllCalcularEst.EstPart(sNbBaseParSel)
                        CheckFinalResults(sNbBaseParSel)
                        ObtenerStringJugadas(sNbBaseParSel)
                        ComprobarEventosF24Base("", szXmlPathF24, sNbBaseParSel)
                        WriteLog("Info: End process to Calculate stats" & sNbBaseParSel, 2)
                    Catch ex As Exception
                        ' Marcamos el fichero como cargado y parseado incorrectamente.
                        WriteLog(ex.ToString, 1)
                        MensajeError = "Calculando las estadisticas, GsEstMix: " & ex.ToString
                        CargarFicheroEventosMySql = 1
                        iCodError = 1
                    End Try
                    szBaseCompeticion = DiscoBase & "\Drasara\BasesDatos\" & String.Format("{0:00000}", lCodCSel) & ".mdb"

                    ActualizarAtributoFichaEnCalendarioConIdElvitra(iGame_ID)
                    If iDirecto = 0 Then
                        Try
                        Catch ex As Exception
                        End Try

                    End If
                    ' Needs both bObtenerFicheros and a non-direct load (iDirecto = 0); errors
                    ' here show a message box and are logged without changing the result.
                    If bObtenerFicheros And iDirecto = 0 Then
                        Try
                            ActualizarAtributoFichaEnCalendarioConIdElvitra(iGame_ID)
                            WriteLog("Info: end process to create Xml feeds" & DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", lCodCSel) & ".mdb", 2)
                        Catch ex As Exception
                            MsgBox(ex.ToString, MsgBoxStyle.Critical, "")
                            WriteLog(ex.ToString, 1)

                        End Try
                    End If

                End If
            Else
                ' A missing parser program only shows a message; no statistics are computed and
                ' iCodError is still 0, so the function returns 0.
                MsgBox("The program " & ProgramParser & " doesn't exist", MsgBoxStyle.Critical, "")
            End If

            ' 0 unless the statistics step failed.
            CargarFicheroEventosMySql = iCodError

        Catch ex As Exception
            CargarFicheroEventosMySql = 1
            ' bd3 is only set in the full-rebuild branch and cleared right after closing, so this
            ' closes the database only when the failure happened while it was open.
            If bd3 IsNot Nothing Then
                bd4.CloseDatabase(bd3)
                bd3 = Nothing
                bd4 = Nothing
            End If
            ' Every exception after the feed was loaded returns 1 with this message and the
            ' exception details.
            WriteLog("The file " & szFile & " doesn't exist. Err: " & ex.ToString, 1)
            MensajeError = "The file " & UrlSinClave(szFile) & " doesn't exist. Err: " & ex.ToString
            CargarFicheroEventosMySql = 1
        End Try
    End Function


End Module

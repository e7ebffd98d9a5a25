' Turns a game's F24 events XML file into that game's Access match base and the outputs derived
' from it. It also looks up match bases and slots in a fixed table of open ones.
' CargarFicheroEventos loads the XML and finds the game in Calendario, which sets the global
' phase, round and team selections. It then builds the match base from a template and runs an
' external parser on that base and a saved copy of the XML. Last, it uses library objects to
' compute statistics, the POL base and XML feeds. The globals that name every file (lCodCSel,
' iCodFSel, iJorSel, lCodLSel, lCodVSel, sNbBaseParSel) are set by the Calendario lookup, so that
' lookup must come before any path is built. PrepararBasePartido returns a base path from a
' Calendario row, and GetBaseGs finds, or opens through AbrirBaseGS, a slot in strPartidosActivos.
Imports DAO
Imports ADODB
Imports System.Xml
Imports System.IO

Partial Module MdlEventos

    ''' <summary>
    ''' Document shared by the steps of CargarFicheroEventos. It is set to Nothing at the end of a
    ''' run that reaches the feeds stage, but stays loaded when the function exits early.
    ''' </summary>
    Private XmlFileEv As XmlDocument
    Private XmlEvents As XmlNodeList, XmlJug As XmlNodeList, XmlData As XmlNodeList
    ''' <summary>
    ''' Each library object is created anew at the point of use in CargarFicheroEventos, so these
    ''' fields only hold the most recent instance.
    ''' </summary>
    Private DllCrearPOL As GsCrearPOL.CrearBasePol
    Private DllCalcularEst As GsEstMix.EstMix
    Private DllParXml As GsPartXml.PartXml

    'Funcion que abre el fichero XML y llama a las funciones de carga de datos adecuadas en cada caso
    Public Function CargarFicheroEventos(ByVal szFile As String, ByVal XmlFileName As String, ByVal iDirecto As Short) As Short
        Dim nID As Integer, BaseVacia As String
        Dim DosStr As String, Xls2Name As String, NombreXML As String, StrBase As String
        Dim bd2 As DAO.Database, iReturn As Short, szxlFile As String, NombrePartidoXml As String
        Dim eX As Exception, eX2 As Exception, ec As System.Exception, eX3 As Exception, eX4 As Exception
        Dim eX5 As Exception, eX6 As Exception, eX7 As Exception, eX8 As Exception, eX9 As Exception, iRet As Integer
        Dim LocalTeamID As Integer, AwayTeamID As Integer, CompetitionID As Integer, SeasonID As Integer
        Dim rsCalendario As DAO.Recordset, SQL As String
        Dim NBasePol As String
        Dim strResultados As String, strPeriodos As String, strFases As String
        Dim Resultado2 As String
        Dim sFrame As String

        ' Copy of the processed XML, kept per competition. lCodCSel is padded to five digits, so
        ' 23 gives ...\F24\00023\ followed by XmlFileName. The parser later receives this copy,
        ' not szFile.
        sFrame = Globales.DiscoBase & "\Drasara\Elvitra\Procesados\F24\" & String.Format("{0:00000}", Globales.lCodCSel) & "\" & XmlFileName

        If Not My.Computer.FileSystem.DirectoryExists(Globales.DiscoBase & "\Drasara\Elvitra\Procesados\F24\" & String.Format("{0:00000}", Globales.lCodCSel)) Then
            Try
                My.Computer.FileSystem.CreateDirectory(Globales.DiscoBase & "\Drasara\Elvitra\Procesados\F24\" & String.Format("{0:00000}", Globales.lCodCSel))

            Catch eX9

                ' A failed creation is only reported and processing goes on. The later Save to
                ' sFrame then throws into the outer handler, which returns 1.
                MsgBox("No se puede crear el directorio: " & Globales.DiscoBase & "\Drasara\Elvitra\Procesados\F24\" & String.Format("{0:00000}", Globales.lCodCSel), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Atención")
            End Try
        End If

        Try
            XmlFileEv = New XmlDocument
            ' With no resolver, DTDs or external entities referenced by the file are not fetched
            ' during Load.
            XmlFileEv.XmlResolver = Nothing

            WriteLog("Info: Starting the download of the file " & XmlFileName, 2)
            XmlFileEv.Load(szFile)
            WriteLog("Info: End, file downloaded " & XmlFileName, 2)

        Catch ec
            WriteLog("CargarFicheroEventos: No se ha podido cargar el archivo: " & szFile & " Err:" & ec.ToString, 1)
            MensajeError = "It is not possible to download the file: " & szFile & ". Err: " & ec.ToString
            ' A file that cannot be loaded ends the call with 1, and the reason is left in
            ' MensajeError.
            CargarFicheroEventos = 1
            Exit Function

        End Try

        Try
            ' Only the first Games/Game element is read. If there is none, Item(0) is Nothing, and
            ' the exception goes to the outer handler, which returns 1. The attribute strings are
            ' converted implicitly to Integer, so a non-numeric id also ends there.
            XmlEvents = XmlFileEv.SelectNodes("Games/Game")

            nID = Trim(XmlEvents.Item(0).SelectSingleNode("@id").Value)
            CompetitionID = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_id").Value)
            SeasonID = Trim(XmlEvents.Item(0).SelectSingleNode("@season_id").Value)
            LocalTeamID = Trim(XmlEvents.Item(0).SelectSingleNode("@home_team_id").Value)
            AwayTeamID = Trim(XmlEvents.Item(0).SelectSingleNode("@away_team_id").Value)

            ' The XML game id is matched against idCalElvitra in the competition database. The row
            ' found fixes the globals used to name every file below.
            SQL = "SELECT * FROM Calendario WHERE idCalElvitra = " & Trim(CStr(nID))
            rsCalendario = bdCompeticion.OpenRecordset(SQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If Not rsCalendario.EOF Then
                ' Aquí pondríamos las variables globales
                lIdParSel = rsCalendario!idCal.Value
                iCodFSel = rsCalendario!CodFase.Value
                ' The round used in names is Jornada plus JornadaFase, e.g. 2 + 1 gives 3, written
                ' as 03.
                iJorSel = rsCalendario!Jornada.Value + rsCalendario!JornadaFase.Value
                lCodLSel = rsCalendario!CodigoLocal.Value
                lCodVSel = rsCalendario!CodigoVisitante.Value
            Else
                rsCalendario.Close()
                MensajeError = "The game " & Trim(CStr(nID)) & " is not in Calendario"
                CargarFicheroEventos = 1
                Exit Function
            End If

            rsCalendario.Close()

            If Not My.Computer.FileSystem.DirectoryExists(Globales.DiscoBase & "\Drasara\Partidos\" & String.Format("{0:00000}", Globales.lCodCSel)) Then
                My.Computer.FileSystem.CreateDirectory(Globales.DiscoBase & "\Drasara\Partidos\" & String.Format("{0:00000}", Globales.lCodCSel))
            End If
            ' The competition-wide Partidos base is built from its own template only the first
            ' time.
            If Not My.Computer.FileSystem.FileExists(Globales.DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", Globales.lCodCSel) & ".mdb") Then
                WriteLog("Info: Start process of create database" & Globales.DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", Globales.lCodCSel) & ".mdb", 2)
                CrearBaseSegunModelo(Globales.DiscoBase & "\Drasara\BasesDatos\BaseModeloBasePartidos.mdb", Globales.DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", Globales.lCodCSel) & ".mdb")

            End If

            ' Bare name of the match base, with team codes padded to four digits. Competition 23,
            ' phase 1, round 3 and teams 12 and 345 give 00023_01_03_0012_0345.Mdb, plus _Empty
            ' and POL_ variants.
            sNbBaseParSel = String.Format("{0:00000}", Globales.lCodCSel) & "_"
            sNbBaseParSel = sNbBaseParSel & String.Format("{0:00}", iCodFSel) & "_" & String.Format("{0:00}", iJorSel) & "_"
            sNbBaseParSel = sNbBaseParSel & String.Format("{0:0000}", lCodLSel) & "_" & String.Format("{0:0000}", lCodVSel) & ".Mdb"
            BaseVacia = Replace(sNbBaseParSel, ".Mdb", "_Empty.Mdb")

            NBasePol = "POL_" & sNbBaseParSel

            '-- Log del partido 
            FicheroLogPartido = "F24_" & sNbBaseParSel
            FicheroLogPartido = Replace(FicheroLogPartido, ".Mdb", ".log")
            FicheroLogPartido = Globales.DiscoBase & "\Drasara\log\" & FicheroLogPartido

            ' The per-match log starts fresh on each load. A failed delete is only logged, and
            ' later entries are added to the old file.
            If My.Computer.FileSystem.FileExists(FicheroLogPartido) Then
                Try
                    My.Computer.FileSystem.DeleteFile(FicheroLogPartido)
                Catch eX
                    WriteLog("No se puede borrar el archivo: " & FicheroLogPartido & ". Error: " & eX.ToString, 1)
                End Try
            End If

            ' Feed names pad team codes to five digits, unlike the base name. The same match gives
            ' XL2_00023_01_03_00012_00345.xls, IntegrationXL5_00023_01_03_00012_00345.xls and
            ' PF2_00023_01_03_00012_00345.Xml.
            Xls2Name = "XL2_" & String.Format("{0:00000}", Globales.lCodCSel) & "_"
            Xls2Name = Xls2Name & String.Format("{0:00}", iCodFSel) & "_" & String.Format("{0:00}", iJorSel) & "_"
            Xls2Name = Xls2Name & String.Format("{0:00000}", lCodLSel) & "_" & String.Format("{0:00000}", lCodVSel) & ".xls"
            NombreXML = Replace(Xls2Name, "XL2", "IntegrationXL5")
            NombrePartidoXml = Replace(Xls2Name, ".xls", ".Xml")
            NombrePartidoXml = Replace(NombrePartidoXml, "XL2", "PF2")
            XmlFileEv.Save(sFrame)
            XmlEvents = Nothing

            If Not (SoloActualizarEstadisticas) Then
                ' Gets the competition base path without its .mdb extension and the bare match
                ' file name. It must stay before the next lines, which turn sNbBaseParSel into a
                ' full path.
                DarDeBajaPartidoEnLaBasePartidos(Globales.DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", Globales.lCodCSel), sNbBaseParSel)
            End If

            sNbBaseParSel = Globales.DiscoBase & "\Drasara\Partidos\" & String.Format("{0:00000}", Globales.lCodCSel) & "\" & sNbBaseParSel
            BaseVacia = Globales.DiscoBase & "\Drasara\Partidos\" & String.Format("{0:00000}", Globales.lCodCSel) & "\" & BaseVacia
            NBasePol = Globales.DiscoBase & "\Drasara\Partidos\" & String.Format("{0:00000}", Globales.lCodCSel) & "\" & NBasePol

            szxlFile = Globales.DiscoBase & "\Drasara\Xls"
            If Not My.Computer.FileSystem.DirectoryExists(szxlFile) Then
                My.Computer.FileSystem.CreateDirectory(szxlFile)
            End If

            szxlFile = Globales.DiscoBase & "\Drasara\PartidosXml"
            If Not My.Computer.FileSystem.DirectoryExists(szxlFile) Then
                My.Computer.FileSystem.CreateDirectory(szxlFile)
            End If
            szxlFile = szxlFile & "\" & String.Format("{0:00000}", Globales.lCodCSel)
            If Not My.Computer.FileSystem.DirectoryExists(szxlFile) Then
                My.Computer.FileSystem.CreateDirectory(szxlFile)
            End If
            szxlFile = szxlFile & "\"

            Xls2Name = Globales.DiscoBase & "\Drasara\Xls\" & String.Format("{0:00000}", Globales.lCodCSel) & "\" & Xls2Name
            NombreXML = Globales.DiscoBase & "\Drasara\Xls\" & String.Format("{0:00000}", Globales.lCodCSel) & "\" & NombreXML

            NombrePartidoXml = szxlFile & NombrePartidoXml

            ' An existing match base is deleted so it can be rebuilt, unless only statistics are
            ' being updated. If the delete fails, the function returns 1 before anything else is
            ' written.
            If My.Computer.FileSystem.FileExists(sNbBaseParSel) Then
                If Not (SoloActualizarEstadisticas) Then
                    Try
                        My.Computer.FileSystem.DeleteFile(sNbBaseParSel)
                    Catch ec

                        MsgBox("It is not possible to delete: " & sNbBaseParSel, MsgBoxStyle.Critical, "¡!")
                        MensajeError = "It is not possible to delete: " & sNbBaseParSel
                        CargarFicheroEventos = 1
                        Exit Function
                    End Try
                End If
            Else
                ' With no base on disk there is nothing to update, so the shared flag is forced
                ' off and the full build runs. The flag stays False after this call.
                SoloActualizarEstadisticas = False
            End If

            If Not (SoloActualizarEstadisticas) Then
                ' New match base from the V6 template, opened through the module-level bd4 helper.
                CrearBaseSegunModelo(Globales.DiscoBase & "\Drasara\BasesDatos\BaseModeloPartidoIntegracion_V6.mdb", sNbBaseParSel)

                bd4 = New DaoBase
                bd2 = bd4.OpenDatabase(sNbBaseParSel)
                Try

                InsertarDatosGeneralesDesdeCalendarioDeGS(bd2)
                '-- Comprobamos si el campo sentido de juego está a 1 para los equipos.
                '-- En el caso de ELVITRA vemos en el XML el goal direction.
                '-- Actualizamos la tabla Equipos del evento con el SentidoJuego y el Sentido de Juego Segundo Tiempo

                Mdl_Estadisticas.SalvarDireccionesAtaque(XmlFileEv, bd2, LocalTeamID)

                ' The team table is set up last, after general data from Calendario and the attack
                ' directions read from the XML for the home team.
                InicializarTablaEquipos(bd2, LocalTeamID, AwayTeamID)
                Catch eX2
                    ' The base is closed before rethrowing so it is not left open. The rethrow
                    ' reaches the outer handler, which returns 1.
                    bd4.CloseDatabase(bd2)
                    Throw
                End Try

                bd4.CloseDatabase(bd2)
                bd4 = Nothing
                WriteLog("Info: End process of create database" & Globales.DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", Globales.lCodCSel) & ".mdb", 2)
                ' The freshly set-up base, taken before the parser adds events, is copied as the
                ' _Empty snapshot. An existing snapshot is never overwritten, and a failed copy is
                ' only logged.
                If Not My.Computer.FileSystem.FileExists(BaseVacia) Then
                    Try
                        My.Computer.FileSystem.CopyFile(sNbBaseParSel, BaseVacia)
                    Catch eX3
                        WriteLog("Error copiando la Base vacia: " & sNbBaseParSel & " a " & BaseVacia & ". Err:" & eX3.ToString, 1)
                    End Try
                End If
            Else
                ' When only statistics are updated, the existing base is checked against the same
                ' template instead of being rebuilt.
                CheckBaseConModelo(Globales.DiscoBase & "\Drasara\BasesDatos\BaseModeloPartidoIntegracion_V6.mdb", sNbBaseParSel)
            End If

            ' Saved again before the document is released, so the parser reads the current XML
            ' from sFrame.
            XmlFileEv.Save(sFrame)

            XmlEvents = Nothing
            XmlFileEv = Nothing

            DosStr = Globales.CommandLineModel
            ' CommandLineModel holds the literal placeholders dbpath and xmlpath. These are
            ' replaced by the full match base path and the saved XML copy.
            DosStr = Replace(DosStr, "dbpath", sNbBaseParSel)
            DosStr = Replace(DosStr, "xmlpath", sFrame)

            If My.Computer.FileSystem.FileExists(Globales.ProgramParser) Then
                If Not SoloActualizarEstadisticas Then
                    WriteLog("Info: Starting parser process" & XmlFileName, 2)

                    Try
                        ' Runs hidden and waits for the parser to exit before the base is read
                        ' below.
                        iRet = Shell(Globales.ProgramParser & " " & DosStr, AppWinStyle.Hide, True)
                    Catch eX8
                        WriteLog("ERROR ejecutando el parser: " & Globales.ProgramParser & ", parametros: " & DosStr, 1)
                        ' -1001 marks a parser that could not be started. The steps below still
                        ' run.
                        iRet = -1001
                    End Try

                    WriteLog("Info: End of parser process" & XmlFileName, 2)

                    '-- Ponemos el estado si ha ido bien o mal el parser para el log. POP
                    MensajeError = ""
                    StrBase = ""
                    ' The parser's outcome for this game is read back before the lineup is
                    ' completed.
                    iReturn = GetStateFromElvitraBase(nID, "")

                    ' On a full build, statistics are computed only when completing the lineup and
                    ' general data succeeds. A statistics-only update always computes them.
                    If CompletarAlinecionDatosGenerales(Globales.bdCompeticion, Globales.sNbBaseParSel, MensajeError) Then
                        bCalcularEstadisticas = True
                    End If
                Else
                    bCalcularEstadisticas = True
                End If

                If bCalcularEstadisticas Then
                    Try
                        WriteLog("Info: Start process to Calculate stats" & Globales.DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", Globales.lCodCSel) & ".mdb", 2)
                        DllCalcularEst = New GsEstMix.EstMix
                        DllCalcularEst.DiscoBase = Globales.DiscoBase
                        ' Statistics and the result, play and event checks run on the full match
                        ' base path. Any failure sets 1, but the POL and feed steps below still
                        ' run.
                        DllCalcularEst.EstPart(sNbBaseParSel)
                        CheckFinalResults(Globales.sNbBaseParSel)
                        ObtenerStringJugadas(Globales.sNbBaseParSel)
                        ComprobarEventosF24Base("", szFile, Globales.sNbBaseParSel)
                        WriteLog("Info: End process to Calculate stats" & Globales.DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", Globales.lCodCSel) & ".mdb", 2)
                    Catch eX4
                        WriteLog(eX4.ToString, 1)
                        MensajeError = "Calculando las estadisticas, GsEstMix: " & eX4.ToString
                        CargarFicheroEventos = 1
                    End Try

                    ' The POL base is built from the match base only when iDirecto is 0. Its texts
                    ' and statistics are then checked against the source file.
                    If iDirecto = 0 Then
                        Try
                            WriteLog("Info: Start process to create narration base" & Globales.DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", Globales.lCodCSel) & ".mdb", 2)
                            DllCrearPOL = New GsCrearPOL.CrearBasePol
                            DllCrearPOL.POLObtenerBase(sNbBaseParSel, NBasePol)
                            WriteLog("Info: End process to create narration base" & Globales.DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", Globales.lCodCSel) & ".mdb", 2)
                            MdlUtils.CheckIfPeliculaTieneTextos(NBasePol)
                            Mdl_Estadisticas.CheckEstadisticasF24BasePOL(szFile, NBasePol)

                        Catch eX5
                            WriteLog(eX5.ToString, 1)
                            MensajeError = "Creando la base POl del partido, GsCrearPOL: " & eX5.ToString
                            CargarFicheroEventos = 1
                        End Try
                    End If

                    '-- Actualizamos el atributo de fichas, estadisticas oficiales en la base de datos del calendario.
                    If bObtenerFicheros And iDirecto = 0 Then
                        ' Feeds are produced only when bObtenerFicheros is set and iDirecto is 0.
                        ' The Ficha attribute in the calendar database is updated first.
                        Try

                            '-- Ahora se sacan fichas al final de cada partido.
                            ActualizarAtributoFichaEnCalendario(szBaseCompeticion, lIdParSel)

                            WriteLog("Info: Start process to create Xml feeds" & Globales.DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", Globales.lCodCSel) & ".mdb", 2)
                            DllParXml = New GsPartXml.PartXml
                            DllParXml.DiscoBase = Globales.DiscoBase

                            ' Feed types POP and PF5 go into PartidosXml\<competition>\, with no
                            ' period or phase filters. The same three strings are passed to
                            ' CopiarArchivos.
                            strResultados = "POP,PF5"
                            strFases = ""
                            strPeriodos = ""
                            DllParXml.ConvertirPartidoXml(NBasePol, szxlFile, strResultados, strPeriodos, strFases)
                            '-- Comprobamos si se copian o no los archivos al directorio online.
                            If (DirectorioOnline <> "") Then
                                Resultado2 = ""
                                Resultado2 = CopiarArchivos(strResultados, strPeriodos, strFases, szxlFile, DirectorioOnline)

                                ' A non-empty result is an error text. It is counted in NErrores,
                                ' written to the per-match log, and makes the call return 1.
                                If (Resultado2 <> "") Then
                                    NErrores = NErrores + 1
                                    Call WriteLogPartido(Resultado2, 1)
                                    CargarFicheroEventos = 1
                                End If
                            End If
                            WriteLog("Info: end process to create Xml feeds" & Globales.DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", Globales.lCodCSel) & ".mdb", 2)
                        Catch eX9
                            MsgBox(eX9.ToString, MsgBoxStyle.Critical, "")
                            WriteLog(eX9.ToString, 1)
                            MensajeError = "Creando los ficheros Xml, GsPartXml: " & eX9.ToString
                            CargarFicheroEventos = 1

                        End Try
                    End If
                End If

            Else
                ' A missing parser skips the parser, statistics and outputs. If nothing earlier
                ' set 1, the function still returns 0.
                MsgBox("The program " & ProgramParser & " doesn't exist", MsgBoxStyle.Critical, "")
            End If

            ' Failed steps above set 1 but let later steps run. This keeps that 1 and otherwise
            ' reports 0.
            If CargarFicheroEventos <> 1 Then CargarFicheroEventos = 0

        Catch eX
            CargarFicheroEventos = 1
            ' Every exception that reaches here, including the rethrow from base setup, is logged
            ' with the same file-does-not-exist text.
            WriteLog("The file " & szFile & " doesn't exist", 1)
            Resultado2 = "The file " & szFile & " doesn't exist"
            CargarFicheroEventos = 1
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns the match base path for an Elvitra game, creating it from the template if absent.
    ''' Returns "" when the game has no Calendario row. Here the round is Jornada only and team
    ''' codes are five digits, e.g. "00023_01_03_00012_00345.mdb".
    ''' </summary>
    Public Function PrepararBasePartido(ByVal lidParElvitra As Integer) As String

        Dim rsCalendario As DAO.Recordset
        Dim SQL As String
        Dim szNombreBase As String = ""

        ' Looks up bdOPGS by idParElvitra, not bdCompeticion by idCalElvitra as
        ' CargarFicheroEventos does. The competition comes from the row, not from lCodCSel.
        SQL = "SELECT * FROM Calendario WHERE idParElvitra = " & Trim(CStr(lidParElvitra))
        rsCalendario = bdOPGS.OpenRecordset(SQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not rsCalendario.EOF Then
            ' Teams 12 and 345 give 00012_00345 here, while CargarFicheroEventos names the same
            ' pair 0012_0345.
            szNombreBase = Globales.DiscoBase & "\Drasara\Partidos\" & String.Format("{0:00000}", rsCalendario!CodCompeticion.Value)
            szNombreBase = szNombreBase & "\" & String.Format("{0:00000}", rsCalendario!CodCompeticion.Value) & "_" & String.Format("{0:00}", rsCalendario!CodFase.Value)
            szNombreBase = szNombreBase & "_" & String.Format("{0:00}", rsCalendario!Jornada.Value) & "_" & String.Format("{0:00000}", rsCalendario!CodLocal.Value)
            szNombreBase = szNombreBase & "_" & String.Format("{0:00000}", rsCalendario!CodVisitante.Value) & ".mdb"
            If Not My.Computer.FileSystem.FileExists(szNombreBase) Then
                CrearBaseSegunModelo(Globales.DiscoBase & "\Drasara\BasesDatos\BaseModeloPartidoIntegracion_V6.mdb", szNombreBase)
            End If
        End If

        ' The recordset is closed whether or not a row was found. With no row, szNombreBase is
        ' still "".
        rsCalendario.Close()
        Return szNombreBase

    End Function

    ''' <summary>
    ''' Returns the index (0-49) of the active-match slot for idParElvitra. On a first request it opens
    ''' the base in the first free slot (idParElvitra = -1). Returns -1 if no slot is free or the slot
    ''' is still -1 after AbrirBaseGS.
    ''' </summary>
    Public Function GetBaseGs(ByVal idParElvitra As Integer) As Short

        Dim iVez As Short

        ' When no slot matches, the loop finishes with iVez = 50, and the test below uses that to
        ' tell found from not found. A caller passing -1 matches the first free slot, which is
        ' returned without being opened.
        For iVez = 0 To 49
            If idParElvitra = Globales.strPartidosActivos(iVez).idParElvitra Then Exit For
        Next

        If iVez < 50 Then
            GetBaseGs = iVez
        Else
            ' Only the first free slot is tried. If opening it fails, the loop is left at once.
            For iVez = 0 To 49
                If Globales.strPartidosActivos(iVez).idParElvitra = -1 Then
                    Call AbrirBaseGS(idParElvitra, iVez)
                    ' The slot counts as opened only if AbrirBaseGS has changed its idParElvitra
                    ' from -1.
                    If Globales.strPartidosActivos(iVez).idParElvitra = -1 Then
                        GetBaseGs = -1
                    Else
                        GetBaseGs = iVez
                    End If
                    Exit Function
                End If
            Next
            ' Reached only when all 50 slots are in use by other games.
            GetBaseGs = -1
        End If

    End Function

End Module

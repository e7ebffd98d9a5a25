' Imports a match event XML file into a per-match DAO base and records the outcome on the match's
' row in the Partidos table of bdImport. ImportarArchivo reads the game header, finds the Partidos
' row by IdElvitra and builds every file path from that row's codes. It then clears and seeds the
' match base, runs the external parser on it, and calls CompletarAlinecionDatosGeneralesMySql to
' fill lineups, general data and times from the ADODB connection bdMySQL_OPTAES. After that it
' copies the good base and builds the POL base. The other routines build play strings, classify
' shot origins, mark goalkeepers in JugadasFlow and send alert mail. Module fields set in
' ImportarArchivo are read by later routines, so one file must be processed at a time.
Imports System
Imports System.Xml
Imports System.IO
Imports Microsoft.VisualBasic
Imports ADODB
Imports DAO
Imports System.Threading
Imports System.Diagnostics
Imports System.Net
Imports System.Net.Mail

Module Mdl_Importar

    Dim DllCrearPOL As GsCrearPOL.CrearBasePol
    Dim DllParXml As GsPartXml.PartXml
    ''' <summary>
    ''' The loaded document and its Games/Game nodes are kept only while ImportarArchivo reads the
    ''' header and the state. Both are set to Nothing before the external parser starts.
    ''' </summary>
    Dim XmlFileEv As XmlDocument
    Dim XmlEvents As XmlNodeList, XmlJug As XmlNodeList, XmlData As XmlNodeList

    ''' <summary>
    ''' Selection state copied from the Partidos row by ImportarArchivo. RellenarDatosGeneralesMySql
    ''' reads lIdParSel into IDPAR, and lCodCSel and sNbBaseParSel to register the match. That
    ''' routine therefore gives correct values only after ImportarArchivo has read the row for the
    ''' same file.
    ''' </summary>
    Dim lCodCSel As Integer, lIdParSel As Integer, sNbBaseParSel As String, BasePOL As String, sCompeticionSel As String

    ''' <summary>
    ''' Full paths of the empty copy, the last good copy, the error zip and the importer log of the
    ''' current match. ImportarArchivo rebuilds each of them for every file from the same
    ''' competition, phase, round and team codes as the match base.
    ''' </summary>
    Dim szNbBasePartidoVacia As String, szNbBasePartidoUltimaOK As String, FicheroLogImporter As String, FicheroZipPartido As String

    ''' <summary>
    ''' Returns True when Partidos holds a row for this competition and match pair, and in that case
    ''' stamps szFechaPartido into FechaImportacion. When there is no row it returns False and
    ''' writes nothing. With lCodC 23 and lidPar 7 the query ends in "IdCompeticion = 23 AND
    ''' IdPartido =7"; the values are integers, so only digits reach the SQL text.
    ''' </summary>
    Public Function CheckIfPartidoImportandose(ByVal lCodC As Integer, ByVal lidPar As Integer, ByVal szFechaPartido As String) As Boolean

        Dim szSQL As String
        Dim rs As DAO.Recordset

        szSQL = "SELECT IdPartido, FechaImportacion FROM Partidos WHERE IdCompeticion = " & Trim(lCodC) & " AND IdPartido =" & Trim(lidPar)
        rs = bdImport.OpenRecordset(szSQL)
        If Not rs.EOF Then

            'El valor de la fecha en partidos passa a ser la fecha de inicio de importacion, lo que vale como identificador de a que
            'partido corresponden las entradas de partidos.
            If rs!FechaImportacion.Value <> szFechaPartido Then

                ' The row is edited only when the stored stamp differs from the new one, so
                ' repeated calls with the same value cause no write.
                rs.Edit()
                rs!FechaImportacion.Value = szFechaPartido
                rs.Update()
            End If

            CheckIfPartidoImportandose = True
        Else
            CheckIfPartidoImportandose = False
        End If

        ' The recordset is closed on both paths. An exception from OpenRecordset or Update reaches
        ' the caller before this line runs.
        rs.Close()

    End Function

    ''' <summary>
    ''' Returns the Elvitra match id and passes the Elvitra competition id back through lidComElvitra. When
    ''' no Calendario row matches, both are 0, so callers must treat 0 as "not found".
    ''' </summary>
    Public Function GetElvitraCodes(ByVal bdTmp As DAO.Database, ByVal lCodComGs As Integer, ByVal lidParGs As Integer, ByRef lidComElvitra As Integer) As Integer

        Dim szSQL As String
        Dim rs As DAO.Recordset

        ' The lookup is keyed on both the competition id and the match id. If several Calendario
        ' rows match, the first row returned supplies both output values.
        szSQL = "SELECT idPartidoElvitra, idCompElvitra FROM Calendario WHERE IdCompGs = " & Trim(lCodComGs) & " AND idPartidoGs = " & Trim(lidParGs)
        rs = bdTmp.OpenRecordset(szSQL)

        If Not rs.EOF Then
            GetElvitraCodes = rs!idPartidoElvitra.value
            lidComElvitra = rs!idCompElvitra.value
        Else
            GetElvitraCodes = 0
            lidComElvitra = 0
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Moves a file into DirectorioNoProcesados under its bare name. For "C:\in\g.xml" the text
    ''' after the last backslash is "g.xml", and the target is DirectorioNoProcesados &amp; "g.xml".
    ''' Because the two are joined without a separator, that folder value has to end in a backslash.
    ''' A name with no backslash is used whole.
    ''' </summary>
    Public Sub MoverANoProcesados(ByVal sFichero As String)

        Dim iPos As Short, sPos As String

        iPos = InStrRev(sFichero, "\")
        If iPos <> 0 Then
            sPos = Mid(sFichero, iPos + 1)
        Else
            sPos = sFichero
        End If

        ' CopyFile is called without overwrite, so it throws when the target name already exists.
        ' If the copy fails, the delete is skipped and the file stays where it was. If the copy
        ' works but the delete fails, the file exists in both places. In both cases the only
        ' effect is one log line; nothing is rethrown.
        Try
            My.Computer.FileSystem.CopyFile(sFichero, DirectorioNoProcesados & sPos)
            My.Computer.FileSystem.DeleteFile(sFichero)
        Catch ex As Exception
            WriteLog("No se ha podido mover el archivo " & sFichero & " a " & DirectorioNoProcesados, 1)
        End Try

    End Sub

    ' Subrutina que carga el archivo XML, recupera los datos, los muestra por pantalla y genera el
    ' archivo de importación en texto que machacará la base de partido

    Public Sub ImportarArchivo(ByVal sFicheroProcesar As String)

        ' Flow: an unreadable XML file is logged and left in place. A file whose Elvitra id is not in
        ' Partidos is moved to the no-processed folder. Otherwise the match base is cleared, the
        ' parser runs, and the Partidos row records the outcome. Any exception after the load ends
        ' in the outer Catch, which logs it; the row is not updated and the file is not moved.
        Dim iReturnState As Short, lCodC As Integer, lIdParElvitra As Integer
        Dim lCodTD As Integer, lResult As Integer, sResultadoPartido As String
        Dim lCodLocal3 As Integer, lCodVis3 As Integer, szNbCompeticion As String, szSql As String
        Dim sNbEquipoLocalELVITRA As String, sNbEquipoVisitanteElvitra As String
        Dim bOKGenerarFicheros As Boolean
        Dim iSegsParAct As Short, iSegMo As Short, iPosMo As Short
        Dim rsPart As DAO.Recordset = Nothing

        ' Levantamos el flag de aviso de fichero erróneo

        NErrores = 0

        ' NErrores and PartidoActivo are module-wide and are reset for every file. This keeps a
        ' previous file's error count and match name out of this file's logs and mail subjects.
        PartidoActivo = ""

        ' The load has its own Try. A missing or malformed file is only logged, and Exit Sub
        ' leaves it in place, unmoved and with no Partidos row touched.
        Try
            'Leemos el fichero xml introducido
            XmlFileEv = New XmlDocument()
            WriteLog("Info: Starting to process the file " & sFicheroProcesar, 2)
            XmlFileEv.Load(sFicheroProcesar)

        Catch ex As Exception

            WriteLog("ImportarArchivo: No se ha podido cargar el archivo: " & sFicheroProcesar & " Err:" & ex.ToString, 1)
            Exit Sub

        End Try

        Try

            'Obtenemos el idPartido y nombre de Base
            XmlEvents = XmlFileEv.SelectNodes("Games/Game")

            ' Header values come from the first Games/Game node, and the trimmed attribute text is
            ' converted implicitly to Integer. A file with no Game node, a missing attribute or a
            ' non-numeric id throws here and ends in the outer Catch, with nothing moved.
            lIdParElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@id").Value)
            lCodC = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_id").Value)
            lCodTD = Trim(XmlEvents.Item(0).SelectSingleNode("@season_id").Value)
            sNbEquipoLocalELVITRA = Trim(XmlEvents.Item(0).SelectSingleNode("@home_team_name").Value)
            sNbEquipoVisitanteElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@away_team_name").Value)
            szNbCompeticion = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_name").Value)


            ' The home and away team ids seed the Equipos table and are used as the reference team
            ' when attack directions are saved.
            lCodLocal3 = Trim(XmlEvents(0).SelectSingleNode("@home_team_id").Value)
            lCodVis3 = Trim(XmlEvents(0).SelectSingleNode("@away_team_id").Value)

            Dim iTipoImportacion As Short

            'Abro la base de datos destino
            Dim PartModif As DAO.Database

            ' The lookup is by Elvitra id alone, not by competition. If several rows share it, the
            ' first one returned is used.
            szSql = "SELECT * FROM Partidos WHERE IdElvitra = " & Trim(lIdParElvitra)
            rsPart = bdImport.OpenRecordset(szSql)

            If Not rsPart.EOF Then

                'Modificamos los valores de las FechaObj y Fecha que viene por defecto.
                FicheroLogPartido = Trim(rsPart!FicheroLog.Value)
                ' FicheroLogPartido was just set from the row's FicheroLog. That module field is
                ' the log every later WriteLogPartido call in this import writes to, including the
                ' calls inside GetStateFromF24File and EjecutarPkzip.
                PartidoActivo = Trim(rsPart!Partido.Value)
                sResultadoPartido = ""

                bd2 = New DaoBase
                lIdParSel = rsPart!IdPartido.Value
                lCodCSel = rsPart!IdCompeticion.Value
                iTipoImportacion = rsPart!TipoImportacion.Value



                Dim zz As String
                zz = DiscoBases & "\Drasara\BasesDatos\" & String.Format("{0:00000}", rsPart!IdCompeticion.Value) & ".mdb"

                ' Every match file path built below lives in the per-competition folder under
                ' Partidos, so the folder is created before anything is written there. For
                ' competition 23 the folder is named "00023".
                If Not My.Computer.FileSystem.DirectoryExists(DiscoBases & "\Drasara\Partidos\" & String.Format("{0:00000}", rsPart!IdCompeticion.Value)) Then
                    My.Computer.FileSystem.CreateDirectory(DiscoBases & "\Drasara\Partidos\" & String.Format("{0:00000}", rsPart!IdCompeticion.Value))
                End If

                ' The competition-wide base Partidos00023.mdb, in BasesDatos, is created from the
                ' model base only when it is missing. Later matches of the same competition reuse
                ' it.
                If Not My.Computer.FileSystem.FileExists(DiscoBases & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", rsPart!IdCompeticion.Value) & ".mdb") Then
                    WriteLogPartido(FicheroLogPartido, "Info: Start process of create database" & DiscoBases & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", rsPart!IdCompeticion.Value) & ".mdb", 2)

                    CrearBaseSegunModelo(DiscoBases & "\Drasara\BasesDatos\BaseModeloBasePartidos.mdb", DiscoBases & "\Drasara\BasesDatos\" & "Partidos" & String.Format("{0:00000}", rsPart!IdCompeticion.Value) & ".mdb")

                End If


                ' Componemos la dirección y nombre de la base de partido
                sNbBaseParSel = String.Format("{0:00000}", rsPart!IdCompeticion.Value) & "_"
                ' The name is built in pieces from the Partidos row. With IdCompeticion 23,
                ' CodFase 1, Jornada 5, CodLocal 12 and CodVisitante 345, the shared prefix is
                ' "00023_01_05_". The empty copy becomes "00023_01_05_0012_0345_Empty.Mdb" and the
                ' last good copy "00023_01_05_0012_0345_UltimaOK.Mdb".
                sNbBaseParSel = sNbBaseParSel & String.Format("{0:00}", rsPart!CodFase.Value) & "_"
                sNbBaseParSel = sNbBaseParSel & String.Format("{0:00}", rsPart!Jornada.Value) & "_"

                szNbBasePartidoVacia = sNbBaseParSel & String.Format("{0:0000}", rsPart!CodLocal.Value) & "_"
                szNbBasePartidoVacia = szNbBasePartidoVacia & String.Format("{0:0000}", rsPart!CodVisitante.Value) & "_Empty.Mdb"

                szNbBasePartidoUltimaOK = sNbBaseParSel & String.Format("{0:0000}", rsPart!CodLocal.Value) & "_"
                szNbBasePartidoUltimaOK = szNbBasePartidoUltimaOK & String.Format("{0:0000}", rsPart!CodVisitante.Value) & "_UltimaOK.Mdb"

                ' The zip name uses five-digit team codes and the fixed "ERR_09999_" start, where
                ' the other names use four digits and the competition. The example row gives
                ' "ERR_09999_01_05_00012_00345.zip".
                FicheroZipPartido = "ERR_09999_"
                FicheroZipPartido = FicheroZipPartido & String.Format("{0:00}", rsPart!CodFase.Value) & "_"
                FicheroZipPartido = FicheroZipPartido & String.Format("{0:00}", rsPart!Jornada.Value) & "_"
                FicheroZipPartido = FicheroZipPartido & String.Format("{0:00000}", rsPart!CodLocal.Value) & "_"
                FicheroZipPartido = FicheroZipPartido & String.Format("{0:00000}", rsPart!CodVisitante.Value) & ".zip"

                FicheroLogImporter = sNbBaseParSel & String.Format("{0:0000}", rsPart!CodLocal.Value) & "_"
                FicheroLogImporter = FicheroLogImporter & String.Format("{0:0000}", rsPart!CodVisitante.Value) & "_0.log"

                ' sNbBaseParSel is finished only after the empty, last-good and log names have
                ' reused its bare prefix. Finishing it earlier would put ".Mdb" in the middle of
                ' those names. The example gives "00023_01_05_0012_0345.Mdb".
                sNbBaseParSel = sNbBaseParSel & String.Format("{0:0000}", rsPart!CodLocal.Value) & "_"
                sNbBaseParSel = sNbBaseParSel & String.Format("{0:0000}", rsPart!CodVisitante.Value) & ".Mdb"

                ' The POL_ prefix goes on the bare file name before any folder is added, giving
                ' "POL_00023_01_05_0012_0345.Mdb".
                BasePOL = "POL_" & sNbBaseParSel

                ' Nombre y dirección de archivos auxiliares para el proceso
                sNbBaseParSel = DiscoBases & "\Drasara\Partidos\" & String.Format("{0:00000}", rsPart!IdCompeticion.Value) & "\" & sNbBaseParSel

                szNbBasePartidoVacia = DiscoBases & "\Drasara\Partidos\" & String.Format("{0:00000}", rsPart!IdCompeticion.Value) & "\" & szNbBasePartidoVacia

                szNbBasePartidoUltimaOK = DiscoBases & "\Drasara\Partidos\" & String.Format("{0:00000}", rsPart!IdCompeticion.Value) & "\" & szNbBasePartidoUltimaOK

                FicheroZipPartido = DiscoBases & "\Drasara\Partidos\" & String.Format("{0:00000}", rsPart!IdCompeticion.Value) & "\" & FicheroZipPartido

                FicheroLogImporter = DiscoBases & "\Drasara\Partidos\" & String.Format("{0:00000}", rsPart!IdCompeticion.Value) & "\" & FicheroLogImporter

                BasePOL = DiscoBases & "\Drasara\Partidos\" & String.Format("{0:00000}", rsPart!IdCompeticion.Value) & "\" & BasePOL

                ' The match base must already exist at sNbBaseParSel; if it cannot be opened, the
                ' outer Catch logs the error. The six tables are emptied so that rows from an
                ' earlier import of the same match do not mix with this one. Equipos is cleared
                ' before InicializarTablaEquipos refills it with the two team ids.
                bd4 = New DaoBase
                PartModif = bd4.OpenDatabase(sNbBaseParSel)


                VaciarTablaDao(PartModif, "Alineacion")
                VaciarTablaDao(PartModif, "JugadasFlow")
                VaciarTablaDao(PartModif, "Acciones")
                VaciarTablaDao(PartModif, "Cambios")
                VaciarTablaDao(PartModif, "Tarjeta")
                VaciarTablaDao(PartModif, "Equipos")


                InicializarTablaEquipos(PartModif, lCodLocal3, lCodVis3)

                SalvarDireccionesAtaque(FicheroLogPartido, XmlFileEv, PartModif, lCodLocal3)

                ' The base is closed before the parser starts with the same path. The external
                ' process therefore gets the file without this process holding it open.
                bd4.CloseDatabase(PartModif)
                bd4 = Nothing

                ' The match state is read from the document before the document is released just
                ' below.
                iReturnState = GetStateFromF24File(FicheroLogPartido, XmlFileEv, iSegsParAct, iSegMo, iPosMo)

                XmlEvents = Nothing
                XmlFileEv = Nothing

                ' Replace changes every occurrence of the literal tokens dbpath and xmlpath in the
                ' model. A model of "-d dbpath -x xmlpath" would become "-d " & sNbBaseParSel & "
                ' -x " & sFicheroProcesar.
                CommandLine = CommandLineModel

                CommandLine = Replace(CommandLine, "dbpath", sNbBaseParSel)
                CommandLine = Replace(CommandLine, "xmlpath", sFicheroProcesar)

                ' When the parser program is missing, none of the steps below run: the Partidos
                ' row keeps its counters, no mail is sent and no error is logged. Control passes
                ' on to CloseAndEnd.
                If My.Computer.FileSystem.FileExists(ProgramParser) Then

                    WriteLogPartido(FicheroLogPartido, "Info: Starting parser process: " & sFicheroProcesar, 2)
                    'Este código es para llamar al programa parser.
                    Try
                        ' The inner Try turns a launch failure into the code -1001. That code then
                        ' follows the nonzero error path below instead of ending the whole import
                        ' in the outer Catch.
                        lResult = EjecutarImporter(FicheroLogPartido, ProgramParser, CommandLine)
                    Catch ex As Exception
                        WriteLogPartido(FicheroLogPartido, "ERROR ejecutando el parser: " & ProgramParser & ", parametros: " & CommandLine, 1)
                        lResult = -1001
                    End Try

                    WriteLogPartido(FicheroLogPartido, "Info: End of parser process: " & sFicheroProcesar, 2)


                    'comprobamos el estado de salida del importer y rellenamos las tablas de alineacion, datosgenerales, etc.
                    If lResult = 0 Then

                        ' MensajeError is cleared so that any text it carries afterwards comes
                        ' from this run. The state is then read from the Elvitra base, and
                        ' CompletarAlinecionDatosGeneralesMySql fills the match base. Its return
                        ' code replaces the parser's exit code in lResult.
                        MensajeError = ""
                        iReturnState = GetStateFromElvitraBase(lIdParElvitra, FicheroLogPartido)
                        NErrores = NErrores + iReturnState 'Esto no vale para nada.
                        lResult = CompletarAlinecionDatosGeneralesMySql(sNbBaseParSel, sResultadoPartido, EstadoPartido, FicheroLogPartido, MensajeError, sFicheroProcesar)

                        ' Codes 0 and 1 allow the output files to be made. Code 2 never does, and
                        ' sends the error package only when EstadoPartido is nonzero. Code 3
                        ' always sends it. Any other value leaves bOKGenerarFicheros at its
                        ' declared default of False.
                        Select Case lResult
                            Case 0
                                bOKGenerarFicheros = True
                            Case 1
                                bOKGenerarFicheros = True
                            Case 2
                                If EstadoPartido = 0 Then
                                    bOKGenerarFicheros = False
                                Else
                                    bOKGenerarFicheros = False
                                    EnviarMensajeError(FicheroZipPartido, FicheroLogImporter, szNbBasePartidoVacia, sNbBaseParSel, FicheroLogPartido, sFicheroProcesar, "Integration Error: " & PartidoActivo, MensajeError & "." & vbCrLf & vbCrLf & "See attched zip file with log files and files needed to debug")
                                End If
                            Case 3
                                bOKGenerarFicheros = False
                                EnviarMensajeError(FicheroZipPartido, FicheroLogImporter, szNbBasePartidoVacia, sNbBaseParSel, FicheroLogPartido, sFicheroProcesar, "Integration Error: " & PartidoActivo, MensajeError & "." & vbCrLf & vbCrLf & "See attched zip file with log files and files needed to debug")

                        End Select

                        If bOKGenerarFicheros Then
                            ' La última base de partido buena (la que Mover partido lleva a otra máquina).
                            My.Computer.FileSystem.CopyFile(sNbBaseParSel, szNbBasePartidoUltimaOK, True)

                            ' For this import type the GoTo also skips the Partidos update.
                            ' HoraUlt, NImportaciones and Errores stay as they were after a good
                            ' import of that type.
                            If iTipoImportacion = TIPO_IMPORTACION_ELVITRA Then 'Si es Elvitra solo integramos en la base enMySql, no machacamos la base PartidoGarbetoCalendario.mdb
                                GoTo CloseAndEnd
                            End If

                            ' The POL base is built from the finished match base and its
                            ' statistics are checked against the source file. Any exception in
                            ' these steps, or in the row update that follows, is handled by the
                            ' Catch below.
                            Try
                                WriteLogPartido(FicheroLogPartido, "Info: Start process to create narration base, MIX will get data from here: " & sNbBaseParSel, 2)
                                DllCrearPOL = New GsCrearPOL.CrearBasePol
                                DllCrearPOL.POLObtenerBase(sNbBaseParSel, BasePOL)
                                WriteLogPartido(FicheroLogPartido, "Info: End process to create narration base: " & sNbBaseParSel, 2)

                                CheckEstadisticasF24Base(FicheroLogPartido, sFicheroProcesar, BasePOL)
                                ' On success the row gets the time as hh:mm:ss; for example,
                                ' 9:05:03 is written as "09:05:03". NImportaciones is raised by
                                ' one and Errores by NErrores.
                                rsPart.Edit()
                                WriteLogPartido(FicheroLogPartido, "Tipo de importación de partido MIX, se genera la base POL para coger estadisticas de tackles, etc.", 2)

                                rsPart!HoraUlt.Value = Format(My.Computer.Clock.LocalTime.Hour, "00") & ":" & Format(My.Computer.Clock.LocalTime.Minute, "00") & ":" & Format(My.Computer.Clock.LocalTime.Second, "00")
                                rsPart!NImportaciones.Value = rsPart!NImportaciones.Value + 1
                                rsPart!Errores.Value = rsPart!Errores.Value + NErrores
                                rsPart.Update()

                            Catch ex As Exception

                                ' On failure Errores is raised by one and the time is stamped, but
                                ' NImportaciones is left alone. That counter therefore grows only
                                ' when the POL base is built without error.
                                rsPart.Edit()
                                rsPart!Errores.Value = rsPart!Errores.Value + 1
                                rsPart!HoraUlt.Value = Format(My.Computer.Clock.LocalTime.Hour, "00") & ":" & Format(My.Computer.Clock.LocalTime.Minute, "00") & ":" & Format(My.Computer.Clock.LocalTime.Second, "00")
                                rsPart.Update()
                                WriteLogPartido(FicheroLogPartido, "Error generando : " & BasePOL & ". Error: " & ex.ToString, 1)

                                ' The alert has no attachment. A failure to send it is logged
                                ' inside EnviarcorreoElvitraEs and does not stop this import.
                                EnviarcorreoElvitraEs("", "ERROR IMPORTANDO " & PartidoActivo, "Error. No se ha podido crear la base POl de partido: " & PartidoActivo & ". Error: " & ex.ToString)

                            End Try


                        Else
                            ' A code that does not allow files to be made still stamps the time,
                            ' raises Errores by one and logs MensajeError to the match log.
                            rsPart.Edit()
                            rsPart!HoraUlt.Value = Format(My.Computer.Clock.LocalTime.Hour, "00") & ":" & Format(My.Computer.Clock.LocalTime.Minute, "00") & ":" & Format(My.Computer.Clock.LocalTime.Second, "00")
                            rsPart!Errores.Value = rsPart!Errores.Value + 1
                            rsPart.Update()
                            WriteLogPartido(FicheroLogPartido, MensajeError, 1)
                        End If


                    Else
                        ' A nonzero parser exit code, including -1001 from a failed launch, is
                        ' recorded the same way and also sends the error package with that exit
                        ' code in the text.
                        rsPart.Edit()
                        rsPart!HoraUlt.Value = Format(My.Computer.Clock.LocalTime.Hour, "00") & ":" & Format(My.Computer.Clock.LocalTime.Minute, "00") & ":" & Format(My.Computer.Clock.LocalTime.Second, "00")
                        rsPart!Errores.Value = rsPart!Errores.Value + 1
                        rsPart.Update()
                        EnviarMensajeError(FicheroZipPartido, FicheroLogImporter, szNbBasePartidoVacia, sNbBaseParSel, FicheroLogPartido, sFicheroProcesar, "Integration Error: " & PartidoActivo, "The F24toGarbetoDatabase.exe has return an error procesing the match : " & PartidoActivo & ". Exit code: " & Trim(lResult) & vbCrLf & vbCrLf & "See attched zip file with log files and files needed to debug")
                    End If

                End If

' The label sits inside the found-row branch, so the GoTo from the import-type check stays within
' that branch. Releasing the XML references again is harmless when they are already Nothing.
CloseAndEnd:

                XmlEvents = Nothing
                XmlFileEv = Nothing

            Else

                ' No Partidos row carries this IdElvitra, so the file is moved to the no-processed
                ' folder instead of being imported.
                XmlEvents = Nothing
                XmlFileEv = Nothing

                WriteLog("Se mueve a no procesados, por no estar en la lista de partidos importandose, el archivo: " & sFicheroProcesar, 2)
                MoverANoProcesados(sFicheroProcesar)

            End If
            ' One Close serves both branches. If an exception is raised before this line, the
            ' outer Catch closes the recordset if it was ever opened.
            rsPart.Close()

        Catch ex As Exception

            ' Errors raised after the load, such as a bad header, a missing match base or a DAO
            ' failure, are logged here. rsPart is then closed only if the lookup had opened it.
            WriteLog("ImportarArchivo: Error procesando el archivo: " & sFicheroProcesar & " Err:" & ex.ToString, 1)
            If rsPart IsNot Nothing Then rsPart.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Starts sProgram hidden with sParam and blocks until the process exits, with no timeout, then
    ''' returns its exit code. An exit code of 1 and any other nonzero code are logged with
    ''' different texts; ElseIf treats any nonzero Integer as True. If the launch itself throws, the
    ''' result is -100000. ImportarArchivo treats every nonzero result as a failure.
    ''' </summary>
    Public Function EjecutarImporter(ByVal FicheroLogPartido As String, ByVal sProgram As String, ByVal sParam As String) As Integer

        Dim mProcess As Process
        Dim sInfo As ProcessStartInfo


        Try


            sInfo = New ProcessStartInfo
            sInfo.FileName = sProgram
            sInfo.Arguments = sParam
            sInfo.WindowStyle = ProcessWindowStyle.Hidden
            mProcess = Process.Start(sInfo)
            mProcess.WaitForExit()
            EjecutarImporter = mProcess.ExitCode

            If mProcess.ExitCode = 1 Then
                WriteLogPartido(FicheroLogPartido, "Error executing the importer, Error code: " & Trim(mProcess.ExitCode) & ". Command line: " & sProgram & " " & sParam, 1)

            ElseIf mProcess.ExitCode Then
                WriteLogPartido(FicheroLogPartido, "Error executing the importer, it can be a crash, Error code: " & Trim(mProcess.ExitCode) & ". Command line: " & sProgram & " " & sParam, 1)
            End If

        Catch ex As Exception

            WriteLogPartido(FicheroLogPartido, "Error executing the importer, it can be a crash, command line: " & sProgram & " " & sParam & ". Error: " & ex.ToString, 1)
            EjecutarImporter = -100000

        End Try

    End Function


    Public Function EnviarMensajeError(ByVal sZipFile As String, ByVal sLogImporter As String, ByVal sBaseVacia As String, ByVal sBasePar As String, ByVal sLogPar As String, ByVal sF24 As String, ByVal sTitulo As String, ByVal sTexto As String) As Short

    End Function

    Public Function EjecutarPkzip(ByVal ZipFile As String, ByVal FileToAdd As String) As Integer

        Dim mProcess As Process
        Dim sInfo As ProcessStartInfo
        Dim sCLine As String

        sCLine = ""

        Try

            sCLine = "-add -path=none " & ZipFile & " " & FileToAdd

            sInfo = New ProcessStartInfo
            sInfo.FileName = "pkzip25.exe"
            sInfo.Arguments = sCLine
            sInfo.WindowStyle = ProcessWindowStyle.Hidden
            mProcess = Process.Start(sInfo)
            mProcess.WaitForExit()

            If mProcess.ExitCode = 1 Then
                WriteLogPartido(FicheroLogPartido, "Error pkzip25, error code: " & Trim(mProcess.ExitCode) & ". Command line: pkzip25.exe " & sCLine, 1)
            ElseIf mProcess.ExitCode Then
                WriteLogPartido(FicheroLogPartido, "Error pkzip25, error code: " & Trim(mProcess.ExitCode) & ". Command line: pkzip25.exe " & sCLine, 1)
            End If

        Catch ex As Exception

            WriteLogPartido(FicheroLogPartido, "Error pkzip25.exe. Command line: pkzip25.exe " & sCLine & ". Error: " & ex.ToString, 1)

        End Try

    End Function

    Public Sub Enviarcorreo(ByVal szArchivo As String, ByVal sTema As String, ByVal sTexto As String)

        Dim Correo As New MailMessage
        Dim mensaje As New MailMessage
        Dim archivosadjuntos As Attachment

        'Creamos un archivo adjunto si es necesario
        archivosadjuntos = New Attachment(szArchivo)


    End Sub

    ''' <summary>
    ''' Sends a plain-text message of normal priority to the fixed alert recipient, with one copy
    ''' address. The file szArchivo is attached only when the argument is not empty.
    ''' </summary>
    Public Sub EnviarcorreoElvitraEs(ByVal szArchivo As String, ByVal sTema As String, ByVal sTexto As String)

        Dim mensaje As New MailMessage
        Dim archivosadjuntos As Attachment
        Dim mimessage As New SmtpClient

        mimessage.Host = "smtp.mailhost.example"
        mimessage.Credentials = New NetworkCredential("SMTP_USER_PLACEHOLDER", "SMTP_PASSWORD_PLACEHOLDER")

        ' Dirección del remitente
        mensaje.From = New MailAddress("Match Importer<importer@mailhost.example>")

        ' Dirección del destinatario
        mensaje.To.Add("alerts@mailhost.example")

        mensaje.CC.Add("dev.contact@mailhost.example")

        ' Asunto del correo
        mensaje.Subject = sTema

        ' Cuerpo del correo (body)
        mensaje.Body = sTexto

        ' HTML o texto?
        mensaje.IsBodyHtml = False

        ' ¿Hay archivo adjunto?
        If szArchivo <> "" Then

            'Creamos un archivo adjunto si es necesario
            archivosadjuntos = New Attachment(szArchivo)

            ' Incluimos el archivo en el correo
            mensaje.Attachments.Add(archivosadjuntos)

        End If

        ' Prioridad normal
        mensaje.Priority = MailPriority.Normal

        ' Variable con CLIENTE de correo!
        ' Éste variará según el tipo de servidor
        Dim enviarmensaje As New SmtpClient

        ' Ahora configuramos el servidor de salida
        enviarmensaje.Host = "smtp.mailhost.example"

        ' Esperaremos 2 minutos a que "envíe" el mensaje.
        enviarmensaje.Timeout = 120000
        enviarmensaje.Credentials = New NetworkCredential("SMTP_USER_PLACEHOLDER", "SMTP_PASSWORD_PLACEHOLDER")
        ' Envío del mensaje:
        Try
            ' Sending is synchronous and bounded by the 120000 ms timeout. A failure, including
            ' that timeout, is logged at level 2 and not rethrown, so an alert that cannot be sent
            ' never interrupts the routine that raised it.
            enviarmensaje.Send(mensaje)
        Catch ex As Exception
            WriteLog("Error sending mail about an error. " & sTema & " " & ex.ToString, 2)
        Finally
            ' Releases the attached file.
            mensaje.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as EnviarcorreoElvitraEs, but sends to a single debug recipient with
    ''' no copy address. A send failure is also logged and swallowed.
    ''' </summary>
    Public Sub EnviarcorreoElvitraDepuracion(ByVal szArchivo As String, ByVal sTema As String, ByVal sTexto As String)

        Dim mensaje As New MailMessage
        Dim archivosadjuntos As Attachment
        Dim mimessage As New SmtpClient

        mimessage.Host = "smtp.mailhost.example"
        mimessage.Credentials = New NetworkCredential("SMTP_USER_PLACEHOLDER", "SMTP_PASSWORD_PLACEHOLDER")

        ' Dirección del remitente
        mensaje.From = New MailAddress("Match Importer<importer@mailhost.example>")

        ' Dirección del destinatario
        mensaje.To.Add("debug.contact@mailhost.example")

        ' Asunto del correo
        mensaje.Subject = sTema

        ' Cuerpo del correo (body)
        mensaje.Body = sTexto


        ' HTML o texto?
        mensaje.IsBodyHtml = False

        ' ¿Hay archivo adjunto?
        If szArchivo <> "" Then

            'Creamos un archivo adjunto si es necesario
            archivosadjuntos = New Attachment(szArchivo)

            ' Incluimos el archivo en el correo
            mensaje.Attachments.Add(archivosadjuntos)

        End If

        ' Prioridad normal
        mensaje.Priority = MailPriority.Normal

        ' Variable con CLIENTE de correo!
        ' Éste variará según el tipo de servidor
        Dim enviarmensaje As New SmtpClient

        ' Ahora configuramos el servidor de salida
        enviarmensaje.Host = "smtp.mailhost.example"

        ' Esperaremos 2 minutos a que "envíe" el mensaje.
        enviarmensaje.Timeout = 120000
        enviarmensaje.Credentials = New NetworkCredential("SMTP_USER_PLACEHOLDER", "SMTP_PASSWORD_PLACEHOLDER")
        ' Envío del mensaje:
        Try
            enviarmensaje.Send(mensaje)
        Catch ex As Exception
            WriteLog("Error sending mail about an error. " & sTema & " " & ex.ToString, 2)
        End Try
    End Sub

    ''' <summary>
    ''' Sends a fixed test message. On failure a MsgBox shows the exception and blocks until it is
    ''' dismissed, and only then is the error logged.
    ''' </summary>
    Public Sub Textcorreo()

        Dim mensaje As New MailMessage

        ' Dirección del remitente
        mensaje.From = New MailAddress("Match Importer<importer@mailhost.example>")

        ' Dirección del destinatario
        mensaje.To.Add("dev.contact@mailhost.example")

        ' Asunto del correo
        mensaje.Subject = "Prueba"

        ' Cuerpo del correo (body)
        mensaje.Body = "Prueba"


        ' HTML o texto?
        mensaje.IsBodyHtml = False

        ' Prioridad normal
        mensaje.Priority = MailPriority.Normal

        ' Variable con CLIENTE de correo!
        ' Éste variará según el tipo de servidor
        Dim enviaremail As New SmtpClient

        ' Ahora configuramos el servidor de salida
        enviaremail.Host = "smtp.mailhost.example"
        enviaremail.Credentials = New NetworkCredential("SMTP_ACCOUNT_PLACEHOLDER", "SMTP_ACCOUNT_PASSWORD_PLACEHOLDER")

        ' Envío del mensaje:
        Try
            enviaremail.Send(mensaje)
        Catch ex As Exception
            MsgBox(ex.ToString)
            WriteLog("Error sending mail about an error. " & ex.ToString, 2)
        End Try
    End Sub

    ' Para saber en qué estado dejó el partido la importación anterior
    Public Function GetStateFromF24File(ByVal szLogFile As String, ByVal XmlFileEventos As XmlDocument, ByRef iPar As Short, ByRef iMin As Short, ByRef iSec As Short) As Short

        ' Works out a match state code from the last event in the file. It takes type_id,
        ' period_id, min and sec from that event and maps type and period to a code, which it logs
        ' and returns. Any exception gives -1.
        Dim iCont As Short, iValor As Short
        Dim TipoEquipo As Integer, Minuto As Integer, Segundo As Integer
        Dim XmlNodeListF24Events As XmlNodeList, lNumberOfEvents As Integer
        Dim ParteFlag As Integer

        iValor = 0

        ' Leemos el fichero que acabamos de recibir y miramos el estado asociado al último evento

        Try

            ' The event count picks the last event node. For example, with 812 events the node
            ' read is Item(811).
            XmlNodeListF24Events = XmlFileEventos.SelectNodes("Games/Game/Event")
            lNumberOfEvents = XmlNodeListF24Events.Count
            TipoEquipo = XmlNodeListF24Events.Item(lNumberOfEvents - 1).Attributes("type_id").Value
            ParteFlag = XmlNodeListF24Events.Item(lNumberOfEvents - 1).Attributes("period_id").Value
            Minuto = XmlNodeListF24Events.Item(lNumberOfEvents - 1).Attributes("min").Value
            Segundo = XmlNodeListF24Events.Item(lNumberOfEvents - 1).Attributes("sec").Value

            ' The walk back runs only while the current event's period_id is above 5 and its
            ' type_id is not 37. Each step loads the event before it, down to index 0. For
            ' example, a last event with period 14 and type 1 walks back until it reaches an event
            ' with period 5 or less, or one of type 37.
            iCont = lNumberOfEvents - 2
            Do While Not (TipoEquipo = 37) And ParteFlag > 5 And iCont > -1

                TipoEquipo = XmlNodeListF24Events.Item(iCont).Attributes("type_id").Value
                ParteFlag = XmlNodeListF24Events.Item(iCont).Attributes("period_id").Value
                Minuto = XmlNodeListF24Events.Item(iCont).Attributes("min").Value
                Segundo = XmlNodeListF24Events.Item(iCont).Attributes("sec").Value

                iCont = iCont - 1
            Loop

            XmlNodeListF24Events = Nothing

            ' type_id 30 in periods 1 to 5 gives 2, type_id 37 gives 7 and type_id 34 gives 0. Any
            ' other type maps period 1 to 1, 2 to 3, 3 to 4, 4 to 5 and 5 to 6; any other period
            ' gives 0. Type 30 outside periods 1 to 5 keeps the initial 0.
            If TipoEquipo = 30 Then
                Select Case ParteFlag

                Case 1
                    iValor = 2
                Case 2
                    iValor = 2
                Case 3
                    iValor = 2
                Case 4 ' Lo pasamos directamente a fin de partido, pues han tenido algunas incidencias y ha quedado el incorrecto
                    iValor = 2
                Case 5
                    iValor = 2

                End Select

            ElseIf TipoEquipo = 37 Then

                iValor = 7

            ElseIf TipoEquipo = 34 Then

                iValor = 0
            Else
                Select Case ParteFlag

                Case 1
                    iValor = 1
                Case 2
                    iValor = 3
                Case 3
                    iValor = 4
                Case 4
                    iValor = 5
                Case 5
                    iValor = 6

                Case Else
                    iValor = 0
                End Select

            End If

            Dim StringLog As String

            StringLog = "INF: GetStateFromF24File, reading period and time of last event: GsEstado = " & Trim(iValor) & ", type_id =  " & Trim(TipoEquipo) & ", period = " & Trim(ParteFlag)
            StringLog = StringLog & " Min = " & Trim(Minuto) & ", Sec = " & Trim(Segundo)
            WriteLogPartido(FicheroLogPartido, StringLog, 2)

        Catch ex As Exception

            ' With no events, Item(-1) returns no node, so the attribute read throws and the
            ' result is -1. A missing attribute or non-numeric text ends here the same way.
            WriteLogPartido(FicheroLogPartido, "ERROR: GetStateFromF24File, " & ex.ToString, 1)
            iValor = -1
            TipoEquipo = 0
            ParteFlag = 0
            Minuto = 0
            Segundo = 0

        End Try

        GetStateFromF24File = iValor

    End Function

    ''' <summary>
    ''' Counts the JugadasFlow rows of one team code. The result is a Short, so more than 32767 rows
    ''' would overflow on assignment.
    ''' </summary>
    Public Function GetNumeroJugadas(ByVal bdPar As DAO.Database, ByVal iCodLV As Short) As Short

        Dim szSql As String, rsJugadas As DAO.Recordset

        szSql = "SELECT Count(*) FROM JugadasFlow WHERE CodigoEquipo = " & Trim(iCodLV)
        rsJugadas = bdPar.OpenRecordset(szSql)
        If Not rsJugadas.EOF Then
            If Not IsDBNull(rsJugadas.Fields(0).Value) Then
                GetNumeroJugadas = rsJugadas.Fields(0).Value
            Else
                GetNumeroJugadas = 0
            End If
        Else
            GetNumeroJugadas = 0
        End If
        rsJugadas.Close()

    End Function

    ''' <summary>
    ''' Counts runs of consecutive plays by the same team in time order. The home count is returned
    ''' and the away count is passed back through iPosV. The team codes 1, 1, 2, 1 give nP = 2 and
    ''' nPv = 1. Because iCodAct starts at 0, the first row always opens a run, and any code other
    ''' than 1 is counted as away.
    ''' </summary>
    Public Function GetNumeroPosesiones(ByVal bdPar As DAO.Database, ByRef iPosV As Short) As Short

        Dim szSql As String, rsPos As DAO.Recordset, nP As Short, iCodAct As Short, nPv As Short

        nP = 0
        nPv = 0
        iCodAct = 0

        szSql = "SELECT CodigoEquipo FROM JugadasFlow ORDER BY Parte, Minuto, Segundo"
        rsPos = bdPar.OpenRecordset(szSql)

        Do While Not rsPos.EOF

            If iCodAct <> rsPos.Fields("CodigoEquipo").Value Then

                If rsPos.Fields("CodigoEquipo").Value = 1 Then
                    nP = nP + 1
                Else
                    nPv = nPv + 1
                End If

                iCodAct = rsPos.Fields("CodigoEquipo").Value

            End If

            rsPos.MoveNext()

        Loop

        rsPos.Close()

        iPosV = nPv

        GetNumeroPosesiones = nP

    End Function

    ''' <summary>
    ''' Classifies the shot at sJugada(iNAccion), writes the value into that action's iA1 and
    ''' returns it. The reference team is the team of action 0. Actions 0 and 1 are resolved from
    ''' the play's start code, read through GetOrigenJugada, and return early. Later actions are
    ''' judged from the one or two actions before them.
    ''' </summary>
    Public Function GetOrigenRemate(ByVal bdTmp As DAO.Database, ByVal iNAccion As Short, ByVal idJug As Short) As Short

        ' Calculamos el ámbito del remate

        Dim sAmb As Short, iPortero As Short, iNJP As Short, iOA1 As Short

        iNJP = sJugada(0).iCodEq

        ' When iRes is 64, the result is 5 if the action is by the reference team and 4 otherwise.
        ' GetOrigenJugada is not called on this path.
        If sJugada(iNAccion).iRes = 64 Then

            If sJugada(iNAccion).iCodEq = iNJP Then
                sAmb = 5
                sJugada(iNAccion).iA1 = sAmb
            Else
                sAmb = 4
                sJugada(iNAccion).iA1 = sAmb
            End If


        Else

            ' Without iRes 64, an action by the other team gives 5. Only actions by the reference
            ' team go on to the detailed rules below.
            If sJugada(iNAccion).iCodEq <> iNJP Then
                sAmb = 5
                sJugada(iNAccion).iA1 = sAmb
            Else
                sAmb = 2

                iOA1 = GetOrigenJugada(bdTmp, idJug, iPortero)

                ' For the first action the play's start code decides. For example, code 4 gives 7
                ' and code 2 or 7 gives 12. A missing play row returns code 11, which falls to
                ' Case Else and gives 6.
                If iNAccion = 0 Then

                    Select Case iOA1

                    Case 6
                        sAmb = 3
                    Case 4
                        sAmb = 7
                    Case 3
                        sAmb = 9
                    Case 2, 7
                        sAmb = 12
                    Case Else
                        sAmb = 6
                    End Select

                    sJugada(iNAccion).iA1 = sAmb
                    GetOrigenRemate = sAmb
                    Exit Function

                End If


                ' A change of team between the previous action and this one gives 4, before any
                ' other rule is checked.
                If sJugada(iNAccion - 1).iCodEq <> sJugada(iNAccion).iCodEq Then

                    sAmb = 4

                Else

                    ' For the second action the start code decides again. Code 4 gives 8 when the
                    ' previous action's iAcc is 9 or 18 and 7 otherwise. Code 5 gives 2 when both
                    ' actions share a dorsal and 1 when they do not.
                    If iNAccion = 1 Then

                        Select Case iOA1

                        Case 6
                            sAmb = 3
                        Case 4
                            If sJugada(iNAccion - 1).iAcc = 9 Or sJugada(iNAccion - 1).iAcc = 18 Then 'Penalty marcado de rebote
                                sAmb = 8
                            Else
                                sAmb = 7
                            End If
                        Case 3
                            sAmb = 10
                        Case 2, 7
                            sAmb = 12
                        Case 1
                            sAmb = 11
                        Case 5
                            If sJugada(iNAccion).iDor = sJugada(iNAccion - 1).iDor Then 'Es intervención del mismo que centró
                                sAmb = 2
                            Else
                                sAmb = 1
                            End If

                        Case Else
                            sAmb = 1
                        End Select

                        sJugada(iNAccion).iA1 = sAmb
                        GetOrigenRemate = sAmb
                        Exit Function

                    End If

                    ' From the third action on, a different dorsal on the previous action gives 13
                    ' when that dorsal is 999 and 1 otherwise.
                    If sJugada(iNAccion - 1).iDor <> sJugada(iNAccion).iDor Then

                        If sJugada(iNAccion - 1).iDor = 999 Then

                            sAmb = 13

                        Else

                            sAmb = 1

                        End If

                    Else

                        If sJugada(iNAccion - 1).iAcc = 16 Or sJugada(iNAccion - 1).iAcc = 15 Then

                            ' And binds tighter than Or, so this reads (iAcc < 12) Or (iAcc > 20
                            ' And iAcc < 30) on the action two places back. An iAcc of 25 there
                            ' gives 1, and an iAcc of 22 gives 1 as well.
                            If sJugada(iNAccion - 2).iAcc < 12 Or sJugada(iNAccion - 2).iAcc > 20 And sJugada(iNAccion - 2).iAcc < 30 Then
                                sAmb = 1
                            ElseIf sJugada(iNAccion - 2).iAcc < 12 Then
                                sAmb = 2
                            Else
                                sAmb = 4
                            End If

                        Else

                            sAmb = 2

                            ' The default for a repeated dorsal is 2. After an iAcc of 17 or 14,
                            ' the result becomes 1 when the action two back has an iAcc below 12
                            ' and a different dorsal.
                            If sJugada(iNAccion - 1).iAcc = 17 Or sJugada(iNAccion - 1).iAcc = 14 Then

                                If sJugada(iNAccion - 2).iAcc < 12 And Not (sJugada(iNAccion - 1).iDor = sJugada(iNAccion - 2).iDor) Then
                                    sAmb = 1
                                End If

                            ElseIf sJugada(iNAccion - 1).iAcc = 13 AndAlso sJugada(iNAccion - 1).iCc = iPortero Then

                                If sJugada(iNAccion - 2).iAcc < 12 And Not (sJugada(iNAccion - 1).iDor = sJugada(iNAccion - 2).iDor) Then
                                    sAmb = 1
                                ElseIf (sJugada(iNAccion - 2).iAcc = 17 Or sJugada(iNAccion - 2).iAcc = 14) AndAlso iNAccion >= 3 AndAlso (sJugada(iNAccion - 3).iAcc < 12 And Not (sJugada(iNAccion - 1).iDor = sJugada(iNAccion - 3).iDor)) Then
                                    sAmb = 1
                                End If

                            End If

                        End If

                    End If

                End If

                ' Storing the value in iA1 lets the caller read it from the array as well as from
                ' the return value.
                sJugada(iNAccion).iA1 = sAmb

            End If

        End If

        GetOrigenRemate = sAmb

    End Function

    ''' <summary>
    ''' Returns the play's CodInicio and passes back its Portero. If no JugadasFlow row has that ID,
    ''' the results are 11 and 0.
    ''' </summary>
    Public Function GetOrigenJugada(ByVal bdtmp As DAO.Database, ByVal iJug As Short, ByRef iPortero As Short) As Short

        ' Devuelve el código de inicio y el portero de la jugada iJug
        ' de la base a la que apunta bdTmp

        Dim rsJug As DAO.Recordset, szSql As String

        szSql = "SELECT CodInicio, Portero FROM JugadasFlow WHERE ID = " & Trim(iJug)
        rsJug = bdtmp.OpenRecordset(szSql)
        If Not rsJug.EOF Then
            GetOrigenJugada = rsJug.Fields("CodInicio").Value
            iPortero = rsJug.Fields("Portero").Value
        Else
            GetOrigenJugada = 11
            iPortero = 0
        End If
        rsJug.Close()

    End Function

    ''' <summary>
    ''' Rewrites StringTecleado for every play. Any exception ends the pass and is logged, and rows
    ''' already updated keep their new string. Each ID is passed as a Short, so an ID above 32767
    ''' throws.
    ''' </summary>
    Public Sub ObtenerStringJugadas(ByVal szBasePar As String)

        Dim bdFinal As DAO.Database, rsJug As DAO.Recordset, szSql As String

        Try

            Dim bdTemp As New DaoBase
            bdFinal = bdTemp.OpenDatabase(szBasePar)

            szSql = "SELECT * FROM JugadasFlow"
            rsJug = bdFinal.OpenRecordset(szSql)
            Do While Not rsJug.EOF

                rsJug.Edit()
                ' Each play's string is built from its Acciones rows using the same open base. An
                ' error inside GetStringJugada returns "", which then overwrites the stored
                ' string.
                rsJug!StringTecleado.Value = GetStringJugada(bdFinal, rsJug!ID.Value)
                rsJug.Update()
                rsJug.MoveNext()

            Loop

            rsJug.Close()


            bdTemp.CloseDatabase(bdFinal)
            bdTemp = Nothing

        Catch ex As Exception
            WriteLog("ObtenerStringJugadas: Error actualizando las jugadas de " & szBasePar & " Err:" & ex.ToString, 1)
            If bdFinal IsNot Nothing Then bdFinal.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Writes iEstado into CodEstadoPartido of the first DatosGenerales row of the given base. When
    ''' the table has no row nothing changes. Any exception is swallowed without a log line, so
    ''' callers cannot tell whether the write happened.
    ''' </summary>
    Public Sub ActualizarEstadoEnBasePOL(ByVal szBasePol As String, ByVal iEstado As Short)

        Dim bdFinal As DAO.Database, rsJug As DAO.Recordset, szSql As String

        Try

            Dim bdTemp As New DaoBase
            bdFinal = bdTemp.OpenDatabase(szBasePol)

            szSql = "SELECT CodEstadoPartido FROM DatosGenerales"
            rsJug = bdFinal.OpenRecordset(szSql)
            If Not rsJug.EOF Then
                rsJug.Edit()
                rsJug!CodEstadoPartido.Value = iEstado
                rsJug.Update()
            End If

            rsJug.Close()


            bdTemp.CloseDatabase(bdFinal)
            bdTemp = Nothing

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Concatenates one token per action of the play, in NOrden order. Each token is the dorsal
    ''' followed by an action letter, usually a body-part character from GetCarCorporal, and a
    ''' result suffix. For example, Dor 7, Acc 1, CC 2 and Res 51 give "7QZ+".
    ''' </summary>
    Public Function GetStringJugada(ByVal bdTmp As DAO.Database, ByVal idJugada As Short) As String

        Dim rsAcc As DAO.Recordset, szSql As String, sTmp As String, sCadena As String

        szSql = "SELECT * FROM Acciones WHERE IDJugada = " & Trim(idJugada) & " ORDER BY NOrden"

        Try

            rsAcc = bdTmp.OpenRecordset(szSql)

            sTmp = ""
            sCadena = ""

            Do While Not rsAcc.EOF

                sTmp = Trim(rsAcc!Dor.Value)

                ' Visual Basic cases do not fall through, so an empty Case, such as 10 to 12, 19,
                ' 20 or 26 to 30, leaves only the dorsal in the token.
                Select Case rsAcc!Acc.Value

                Case 1
                    sTmp = sTmp & "Q" & GetCarCorporal(rsAcc!CC.Value)
                Case 2
                    sTmp = sTmp & "O" & GetCarCorporal(rsAcc!CC.Value)
                Case 3
                    sTmp = sTmp & "W" & GetCarCorporal(rsAcc!CC.Value)
                Case 4
                    sTmp = sTmp & "R" & GetCarCorporal(rsAcc!CC.Value)
                Case 5
                    sTmp = sTmp & "E" & GetCarCorporal(rsAcc!CC.Value)
                Case 6
                    sTmp = sTmp & "T" & GetCarCorporal(rsAcc!CC.Value)
                Case 7
                    sTmp = sTmp & "U" & GetCarCorporal(rsAcc!CC.Value)
                Case 8
                    sTmp = sTmp & "Y" & GetCarCorporal(rsAcc!CC.Value)
                Case 9
                    sTmp = sTmp & "I" & GetCarCorporal(rsAcc!CC.Value)
                Case 10
                Case 11
                Case 12
                Case 13
                    ' Code 13 appends the CC number itself rather than a character; Dor 7 with CC
                    ' 4 gives "7S4".
                    sTmp = sTmp & "S" & Trim(rsAcc!CC.Value)
                Case 14
                    sTmp = sTmp & "F"
                Case 15
                    sTmp = sTmp & "A"
                Case 16
                    sTmp = sTmp & "D"
                Case 17
                    sTmp = sTmp & "P"
                Case 18
                    sTmp = sTmp & "G" & GetCarCorporal(rsAcc!CC.Value)
                Case 19
                Case 20
                Case 21
                    sTmp = sTmp & "." & GetCarCorporal(rsAcc!CC.Value)
                Case 22
                    sTmp = sTmp & "," & GetCarCorporal(rsAcc!CC.Value)
                Case 23
                    sTmp = sTmp & "M" & GetCarCorporal(rsAcc!CC.Value)
                Case 24
                    sTmp = sTmp & "N" & GetCarCorporal(rsAcc!CC.Value)
                Case 25
                    sTmp = sTmp & "B" & GetCarCorporal(rsAcc!CC.Value)
                Case 26, 27, 28, 29, 30
                Case 31
                    sTmp = sTmp & "J" & GetCarCorporal(rsAcc!CC.Value)
                Case 32
                    sTmp = sTmp & "K" & GetCarCorporal(rsAcc!CC.Value)
                Case 33
                    sTmp = sTmp & "H" & GetCarCorporal(rsAcc!CC.Value)
                Case 34
                    sTmp = sTmp & "K" & GetCarCorporal(rsAcc!CC.Value)
                Case 35
                    sTmp = sTmp & "K" & GetCarCorporal(rsAcc!CC.Value)
                Case 36

                Case 37
                    sTmp = sTmp & "L" & GetCarCorporal(rsAcc!CC.Value)
                End Select

                ' Codes 51 and 52 add a sign. Codes 60 to 63 rebuild the whole token from dorsal,
                ' symbol and CC, dropping the action letter: Dor 7, Acc 1, CC 2 and Res 60 give
                ' "7>2". Codes 53 to 59 add nothing.
                Select Case rsAcc!Res.Value
                Case 51
                    sTmp = sTmp & "+"
                Case 52
                    sTmp = sTmp & "-"

                Case 53
                Case 54
                Case 55
                Case 56
                Case 57
                Case 58
                Case 59
                Case 60
                    sTmp = Trim(rsAcc!Dor.Value) & ">" & Trim(rsAcc!CC.Value)
                Case 61
                    sTmp = Trim(rsAcc!Dor.Value) & "?" & Trim(rsAcc!CC.Value)
                Case 62
                    sTmp = Trim(rsAcc!Dor.Value) & "<" & Trim(rsAcc!CC.Value)
                Case 63
                    sTmp = Trim(rsAcc!Dor.Value) & "¿" & Trim(rsAcc!CC.Value)

                Case 64
                Case 65
                Case 66
                Case 67

                    ' Only code 67 adds "@"; 64, 65 and 66 are separate empty cases.
                    sTmp = sTmp & "@"

                End Select

                sCadena = sCadena & sTmp

                rsAcc.MoveNext()

            Loop


            rsAcc.Close()
            GetStringJugada = sCadena

        Catch ex As Exception

            ' On any error, including a missing field, the partial string built so far is
            ' discarded and "" is returned.
            GetStringJugada = ""

        End Try

    End Function

    ''' <summary>
    ''' Maps codes 1 to 5 to one character each; any other value gives "". An action whose CC is 0
    ''' therefore contributes only its letter.
    ''' </summary>
    Public Function GetCarCorporal(ByVal iCc As Short) As String

        Dim sCCor As String

        sCCor = ""

        Select Case iCc

        Case 1
            sCCor = "{"
        Case 2
            sCCor = "Z"
        Case 3
            sCCor = "X"
        Case 4
            sCCor = "C"
        Case 5
            sCCor = "V"

        End Select

        GetCarCorporal = sCCor

    End Function

    ''' <summary>
    ''' Returns the Portero field of the first Alineacion row that matches the dorsal and team code,
    ''' converted to Boolean. When there is no such row the result is False.
    ''' </summary>
    Public Function JugadorJugandoPortero(ByVal bdTmp As DAO.Database, ByVal iDor As Short, ByVal iCodLv As Short) As Boolean

        ' Esta función mira si el portero está sustituido, en este caso devuelve False

        Dim rsAli As DAO.Recordset, szSql As String

        szSql = "SELECT Portero FROM Alineacion WHERE Dorsal = " & Trim(iDor) & " AND CodLV = " & Trim(iCodLv)
        rsAli = bdTmp.OpenRecordset(szSql)
        If Not rsAli.EOF Then
            JugadorJugandoPortero = rsAli.Fields("Portero").Value
        Else
            JugadorJugandoPortero = False
        End If
        rsAli.Close()

    End Function

    ''' <summary>
    ''' Returns True only when the first matching Alineacion row has CodDemarcacion 1. When there is
    ''' no row, or any other code, the result is False.
    ''' </summary>
    Public Function JugadorPortero(ByVal bdTmp As DAO.Database, ByVal iDor As Short, ByVal iCodLv As Short) As Boolean

        ' Si el jugador es portero esta función debuelve True

        Dim rsAli As DAO.Recordset, szSql As String
        JugadorPortero = False
        szSql = "SELECT CodDemarcacion FROM Alineacion WHERE Dorsal = " & Trim(iDor) & " AND CodLV = " & Trim(iCodLv)
        rsAli = bdTmp.OpenRecordset(szSql)
        If Not rsAli.EOF Then
            If rsAli.Fields("CodDemarcacion").Value = 1 Then
                JugadorPortero = True
            End If
        Else
            JugadorPortero = False
        End If
        rsAli.Close()

    End Function

    ''' <summary>
    ''' Writes iValue into Portero on the opposite team's plays that come strictly after the given
    ''' moment. With iParte 2, iMin 30 and iSeg 15 the rows changed are those in part 2 at minute 30
    ''' after second 15, in part 2 after minute 30, and in any later part. A row at exactly 30:15 is
    ''' not changed.
    ''' </summary>
    Public Sub PonerPorteroEnJugadas(ByVal bdTmp As DAO.Database, ByVal iClv As Short, ByVal iParte As Short, ByVal iMin As Short, ByVal iSeg As Short, ByVal iValue As Short)

        Dim QrSql As String, rsEd As DAO.Recordset, iTeamOpuesto As Short

        iTeamOpuesto = EquipoContrario(iClv)

        QrSql = "SELECT Portero FROM JugadasFlow WHERE CodigoEquipo = " & Trim(iTeamOpuesto) & " AND "
        QrSql = QrSql & "((Parte = " & Trim(iParte) & " AND Minuto = " & Trim(iMin) & " AND Segundo  > " & Trim(iSeg) & ") OR "
        QrSql = QrSql & " (Parte = " & Trim(iParte) & " AND Minuto > " & Trim(iMin) & ") OR "
        QrSql = QrSql & " (Parte > " & Trim(iParte) & "))"
        rsEd = bdTmp.OpenRecordset(QrSql)
        Do While Not rsEd.EOF
            rsEd.Edit()
            rsEd.Fields("Portero").Value = iValue
            rsEd.Update()
            rsEd.MoveNext()
        Loop
        rsEd.Close()

    End Sub

    ''' <summary>
    ''' Team code 1 gives 2; any other value, including 2 and 0, gives 1.
    ''' </summary>
    Public Function EquipoContrario(ByVal iClv As Short) As Short

        Dim iAux As Short

        If iClv = 1 Then
            iAux = 2
        Else
            iAux = 1
        End If

        EquipoContrario = iAux

    End Function

    ''' <summary>
    ''' Copies TVs, PACOIL, PACOIV and TEQU, trimmed, from the current row of rsImp into the first
    ''' DatosGenerales row. rsImp must be positioned on a row, and nothing is written when
    ''' DatosGenerales is empty.
    ''' </summary>
    Public Sub ActualizardatosDeBaseDeImportaciones(ByVal bdTmp As DAO.Database, ByVal rsImp As DAO.Recordset)

        Dim rsBd As DAO.Recordset, szSql As String

        szSql = "SELECT TVs, PACOIL, PACOIV, TEQU FROM DatosGenerales"
        rsBd = bdTmp.OpenRecordset(szSql)
        If Not rsBd.EOF Then
            rsBd.Edit()
            rsBd.Fields("TVs").Value = Trim(rsImp.Fields("TVs").Value)
            rsBd.Fields("PACOIL").Value = Trim(rsImp.Fields("PACOIL").Value)
            rsBd.Fields("PACOIV").Value = Trim(rsImp.Fields("PACOIV").Value)
            rsBd.Fields("TEQU").Value = Trim(rsImp.Fields("TEQU").Value)
            rsBd.Update()
        End If
        rsBd.Close()

    End Sub

    ''' <summary>
    ''' Fills the single DatosGenerales row of the match base. It uses the import row rsImp, the
    ''' Calendario, Competiciones and Estadios data from bdMySQL_OPTAES, and module fields set by
    ''' ImportarArchivo. The coach, referee and short-name lookups are done per team or per role
    ''' through separate queries.
    ''' </summary>
    Public Sub RellenarDatosGeneralesMySql(ByVal bdPart As DAO.Database, ByVal rsImp As DAO.Recordset)

        Dim szSql As String, iPosCar As Short, rsDg As DAO.Recordset

        Dim rsCalendario As New ADODB.Recordset

        ' The comma-separated tables join through the WHERE clause. A calendar row whose
        ' competition or stadium has no match returns no row, which is logged and leaves the base
        ' unchanged.
        szSql = "SELECT Calendario.*, Competiciones.nbCompe, Competiciones.idTipoCompe, Competiciones.idCompeUnico, Competiciones.Temporada, Estadios.nbEstadio, Estadios.Capacidad FROM Calendario, Competiciones, Estadios"
        szSql = szSql & " WHERE Calendario.idCompe = " & Trim(rsImp.Fields("idCompeticion").Value)
        szSql = szSql & " AND idCal = " & Trim(rsImp.Fields("idPartido").Value)
        szSql = szSql & " AND Calendario.idCompe = Competiciones.idCompe"
        szSql = szSql & " AND Calendario.idestadio = Estadios.idEstadio"
        rsCalendario.Open(szSql, bdMySQL_OPTAES)


        If Not rsCalendario.EOF Then

            szSql = "SELECT * FROM DatosGenerales"
            rsDg = bdPart.OpenRecordset(szSql)
            ' The code edits the existing row or adds one, so the table ends with exactly the row
            ' written here when it started with one or none.
            If Not rsDg.EOF Then
                rsDg.Edit()
            Else
                rsDg.AddNew()
            End If

            rsDg!TVs.Value = Trim(rsImp.Fields("TVs").Value)
            rsDg!PACOIL.Value = Trim(rsImp.Fields("PACOIL").Value)
            rsDg!PACOIV.Value = Trim(rsImp.Fields("PACOIV").Value)
            rsDg!TEQU.Value = Trim(rsImp.Fields("TEQU").Value)
            rsDg!idDeporte.Value = rsImp.Fields("idDeporte").Value
            rsDg!LEqui.Value = rsImp.Fields("idEquipacionLoc").Value
            rsDg!VEqui.Value = rsImp.Fields("idEquipacionVis").Value

            rsDg!TipoCompeticion.Value = rsCalendario.Fields("idTipoCompe").Value

            rsDg!CodCompeticion.Value = rsImp.Fields("idCompeticion").Value

            rsDg!Competicion.Value = String.Format("{0:00000}", rsImp.Fields("idCompeticion").Value)

            ' El texto sql machacará la base del partido y necesitamos algunos de los siguiente datos para
            ' el proceso. Notese que en el proceso hay que componer la dirección de la base del partido

            iPosCar = InStr(UCase(sNbBaseParSel), UCase("\Drasara\Partidos\"))
            ' The stored path is rebased to drive c:, e.g.
            ' "D:\Data\Drasara\Partidos\00023\x.Mdb" becomes
            ' "c:\Drasara\Partidos\00023\x.Mdb".
            If iPosCar > 0 Then
                rsDg!Nombre.Value = "c:" & Mid(sNbBaseParSel, iPosCar)
            Else
                rsDg!Nombre.Value = sNbBaseParSel
            End If


            rsDg!Descripcion.Value = Trim(rsCalendario.Fields("nbCompe").Value)
            rsDg!EquipoLocal.Value = Trim(rsCalendario.Fields("nbLoc").Value)
            rsDg!CodLocal.Value = rsCalendario.Fields("idLoc").Value
            rsDg!EquipoVisitante.Value = Trim(rsCalendario.Fields("nbVis").Value)
            rsDg!CodVisitante.Value = rsCalendario.Fields("idVis").Value

            Dim NombreEntrenador As String = ""

            rsDg!CodEntrenadorLocal.Value = GetEntrenadorMySql(rsCalendario.Fields("idLoc").Value, NombreEntrenador)
            rsDg!EntrenadorLocal.Value = NombreEntrenador

            rsDg!CodEntrenadorVisitante.Value = GetEntrenadorMySql(rsCalendario.Fields("idVis").Value, NombreEntrenador)
            rsDg!EntrenadorVisitante.Value = NombreEntrenador

            ' CodFase 0 stores the round in Jornada and sets JornadaFase to 0. Any other phase
            ' stores the round in JornadaFase and sets Jornada to 0. Round 5 in phase 2 gives
            ' JornadaFase 5 and Jornada 0.
            If rsCalendario.Fields("CodFase").Value = 0 Then
                rsDg!Jornada.Value = rsCalendario.Fields("Jornada").Value
                rsDg!JornadaFase.Value = 0
            Else
                rsDg!JornadaFase.Value = rsCalendario.Fields("Jornada").Value
                rsDg!Jornada.Value = 0
            End If
            rsDg!CodFase.Value = rsCalendario.Fields("CodFase").Value
            If Not IsDBNull(rsCalendario.Fields("Grupo").Value) Then
                rsDg!Grupo.Value = Trim(rsCalendario.Fields("Grupo").Value)
            Else
                rsDg!Grupo.Value = ""
            End If
            rsDg!Estadio.Value = Trim(rsCalendario.Fields("nbEstadio").Value)
            rsDg!CodEstadio.Value = rsCalendario.Fields("idEstadio").Value
            rsDg!Capacidad.Value = rsCalendario.Fields("Capacidad").Value
            ' Fecha is split by position, characters 1 to 4, 5 to 6 and 7 to 8, so an eight-digit
            ' yyyymmdd value becomes yyyy/mm/dd. FechaDocumentacion is built from FechaHoy the
            ' same way below.
            rsDg!Fecha.Value = Mid(Trim(rsCalendario.Fields("Fecha").Value), 1, 4) & "/" & Mid(Trim(rsCalendario.Fields("Fecha").Value), 5, 2) & "/" & Mid(Trim(rsCalendario.Fields("Fecha").Value), 7, 2)
            rsDg!Hora.Value = Trim(rsCalendario.Fields("Hora").Value)

            NombreEntrenador = ""
            ' NombreEntrenador is reused as the output buffer for each referee role, 1 to 4, and
            ' is reset to "" before each call.
            rsDg!IDArbitro.Value = GetArbitroMySql(rsImp.Fields("idCompeticion").Value, rsCalendario.Fields("idCal").Value, 1, NombreEntrenador)
            rsDg!Arbitro.Value = NombreEntrenador
            NombreEntrenador = ""
            rsDg!IDAsistente1.Value = GetArbitroMySql(rsImp.Fields("idCompeticion").Value, rsCalendario.Fields("idCal").Value, 2, NombreEntrenador)
            rsDg!Asistente1.Value = NombreEntrenador
            NombreEntrenador = ""
            rsDg!IDAsistente2.Value = GetArbitroMySql(rsImp.Fields("idCompeticion").Value, rsCalendario.Fields("idCal").Value, 3, NombreEntrenador)
            rsDg!Asistente2.Value = NombreEntrenador
            NombreEntrenador = ""
            rsDg!IDCuartoArbitro.Value = GetArbitroMySql(rsImp.Fields("idCompeticion").Value, rsCalendario.Fields("idCal").Value, 4, NombreEntrenador)
            rsDg!CuartoArbitro.Value = NombreEntrenador
            rsDg!NIDDocumentador1.Value = -10
            rsDg!Documentador1.Value = "GsElvitra"
            rsDg!NIDDocumentador2.Value = -10
            rsDg!Documentador2.Value = "GsElvitra"
            rsDg!FechaDocumentacion.Value = Mid(FechaHoy, 1, 4) & "/" & Mid(FechaHoy, 5, 2) & "/" & Mid(FechaHoy, 7, 2)
            rsDg!IDPAR.Value = lIdParSel
            rsDg!WIDPAR.Value = rsCalendario.Fields("idCalElvitra").Value
            rsDg!CodTV.Value = rsCalendario.Fields("idTV").Value

            rsDg!Flow.Value = -1

            rsDg!LocalCorto.Value = GetNombreCortoMysql(rsCalendario.Fields("idLoc").Value)
            rsDg!VisitanteCorto.Value = GetNombreCortoMysql(rsCalendario.Fields("idVis").Value)
            rsDg!VersionPrograma.Value = "MIX Importado Elvitra"
            rsDg!TipoPartido.Value = 1 ' Definitivamente 1
            rsDg!idUnico.Value = rsCalendario.Fields("idCompeUnico").Value
            rsDg!idTemp.Value = rsCalendario.Fields("Temporada").Value

            ' GSDirecto 3 sets Narrado to 1, and any positive GSDirecto sets NivelDoc to 1.
            ' GSDirecto 2 gives Narrado 0 and NivelDoc 1.
            If rsCalendario.Fields("GSDirecto").Value = 3 Then
                rsDg!Narrado.Value = 1
            Else
                rsDg!Narrado.Value = 0
            End If


            If rsCalendario.Fields("GSDirecto").Value > 0 Then
                rsDg!NivelDoc.Value = 1
            Else
                rsDg!NivelDoc.Value = 0
            End If

            rsDg.Update()
            rsDg.Close()
            rsDg = Nothing

            ' Comprobamos si el partido está dado de alta en la base de partidos

            If rsImp.Fields("nImportaciones").Value = 0 Then
                ' The match is registered in the matches base only on its first import, when
                ' nImportaciones is still 0.
                DarDeAltaPartidoEnBasePartidosMySql(lCodCSel, rsCalendario, sNbBaseParSel)
            End If

        Else
            WriteLog("Error: RellenardatosGeneralesMysql: No existe en calendario ", 1)
        End If
        rsCalendario.Close()

    End Sub

    ''' <summary>
    ''' Fills in the match base after the parser has run. It first checks the actions, then sets
    ''' kits, colours, counts and score, aligns each lineup player with the master player table, and
    ''' sets playing times from substitutions and red cards. It then restores goalkeeper flags in
    ''' the plays and fills the plays. The return value is the CheckAcciones code, or 0 once a
    ''' missing player has been recorded; ImportarArchivo handles 0 and 1 alike.
    ''' </summary>
    Public Function CompletarAlinecionDatosGeneralesMySql(ByVal sNbBasePartido As String, ByRef sResultado As String, ByVal iEstado As Short, ByVal FicheroLog As String, ByRef ErrorString As String, ByVal sFicheroProcesar As String) As Short

        Dim szSql As String, rsA As DAO.Recordset, bdTemp As DaoBase, bdPar As DAO.Database
        Dim bAltaBase As Boolean
        Dim lTotalSegjuego As Integer
        Dim lReturnValue As Short

        WriteLogPartido(FicheroLog, "Info: Start process to populate database " & sNbBasePartido, 2)

        ' The base is opened before the Try. If the open fails, the exception reaches the caller
        ' without the Finally block running.
        bdTemp = New DaoBase
        bdPar = bdTemp.OpenDatabase(sNbBasePartido)

        Try

        lReturnValue = 0

        ' Code 0 or 1 fills the base, code 2 fills it only when iEstado is 0, and code 3 does not
        ' fill it. Any other code leaves bAltaBase False.
        lReturnValue = CheckAcciones(bdPar, ErrorString, FicheroLog)

        Select Case lReturnValue

        Case 0

            bAltaBase = True

        Case 1

            bAltaBase = True

        Case 2

            If iEstado = 0 Then
                bAltaBase = True

            Else
                bAltaBase = False

            End If

        Case 3

            bAltaBase = False
        End Select

        If bAltaBase Then

            Dim rsDatosGenerales As DAO.Recordset

            szSql = "SELECT * FROM DatosGenerales"
            rsDatosGenerales = bdPar.OpenRecordset(szSql)
            If Not rsDatosGenerales.EOF Then

                rsDatosGenerales.Edit()

                ' A home or away kit left at 0 is taken from StrEquipos. A stored kit of 0, or one
                ' above 3, falls back to 1, so a kit value of 5 becomes 1.
                If rsDatosGenerales!LEqui.Value = 0 Then ' No obtuvo la información del vestuario
                    If (StrEquipos(0).kit = 0 Or StrEquipos(0).kit > 3) Then
                        rsDatosGenerales!LEqui.Value = 1
                    Else
                        rsDatosGenerales!LEqui.Value = StrEquipos(0).kit
                    End If
                End If
                If rsDatosGenerales!VEqui.Value = 0 Then ' No obtuvo la información del vestuario
                    If (StrEquipos(1).kit = 0 Or StrEquipos(1).kit > 3) Then
                        rsDatosGenerales!VEqui.Value = 1
                    Else
                        rsDatosGenerales!VEqui.Value = StrEquipos(1).kit
                    End If
                End If

                ' Los colores de la página de alineaciones
                Dim lC2 As Integer, lC3 As Integer

                lC2 = 0
                lC3 = 0
                rsDatosGenerales!LC1.Value = GetColoresEquipacionMySql(rsDatosGenerales!CodLocal.Value, rsDatosGenerales!LEqui.Value, lC2, lC3)
                rsDatosGenerales!LC2.Value = lC2
                rsDatosGenerales!LC3.Value = lC3

                rsDatosGenerales!VC1.Value = GetColoresEquipacionMySql(rsDatosGenerales!CodVisitante.Value, rsDatosGenerales!VEqui.Value, lC2, lC3)
                rsDatosGenerales!VC2.Value = lC2
                rsDatosGenerales!VC3.Value = lC3

                ' The total playing time is the sum of the four period lengths; 2700, 2700, 0 and
                ' 0 give 5400. Starters receive this value below, and ActualizarTiempoEnAlineacion
                ' receives it for each incoming substitute.
                lTotalSegjuego = rsDatosGenerales!NSegundos1Parte.Value + rsDatosGenerales!NSegundos2Parte.Value + rsDatosGenerales!NSegundos3Parte.Value + rsDatosGenerales!NSegundos4Parte.Value

                ' Slot 0 is filled with the home team and slot 1 with the away team. The lineup
                ' loop then indexes these slots by CodLV - 1.
                StrEquipos(0).nidGs = rsDatosGenerales!CodLocal.Value
                StrEquipos(0).sNom = Trim(rsDatosGenerales!EquipoLocal.Value)
                StrEquipos(0).sLV = "L"

                StrEquipos(1).nidGs = rsDatosGenerales!CodVisitante.Value
                StrEquipos(1).sNom = Trim(rsDatosGenerales!EquipoVisitante.Value)
                StrEquipos(1).sLV = "V"


                If Not IsDBNull(rsDatosGenerales.Fields("LSis").Value) Then
                    StrEquipos(0).Sis = rsDatosGenerales!LSis.Value
                    StrEquipos(1).Sis = rsDatosGenerales!VSis.Value
                Else
                    StrEquipos(0).Sis = 0
                    StrEquipos(1).Sis = 0
                End If

                rsDatosGenerales!NJugadasLocal.Value = GetColFromTabla(bdPar, "EquiposPel", "NumJugadas", "CodLV=1")
                rsDatosGenerales!NJugadasVisitante.Value = GetColFromTabla(bdPar, "EquiposPel", "NumJugadas", "CodLV=2")
                rsDatosGenerales!NPosesionesLocal.Value = GetColFromTabla(bdPar, "EquiposPel", "NumPosesiones", "CodLV=1")
                rsDatosGenerales!NPosesionesVisitante.Value = GetColFromTabla(bdPar, "EquiposPel", "NumPosesiones", "CodLV=2")

                ' The score is written as "2 - 1", while the shootout uses no spaces, as in "4-3".
                ' The shootout is appended to sResultado only when it is not "0-0", giving "2 - 1
                ' (4-3)".
                rsDatosGenerales!Resultado.Value = GetColFromTabla(bdPar, "EquiposPel", "NumGolesAFavor", "CodLV=1") & " - " & GetColFromTabla(bdPar, "EquiposPel", "NumGolesAFavor", "CodLV=2")
                rsDatosGenerales!ResultadoPenaltis.Value = GetColFromTabla(bdPar, "EquiposPel", "NumGolesLanzaPenaltys", "CodLV=1") & "-" & GetColFromTabla(bdPar, "EquiposPel", "NumGolesLanzaPenaltys", "CodLV=2")

                sResultado = Trim(rsDatosGenerales!Resultado.Value)
                If Trim(rsDatosGenerales!ResultadoPenaltis.Value) <> "0-0" Then
                    sResultado = sResultado & " (" & Trim(rsDatosGenerales!ResultadoPenaltis.Value) & ")"
                End If

                rsDatosGenerales.Update()


            End If

            rsDatosGenerales.Close()

            'Alineamos el Id de cada jugador entre la base ELVITRA-ES y la nueva base
            szSql = "SELECT NIDJugador, idElvitra, Jugador, CodigoEquipo, NombreEquipo, LocalVisitante, CodDemarcacion, Demarcacion, CodLV, Tarjeta, PSis FROM Alineacion"
            rsA = bdPar.OpenRecordset(szSql)

            Dim sSqlConsulta As String
            Dim rsMySql As ADODB.Recordset

            ' For each lineup row the player is looked up by idElvitra. When a match is found, the
            ' name, master id and position code are copied, and the position code becomes one of
            ' four position labels; any unknown code is labelled as a midfielder.
            Do While Not rsA.EOF

                ' Matches by Elvitra id among sports 1 and 101. If several players match, the first
                ' row returned is used.
                sSqlConsulta = "SELECT idJugador, idDemarcacion, nbJugador FROM Jugadores WHERE (idDeporte = 1 OR idDeporte = 101) AND idJugadorElvitra = " & _
                Trim(rsA.Fields("idElvitra").Value)
                rsMySql = New ADODB.Recordset

                rsMySql.Open(sSqlConsulta, bdMySQL_OPTAES)
                rsA.Edit()
                If Not rsMySql.EOF Then


                    rsA.Fields("NIDJugador").Value = rsMySql.Fields("idJugador").Value
                    rsA.Fields("Jugador").Value = Trim(rsMySql.Fields("nbJugador").Value)
                    rsA.Fields("CodDemarcacion").Value = rsMySql.Fields("idDemarcacion").Value

                    Select Case rsMySql.Fields("idDemarcacion").Value
                    Case 1
                        rsA.Fields("Demarcacion").Value = "Portero"
                    Case 2 'Lateral, F.Libre, Central, latero derecho e izquierdo
                        rsA.Fields("Demarcacion").Value = "Defensa"
                    Case 3 'Media, interior y volante
                        rsA.Fields("Demarcacion").Value = "Centrocampista"
                    Case 4 'Extremo, medio punta, delantero y delantero centro
                        rsA.Fields("Demarcacion").Value = "Delantero"
                    Case Else
                        rsA.Fields("Demarcacion").Value = "Centrocampista"
                    End Select


                Else
                    'Chequeamos si el jugador no ha sido dado de alta en el servidor porque acaba de jugar
                    If ActualizaJugadorEnGsMySql(rsA.Fields("idElvitra").Value) > 0 Then

                        rsMySql.Close()
                        rsMySql = Nothing

                        sSqlConsulta = "SELECT idJugador, idDemarcacion, nbJugador FROM Jugadores WHERE (idDeporte = 1 OR idDeporte = 101) AND idJugadorElvitra = " & _
                            Trim(rsA.Fields("idElvitra").Value)

                        rsMySql = New ADODB.Recordset
                        rsMySql.Open(sSqlConsulta, bdMySQL_OPTAES)

                        If Not rsMySql.EOF Then
                            rsA.Fields("NIDJugador").Value = rsMySql.Fields("idJugador").Value
                            rsA.Fields("Jugador").Value = Trim(rsMySql.Fields("nbJugador").Value)
                            rsA.Fields("CodDemarcacion").Value = rsMySql.Fields("idDemarcacion").Value

                            Select Case rsMySql.Fields("idDemarcacion").Value
                            Case 1
                                rsA.Fields("Demarcacion").Value = "Portero"
                            Case 2 'Lateral, F.Libre, Central, latero derecho e izquierdo
                                rsA.Fields("Demarcacion").Value = "Defensa"
                            Case 3 'Media, interior y volante
                                rsA.Fields("Demarcacion").Value = "Centrocampista"
                            Case 4 'Extremo, medio punta, delantero y delantero centro
                                rsA.Fields("Demarcacion").Value = "Delantero"
                            Case Else
                                rsA.Fields("Demarcacion").Value = "Centrocampista"
                            End Select
                        Else

                            ' Unmatched player: NIDJugador is the negated Elvitra id, so it cannot
                            ' clash with a master id, e.g. 40123 becomes -40123. The player is
                            ' shown as a midfielder (3).
                            rsA.Fields("Jugador").Value = "D.C."
                            rsA.Fields("NIDJugador").Value = -rsA.Fields("idElvitra").Value
                            rsA.Fields("CodDemarcacion").Value = 3
                            rsA.Fields("Demarcacion").Value = "Centrocampista"

                            ' Setting the code to 0 also turns a CheckAcciones result of 1 into 0.
                            ' ErrorString keeps the last missing player's message.
                            lReturnValue = 0
                            ErrorString = "Error: it doesn't exist the player: " & _
                                Trim(rsA.Fields("idElvitra").Value) & " in the database Drasara, maching Gs ElvitraPlayer. It is neeeded to import and  to match players"

                            EnviarcorreoElvitraEs("", "Error. Jugador sin nombre en el partido (1): " & PartidoActivo, "En la base Drasara no existe el jugador cuyo IdElvitra es: " & _
                                Trim(rsA.Fields("idElvitra").Value) & ". Si el jugador es nuevo, es necesario que pares el importer y lo vuelvas arrancar para que se actualice.")

                        End If

                    Else

                        rsA.Fields("Jugador").Value = "D.C."
                        rsA.Fields("NIDJugador").Value = -rsA.Fields("idElvitra").Value
                        rsA.Fields("CodDemarcacion").Value = 3
                        rsA.Fields("Demarcacion").Value = "Centrocampista"

                        lReturnValue = 0
                        ErrorString = "Error: it doesn't exist the player: " & Trim(rsA.Fields("idElvitra").Value) & " in the database Drasara, maching Gs ElvitraPlayer. It is neeeded to import and  to match players"

                    End If

                End If

                ' CodLV indexes StrEquipos as CodLV - 1, so only 1 and 2 are valid; any other
                ' value throws and ends the method through the Finally block.
                rsA.Fields("CodigoEquipo").Value = StrEquipos(rsA.Fields("CodLV").Value - 1).nidGs
                rsA.Fields("NombreEquipo").Value = StrEquipos(rsA.Fields("CodLV").Value - 1).sNom
                rsA.Fields("LocalVisitante").Value = StrEquipos(rsA.Fields("CodLV").Value - 1).sLV
                rsA.Fields("Tarjeta").Value = 0
                rsA.Fields("PSis").Value = GetGSPosicionMySql(StrEquipos(rsA.Fields("CodLV").Value - 1).Sis, rsA.Fields("PSis").Value)

                ' The ADODB recordset is closed on every pass, and a new one is created for the
                ' next player.
                rsMySql.Close()

                rsA.Update()
                rsA.MoveNext()


            Loop

            rsA.Close()

            'Ahora calculamos los Tiempo de entra y los tiempos de salida de los jugadores Titulares
            'Marcamos todos titulares 1 al tiempo, el Tiempo de salida y el tiempo de entrada
            szSql = "SELECT TiempoEntra, TiempoSale, Tiempo, Puesto FROM Alineacion WHERE CodPuesto = 1"
            ' Starters, with CodPuesto 1, play from 0 to the full total, so in the example they
            ' enter at 0 and leave at 5400.
            rsA = bdPar.OpenRecordset(szSql)
            Do While Not rsA.EOF
                rsA.Edit()
                rsA.Fields("TiempoEntra").Value = 0
                rsA.Fields("TiempoSale").Value = lTotalSegjuego
                rsA.Fields("Tiempo").Value = lTotalSegjuego
                rsA.Fields("Puesto").Value = "T"
                rsA.Update()
                rsA.MoveNext()
            Loop

            rsA.Close()

            'Ponemos el tiempo a menos uno para que se alterizar si hay sustitución dejaplo a menos uno si no afectan las disqulificaciones
            szSql = "SELECT Tiempo, TiempoEntra, TiempoSale, Puesto, CodPuesto FROM Alineacion WHERE CodPuesto <> 1"
            ' All other players get -1 for their times, Puesto R and CodPuesto 10. Only the
            ' substitution and red-card passes below give them real times.
            rsA = bdPar.OpenRecordset(szSql)
            Do While Not rsA.EOF
                rsA.Edit()
                rsA.Fields("Tiempo").Value = -1
                rsA.Fields("TiempoEntra").Value = -1
                rsA.Fields("TiempoSale").Value = -1
                rsA.Fields("Puesto").Value = "R"
                rsA.Fields("CodPuesto").Value = 10
                rsA.Update()
                rsA.MoveNext()
            Loop

            rsA.Close()

            'Actualizamos JUGADOR DEL PARTIDO y DISQUILIFICACIONES
            'Actualizamos los tiempos de los jugadores en la tabla de alineaciones
            'Recorremos la tabla de tarjetas y actualizamos los campos de disqulifiacones la tabla de alineacion
            'Recorremos la tabla de cambios y actualizamos los tiempos de juego

            ' Corregimos los segundos en los que haya que hacerlo
            ArreglarMinutoParte(bdPar)

            ' For each substitution, the outgoing player's TiempoSale is set first. The incoming
            ' player's playing time is then reset from the total, and only after that is his
            ' TiempoEntra set. All values are converted to Short, so a value above 32767 throws.
            szSql = "SELECT IDParte, MinutoPartido, SegundoPartido, NumJugEntra, NumJugSale, CodLV FROM Cambios"
            rsA = bdPar.OpenRecordset(szSql)
            Do While Not rsA.EOF

                ActualizarTiempo(bdPar, "TiempoSale", CShort(rsA.Fields("IDParte").Value), CShort(rsA.Fields("MinutoPartido").Value), CShort(rsA.Fields("SegundoPartido").Value), CShort(rsA.Fields("NumJugSale").Value), CShort(rsA.Fields("CodLV").Value))
                ActualizarPuesto(bdPar, 1, CShort(rsA.Fields("NumJugSale").Value), CShort(rsA.Fields("CodLV").Value))
                ActualizarTiempoEnAlineacion(bdPar, CShort(rsA.Fields("NumJugEntra").Value), CShort(rsA.Fields("CodLV").Value), lTotalSegjuego)

                ActualizarTiempo(bdPar, "TiempoEntra", CShort(rsA.Fields("IDParte").Value), CShort(rsA.Fields("MinutoPartido").Value), CShort(rsA.Fields("SegundoPartido").Value), CShort(rsA.Fields("NumJugEntra").Value), CShort(rsA.Fields("CodLV").Value))
                ActualizarPuesto(bdPar, 2, CShort(rsA.Fields("NumJugEntra").Value), CShort(rsA.Fields("CodLV").Value))

                rsA.MoveNext()

            Loop

            rsA.Close()

            ' Every card given to a player, CodReceptorTarjeta 1, is recorded in the lineup. A
            ' card with CodColor 2 also sets the player's TiempoSale when GetPuestoJugador returns
            ' below 3, and then sets his puesto to 3.
            szSql = "SELECT IDParte, MinutoPartido, SegundoPartido, NumJug, CodColor, CodLV, CodReceptorTarjeta FROM Tarjeta WHERE CodReceptorTarjeta = 1"
            rsA = bdPar.OpenRecordset(szSql)
            Do While Not rsA.EOF

                ActualizarTarjetaEnAlineacion(bdPar, CShort(rsA.Fields("CodColor").Value), CShort(rsA.Fields("NumJug").Value), CShort(rsA.Fields("CodLV").Value))

                If rsA.Fields("CodColor").Value = 2 Then
                    If GetPuestoJugador(bdPar, CShort(rsA.Fields("NumJug").Value), CShort(rsA.Fields("CodLV").Value)) < 3 Then 'Si el que es expulsado está en el banquillo no lo expulsamos pues
                        ActualizarTiempo(bdPar, "TiempoSale", CShort(rsA.Fields("IDParte").Value), CShort(rsA.Fields("MinutoPartido").Value), CShort(rsA.Fields("SegundoPartido").Value), CShort(rsA.Fields("NumJug").Value), CShort(rsA.Fields("CodLV").Value))
                        ' If the player sent off was playing in goal, the opposing team's later
                        ' plays get Portero -1 and his lineup flag is cleared.
                        If JugadorJugandoPortero(bdPar, CShort(rsA.Fields("NumJug").Value), CShort(rsA.Fields("CodLV").Value)) Then
                            PonerPorteroEnJugadas(bdPar, CShort(rsA.Fields("CodLV").Value), CShort(rsA.Fields("IDParte").Value), CShort(rsA.Fields("MinutoPartido").Value), CShort(rsA.Fields("SegundoPartido").Value), -1)
                            ActualizarTabla(bdPar, "Alineacion", "Portero", "0", "CodLV = " & Trim(rsA.Fields("CodLV").Value) & " AND Dorsal = " & Trim(rsA.Fields("NumJug").Value))
                        End If
                    End If
                    ActualizarPuesto(bdPar, 3, CShort(rsA.Fields("NumJug").Value), CShort(rsA.Fields("CodLV").Value))

                End If
                rsA.MoveNext()

            Loop

            rsA.Close()

            'Se reeestablecen los porteros después de los cambios
            szSql = "SELECT IDParte, MinutoPartido, SegundoPartido, NumJugEntra, NumJugSale, CodLV FROM Cambios"
            ' This pass runs after the red-card pass. A goalkeeper who comes on, CodDemarcacion 1,
            ' therefore overwrites the -1 on later plays with his team code and sets his own
            ' Portero flag.
            rsA = bdPar.OpenRecordset(szSql)
            Do While Not rsA.EOF

                If JugadorPortero(bdPar, CShort(rsA.Fields("NumJugEntra").Value), CShort(rsA.Fields("CodLV").Value)) Then
                    PonerPorteroEnJugadas(bdPar, CShort(rsA.Fields("CodLV").Value), CShort(rsA.Fields("IDParte").Value), CShort(rsA.Fields("MinutoPartido").Value), CShort(rsA.Fields("SegundoPartido").Value), CShort(rsA.Fields("CodLV").Value))
                    ActualizarTabla(bdPar, "Alineacion", "Portero", "-1", "CodLV = " & Trim(rsA.Fields("CodLV").Value) & " AND Dorsal = " & Trim(rsA.Fields("NumJugEntra").Value))
                End If

                rsA.MoveNext()

            Loop

            rsA.Close()

            ' Rellenamos las jugadas
            RellenarJugadasFlow(bdPar)
            ' The plays are filled just before this line. The per-team play and possession counts
            ' and the goal-coordinate check both use the still-open bdPar, so they must run before
            ' the Finally block closes it.
            ActualizaNJugadasPosesiones(bdPar)

            CheckCoordenadasPorteriaRemates(FicheroLog, sFicheroProcesar, sNbBasePartido, bdPar)

        Else

            ' The CheckAcciones code is returned so the caller can act on it.

        End If

        Finally
            ' Runs on every path, populated or not and on an exception, so the base is always
            ' closed.
            bdTemp.CloseDatabase(bdPar)
            bdTemp = Nothing
        End Try

        ' This line is reached only when no exception escaped the Try. The code returned is the
        ' CheckAcciones result as changed by the missing-player handling above.
        WriteLogPartido(FicheroLog, "Info: End process to populate database" & sNbBasePartido, 2)
        CompletarAlinecionDatosGeneralesMySql = lReturnValue


    End Function

End Module

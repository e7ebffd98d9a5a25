' Imports football commentary XML files into the Quavizo_Mensajes table, then turns unsent rows
' into small XML messages and posts each one to the destination set in Quavizo_Mensajes_Clientes
' for its competition and language. CargarArchivosF13 drives the import. It renames and moves each
' file, reads the match attributes into the shared strPartidoF13 structure and checks the
' competition. It then flags the game's stored rows as deleted, and GrabarEvento rewrites every
' event still in the file, which revives those rows. EnviarMensajesPartido later sends rows whose
' enviado and borrado are both zero, and sets enviado only when a post succeeds. The module also
' builds and posts a schedule XML from a separate calendar database, and queues news titles as
' type-3 rows. Almost all queries run on the shared bdMySqlM connection, so AbrirBaseMySql must
' have run first, and many failures clear bConexionMySql so the caller knows to reconnect.
Imports System.IO
Imports ADODB
Imports System.Xml
Imports System.Net
Imports System.Text
Module Mdl_Mensajes

    'Variables de ficheros
    Dim XmlFileEv As XmlDocument
    ''' <summary>
    ''' Module-level so it outlives one step of CargarArchivosF13: it first holds the Commentary
    ''' root, then the message nodes, and is set to Nothing after each file.
    ''' </summary>
    Dim XmlEvents As XmlNodeList
    Dim sTexto As String


    'Variables Recorrido de ficheros
    Dim flujo As Stream
    ''' <summary>
    ''' flujo and escritor are shared by EnviarMensajesPartido and CrearXmlCalendarioQuaviZo; each
    ''' opens and closes them around one file, so the two must not run at the same time.
    ''' </summary>
    Dim escritor As StreamWriter
    Dim Linea As String
    ''' <summary>
    ''' Path of the message file just written by EnviarMensajesPartido; it is handed to
    ''' EnviarMensajes, which reads the file back to build the post body.
    ''' </summary>
    Dim FicheroXmlMensaje As String

#Region "Funciones de acceso a las BB.DD"

    ''' <summary>
    ''' Creates a new ADO wrapper and opens the ODBC source on it. bConexionMySql becomes True only
    ''' when a connection object comes back. A Nothing result and an exception both send a
    ''' TIPO_MAIL_2 mail and leave the flag False, and the exception mail also says whether
    ''' iModoTrabajo is server or local mode.
    ''' </summary>
    Public Sub OpenConexionMySql()
        Try
            bdADOMySql = New ADOconnection

            bdMySqlM = bdADOMySql.OpenDatabase("", "", "optaesp_allsports", 4) 'Conexión ODBC

            If Not IsNothing(bdMySqlM) Then
                bConexionMySql = True
            Else
                Enviarcorreo("", "Importer Tenis/Basket/F1/F3/F4, ERROR: No se puede conectar a la base MySql", "optaesp_allsports, Err;OpenConexionMySql bdMysql = nothing", TIPO_MAIL_2)
                bConexionMySql = False
            End If
        Catch ex As Exception
            Dim sModo As String
            If iModoTrabajo = MODO_TRABAJO_EN_SERVIDOR Then
                sModo = "Servidor"
            Else
                sModo = "Local"
            End If
            Enviarcorreo("", "Importer Tenis/Basket/F1/F3/F4, ERROR: No se puede conectar a la base MySql", "optaesp_allsports,  Modo Trabajo:" & sModo & " Err; OpenConexionMySql, " & ex.ToString, TIPO_MAIL_2)
            bConexionMySql = False
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as OpenConexionMySql, but on the bdADOMySqlThread/bdMySqlThread pair and the
    ''' bConexionMySqlThread flag, so this connection is kept apart from bdMySqlM and its flag.
    ''' </summary>
    Public Sub OpenConexionMySqlThread()
        Try
            bdADOMySqlThread = New ADOconnection

            bdMySqlThread = bdADOMySqlThread.OpenDatabase("", "", "optaesp_allsports", 4) 'Conexión ODBC

            If Not IsNothing(bdMySqlThread) Then
                bConexionMySqlThread = True
            Else
                Enviarcorreo("", "Importer Tenis/Basket/F1/F3/F4, ERROR: No se puede conectar a la base MySql", "optaesp_allsports, Err; OpenConexionMySqlThread, bdADOMySqlThread = nothing", TIPO_MAIL_2)
                bConexionMySqlThread = False
            End If
        Catch ex As Exception
            Dim sModo As String
            If iModoTrabajo = MODO_TRABAJO_EN_SERVIDOR Then
                sModo = "Servidor"
            Else
                sModo = "Local"
            End If
            Enviarcorreo("", "Importer Tenis/Basket/F1/F3/F4, ERROR: No se puede conectar a la base MySql", "optaesp_allsports,  Modo Trabajo:" & sModo & " Err; OpenConexionMySqlThread, " & ex.ToString, TIPO_MAIL_2)
            bConexionMySqlThread = False
        End Try
    End Sub

    ''' <summary>
    ''' Builds the day's log path from zero-padded year, month and day, so month 3 is written as 03
    ''' and the names sort by date. It then makes sure the F13, F4 and Mensajes folders exist before
    ''' any file is moved there.
    ''' </summary>
    Sub PrepararCargaArchivosMensajes()

        'Variables para el importador
        FicheroLogGeneralMensajes = DiscoLocal & "\Drasara\log\ImporterMensajes_" & String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & ".log"

        'Creamos los directorios si no existen
        CrearDirectoriosF13()

    End Sub
    ''' <summary>
    ''' Same pattern for the football log, plus the machine name used elsewhere, and the F1/F3
    ''' folder tree.
    ''' </summary>
    Sub PrepararCargaArchivosFutbol()

        FicheroLogGeneralFutbol = DiscoLocal & "\Drasara\log\ImporterFicherosFutbol_" & String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & ".log"
        Maquina = My.Computer.Name

        CrearDirectoriosF1_F3()

    End Sub

    Public Sub AbrirBaseMySql()

        'Si tratamos de abrir la base de datos sin cerrarla antes (si la ha cerrado mysql por el timeout por ejemplo)
        'la función open no detecta que se ha cerrado y no se vuelve a conectar, por esta razón tenemos que cerrar la
        'conexión que tenemos abierta y abrir una nueva conexión

        Try
            ' The flag is cleared before anything else, so a failed reopen below leaves callers
            ' seeing no connection; an error while closing a connection that is already gone is
            ' swallowed so the reopen still happens.
            bConexionMySql = False
            If Not IsNothing(bdMySqlM) Then bdMySqlM.Close()
        Catch ex As Exception
            bConexionMySql = False
        End Try

        'Abrimos la base de datos
        bdADOMySql = Nothing
        Maquina = My.Computer.Name
        OpenConexionMySql()

    End Sub

    Public Sub AbrirBaseMySqlThread()

        'Si tratamos de abrir la base de datos sin cerrarla antes (si la ha cerrado mysql por el timeout por ejemplo)
        'la función open no detecta que se ha cerrado y no se vuelve a conectar, por esta razón tenemos que cerrar la
        'conexión que tenemos abierta y abrir una nueva conexión

        Try
        Catch ex As Exception
            bConexionMySqlThread = False
        End Try

        'Abrimos la base de datos
        Maquina = My.Computer.Name
        ' No close is attempted on this path; OpenConexionMySqlThread simply replaces
        ' bdADOMySqlThread and bdMySqlThread with new objects.
        OpenConexionMySqlThread()

    End Sub

#End Region

#Region "Rutinas de carga "


    ''' <summary>
    ''' Builds elvitra, then procesados, then the F3 and F1 folders under DiscoLocal\Drasara. Each
    ''' existence check only skips a call that has nothing to create.
    ''' </summary>
    Public Sub CrearDirectoriosF1_F3()


        If My.Computer.FileSystem.DirectoryExists(DiscoLocal & "\Drasara\elvitra") = False Then
            My.Computer.FileSystem.CreateDirectory(DiscoLocal & "\Drasara\elvitra")
        End If

        If My.Computer.FileSystem.DirectoryExists(DiscoLocal & "\Drasara\elvitra\procesados") = False Then
            My.Computer.FileSystem.CreateDirectory(DiscoLocal & "\Drasara\elvitra\procesados")
        End If


        If My.Computer.FileSystem.DirectoryExists(DiscoLocal & "\Drasara\elvitra\procesados\F3") = False Then
            My.Computer.FileSystem.CreateDirectory(DiscoLocal & "\Drasara\elvitra\procesados\F3")
        End If

        If My.Computer.FileSystem.DirectoryExists(DiscoLocal & "\Drasara\elvitra\procesados\F1") = False Then
            My.Computer.FileSystem.CreateDirectory(DiscoLocal & "\Drasara\elvitra\procesados\F1")
        End If

    End Sub

    ''' <summary>
    ''' Prepares every folder the F13 and F4 moves and the outgoing message files need.
    ''' procesados\F13 is created without checking procesados first, which works because
    ''' CreateDirectory also creates missing parent folders.
    ''' </summary>
    Public Sub CrearDirectoriosF13()

        'Comprobamos si los directorios donde situar los archivos procesados existen y si no los creamos
        If My.Computer.FileSystem.DirectoryExists(DiscoLocal & "\Drasara\elvitra") = False Then
            My.Computer.FileSystem.CreateDirectory(DiscoLocal & "\Drasara\elvitra")
        End If

        If My.Computer.FileSystem.DirectoryExists(DiscoLocal & "\Drasara\elvitra\procesados\F13") = False Then
            My.Computer.FileSystem.CreateDirectory(DiscoLocal & "\Drasara\elvitra\procesados\F13")
        End If

        'Creamos el directorio donde se almacenan los ficheros xml con los mensajes que se envían
        If My.Computer.FileSystem.DirectoryExists(DiscoLocal & "\Drasara\Mensajes") = False Then
            My.Computer.FileSystem.CreateDirectory(DiscoLocal & "\Drasara\Mensajes")
        End If


        If My.Computer.FileSystem.DirectoryExists(DiscoLocal & "\Drasara\Mensajes\Enviados") = False Then
            My.Computer.FileSystem.CreateDirectory(DiscoLocal & "\Drasara\Mensajes\Enviados")
        End If

        If My.Computer.FileSystem.DirectoryExists(DiscoLocal & "\Drasara\elvitra\procesados\F4") = False Then
            My.Computer.FileSystem.CreateDirectory(DiscoLocal & "\Drasara\elvitra\procesados\F4")
        End If

    End Sub

    ''' <summary>
    ''' Moves an incoming file into procesados\F13 with a time stamp before .xml, so repeated
    ''' deliveries with the same name do not collide. Example: C:\in\Commentary_7.XML moved at
    ''' 14:05:09 becomes commentary_7_yyyymmddT140509.xml. Returns the new path, or the original
    ''' path when the move fails, so the caller keeps working on wherever the file actually is.
    ''' </summary>
    Function RenombrarMoverArchivoF13(ByVal szFile) As String
        'Renombramos los ficheros para poderlos importar sin
        'problemas sea cual sea su nombre
        Dim idx As Short
        ' InStrRev returns 0 when there is no backslash, and the If below then treats the whole
        ' argument as the file name.
        idx = InStrRev(szFile, "\")
        Dim dtFechaHora As String
        Dim szNewFileName As String

        Dim szNewFile As String
        Dim szFichNombre As String
        Dim szPath As String

        If idx Then
            szFichNombre = Mid$(szFile, idx + 1)
            szPath = Mid$(szFile, 1, idx)
        Else
            szFichNombre = szFile
            szPath = ""
        End If

        dtFechaHora = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & "T" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
        ' The name is lowercased first, so Replace also matches .XML. A name without .xml keeps no
        ' stamp, and every .xml inside the name gets one.
        szNewFileName = Replace(LCase(szFichNombre), ".xml", "_" & dtFechaHora & ".xml")

        szNewFile = DiscoLocal & "\Drasara\Elvitra\Procesados\F13\" & szNewFileName

        'Por si acaso existe un archivo con ese nombre a las 
        Try
            ' Overwrite is True, so a file already in F13 with the same stamped name (same second)
            ' is replaced instead of raising.
            My.Computer.FileSystem.MoveFile(szFile, szNewFile, True)
            RenombrarMoverArchivoF13 = szNewFile
        Catch ex As Exception
            WriteLogMensajes("RenombrarMoverArchivoF13, err: " & ex.ToString)
            RenombrarMoverArchivoF13 = szFile
        End Try

    End Function

    ''' <summary>
    ''' Identical to RenombrarMoverArchivoF13 except that the target folder is procesados\F4.
    ''' </summary>
    Function RenombrarMoverArchivoF4(ByVal szFile) As String
        'Renombramos los ficheros para poderlos importar sin
        'problemas sea cual sea su nombre
        Dim idx As Short
        idx = InStrRev(szFile, "\")
        Dim dtFechaHora As String
        Dim szNewFileName As String

        Dim szNewFile As String
        Dim szFichNombre As String
        Dim szPath As String

        If idx Then
            szFichNombre = Mid$(szFile, idx + 1)
            szPath = Mid$(szFile, 1, idx)
        Else
            szFichNombre = szFile
            szPath = ""
        End If

        dtFechaHora = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & "T" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) _
            & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        szNewFileName = Replace(LCase(szFichNombre), ".xml", "_" & dtFechaHora & ".xml")

        szNewFile = DiscoLocal & "\Drasara\Elvitra\Procesados\F4\" & szNewFileName

        'Por si acaso existe un archivo con ese nombre a las 
        Try
            My.Computer.FileSystem.MoveFile(szFile, szNewFile, True)
            RenombrarMoverArchivoF4 = szNewFile
        Catch ex As Exception
            WriteLogMensajes("RenombrarMoverArchivoF4, err: " & ex.ToString)
            RenombrarMoverArchivoF4 = szFile
        End Try

    End Function

    ''' <summary>
    ''' Files a processed F13 file under procesados\F13\&lt;competition&gt;\&lt;game&gt;, taking
    ''' both ids from strPartidoF13. Example: idCmpElvitra 8 and idPartidoElvitra 1234 send
    ''' commentary_7_…xml to ...\F13\8\1234\commentary_7_…xml.
    ''' </summary>
    Sub MoverArchivoDirectorioProcesados(szFile As String)

        Dim idx As Short
        Dim szFichNombre As String
        Dim szNewFile As String
        idx = InStrRev(szFile, "\")

        If idx Then
            szFichNombre = Mid$(szFile, idx + 1)
        Else
            szFichNombre = szFile
        End If


        'Comprobamos si el directorio donde situamos los archivos por eventos existe y si no lo creamos
        If Not My.Computer.FileSystem.DirectoryExists(DiscoLocal & "\Drasara\Elvitra\Procesados\F13\" & Trim(strPartidoF13.idCmpElvitra)) Then
            My.Computer.FileSystem.CreateDirectory(DiscoLocal & "\Drasara\Elvitra\Procesados\F13\" & Trim(strPartidoF13.idCmpElvitra))
        End If

        If Not My.Computer.FileSystem.DirectoryExists(DiscoLocal & "\Drasara\Elvitra\Procesados\F13\" & Trim(strPartidoF13.idCmpElvitra) & "\" & Trim(strPartidoF13.idPartidoElvitra)) Then
            My.Computer.FileSystem.CreateDirectory(DiscoLocal & "\Drasara\Elvitra\Procesados\F13\" & Trim(strPartidoF13.idCmpElvitra) & "\" & Trim(strPartidoF13.idPartidoElvitra))
        End If

        szNewFile = DiscoLocal & "\Drasara\Elvitra\Procesados\F13\" & Trim(strPartidoF13.idCmpElvitra) & "\" & Trim(strPartidoF13.idPartidoElvitra) & "\"

        'Por si acaso existe un archivo con ese nombre a las 
        Try
            ' On failure the error is only logged, and the file stays in procesados\F13 under its
            ' stamped name.
            My.Computer.FileSystem.MoveFile(szFile, szNewFile & szFichNombre, True)
        Catch ex As Exception
            WriteLogMensajes(" MoverArchivoDirectorioProcesados, err: " & ex.ToString)
        End Try

    End Sub

    Public Sub CargarArchivosF13()

        Dim i As Short
        Dim iNumFicheros As Short
        Dim sbcFiles As FileIO.SearchOption

        Dim PathArchivos As String
        Dim szNewFile As String
        Dim szFile As String

        ' PathArchivosMensajes is the watched input folder; if it is unreachable, GetFiles throws
        ' into the outer Catch, which mails TIPO_MAIL_1.
        PathArchivos = PathArchivosMensajes

        Try


            ' GetFiles returns the complete list before the loop starts, so moving each file out
            ' during the loop does not disturb the iteration. Only top-level files matching
            ' commentary*.xml are taken.
            For Each foundFile As String In My.Computer.FileSystem.GetFiles( _
                            PathArchivos, _
                            Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "commentary*.xml")

                'Obtenemos los archivos a tratar
                szFile = foundFile

                'Renombramos los archivos a tratar para poder hacer un pathial sin problemas
                'Y obtenemos la ruta del fichero a tratar para que no cambie, y poder moverlo de ahí una vez procesado
                szNewFile = RenombrarMoverArchivoF13(szFile)

                ' FechaHora becomes yyyymmdd-hhmmss at processing time, e.g. ...-140509, and usr
                ' appends the importer tag and machine name to it.
                FechaHora = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
                FechaHora = FechaHora & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

                Maquina = My.Computer.Name
                usr = FechaHora & "-" & "OE_MENSAJES_IMPORTER" & "-" & Maquina

                'Reseteamos la estructura del partido F13
                ResetStrPartidoF13()

                sTexto = "Va procesar el archivo: " & Trim(szNewFile)
                WriteLogMensajes("CargarArchivoF13. " & sTexto)

                ' Set after ResetStrPartidoF13 so the reset does not wipe it.
                strPartidoF13.FicheroF13 = szNewFile
                'Cargamos el archivo XML
                Try
                    XmlFileEv = New XmlDocument()
                    XmlFileEv.Load(szNewFile)

                Catch ex As Exception
                    sTexto = "Error cargando el archivo: " & szNewFile & ". Err: " & ex.ToString
                    WriteLogMensajes("Error, CargarArchivosF13, Err: " & ex.ToString)
                    ' Exit Sub leaves the whole method, not just this file, so files later in the
                    ' list are not processed in this call; the unreadable file stays where
                    ' RenombrarMoverArchivoF13 left it.
                    Exit Sub
                End Try
                Try

                    ' From the document node the relative path "Commentary" matches only the root
                    ' element. When the root has another name, the list is empty, Item(0) is
                    ' Nothing and the first attribute read throws into the Catch below.
                    XmlEvents = XmlFileEv.SelectNodes("Commentary")
                    iNumFicheros = XmlEvents.Count

                    'Obtenemos el ID del partido, si es nothing no hay información del partido
                    strPartidoF13.idPartidoElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@game_id").Value)
                    'Obtenemos el ID de la Competición , si es nothing no hay información de la competición
                    strPartidoF13.idCmpElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_id").Value)
                    ' Each attribute read here is required: a missing attribute makes
                    ' SelectSingleNode return Nothing, and .Value then throws, so the file is
                    ' logged and not moved to its game folder.
                    strPartidoF13.CompeticionElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@competition").Value)
                    'Obtenemos el Id de los dos equipos que juegan el partido
                    strPartidoF13.idEq1Elvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@home_team_id").Value)
                    strPartidoF13.idEq2Elvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@away_team_id").Value)
                    'Obtenemos la temporada de la competición
                    strPartidoF13.idSeasonElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@season_id").Value)
                    strPartidoF13.idLang = Trim(XmlEvents.Item(0).SelectSingleNode("@lang_id").Value)
                    'Siempre generamos los mensajes en inglés.
                    strPartidoF13.idLang = "eng"

                    'Grabamos los datos del partido
                    strPartidoF13.home_score = Trim(XmlEvents.Item(0).SelectSingleNode("@home_score").Value)
                    ' These scores go only into rows that GrabarEvento inserts, because an
                    ' existing row has only its comment and borrado rewritten. Each event row
                    ' therefore keeps the score from the file that first created it.
                    strPartidoF13.away_score = Trim(XmlEvents.Item(0).SelectSingleNode("@away_score").Value)
                    strPartidoF13.game_date = Trim(XmlEvents.Item(0).SelectSingleNode("@game_date").Value)

                    ' Alias type 5, alias 1 of the competition joined to the season with an
                    ' underscore: alias ABC and season 7 give ABC_7, and a missing alias gives _7.
                    ' CrearXmlCalendarioQuaviZo builds tournament names the same way, so the two
                    ' match.
                    strPartidoF13.competition_om = GetAlias(5, strPartidoF13.idCmpElvitra, 1) & "_" & Trim(strPartidoF13.idSeasonElvitra)

                    ' Short team names come from Equipos.abrEquipo; an unknown team or a query
                    ' error gives an empty string, and the import goes on with it.
                    strPartidoF13.home_team_short = GetAttrEquipo(strPartidoF13.idEq1Elvitra, "abrEquipo")
                    strPartidoF13.away_team_short = GetAttrEquipo(strPartidoF13.idEq2Elvitra, "abrEquipo")

                    'Comprobamos si la competicion esta asignada a una competición con mensajes (Quavizo_Mensajes_Clientes)
                    If CheckIfPartidoF13Valido() = True Then

                        'Marcamos todos los eventos del partido como borrados
                        MarcarEventosPartido()

                        XmlEvents = Nothing
                        ' MarcarEventosPartido has just flagged every stored type-2 row of this
                        ' game as borrado = 1. GrabarEvento sets borrado back to 0 for each listed
                        ' event it writes, so an event that disappears from a newer file for the
                        ' same game stays deleted and is never sent.
                        XmlEvents = XmlFileEv.SelectNodes("Commentary/message")
                        iNumFicheros = XmlEvents.Count

                        ' Walks the messages from last to first. On a first import of three stored
                        ' events at indexes 0, 1 and 2, index 2 gets orden 1, index 1 orden 2 and
                        ' index 0 orden 3, and EnviarMensajesPartido sends rows in ascending
                        ' orden.
                        For i = iNumFicheros - 1 To 0 Step -1
                            Select Case Trim(XmlEvents.Item(i).SelectSingleNode("@type").Value)
                                ' Only these types are stored, all as message_type 2. Every other
                                ' type in the file is ignored and never reaches Quavizo_Mensajes.
                                Case "goal", "own goal", "postponed", "start", "end 1", "end 1", "end 2", "end 3", "end 4", "end 4", "end 14"
                                    strMensajeF13.message_type = 2
                                    strMensajeF13.type = Trim(XmlEvents.Item(i).SelectSingleNode("@type").Value)
                                    strMensajeF13.id = Trim(XmlEvents.Item(i).SelectSingleNode("@id").Value)
                                    strMensajeF13.time = Trim(XmlEvents.Item(i).SelectSingleNode("@time").Value)
                                    strMensajeF13.minute = Trim(XmlEvents.Item(i).SelectSingleNode("@minute").Value)
                                    strMensajeF13.second = Trim(XmlEvents.Item(i).SelectSingleNode("@second").Value)
                                    strMensajeF13.period = Trim(XmlEvents.Item(i).SelectSingleNode("@period").Value)
                                    strMensajeF13.comment = Trim(XmlEvents.Item(i).SelectSingleNode("@comment").Value)
                                    strMensajeF13.last_modified = Trim(XmlEvents.Item(i).SelectSingleNode("@last_modified").Value)

                                    ' GrabarEvento rethrows database errors. Such an error ends
                                    ' this file in the Catch below: events written so far stay,
                                    ' and the file is not moved to its game folder.
                                    GrabarEvento()
                                Case Else
                                    'No es un evento que se vaya a tratar
                            End Select
                        Next i

                        XmlEvents = Nothing
                    Else
                        'La competición del partido no está configurada para enviar mensajes QuaviZo
                        WriteLogMensajes("El partido, id =" & Trim(strPartidoF13.idPartidoElvitra) & ", de la competición " & strPartidoF13.CompeticionElvitra & ", no se procesa porque dicha competición no tiene servicios de mensajes")
                        XmlEvents = Nothing
                    End If

                    XmlFileEv = Nothing

                    ' Only reached when the whole file was handled without an exception. It relies
                    ' on idCmpElvitra and idPartidoElvitra having been read from this file,
                    ' because they name the destination folders.
                    MoverArchivoDirectorioProcesados(szNewFile)


                Catch ex As Exception
                    ' Any parse, check or save error for this file ends up here. Only the
                    ' exception is logged, and the loop moves on to the next file.
                    WriteLogMensajes(ex.ToString)
                End Try

            Next

        Catch ex As Exception
            ' Reached when the folder listing itself fails; the mail names the unreachable path.
            WriteLog("Error Intentando acceder a " & PathArchivos & ".  Err:" & ex.ToString)
            Enviarcorreo("", "Importer Tenis/Basket/F1,F3, F4, F13,: Error accediendo a máquina donde buscar archivos", "Comprueba si esta accesible : " & PathArchivosMensajes & ". Error: " & ex.ToString, TIPO_MAIL_1)
        End Try

    End Sub


#End Region

#Region "Eventos Mensajes"

    ''' <summary>
    ''' Puts -1 in the ids and scores and empty strings in the text fields, so values from the
    ''' previous file cannot carry over when reading stops early.
    ''' </summary>
    Sub ResetStrPartidoF13()
        'Inicializamos los valores  
        strPartidoF13.idCmpElvitra = -1
        strPartidoF13.CompeticionElvitra = ""
        strPartidoF13.idPartidoElvitra = -1
        strPartidoF13.idSeasonElvitra = -1
        strPartidoF13.Estado = -1
        strPartidoF13.idEq1Elvitra = -1
        strPartidoF13.idEq2Elvitra = -1

        strPartidoF13.home_score = -1
        strPartidoF13.away_score = -1

        strPartidoF13.home_team_short = ""
        strPartidoF13.away_team_short = ""

        strPartidoF13.competition_om = ""

        strPartidoF13.FicheroF13 = ""
        strPartidoF13.game_date = ""
        strPartidoF13.idLang = ""

    End Sub

    ''' <summary>
    ''' A match is processed only when Quavizo_Mensajes_Clientes has a type-2 row for its
    ''' competition and language. On a database error it returns False, clears bConexionMySql and
    ''' mails the error.
    ''' </summary>
    Function CheckIfPartidoF13Valido() As Boolean

        Dim sSql As String
        Dim matches As Recordset
        Dim ex As Exception

        ' The ? placeholders are bound in order by CrearComando, first the competition id and then
        ' the language; message_type 2 is written into the text.
        sSql = "SELECT competition_id FROM Quavizo_Mensajes_Clientes WHERE competition_id = ?"
        sSql = sSql & " AND lang_id = ?"
        sSql = sSql & " AND message_type = " & Trim(2)

        matches = New Recordset


        Try
            matches.Open(CrearComando(sSql, strPartidoF13.idCmpElvitra, strPartidoF13.idLang))
            ' Any matching row is enough; the number of client rows for the competition does not
            ' matter here.
            If Not matches.EOF Then
                'Hay información de la competición en la tabla Quavizo_Mensajes_Clientes
                CheckIfPartidoF13Valido = True
            Else
                CheckIfPartidoF13Valido = False
            End If
            matches.Close()
            matches = Nothing
        Catch ex
            bConexionMySql = False
            WriteLogMensajes("CheckIfPartidoF13Valido: Err: " & ex.ToString)
            Enviarcorreo("", "Tenis/basket/F13 Importer, ERROR Importando archivos F13", "Errror intentando comprobar si hay que enviar mensajes de una competición, error: " & ex.ToString, TIPO_MAIL_2)
            CheckIfPartidoF13Valido = False
        End Try

    End Function

    ''' <summary>
    ''' Opens an updatable recordset of this game's type-2 rows in the current language and sets
    ''' borrado = 1 on each, updating row by row. An error is logged and rethrown, so
    ''' CargarArchivosF13 stops the file before any event is rewritten.
    ''' </summary>
    Sub MarcarEventosPartido()

        Dim sSql As String
        Dim matches As Recordset


        Try
            sSql = "SELECT borrado FROM Quavizo_Mensajes WHERE game_id = ?"
            sSql = sSql & " AND lang_id = ?"
            sSql = sSql & " AND message_type = " & Trim(2)

            matches = New Recordset
            matches.Open(CrearComando(sSql, strPartidoF13.idPartidoElvitra, strPartidoF13.idLang), , 2, 3)

            Do While Not matches.EOF


                matches.Fields("borrado").Value = 1
                matches.Update()
                matches.MoveNext()
            Loop

            matches.Close()
            matches = Nothing

        Catch ex As Exception
            bConexionMySql = False
            WriteLogMensajes("MarcarEventosPartido: Err: " & ex.ToString)
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' Inserts or refreshes one event row in Quavizo_Mensajes from strPartidoF13 and
    ''' strMensajeF13, which must be filled before the call. Errors clear bConexionMySql, are
    ''' logged and are passed on to the caller.
    ''' </summary>
    Sub GrabarEvento()

        Dim sSql As String
        Dim matches As Recordset
        Dim iUltimoOrden As Integer

        Try

            ' MAX(orden) over the game's type-2 rows in this language, counting rows flagged
            ' borrado, gives the next position: stored orden 1..5 means a new event gets 6. No
            ' rows, or a NULL maximum, gives 0, so the first event gets 1.
            sSql = "SELECT MAX(orden) FROM Quavizo_Mensajes WHERE game_id = ?"
            sSql = sSql & " AND message_type = " & Trim(2)
            sSql = sSql & " AND lang_id = ?"

            matches = New Recordset
            matches.Open(CrearComando(sSql, strPartidoF13.idPartidoElvitra, strPartidoF13.idLang))


            If Not matches.EOF Then
                If Not IsDBNull(matches.Fields(0).Value) Then
                    iUltimoOrden = matches.Fields(0).Value
                Else
                    iUltimoOrden = 0
                End If
            Else
                iUltimoOrden = 0
            End If

            matches.Close()
            matches = Nothing

            ' Looks up the event by game, language and the id from the file; that combination is
            ' treated as the identity of one message row.
            sSql = "SELECT * FROM Quavizo_Mensajes WHERE game_id = ?"
            sSql = sSql & " AND message_type = " & Trim(2)
            sSql = sSql & " AND lang_id = ?"
            sSql = sSql & " AND id = ?"

            matches = New Recordset
            matches.Open(CrearComando(sSql, strPartidoF13.idPartidoElvitra, strPartidoF13.idLang, strMensajeF13.id), , 2, 3)
            ' Only a new row gets orden, the full match data and enviado = 0; an existing row
            ' keeps its orden, scores and sent state.
            If matches.EOF Then
                matches.AddNew()

                'Grabamos los datos del mensaje
                matches.Fields("id").Value = strMensajeF13.id

                ' orden is computed only on insert, so rewriting an existing event never shifts
                ' the position of the others.
                iUltimoOrden = iUltimoOrden + 1
                matches.Fields("orden").Value = iUltimoOrden

                matches.Fields("time").Value = strMensajeF13.time
                matches.Fields("minute").Value = strMensajeF13.minute
                matches.Fields("second").Value = strMensajeF13.second
                matches.Fields("period").Value = strMensajeF13.period
                matches.Fields("comment").Value = strMensajeF13.comment
                matches.Fields("last_modified").Value = strMensajeF13.last_modified
                matches.Fields("message_type").Value = strMensajeF13.message_type
                matches.Fields("type").Value = strMensajeF13.type

                matches.Fields("competition_id").Value = strPartidoF13.idCmpElvitra
                matches.Fields("season_id").Value = strPartidoF13.idSeasonElvitra
                matches.Fields("game_id").Value = strPartidoF13.idPartidoElvitra
                matches.Fields("home_team_id").Value = strPartidoF13.idEq1Elvitra
                matches.Fields("away_team_id").Value = strPartidoF13.idEq2Elvitra
                matches.Fields("home_score").Value = strPartidoF13.home_score
                matches.Fields("away_score").Value = strPartidoF13.away_score
                matches.Fields("game_date").Value = strPartidoF13.game_date
                matches.Fields("lang_id").Value = strPartidoF13.idLang

                ' enviado = 0 puts the row in the queue read by EnviarMensajesPartido; hora_envio
                ' starts out empty.
                matches.Fields("enviado").Value = 0
                matches.Fields("hora_envio").Value = ""

                matches.Fields("home_team_short").Value = strPartidoF13.home_team_short
                matches.Fields("away_team_short").Value = strPartidoF13.away_team_short

                matches.Fields("competition_om").Value = strPartidoF13.competition_om

            End If
            ' Runs for both new and existing rows. An edited comment replaces the stored text, and
            ' borrado returns to 0, undoing MarcarEventosPartido for events still in the file. A
            ' row already sent keeps enviado = 1, so the edited text is not posted again.
            matches.Fields("comment").Value = strMensajeF13.comment
            matches.Fields("borrado").Value = 0
            matches.Update()
            matches.Close()
            matches = Nothing

        Catch ex As Exception
            bConexionMySql = False
            WriteLogMensajes("GrabarEvento: Err: " & ex.ToString)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' iEncodingType 2 writes the file in Encoding.Default, labels it ascii and passes the comment
    ''' through UTF8_To_ANSI. Every other value uses UTF-8 and labels it utf8. The same value is
    ''' passed to EnviarMensajes, which trims the body to match.
    ''' </summary>
    Sub EnviarMensajesPartido(ByVal iEncodingType As Short)

        Dim ex As Exception
        Dim sSql As String
        Dim matches As Recordset
        Dim sResultado As String
        Dim bResult As Boolean
        Dim sHora As String
        Dim szBuffer As String

        Try

            ' Ordering by game_id and then orden sends each game's events in their stored
            ' sequence, and borrado = 0 leaves out events that later files dropped.
            sSql = "SELECT * FROM Quavizo_Mensajes WHERE Enviado = 0 AND Borrado = 0 AND message_type = " & Trim(2) & " ORDER BY game_id, orden"

            matches = New Recordset
            ' Opened directly on bdMySqlM with an updatable cursor, so Enviado can be written back
            ' on the same row after a successful post.
            matches.Open(sSql, bdMySqlM, 2, 3)


            Do While Not matches.EOF

                ' The file name carries hhmmss plus milliseconds, e.g. 140509123 for 14:05:09.123,
                ' which gives each row its own file unless two rows fall in the same millisecond.
                sHora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second) & String.Format("{0:000}", My.Computer.Clock.LocalTime.Millisecond)

                FicheroXmlMensaje = DiscoLocal & "\Drasara\Mensajes\mensaje_" & sHora & ".xml"

                Try
                    'Abrimos el flujo
                    flujo = File.OpenWrite(FicheroXmlMensaje)
                Catch ex
                    WriteLogMensajes("Error abriendo el archivo " & FicheroXmlMensaje & ". Err: " & ex.ToString)
                End Try

                Select Case iEncodingType
                    Case 1
                        ' A StreamWriter with Encoding.UTF8 writes a byte-order mark before the
                        ' text. For the same encoding values, EnviarMensajes drops the first three
                        ' characters of the file it reads back.
                        escritor = New StreamWriter(flujo, Encoding.UTF8)

                    Case 2
                        escritor = New StreamWriter(flujo, Encoding.Default)

                    Case Else
                        escritor = New StreamWriter(flujo, Encoding.UTF8)

                End Select

                ' The whole message is one line with no XML declaration, e.g. <xml><match
                ' team1="ABC" team2="DEF"><event name="status_update" time="…"><filter
                ' value="GOAL_UPDATE"></filter><message lang="eng"
                ' encoding="utf8"><![CDATA[text]]></message></event></match></xml>.
                Linea = "<xml>"
                Linea = Linea & "<match team1=" & """" & Trim(matches.Fields("home_team_short").Value) & """"
                Linea = Linea & " team2=" & """" & Trim(matches.Fields("away_team_short").Value) & """"
                Linea = Linea & ">"

                ' TickCount counts milliseconds since the machine started, so time is a counter
                ' rather than a clock time.
                Linea = Linea & "<event name=" & """" & "status_update" & """" & " time=" & """" & Trim(My.Computer.Clock.TickCount) & """" & ">"

                Linea = Linea & "<filter value="""

                ' end 14 maps to EOM_UPDATE, goal and own goal to GOAL_UPDATE, and every other
                ' stored type (start, end 1 to end 4, postponed) to MATCH_UPDATE.
                Select Case Trim(matches.Fields("type").Value)

                    Case "end 14"

                        Linea = Linea & "EOM_UPDATE"""

                    Case "goal", "own goal"

                        Linea = Linea & "GOAL_UPDATE"""

                    Case Else

                        Linea = Linea & "MATCH_UPDATE"""


                End Select

                Linea = Linea & "></filter>"


                Select Case iEncodingType
                    Case 1
                        Linea = Linea & "<message lang=" & """" & Trim(matches.Fields("lang_id").Value) & """" & " encoding=" & """" & "utf8" & """" & "><![CDATA["
                    Case 2
                        Linea = Linea & "<message lang=" & """" & Trim(matches.Fields("lang_id").Value) & """" & " encoding=" & """" & "ascii" & """" & "><![CDATA["
                    Case Else
                        Linea = Linea & "<message lang=" & """" & Trim(matches.Fields("lang_id").Value) & """" & " encoding=" & """" & "utf8" & """" & "><![CDATA["
                End Select


                Select Case iEncodingType
                    Case 1
                        Linea = Linea & Trim(matches.Fields("comment").Value)
                    Case 2
                        szBuffer = UTF8_To_ANSI(Trim(matches.Fields("comment").Value))
                        Linea = Linea & szBuffer

                    Case Else
                        Linea = Linea & Trim(matches.Fields("comment").Value)
                End Select

                Linea = Linea & "]]></message>"
                Linea = Linea & "</event>"
                Linea = Linea & "</match>"
                Linea = Linea & "</xml>"

                escritor.Write(Linea)

                'Cerramos el writer
                escritor.Close()
                escritor = Nothing

                'Cerramos el flujo
                flujo.Close()

                sResultado = ""

                'Obtenemos los datos de envío del cliente
                bResult = GetDatosEnvio(2, matches.Fields("competition_id").Value, Trim(matches.Fields("lang_id").Value))
                If bResult = True Then
                    'Enviamos el mensaje
                    bResult = EnviarMensajes(strUrlEnvio.url, strUrlEnvio.user, strUrlEnvio.password, FicheroXmlMensaje, sResultado, iEncodingType)

                    If bResult = True Then

                        ' Enviado is set only after a successful post, so a failed row stays
                        ' queued and sends another TIPO_MAIL_2 mail on each later call.
                        matches.Fields("Enviado").Value = 1
                        matches.Update()

                        WriteLogMensajes(" EnviarMensajesPartido, mensaje enviado: url: " & strUrlEnvio.url)
                    Else
                        WriteLogMensajes("ERROR, EnviarMensajesPartido, mensaje NO enviado: url: " & strUrlEnvio.url & ". Resultado de envio: " & sResultado)
                        Enviarcorreo("", "Tenis/basket/F13 Importer. Mensajes Quavizo, mensaje NO Enviado", " URL: " & strUrlEnvio.url & " ERROR: " & sResultado, TIPO_MAIL_2)
                    End If
                End If

                matches.MoveNext()
            Loop

            matches.Close()
            matches = Nothing

        Catch ex
            ' Any error in the query or the loop ends the run and only clears bConexionMySql; rows
            ' already marked sent stay marked.
            bConexionMySql = False
        End Try

    End Sub

#End Region

#Region "Funciones auxiliares"

    ''' <summary>
    ''' Builds an ADO Command on bdMySqlM whose ? placeholders are filled, in order, from valores.
    ''' Each value is trimmed to a string and appended as an input adVarChar whose size is its
    ''' length, but never less than 1. Example: idCmpElvitra 8 becomes "8" with size 1, and an empty
    ''' string still gets size 1.
    ''' </summary>
    Private Function CrearComando(ByVal sSql As String, ByVal ParamArray valores() As Object) As Command
        Dim cmd As New Command
        cmd.ActiveConnection = bdMySqlM
        cmd.CommandText = sSql
        For Each valor As Object In valores
            Dim sValor As String = Trim(valor)
            cmd.Parameters.Append(cmd.CreateParameter("", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, Math.Max(sValor.Length, 1), sValor))
        Next
        Return cmd
    End Function

    ''' <summary>
    ''' Returns the trimmed nbAlias for one item type, Elvitra id and alias number, taking the first
    ''' row when several match. No row gives an empty string; a query error also gives an empty
    ''' string, is logged and clears bConexionMySql.
    ''' </summary>
    Function GetAlias(ByVal idTipoItem As Short, ByVal idItemElvitra As Integer, ByVal idAlias As Short) As String

        Dim sSql As String
        Dim RsAlias As Recordset
        Dim OEx As Exception

        GetAlias = ""

        sSql = "SELECT nbAlias  FROM Alias WHERE idTipoItem = " & Trim(idTipoItem)
        sSql = sSql & " AND idItemElvitra = " & Trim(idItemElvitra)
        sSql = sSql & " AND idAlias = " & Trim(idAlias)

        RsAlias = New Recordset

        Try
            RsAlias.Open(sSql, bdMySqlM)
            If Not RsAlias.EOF Then
                GetAlias = Trim(RsAlias.Fields("nbAlias").Value)
            End If
            RsAlias.Close()
            RsAlias = Nothing

        Catch OEx
            WriteLogMensajes(OEx.ToString)
            bConexionMySql = False
        End Try

    End Function

    ''' <summary>
    ''' sAttr is put directly into the SELECT list and read back by name, so it has to be an Equipos
    ''' column such as abrEquipo. A missing team or an error gives an empty string; an error also
    ''' clears bConexionMySql without logging.
    ''' </summary>
    Function GetAttrEquipo(ByVal idEquipoElvitra As Integer, ByVal sAttr As String) As String

        Dim sSql As String
        Dim matches As Recordset
        Dim ex As Exception

        GetAttrEquipo = ""

        Try
            sSql = "SELECT " & sAttr & " FROM Equipos WHERE idEquipoElvitra = " & Trim(idEquipoElvitra)

            matches = New Recordset
            matches.Open(sSql, bdMySqlM)
            If Not matches.EOF Then
                GetAttrEquipo = Trim(matches.Fields(sAttr).Value)
            End If

            matches.Close()
            matches = Nothing

        Catch ex
            bConexionMySql = False
        End Try

    End Function

    ''' <summary>
    ''' Same lookup keyed on Equipos.idEquipo, which CrearXmlCalendarioQuaviZo fills from the
    ''' calendar's CodigoLocal and CodigoVisitante instead of the Elvitra team id.
    ''' </summary>
    Function GetAttrEquipoGs(ByVal idEquipoGs As Integer, ByVal sAttr As String) As String

        Dim sSql As String
        Dim matches As Recordset
        Dim ex As Exception

        GetAttrEquipoGs = ""

        Try
            sSql = "SELECT " & sAttr & " FROM Equipos WHERE idEquipo = " & Trim(idEquipoGs)

            matches = New Recordset
            matches.Open(sSql, bdMySqlM)
            If Not matches.EOF Then
                GetAttrEquipoGs = Trim(matches.Fields(sAttr).Value)
            End If

            matches.Close()
            matches = Nothing

        Catch ex
            bConexionMySql = False
        End Try

    End Function

    ''' <summary>
    ''' Fills the shared strUrlEnvio from the first Quavizo_Mensajes_Clientes row for the message
    ''' type and competition, filtered by language only when sIdLang is not empty, and returns True
    ''' only if a row was found. Callers read strUrlEnvio right after a True result; after False or
    ''' an error it still holds whatever the previous call left.
    ''' </summary>
    Function GetDatosEnvio(ByVal iTipoMensaje As Short, ByVal idCompe As Integer, ByVal sIdLang As String) As Boolean

        Dim sSql As String
        Dim matches As Recordset
        Dim ex As Exception


        GetDatosEnvio = False

        Try

            If sIdLang = "" Then
                sSql = "SELECT * FROM Quavizo_Mensajes_Clientes WHERE message_type = " & Trim(iTipoMensaje) & " AND competition_id = " & Trim(idCompe)
            Else
                sSql = "SELECT * FROM Quavizo_Mensajes_Clientes WHERE message_type = " & Trim(iTipoMensaje) & " AND competition_id = " & Trim(idCompe) & " AND lang_id='" & Trim(sIdLang) & "'"
            End If

            matches = New Recordset
            matches.Open(sSql, bdMySqlM)

            If Not matches.EOF Then
                strUrlEnvio.cliente = Trim(matches.Fields("customer").Value)
                strUrlEnvio.url = Trim(matches.Fields("url").Value)
                strUrlEnvio.user = Trim(matches.Fields("usuario").Value)
                strUrlEnvio.password = Trim(matches.Fields("password").Value)
                GetDatosEnvio = True
                matches.MoveNext()
            End If

            matches.Close()
            matches = Nothing
        Catch ex
            bConexionMySql = False
        End Try

    End Function

    ''' <summary>
    ''' An empty URL returns False with a message in sRes and a mail. Otherwise the file is read
    ''' back, wrapped as user=…&amp;pwd=…&amp;smsdata=… and handed to HttpPostRequest.HttpMethodGet
    ''' with the credentials and the Quavizo_message: label. True only means the call did not throw;
    ''' sRes is then cleared, so any text the call returned is dropped.
    ''' </summary>
    Function EnviarMensajes(ByVal sUrl As String, ByVal sUser As String, ByVal sPass As String, ByVal szFichero As String, ByRef sRes As String, ByVal iEncoding As Short) As Boolean

        'sUrl: url o ip donde se va a enviar el mensaje
        'sUser: usuario que nos autoriza el envío
        'sPass: password que nos autoriza el envío
        'szFichero : path completo del fichero xml que se va a enviar.

        Dim objPost As HttpPostRequest
        Dim proxy As IWebProxy
        Dim ex As Exception
        Dim szDatosFich As String
        Dim szParam As String

        objPost = New HttpPostRequest

        If sUrl = "" Then
            WriteLogMensajes("Url vacia para el mensaje: " & szFichero)
            Enviarcorreo("", "Tenis/Basket/F13 Importer, ERROR, Url vacia", "EnviarMensajes: La URL de envio esta vacia. Fichero a enviar: " & szFichero, TIPO_MAIL_2)
            EnviarMensajes = False
            sRes = "Url vacia para el mensaje"
            Exit Function
        End If

        proxy = Nothing
        szDatosFich = GetFileInString(szFichero)

        Select Case iEncoding

            Case 1
                ' Mid(…, 4) drops the first three characters, which for encoding 1 and the default
                ' case are the byte-order mark read back by GetFileInString.
                ' CrearXmlCalendarioQuaviZo passes 0, which lands in Case Else and matches its
                ' UTF-8 file. With 2 the file has no mark and is sent whole.
                szDatosFich = "user=" & Trim(sUser) & "&pwd=" & Trim(sPass) & "&smsdata=" & Mid(szDatosFich, 4)

            Case 2
                szDatosFich = "user=" & Trim(sUser) & "&pwd=" & Trim(sPass) & "&smsdata=" & szDatosFich

            Case Else
                szDatosFich = "user=" & Trim(sUser) & "&pwd=" & Trim(sPass) & "&smsdata=" & Mid(szDatosFich, 4)

        End Select

        szParam = "Quavizo_message:"

        Try
            sRes = objPost.HttpMethodGet(sUrl, szDatosFich, proxy, sUser, sPass, szParam, iEncoding)
            EnviarMensajes = True
            sRes = ""
        Catch ex
            EnviarMensajes = False
            sRes = ex.ToString
        End Try

    End Function

#End Region

#Region "Calendario QuaviZo"

    ''' <summary>
    ''' Writes a UTF-8 schedule with one tournament element per distinct competition and season in
    ''' Quavizo_Mensajes_Clientes, and one match element per Calendario row of that competition. It
    ''' then posts the file to the type-1 destination.
    ''' </summary>
    Sub CrearXmlCalendarioQuaviZo()
        'Creamos el fichero XML con el calendario

        Dim szFichero As String
        Dim ex As Exception
        Dim sResultado As String
        Dim bResult As Boolean
        Dim sHora As String
        Dim sCadena As String
        Dim matches As Recordset
        Dim matchesComp As Recordset
        Dim sSql As String

        sHora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second) & String.Format("{0:000}", My.Computer.Clock.LocalTime.Millisecond)

        ' Same hhmmss plus milliseconds naming as the message files, in the same Mensajes folder.
        szFichero = DiscoLocal & "\Drasara\Mensajes\calendario_" & sHora & ".xml"

        Try
            'Abrimos el flujo
            flujo = File.OpenWrite(szFichero)
        Catch ex
            WriteLogMensajes("Error abriendo el archivo " & szFichero & ". Err: " & ex.ToString)
        End Try

        escritor = New StreamWriter(flujo, Encoding.UTF8)

        ' Unlike the one-line message files, the schedule starts with an XML declaration and puts
        ' each element on its own line.
        sCadena = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & " standalone=" & Chr(34) & "yes" & Chr(34) & "?>"

        'Grabamos el fichero XML
        escritor.WriteLine(sCadena)
        sCadena = "<schedule>"
        escritor.WriteLine(sCadena)

        'Si no tenemos información en el calendario no continuamos el proceso
        'Si no tenemos información en el calendario tampoco podemos asignar códigos de
        'producto GS y por lo tanto tampoco podemos importar el fichero de precios.

        bdIC = New ADOconnection

        Try

            'Abrimos la base de datos
            bdIC = New ADOconnection
            ' The calendar is a separate database opened into bdInfCal. If it fails to open, a
            ' message box is shown, a mail goes out, and the file is closed holding only the
            ' declaration and <schedule>; it is never posted.
            bdInfCal = bdIC.OpenDatabase(Unidad_Servidor, "\Drasara\Basesdatos\", "drasaracalendario", 5) 'Conexión ODBC

        Catch ex
            MsgBox("No se puede abrir  " & Unidad_Servidor & "\Drasara\Basesdatos\drasaracalendario.mdb. Err:" & ex.ToString)
            Enviarcorreo("", "Tenis/basket/F13 Importer, ERROR generando calendario para QuaviZo", "Tenis/basket/F13 Importer, ERROR generando calendario para QuaviZo. error: " & ex.ToString, TIPO_MAIL_2)
            escritor.Close()
            escritor = Nothing
            flujo.Close()
            Exit Sub
        End Try

        Try
        'Obtenemos las competiciones que tenemos activas en las tabla de quavizo
        sSql = "SELECT DISTINCT competition_id, season_id FROM  Quavizo_Mensajes_Clientes WHERE competition_id > 0"
        matchesComp = New Recordset
        matchesComp.Open(sSql, bdMySqlM)

        Do While Not matchesComp.EOF

            ' Maps the Elvitra competition and season to the local idCompe. An unknown pair gives
            ' -1, which normally leaves the tournament element with no matches.
            strCalendarioCompe.idCompe = GetCompeticionID(matchesComp.Fields("competition_id").Value, matchesComp.Fields("season_id").Value)
            strCalendarioCompe.idCompeElvitra = matchesComp.Fields("competition_id").Value
            strCalendarioCompe.idSeason = matchesComp.Fields("season_id").Value

            strCalendarioCompe.Competition_om = GetAlias(5, strCalendarioCompe.idCompeElvitra, 1) & "_" & Trim(strCalendarioCompe.idSeason)

            sCadena = "<tournament name=" & """" & strCalendarioCompe.Competition_om & """" & ">"
            escritor.WriteLine(sCadena)

            ' Matches come in date order, with idCal breaking ties, so same-day games keep a
            ' stable order.
            sSql = "SELECT idCal, CodigoLocal, CodigoVisitante, Fecha, Hora FROM Calendario WHERE Codigo = " & Trim(strCalendarioCompe.idCompe) & " ORDER BY Fecha, idCal"

            matches = New Recordset
            matches.Open(sSql, bdInfCal)

            Do While Not matches.EOF

                'Obtenemos los datos del partido
                strPartidoCalendario.idCal = matches.Fields("idCal").Value
                strPartidoCalendario.home_team_gs_id = matches.Fields("CodigoLocal").Value
                strPartidoCalendario.away_team_gs_id = matches.Fields("CodigoVisitante").Value
                ' Null dates and times become empty strings, which GetFechaHora turns into a
                ' date-only value or an empty start_time.
                If Not IsDBNull(matches.Fields("Fecha").Value) Then
                    strPartidoCalendario.fecha = matches.Fields("Fecha").Value
                Else
                    strPartidoCalendario.fecha = ""
                End If
                If Not IsDBNull(matches.Fields("Hora").Value) Then
                    strPartidoCalendario.hora = matches.Fields("Hora").Value
                Else
                    strPartidoCalendario.hora = ""
                End If

                strPartidoCalendario.home_team_short = GetAttrEquipoGs(strPartidoCalendario.home_team_gs_id, "abrEquipo")
                strPartidoCalendario.away_team_short = GetAttrEquipoGs(strPartidoCalendario.away_team_gs_id, "abrEquipo")


                sCadena = "<match>"
                escritor.WriteLine(sCadena)
                ' Example: short names ABC and DEF with idCal 42 give ABC_VS_DEF_MATCH42; missing
                ' short names still give _VS__MATCH42, so idCal alone keeps the name unique.
                sCadena = "<match_name>" & strPartidoCalendario.home_team_short & "_VS_" & strPartidoCalendario.away_team_short & "_MATCH" & Trim(strPartidoCalendario.idCal) & "</match_name>"
                escritor.WriteLine(sCadena)
                sCadena = "<first_team>" & strPartidoCalendario.home_team_short & "</first_team>"
                escritor.WriteLine(sCadena)
                sCadena = "<second_team>" & strPartidoCalendario.away_team_short & "</second_team>"
                escritor.WriteLine(sCadena)
                sCadena = "<start_time>" & GetFechaHora(strPartidoCalendario.fecha, strPartidoCalendario.hora) & "</start_time>"
                escritor.WriteLine(sCadena)

                sCadena = "</match>"
                escritor.WriteLine(sCadena)

                matches.MoveNext()
            Loop
            sCadena = "</tournament>"
            escritor.WriteLine(sCadena)

            matches.Close()
            matches = Nothing

            matchesComp.MoveNext()
        Loop

        matchesComp.Close()
        matchesComp = Nothing

        sCadena = "</schedule>"
        escritor.WriteLine(sCadena)
        Catch ex
            escritor.Close()
            flujo.Close()
            If Not IsNothing(bdInfCal) Then bdInfCal.Close()
            Throw
        End Try

        'Cerramos el writer
        escritor.Close()
        escritor = Nothing

        'Cerramos el flujo
        flujo.Close()

        If Not IsNothing(bdInfCal) Then bdInfCal.Close()
        bdIC = Nothing

        ' The schedule destination is the type-1 client row for competition -1, with no language
        ' filter.
        bResult = GetDatosEnvio(1, -1, "")
        sResultado = ""

        If bResult = True Then
            'Enviamos el fichero
            bResult = EnviarMensajes(strUrlEnvio.url, strUrlEnvio.cliente, strUrlEnvio.password, szFichero, sResultado, 0)

            If bResult = True Then
                WriteLogMensajes("CrearXmlCalendarioQuaviZo, Calendario enviado: url: " & strUrlEnvio.url)
            Else
                WriteLogMensajes("ERROR, CrearXmlCalendarioQuaviZo, Calendario NO enviado: url: " & strUrlEnvio.url & ". Resultado de envio: " & sResultado)
                Enviarcorreo("", "Tenis/basket/F13 Importer. Mensajes Quavizo NO se puede enviar Calendario", " URL: " & strUrlEnvio.url & " ERROR: " & sResultado, TIPO_MAIL_2)
            End If
        Else
            WriteLogMensajes("Tenis/basket/F13 Importer, CrearXmlCalendarioQuaviZo. Mensajes Quavizo NO se puede enviar Calendario. No existe URL de envio configurada para enviar este tipo de archivo (Tabla QuaviZo_Mensajes_Clientes, message_type = 1")
            Enviarcorreo("", "Tenis/basket/F13 Importer. Mensajes Quavizo NO se puede enviar Calendario", "No existe URL de envio configurada para enviar este tipo de archivo (Tabla QuaviZo_Mensajes_Clientes, message_type = 1", TIPO_MAIL_2)
        End If


    End Sub

    ''' <summary>
    ''' Returns the local idCompe for an Elvitra competition and season, or -1 when there is no row
    ''' or the query fails; a failure also clears bConexionMySql.
    ''' </summary>
    Function GetCompeticionID(ByVal idCompeElvitra As Integer, ByVal idSeason As Integer) As Integer

        Dim sSql As String
        Dim matches As Recordset
        Dim ex As Exception

        GetCompeticionID = -1

        Try
            sSql = "SELECT idCompe FROM Competiciones WHERE idCompeElvitra = " & Trim(idCompeElvitra) & " AND Temporada = " & Trim(idSeason)

            matches = New Recordset
            matches.Open(sSql, bdMySqlM)

            If Not matches.EOF Then
                GetCompeticionID = Trim(matches.Fields("idCompe").Value)
            End If

            matches.Close()
            matches = Nothing

        Catch ex
            bConexionMySql = False
        End Try

    End Function

    ''' <summary>
    ''' Turns a calendar date (year in characters 1-4, month 5-6, day 7-8) and an HHmm time into UTC
    ''' text using this machine's time zone. Example: on a machine one hour ahead of UTC, time 2130
    ''' gives yyyy-mm-dd 20:30:00, and the day moves back when the shift crosses midnight. With no
    ''' time, only yyyy-mm-dd is returned, unconverted; with no date, the result is empty.
    ''' </summary>
    Function GetFechaHora(ByVal sFecha As String, ByVal sHora As String) As String

        Dim iAnyo As Short
        Dim iMes As Short
        Dim iDia As Short
        Dim iHora As Short
        Dim iMin As Short
        Dim iSeg As Short = 0
        Dim dtHoraGMT As Date
        Dim sFechaUTC As String
        Dim dtFechaHora As Date
        Dim dtLocal As Date

        GetFechaHora = ""

        'El calendario en MySql lo tenemos en horario con GMR+1
        'El horario MySql en el servidor VPS esta en GMT+2
        'Cambiamos el valor a XML en fomato GMT

        If sFecha <> "" Then

            ' CShort throws on non-numeric parts, and nothing here catches it, so a malformed date
            ' or time reaches the caller's Catch.
            iAnyo = CShort(Mid(sFecha, 1, 4))
            iMes = CShort(Mid(sFecha, 5, 2))
            iDia = CShort(Mid(sFecha, 7, 2))

            sFechaUTC = Mid(sFecha, 1, 4) & "-" & Mid(sFecha, 5, 2) & "-" & Mid(sFecha, 7, 2)

            If sHora <> "" Then

                iHora = CShort(Mid(sHora, 1, 2))
                iMin = CShort(Mid(sHora, 3, 2))
                iSeg = 0

                dtFechaHora = New Date(iAnyo, iMes, iDia, iHora, iMin, iSeg)
                dtLocal = dtFechaHora

                ' The Date built above has no kind set, so ConvertTime treats it as local time and
                ' shifts it by the local offset in force on that date, including daylight saving.
                dtHoraGMT = TimeZoneInfo.ConvertTime(dtLocal, TimeZoneInfo.Local, TimeZoneInfo.Utc)

                GetFechaHora = String.Format("{0:0000}", dtHoraGMT.Year) & "-" & String.Format("{0:00}", dtHoraGMT.Month) & "-" & String.Format("{0:00}", dtHoraGMT.Day)

                GetFechaHora = GetFechaHora & " " & String.Format("{0:00}", dtHoraGMT.Hour) & ":" & String.Format("{0:00}", dtHoraGMT.Minute) & ":" & "00"
            Else
                GetFechaHora = sFechaUTC
            End If


        End If

    End Function

#End Region

    ''' <summary>
    ''' Reads the whole file as bytes and decodes them with Encoding.Default, whatever encoding the
    ''' file was written in. A UTF-8 byte-order mark therefore comes back as leading characters,
    ''' which EnviarMensajes strips.
    ''' </summary>
    Function GetFileInString(ByVal szfile As String) As String

        Dim tempFileBytes() As Byte
        Dim szContenidoFichero As String
        Dim codificacion As System.Text.Encoding = System.Text.Encoding.Default


        'Leemos el contenido del fichero
        tempFileBytes = My.Computer.FileSystem.ReadAllBytes(szfile)

        szContenidoFichero = ""
        'Insertamos el fichero en la estructura
        szContenidoFichero = codificacion.GetString(tempFileBytes)

        GetFileInString = szContenidoFichero

    End Function

#Region "Importar Mensajes Noticia"

    ''' <summary>
    ''' Queues news titles for client 128 as message_type 3 rows, one row per allowed country found
    ''' for each news item. season_id 1000 marks these rows, and game_id and id both hold the news
    ''' id. The highest game_id among season-1000 rows is the watermark: with 500 stored, only news
    ''' 501 onward is read.
    ''' </summary>
    Sub ImportarMensajesQuaviZoDesdeNoticias()

        Dim idx As Short
        Dim iCliente As Short = 128
        Dim iUltimaNoticia As Integer
        Dim matchesNoticiasEnviadas As Recordset
        Dim matches As Recordset
        Dim sIdProtagonistas As String
        Dim sSql As String
        Dim sProtagonista() As String
        Dim ex As Exception

        Try

            sSql = "SELECT MAX(game_id) FROM Quavizo_Mensajes WHERE season_id = 1000"
            matches = New Recordset
            matches.Open(sSql, bdMySqlM)

            If Not matches.EOF Then
                If Not IsDBNull(matches.Fields(0).Value) Then
                    iUltimaNoticia = matches.Fields(0).Value
                Else
                    iUltimaNoticia = 0
                End If
            Else
                iUltimaNoticia = 0
            End If

            matches.Close()
            matches = Nothing

            ' News rows use season 1000, so none of them are loaded here; the recordset serves as
            ' the updatable target for AddNew.
            sSql = "SELECT * FROM Quavizo_Mensajes WHERE season_id < -1"

            matchesNoticiasEnviadas = New Recordset
            matchesNoticiasEnviadas.Open(sSql, bdMySqlM, 2, 3)


            ' Joins each client news item to its title by idNoticia; only items above the
            ' watermark are taken.
            sSql = "SELECT Noticias_ClientesNoticias.idNoticia, Noticias.Titulo FROM Noticias_ClientesNoticias, Noticias"
            sSql = sSql & " WHERE idClienteMaster =" & Trim(iCliente)
            sSql = sSql & " AND Noticias_ClientesNoticias.idNoticia > " & Trim(iUltimaNoticia)
            sSql = sSql & " AND Noticias_ClientesNoticias.idNoticia = Noticias.idNoticia"

            matches = New Recordset

            matches.Open(sSql, bdMySqlM)


            'Obtenemos las noticias del cliente posteriores a la última cargada
            Do While Not matches.EOF

                sIdProtagonistas = GetPaisesNoticia(matches.Fields("idNoticia").Value)

                'Si no existen paises para la noticia no la incluimos en la tabla quavizo_mensajes
                If sIdProtagonistas = "" Then
                    GoTo LeerSiguiente
                End If

                'Ponemos los paises en la estructura
                sProtagonista = Split(sIdProtagonistas, ",")

                'Metemos los datos en la tabla del importador
                For idx = 0 To UBound(sProtagonista)

                    matchesNoticiasEnviadas.AddNew()
                    matchesNoticiasEnviadas.Fields("season_id").Value = 1000
                    matchesNoticiasEnviadas.Fields("game_id").Value = matches.Fields("idNoticia").Value
                    matchesNoticiasEnviadas.Fields("message_type").Value = 3
                    matchesNoticiasEnviadas.Fields("competition_id").Value = 0

                    ' orden numbers the countries of one item from 1: a list of trivia_Elvitra-ARG
                    ' and trivia_Elvitra-MEX gives two rows, with orden 1 and 2 and each tag in
                    ' home_team_short.
                    matchesNoticiasEnviadas.Fields("orden").Value = idx + 1

                    matchesNoticiasEnviadas.Fields("home_team_id").Value = 0
                    matchesNoticiasEnviadas.Fields("away_team_id").Value = 0
                    matchesNoticiasEnviadas.Fields("home_score").Value = 0
                    matchesNoticiasEnviadas.Fields("away_score").Value = 0
                    matchesNoticiasEnviadas.Fields("game_date").Value = ""
                    matchesNoticiasEnviadas.Fields("lang_id").Value = "eng"

                    matchesNoticiasEnviadas.Fields("id").Value = matches.Fields("idNoticia").Value
                    matchesNoticiasEnviadas.Fields("type").Value = 0
                    matchesNoticiasEnviadas.Fields("time").Value = ""
                    matchesNoticiasEnviadas.Fields("period").Value = 0
                    matchesNoticiasEnviadas.Fields("minute").Value = 0
                    matchesNoticiasEnviadas.Fields("second").Value = 0
                    matchesNoticiasEnviadas.Fields("last_modified").Value = ""
                    matchesNoticiasEnviadas.Fields("comment").Value = Trim(matches.Fields("Titulo").Value)
                    matchesNoticiasEnviadas.Fields("borrado").Value = 0
                    matchesNoticiasEnviadas.Fields("enviado").Value = 0
                    matchesNoticiasEnviadas.Fields("hora_envio").Value = ""

                    matchesNoticiasEnviadas.Fields("home_team_short").Value = sProtagonista(idx)
                    matchesNoticiasEnviadas.Fields("away_team_short").Value = ""

                    matchesNoticiasEnviadas.Fields("competition_om").Value = ""

                    ' A notification mail is sent for each country row before Update writes it.
                    Enviarcorreo("", "Tenis/basket/F13/F4 Importer, Mensage Quavizo Importado.", "Un mensaje Quavizo ha sido importado desde Noticias y puesto en la cola de envios. Pais destino: " & Trim(matchesNoticiasEnviadas.Fields("home_team_short").Value) & vbCrLf & ". Mensaje: " & Trim(matchesNoticiasEnviadas.Fields("comment").Value), TIPO_MAIL_2)
                    matchesNoticiasEnviadas.Update()
                Next idx
LeerSiguiente:
                matches.MoveNext()

            Loop

            matches.Close()
            matches = Nothing

            matchesNoticiasEnviadas.Close()
            matchesNoticiasEnviadas = Nothing
        Catch ex
            ' Any error stops the import and is logged and mailed; rows already updated stay in
            ' the table.
            WriteLogMensajes("Tenis/basket/F13 Importer, ImportarMensajesQuaviZoDesdeNoticias: " & ex.ToString)
            Enviarcorreo("", "Tenis/basket/F13 Importer, Error Importando Mensajes QuaviZo Desde Noticias", ex.ToString, TIPO_MAIL_2)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a comma-separated list of tags for the allowed country codes among the news item's
    ''' Noticias_Protagonistas rows, in row order; other codes are ignored and repeated codes are
    ''' kept. Example: rows MEX, XYZ, ARG give trivia_Elvitra-MEX,trivia_Elvitra-ARG. URY maps to
    ''' the -URU tag. There is no Try, so errors go to the caller.
    ''' </summary>
    Function GetPaisesNoticia(ByVal idNoticia As Integer) As String

        Dim sSql As String
        Dim matches As Recordset
        GetPaisesNoticia = ""

        sSql = "SELECT * FROM Noticias_Protagonistas WHERE idNoticia = " & Trim(idNoticia)
        matches = New Recordset

        matches.Open(sSql, bdMySqlM)


        Do While Not matches.EOF

            ' The first allowed code starts the list without a comma, and each later one is
            ' appended with a leading comma, so Split in the caller yields exactly the tags.
            If GetPaisesNoticia = "" Then

                'Solo tomamos el código de pais de los siguientes, los demás los desechamos
                'ARG Argentina
                'COL Colombia
                'MEX México
                'PER Perú
                'URY Uruguay
                'VEN Venezuela

                Select Case Trim(matches.Fields("nbProtagonista").Value)

                    Case "ARG"

                        GetPaisesNoticia = "trivia_Elvitra-ARG"

                    Case "COL"

                        GetPaisesNoticia = "trivia_Elvitra-COL"

                    Case "MEX"

                        GetPaisesNoticia = "trivia_Elvitra-MEX"

                    Case "URY"

                        GetPaisesNoticia = "trivia_Elvitra-URU"

                    Case "VEN"

                        GetPaisesNoticia = "trivia_Elvitra-VEN"

                    Case "PER"

                        GetPaisesNoticia = "trivia_Elvitra-PER"

                End Select

            Else

                Select Case Trim(matches.Fields("nbProtagonista").Value)

                    Case "ARG"

                        GetPaisesNoticia = GetPaisesNoticia & ",trivia_Elvitra-ARG"

                    Case "COL"

                        GetPaisesNoticia = GetPaisesNoticia & ",trivia_Elvitra-COL"

                    Case "MEX"

                        GetPaisesNoticia = GetPaisesNoticia & ",trivia_Elvitra-MEX"

                    Case "URY"

                        GetPaisesNoticia = GetPaisesNoticia & ",trivia_Elvitra-URU"

                    Case "VEN"

                        GetPaisesNoticia = GetPaisesNoticia & ",trivia_Elvitra-VEN"

                    Case "PER"

                        GetPaisesNoticia = GetPaisesNoticia & ",trivia_Elvitra-PER"

                End Select

            End If
            matches.MoveNext()
        Loop

        matches.Close()
        matches = Nothing

    End Function

#End Region

    ''' <summary>
    ''' Same lookup as GetAlias, but keyed on Alias.idItem instead of idItemElvitra; no row or a
    ''' query error gives an empty string, and an error is logged and clears bConexionMySql.
    ''' </summary>
    Function GetAliasUsandoCodGs(ByVal idTipoItem As Short, ByVal idItem As Integer, ByVal idAlias As Short) As String

        Dim sSql As String
        Dim RsAlias As Recordset
        Dim OEx As Exception

        GetAliasUsandoCodGs = ""

        sSql = "SELECT nbAlias  FROM Alias WHERE idTipoItem = " & Trim(idTipoItem)
        sSql = sSql & " AND idItem = " & Trim(idItem)
        sSql = sSql & " AND idAlias = " & Trim(idAlias)

        RsAlias = New Recordset

        Try
            RsAlias.Open(sSql, bdMySqlM)
            If Not RsAlias.EOF Then
                GetAliasUsandoCodGs = Trim(RsAlias.Fields("nbAlias").Value)
            End If
            RsAlias.Close()
            RsAlias = Nothing

        Catch OEx
            WriteLogMensajes(OEx.ToString)
            bConexionMySql = False
        End Try

    End Function

End Module

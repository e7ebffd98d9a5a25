' Imports Elvitra F4 XML files that hold pre-match editorial reports, stores the qualifying
' reports as message_type 3 rows in Quavizo_Mensajes, and later sends each pending row as a small
' XML message file. CargarArchivosF4 scans the input folder and, for each file, resets the shared
' strF4 record. ImportarF4 then reads the match header into strF4, checks the team alias and
' client-language tables, and inserts rows through IncluirTriviaEnMensajes, after which the file
' is archived under folders built from strF4. EnviarMensajesF4 works separately from the table,
' writing one file per team tag and recording each outcome in Enviado. strF4 must be filled by
' ImportarF4 before the insert and archive steps read it.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Web
Imports System.Data
Imports System.Math
Imports ADODB

Module Mdl_F4
    ''' <summary>
    ''' Holds the parsed document of the file being imported; ImportarF4 loads a new one for each
    ''' file.
    ''' </summary>
    Dim XmlFileEv As XmlDocument
    ''' <summary>
    ''' Reused first for the Match nodes and then for the Editorial nodes of the same document.
    ''' </summary>
    Dim XmlEvents As XmlNodeList
    Dim xmlPar As XmlNodeList
    Dim xmlItem As XmlNodeList
    ''' <summary>
    ''' Path of the message file most recently written by EnviarMensajesF4, which is the path handed
    ''' to EnviarMensajes.
    ''' </summary>
    Dim FicheroXmlMensajeF4 As String

    ''' <summary>
    ''' Kept at module level so the error handler in EnviarMensajesF4 can close whatever stream and
    ''' writer were open when the failure happened.
    ''' </summary>
    Dim stream As IO.Stream
    Dim streamWriter As IO.StreamWriter
    ''' <summary>
    ''' Accumulates the XML text of one message before it is written as a single line.
    ''' </summary>
    Dim Linea As String

    ''' <summary>
    ''' Processes each file named elvitra*.xml in the top level of PathArchivosMensajesF4, one at a
    ''' time. GetFiles returns the whole list before the loop starts, so moving files inside the
    ''' loop does not disturb the iteration. Any exception that escapes a step, such as a folder
    ''' that cannot be created while archiving, ends the loop for the remaining files and is
    ''' reported by log and mail as a folder access error.
    ''' </summary>
    Sub CargarArchivosF4()
        Dim File As String
        Dim iRes As Integer
        Dim OrgFileName As String
        Dim oOption As FileIO.SearchOption
        Dim szFilter As String

        ' szFilter holds only the folder path; the name pattern is passed separately to GetFiles.
        szFilter = PathArchivosMensajesF4
        Dim currentDir As String = szFilter


        Try



            For Each foundFile As String _
          In My.Computer.FileSystem.GetFiles(currentDir,
          FileIO.SearchOption.SearchTopLevelOnly, "elvitra*.xml")

                File = foundFile

                ' The name returned by RenombrarMoverArchivoF4, not the scanned name, is the one
                ' that gets imported and then archived.
                OrgFileName = RenombrarMoverArchivoF4(File)

                'Colocamos nombre de Usuario para el Log Out de GESMAD
                FechaHora = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
                ' FechaHora becomes a zero-padded yyyyMMdd-HHmmss stamp; a time of 9:05:07 gives
                ' the suffix 090507.
                FechaHora = FechaHora & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
                Maquina = My.Computer.Name
                ' usr joins the stamp, a fixed importer tag and the machine name, and is rebuilt
                ' for each file.
                usr = FechaHora & "-OE_MENSAJES_IMPORTER-" & Maquina

                ' Clearing strF4 first stops the previous file's values from carrying over.
                ' The archive folder is built from idCompeElvitra and game_id, so a file that
                ' fails before they are read is moved to Procesados\F4\-1\-1.
                Call ResetStrPartidoF4()
                Call WriteLogMensajes("CargarArchivoF4. Se ve a cargar el archivo" & OrgFileName)
                ' The result is 0 when reports were processed, 100 when neither team has an alias,
                ' and 1000 when the file cannot be loaded or lacks the expected structure. The
                ' archive step below runs whatever the code is.
                iRes = ImportarF4(OrgFileName)

                ' Archiving reads strF4.idCompeElvitra and strF4.game_id, so it must run after
                ' ImportarF4 and before the next reset.
                Call MoverArchivoDirectorioProcesadosF4(OrgFileName)
            Next foundFile

        Catch ex As Exception
            WriteLog("Error Intentando acceder a " & szFilter & ".  Err:" & ex.ToString)
            Enviarcorreo("", "Importer Tenis/Basket/F1,F3, F4, F13,: Error accediendo a máquina donde buscar archivos", "Comprueba si esta accesible : " & Mdl_Globales.PathArchivosMensajesF4 & ". Error: " & ex.ToString, TIPO_MAIL_1)
        End Try

        Exit Sub

    End Sub


    ''' <summary>
    ''' Returns strF4 to its sentinel state, with empty strings for the names and date and -1 for
    ''' each id. home_f4_alias and away_f4_alias are not reset, so they keep the previous match's
    ''' values until ImportarF4 reaches its alias step.
    ''' </summary>
    Sub ResetStrPartidoF4()
        strF4.away_team = ""
        strF4.home_team = ""
        strF4.away_team_id = -1
        strF4.home_team_id = -1
        strF4.game_date = ""
        strF4.game_id = -1
        strF4.Competition = ""
        strF4.idCompeElvitra = -1
        strF4.idSeasonElvitra = -1
    End Sub

    ''' <summary>
    ''' Loads one F4 file and decides step by step whether it yields any messages. It reads the
    ''' match attributes into strF4 and checks that at least one team has an alias 60 row. Then, for
    ''' each Editorial language that a client subscribes to, it inserts that language's Pre-match
    ''' report entries. It returns 1000 on a load or structure failure, 100 when no team has an
    ''' alias, and otherwise the default 0.
    ''' </summary>
    Function ImportarF4(ByVal szElvitraF4 As String) As Short
        Dim i As Short, lI As Short, iNumMatch As Short
        Dim sIdioma As String, sTypeDesc As String
        'Cargamos el archivo de datos
        Try
            ' A new XmlDocument is created for each file. A missing file or malformed XML lands in
            ' this first handler, which logs, mails and returns 1000 before strF4 is touched.
            XmlFileEv = New XmlDocument
            XmlFileEv.Load(szElvitraF4)
        Catch ex As Exception
            WriteLogFutbol("Error, ImportarF4, Err: " & ex.ToString)
            Enviarcorreo("", "Importar archivos F1,F3, F4 de futbol, Error importando F4, ElvitraFacts", "Error importando el archivo: " & szElvitraF4 & ". ERR: " & ex.ToString, TIPO_MAIL_2)
            ImportarF4 = 1000
            Exit Function
        End Try


        ' This handler covers the match header. A missing Match root or attribute makes
        ' SelectSingleNode return Nothing, and reading .Value on that throws.
        Try

            'Obtenemos el Nombre de los nodos principales
            XmlEvents = XmlFileEv.SelectNodes("Match")
            iNumMatch = CShort(XmlEvents.Count)

            ' Only the first Match element is read, and its attributes fill strF4 in this order,
            ' so a failure part-way leaves the earlier fields set. For example, a file with
            ' competition_id but no game_id attribute keeps game_id at -1 and is archived under
            ' Procesados\F4\<competition>\-1.
            strF4.idCompeElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_id").Value)
            strF4.idSeasonElvitra = Trim(XmlEvents.Item(0).SelectSingleNode("@season_id").Value)
            strF4.Competition = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_name").Value)

            strF4.home_team_id = Trim(XmlEvents.Item(0).SelectSingleNode("@home_id").Value)
            strF4.away_team_id = Trim(XmlEvents.Item(0).SelectSingleNode("@away_id").Value)
            strF4.home_team = Trim(XmlEvents.Item(0).SelectSingleNode("@home_team").Value)
            strF4.away_team = Trim(XmlEvents.Item(0).SelectSingleNode("@away_team").Value)
            strF4.game_date = Trim(XmlEvents.Item(0).SelectSingleNode("@game_date").Value)
            strF4.game_id = Trim(XmlEvents.Item(0).SelectSingleNode("@game_id").Value)

            ' Releases the node list; XmlEvents is reused below for the Editorial nodes.
            XmlEvents = Nothing


            ' Reports are only examined when CheckSiHayQueEnviarMensagesEstePartido finds an alias
            ' 60 row for the home or the away team id.
            If CheckSiHayQueEnviarMensagesEstePartido() Then
                'Comprobamos para cada mensaje si lo tenemos que insertar en Quavizo_Mensajes, para esto miramos si existe algun mensaje en 
                'Quavizo_Mensajes_Clientes con lang_id = al mensaje que queremos enviar.
                Try

                    ' The aliases are stored in strF4 for this match; IncluirTriviaEnMensajes
                    ' looks them up again itself when it builds a row.
                    strF4.home_f4_alias = GetAliasFromAliasTable(strF4.home_team_id, 60)
                    strF4.away_f4_alias = GetAliasFromAliasTable(strF4.away_team_id, 60)

                    ' Each Editorial child of Match carries one language in its lang attribute and
                    ' groups the Report nodes for that language.
                    XmlEvents = XmlFileEv.SelectNodes("Match/Editorial")
                    For i = 0 To (XmlEvents.Count - 1)
                        sIdioma = Trim(XmlEvents.Item(i).SelectSingleNode("@lang").Value)
                        ' One database query runs per Editorial; a language with no client row for
                        ' this competition and season is skipped without error.
                        If EnviarTriviaEnEsteIdioma(sIdioma) Then
                            xmlPar = XmlEvents.Item(i).SelectNodes("Report")
                            For lI = 0 To (xmlPar.Count - 1)
                                ' A Report without a type attribute throws here. The inner handler
                                ' then ends the loop over all remaining Editorials and returns
                                ' 1000, while rows already inserted for earlier reports stay in
                                ' the table.
                                sTypeDesc = Trim(xmlPar.Item(lI).SelectSingleNode("@type").Value)
                                ' The comparison is exact and case-sensitive, so only reports
                                ' typed exactly Pre-match report become messages.
                                If sTypeDesc = "Pre-match report" Then
                                    Call IncluirTriviaEnMensajes(xmlPar(lI), sIdioma)
                                End If
                            Next
                            xmlPar = Nothing
                        End If
                    Next i
                    XmlEvents = Nothing

                Catch ex As Exception
                    WriteLogFutbol("ImportarF4: El archivo xml: " & Trim(szElvitraF4) & " No tiene la estructura esperada. ERR: " & ex.ToString)
                    ' Unlike the load failure, this path logs the error but sends no mail.
                    ImportarF4 = 1000
                End Try

            Else
                ' 100 marks a match that was skipped because neither team has alias 60; no rows
                ' are written.
                ImportarF4 = 100
            End If
            XmlFileEv = Nothing
        Catch ex As Exception
            WriteLogFutbol("ImportarF4: El archivo xml: " & Trim(szElvitraF4) & " No tiene la estructura esperada. ERR: " & ex.ToString)
            ImportarF4 = 1000
        End Try
    End Function


    ''' <summary>
    ''' Returns True when the Alias table has at least one row with idTipoItem 2 and idAlias 60 for
    ''' either team id in strF4. A database error returns False, so the match is skipped, and clears
    ''' bConexionMySql after logging and mailing.
    ''' </summary>
    Function CheckSiHayQueEnviarMensagesEstePartido() As Boolean
        Dim sSQL As String
        Dim Rs As Recordset
        Try

            'Comprobamos si alguno de los dos equipos tiene alias para el envio de mensajes
            sSQL = "SELECT * FROM Alias WHERE idTipoItem = 2 "

            sSQL = sSQL & " AND idAlias = " & Trim(60)
            ' With a home id of 12 and an away id of 34, the condition reads idItemElvitra = 12 OR
            ' idItemElvitra = 34.
            sSQL = sSQL & " AND (idItemElvitra = " & Trim(strF4.home_team_id) & " OR idItemElvitra = " & Trim(strF4.away_team_id) & ")"


            Rs = New ADODB.Recordset
            ' The recordset is only tested for EOF, so a single matching row is enough.
            Rs.Open(sSQL, bdMySqlM)
            If Not Rs.EOF Then
                CheckSiHayQueEnviarMensagesEstePartido = True
            Else
                CheckSiHayQueEnviarMensagesEstePartido = False
            End If

            Rs.Close()
            Rs = Nothing

        Catch ex As Exception
            WriteLogFutbol("CheckSiHayQueEnviarMensagesEstePartido, ERROR: " & ex.ToString)
            Enviarcorreo("", "Importer Tenis/Basket/F1/F3/F4. ERROR", ex.ToString, TIPO_MAIL_2)
            CheckSiHayQueEnviarMensagesEstePartido = False
            bConexionMySql = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when Quavizo_Mensajes_Clientes has a row for strF4's competition and season,
    ''' message_type 3 and the given language. An error returns False, so that language is skipped,
    ''' and clears bConexionMySql.
    ''' </summary>
    Function EnviarTriviaEnEsteIdioma(ByVal sIdioma As String) As Boolean
        Dim sSQL As String
        Dim Rs As Recordset
        Try

            'Comprobamos para cada mensaje si lo tenemos que insertar en Quavizo_Mensajes, para esto miramos si existe algun mensaje en 
            'Quavizo_Mensajes_Clientes con lang_id = al mensaje que queremos enviar.
            sSQL = "SELECT * FROM Quavizo_Mensajes_Clientes WHERE competition_id = " & Trim(strF4.idCompeElvitra)
            sSQL = sSQL & " AND message_type= " & Trim(CShort(3))
            sSQL = sSQL & " AND season_id = " & Trim(strF4.idSeasonElvitra)
            ' Backslashes are doubled before single quotes, so the quotes added by the second
            ' Replace are not touched by the first. A lang value of it's becomes it''s inside the
            ' quotes.
            sSQL = sSQL & " AND lang_id = '" & Replace(Replace(Trim(sIdioma), "\", "\\"), "'", "''") & "'"
            Rs = New ADODB.Recordset
            Rs.Open(sSQL, bdMySqlM)
            If Not Rs.EOF Then
                EnviarTriviaEnEsteIdioma = True
            Else
                EnviarTriviaEnEsteIdioma = False
            End If
            Rs.Close()
            Rs = Nothing

        Catch ex As Exception
            WriteLogFutbol("EnviarTriviaEnEsteIdioma, ERROR: " & ex.ToString)
            Enviarcorreo("", "Importer Tenis/Basket/F1/F3/F4. ERROR", ex.ToString, TIPO_MAIL_2)
            EnviarTriviaEnEsteIdioma = False
            bConexionMySql = False
        End Try

    End Function

    ''' <summary>
    ''' Creates the Quavizo_Mensajes row for one Report node unless a row with message_type 3 and
    ''' the same game_id, report id and language already exists. In both cases borrado is set to 0
    ''' and the row is saved, so a re-imported report that had been marked deleted becomes active
    ''' again while its other stored fields, including enviado, keep their values. Errors are logged
    ''' and clear bConexionMySql, and the caller's loop keeps running.
    ''' </summary>
    Sub IncluirTriviaEnMensajes(ByVal xmlTri As XmlNode, ByVal sIdioma As String)
        Dim sSQL As String
        Dim Rs As Recordset, Sw As StringWriter
        ' A new StringWriter is created per call, so the decoded text of one report never carries
        ' into the next.
        Sw = New StringWriter
        Try

            'Comprobamos si el mensaje ya esta en Quavizo_Mensajes, si no esta lo insertamos.
            sSQL = "SELECT * FROM Quavizo_Mensajes WHERE message_type = " & Trim(CShort(3))
            sSQL = sSQL & " AND game_id = " & Trim(strF4.game_id)
            ' CLng throws for a missing or non-numeric id attribute, which skips this report
            ' through the handler below.
            sSQL = sSQL & " AND id = " & Trim(CLng(Trim(xmlTri.SelectSingleNode("@id").Value)))
            sSQL = sSQL & " AND lang_id = '" & Replace(Replace(sIdioma, "\", "\\"), "'", "''") & "'"

            Rs = New ADODB.Recordset
            ' A keyset cursor with optimistic locking makes the result updatable, which AddNew and
            ' Update need.
            Rs.Open(sSQL, bdMySqlM, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            If Rs.EOF Then
                Rs.AddNew()
                ' The report id fills both id and orden. EnviarMensajesF4 sorts by game_id and
                ' then orden, so it sends a match's reports in id order.
                Rs.Fields("id").Value = CLng(Trim(xmlTri.SelectSingleNode("@id").Value))
                Rs.Fields("orden").Value = CLng(Trim(xmlTri.SelectSingleNode("@id").Value))
                Rs.Fields("time").Value = ""
                Rs.Fields("minute").Value = 0
                Rs.Fields("second").Value = 0
                Rs.Fields("period").Value = 0
                ' HtmlDecode turns entities in the trimmed inner text into characters before the
                ' text is stored; for example, &amp; is stored as &.
                Web.HttpUtility.HtmlDecode(Trim(xmlTri.InnerText), Sw)
                Rs.Fields("comment").Value = Sw.ToString
                Rs.Fields("last_modified").Value = ""
                Rs.Fields("message_type").Value = CShort(3)
                Rs.Fields("type").Value = 0
                Rs.Fields("competition_id").Value = strF4.idCompeElvitra
                Rs.Fields("season_id").Value = strF4.idSeasonElvitra
                Rs.Fields("game_id").Value = strF4.game_id
                Rs.Fields("home_team_id").Value = strF4.home_team_id
                Rs.Fields("away_team_id").Value = strF4.away_team_id

                Rs.Fields("home_score").Value = 0
                Rs.Fields("away_score").Value = 0
                Rs.Fields("game_date").Value = strF4.game_date
                Rs.Fields("lang_id").Value = sIdioma
                Rs.Fields("enviado").Value = 0
                Rs.Fields("hora_envio").Value = ""
                ' The short names come from alias 60. A team with no alias row gets an empty
                ' string, and an empty away name makes EnviarMensajesF4 skip the away send for
                ' that row.
                Rs.Fields("home_team_short").Value = GetAliasFromAliasTable(strF4.home_team_id, 60)
                Rs.Fields("away_team_short").Value = GetAliasFromAliasTable(strF4.away_team_id, 60)

                Rs.Fields("competition_om").Value = strF4.Competition


            End If
            ' This runs for both new and existing rows, before the single Update.
            Rs.Fields("borrado").Value = 0
            Rs.Update()

            Rs.Close()
            Rs = Nothing
        Catch ex As Exception
            WriteLogFutbol(ex.ToString)
            bConexionMySql = False
        End Try

    End Sub


    ''' <summary>
    ''' Returns the trimmed nbAlias of the first Alias row with idTipoItem 2, the given idAlias and
    ''' the given team id, or an empty string when no row matches. A database error also yields the
    ''' empty string, without logging, and clears bConexionMySql.
    ''' </summary>
    Function GetAliasFromAliasTable(ByVal idEqElvitra As Integer, ByVal idAlias As Short) As String
        Dim sSQL As String
        Dim Rs As Recordset
        GetAliasFromAliasTable = ""
        Try
            'Obtenemos el nb_Alias seleccionado, en caso de no encontrarlo, devolvemos vacio
            sSQL = "SELECT * FROM Alias WHERE idTipoItem = 2 "
            sSQL = sSQL & " AND idAlias = " & Trim(CInt(idAlias))
            sSQL = sSQL & " AND idItemElvitra = " & Trim(idEqElvitra)
            Rs = New ADODB.Recordset
            Rs.Open(sSQL, bdMySqlM)
            If Not Rs.EOF Then
                GetAliasFromAliasTable = Trim(Rs.Fields("nbAlias").Value)
            Else
                GetAliasFromAliasTable = ""
            End If
            Rs.Close()
            Rs = Nothing

        Catch ex As Exception
            bConexionMySql = False
        End Try
    End Function


    ''' <summary>
    ''' Moves a processed F4 file into
    ''' DiscoLocal\Drasara\Elvitra\Procesados\F4\&lt;idCompeElvitra&gt;\&lt;game_id&gt;, creating
    ''' both folder levels when they are missing and overwriting a file of the same name. Folder
    ''' creation sits outside the Try, so its failure propagates to CargarArchivosF4; only a failed
    ''' move is caught and logged.
    ''' </summary>
    Sub MoverArchivoDirectorioProcesadosF4(ByVal szFile As String)
        Dim iPosic As Short, OrgFileName As String, szFileDest As String

        ' InStrRev gives the position of the last backslash, or 0 when there is none. A path
        ' ending in \in\elvitra_1.xml yields elvitra_1.xml, while a bare name is kept whole.
        iPosic = InStrRev(szFile, "\")
        If iPosic Then
            OrgFileName = Mid(szFile, iPosic + 1)
        Else : OrgFileName = szFile
        End If

        If Not My.Computer.FileSystem.DirectoryExists(DiscoLocal & "\Drasara\Elvitra\Procesados\F4\" & Trim(strF4.idCompeElvitra)) Then
            My.Computer.FileSystem.CreateDirectory(DiscoLocal & "\Drasara\Elvitra\Procesados\F4\" & Trim(strF4.idCompeElvitra))
        End If


        If Not My.Computer.FileSystem.DirectoryExists(DiscoLocal & "\Drasara\Elvitra\Procesados\F4\" & Trim(strF4.idCompeElvitra) & "\" & Trim(strF4.game_id)) Then
            My.Computer.FileSystem.CreateDirectory(DiscoLocal & "\Drasara\Elvitra\Procesados\F4\" & Trim(strF4.idCompeElvitra) & "\" & Trim(strF4.game_id) & "\")
        End If

        ' With idCompeElvitra 8 and game_id 950, the target folder is ...\Procesados\F4\8\950, and
        ' the original file name is appended to it.
        szFileDest = DiscoLocal & "\Drasara\Elvitra\Procesados\F4\" & Trim(strF4.idCompeElvitra) & "\" & Trim(strF4.game_id)

        'Este fichero a moverlo al Directorio Procesados\F4\idCompe\game_id
        Try
            'Si ya existe se sobrescribe:
            My.Computer.FileSystem.MoveFile(szFile, szFileDest & "\" & OrgFileName, True)
        Catch ex As Exception
            WriteLogFutbol("MoverArchivoDirectorioProcesadosF4, err: " & ex.ToString)
        End Try

    End Sub



    '------------------
    Sub EnviarMensajesF4(ByVal iEncodingType As Short)
        ' Sends each pending F4 message, meaning the Quavizo_Mensajes rows with message_type 3,
        ' Enviado 0 and Borrado 0, in game_id and orden order. For a row with a comment, it writes
        ' an XML file tagged with the home short name and posts it through GetDatosEnvio and
        ' EnviarMensajes, then repeats with the away short name when one exists. iEncodingType 2
        ' writes with Encoding.Default and filters the comment through UTF8_To_ANSI; any other
        ' value writes UTF-8.
        Dim sSQL As String
        Dim Rs As Recordset
        Dim Res As Boolean
        Dim szResultado As String, FechaHora As String

        ' Rows still at Enviado 0 after a pass are selected again on the next call.
        sSQL = "SELECT * FROM Quavizo_Mensajes WHERE Enviado = 0 AND Borrado = 0 AND message_type = " & Trim(CShort(3)) & " ORDER BY game_id, orden"

        'Recorremos el recordset con el mensaje, le damos formato XML y lo enviamos.
        Rs = New Recordset
        Try
            ' The recordset is opened updatable because Enviado and hora_envio are written back
            ' row by row. A failure to open goes straight to the outer handler.
            Rs.Open(sSQL, bdMySqlM, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            While Not Rs.EOF
                ' The file name is built from HHmmss plus milliseconds; 14:03:09.045 gives
                ' mensajeF4_140309045.xml.
                FechaHora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second) & String.Format("{0:000}", My.Computer.Clock.LocalTime.Millisecond)
                FicheroXmlMensajeF4 = DiscoLocal & "\Drasara\Mensajes\mensajeF4_" & FechaHora & ".xml"

                ' A row whose trimmed comment is empty is never sent; the Else branch marks it
                ' with Enviado 2.
                If Trim(Rs.Fields("comment").Value) <> "" Then
                    'Abrimos el fichero que va a contener el mensaje xml
                    Try
                        ' If the file cannot be opened, the row is skipped with Enviado still 0,
                        ' so it is retried on a later call.
                        stream = File.OpenWrite(FicheroXmlMensajeF4)
                    Catch ex As Exception
                        WriteLogMensajes("Error abriendo el archivo " & FicheroXmlMensajeF4 & ". Err: " & ex.ToString)
                        Rs.MoveNext()
                        Continue While
                    End Try

                    ' The writer's encoding pairs with the declaration written in the message
                    ' element below: UTF-8 for 1 and any unknown value, and Encoding.Default for
                    ' 2.
                    Select Case iEncodingType
                        Case 1
                            'UTF8 por defecto

                            streamWriter = New StreamWriter(stream, System.Text.Encoding.UTF8)
                        Case 2
                            'Ascii
                            streamWriter = New StreamWriter(stream, System.Text.Encoding.Default)
                        Case Else
                            'UTF8 por defecto
                            streamWriter = New StreamWriter(stream, System.Text.Encoding.UTF8)
                    End Select


                    ' The whole message is built as one line of the form <xml><trivia><message
                    ' lang encoding tag><![CDATA[comment]]></message></trivia></xml>, with the
                    ' comment placed unchanged inside the CDATA section.
                    Linea = "<xml>"


                    '----Añadimos la trivia delranex en primer lugar
                    Linea += "<trivia>"


                    Select Case iEncodingType
                        Case 1
                            Linea += "<message lang=" & Chr(34) & Trim(Rs.Fields("lang_id").Value) & Chr(34) & " encoding=" & Chr(34) & "utf8" & Chr(34)
                        Case 2

                            Linea += "<message lang=" & Chr(34) & Trim(Rs.Fields("lang_id").Value) & Chr(34) & " encoding=" & Chr(34) & "ISO8859_1" & Chr(34)

                        Case Else


                            Linea += "<message lang=" & Chr(34) & Trim(Rs.Fields("lang_id").Value) & Chr(34) & " encoding=" & Chr(34) & "utf8" & Chr(34)
                    End Select

                    ' The tag attribute carries the home team's short name from alias 60 in this
                    ' first file.
                    Linea += " tag=" & Chr(34) & Trim(Rs.Fields("home_team_short").Value) & Chr(34) & ">"
                    Linea += "<![CDATA["
                    Select Case iEncodingType
                        Case 1
                            'UTF8
                            Linea += Trim(Rs.Fields("comment").Value)
                        Case 2
                            Dim szAux As String
                            ' For encoding 2, the comment passes through UTF8_To_ANSI, so
                            ' characters outside its tables become spaces before writing.
                            szAux = UTF8_To_ANSI(Trim(Rs.Fields("comment").Value))
                            Linea += szAux

                        Case Else
                            'UTF8...
                            Linea += Trim(Rs.Fields("comment").Value)
                    End Select

                    Linea += "]]>"
                    Linea += "</message>"
                    Linea += "</trivia>"

                    Linea += "</xml>"

                    ' Closing the writer flushes its buffer, so the file is complete on disk
                    ' before EnviarMensajes receives its path.
                    streamWriter.WriteLine(Linea)
                    streamWriter.Close()
                    streamWriter = Nothing

                    stream.Close()


                    szResultado = ""

                    'Metemos aqui el Lang_id
                    Res = GetDatosEnvio(3, CInt(Rs.Fields("competition_id").Value), Trim(Rs.Fields("lang_id").Value))
                    If Res = True Then
                        Res = EnviarMensajes(strUrlEnvio.url, strUrlEnvio.user, strUrlEnvio.password, FicheroXmlMensajeF4, szResultado, iEncodingType)
                        If Res Then
                            ' A successful send marks the row 1 with the local send time and saves
                            ' it immediately.
                            Rs.Fields("Enviado").Value = 1
                            Rs.Fields("hora_envio").Value = My.Computer.Clock.LocalTime.ToString

                            Rs.Update()
                            WriteLogMensajes(" EnviarMensajesF4, mensaje enviado: url: " & strUrlEnvio.url)

                            Enviarcorreo("", "Tenis/basket/F13/F4 Importer. Mensajes Quavizo, mensaje de trivia ENVIADO.", "Filtro Pais: " & Trim(Rs.Fields("home_team_short").Value) & vbCrLf & ", URL: " & strUrlEnvio.url & vbCrLf & ". Mensaje: " & Trim(Rs.Fields("comment").Value), TIPO_MAIL_2)
                        Else

                            WriteLogMensajes("ERROR, EnviarMensajesF4, mensaje de trivia NO enviado: url: " & strUrlEnvio.url & ". Mensaje: " & Trim(Rs.Fields("comment").Value) & ". Resultado de envio: " & szResultado)

                            Enviarcorreo("", "ERROR, Tenis/basket/F13/F4 Importer. Mensajes Quavizo, mensaje de trivia NO Enviado.", "Si el problema es por un mensaje con algún caracter raro vuelve a meter la noticia para que se envie. URL: " & strUrlEnvio.url & ". Mensaje: " & Trim(Rs.Fields("comment").Value) & " ERROR: " & szResultado, TIPO_MAIL_2)
                            ' A failed send marks the row 2, so the pending query does not select
                            ' it again unless Enviado is set back to 0.
                            Rs.Fields("Enviado").Value = 2
                            Rs.Fields("hora_envio").Value = My.Computer.Clock.LocalTime.ToString
                            Rs.Update()
                        End If
                    End If

                    '----Añadimos la trivia del equipo visitante
                    If Trim(Rs.Fields("away_team_short").Value) <> "" Then
                        ' The away copy uses the same comment and language with the away short
                        ' name as its tag, and a new time-based file name.
                        FechaHora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second) & String.Format("{0:000}", My.Computer.Clock.LocalTime.Millisecond)
                        FicheroXmlMensajeF4 = DiscoLocal & "\Drasara\Mensajes\mensajeF4_" & FechaHora & ".xml"

                        'Abrimos el fichero que va a contener el mensaje xml
                        Try
                            stream = File.OpenWrite(FicheroXmlMensajeF4)
                        Catch ex As Exception
                            WriteLogMensajes("Error abriendo el archivo " & FicheroXmlMensajeF4 & ". Err: " & ex.ToString)
                            ' If the away file cannot be opened, that send is skipped and the home
                            ' result saved above stands.
                            Rs.MoveNext()
                            Continue While
                        End Try

                        Select Case iEncodingType
                            Case 1
                                'UTF8 por defecto
                                streamWriter = New StreamWriter(stream, System.Text.Encoding.UTF8)
                            Case 2
                                'Ascii
                                streamWriter = New StreamWriter(stream, System.Text.Encoding.Default)
                            Case Else
                                'UTF8 por defecto
                                streamWriter = New StreamWriter(stream, System.Text.Encoding.UTF8)
                        End Select

                        Linea = "<xml>"
                        Linea += "<trivia>"

                        Select Case iEncodingType
                            Case 1
                                Linea += "<message lang=" & Chr(34) & Trim(Rs.Fields("lang_id").Value) & Chr(34) & " encoding=" & Chr(34) & "utf8" & Chr(34)
                            Case 2
                                Linea += "<message lang=" & Chr(34) & Trim(Rs.Fields("lang_id").Value) & Chr(34) & " encoding=" & Chr(34) & "ISO8859_1" & Chr(34)
                            Case Else
                                Linea += "<message lang=" & Chr(34) & Trim(Rs.Fields("lang_id").Value) & Chr(34) & " encoding=" & Chr(34) & "utf8" & Chr(34)
                        End Select

                        Linea += " tag=" & Chr(34) & Trim(Rs.Fields("away_team_short").Value) & Chr(34) & ">"
                        Linea += "<![CDATA["
                        Select Case iEncodingType
                            Case 1
                                'UTF8
                                Linea += Trim(Rs.Fields("comment").Value)
                            Case 2
                                Dim szAux As String
                                szAux = UTF8_To_ANSI(Trim(Rs.Fields("comment").Value))
                                Linea += szAux
                            Case Else
                                'UTF8...
                                Linea += Trim(Rs.Fields("comment").Value)
                        End Select

                        Linea += "]]>"
                        Linea += "</message>"
                        Linea += "</trivia>"

                        Linea += "</xml>"

                        streamWriter.WriteLine(Linea)
                        streamWriter.Close()
                        streamWriter = Nothing

                        stream.Close()

                        szResultado = ""

                        Res = GetDatosEnvio(3, CInt(Rs.Fields("competition_id").Value), Trim(Rs.Fields("lang_id").Value))
                        If Res = True Then
                            Res = EnviarMensajes(strUrlEnvio.url, strUrlEnvio.user, strUrlEnvio.password, FicheroXmlMensajeF4, szResultado, iEncodingType)
                            If Res Then
                                ' The away result only writes Enviado when the home step left it
                                ' at 0, so the home outcome takes precedence: a home failure of 2
                                ' stays 2 even when the away send succeeds. hora_envio is not set
                                ' on this path.
                                If Rs.Fields("Enviado").Value = 0 Then Rs.Fields("Enviado").Value = 1
                                Rs.Update()
                                WriteLogMensajes(" EnviarMensajesPartido, mensaje enviado: url: " & strUrlEnvio.url)

                                Enviarcorreo("", "Tenis/basket/F13/F4 Importer. Mensajes Quavizo, mensaje de trivia ENVIADO.", "Filtro Pais: " & Trim(Rs.Fields("away_team_short").Value) & vbCrLf & ", URL: " & strUrlEnvio.url & vbCrLf & ". Mensaje: " & Trim(Rs.Fields("comment").Value), TIPO_MAIL_2)
                            Else
                                WriteLogMensajes("ERROR, EnviarMensajesF4, mensaje de trivia NO enviado: url: " & strUrlEnvio.url & ". Mensaje: " & Trim(Rs.Fields("comment").Value) & ". Resultado de envio: " & szResultado)

                                Enviarcorreo("", "Tenis/basket/F13/F4 Importer. Mensajes Quavizo, mensaje de trivia NO Enviado.", "Si el problema es por un mensaje con algún caracter raro vuelve a meter la noticia para que se envie. URL: " & strUrlEnvio.url & ". Mensaje: " & Trim(Rs.Fields("comment").Value) & " ERROR: " & szResultado, TIPO_MAIL_2)
                                If Rs.Fields("Enviado").Value = 0 Then Rs.Fields("Enviado").Value = 2
                                Rs.Update()
                            End If
                        End If
                    End If

                Else
                    WriteLogMensajes(" EnviarMensajesPartido, mensaje vacio: game_id: " & Trim(Rs.Fields("game_id").Value))
                    ' An empty comment is marked 2 so the row leaves the pending set.
                    Rs.Fields("Enviado").Value = 2
                    Rs.Update()
                End If
                ' Both skip paths above call MoveNext themselves before Continue While; every
                ' other path reaches this call.
                Rs.MoveNext()
            End While

            Rs.Close()

        Catch ex As Exception
            ' An exception anywhere in the pass lands here and ends it for the remaining rows. The
            ' cleanup closes the module-level writer and stream in case a file was open, cancels a
            ' pending edit so that Close does not fail on it, and closes the recordset.
            Call Enviarcorreo("", "Tenis/basket/F13/F4/F1/F3 Importer. Mensajes Quavizo, error comprobando si hay mensajes que enviar", "Error intentando comprobar si hay mensajes de trivia que enviar,  URL: " & strUrlEnvio.url & " ERROR: " & ex.ToString, TIPO_MAIL_2)
            Try
                If Not streamWriter Is Nothing Then streamWriter.Close()
                streamWriter = Nothing
                If Not stream Is Nothing Then stream.Close()
                If Rs.State = ObjectStateEnum.adStateOpen Then
                    If Rs.EditMode <> EditModeEnum.adEditNone Then Rs.CancelUpdate()
                    Rs.Close()
                End If
            Catch ex2 As Exception
                WriteLogMensajes("EnviarMensajesF4, error cerrando recursos. Err: " & ex2.ToString)
            End Try
        End Try

        Rs = Nothing


    End Sub


    ''' <summary>
    ''' Rebuilds a string byte by byte from its UTF-8 encoding. Bytes below 128 are appended as
    ''' characters, lead bytes 194, 195 and 197 consume the following byte and map it through the
    ''' tables below, and every other non-ASCII byte becomes a space. An unlisted second byte also
    ''' becomes a single space. The function returns the rebuilt string itself.
    ''' </summary>
    Function UTF8_To_ANSI(ByVal sUTF8 As String) As String
        Dim ansiEncoding As System.Text.Encoding = System.Text.Encoding.ASCII
        Dim Utf8Encoding As System.Text.Encoding = System.Text.Encoding.UTF8
        Dim utfBytes() As Byte = Utf8Encoding.GetBytes(sUTF8)
        Dim bAnsiBytes() As Byte
        Dim iMax As Integer
        Dim i As Integer, sAux As String
        sAux = ""
        Try
            iMax = utfBytes.Length - 1
            For i = 0 To iMax
                ' Bytes of 128 and above belong to multi-byte sequences; each handled lead byte
                ' advances i past its second byte, so that byte is not dispatched on its own.
                If utfBytes(i) > 127 Then

                    Select Case utfBytes(i)
                        'ISO-8859-1
                        Case 195
                            ' Advancing i inside the For loop consumes the second byte, and the
                            ' loop's own step then moves to the next character. When the lead byte
                            ' is the last byte, the index runs past the array and the handler
                            ' below stops the conversion.
                            i = i + 1

                            Select Case utfBytes(i)
                                Case 161
                                    sAux = sAux + "á"
                                Case 169
                                    sAux = sAux + "é"
                                Case 173
                                    sAux = sAux + "í"
                                Case 179
                                    sAux = sAux + "ó"
                                Case 186
                                    sAux = sAux + "ú"
                                Case 177
                                    sAux = sAux + "ñ"
                                Case 145
                                    sAux = sAux + "Ñ"
                                    'Mayusculas acentuadas
                                Case 129
                                    sAux = sAux + "Á"
                                Case 137
                                    sAux = sAux + "É"
                                Case 141
                                    sAux = sAux + "Í"
                                Case 147
                                    sAux = sAux + "Ó"
                                Case 154
                                    sAux = sAux + "Ú"
                                Case 167
                                    sAux = sAux + "ç"
                                Case 135
                                    sAux = sAux + "Ç"

                                Case 164
                                    sAux = sAux + "ä"
                                Case 171
                                    sAux = sAux + "ë"
                                Case 175
                                    sAux = sAux + "ï"
                                Case 182
                                    sAux = sAux + "ö"
                                Case 188
                                    sAux = sAux + "ü"
                                Case 132
                                    sAux = sAux + "Ä"
                                Case 139
                                    sAux = sAux + "Ë"
                                Case 143
                                    sAux = sAux + "Ï"
                                Case 150
                                    sAux = sAux + "Ö"
                                Case 156
                                    sAux = sAux + "Ü"
                                Case 160
                                    sAux = sAux + "à"
                                Case 168
                                    sAux = sAux + "è"
                                Case 172
                                    sAux = sAux + "ì"
                                Case 178
                                    sAux = sAux + "ò"
                                Case 185
                                    sAux = sAux + "ù"
                                Case 128
                                    sAux = sAux + "À"
                                Case 136
                                    sAux = sAux + "È"
                                Case 140
                                    sAux = sAux + "Ì"
                                Case 146
                                    sAux = sAux + "Ò"
                                Case 153
                                    sAux = sAux + "Ù"
                                Case 162
                                    sAux = sAux + "â"
                                Case 170
                                    sAux = sAux + "ê"
                                Case 174
                                    sAux = sAux + "î"
                                Case 180
                                    sAux = sAux + "ô"
                                Case 187
                                    sAux = sAux + "û"
                                Case 130
                                    sAux = sAux + "Â"
                                Case 138
                                    sAux = sAux + "Ê"
                                Case 142
                                    sAux = sAux + "Î"
                                Case 148
                                    sAux = sAux + "Ô"
                                Case 155
                                    sAux = sAux + "Û"
                                Case 163
                                    sAux = sAux + "ã"
                                Case 181
                                    sAux = sAux + "õ"
                                Case 131
                                    sAux = sAux + "Ã"
                                Case 149
                                    sAux = sAux + "Õ"
                                Case 157
                                    sAux = sAux + "Ý"
                                Case 189
                                    sAux = sAux + "ý"
                                Case 191
                                    sAux = sAux + "ÿ"
                                ' An unlisted second byte after 195 yields one space for the whole
                                ' two-byte character.
                                Case Else
                                    sAux = sAux + " "
                            End Select


                        Case 194
                            i = i + 1

                            Select Case utfBytes(i)
                                Case 170
                                    sAux = sAux + "ª"
                                Case 186
                                    sAux = sAux + "º"
                                Case 180
                                    sAux = sAux + "'"
                                Case Else
                                    sAux = sAux + " "
                            End Select

                        Case 197

                            i = i + 1
                            'š
                            Select Case utfBytes(i)
                                Case 161
                                    sAux = sAux + "š"
                                Case 184
                                    sAux = sAux + "Ÿ"
                                Case 160
                                    sAux = sAux + "Š"
                                Case Else
                                    sAux = sAux + " "
                            End Select


                        ' Any other lead byte, and each leftover continuation byte of a longer
                        ' sequence, adds one space, so a three-byte character becomes three
                        ' spaces.
                        Case Else
                            sAux = sAux + " "
                    End Select
                Else
                    ' Chr on a byte below 128 returns the same ASCII character, so plain text
                    ' passes through unchanged.
                    sAux = sAux + Chr(utfBytes(i))
                End If
            Next
        Catch ex As Exception
            ' After an exception, a message box is shown and the characters converted so far are
            ' still returned.
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try

        bAnsiBytes = ansiEncoding.GetBytes(sAux)
        UTF8_To_ANSI = sAux


    End Function


End Module

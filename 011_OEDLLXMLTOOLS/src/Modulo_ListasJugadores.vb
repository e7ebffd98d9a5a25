''' <summary>
''' Builds one XML file of player sheets for each requested list id, then hands each finished file
''' to a copy routine and collects any copy failures. FCE_ListaJugadores drives the run. It reads
''' the list ids from the shared parameter array, opens the module-level streamWriter for each list
''' and calls the helpers for every player row; all of them append to that same writer and build
''' their text in the shared sLinea. IncluirEstadisticasJugadorListas chooses the seasons, and
''' EstadisticasTemporadaListas writes one season in two passes, first the current team and then the
''' other teams. Each non-empty pass zeroes the shared strEstJg and strEstEq sums through
''' ResestStrEstadisticas and ends with EscribirEstadisticasTotales printing them as a Total block.
''' The helpers assume the writer is open, so they only work while FCE_ListaJugadores has a file in
''' progress.
''' </summary>
Module Modulo_ListasJugadores

    ''' <summary>
    ''' Writes one XML file for each list id in the IDLISTA parameter and copies each file out as
    ''' soon as it is written. The result is 0 unless a copy returns a nonzero code. sMensaje
    ''' receives the copy messages gathered so far. Exceptions from creating the file or from the
    ''' queries are not caught here. The Finally below only releases the recordset and writer, then
    ''' the exception leaves the method, so later lists are not processed.
    ''' </summary>
    Public Function FCE_ListaJugadores(ByRef sMensaje As String) As Short

        ' The entry line is logged before FicheroLog is rebuilt a few statements below, so it goes
        ' to whatever log path the module held on entry. Every later WriteLog call in this run
        ' uses the dated file.
        WriteLog("Entrada FCL_ListaJugadores")

        ' Short result of the whole run. Copy codes are narrowed into it with CShort.
        Dim nRetorno As Short
        Dim Estado As Integer
        Dim objRs As ADODB.Recordset
        Dim argList() As String
        Dim Valor As String
        ' Stays Nothing when no IDLISTA parameter is present. The loop then substitutes an empty
        ' array instead of calling UBound on Nothing.
        Dim array_Listas() As String = Nothing
        Dim i As Integer = 0
        Dim nList As Short
        Dim iBucle As Short
        Dim sSQL As String
        Dim ex As Exception
        ' Code returned by the copy of the current list. Any nonzero value is treated as a
        ' failure.
        Dim iRetCopia As Integer
        ' Passed to CopiarDirectorioOnline and appended to sErrores only when that call returns
        ' nonzero.
        Dim sMsgCopia As String = ""
        ' Accumulates the messages of all failed copies, separated by vbCrLf, and is mirrored into
        ' sMensaje after every list.
        Dim sErrores As String = ""

        '
        '   Vamos a obtener el parametro IdLista
        '
        For iBucle = 0 To Datos_DLL.array_PARAM.Length - 1
            ' Each parameter is key=value text: Split on "=" turns "IdLista=3,7" into "IdLista"
            ' and "3,7". Only the text between the first "=" and any second "=" ends up in
            ' argList(1).
            argList = Split(Datos_DLL.array_PARAM(iBucle), "=")
            ' UCase makes the key match regardless of case, so "idlista" and "IdLista" both select
            ' the list ids. Every other key is ignored.
            Select Case UCase(argList(0))
                Case "IDLISTA"
                    ' The value is split on commas, so "3,7" gives the two list ids "3" and "7".
                    ' If the parameter array holds IDLISTA more than once, the last occurrence
                    ' wins because each match replaces the whole array.
                    array_Listas = Split(argList(1), ",")
            End Select
        Next

        ' The log name is rebuilt on every call from the current day: the prefix, then the year,
        ' month and day separated by underscores, ending in .log.
        FicheroLog = "Oe_Dll_Xml_Tools_" 'Always
        ' The formats pad the parts: the year always has four digits, and a month or day below ten
        ' gets a leading zero, so month 3 is written as 03.
        FicheroLog = FicheroLog & String.Format("{0:0000}", Microsoft.VisualBasic.Year(Today)) & "_"
        FicheroLog = FicheroLog & String.Format("{0:00}", Microsoft.VisualBasic.Month(Today)) & "_"
        FicheroLog = FicheroLog & String.Format("{0:00}", Microsoft.VisualBasic.Day(Today)) & ".log"
        ' The dated name is placed in the drasara\log folder of the server drive. Unidad_Servidor
        ' is joined directly to a path that starts with a backslash.
        FicheroLog = Datos_DLL.Unidad_Servidor & "\drasara\log\" & FicheroLog 'Always

        ' Reset before the loop. Only a failed copy changes it afterwards.
        nRetorno = 0

        '
        ' Nos aseguramos que nuestro directorio de Jugadores, existen
        ' Directorio Destino de las Listas
        '

        CrearDirectoriosFichas(Datos_DLL.Unidad_Almacen, Datos_DLL.Directorio_Almacen & "09999\FICHAS_JUGADORES\Listas", 9998)

        'Recorremos todas las listas

        If array_Listas Is Nothing Then array_Listas = New String() {}
        ' UBound of the empty substitute is -1. With no list ids the body never runs, the method
        ' returns 0 and sMensaje keeps the value the caller passed in.
        For nList = 0 To UBound(array_Listas)
            ' Bare file name. It is reused as the FN and FG attributes and as the name handed to
            ' the copy routine.
            Dim sFichero As String
            ' Full output path. The same path is passed to the copy step after the writer is
            ' closed.
            Dim sPath As String

            ' CInt plus the five-digit format zero-pads the list id, so "7" becomes
            ' FCL_09998_00007.Xml and "123" becomes FCL_09998_00123.Xml. A list id that is not
            ' numeric makes CInt throw before any file is opened for that list.
            sFichero = "FCL_" & "09998" & "_" & String.Format("{0:00000}", CInt(array_Listas(nList))) & ".Xml"

            ' Unidad_Almacen and Directorio_Almacen are joined with no separator, so
            ' Directorio_Almacen has to end with a backslash for the fixed 09999 folder to land
            ' inside it. The folder part matches the one passed to CrearDirectoriosFichas above.
            sPath = Datos_DLL.Unidad_Almacen & Datos_DLL.Directorio_Almacen & "09999\FICHAS_JUGADORES\Listas\" & sFichero

            '... ABRIMOS EL STREAMWRITER ...
            If My.Computer.FileSystem.FileExists(sPath) Then
                ' An existing file is removed first. A failed delete is swallowed, because the
                ' writer below opens with append set to False and rewrites the file anyway
                ' whenever it can open it.
                Try
                    ' Deleting only when FileExists reports the file avoids an exception for a
                    ' list that has never been written before.
                    My.Computer.FileSystem.DeleteFile(sPath)
                Catch ex
                End Try
            End If

            ' The writer is module-level rather than local because the statistics helpers write
            ' into the same object. It is created before the Try, so if the file cannot be opened
            ' the exception leaves the method without the Finally running. Encoding.UTF8 writes a
            ' byte order mark ahead of the XML declaration.
            streamWriter = New System.IO.StreamWriter(sPath, False, System.Text.Encoding.UTF8)
            ' From here to the Finally, any exception still closes the recordset and the writer.
            ' The copy step after End Try is then skipped for that list, and the exception
            ' propagates to the caller.
            Try
            '... cabeceras XML...
            streamWriter.WriteLine("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>")
            ' Root element. Every later line for this list sits between this tag and the closing
            ' tag written just before Flush.
            streamWriter.WriteLine("<MIRARIX>")

            '... datos generales ...
            sLinea = "<DG ID=" & Chr(34) & "9998" & Chr(34)
            ' The DES text passes through ANSI_To_UTF8, like the team and competition names
            ' written by the helpers.
            sLinea = sLinea & " DES=" & Chr(34) & ANSI_To_UTF8("Lista de Fichas Jugadores") & Chr(34)
            sLinea = sLinea & " DEP=" & Chr(34) & "1" & Chr(34)
            ' FN and FG both carry the bare file name, for example FCL_09998_00007.Xml.
            sLinea = sLinea & " FN=" & Chr(34) & sFichero & Chr(34)
            sLinea = sLinea & " FG=" & Chr(34) & sFichero & Chr(34)
            ' TS is a fourteen-digit stamp: a four-digit year, then month, day, hour, minute and
            ' second as two digits each. A time of 9:05:07 contributes 090507 as its last six
            ' digits.
            sLinea = sLinea & " TS=" & Chr(34)
            sLinea = sLinea & String.Format("{0:0000}", Microsoft.VisualBasic.Year(Today))
            sLinea = sLinea & String.Format("{0:00}", Microsoft.VisualBasic.Month(Today))
            sLinea = sLinea & String.Format("{0:00}", Microsoft.VisualBasic.Day(Today))
            ' Hour reads TimeOfDay, so the stamp uses the 24-hour clock: three in the afternoon is
            ' written as 15.
            sLinea = sLinea & String.Format("{0:00}", Microsoft.VisualBasic.Hour(TimeOfDay))
            sLinea = sLinea & String.Format("{0:00}", Microsoft.VisualBasic.Minute(TimeOfDay))
            sLinea = sLinea & String.Format("{0:00}", Microsoft.VisualBasic.Second(TimeOfDay)) & Chr(34)
            sLinea = sLinea & "></DG>"
            ' Chr(9) tabs set the nesting depth: one for DG and the fichas_jugadores wrapper, two
            ' for each ficha_jugador, and deeper levels inside the helpers.
            streamWriter.WriteLine(Chr(9) & sLinea)

            '... fichas_jugador ...
            streamWriter.WriteLine(Chr(9) & "<fichas_jugadores>")


            '------------- Abro la Lista ------------------
            sSQL = "SELECT LI.*, JG.* FROM Listas_Items AS LI, Jugadores As JG"
            ' The id already passed CInt when the file name was built. CInt followed by CStr and
            ' Trim puts only plain integer text into the WHERE clause.
            sSQL = sSQL & " WHERE LI.idLista = " & Trim(CStr(CInt(array_Listas(nList))))
            sSQL = sSQL & " AND JG.idJugador = LI.idItem"
            ' Only items whose idTipoItem is 6 are read. The join drops any item with no matching
            ' idJugador in Jugadores, so such an item produces no ficha_jugador element.
            sSQL = sSQL & " AND LI.idTipoItem = 6"
            ' Players come out grouped by idDemarcacion, which sets their order inside
            ' fichas_jugadores. Within one group, the order is whatever the server returns.
            sSQL = sSQL & " ORDER BY JG.idDemarcacion"

            ' A fresh recordset for each list. It is released at the end of the list, so the
            ' Finally only finds one on the error path.
            objRs = New ADODB.Recordset
            ' Runs on the module's bdMySQL connection, which the statistics helpers also receive
            ' as bdTmp.
            objRs.Open(sSQL, bdMySQL)

            ' One ficha_jugador per row. With no rows, the file still gets the declaration, the DG
            ' line and an empty fichas_jugadores element.
            Do While Not objRs.EOF

                ' The element is opened here and closed after the statistics, so everything the
                ' helpers write for this player nests inside it.
                sLinea = "<ficha_jugador id=" & Chr(34) & Trim(objRs.Fields("idJugador").Value) & Chr(34) & ">"
                streamWriter.WriteLine(Chr(9) & Chr(9) & sLinea)

                ' Player details are written before the statistics and palmares calls, which fixes
                ' their order inside each ficha.
                WriteDatosJugador(bdMySQL, objRs.Fields("idJugador").Value)

                'Incluir las estadisticas del Jugador en la competicion con idEquipo actual
                Estado = objRs.Fields("idEquipo").Value

                ' Estado holds the player's idEquipo from Jugadores and is passed on as the team
                ' for the first statistics pass. The list id is a string compared to a number, so
                ' it is converted first: "7" and "07" both match 7.
                If array_Listas(nList) = 7 Or array_Listas(nList) = 9 Then
                    ' Lists 7 and 9 use the Mundial statistics routine. Every other list id uses
                    ' IncluirEstadisticasJugadorListas from this module.
                    IncluirEstadisticasJugadorListasMundial(bdMySQL, CInt(objRs.Fields("idJugador").Value), objRs.Fields("idDemarcacion").Value, Estado)
                Else
                    IncluirEstadisticasJugadorListas(bdMySQL, CInt(objRs.Fields("idJugador").Value), objRs.Fields("idDemarcacion").Value, Estado)
                End If

                ' List 8 also gets palmares appended after its statistics. Every other list gets
                ' statistics only.
                If array_Listas(nList) = 8 Then
                    IncluirPalmaresJugador3(bdMySQL, objRs.Fields("idJugador").Value)
                End If
                sLinea = "</ficha_jugador>"
                streamWriter.WriteLine(Chr(9) & Chr(9) & sLinea)
                ' Advancing only after the closing tag means each player's element is complete
                ' before the next row is read.
                objRs.MoveNext()

            Loop
            ' Closed and cleared here, so on success the Finally finds nothing left to release.
            objRs.Close()
            objRs = Nothing
            '-----------------------------------------------

            streamWriter.WriteLine(Chr(9) & "</fichas_jugadores>")

            '... cerramos xml...
            streamWriter.WriteLine("</MIRARIX>")
            ' Flush and Close run before the copy below, so the copy routine sees the finished
            ' file on disk.
            streamWriter.Flush()
            streamWriter.Close()
            ' Clearing the shared writer makes the Finally skip its Close on the success path.
            streamWriter = Nothing
            Finally
                ' Error path only. The recordset is closed only when its State has the open bit
                ' set, so a recordset whose Open failed is not closed again.
                If objRs IsNot Nothing Then
                    If (objRs.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then objRs.Close()
                    objRs = Nothing
                End If
                ' Error path only. This closes the partly written file so its handle is not held
                ' when the exception leaves the method.
                If streamWriter IsNot Nothing Then
                    streamWriter.Close()
                    streamWriter = Nothing
                End If
            End Try

            ' Each list is copied as soon as its own file is closed. A failed copy is recorded and
            ' the loop carries on with the next list.
            iRetCopia = CopiarDirectorioOnline(sPath, sFichero, sMsgCopia)
            ' Example: lists 3 and 7 whose copies return 2 with message A and then 5 with message
            ' B give a return of 5 and an sMensaje of A, a line break, then B. If only the first
            ' copy fails, the return is 2 and sMensaje is A.
            If iRetCopia <> 0 Then
                nRetorno = CShort(iRetCopia)
                ' The separator is added only between entries, so sMensaje never starts or ends
                ' with a line break.
                If sErrores <> "" Then sErrores = sErrores & vbCrLf
                sErrores = sErrores & sMsgCopia
            End If
            ' Assigned inside the loop, so if a later list throws, the caller still holds the
            ' messages from the lists finished before it.
            sMensaje = sErrores
        Next

        ' nRetorno holds the code of the last failed copy, or 0 when every copy succeeded.
        Return nRetorno

    End Function

    ''' <summary>
    ''' Writes the estadisticas element for one player. It reads every distinct season of the
    ''' filtered competitions, checks whether the player has palmares rows in that season, and for
    ''' each match calls EstadisticasTemporadaListas with the player's current team. A failure
    ''' inside one season is logged and that season is skipped, so the remaining seasons are still
    ''' written. A failure in the seasons query itself propagates to FCE_ListaJugadores.
    ''' </summary>
    Sub IncluirEstadisticasJugadorListas(ByVal bdTmp As ADODB.Connection, ByVal idJugador As Integer, ByVal idDemarcacion As Short, ByVal idEquipo As Integer)


        ' Opened before any query so that the season elements nest inside it. This depends on the
        ' module-level writer already being open.
        sLinea = "<estadisticas>"
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & sLinea)

        Dim objRs As ADODB.Recordset
        Dim objRs2 As ADODB.Recordset
        Dim sSQL As String

        ' DISTINCT returns each season once even when several competitions share it, so no season
        ' is processed twice for the same player.
        sSQL = "SELECT DISTINCT Temporada FROM Competiciones WHERE idDeporte = 1"
        sSQL = sSQL & " AND idTipoEquipo = 1"
        sSQL = sSQL & " AND idEstado = 0"
        sSQL = sSQL & " AND bdPruebas = 0"
        sSQL = sSQL & " AND idCompeElvitra > 0"
        ' These fixed exclusions only decide which seasons are listed. The per-season query in
        ' EstadisticasTemporadaListas applies its own filters and does not repeat them.
        sSQL = sSQL & " AND idCompeUnico NOT IN (6, 513, 65, 24, 25, 95, 131, 240)"

        objRs = New ADODB.Recordset
        ' No ORDER BY is given, so the seasons are written in the order the server returns them.
        objRs.Open(sSQL, bdTmp)

        Do While Not objRs.EOF

            ' idTipoProtagonista 6 selects this player's palmares rows. With DISTINCT Year and an
            ' equality on Year, the result holds at most one row, so the inner loop calls the
            ' season writer at most once per season.
            sSQL = "SELECT DISTINCT Year FROM Palmares_Jugadores WHERE idTipoProtagonista = 6 AND idProtagonista = " & Trim(CStr(idJugador))
            ' Temporada from Competiciones is compared directly with Year in Palmares_Jugadores,
            ' so both columns must use the same numbering for a season to match.
            sSQL = sSQL & " AND Year = " & Trim(CStr(objRs.Fields("Temporada").Value))

            ' A new recordset for each season, so a failure in one season leaves nothing open for
            ' the next.
            objRs2 = New ADODB.Recordset

            ' The Try covers both the query and the season writer. EstadisticasTemporadaListas
            ' closes its own open tags and rethrows, so its failures land in the Catch below and
            ' the file keeps its nesting.
            Try
                objRs2.Open(sSQL, bdTmp)

                Do While Not objRs2.EOF

                    ' The year from the palmares row is passed on, together with the position and
                    ' the current team that decide the goalkeeper layout and the first pass.
                    EstadisticasTemporadaListas(bdTmp, idJugador, objRs2.Fields("Year").Value, idDemarcacion, idEquipo)

                    objRs2.MoveNext()

                Loop

                ' Closed only on success. On failure the Catch closes it after logging.
                objRs2.Close()

            Catch ex As Exception
                ' The error is logged rather than rethrown, and the loop goes on with the next
                ' season.
                WriteLog("IncluirEstadisticaJugadorListas, err: " & ex.ToString)
                ' Closes only when Open had succeeded. If Open itself failed, State already
                ' reports closed.
                If objRs2.State <> ADODB.ObjectStateEnum.adStateClosed Then objRs2.Close()
            End Try

            ' Released after every season, whether it succeeded or was logged.
            objRs2 = Nothing

            objRs.MoveNext()

        Loop

        ' The seasons recordset is closed only on normal completion. A failure in its Open or
        ' MoveNext leaves this method by exception.
        objRs.Close()
        objRs = Nothing

        ' Closes the estadisticas element once all seasons are written.
        sLinea = "</estadisticas>"
        streamWriter.WriteLine(Chr(9) & Chr(9) & sLinea)

    End Sub

    ''' <summary>
    ''' Writes one temporada element for a player and year in two passes over the player's palmares
    ''' rows: first the rows for idEquipo, then the rows for every other team. Whichever pass finds
    ''' rows first opens the temporada tag, and it is closed once at the end, so a year with no rows
    ''' in either pass writes nothing. Each pass zeroes the shared sums, adds each accepted row's
    ''' player and team figures, and writes a Total block after its last row. On failure the Catch
    ''' closes the open tags and rethrows.
    ''' </summary>
    Sub EstadisticasTemporadaListas(ByVal bdTmp As ADODB.Connection, ByVal idJugador As Integer, ByVal iYear As Integer, ByVal idDemarcacion As Short, ByVal idEquipo As Integer)

        ' True once temporada has been opened. It is shared by both passes, so the second pass
        ' does not open the element again and the closing tag is written once.
        Dim bPresentado As Boolean = False
        ' True while an equipo element is open. It is read at the end of each pass and in the
        ' Catch to decide whether to close it.
        Dim bSwitchEquipo As Boolean
        Dim Valor As String
        ' Last team written in the current pass. The -100 sentinel marks that no equipo has been
        ' opened yet in this pass.
        Dim idEquipoAnt As Integer
        Dim objRs As ADODB.Recordset 'Competiciones
        Dim sSQL As String
        Dim strDemo As String
        Dim sData As String
        ' True only between writing a competicion opening tag and its closing tag, so the Catch
        ' knows whether one was left open.
        Dim bCompeticionAbierta As Boolean = False

        ' The Try spans both passes. An error in either pass reaches the Catch with the flags
        ' showing which tags are still open.
        Try

        ' Each row is one palmares entry joined to its competition name, its team name and its
        ' Palmares_Orden position. All the stat fields read below come from Palmares_Jugadores.*.
        sSQL = "SELECT Palmares_Jugadores.*, CompeticionesUID.nbCompe, Equipos.nbEquipo, Equipos.idEquipo, CompeticionesUID.idCompeUnico, Palmares_Orden.Orden FROM Palmares_Jugadores, CompeticionesUID, Equipos, Palmares_Orden"
        sSQL = sSQL & " WHERE idTipoProtagonista = 6 AND idProtagonista = " & Trim(CStr(idJugador))
        sSQL = sSQL & " AND Year = " & Trim(CStr(iYear))
        sSQL = sSQL & " AND Palmares_Jugadores.idEquipo = Equipos.idEquipo AND Equipos.idTipoEquipo = " & Trim(CStr(1))
        sSQL = sSQL & " AND Palmares_Jugadores.idCompeUnico = CompeticionesUID.idcompeUnico"
        ' Competition 240 is left out of this current-team pass only. The second query has no such
        ' exclusion.
        sSQL = sSQL & " AND Palmares_Jugadores.idCompeUnico <> 240"
        ' First pass: only rows for the team passed in, which FCE_ListaJugadores takes from the
        ' player's idEquipo.
        sSQL = sSQL & " AND Palmares_Jugadores.idEquipo = " & Trim(CStr(idEquipo))
        sSQL = sSQL & " AND Palmares_Orden.idCompeUnico = Palmares_Jugadores.idCompeUnico"
        sSQL = sSQL & " AND Palmares_Orden.idTipoItem = 2"
        ' Rows are sorted by team and then by Orden in descending order, so within a team the
        ' competitions with a higher Orden come first, and rows of the same team stay together for
        ' the team-change check.
        sSQL = sSQL & " ORDER by Palmares_Jugadores.idequipo, Orden DESC"

        objRs = New ADODB.Recordset
        objRs.Open(sSQL, bdTmp)

        ' Set to the sentinel before the pass so that the first accepted row opens an equipo.
        idEquipoAnt = -100
        ' An empty result writes nothing for this pass and leaves bPresentado False, so the second
        ' pass then opens temporada itself.
        If Not objRs.EOF Then
            sLinea = "<temporada id=" & Chr(34) & Trim(CStr(iYear)) & Chr(34)
            ' The description comes from GetTemporada for the year. The id attribute is the plain
            ' year number.
            strDemo = GetTemporada(iYear)
            sLinea = sLinea & " descripcion=" & Chr(34) & strDemo & Chr(34)
            sLinea = sLinea & ">"

            streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

            ' Set as soon as the tag is written, so the second pass knows temporada is already
            ' open and the closing tag is written at the end.
            bPresentado = True
            ' Becomes True only when an equipo is actually opened. If every row is rejected by the
            ' NPJ test, it stays False.
            bSwitchEquipo = False

            ' Zeroes both sums so that this pass's Total block counts only the rows of this pass.
            ResestStrEstadisticas()

            Do While Not objRs.EOF

                ' Team NPJ figure for this team, competition and year. It decides whether the row
                ' is written and is also reused as the team partidos value. The test below
                ' compares strings: "" and "0" are rejected, while "3" or "12" pass. A rejected
                ' row writes nothing and adds nothing to the sums.
                sData = GetEstadisticaEquipo(bdTmp, "NPJ", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)

                'Sustituidos Cuando no hay inf. en el Equipo

                If sData <> "" And sData > "0" Then

                    'Pongo Equipo

                    If idEquipoAnt <> objRs.Fields("idEquipo").Value Then

                        ' When the team changes, the previous team's element is closed first. This
                        ' is skipped for the first team of the pass because the sentinel is still
                        ' set.
                        If idEquipoAnt <> -100 Then
                            sLinea = "</equipo>"
                            streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                        End If

                        ' The team name passes through ANSI_To_UTF8, and the id is the trimmed
                        ' field value.
                        sLinea = "<equipo id=" & Chr(34) & Trim(objRs.Fields("idEquipo").Value) & Chr(34)
                        sLinea = sLinea & " nombre=" & Chr(34) & ANSI_To_UTF8(objRs.Fields("nbEquipo").Value) & Chr(34)
                        sLinea = sLinea & ">"
                        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

                        ' Remembered so that later rows of the same team add competitions inside
                        ' this element instead of opening a new one.
                        idEquipoAnt = objRs.Fields("idEquipo").Value

                        ' Tells the end-of-pass code that an equipo is open and must be closed
                        ' after the Total block.
                        bSwitchEquipo = True

                    End If

                    'Competicion

                    sLinea = "<competicion descripcion=" & Chr(34) & ANSI_To_UTF8(objRs.Fields("nbCompe").Value) & Chr(34)
                    ' Each accepted row becomes one competicion, described by nbCompe and keyed by
                    ' idCompeUnico.
                    sLinea = sLinea & " id=" & Chr(34) & Trim(objRs.Fields("idCompeUnico").Value) & Chr(34) & ">"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    ' The flag covers every write between here and the closing tag, which includes
                    ' all the team lookups below.
                    bCompeticionAbierta = True

                    'Escribo las estadisticas Jugador

                    '
                    If idDemarcacion = 1 Then 'portero
                        ' A negative player figure is written as an empty value and sets the
                        ' running player sum to -1. The guard on later additions keeps it at -1
                        ' for the rest of the pass. Example: NGC values 2, then -1, then 3 leave
                        ' the sum at 2, then -1, then -1, so the Total shows an empty value.
                        If objRs.Fields("NGC").Value < 0 Then
                            sLinea = "<est name=" & Chr(34) & "goles encajados" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                            strEstJg.NGC = -1
                        Else
                            sLinea = "<est name=" & Chr(34) & "goles encajados" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NGC").Value) & Chr(34) & "></est>"
                            ' Adds only while the sum is not the -1 marker, so a later valid
                            ' figure cannot undo a missing one.
                            If strEstJg.NGC <> -1 Then strEstJg.NGC = strEstJg.NGC + objRs.Fields("NGC").Value
                        End If
                        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                        ' Team figure for the same team, competition and year, fetched separately
                        ' for each stat. An empty string is written into the value attribute as it
                        ' is.
                        Valor = GetEstadisticaEquipo(bdTmp, "NGC", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                        sLinea = "<est name=" & Chr(34) & "goles encajados" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                        ' The team figure for this competition is added to the running team sum
                        ' used by the Total block. The -1 branch is taken when the figure is
                        ' empty or the sum is already below zero. Every team statistic below
                        ' follows a similar rule.
                        If Valor = "" Or strEstEq.NGC < 0 Then strEstEq.NGC = -1 Else strEstEq.NGC = strEstEq.NGC + CInt(Valor)
                    Else

                        ' Every position other than 1 writes the NGF figure, labelled goles, in
                        ' place of goals conceded. EscribirEstadisticasTotales makes the same
                        ' choice from the same idDemarcacion.
                        If objRs.Fields("NGF").Value < 0 Then
                            sLinea = "<est name=" & Chr(34) & "goles" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                            strEstJg.NGF = -1
                        Else
                            sLinea = "<est name=" & Chr(34) & "goles" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NGF").Value) & Chr(34) & "></est>"
                            If strEstJg.NGF <> -1 Then strEstJg.NGF = strEstJg.NGF + objRs.Fields("NGF").Value
                        End If
                        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                        Valor = GetEstadisticaEquipo(bdTmp, "NGF", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                        sLinea = "<est name=" & Chr(34) & "goles" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                        If Valor = "" Or strEstEq.NGF < 0 Then strEstEq.NGF = -1 Else strEstEq.NGF = strEstEq.NGF + CInt(Valor)
                    End If
                    ' Matches played are written for every position, goalkeepers included.
                    If objRs.Fields("NPJ").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "partidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NPJ = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "partidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NPJ").Value) & Chr(34) & "></est>"
                        If strEstJg.NPJ <> -1 Then strEstJg.NPJ = strEstJg.NPJ + objRs.Fields("NPJ").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    ' The team partidos value reuses sData from the row test instead of fetching
                    ' NPJ again.
                    sLinea = "<est name=" & Chr(34) & "partidos" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & sData & Chr(34) & "></est>"
                    ' Here the two conditions are joined with And. The row was accepted only with
                    ' a non-empty sData, so the first condition is false and the Else always runs,
                    ' adding CInt(sData). For example, a sum of 10 and an sData of "4" give 14.
                    If sData = "" And strEstEq.NPJ < 0 Then strEstEq.NPJ = -1 Else strEstEq.NPJ = strEstEq.NPJ + CInt(sData)
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

                    ' Minutes are player-only. No team figure is fetched, so strEstEq has no
                    ' member to sum for them.
                    If objRs.Fields("NMJ").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "minutos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NMJ = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "minutos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NMJ").Value) & Chr(34) & "></est>"
                        If strEstJg.NMJ <> -1 Then strEstJg.NMJ = strEstJg.NMJ + objRs.Fields("NMJ").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

                    ' From here on, each stat writes a jugador line and then an equipo line with
                    ' the same name, so a reader pairs them by name and tipo.
                    If objRs.Fields("NTA").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "tarjetas amarillas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NTA = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "tarjetas amarillas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NTA").Value) & Chr(34) & "></est>"
                        If strEstJg.NTA <> -1 Then strEstJg.NTA = strEstJg.NTA + objRs.Fields("NTA").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    ' As with every team lookup, an empty Valor is written as an empty attribute
                    ' and marks the team sum as -1 for the rest of the pass.
                    Valor = GetEstadisticaEquipo(bdTmp, "NTA", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "tarjetas amarillas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NTA < 0 Then strEstEq.NTA = -1 Else strEstEq.NTA = strEstEq.NTA + CInt(Valor)

                    If objRs.Fields("NTR").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "tarjetas rojas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NTR = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "tarjetas rojas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NTR").Value) & Chr(34) & "></est>"
                        If strEstJg.NTR <> -1 Then strEstJg.NTR = strEstJg.NTR + objRs.Fields("NTR").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NTR", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "tarjetas rojas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NTR < 0 Then strEstEq.NTR = -1 Else strEstEq.NTR = strEstEq.NTR + CInt(Valor)

                    ' The second goalkeeper switch: position 1 writes paradas from NPA, and every
                    ' other position writes asistencias from NAG. Each competicion therefore
                    ' carries exactly one of the two.
                    If idDemarcacion = 1 Then 'portero
                        If objRs.Fields("NPA").Value < 0 Then
                            sLinea = "<est name=" & Chr(34) & "paradas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NPA = -1
                        Else
                            sLinea = "<est name=" & Chr(34) & "paradas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NPA").Value) & Chr(34) & "></est>"
                            If strEstJg.NPA <> -1 Then strEstJg.NPA = strEstJg.NPA + objRs.Fields("NPA").Value
                        End If
                        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                        Valor = GetEstadisticaEquipo(bdTmp, "NPA", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                        sLinea = "<est name=" & Chr(34) & "paradas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                        If Valor = "" Or strEstEq.NPA < 0 Then strEstEq.NPA = -1 Else strEstEq.NPA = strEstEq.NPA + CInt(Valor)
                    Else
                        ' Non-goalkeepers add to the NAG sums and leave the NPA sums at zero.
                        ' EscribirEstadisticasTotales reads the same idDemarcacion, so it prints
                        ' the sum that was filled.
                        If objRs.Fields("NAG").Value < 0 Then
                            sLinea = "<est name=" & Chr(34) & "asistencias" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NAG = -1
                        Else
                            sLinea = "<est name=" & Chr(34) & "asistencias" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NAG").Value) & Chr(34) & "></est>"
                            If strEstJg.NAG <> -1 Then strEstJg.NAG = strEstJg.NAG + objRs.Fields("NAG").Value
                        End If
                        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                        Valor = GetEstadisticaEquipo(bdTmp, "NAG", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                        sLinea = "<est name=" & Chr(34) & "asistencias" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                        If Valor = "" Or strEstEq.NAG < 0 Then strEstEq.NAG = -1 Else strEstEq.NAG = strEstEq.NAG + CInt(Valor)
                    End If

                    ' Shots, shots on target, passes and good passes follow, each as a player line
                    ' and a team line with its own running sums.
                    If objRs.Fields("NRT").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "remates" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NRT = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "remates" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NRT").Value) & Chr(34) & "></est>"
                        If strEstJg.NRT <> -1 Then strEstJg.NRT = strEstJg.NRT + objRs.Fields("NRT").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NRT", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "remates" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NRT < 0 Then strEstEq.NRT = -1 Else strEstEq.NRT = strEstEq.NRT + CInt(Valor)

                    If objRs.Fields("NRP").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "remates porteria" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NRP = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "remates porteria" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NRP").Value) & Chr(34) & "></est>"
                        If strEstJg.NRP <> -1 Then strEstJg.NRP = strEstJg.NRP + objRs.Fields("NRP").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NRP", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "remates porteria" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NRP < 0 Then strEstEq.NRP = -1 Else strEstEq.NRP = strEstEq.NRP + CInt(Valor)

                    If objRs.Fields("NTP").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "pases" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NTP = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "pases" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NTP").Value) & Chr(34) & "></est>"
                        If strEstJg.NTP <> -1 Then strEstJg.NTP = strEstJg.NTP + objRs.Fields("NTP").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NTP", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "pases" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NTP < 0 Then strEstEq.NTP = -1 Else strEstEq.NTP = strEstEq.NTP + CInt(Valor)

                    If objRs.Fields("NPB").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "pases buenos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NPB = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "pases buenos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NPB").Value) & Chr(34) & "></est>"
                        If strEstJg.NPB <> -1 Then strEstJg.NPB = strEstJg.NPB + objRs.Fields("NPB").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NPB", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "pases buenos" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NPB < 0 Then strEstEq.NPB = -1 Else strEstEq.NPB = strEstEq.NPB + CInt(Valor)


                    ' Clearances and interceptions use the same player and team pattern. Each
                    ' fetches its own team figure with its own code.
                    If objRs.Fields("NDE").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "despejes" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NDE = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "despejes" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NDE").Value) & Chr(34) & "></est>"
                        If strEstJg.NDE <> -1 Then strEstJg.NDE = strEstJg.NDE + objRs.Fields("NDE").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NDE", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "despejes" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NDE < 0 Then strEstEq.NDE = -1 Else strEstEq.NDE = strEstEq.NDE + CInt(Valor)


                    If objRs.Fields("NIN").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "intercepciones" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NIN = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "intercepciones" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NIN").Value) & Chr(34) & "></est>"
                        If strEstJg.NIN <> -1 Then strEstJg.NIN = strEstJg.NIN + objRs.Fields("NIN").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NIN", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "intercepciones" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NIN < 0 Then strEstEq.NIN = -1 Else strEstEq.NIN = strEstEq.NIN + CInt(Valor)


                    ' Fouls committed keep the same name in the row field, the team code and both
                    ' sums.
                    If objRs.Fields("NFC").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "faltas cometidas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NFC = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "faltas cometidas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NFC").Value) & Chr(34) & "></est>"
                        If strEstJg.NFC <> -1 Then strEstJg.NFC = strEstJg.NFC + objRs.Fields("NFC").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NFC", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "faltas cometidas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NFC < 0 Then strEstEq.NFC = -1 Else strEstEq.NFC = strEstEq.NFC + CInt(Valor)


                    ' The NFF field is labelled faltas recibidas and summed into the NFR member of
                    ' both sums. The team lookup still uses the code NFF.
                    If objRs.Fields("NFF").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "faltas recibidas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NFR = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "faltas recibidas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NFF").Value) & Chr(34) & "></est>"
                        If strEstJg.NFR <> -1 Then strEstJg.NFR = strEstJg.NFR + objRs.Fields("NFF").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NFF", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "faltas recibidas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NFR < 0 Then strEstEq.NFR = -1 Else strEstEq.NFR = strEstEq.NFR + CInt(Valor)


                    ' Penalties committed keep the same name, NPC, in the row field, the team code
                    ' and both sums.
                    If objRs.Fields("NPC").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "penaltis cometidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NPC = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "penaltis cometidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NPC").Value) & Chr(34) & "></est>"
                        If strEstJg.NPC <> -1 Then strEstJg.NPC = strEstJg.NPC + objRs.Fields("NPC").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NPC", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "penaltis cometidos" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NPC < 0 Then strEstEq.NPC = -1 Else strEstEq.NPC = strEstEq.NPC + CInt(Valor)

                    ' Likewise, NPF is written as penaltis recibidos and summed into the NPR
                    ' members.
                    If objRs.Fields("NPF").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "penaltis recibidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NPR = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "penaltis recibidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NPF").Value) & Chr(34) & "></est>"
                        If strEstJg.NPR <> -1 Then strEstJg.NPR = strEstJg.NPR + objRs.Fields("NPF").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NPF", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "penaltis recibidos" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NPR < 0 Then strEstEq.NPR = -1 Else strEstEq.NPR = strEstEq.NPR + CInt(Valor)


                    ' The last three stats, NVC, NVE and NPT, are player-only, like minutes, so no
                    ' team lookup follows them.
                    If objRs.Fields("NVC").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "veces sustituido" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NVC = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "veces sustituido" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NVC").Value) & Chr(34) & "></est>"
                        If strEstJg.NVC <> -1 Then strEstJg.NVC = strEstJg.NVC + objRs.Fields("NVC").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

                    If objRs.Fields("NVE").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "veces sustituye" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NVE = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "veces sustituye" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NVE").Value) & Chr(34) & "></est>"
                        If strEstJg.NVE <> -1 Then strEstJg.NVE = strEstJg.NVE + objRs.Fields("NVE").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

                    If objRs.Fields("NPT").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "partidos titular" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NPT = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "partidos titular" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NPT").Value) & Chr(34) & "></est>"
                        If strEstJg.NPT <> -1 Then strEstJg.NPT = strEstJg.NPT + objRs.Fields("NPT").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

                    ' The flag is cleared right after the closing tag so that the Catch never
                    ' writes a second closing competicion tag.
                    sLinea = "</competicion>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    bCompeticionAbierta = False

                End If

                ' The Total block is written when the last row of the pass has been read. EOF is
                ' checked straight after MoveNext rather than after the loop.
                objRs.MoveNext()

                If objRs.EOF Then
                    ' The Total covers every accepted row of this pass across all its teams. It is
                    ' written before the last closing equipo tag, so it sits inside the last
                    ' team's element. If no row passed the NPJ test, it is still written, with
                    ' zero sums, directly under temporada.
                    EscribirEstadisticasTotales(idDemarcacion)
                    ' Closes the equipo only if this pass opened one. Resetting the flag keeps the
                    ' Catch from closing it a second time.
                    If bSwitchEquipo = True Then
                        sLinea = "</equipo>"
                        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                        bSwitchEquipo = False
                    End If
                End If

            Loop

        End If

        ' The first-pass recordset is released before the second query reuses the variable.
        objRs.Close()
        objRs = Nothing


        ' Second pass: the same columns and joins for the same player and year, now for every team
        ' except the one passed in.
        sSQL = "SELECT Palmares_Jugadores.*, CompeticionesUID.nbCompe, Equipos.nbEquipo, Equipos.idEquipo, CompeticionesUID.idCompeUnico, Palmares_Orden.Orden FROM Palmares_Jugadores, CompeticionesUID, Equipos, Palmares_Orden"
        sSQL = sSQL & " WHERE idTipoProtagonista = 6 AND idProtagonista = " & Trim(CStr(idJugador))
        sSQL = sSQL & " AND Year = " & Trim(CStr(iYear))
        sSQL = sSQL & " AND Palmares_Jugadores.idEquipo = Equipos.idEquipo AND Equipos.idTipoEquipo = " & Trim(CStr(1))
        sSQL = sSQL & " AND Palmares_Jugadores.idCompeUnico = CompeticionesUID.idcompeUnico"
        sSQL = sSQL & " AND Palmares_Jugadores.idEquipo <> " & Trim(CStr(idEquipo))
        sSQL = sSQL & " AND Palmares_Orden.idCompeUnico = Palmares_Jugadores.idCompeUnico"
        sSQL = sSQL & " AND Palmares_Orden.idTipoItem = 2"
        ' Sorting by idequipo keeps each other team's rows together, so the team-change check
        ' opens one equipo per team. Orden in descending order sorts the competitions within each
        ' team.
        sSQL = sSQL & " ORDER by Palmares_Jugadores.idequipo, Orden DESC"

        objRs = New ADODB.Recordset
        objRs.Open(sSQL, bdTmp)

        ' The sentinel is set again so that the first accepted row here opens a new equipo,
        ' whatever team the first pass ended on.
        idEquipoAnt = -100
        If Not objRs.EOF Then

            ' Opens temporada only when the first pass found no rows. Otherwise the element opened
            ' by the first pass is reused, and this pass's output follows the first pass inside
            ' it.
            If bPresentado = False Then

                sLinea = "<temporada id=" & Chr(34) & Trim(CStr(iYear)) & Chr(34)
                strDemo = GetTemporada(iYear)
                sLinea = sLinea & " descripcion=" & Chr(34) & strDemo & Chr(34)
                sLinea = sLinea & ">"
                streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                bPresentado = True

            End If

            ' bSwitchEquipo is reset so that only an equipo opened in this pass is closed at its
            ' end or in the Catch.
            bSwitchEquipo = False
            ' Zeroing here makes the second Total count only the other teams. The first pass's
            ' totals are already written and are not carried over.
            ResestStrEstadisticas()

            Do While Not objRs.EOF

                ' Same NPJ test as in the first pass, applied to each other team and competition.
                sData = GetEstadisticaEquipo(bdTmp, "NPJ", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)

                'Sustituidos Cuando no hay inf. en el Equipo

                If sData <> "" And sData > "0" Then

                    'Pongo Equipo

                    If idEquipoAnt <> objRs.Fields("idEquipo").Value Then

                        ' With several other teams, each change of idEquipo closes the previous
                        ' team's element before the next one opens, which the idequipo ordering
                        ' makes happen once per team.
                        If idEquipoAnt <> -100 Then
                            sLinea = "</equipo>"
                            streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                        End If

                        sLinea = "<equipo id=" & Chr(34) & Trim(objRs.Fields("idEquipo").Value) & Chr(34)
                        sLinea = sLinea & " nombre=" & Chr(34) & ANSI_To_UTF8(objRs.Fields("nbEquipo").Value) & Chr(34)
                        sLinea = sLinea & ">"
                        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

                        ' Later rows for the same other team add competitions inside this element.
                        idEquipoAnt = objRs.Fields("idEquipo").Value

                        bSwitchEquipo = True

                    End If

                    'Competicion

                    sLinea = "<competicion descripcion=" & Chr(34) & ANSI_To_UTF8(objRs.Fields("nbCompe").Value) & Chr(34)
                    sLinea = sLinea & " id=" & Chr(34) & Trim(objRs.Fields("idCompeUnico").Value) & Chr(34) & ">"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    ' As in the first pass, the Catch relies on this flag to close a competicion
                    ' left open by a failed team lookup.
                    bCompeticionAbierta = True

                    'Escribo las estadisticas Jugador
                    '
                    If idDemarcacion = 1 Then 'portero

                        ' Same rules as in the first pass: a negative player figure gives an empty
                        ' value and a -1 marker, and an empty team figure gives -1 in the team
                        ' sum.
                        If (objRs.Fields("NGC").Value < 0) Then
                            sLinea = "<est name=" & Chr(34) & "goles encajados" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                            strEstJg.NGC = -1
                        Else
                            sLinea = "<est name=" & Chr(34) & "goles encajados" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NGC").Value) & Chr(34) & "></est>"
                            If strEstJg.NGC <> -1 Then strEstJg.NGC = strEstJg.NGC + objRs.Fields("NGC").Value
                        End If
                        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                        Valor = GetEstadisticaEquipo(bdTmp, "NGC", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                        sLinea = "<est name=" & Chr(34) & "goles encajados" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                        ' The goals-conceded team sum for other teams starts from the zero set by
                        ' the reset at the start of this pass.
                        If Valor = "" Or strEstEq.NGC < 0 Then strEstEq.NGC = -1 Else strEstEq.NGC = strEstEq.NGC + CInt(Valor)
                    Else


                        If (objRs.Fields("NGF").Value < 0) Then
                            sLinea = "<est name=" & Chr(34) & "goles" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                            strEstJg.NGF = -1
                        Else
                            sLinea = "<est name=" & Chr(34) & "goles" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NGF").Value) & Chr(34) & "></est>"
                            If strEstJg.NGF <> -1 Then strEstJg.NGF = strEstJg.NGF + objRs.Fields("NGF").Value
                        End If
                        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                        Valor = GetEstadisticaEquipo(bdTmp, "NGF", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                        sLinea = "<est name=" & Chr(34) & "goles" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                        If Valor = "" Or strEstEq.NGF < 0 Then strEstEq.NGF = -1 Else strEstEq.NGF = strEstEq.NGF + CInt(Valor)
                    End If

                    If objRs.Fields("NPJ").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "partidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NPJ = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "partidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NPJ").Value) & Chr(34) & "></est>"
                        If strEstJg.NPJ <> -1 Then strEstJg.NPJ = strEstJg.NPJ + objRs.Fields("NPJ").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    sLinea = "<est name=" & Chr(34) & "partidos" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & sData & Chr(34) & "></est>"
                    ' The same And test as in the first pass. With sData already non-empty, the
                    ' NPJ team sum always adds the figure.
                    If sData = "" And strEstEq.NPJ < 0 Then strEstEq.NPJ = -1 Else strEstEq.NPJ = strEstEq.NPJ + CInt(sData)
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

                    ' Minutes for other teams are again player-only and add to strEstJg.NMJ alone.
                    If (objRs.Fields("NMJ").Value < 0) Then
                        sLinea = "<est name=" & Chr(34) & "minutos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                        strEstJg.NMJ = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "minutos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NMJ").Value) & Chr(34) & "></est>"
                        If strEstJg.NMJ <> -1 Then strEstJg.NMJ = strEstJg.NMJ + objRs.Fields("NMJ").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

                    If objRs.Fields("NTA").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "tarjetas amarillas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NTA = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "tarjetas amarillas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NTA").Value) & Chr(34) & "></est>"
                        If strEstJg.NTA <> -1 Then strEstJg.NTA = strEstJg.NTA + objRs.Fields("NTA").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NTA", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "tarjetas amarillas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NTA < 0 Then strEstEq.NTA = -1 Else strEstEq.NTA = strEstEq.NTA + CInt(Valor)

                    If objRs.Fields("NTR").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "tarjetas rojas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NTR = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "tarjetas rojas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NTR").Value) & Chr(34) & "></est>"
                        If strEstJg.NTR <> -1 Then strEstJg.NTR = strEstJg.NTR + objRs.Fields("NTR").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NTR", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "tarjetas rojas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NTR < 0 Then strEstEq.NTR = -1 Else strEstEq.NTR = strEstEq.NTR + CInt(Valor)

                    ' Goalkeepers again get paradas in place of asistencias, matching what
                    ' EscribirEstadisticasTotales prints for this pass.
                    If idDemarcacion = 1 Then 'portero
                        If objRs.Fields("NPA").Value < 0 Then
                            sLinea = "<est name=" & Chr(34) & "paradas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NPA = -1
                        Else
                            sLinea = "<est name=" & Chr(34) & "paradas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NPA").Value) & Chr(34) & "></est>"
                            If strEstJg.NPA <> -1 Then strEstJg.NPA = strEstJg.NPA + objRs.Fields("NPA").Value
                        End If
                        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                        Valor = GetEstadisticaEquipo(bdTmp, "NPA", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                        sLinea = "<est name=" & Chr(34) & "paradas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                        If Valor = "" Or strEstEq.NPA < 0 Then strEstEq.NPA = -1 Else strEstEq.NPA = strEstEq.NPA + CInt(Valor)
                    Else
                        If objRs.Fields("NAG").Value < 0 Then
                            sLinea = "<est name=" & Chr(34) & "asistencias" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NAG = -1
                        Else
                            sLinea = "<est name=" & Chr(34) & "asistencias" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NAG").Value) & Chr(34) & "></est>"
                            If strEstJg.NAG <> -1 Then strEstJg.NAG = strEstJg.NAG + objRs.Fields("NAG").Value
                        End If
                        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                        Valor = GetEstadisticaEquipo(bdTmp, "NAG", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                        sLinea = "<est name=" & Chr(34) & "asistencias" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                        If Valor = "" Or strEstEq.NAG < 0 Then strEstEq.NAG = -1 Else strEstEq.NAG = strEstEq.NAG + CInt(Valor)
                    End If

                    If objRs.Fields("NRT").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "remates" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NRT = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "remates" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NRT").Value) & Chr(34) & "></est>"
                        If strEstJg.NRT <> -1 Then strEstJg.NRT = strEstJg.NRT + objRs.Fields("NRT").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NRT", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "remates" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NRT < 0 Then strEstEq.NRT = -1 Else strEstEq.NRT = strEstEq.NRT + CInt(Valor)

                    ' Shots on target keep the same player-empty and team -1 rules in this pass.
                    If (objRs.Fields("NRP").Value < 0) Then
                        sLinea = "<est name=" & Chr(34) & "remates porteria" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                        strEstJg.NRP = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "remates porteria" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NRP").Value) & Chr(34) & "></est>"
                        If strEstJg.NRP <> -1 Then strEstJg.NRP = strEstJg.NRP + objRs.Fields("NRP").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NRP", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "remates porteria" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NRP < 0 Then strEstEq.NRP = -1 Else strEstEq.NRP = strEstEq.NRP + CInt(Valor)

                    If objRs.Fields("NTP").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "pases" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NTP = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "pases" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NTP").Value) & Chr(34) & "></est>"
                        If strEstJg.NTP <> -1 Then strEstJg.NTP = strEstJg.NTP + objRs.Fields("NTP").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NTP", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "pases" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NTP < 0 Then strEstEq.NTP = -1 Else strEstEq.NTP = strEstEq.NTP + CInt(Valor)

                    If objRs.Fields("NPB").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "pases buenos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NPB = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "pases buenos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NPB").Value) & Chr(34) & "></est>"
                        If strEstJg.NPB <> -1 Then strEstJg.NPB = strEstJg.NPB + objRs.Fields("NPB").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NPB", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "pases buenos" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NPB < 0 Then strEstEq.NPB = -1 Else strEstEq.NPB = strEstEq.NPB + CInt(Valor)
                    ' Clearances in the other-team pass add to the NDE sums that were zeroed at
                    ' the start of this pass.
                    If objRs.Fields("NDE").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "despejes" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NDE = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "despejes" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NDE").Value) & Chr(34) & "></est>"
                        If strEstJg.NDE <> -1 Then strEstJg.NDE = strEstJg.NDE + objRs.Fields("NDE").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NDE", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "despejes" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NDE < 0 Then strEstEq.NDE = -1 Else strEstEq.NDE = strEstEq.NDE + CInt(Valor)


                    If objRs.Fields("NIN").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "intercepciones" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NIN = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "intercepciones" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NIN").Value) & Chr(34) & "></est>"
                        If strEstJg.NIN <> -1 Then strEstJg.NIN = strEstJg.NIN + objRs.Fields("NIN").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NIN", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "intercepciones" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NIN < 0 Then strEstEq.NIN = -1 Else strEstEq.NIN = strEstEq.NIN + CInt(Valor)


                    If objRs.Fields("NFC").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "faltas cometidas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NFC = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "faltas cometidas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NFC").Value) & Chr(34) & "></est>"
                        If strEstJg.NFC <> -1 Then strEstJg.NFC = strEstJg.NFC + objRs.Fields("NFC").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NFC", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "faltas cometidas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NFC < 0 Then strEstEq.NFC = -1 Else strEstEq.NFC = strEstEq.NFC + CInt(Valor)

                    ' In this pass too, NFF feeds the NFR member of both sums.
                    If objRs.Fields("NFF").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "faltas recibidas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NFR = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "faltas recibidas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NFF").Value) & Chr(34) & "></est>"
                        If strEstJg.NFR <> -1 Then strEstJg.NFR = strEstJg.NFR + objRs.Fields("NFF").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NFF", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "faltas recibidas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NFR < 0 Then strEstEq.NFR = -1 Else strEstEq.NFR = strEstEq.NFR + CInt(Valor)


                    If objRs.Fields("NPC").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "penaltis cometidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NPC = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "penaltis cometidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NPC").Value) & Chr(34) & "></est>"
                        If strEstJg.NPC <> -1 Then strEstJg.NPC = strEstJg.NPC + objRs.Fields("NPC").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NPC", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "penaltis cometidos" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NPC < 0 Then strEstEq.NPC = -1 Else strEstEq.NPC = strEstEq.NPC + CInt(Valor)


                    ' In this pass too, NPF feeds the NPR member of both sums.
                    If objRs.Fields("NPF").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "penaltis recibidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NPR = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "penaltis recibidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NPF").Value) & Chr(34) & "></est>"
                        If strEstJg.NPR <> -1 Then strEstJg.NPR = strEstJg.NPR + objRs.Fields("NPF").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    Valor = GetEstadisticaEquipo(bdTmp, "NPF", objRs.Fields("idEquipo").Value, objRs.Fields("idCompeUnico").Value, iYear)
                    sLinea = "<est name=" & Chr(34) & "penaltis recibidos" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Valor & Chr(34) & "></est>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    If Valor = "" Or strEstEq.NPR < 0 Then strEstEq.NPR = -1 Else strEstEq.NPR = strEstEq.NPR + CInt(Valor)


                    ' The player-only substitution and starts figures end each competition, as
                    ' they do in the first pass.
                    If objRs.Fields("NVC").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "veces sustituido" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NVC = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "veces sustituido" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NVC").Value) & Chr(34) & "></est>"
                        If strEstJg.NVC <> -1 Then strEstJg.NVC = strEstJg.NVC + objRs.Fields("NVC").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

                    If objRs.Fields("NVE").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "veces sustituye" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NVE = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "veces sustituye" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NVE").Value) & Chr(34) & "></est>"
                        If strEstJg.NVE <> -1 Then strEstJg.NVE = strEstJg.NVE + objRs.Fields("NVE").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

                    If objRs.Fields("NPT").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "partidos titular" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>" : strEstJg.NPT = -1
                    Else
                        sLinea = "<est name=" & Chr(34) & "partidos titular" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(objRs.Fields("NPT").Value) & Chr(34) & "></est>"
                        If strEstJg.NPT <> -1 Then strEstJg.NPT = strEstJg.NPT + objRs.Fields("NPT").Value
                    End If
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

                    ' The closing tag and the cleared flag keep the Catch's view of open tags
                    ' accurate between rows.
                    sLinea = "</competicion>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    bCompeticionAbierta = False

                End If

                ' The other-team pass writes its own Total when it reaches EOF, inside the last
                ' other team's equipo element.
                objRs.MoveNext()

                If objRs.EOF Then
                    ' The goalkeeper switch passed here is the one used while summing this pass,
                    ' so the printed sums are the ones that were filled.
                    EscribirEstadisticasTotales(idDemarcacion)
                    If bSwitchEquipo = True Then
                        sLinea = "</equipo>"
                        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                        bSwitchEquipo = False
                    End If
                End If

            Loop

        End If

        ' Released before the closing temporada tag. On the error path, the Finally closes it
        ' instead.
        objRs.Close()
        objRs = Nothing

        ' Written only if one of the passes opened temporada. A year with no palmares rows in
        ' either pass leaves nothing in the file.
        If bPresentado Then
            sLinea = "</temporada>"
            streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
        End If

        Catch exc As Exception
            ' Tags are closed innermost first, competicion then equipo then temporada, so the
            ' partial file keeps its nesting before the exception returns to
            ' IncluirEstadisticasJugadorListas, which logs it.
            If bCompeticionAbierta Then
                streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "</competicion>")
            End If
            If bSwitchEquipo Then
                streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "</equipo>")
            End If
            If bPresentado Then
                streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & "</temporada>")
            End If
            ' Throw with no argument rethrows the original exception with its stack trace.
            Throw
        Finally
            ' objRs may still hold an open recordset from whichever pass failed, and it is closed
            ' here on the way out. After normal completion it is already Nothing.
            If objRs IsNot Nothing AndAlso objRs.State <> ADODB.ObjectStateEnum.adStateClosed Then
                objRs.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Zeroes every counter of the two module-level sums. Zero is the starting value for addition,
    ''' and -1 is the marker set when a figure is missing. This reset is the only place in the
    ''' module that clears the marker, and it runs at the start of each non-empty pass.
    ''' </summary>
    Sub ResestStrEstadisticas()

        ' Team sums: one member for each stat that has an equipo line. Minutes and the
        ' substitution and starts counts have none.
        strEstEq.NPJ = 0
        strEstEq.NGF = 0
        strEstEq.NGC = 0
        strEstEq.NTA = 0
        strEstEq.NTR = 0
        strEstEq.NAG = 0
        strEstEq.NRT = 0
        strEstEq.NRP = 0
        strEstEq.NTP = 0
        strEstEq.NPB = 0
        strEstEq.NDE = 0
        strEstEq.NIN = 0
        strEstEq.NPA = 0
        strEstEq.NFC = 0
        strEstEq.NFR = 0
        strEstEq.NPC = 0
        strEstEq.NPR = 0

        ' Player sums, including minutes, substitutions and starts, which have no team
        ' counterpart.
        strEstJg.NPJ = 0
        strEstJg.NMJ = 0
        strEstJg.NMT = 0
        strEstJg.NMS = 0
        strEstJg.NGF = 0
        strEstJg.NGC = 0
        strEstJg.NTA = 0
        strEstJg.NTR = 0
        strEstJg.NAG = 0
        strEstJg.NPT = 0
        strEstJg.NVC = 0
        strEstJg.NVE = 0
        strEstJg.NRT = 0
        strEstJg.NRP = 0
        strEstJg.NTP = 0
        strEstJg.NPB = 0
        strEstJg.NDE = 0
        strEstJg.NIN = 0
        strEstJg.NPA = 0
        strEstJg.NFC = 0
        strEstJg.NFR = 0
        strEstJg.NPC = 0
        strEstJg.NPR = 0

    End Sub

    ''' <summary>
    ''' Writes the Total competicion block for the current pass from the shared sums, in the same
    ''' order and with the same goalkeeper choices as each competition block. The idDemarcacion
    ''' passed in must therefore match the one used while summing. Player sums below zero are
    ''' written empty, and team sums are written as stored.
    ''' </summary>
    Sub EscribirEstadisticasTotales(ByVal idDemarcacion As Short)

        ' The fixed description Total and the id 0 mark this block within the competitions of the
        ' team.
        sLinea = "<competicion descripcion=" & Chr(34) & ANSI_To_UTF8("Total") & Chr(34)
        sLinea = sLinea & " id=" & Chr(34) & "0" & Chr(34) & ">"
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

        'Escribo las estadisticas Jugador
        If idDemarcacion = 1 Then 'portero
            ' Example: goalkeeper NGC values 2 and 3 sum to 5 and are written as 5. If any row had
            ' a negative NGC, the sum is -1 and the value is written empty.
            If (strEstJg.NGC < 0) Then
                sLinea = "<est name=" & Chr(34) & "goles encajados" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
            Else
                sLinea = "<est name=" & Chr(34) & "goles encajados" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(strEstJg.NGC) & Chr(34) & "></est>"
            End If
            streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
            ' Team sums are printed without the negative check, so a -1 marker left by an empty
            ' team figure appears as -1.
            sLinea = "<est name=" & Chr(34) & "goles encajados" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Trim(strEstEq.NGC) & Chr(34) & "></est>"
            streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
        Else
            ' Non-goalkeepers get the NGF sum as goles, the counterpart of the goals-conceded
            ' total above.
            If (strEstJg.NGF < 0) Then
                sLinea = "<est name=" & Chr(34) & "goles" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
            Else
                sLinea = "<est name=" & Chr(34) & "goles" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(strEstJg.NGF) & Chr(34) & "></est>"
            End If
            streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
            sLinea = "<est name=" & Chr(34) & "goles" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Trim(strEstEq.NGF) & Chr(34) & "></est>"
            streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
        End If

        ' The player partidos total is the sum of NPJ over the accepted rows. The team value is
        ' the sum of the sData figures that let those rows through.
        If (strEstJg.NPJ < 0) Then
            sLinea = "<est name=" & Chr(34) & "partidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
        Else
            sLinea = "<est name=" & Chr(34) & "partidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(strEstJg.NPJ) & Chr(34) & "></est>"
        End If
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
        sLinea = "<est name=" & Chr(34) & "partidos" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Trim(strEstEq.NPJ) & Chr(34) & "></est>"
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

        ' Minutes get a player line only, matching the per-competition block.
        If (strEstJg.NMJ < 0) Then
            sLinea = "<est name=" & Chr(34) & "minutos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
        Else
            sLinea = "<est name=" & Chr(34) & "minutos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(strEstJg.NMJ) & Chr(34) & "></est>"
        End If
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

        ' Cards follow: each total is a player line, empty when marked, then a team line printed
        ' as stored.
        If (strEstJg.NTA < 0) Then
            sLinea = "<est name=" & Chr(34) & "tarjetas amarillas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
        Else
            sLinea = "<est name=" & Chr(34) & "tarjetas amarillas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(strEstJg.NTA) & Chr(34) & "></est>"
        End If
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
        sLinea = "<est name=" & Chr(34) & "tarjetas amarillas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Trim(strEstEq.NTA) & Chr(34) & "></est>"
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

        If (strEstJg.NTR < 0) Then
            sLinea = "<est name=" & Chr(34) & "tarjetas rojas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
        Else
            sLinea = "<est name=" & Chr(34) & "tarjetas rojas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(strEstJg.NTR) & Chr(34) & "></est>"
        End If
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
        sLinea = "<est name=" & Chr(34) & "tarjetas rojas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Trim(strEstEq.NTR) & Chr(34) & "></est>"
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)


        ' This goalkeeper switch has to match the one used while summing. Otherwise it would print
        ' the unused sum, which stays at the zero from the reset.
        If idDemarcacion = 1 Then 'portero
            If (strEstJg.NPA < 0) Then
                sLinea = "<est name=" & Chr(34) & "paradas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
            Else
                sLinea = "<est name=" & Chr(34) & "paradas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(strEstJg.NPA) & Chr(34) & "></est>"
            End If
            streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
            sLinea = "<est name=" & Chr(34) & "paradas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Trim(strEstEq.NPA) & Chr(34) & "></est>"
            streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
        Else
            If (strEstJg.NAG < 0) Then
                sLinea = "<est name=" & Chr(34) & "asistencias" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
            Else
                sLinea = "<est name=" & Chr(34) & "asistencias" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(strEstJg.NAG) & Chr(34) & "></est>"
            End If
            streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
            sLinea = "<est name=" & Chr(34) & "asistencias" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Trim(strEstEq.NAG) & Chr(34) & "></est>"
            streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
        End If

        ' Shot, pass, clearance and interception totals repeat the player-then-team pattern in the
        ' per-competition order.
        If (strEstJg.NRT < 0) Then
            sLinea = "<est name=" & Chr(34) & "remates" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
        Else
            sLinea = "<est name=" & Chr(34) & "remates" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(strEstJg.NRT) & Chr(34) & "></est>"
        End If
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
        sLinea = "<est name=" & Chr(34) & "remates" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Trim(strEstEq.NRT) & Chr(34) & "></est>"
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

        If (strEstJg.NRP < 0) Then
            sLinea = "<est name=" & Chr(34) & "remates porteria" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
        Else
            sLinea = "<est name=" & Chr(34) & "remates porteria" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(strEstJg.NRP) & Chr(34) & "></est>"
        End If
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
        sLinea = "<est name=" & Chr(34) & "remates porteria" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Trim(strEstEq.NRP) & Chr(34) & "></est>"
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

        If (strEstJg.NTP < 0) Then
            sLinea = "<est name=" & Chr(34) & "pases" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
        Else
            sLinea = "<est name=" & Chr(34) & "pases" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(strEstJg.NTP) & Chr(34) & "></est>"
        End If
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
        sLinea = "<est name=" & Chr(34) & "pases" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Trim(strEstEq.NTP) & Chr(34) & "></est>"
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

        If (strEstJg.NPB < 0) Then
            sLinea = "<est name=" & Chr(34) & "pases buenos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
        Else
            sLinea = "<est name=" & Chr(34) & "pases buenos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(strEstJg.NPB) & Chr(34) & "></est>"
        End If
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
        sLinea = "<est name=" & Chr(34) & "pases buenos" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Trim(strEstEq.NPB) & Chr(34) & "></est>"
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

        If (strEstJg.NDE < 0) Then
            sLinea = "<est name=" & Chr(34) & "despejes" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
        Else
            sLinea = "<est name=" & Chr(34) & "despejes" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(strEstJg.NDE) & Chr(34) & "></est>"
        End If
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
        sLinea = "<est name=" & Chr(34) & "despejes" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Trim(strEstEq.NDE) & Chr(34) & "></est>"
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

        If (strEstJg.NIN < 0) Then
            sLinea = "<est name=" & Chr(34) & "intercepciones" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
        Else
            sLinea = "<est name=" & Chr(34) & "intercepciones" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(strEstJg.NIN) & Chr(34) & "></est>"
        End If
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
        sLinea = "<est name=" & Chr(34) & "intercepciones" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Trim(strEstEq.NIN) & Chr(34) & "></est>"
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

        ' Fouls committed are printed from the NFC members of both sums.
        If (strEstJg.NFC < 0) Then
            sLinea = "<est name=" & Chr(34) & "faltas cometidas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
        Else
            sLinea = "<est name=" & Chr(34) & "faltas cometidas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(strEstJg.NFC) & Chr(34) & "></est>"
        End If
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
        sLinea = "<est name=" & Chr(34) & "faltas cometidas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Trim(strEstEq.NFC) & Chr(34) & "></est>"
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

        ' faltas recibidas prints the NFR members, which were filled from the NFF row fields and
        ' team code.
        If (strEstJg.NFR < 0) Then
            sLinea = "<est name=" & Chr(34) & "faltas recibidas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
        Else
            sLinea = "<est name=" & Chr(34) & "faltas recibidas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(strEstJg.NFR) & Chr(34) & "></est>"
        End If
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
        sLinea = "<est name=" & Chr(34) & "faltas recibidas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Trim(strEstEq.NFR) & Chr(34) & "></est>"
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)


        If (strEstJg.NPC < 0) Then
            sLinea = "<est name=" & Chr(34) & "penaltis cometidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
        Else
            sLinea = "<est name=" & Chr(34) & "penaltis cometidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(strEstJg.NPC) & Chr(34) & "></est>"
        End If
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
        sLinea = "<est name=" & Chr(34) & "penaltis cometidos" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Trim(strEstEq.NPC) & Chr(34) & "></est>"
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

        ' penaltis recibidos prints NPR, which was filled from the NPF row fields and team code.
        If (strEstJg.NPR < 0) Then
            sLinea = "<est name=" & Chr(34) & "penaltis recibidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
        Else
            sLinea = "<est name=" & Chr(34) & "penaltis recibidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(strEstJg.NPR) & Chr(34) & "></est>"
        End If
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
        sLinea = "<est name=" & Chr(34) & "penaltis recibidos" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & Trim(strEstEq.NPR) & Chr(34) & "></est>"
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

        ' The three player-only totals close the block, as they close each competition.
        If (strEstJg.NVC < 0) Then
            sLinea = "<est name=" & Chr(34) & "veces sustituido" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
        Else
            sLinea = "<est name=" & Chr(34) & "veces sustituido" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(strEstJg.NVC) & Chr(34) & "></est>"
        End If
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

        If (strEstJg.NVE < 0) Then
            sLinea = "<est name=" & Chr(34) & "veces sustituye" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
        Else
            sLinea = "<est name=" & Chr(34) & "veces sustituye" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(strEstJg.NVE) & Chr(34) & "></est>"
        End If
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

        If (strEstJg.NPT < 0) Then
            sLinea = "<est name=" & Chr(34) & "partidos titular" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
        Else
            sLinea = "<est name=" & Chr(34) & "partidos titular" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(strEstJg.NPT) & Chr(34) & "></est>"
        End If
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

        ' Closed at six tabs, the same depth as the competition blocks, so Total sits beside the
        ' competitions it sums.
        sLinea = "</competicion>"
        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)

    End Sub

End Module

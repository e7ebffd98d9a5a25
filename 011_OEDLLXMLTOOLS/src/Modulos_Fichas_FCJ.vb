''' <summary>
''' Builds one UTF-8 XML file of player cards for each team id given in the EQUIPOS parameter, then
''' passes each finished file to CopiarDirectorioOnline. FCE_Jugadores opens the module-level
''' streamWriter and, for each player of the team in Dorsal order, calls the writer helpers in a
''' fixed order: personal data, per-season statistics, trajectory, national team, then honours. The
''' helpers append their elements to that same stream through the shared sLinea buffer and show
''' nesting by tab count, so they may only be called while streamWriter is open and in that order.
''' The Get* functions query the same ADODB connection and return plain values without writing
''' anything. Most statistic writers treat a negative stored value as unknown and emit an empty
''' attribute for it.
''' </summary>
Module Modulos_Fichas_FCJ
    ''' <summary>
    ''' Returns 0 when every copy succeeds, otherwise the code of the most recent failed copy.
    ''' sMensaje receives all copy error messages joined by CRLF. Teams are processed one file at a
    ''' time, so an exception while one file is being written stops the loop for all later teams.
    ''' </summary>
    Public Function FCE_Jugadores(ByRef sMensaje As String) As Short
        Const cMODULO As String = "[FCE_Jugadores]"
        Dim b As Boolean

        Dim iRet, iCount As Short
        Dim sFecha As String

        Dim iNE As Short
        Dim oRs As ADODB.Recordset
        Dim arrayTemp() As String
        Dim arrayEquipos() As String = Nothing
        Dim iPos As Integer = 0
        Dim iTipoEquipo As Short
        Dim sDir, sNameFile, sSQL As String
        Dim iRetCopia As Integer
        Dim sMsgCopia As String = ""
        Dim sErrores As String = ""

        ' Looks for the first parameter whose key, compared without regard to case, is EQUIPOS,
        ' and splits its value on commas. For example, "equipos=12,345" gives arrayEquipos
        ' {"12","345"} and iNE = 1.
        For iCount = iPos To Datos_DLL.array_PARAM.Length - 1
            arrayTemp = Split(Datos_DLL.array_PARAM(iCount), "=")
            Select Case UCase(arrayTemp(0))
                Case "EQUIPOS"
                    arrayEquipos = Split(arrayTemp(1), ",")
                    iNE = iNE + 1
                    ' Only the first EQUIPOS entry is used; any later entry is ignored.
                    Exit For
            End Select
        Next iCount

        ' Sets the shared FicheroLog path to
        ' Unidad_Servidor\drasara\log\Oe_Dll_Xml_Tools_YYYY_MM_DD.log, using today's local date
        ' with zero-padded month and day.
        FicheroLog = "Oe_Dll_Xml_Tools_"
        FicheroLog = FicheroLog & String.Format("{0:0000}", Year(Today)) & "_"
        FicheroLog = FicheroLog & String.Format("{0:00}", Month(Today)) & "_"
        FicheroLog = FicheroLog & String.Format("{0:00}", Microsoft.VisualBasic.Day(Today)) & ".log"
        FicheroLog = Datos_DLL.Unidad_Servidor & "\drasara\log\" & FicheroLog

        'Cargar Datos Competición en MySQL
        b = Sacar_Datos_Competicion_MySql(bdMySQL, Datos_Param.iCom)

        'Número de partidos grabados
        iRet = 0

        ' Runs before any StreamWriter is created under the storage tree, because StreamWriter
        ' does not create missing directories and would throw.
        Call CrearDirectoriosFichas(Datos_DLL.Unidad_Almacen, Datos_DLL.Directorio_Almacen, Datos_Param.iCom)

        ' Reads the team type only from the first listed team and applies it to every team in the
        ' list. It stays 0 when there is no EQUIPOS entry or when GetTipoEquipo finds no Equipos
        ' row.
        If iNE > 0 Then
            iTipoEquipo = GetTipoEquipo(bdMySQL, arrayEquipos(0))
        End If

        ' With an empty array, UBound returns -1, so the loop runs zero times: no file is written,
        ' the result is 0 and sMensaje is left as it was.
        If arrayEquipos Is Nothing Then arrayEquipos = New String() {}
        For iCount = 0 To UBound(arrayEquipos)

            ' Each entry must convert with CInt. It is padded to five digits, so team "42" gives
            ' "FCJ_09999_00042.Xml".
            sNameFile = "FCJ_09999_" & String.Format("{0:00000}", CInt(arrayEquipos(iCount))) & ".Xml"
            ' The competition id is also padded to five digits. With iCom 7 the file goes under
            ' ...\09999\FICHAS_JUGADORES\00007\.
            sDir = Datos_DLL.Unidad_Almacen & Datos_DLL.Directorio_Almacen & "\09999\FICHAS_JUGADORES\" & _
                   String.Format("{0:00000}", Datos_Param.iCom) & "\" & sNameFile

            ' Any failure to delete is swallowed. The StreamWriter below is opened with append set
            ' to False, so it overwrites the file anyway.
            If My.Computer.FileSystem.FileExists(sDir) Then
                Try
                    My.Computer.FileSystem.DeleteFile(sDir)
                Catch ex As Exception
                End Try
            End If

            ' streamWriter is the module-level writer that every Incluir*, Estadisticas* and
            ' WriteDatosJugador call writes into. Encoding.UTF8 makes StreamWriter write a
            ' byte-order mark at the start of the file.
            streamWriter = New System.IO.StreamWriter(sDir, False, System.Text.Encoding.UTF8) 'True=Append False=Create 

            ' The Finally block closes the recordset and writer even when a step throws. There is
            ' no Catch, so the exception still leaves FCE_Jugadores, and this team's copy and all
            ' later teams are skipped.
            Try
            'Estructura XML
            streamWriter.WriteLine("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>")
            streamWriter.WriteLine("<MIRARIX>")

            'Datos Generales
            sLinea = "<DG ID=""9999"""
            ' DES and the other text attributes go through ANSI_To_UTF8; numeric and identifier
            ' values are written as they are.
            sLinea = sLinea & " DES=""" & ANSI_To_UTF8("Fichas Jugadores") & """"
            sLinea = sLinea & " DEP=""" & Trim(Datos_Compe.idDeporte) & """"
            sLinea = sLinea & " FN=""" & sNameFile & """"
            sLinea = sLinea & " FG=""" & sNameFile & """"
            ' IDUNICO is the fixed value 9999, matching the 09999 used in the file name and in the
            ' directory path.
            sLinea = sLinea & " IDUNICO=""" & Trim(9999) & """"
            sLinea = sLinea & " TEMP=""" & Trim(Datos_Compe.Temporada) & """"
            ' TS is a 14-digit local timestamp, year, month, day, hour, minute, second, each
            ' zero-padded. A time of 14:05:09 contributes "140509" to the end.
            sLinea = sLinea & " TS="""
            sLinea = sLinea & String.Format("{0:0000}", Year(Today))
            sLinea = sLinea & String.Format("{0:00}", Month(Today))
            sLinea = sLinea & String.Format("{0:00}", Microsoft.VisualBasic.Day(Today))
            sLinea = sLinea & String.Format("{0:00}", Hour(TimeOfDay))
            sLinea = sLinea & String.Format("{0:00}", Minute(TimeOfDay))
            sLinea = sLinea & String.Format("{0:00}", Second(TimeOfDay))
            sLinea = sLinea & """"
            sLinea = sLinea & "></DG>"
            streamWriter.WriteLine(vbTab & sLinea)

            ' Every ficha_jugador element for the team is nested inside this element, which is
            ' closed after the player loop.
            streamWriter.WriteLine(vbTab & "<fichas_jugadores>")

            ' Reads one row per player registered in the current competition (Datos_Param.iCom),
            ' joined with Jugadores to get idDemarcacion, which is passed on to the statistics
            ' writer.
            sSQL = "SELECT JugadoresTemporadas.*, Jugadores.idDemarcacion FROM JugadoresTemporadas, Jugadores WHERE "
            sSQL = sSQL & " idCompe = " & Trim(Datos_Param.iCom)
            ' A team type of 2 matches players on JugadoresTemporadas.idEquipo. Any other type,
            ' including 0 for an unknown team, matches on idEquipoPlantilla.
            If iTipoEquipo = 2 Then
                sSQL = sSQL & "  AND JugadoresTemporadas.idEquipo = " & Trim(CInt(arrayEquipos(iCount)))
            Else
                sSQL = sSQL & "  AND JugadoresTemporadas.idEquipoPlantilla = " & Trim(CInt(arrayEquipos(iCount)))
            End If
            sSQL = sSQL & "  AND  JugadoresTemporadas.idJugador = Jugadores.idJugador"
            ' Ordering by Dorsal makes the cards appear in the file in shirt-number order.
            sSQL = sSQL & "  ORDER BY JugadoresTemporadas.Dorsal"

            oRs = New ADODB.Recordset
            oRs.Open(sSQL, bdMySQL)

            ' For each player the sections are written in this order inside ficha_jugador, and
            ' each helper closes every element it opens before returning.
            Do While Not oRs.EOF
                sLinea = "<ficha_jugador id=" & Chr(34) & Trim(oRs.Fields("idJugador").Value) & Chr(34) & ">"

                streamWriter.WriteLine(vbTab & vbTab & sLinea)

                ' WriteDatosJugador uses inner joins, so a player without a matching Equipos row
                ' or Paises rows gets no datos_personales section at all.
                WriteDatosJugador(bdMySQL, oRs.Fields("idJugador").Value)

                ' The player's idDemarcacion selects the goalkeeper statistics layout. The team id
                ' is passed as a string from arrayEquipos and converted to Integer on the call.
                IncluirEstadisticasJugador(bdMySQL, oRs.Fields("idJugador").Value, oRs.Fields("idDemarcacion").Value, arrayEquipos(iCount))
                IncluirTrayectoriaJugador(bdMySQL, oRs.Fields("idJugador").Value)
                IncluirSeleccionJugador(bdMySQL, oRs.Fields("idJugador").Value)
                ' Honours come from IncluirPalmaresJugador3, which groups them by competition and
                ' then by team.
                IncluirPalmaresJugador3(bdMySQL, oRs.Fields("idJugador").Value)

                sLinea = "</ficha_jugador>"
                streamWriter.WriteLine(vbTab & vbTab & sLinea)

                oRs.MoveNext()
            Loop
            oRs.Close()
            oRs = Nothing

            streamWriter.WriteLine(vbTab & "</fichas_jugadores>")

            'XML
            streamWriter.WriteLine("</MIRARIX>")

            'Cerrar Fichero XML
            streamWriter.Flush()
            ' Setting streamWriter to Nothing after a normal close stops the Finally block from
            ' closing it a second time.
            streamWriter.Close()
            streamWriter = Nothing
            Finally
                ' Both resources are already Nothing on the normal path, so this block only acts
                ' when an exception left them open.
                If oRs IsNot Nothing Then
                    If (oRs.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then oRs.Close()
                    oRs = Nothing
                End If
                If streamWriter IsNot Nothing Then
                    streamWriter.Close()
                    streamWriter = Nothing
                End If
            End Try

            ' The copy runs only after the file has been written and closed. A non-zero result
            ' replaces iRet, so an earlier failure code is overwritten by a later one.
            iRetCopia = CopiarDirectorioOnline(sDir, sNameFile, sMsgCopia)
            If iRetCopia <> 0 Then
                iRet = CShort(iRetCopia)
                If sErrores <> "" Then sErrores = sErrores & vbCrLf
                sErrores = sErrores & sMsgCopia
            End If
            ' Updated on every pass, so sMensaje holds all errors gathered so far even if a later
            ' team throws.
            sMensaje = sErrores
        Next iCount

        ' iRet holds the code of the last failed copy, or 0 when every copy succeeded.
        FCE_Jugadores = iRet
    End Function

    ''' <summary>
    ''' Writes the datos_personales element and a datos_deportivos element holding equipo_actual for
    ''' one player. Any exception is logged through WriteLog and swallowed, so the caller goes on
    ''' with the other sections.
    ''' </summary>
    Public Sub WriteDatosJugador(ByVal bdTmp As ADODB.Connection, ByVal idJugador As Integer)
        Dim oRs As ADODB.Recordset
        Dim sSQL As String

        ' PA1 resolves the Pais code, written as nacionalidad, and PA2 resolves PaisNac, written
        ' as pais_nacimiento. Because all three joins are inner joins, a missing team or country
        ' row yields no result row and nothing is written.
        sSQL = "SELECT Jugadores.*,  Equipos.nbEquipo, PA1.nbPais as nbPaisSel, PA2.nbPais as nbPaisNac FROM Jugadores"
        sSQL = sSQL & " INNER JOIN Equipos ON Equipos.idEquipo = Jugadores.idEquipo"
        sSQL = sSQL & " INNER JOIN Paises as PA1 ON PA1.Pais = Jugadores.Pais"
        sSQL = sSQL & " INNER JOIN Paises as PA2 ON PA2.Pais = Jugadores.PaisNac"
        sSQL = sSQL & " WHERE idJugador = " & Trim(idJugador)
        oRs = New ADODB.Recordset

        Try
            oRs.Open(sSQL, bdTmp)
            If Not oRs.EOF Then
                sLinea = "<datos_personales demarcacion=" & Chr(34)
                ' Values 1 to 4 map to the four position words. Any other value, including an
                ' unexpected id, falls back to "centrocampista".
                Select Case oRs.Fields("idDemarcacion").Value
                    Case 1 'Portero
                        sLinea = sLinea & ANSI_To_UTF8("portero") & Chr(34)
                    Case 2 'Defensa
                        sLinea = sLinea & ANSI_To_UTF8("defensa") & Chr(34)
                    Case 3 'Centrocampista
                        sLinea = sLinea & ANSI_To_UTF8("centrocampista") & Chr(34)
                    Case 4 'Delantero
                        sLinea = sLinea & ANSI_To_UTF8("delantero") & Chr(34)
                    Case Else
                        sLinea = sLinea & ANSI_To_UTF8("centrocampista") & Chr(34)
                End Select

                sLinea = sLinea & " apodo=" & Chr(34) & ANSI_To_UTF8(Trim(oRs.Fields("nbJugador").Value)) & Chr(34)
                sLinea = sLinea & " nombre_completo=" & Chr(34) & ANSI_To_UTF8(Trim(oRs.Fields("ncJugador").Value)) & Chr(34)
                sLinea = sLinea & " fecha_nacimiento=" & Chr(34)
                If Not IsDBNull(oRs.Fields("FechaNac").Value) Then
                    ' FechaNac is read as an 8-character YYYYMMDD string and rewritten as
                    ' YYYY-MM-DD. A null value or any other length gives an empty fecha_nacimiento
                    ' attribute.
                    If Len(Trim(oRs.Fields("FechaNac").Value)) = 8 Then
                        sLinea = sLinea & Mid(oRs.Fields("FechaNac").Value, 1, 4) & "-" & Mid(oRs.Fields("FechaNac").Value, 5, 2) & "-" & Mid(oRs.Fields("FechaNac").Value, 7, 2) & Chr(34)
                    Else
                        sLinea = sLinea & Chr(34)
                    End If
                Else
                    sLinea = sLinea & Chr(34)
                End If
                ' A stored value of 0 for Peso, and likewise for Altura below, is written as an
                ' empty attribute rather than "0".
                If oRs.Fields("Peso").Value <> 0 Then
                    sLinea = sLinea & " peso=" & Chr(34) & Trim(oRs.Fields("Peso").Value) & Chr(34)
                Else
                    sLinea = sLinea & " peso=" & Chr(34) & Chr(34)
                End If
                If oRs.Fields("Altura").Value <> 0 Then
                    sLinea = sLinea & " altura=" & Chr(34) & Trim(oRs.Fields("Altura").Value) & Chr(34)
                Else
                    sLinea = sLinea & " altura=" & Chr(34) & Chr(34)
                End If
                ' nacionalidad and pais_nacimiento are the country names from the Paises join, not
                ' the codes stored on the player.
                sLinea = sLinea & " nacionalidad=" & Chr(34) & ANSI_To_UTF8(Trim(oRs.Fields("nbPaisSel").Value)) & Chr(34)
                sLinea = sLinea & " pais_nacimiento=" & Chr(34) & ANSI_To_UTF8(Trim(oRs.Fields("nbPaisNac").Value)) & Chr(34)
                If Not IsDBNull(oRs.Fields("LocalidadNac").Value) Then
                    sLinea = sLinea & " localidad_nacimiento=" & Chr(34) & ANSI_To_UTF8(Trim(oRs.Fields("LocalidadNac").Value)) & Chr(34)
                Else
                    sLinea = sLinea & " localidad_nacimiento=" & Chr(34) & Chr(34)
                End If
                sLinea = sLinea & " id=" & Chr(34) & Trim(oRs.Fields("idJugador").Value) & Chr(34)
                sLinea = sLinea & "></datos_personales>"

                streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

                sLinea = "<datos_deportivos>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

                ' The team name comes from the Equipos join on Jugadores.idEquipo, that is, the
                ' player's own team and not the team whose file is being written.
                sLinea = "<equipo_actual nombre=" & Chr(34) & ANSI_To_UTF8(Trim(oRs.Fields("nbEquipo").Value)) & Chr(34)
                sLinea = sLinea & " id=" & Chr(34) & Trim(oRs.Fields("idEquipo").Value) & Chr(34)
                sLinea = sLinea & "></equipo_actual>"

                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

                sLinea = "</datos_deportivos>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)
            End If
            oRs.Close()
        Catch ex As Exception
            ' The exception is logged, and anything already written to the stream stays there.
            WriteLog("WriteDatosJugador, err: " & ex.ToString)
        End Try
        oRs = Nothing
    End Sub

    ''' <summary>
    ''' Writes the estadisticas element. Its seasons are the player's distinct Year values above 0
    ''' whose idCompeUnico belongs to CompeticionesUID with idDeporte 1, in ascending order. Each
    ''' season is handed to the two per-season writers.
    ''' </summary>
    Public Sub IncluirEstadisticasJugador(ByVal bdTmp As ADODB.Connection, ByVal idJugador As Integer, ByVal idDemarcacion As Short, ByVal idEquipo As Integer)
        Dim oRs As ADODB.Recordset
        Dim sSQL As String

        sLinea = "<estadisticas>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

        sSQL = "SELECT DISTINCT Year FROM Palmares_Jugadores"
        sSQL = sSQL & " WHERE idTipoProtagonista = 6"
        sSQL = sSQL & " AND idProtagonista = " & Trim(idJugador)
        sSQL = sSQL & " AND Year > 0"
        sSQL = sSQL & " AND idCompeUnico > 0"
        sSQL = sSQL & " AND idCompeUnico IN("
        ' The subquery keeps only competitions registered with idDeporte 1. Rows whose competition
        ' is absent from CompeticionesUID are excluded.
        sSQL = sSQL & "SELECT idCompeUnico FROM CompeticionesUID  WHERE idDeporte = 1 "
        sSQL = sSQL & ")"
        sSQL = sSQL & " ORDER BY Year"
        oRs = New ADODB.Recordset

        Try
            oRs.Open(sSQL, bdTmp)
            Do While Not oRs.EOF
                ' For each year the block for teams of type 2 is written first, then the block for
                ' teams of type 1. Each writer opens its own temporada element only when it has
                ' rows, so one year can produce zero, one or two temporada elements.
                Call EstadisticasTemporadaSeleccion(bdTmp, idJugador, oRs.Fields("Year").Value, idDemarcacion, idEquipo)
                Call EstadisticasTemporada(bdTmp, idJugador, oRs.Fields("Year").Value, idDemarcacion, idEquipo)

                oRs.MoveNext()
            Loop
            oRs.Close()
        Catch ex As Exception
            ' A failure is logged and the loop stops, but the closing estadisticas tag below is
            ' still written.
            WriteLog("IncluirEstadisticaJugador, err: " & ex.ToString)
        End Try

        oRs = Nothing

        sLinea = "</estadisticas>"
        streamWriter.WriteLine(vbTab & vbTab & sLinea)
    End Sub

    ''' <summary>
    ''' Writes a trajectory section that, for each distinct year, totals NPJ and NGF per team over
    ''' rows whose idTipoEquipo is 1. Unlike GetDatoTrayectoria, SQL SUM adds negative stored values
    ''' as they are. FCE_Jugadores calls IncluirTrayectoriaJugador instead.
    ''' </summary>
    Public Sub IncluirTrayectoriaJugador3(ByVal bdTmp As ADODB.Connection, ByVal idJugador As Integer)
        Dim oRs As ADODB.Recordset
        Dim sSQL As String
        Dim oRs2 As ADODB.Recordset

        sLinea = "<trayectoria>"
        streamWriter.WriteLine(vbTab & vbTab & sLinea)

        sSQL = "SELECT DISTINCT Year FROM Palmares_Jugadores WHERE idTipoProtagonista = 6 AND idProtagonista = " & Trim(idJugador) & " ORDER BY Year, idEquipo"
        oRs2 = New ADODB.Recordset
        Try
            oRs2.Open(sSQL, bdTmp)
            Do While Not oRs2.EOF
                sLinea = "<temporada id=" & Chr(34) & Trim(oRs2.Fields("year").Value) & Chr(34)
                Dim sTemporada As String = GetTemporada(oRs2.Fields("year").Value)
                sLinea = sLinea & " descripcion=" & Chr(34) & sTemporada & Chr(34)
                sLinea = sLinea & ">"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

                ' The LEFT OUTER JOIN with IFNULL keeps rows whose team is missing from Equipos
                ' and gives them an empty name instead of null.
                sSQL = "SELECT  idProtagonista" & _
                       ", Year" & _
                       ", JUG.idEquipo" & _
                       ", IFNULL(EQU.nbEquipo,'') as nbEquipo" & _
                       ", SUM(NPJ) as NPJ" & _
                       ", SUM(NGF) as NGF" & _
                       ", SUM(NGC) as NGC" & _
                       ", SUM(NTA) as NTA" & _
                       ", SUM(NTR) as NTR" & _
                       " FROM Palmares_Jugadores JUG" & _
                       " LEFT OUTER JOIN Equipos           EQU ON JUG.idEquipo = EQU.idEquipo"
                sSQL = sSQL & " WHERE IdTipoProtagonista = " & Trim(6) 'Jugadores
                sSQL = sSQL & "   AND idProtagonista = " & Trim(idJugador)
                sSQL = sSQL & "   AND Year = " & Trim(oRs2.Fields("Year").Value)
                sSQL = sSQL & "   AND idTipoEquipo = " & Trim(1)
                ' Grouping by team gives exactly one equipo element per team within each year.
                sSQL = sSQL & " GROUP BY idProtagonista, Year, JUG.idEquipo, nbEquipo"
                sSQL = sSQL & " ORDER BY Year DESC, idEquipo"

                oRs = New ADODB.Recordset
                oRs.Open(sSQL, bdTmp)
                Do While Not oRs.EOF
                    sLinea = "<equipo nombre=" & Chr(34) & ANSI_To_UTF8(oRs.Fields("nbEquipo").Value) & Chr(34)
                    sLinea = sLinea & " id=" & Chr(34) & Trim(oRs.Fields("idEquipo").Value) & Chr(34)
                    sLinea = sLinea & " partidos=" & Chr(34) & Trim(oRs.Fields("NPJ").Value) & Chr(34)
                    sLinea = sLinea & " goles=" & Chr(34) & Trim(oRs.Fields("NGF").Value) & Chr(34)
                    sLinea = sLinea & ">"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                    sLinea = "</equipo>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

                    oRs.MoveNext()
                Loop
                ' The temporada element is closed even when the aggregate query returned no rows,
                ' so a year can be written as an empty element.
                sLinea = "</temporada>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

                oRs.Close()
                oRs = Nothing

                oRs2.MoveNext()
            Loop
            oRs2.Close()
        Catch ex As Exception
            WriteLog("IncluirPalmares, err: " & ex.ToString)
        End Try

        oRs2 = Nothing

        sLinea = "</trayectoria>"
        streamWriter.WriteLine(vbTab & vbTab & sLinea)
    End Sub

    ''' <summary>
    ''' Writes a palmares section grouped first by year and then by team, listing one competicion
    ''' element per title row. FCE_Jugadores uses IncluirPalmaresJugador3 instead.
    ''' </summary>
    Public Sub IncluirPalmaresJugador(ByVal bdTmp As ADODB.Connection, ByVal idJugador As Integer)
        Dim oRs2 As ADODB.Recordset
        Dim sSQL As String
        Dim idAct As Integer

        sLinea = "<palmares>"
        streamWriter.WriteLine(vbTab & vbTab & sLinea)

        Dim oRs3 As ADODB.Recordset

        sSQL = "SELECT DISTINCT Year FROM Palmares_Jugadores WHERE idTipoProtagonista = 6 AND idTitulo > 0 AND idProtagonista = " & Trim(idJugador) & " ORDER BY Year"
        oRs3 = New ADODB.Recordset
        Try
            oRs3.Open(sSQL, bdTmp)
            Do While Not oRs3.EOF
                sLinea = "<temporada id=" & Chr(34) & Trim(oRs3.Fields("year").Value) & Chr(34)
                Dim sTemporada As String = GetTemporada(oRs3.Fields("year").Value)
                sLinea = sLinea & " descripcion=" & Chr(34) & sTemporada & Chr(34)
                sLinea = sLinea & ">"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

                sSQL = "SELECT Palmares_Jugadores.*, abrCompeUnico, Equipos.nbEquipo FROM Palmares_Jugadores, CompeticionesUID, Equipos"
                sSQL = sSQL & " WHERE idTipoProtagonista = 6 AND idProtagonista = " & Trim(idJugador)
                sSQL = sSQL & " AND Year = " & Trim(oRs3.Fields("Year").Value)
                sSQL = sSQL & " AND Palmares_Jugadores.idTitulo > 0"
                ' The sport filter comes from Datos_Compe.idDeporte, loaded at the start of
                ' FCE_Jugadores, so this must run after Sacar_Datos_Competicion_MySql.
                sSQL = sSQL & " AND CompeticionesUID.idDeporte = " & Trim(Datos_Compe.idDeporte)
                sSQL = sSQL & " AND CompeticionesUID.idCompeUnico = Palmares_Jugadores.idCompeUnico"
                sSQL = sSQL & " AND Equipos.idEquipo = Palmares_Jugadores.idEquipo"
                sSQL = sSQL & " ORDER BY Palmares_Jugadores.idEquipo, idTitulo"

                oRs2 = New ADODB.Recordset
                oRs2.Open(sSQL, bdTmp)
                ' -100 is a sentinel meaning no equipo element is open yet. It works only while no
                ' real idEquipo equals -100.
                idAct = -100
                Do While Not oRs2.EOF
                    ' Rows are sorted by team, so one team's titles are contiguous. For teams 5,
                    ' 5, 8 the output is: open 5, two competiciones, close 5, open 8, one
                    ' competicion, then the close at the end of rows.
                    If idAct <> oRs2.Fields("idEquipo").Value Then
                        If idAct <> -100 Then
                            sLinea = "</equipo>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                        End If
                        sLinea = "<equipo nombre=" & Chr(34) & ANSI_To_UTF8(oRs2.Fields("nbEquipo").Value) & Chr(34)
                        sLinea = sLinea & " id=" & Chr(34) & Trim(oRs2.Fields("idEquipo").Value) & Chr(34) & ">"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

                        idAct = oRs2.Fields("idEquipo").Value
                    End If

                    sLinea = "<competicion nombre=" & Chr(34) & ANSI_To_UTF8(oRs2.Fields("abrCompeUnico").Value) & Chr(34)
                    sLinea = sLinea & " idtitulo=" & Chr(34) & Trim(oRs2.Fields("idTitulo").Value) & Chr(34)
                    sLinea = sLinea & " idcompeticion=" & Chr(34) & Trim(oRs2.Fields("idCompeUnico").Value) & Chr(34)
                    sLinea = sLinea & "></competicion>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    oRs2.MoveNext()

                    ' The last equipo is closed right after stepping past the final row. With no
                    ' rows the loop never runs and no equipo is opened.
                    If oRs2.EOF Then
                        sLinea = "</equipo>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                    End If
                Loop

                sLinea = "</temporada>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

                oRs2.Close()
                oRs2 = Nothing

                oRs3.MoveNext()
            Loop
            oRs3.Close()
        Catch ex As Exception
            WriteLog("IncluirPalmares, err: " & ex.ToString)
        End Try

        oRs3 = Nothing

        sLinea = "</palmares>"
        streamWriter.WriteLine(vbTab & vbTab & sLinea)
    End Sub

    ''' <summary>
    ''' Writes the seleccion element for the player: team name, team id, debut date and cap count,
    ''' followed by up to four partido elements. Each partido is taken from the '#'-separated string
    ''' that GetDatosPartidoSeleccion returns.
    ''' </summary>
    Public Sub IncluirSeleccionJugador(ByVal bdTmp As ADODB.Connection, ByVal idJugador As Integer)
        Dim idSeleccion As Integer
        Dim iNumPartidas As Short
        Dim i As Short
        Dim sPais As String = ""

        Dim sDatosPartidoName As String

        Dim sDatosPartido() As String

        sLinea = "<seleccion"

        ' Get_Seleccion_Jugador fills sPais by reference and returns -1 with an empty name when no
        ' matching team exists. Those values are written as they are.
        idSeleccion = Get_Seleccion_Jugador(bdTmp, idJugador, sPais)

        sLinea = sLinea & " nombre=" & Chr(34) & sPais & Chr(34)
        sLinea = sLinea & " id=" & Chr(34) & Trim(idSeleccion) & Chr(34)

        ' iOrden 0 asks for the earliest match. Its first field is the date, or "-" when the
        ' player has no rows.
        sDatosPartidoName = GetDatosPartidoSeleccion(bdTmp, idJugador, 0)
        sDatosPartido = Split(sDatosPartidoName, "#")
        sLinea = sLinea & " fechadebut=" & Chr(34) & sDatosPartido(0) & Chr(34)

        ' The Integer sum is stored in a Short. A result of -1 (no rows, or a -1 value met) is
        ' written as "-1".
        iNumPartidas = GetSumEstadisticaJugador(bdTmp, idJugador, "NPJ")
        sLinea = sLinea & " internacionalidades=" & Chr(34) & Trim(iNumPartidas) & Chr(34)
        sLinea = sLinea & ">"
        streamWriter.WriteLine(vbTab & vbTab & sLinea)

        ' This sets the last index of the partido loop. More than 3 caps gives i = 0..3: the first
        ' match, then the three most recent. n caps with n ≤ 3 gives i = 0..n-1; for example 2
        ' caps gives the first and the latest. 0 or -1 caps gives an upper bound below 0, so the
        ' loop does not run.
        If iNumPartidas > 3 Then
            iNumPartidas = 3
        Else
            iNumPartidas = iNumPartidas - 1
        End If

        For i = 0 To iNumPartidas
            sDatosPartidoName = GetDatosPartidoSeleccion(bdTmp, idJugador, i)
            sDatosPartido = Split(sDatosPartidoName, "#")
            ' "-" in the first field is the placeholder GetDatosPartidoSeleccion returns when no
            ' match exists at that position, so no element is written for it.
            If sDatosPartido(0) <> "-" Then
                ' Field positions: 0 date, 1 score, 2 opponent id, 3 opponent name, 4
                ' compe-temporada-partido key, 5 year, 6 "l" or "v".
                sLinea = "<partido id=" & Chr(34) & sDatosPartido(4) & Chr(34)
                Select Case i
                    Case 0
                        sLinea = sLinea & " tipo=" & Chr(34) & "f" & Chr(34)
                    Case Else
                        sLinea = sLinea & " tipo=" & Chr(34) & "l" & Chr(34)
                End Select
                sLinea = sLinea & " temporada=" & Chr(34) & sDatosPartido(5) & Chr(34)
                sLinea = sLinea & " resultado=" & Chr(34) & sDatosPartido(1) & Chr(34)
                sLinea = sLinea & " contrario=" & Chr(34) & sDatosPartido(3) & Chr(34)
                sLinea = sLinea & " idcontrario=" & Chr(34) & sDatosPartido(2) & Chr(34)
                sLinea = sLinea & " car=" & Chr(34) & sDatosPartido(6) & Chr(34)
                sLinea = sLinea & "></partido>"

                streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)
            End If
        Next i

        sLinea = "</seleccion>"
        streamWriter.WriteLine(vbTab & vbTab & sLinea)
    End Sub

    ''' <summary>
    ''' Writes one season of statistics for teams of type 1 in two passes. The first pass covers
    ''' rows for idEquipo, the team whose file is being written. The second covers the player's
    ''' other type-1 teams that year. Both passes share one temporada element. Inside it, rows are
    ''' grouped into equipo elements, and each competicion holds est elements that pair the player's
    ''' value with the team's value.
    ''' </summary>
    Public Sub EstadisticasTemporada(ByVal bdTmp As ADODB.Connection, ByVal idJugador As Integer, ByVal iYear As Integer, ByVal idDemarcacion As Short, ByVal idEquipo As Integer)
        Dim bEquipoAbierto As Boolean
        Dim bTemporadaAbierta As Boolean = False

        Dim oRs As ADODB.Recordset
        Dim sSQL As String = ""
        Dim iAct As Integer = -100
        Dim sValue As String

        ' The inner join with Palmares_Orden, restricted to idTipoItem = 2, drops competitions
        ' that have no Orden entry. Sorting by Orden DESC lists a team's competitions from the
        ' highest Orden down.
        sSQL = "SELECT Palmares_Jugadores.*, CompeticionesUID.nbCompe, Equipos.nbEquipo, Equipos.idEquipo, CompeticionesUID.idCompeUnico, Palmares_Orden.Orden FROM Palmares_Jugadores, CompeticionesUID, Equipos, Palmares_Orden"
        sSQL = sSQL & " WHERE idTipoProtagonista = 6 AND idProtagonista = " & Trim(idJugador) & " AND Year = " & Trim(iYear)
        sSQL = sSQL & " AND Palmares_Jugadores.idEquipo = Equipos.idEquipo AND Equipos.idTipoEquipo = " & Trim(1)
        sSQL = sSQL & " AND Palmares_Jugadores.idCompeUnico = CompeticionesUID.idcompeUnico"
        sSQL = sSQL & " AND Palmares_Jugadores.idCompeUnico > 0"

        'Añadir Idequipo
        sSQL = sSQL & " AND Palmares_Jugadores.idEquipo = " & Trim(idEquipo)

        sSQL = sSQL & " AND Palmares_Orden.idCompeUnico = Palmares_Jugadores.idCompeUnico"
        sSQL = sSQL & " AND Palmares_Orden.idTipoItem = 2"
        sSQL = sSQL & " ORDER by Palmares_Jugadores.idequipo, Orden DESC"

        oRs = New ADODB.Recordset
        ' This Open is outside any Try. A failure propagates to IncluirEstadisticasJugador, which
        ' logs it and stops processing the remaining years.
        oRs.Open(sSQL, bdTmp)

        iAct = -100
        If Not oRs.EOF Then
            ' The id attribute here is the GetTemporada text, while EstadisticasTemporadaSeleccion
            ' writes the raw year as its id.
            Dim sTemporada As String = GetTemporada(iYear)

            sLinea = "<temporada id=" & Chr(34) & sTemporada & Chr(34)
            sTemporada = GetTemporada(iYear)
            sLinea = sLinea & " descripcion=" & Chr(34) & sTemporada & Chr(34)
            sLinea = sLinea & ">"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

            ' bTemporadaAbierta records that temporada is open. The second block then reuses it instead of
            ' opening another, and the single close at the end depends on it.
            bTemporadaAbierta = True

            ' bEquipoAbierto is reset per block. It tells the end-of-rows check whether an equipo element was
            ' opened in this block. If every row is skipped, the temporada stays open with no
            ' equipo inside.
            bEquipoAbierto = False
            Do While Not oRs.EOF
                ' sValue is the team's NPJ for this team, competition and year. It serves both as
                ' the row filter and as the team-side "partidos" value below.
                sValue = GetEstadisticaEquipo(bdTmp, "NPJ", oRs.Fields("idEquipo").Value, oRs.Fields("idCompeUnico").Value, iYear)

                ' A row is skipped when the team's NPJ is missing, negative or "0".
                ' GetEstadisticaEquipo returns "" for the first two cases.
                If sValue <> "" And sValue <> "0" Then
                    ' iAct starts at -100, so the first qualifying row opens an equipo without
                    ' closing one. A change of team closes the previous equipo before opening the
                    ' next.
                    If iAct <> oRs.Fields("idEquipo").Value Then
                        If iAct <> -100 Then
                            sLinea = "</equipo>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        End If

                        sLinea = "<equipo id=" & Chr(34) & Trim(oRs.Fields("idEquipo").Value) & Chr(34)
                        sLinea = sLinea & " nombre=" & Chr(34) & ANSI_To_UTF8(oRs.Fields("nbEquipo").Value) & Chr(34)
                        sLinea = sLinea & ">"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        iAct = oRs.Fields("idEquipo").Value
                        bEquipoAbierto = True
                    End If

                    sLinea = "<competicion descripcion=" & Chr(34) & ANSI_To_UTF8(oRs.Fields("nbCompe").Value) & Chr(34)
                    sLinea = sLinea & " id=" & Chr(34) & Trim(oRs.Fields("idCompeUnico").Value) & Chr(34) & ">"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    ' For idDemarcacion 1 (portero in WriteDatosJugador), goals conceded (NGC)
                    ' replace goals scored here, and saves (NPA) replace assists further down.
                    If idDemarcacion = 1 Then
                        ' A negative player value gives an empty value attribute. The team values
                        ' from GetEstadisticaEquipo follow the same rule by returning "".
                        If oRs.Fields("NGC").Value < 0 Then
                            sLinea = "<est name=" & Chr(34) & "goles encajados" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                        Else
                            sLinea = "<est name=" & Chr(34) & "goles encajados" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NGC").Value) & Chr(34) & "></est>"
                        End If

                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        sLinea = "<est name=" & Chr(34) & "goles encajados" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & GetEstadisticaEquipo(bdTmp, "NGC", oRs.Fields("idEquipo").Value, oRs.Fields("idCompeUnico").Value, iYear) & Chr(34) & "></est>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    Else
                        If oRs.Fields("NGF").Value < 0 Then
                            sLinea = "<est name=" & Chr(34) & "goles" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                        Else
                            sLinea = "<est name=" & Chr(34) & "goles" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NGF").Value) & Chr(34) & "></est>"
                        End If

                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        sLinea = "<est name=" & Chr(34) & "goles" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & GetEstadisticaEquipo(bdTmp, "NGF", oRs.Fields("idEquipo").Value, oRs.Fields("idCompeUnico").Value, iYear) & Chr(34) & "></est>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    End If

                    If oRs.Fields("NPJ").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "partidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                    Else
                        sLinea = "<est name=" & Chr(34) & "partidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NPJ").Value) & Chr(34) & "></est>"
                    End If

                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    ' The team's partidos value reuses sValue instead of querying
                    ' Palmares_Estadisticas_Equipos again.
                    sLinea = "<est name=" & Chr(34) & "partidos" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & sValue & Chr(34) & "></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    ' Minutes are written only for the player; no team-side minutos est is
                    ' produced.
                    If oRs.Fields("NMJ").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "minutos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                    Else
                        sLinea = "<est name=" & Chr(34) & "minutos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NMJ").Value) & Chr(34) & "></est>"
                    End If

                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    If oRs.Fields("NTA").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "tarjetas amarillas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                    Else
                        sLinea = "<est name=" & Chr(34) & "tarjetas amarillas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NTA").Value) & Chr(34) & "></est>"
                    End If

                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    sLinea = "<est name=" & Chr(34) & "tarjetas amarillas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & GetEstadisticaEquipo(bdTmp, "NTA", oRs.Fields("idEquipo").Value, oRs.Fields("idCompeUnico").Value, iYear) & Chr(34) & "></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    If oRs.Fields("NTR").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "tarjetas rojas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                    Else
                        sLinea = "<est name=" & Chr(34) & "tarjetas rojas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NTR").Value) & Chr(34) & "></est>"
                    End If

                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    sLinea = "<est name=" & Chr(34) & "tarjetas rojas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & GetEstadisticaEquipo(bdTmp, "NTR", oRs.Fields("idEquipo").Value, oRs.Fields("idCompeUnico").Value, iYear) & Chr(34) & "></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    If idDemarcacion = 1 Then
                        If oRs.Fields("NPA").Value < 0 Then
                            sLinea = "<est name=" & Chr(34) & "paradas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                        Else
                            sLinea = "<est name=" & Chr(34) & "paradas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NPA").Value) & Chr(34) & "></est>"
                        End If

                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        sLinea = "<est name=" & Chr(34) & "paradas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & GetEstadisticaEquipo(bdTmp, "NPA", oRs.Fields("idEquipo").Value, oRs.Fields("idCompeUnico").Value, iYear) & Chr(34) & "></est>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    Else
                        If oRs.Fields("NAG").Value < 0 Then
                            sLinea = "<est name=" & Chr(34) & "asistencias" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                        Else
                            sLinea = "<est name=" & Chr(34) & "asistencias" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NAG").Value) & Chr(34) & "></est>"
                        End If

                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        sLinea = "<est name=" & Chr(34) & "asistencias" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & GetEstadisticaEquipo(bdTmp, "NAG", oRs.Fields("idEquipo").Value, oRs.Fields("idCompeUnico").Value, iYear) & Chr(34) & "></est>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    End If

                    sLinea = "</competicion>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                End If

                oRs.MoveNext()
                ' The open equipo is closed as soon as the cursor passes the final row. If no row
                ' qualified, bEquipoAbierto stays False and nothing is closed.
                If oRs.EOF Then
                    If bEquipoAbierto Then
                        sLinea = "</equipo>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    End If
                End If
            Loop
        End If
        oRs.Close()
        oRs = Nothing

        'Demás selecciones
        sSQL = "SELECT Palmares_Jugadores.*, CompeticionesUID.nbCompe, Equipos.nbEquipo, Equipos.idEquipo, CompeticionesUID.idCompeUnico, Palmares_Orden.Orden FROM Palmares_Jugadores, CompeticionesUID, Equipos, Palmares_Orden"
        sSQL = sSQL & " WHERE idTipoProtagonista = 6 AND idProtagonista = " & Trim(idJugador) & " AND Year = " & Trim(iYear)
        sSQL = sSQL & " AND Palmares_Jugadores.idEquipo = Equipos.idEquipo AND Equipos.idTipoEquipo = " & Trim(1)
        sSQL = sSQL & " AND Palmares_Jugadores.idCompeUnico = CompeticionesUID.idcompeUnico"

        'Añadir Idequipo
        sSQL = sSQL & " AND Palmares_Jugadores.idEquipo <> " & Trim(idEquipo)

        sSQL = sSQL & " AND Palmares_Orden.idCompeUnico = Palmares_Jugadores.idCompeUnico"
        sSQL = sSQL & " AND Palmares_Orden.idTipoItem = 2"
        sSQL = sSQL & " ORDER by Palmares_Jugadores.idequipo, Orden DESC"

        oRs = New ADODB.Recordset
        oRs.Open(sSQL, bdTmp)

        ' The first pass has already closed its last equipo, so iAct is reset here. That lets the
        ' first team of this pass open without writing a stray closing tag.
        iAct = -100
        If Not oRs.EOF Then
            ' A temporada is opened here only when the first pass had no rows, so the year never
            ' gets two temporada elements from this method.
            If Not bTemporadaAbierta Then
                Dim sTemporada As String = GetTemporada(iYear)

                ' Both id and descripcion use the GetTemporada text in this branch.
                sLinea = "<temporada id=" & Chr(34) & sTemporada & Chr(34)
                sLinea = sLinea & " descripcion=" & Chr(34) & sTemporada & Chr(34)
                sLinea = sLinea & ">"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

                bTemporadaAbierta = True
            End If

            bEquipoAbierto = False
            Do While Not oRs.EOF
                sValue = GetEstadisticaEquipo(bdTmp, "NPJ", oRs.Fields("idEquipo").Value, oRs.Fields("idCompeUnico").Value, iYear)

                If sValue <> "" And sValue <> "0" Then
                    If iAct <> oRs.Fields("idEquipo").Value Then
                        If iAct <> -100 Then
                            sLinea = "</equipo>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        End If

                        sLinea = "<equipo id=" & Chr(34) & Trim(oRs.Fields("idEquipo").Value) & Chr(34)
                        sLinea = sLinea & " nombre=" & Chr(34) & ANSI_To_UTF8(oRs.Fields("nbEquipo").Value) & Chr(34)
                        sLinea = sLinea & ">"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        iAct = oRs.Fields("idEquipo").Value
                        bEquipoAbierto = True
                    End If

                    sLinea = "<competicion descripcion=" & Chr(34) & ANSI_To_UTF8(oRs.Fields("nbCompe").Value) & Chr(34)
                    sLinea = sLinea & " id=" & Chr(34) & Trim(oRs.Fields("idCompeUnico").Value) & Chr(34) & ">"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    If idDemarcacion = 1 Then
                        If oRs.Fields("NGC").Value < 0 Then
                            sLinea = "<est name=" & Chr(34) & "goles encajados" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                        Else
                            sLinea = "<est name=" & Chr(34) & "goles encajados" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NGC").Value) & Chr(34) & "></est>"
                        End If

                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        sLinea = "<est name=" & Chr(34) & "goles encajados" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & GetEstadisticaEquipo(bdTmp, "NGC", oRs.Fields("idEquipo").Value, oRs.Fields("idCompeUnico").Value, iYear) & Chr(34) & "></est>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    Else
                        If oRs.Fields("NGF").Value < 0 Then
                            sLinea = "<est name=" & Chr(34) & "goles" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                        Else
                            sLinea = "<est name=" & Chr(34) & "goles" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NGF").Value) & Chr(34) & "></est>"
                        End If

                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        sLinea = "<est name=" & Chr(34) & "goles" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & GetEstadisticaEquipo(bdTmp, "NGF", oRs.Fields("idEquipo").Value, oRs.Fields("idCompeUnico").Value, iYear) & Chr(34) & "></est>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    End If

                    If oRs.Fields("NPJ").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "partidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                    Else
                        sLinea = "<est name=" & Chr(34) & "partidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NPJ").Value) & Chr(34) & "></est>"
                    End If

                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    sLinea = "<est name=" & Chr(34) & "partidos" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & sValue & Chr(34) & "></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    If oRs.Fields("NMJ").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "minutos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                    Else
                        sLinea = "<est name=" & Chr(34) & "minutos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NMJ").Value) & Chr(34) & "></est>"
                    End If

                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    If oRs.Fields("NTA").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "tarjetas amarillas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                    Else
                        sLinea = "<est name=" & Chr(34) & "tarjetas amarillas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NTA").Value) & Chr(34) & "></est>"
                    End If

                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    sLinea = "<est name=" & Chr(34) & "tarjetas amarillas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & GetEstadisticaEquipo(bdTmp, "NTA", oRs.Fields("idEquipo").Value, oRs.Fields("idCompeUnico").Value, iYear) & Chr(34) & "></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    If oRs.Fields("NTR").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "tarjetas rojas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                    Else
                        sLinea = "<est name=" & Chr(34) & "tarjetas rojas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NTR").Value) & Chr(34) & "></est>"
                    End If

                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    sLinea = "<est name=" & Chr(34) & "tarjetas rojas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & GetEstadisticaEquipo(bdTmp, "NTR", oRs.Fields("idEquipo").Value, oRs.Fields("idCompeUnico").Value, iYear) & Chr(34) & "></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    If idDemarcacion = 1 Then
                        If oRs.Fields("NPA").Value < 0 Then
                            sLinea = "<est name=" & Chr(34) & "paradas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                        Else
                            sLinea = "<est name=" & Chr(34) & "paradas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NPA").Value) & Chr(34) & "></est>"
                        End If

                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        sLinea = "<est name=" & Chr(34) & "paradas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & GetEstadisticaEquipo(bdTmp, "NPA", oRs.Fields("idEquipo").Value, oRs.Fields("idCompeUnico").Value, iYear) & Chr(34) & "></est>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    Else
                        If oRs.Fields("NAG").Value < 0 Then
                            sLinea = "<est name=" & Chr(34) & "asistencias" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                        Else
                            sLinea = "<est name=" & Chr(34) & "asistencias" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NAG").Value) & Chr(34) & "></est>"
                        End If

                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        sLinea = "<est name=" & Chr(34) & "asistencias" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & GetEstadisticaEquipo(bdTmp, "NAG", oRs.Fields("idEquipo").Value, oRs.Fields("idCompeUnico").Value, iYear) & Chr(34) & "></est>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    End If

                    sLinea = "</competicion>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                End If

                oRs.MoveNext()
                If oRs.EOF Then
                    If bEquipoAbierto Then
                        sLinea = "</equipo>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    End If
                End If
            Loop
        End If
        oRs.Close()
        oRs = Nothing

        ' A single closing tag serves both passes. It is written only if one of them opened the
        ' element.
        If bTemporadaAbierta Then
            sLinea = "</temporada>"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
        End If
    End Sub


    ''' <summary>
    ''' Writes the trajectory section used by FCE_Jugadores. For each year above 0 it lists the
    ''' teams of type 1 with the player's summed matches and goals for that team and year. A
    ''' temporada element is opened only when at least one team qualifies.
    ''' </summary>
    Public Sub IncluirTrayectoriaJugador(ByVal bdTmp As ADODB.Connection, ByVal idJugador As Integer)
        Dim oRs As ADODB.Recordset
        Dim oRs2 As ADODB.Recordset
        Dim sSQL As String
        Dim bOK As Boolean

        sLinea = "<trayectoria>"
        streamWriter.WriteLine(vbTab & vbTab & sLinea)

        sSQL = "SELECT DISTINCT Year FROM Palmares_Jugadores WHERE idTipoProtagonista = 6 AND idProtagonista = " & Trim(idJugador) & " AND Year > 0 " & " ORDER BY Year"
        oRs2 = New ADODB.Recordset
        Try
            oRs2.Open(sSQL, bdTmp)
            Do While Not oRs2.EOF
                bOK = False
                ' Only rows with idCompeUnico > 0 decide which teams appear. The totals that
                ' follow are not restricted that way.
                sSQL = "SELECT DISTINCT idEquipo FROM Palmares_Jugadores WHERE idTipoProtagonista = 6 AND idProtagonista = " & Trim(idJugador)
                sSQL = sSQL & " AND Year = " & Trim(oRs2.Fields("Year").Value)
                sSQL = sSQL & " AND idCompeUnico > 0"
                sSQL = sSQL & " ORDER BY idEquipo"

                oRs = New ADODB.Recordset
                oRs.Open(sSQL, bdTmp)
                Do While Not oRs.EOF
                    ' The type check makes one extra Equipos query per team. Teams not found in
                    ' Equipos get type 0 and are skipped.
                    If GetTipoEquipo(bdTmp, oRs.Fields("idEquipo").Value) = 1 Then
                        ' bOK opens the temporada on the first qualifying team, so years that
                        ' contain only other team types produce no element.
                        If bOK = False Then
                            sLinea = "<temporada id=" & Chr(34) & Trim(oRs2.Fields("year").Value) & Chr(34)
                            Dim sTemporada As String = GetTemporada(oRs2.Fields("year").Value)

                            sLinea = sLinea & " descripcion=" & Chr(34) & sTemporada & Chr(34)
                            sLinea = sLinea & ">"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)
                            bOK = True
                        End If

                        sLinea = "<equipo nombre=" & Chr(34) & ANSI_To_UTF8(GetNbEquipo(bdTmp, oRs.Fields("idEquipo").Value)) & Chr(34)
                        sLinea = sLinea & " id=" & Chr(34) & Trim(oRs.Fields("idEquipo").Value) & Chr(34)
                        ' Each total is a separate query through GetDatoTrayectoria, which ignores
                        ' negative values and gives "0" when there are no rows.
                        sLinea = sLinea & " partidos=" & Chr(34) & GetDatoTrayectoria(bdTmp, "NPJ", idJugador, oRs.Fields("idEquipo").Value, oRs2.Fields("Year").Value) & Chr(34)
                        sLinea = sLinea & " goles=" & Chr(34) & GetDatoTrayectoria(bdTmp, "NGF", idJugador, oRs.Fields("idEquipo").Value, oRs2.Fields("Year").Value) & Chr(34)
                        sLinea = sLinea & "></equipo>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                    End If

                    oRs.MoveNext()
                Loop
                oRs.Close()
                oRs = Nothing

                ' The closing tag matches the lazy open above and is written only when that open
                ' happened.
                If bOK Then
                    sLinea = "</temporada>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)
                End If

                oRs2.MoveNext()
            Loop
            oRs2.Close()
        Catch ex As Exception
            WriteLog("IncluirTrayectoria, err: " & ex.ToString)
        End Try

        oRs2 = Nothing

        sLinea = "</trayectoria>"
        streamWriter.WriteLine(vbTab & vbTab & sLinea)
    End Sub

    ''' <summary>
    ''' Sums column sCol over the player's rows for one team and year, skipping negative values. For
    ''' values 3, -1 and 5 it returns "8"; with no rows it returns "0".
    ''' </summary>
    Public Function GetDatoTrayectoria(ByVal bdTmp As ADODB.Connection, ByVal sCol As String, ByVal idJugador As Integer, ByVal idEquipo As Integer, ByVal idYear As Integer) As String
        Dim o As ADODB.Recordset
        Dim sSQL As String
        Dim iResult As Integer

        ' sCol is placed into the SQL text as a column name, so callers must pass an existing
        ' Palmares_Jugadores column such as NPJ or NGF.
        sSQL = "SELECT " & sCol & ", idCompeUnico, Year FROM Palmares_Jugadores WHERE idTipoProtagonista = 6"
        sSQL = sSQL & " AND idProtagonista = " & Trim(idJugador)
        sSQL = sSQL & " AND idEquipo = " & Trim(idEquipo)
        sSQL = sSQL & " AND Year = " & Trim(idYear)
        sSQL = sSQL & " ORDER BY " & sCol

        iResult = 0
        Try
            o = New ADODB.Recordset
            o.Open(sSQL, bdTmp)
            Do While Not o.EOF
                ' The empty Then branch is what skips negative stored values, so only zero and
                ' positive values are added to the sum.
                If o.Fields(sCol).Value < 0 Then
                Else
                    iResult = iResult + o.Fields(sCol).Value
                End If

                o.MoveNext()
            Loop
            o.Close()
            o = Nothing
        Catch ex As Exception
            ' After a logged failure the function returns whatever had been summed before the
            ' error.
            WriteLog("GetDatoTrayectoria " & sCol & " " & Trim(idJugador) & ex.ToString)
        End Try

        If iResult < 0 Then
            GetDatoTrayectoria = ""
        Else
            GetDatoTrayectoria = Trim(iResult)
        End If
    End Function

    ''' <summary>
    ''' Returns the trimmed team name, or "" when the id is not in Equipos. There is no Try here, so
    ''' database errors reach the caller.
    ''' </summary>
    Public Function GetNbEquipo(ByVal bdMySqlTmp As ADODB.Connection, ByVal idEquipo As Integer) As String
        Dim oRs As ADODB.Recordset
        Dim sSQL As String

        sSQL = "SELECT nbEquipo FROM Equipos WHERE idEquipo = " & Trim(idEquipo)
        oRs = New ADODB.Recordset
        oRs.Open(sSQL, bdMySqlTmp)
        GetNbEquipo = ""
        If Not oRs.EOF Then
            GetNbEquipo = Trim(oRs.Fields("nbEquipo").Value)
        End If
        oRs.Close()
        oRs = Nothing
    End Function

    ''' <summary>
    ''' Returns the team's idTipoEquipo, or 0 when the team does not exist. Callers treat 0 as
    ''' "neither type 1 nor type 2".
    ''' </summary>
    Public Function GetTipoEquipo(ByVal bdMySqlTmp As ADODB.Connection, ByVal idEquipo As Integer) As Short
        Dim oRs As ADODB.Recordset
        Dim sSQL As String

        sSQL = "SELECT idTipoEquipo FROM Equipos WHERE idEquipo = " & Trim(idEquipo)
        oRs = New ADODB.Recordset
        oRs.Open(sSQL, bdMySqlTmp)
        GetTipoEquipo = 0
        If Not oRs.EOF Then
            ' The trimmed field value is converted implicitly to Short on assignment.
            GetTipoEquipo = Trim(oRs.Fields("idTipoEquipo").Value)
        End If
        oRs.Close()
        oRs = Nothing
    End Function

    ''' <summary>
    ''' Returns one team statistic for a team, competition and year from
    ''' Palmares_Estadisticas_Equipos. It returns "" when the row is missing, the value is negative,
    ''' or any exception occurs, and otherwise the trimmed value.
    ''' </summary>
    Public Function GetEstadisticaEquipo(ByVal bdMySqlTmp As ADODB.Connection, ByVal sCol As String, ByVal idEquipo As Integer, ByVal idCompeUnico As Integer, ByVal iYear As Integer) As String
        Dim oRs As ADODB.Recordset
        Dim sSQL As String

        sSQL = "SELECT " & sCol & "  FROM Palmares_Estadisticas_Equipos WHERE idEquipo = " & Trim(idEquipo)
        sSQL = sSQL & " AND idCompeUnico = " & Trim(idCompeUnico)
        sSQL = sSQL & " AND Year = " & Trim(iYear)

        Try
            oRs = New ADODB.Recordset
            oRs.Open(sSQL, bdMySqlTmp)
            GetEstadisticaEquipo = ""
            If Not oRs.EOF Then
                ' A negative stored value means unknown and gives "", the same result as a missing
                ' row.
                If oRs.Fields(sCol).Value < 0 Then
                    GetEstadisticaEquipo = ""
                Else
                    GetEstadisticaEquipo = Trim(oRs.Fields(sCol).Value)
                End If
            Else
                GetEstadisticaEquipo = ""
            End If
            oRs.Close()
            oRs = Nothing
        Catch ex As Exception
            ' Because of this Catch, no error from this lookup ever interrupts the XML being
            ' written.
            GetEstadisticaEquipo = ""
        End Try
    End Function

    ''' <summary>
    ''' Finds the player's national team in two steps: read the player's Pais code, then find a team
    ''' with that Pais and idDeporte 1, idTipoEquipo 2, Division 1. Returns its idEquipo and puts
    ''' its name in sNomPais, or returns -1 and "" when there is no match.
    ''' </summary>
    Public Function Get_Seleccion_Jugador(ByVal bdMySqlTmp As ADODB.Connection, ByVal idJugador As Integer, ByRef sNomPais As String) As Integer
        Dim oRs As ADODB.Recordset
        Dim sSQL As String
        Dim sPais As String

        sSQL = "SELECT Pais FROM Jugadores WHERE idJugador = " & Trim(idJugador)
        oRs = New ADODB.Recordset
        oRs.Open(sSQL, bdMySqlTmp)
        If Not oRs.EOF Then
            sPais = Trim(oRs.Fields("Pais").Value)
        Else
            ' When the player row is missing, the fixed code "ZZZ" is searched instead, and that
            ' normally leads to the -1 result.
            sPais = "ZZZ"
        End If
        oRs.Close()
        oRs = Nothing

        ' The team lookup depends only on the country code, not on the competition being
        ' processed.
        sSQL = "SELECT idEquipo, nbEquipo FROM Equipos WHERE idDeporte = 1 AND idTipoEquipo = 2 AND Division = 1 "
        ' Single quotes are doubled so the code can sit inside the SQL string literal.
        sSQL = sSQL & " AND Pais = '" & Replace(Trim(sPais), "'", "''") & "'"
        oRs = New ADODB.Recordset
        oRs.Open(sSQL, bdMySqlTmp)
        If Not oRs.EOF Then
            ' If several teams match, the first row returned is used.
            Get_Seleccion_Jugador = oRs.Fields("idEquipo").Value
            sNomPais = Trim(oRs.Fields("nbEquipo").Value)
        Else
            Get_Seleccion_Jugador = -1
            sNomPais = ""
        End If
        oRs.Close()
        oRs = Nothing
    End Function

    ''' <summary>
    ''' Returns one of the player's matches as
    ''' "date#score#idOpponent#opponentName#compe-temporada-partido#year#l|v", or the placeholder
    ''' "-#-#-#-#-#-" when no match exists. iOrden 0 gives the earliest match; iOrden k ≥ 1 gives
    ''' the k-th most recent.
    ''' </summary>
    Public Function GetDatosPartidoSeleccion(ByVal bdMySqlTmp As ADODB.Connection, ByVal idJugador As Integer, ByVal iOrden As Short) As String
        Dim oRs As ADODB.Recordset
        Dim i As Short
        Dim sSQL, sDatosPartidoSeleccion As String

        sDatosPartidoSeleccion = ""
        sSQL = "SELECT Fecha, idEquipoContrario, idLV, NGF, NGC, NGPF, NGPC, idCompeUnico, idPartido, idTemporada, Equipos.nbEquipo FROM Palmares_Jugadores_Partidos, Equipos WHERE idTipoProtagonista = 6"
        sSQL = sSQL & " AND idProtagonista = " & Trim(idJugador)
        sSQL = sSQL & " AND idEquipoContrario = Equipos.idEquipo"
        ' Ascending order serves the debut (iOrden 0). Descending order lets the Case Else branch
        ' count back from the newest match.
        If iOrden = 0 Then
            sSQL = sSQL & " ORDER By Fecha"
        Else
            sSQL = sSQL & " ORDER By Fecha DESC"
        End If
        oRs = New ADODB.Recordset
        oRs.Open(sSQL, bdMySqlTmp)
        If Not oRs.EOF Then
            Select Case iOrden
                Case 0
                    ' Fecha is read as YYYYMMDD and written as YYYY-MM-DD. The year field near the
                    ' end is its first four characters.
                    sDatosPartidoSeleccion = Mid(oRs.Fields("Fecha").Value, 1, 4) & "-" & Mid(oRs.Fields("Fecha").Value, 5, 2) & "-" & Mid(oRs.Fields("Fecha").Value, 7, 2) & "#"

                    ' idLV = 1 writes NGF-NGC; any other value writes NGC-NGF. The second pair is
                    ' added in parentheses only when it is not 0-0. Example: idLV 1, NGF 2, NGC 1
                    ' gives "2-1". idLV 2, NGF 1, NGC 1, NGPF 4, NGPC 3 gives "1-1(3-4)".
                    If oRs.Fields("idLV").Value = 1 Then
                        sDatosPartidoSeleccion = sDatosPartidoSeleccion & Trim(oRs.Fields("NGF").Value) & "-" & Trim(oRs.Fields("NGC").Value)
                        If oRs.Fields("NGPF").Value <> 0 Or oRs.Fields("NGPC").Value <> 0 Then
                            sDatosPartidoSeleccion = sDatosPartidoSeleccion & "(" & Trim(oRs.Fields("NGPF").Value) & "-" & Trim(oRs.Fields("NGPC").Value) & ")"
                        End If
                    Else
                        sDatosPartidoSeleccion = sDatosPartidoSeleccion & Trim(oRs.Fields("NGC").Value) & "-" & Trim(oRs.Fields("NGF").Value)
                        If oRs.Fields("NGPF").Value <> 0 Or oRs.Fields("NGPC").Value <> 0 Then
                            sDatosPartidoSeleccion = sDatosPartidoSeleccion & "(" & Trim(oRs.Fields("NGPC").Value) & "-" & Trim(oRs.Fields("NGPF").Value) & ")"
                        End If
                    End If

                    sDatosPartidoSeleccion = sDatosPartidoSeleccion & "#" & Trim(oRs.Fields("idEquipoContrario").Value)
                    sDatosPartidoSeleccion = sDatosPartidoSeleccion & "#" & Trim(oRs.Fields("nbEquipo").Value)
                    ' The match key joins competition, season and match ids with dashes.
                    ' IncluirSeleccionJugador writes it as the partido id.
                    sDatosPartidoSeleccion = sDatosPartidoSeleccion & "#" & Trim(oRs.Fields("idCompeUnico").Value) & "-" & Trim(oRs.Fields("idTemporada").Value) & "-" & Trim(oRs.Fields("idPartido").Value)
                    sDatosPartidoSeleccion = sDatosPartidoSeleccion & "#" & Mid(oRs.Fields("Fecha").Value, 1, 4)
                    If oRs.Fields("idLV").Value = 1 Then
                        sDatosPartidoSeleccion = sDatosPartidoSeleccion & "#" & "l"
                    Else
                        sDatosPartidoSeleccion = sDatosPartidoSeleccion & "#" & "v"
                    End If
                ' With descending order, the loop moves iOrden-1 rows forward. iOrden 1 stays on
                ' the newest match, and iOrden 3 moves twice to reach the third newest.
                Case Else
                    i = 1
                    Do While i < iOrden And Not oRs.EOF
                        oRs.MoveNext()
                        i = i + 1
                    Loop
                    If Not oRs.EOF Then
                        sDatosPartidoSeleccion = Mid(oRs.Fields("Fecha").Value, 1, 4) & "-" & Mid(oRs.Fields("Fecha").Value, 5, 2) & "-" & Mid(oRs.Fields("Fecha").Value, 7, 2) & "#"

                        If oRs.Fields("idLV").Value = 1 Then
                            sDatosPartidoSeleccion = sDatosPartidoSeleccion & Trim(oRs.Fields("NGF").Value) & "-" & Trim(oRs.Fields("NGC").Value)
                            If oRs.Fields("NGPF").Value <> 0 Or oRs.Fields("NGPC").Value <> 0 Then
                                sDatosPartidoSeleccion = sDatosPartidoSeleccion & "(" & Trim(oRs.Fields("NGPF").Value) & "-" & Trim(oRs.Fields("NGPC").Value) & ")"
                            End If
                        Else
                            sDatosPartidoSeleccion = sDatosPartidoSeleccion & Trim(oRs.Fields("NGC").Value) & "-" & Trim(oRs.Fields("NGF").Value)
                            If oRs.Fields("NGPF").Value <> 0 Or oRs.Fields("NGPC").Value <> 0 Then
                                sDatosPartidoSeleccion = sDatosPartidoSeleccion & "(" & Trim(oRs.Fields("NGPC").Value) & "-" & Trim(oRs.Fields("NGPF").Value) & ")"
                            End If
                        End If

                        sDatosPartidoSeleccion = sDatosPartidoSeleccion & "#" & Trim(oRs.Fields("idEquipoContrario").Value)
                        sDatosPartidoSeleccion = sDatosPartidoSeleccion & "#" & Trim(oRs.Fields("nbEquipo").Value)
                        sDatosPartidoSeleccion = sDatosPartidoSeleccion & "#" & Trim(oRs.Fields("idCompeUnico").Value) & "-" & Trim(oRs.Fields("idTemporada").Value) & "-" & Trim(oRs.Fields("idPartido").Value)
                        sDatosPartidoSeleccion = sDatosPartidoSeleccion & "#" & Mid(oRs.Fields("Fecha").Value, 1, 4)
                        If oRs.Fields("idLV").Value = 1 Then
                            sDatosPartidoSeleccion = sDatosPartidoSeleccion & "#" & "l"
                        Else
                            sDatosPartidoSeleccion = sDatosPartidoSeleccion & "#" & "v"
                        End If
                    Else
                        ' Asking for more recent matches than exist gives the placeholder, which
                        ' IncluirSeleccionJugador recognises by its leading "-".
                        sDatosPartidoSeleccion = "-#-#-#-#-#-"
                    End If
            End Select
        Else
            sDatosPartidoSeleccion = "-#-#-#-#-#-"
        End If
        oRs.Close()
        oRs = Nothing

        GetDatosPartidoSeleccion = sDatosPartidoSeleccion

    End Function

    ''' <summary>
    ''' Totals one statistic (sEst) over the player's rows with NPJ &gt; 0 on teams of type 2. It
    ''' returns -1 when there are no rows or when a value of exactly -1 is met. Values 5 and 3 give
    ''' 8; values 5 and -1 give -1.
    ''' </summary>
    Public Function GetSumEstadisticaJugador(ByVal bdMySqlTmp As ADODB.Connection, ByVal idJugador As Integer, ByVal sEst As String) As Integer
        Dim sSQL As String
        Dim iSum As Integer
        Dim sYear As String

        iSum = 0
        sSQL = "SELECT Palmares_Jugadores." & sEst & ", Palmares_Jugadores.idEquipo, Palmares_Jugadores.idCompeUnico, Palmares_Jugadores.Year, "
        sSQL = sSQL & " CompeticionesUID.idCompeUnico "
        sSQL = sSQL & " FROM Palmares_Jugadores, CompeticionesUID"
        sSQL = sSQL & " WHERE idTipoProtagonista = 6 And idProtagonista = " & Trim(idJugador)
        ' Rows with no matches played are excluded, and the join keeps only competitions present
        ' in CompeticionesUID.
        sSQL = sSQL & " AND NPJ > 0"
        sSQL = sSQL & " AND Palmares_Jugadores.idCompeUnico = CompeticionesUID.idCompeUnico "
        sSQL = sSQL & " AND idTipoEquipo = " & Trim(2)
        Dim oRs3 = New ADODB.Recordset
        oRs3.Open(sSQL, bdMySqlTmp)
        ' An empty result gives -1 rather than 0. IncluirSeleccionJugador then writes "-1" caps
        ' and no partido elements.
        If oRs3.EOF Then

            iSum = -1
            oRs3.Close()
            oRs3 = Nothing
        Else
            Do While Not oRs3.EOF
                ' Each row's team is also checked through GetTipoEquipo, so rows whose team is
                ' missing from Equipos are skipped even though they passed the SQL filter.
                If GetTipoEquipo(bdMySqlTmp, oRs3.Fields("idEquipo").Value) = 2 Then
                    ' Only the exact value -1 stops the sum. Other negative values are added like
                    ' normal values.
                    If oRs3.Fields(sEst).Value = -1 Then
                        sYear = Trim(oRs3.Fields("idCompeUnico").Value) & " - " & Trim(oRs3.Fields("Year").Value)
                        iSum = -1
                        Exit Do
                    Else
                        iSum = iSum + oRs3.Fields(sEst).Value
                    End If
                End If
                oRs3.MoveNext()
            Loop

            oRs3.Close()
            oRs3 = Nothing
        End If

        GetSumEstadisticaJugador = iSum

    End Function


    ''' <summary>
    ''' Writes the palmares section used by FCE_Jugadores. It has one competicion element per
    ''' competition in which the player has titles, ordered by Orden DESC, with a missing Orden
    ''' counted as 0. Inside each, consecutive rows for the same team form an equipo element listing
    ''' its seasons.
    ''' </summary>
    Public Sub IncluirPalmaresJugador3(ByVal bdTmp As ADODB.Connection, ByVal idJugador As Integer)
        Dim bSeguir As Boolean
        Dim oRs, oRs2 As ADODB.Recordset
        Dim sSQL As String
        Dim idAct As Integer

        sLinea = "<palmares>"
        streamWriter.WriteLine(vbTab & vbTab & sLinea)

        ' The LEFT OUTER JOINs keep competitions that have no Palmares_Orden or CompeticionesUID
        ' row; in that case the name and incrementoYear come back null.
        sSQL = "SELECT DISTINCT PAL.idCompeUnico, abrCompeUnico, UID.incrementoYear, ifnull(Orden,0) as Orden FROM Palmares_Jugadores PAL"
        sSQL = sSQL & " LEFT OUTER JOIN Palmares_Orden ORD ON  ORD.idCompeUnico = PAL.idCompeUnico AND ORD.idTipoItem = 2"
        sSQL = sSQL & " LEFT OUTER JOIN CompeticionesUID UID ON  UID.idCompeUnico = PAL.idCompeUnico"
        sSQL = sSQL & " WHERE idProtagonista = " & Trim(idJugador)
        sSQL = sSQL & " AND idTitulo > 0"
        sSQL = sSQL & " AND PAL.idCompeUnico > 0"
        sSQL = sSQL & " ORDER BY Orden DESC"

        oRs2 = New ADODB.Recordset
        Try
            oRs2.Open(sSQL, bdTmp)
            Do While Not oRs2.EOF
                sLinea = "<competicion nombre=" & Chr(34) & ANSI_To_UTF8(oRs2.Fields("abrCompeUnico").Value) & Chr(34)

                sLinea = sLinea & " idcompeticion=" & Chr(34) & Trim(oRs2.Fields("idCompeUnico").Value) & Chr(34)

                sLinea = sLinea & ">"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

                'obtener temporadas
                sSQL = "SELECT PAL.idEquipo, PAL.Year, nbEquipo, incrementoYear FROM Palmares_Jugadores PAL, Equipos, Palmares_Titulos"
                ' This query has no idTitulo > 0 test. Rows are kept when their idTitulo has a
                ' Palmares_Titulos entry with idDeporte 1, ordered by year and then team.
                sSQL = sSQL & " WHERE idCompeUnico = " & Trim(oRs2.Fields("idCompeUnico").Value)
                sSQL = sSQL & " AND idProtagonista = " & Trim(idJugador)
                sSQL = sSQL & " AND PAL.idEquipo = Equipos.idEquipo"
                sSQL = sSQL & " AND PAL.idEquipo = Equipos.idEquipo"
                sSQL = sSQL & " AND PAL.idTitulo = Palmares_Titulos.idTitulo"
                sSQL = sSQL & " AND Palmares_Titulos.idDeporte = 1"
                sSQL = sSQL & " ORDER BY Year, idEquipo"

                oRs = New ADODB.Recordset
                oRs.Open(sSQL, bdTmp)
                ' idAct holds the team of the current run of rows. The -100 start value is
                ' overwritten before it is ever compared.
                idAct = -100
                Do While Not oRs.EOF
                    sLinea = "<equipo nombre=" & Chr(34) & ANSI_To_UTF8(oRs.Fields("nbEquipo").Value) & Chr(34)
                    sLinea = sLinea & " id=" & Chr(34) & Trim(oRs.Fields("idEquipo").Value) & Chr(34)
                    sLinea = sLinea & ">"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

                    idAct = oRs.Fields("idEquipo").Value
                    bSeguir = False
                    ' Groups only consecutive rows of the same team. Team A in year 1, team B in
                    ' year 2, then team A again in year 3 produces three equipo elements, not two.
                    Do While Not bSeguir
                        sLinea = "<temporada id=" & Chr(34) & Trim(oRs.Fields("Year").Value) & Chr(34)
                        sLinea = sLinea & " descripcion=" & Chr(34)
                        ' incrementoYear comes from the outer competition row. 1 writes the
                        ' GetTemporada description; any other value writes the bare year.
                        If oRs2.Fields("incrementoYear").Value = 1 Then
                            sLinea = sLinea & GetTemporada(oRs.Fields("Year").Value) & Chr(34)
                        Else
                            sLinea = sLinea & Trim(oRs.Fields("Year").Value) & Chr(34)
                        End If
                        sLinea = sLinea & "></temporada>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        oRs.MoveNext()
                        If oRs.EOF Then
                            bSeguir = True
                        Else
                            If idAct <> oRs.Fields("idEquipo").Value Then
                                bSeguir = True
                            End If
                            idAct = oRs.Fields("idEquipo").Value
                        End If
                    Loop

                    ' The inner loop can only end with bSeguir True, so every equipo that was
                    ' opened is closed here before the next run begins.
                    If bSeguir Then
                        sLinea = "</equipo>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                    End If
                Loop

                oRs.Close()
                oRs = Nothing

                sLinea = "</competicion>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

                oRs2.MoveNext()
            Loop

            oRs2.Close()
        Catch ex As Exception
            WriteLog("IncluirPalmares, err: " & ex.ToString)
        End Try

        oRs2 = Nothing

        sLinea = "</palmares>"
        streamWriter.WriteLine(vbTab & vbTab & sLinea)
    End Sub


    ''' <summary>
    ''' Writes one season of statistics for the team idEquipo, using only rows whose team has
    ''' idTipoEquipo 2. It uses the same equipo, competicion and est layout as the first pass of
    ''' EstadisticasTemporada but has just one pass. It runs before EstadisticasTemporada for the
    ''' same year.
    ''' </summary>
    Public Sub EstadisticasTemporadaSeleccion(ByVal bdTmp As ADODB.Connection, ByVal idJugador As Integer, ByVal iYear As Integer, ByVal idDemarcacion As Short, ByVal idEquipo As Integer)
        Dim bEquipoAbierto As Boolean

        Dim bTemporadaAbierta As Boolean = False
        Dim oRs As ADODB.Recordset
        Dim sSQL As String = ""
        Dim iAct As Integer = -100
        Dim sValue As String


        sSQL = "SELECT Palmares_Jugadores.*, CompeticionesUID.nbCompe, Equipos.nbEquipo, Equipos.idEquipo, CompeticionesUID.idCompeUnico, Palmares_Orden.Orden FROM Palmares_Jugadores, CompeticionesUID, Equipos, Palmares_Orden"
        sSQL = sSQL & " WHERE idTipoProtagonista = 6 AND idProtagonista = " & Trim(idJugador) & " AND Year = " & Trim(iYear)
        ' This type 2 filter is the only difference from the first query in EstadisticasTemporada.
        ' When idEquipo is a type 1 team, no rows match and nothing is written.
        sSQL = sSQL & " AND Palmares_Jugadores.idEquipo = Equipos.idEquipo AND Equipos.idTipoEquipo = " & Trim(2)
        sSQL = sSQL & " AND Palmares_Jugadores.idCompeUnico = CompeticionesUID.idcompeUnico"
        sSQL = sSQL & " AND Palmares_Jugadores.idCompeUnico > 0"

        'Añadir Idequipo
        sSQL = sSQL & " AND Palmares_Jugadores.idEquipo = " & Trim(idEquipo)

        sSQL = sSQL & " AND Palmares_Orden.idCompeUnico = Palmares_Jugadores.idCompeUnico"
        sSQL = sSQL & " AND Palmares_Orden.idTipoItem = 2"
        sSQL = sSQL & " ORDER by Palmares_Jugadores.idequipo, Orden DESC"

        iAct = -100
        oRs = New ADODB.Recordset
        oRs.Open(sSQL, bdTmp)

        iAct = -100
        If Not oRs.EOF Then
            ' bTemporadaAbierta is always False at this point, so a temporada is opened whenever
            ' rows exist.
            If bTemporadaAbierta = False Then
                ' Both the id and the descripcion are the raw year here, with no GetTemporada
                ' conversion.
                sLinea = "<temporada id=" & Chr(34) & Trim(iYear) & Chr(34)

                Dim sTemporada As String = Trim(iYear)

                sLinea = sLinea & " descripcion=" & Chr(34) & sTemporada & Chr(34)
                sLinea = sLinea & ">"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

                bTemporadaAbierta = True
            End If

            bEquipoAbierto = False
            Do While Not oRs.EOF
                sValue = GetEstadisticaEquipo(bdTmp, "NPJ", oRs.Fields("idEquipo").Value, oRs.Fields("idCompeUnico").Value, iYear)

                ' The same team-NPJ filter as in EstadisticasTemporada: a row whose team value is
                ' missing, negative or "0" is left out.
                If sValue <> "" And sValue <> "0" Then
                    If iAct <> oRs.Fields("idEquipo").Value Then
                        If iAct <> -100 Then
                            sLinea = "</equipo>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        End If
                        sLinea = "<equipo id=" & Chr(34) & Trim(oRs.Fields("idEquipo").Value) & Chr(34)
                        sLinea = sLinea & " nombre=" & Chr(34) & ANSI_To_UTF8(oRs.Fields("nbEquipo").Value) & Chr(34)
                        sLinea = sLinea & ">"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        iAct = oRs.Fields("idEquipo").Value
                        bEquipoAbierto = True
                    End If

                    sLinea = "<competicion descripcion=" & Chr(34) & ANSI_To_UTF8(oRs.Fields("nbCompe").Value) & Chr(34)
                    sLinea = sLinea & " id=" & Chr(34) & Trim(oRs.Fields("idCompeUnico").Value) & Chr(34) & ">"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    ' The goalkeeper branch and the empty-on-negative rule match
                    ' EstadisticasTemporada, so changes to the est layout must be made in both
                    ' methods.
                    If idDemarcacion = 1 Then
                        If oRs.Fields("NGC").Value < 0 Then
                            sLinea = "<est name=" & Chr(34) & "goles encajados" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                        Else
                            sLinea = "<est name=" & Chr(34) & "goles encajados" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NGC").Value) & Chr(34) & "></est>"
                        End If
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        sLinea = "<est name=" & Chr(34) & "goles encajados" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & GetEstadisticaEquipo(bdTmp, "NGC", oRs.Fields("idEquipo").Value, oRs.Fields("idCompeUnico").Value, iYear) & Chr(34) & "></est>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    Else
                        If oRs.Fields("NGF").Value < 0 Then
                            sLinea = "<est name=" & Chr(34) & "goles" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                        Else
                            sLinea = "<est name=" & Chr(34) & "goles" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NGF").Value) & Chr(34) & "></est>"
                        End If

                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        sLinea = "<est name=" & Chr(34) & "goles" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & GetEstadisticaEquipo(bdTmp, "NGF", oRs.Fields("idEquipo").Value, oRs.Fields("idCompeUnico").Value, iYear) & Chr(34) & "></est>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    End If

                    If oRs.Fields("NPJ").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "partidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                    Else
                        sLinea = "<est name=" & Chr(34) & "partidos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NPJ").Value) & Chr(34) & "></est>"
                    End If

                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    sLinea = "<est name=" & Chr(34) & "partidos" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & sValue & Chr(34) & "></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    If oRs.Fields("NMJ").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "minutos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                    Else
                        sLinea = "<est name=" & Chr(34) & "minutos" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NMJ").Value) & Chr(34) & "></est>"
                    End If

                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    If oRs.Fields("NTA").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "tarjetas amarillas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                    Else
                        sLinea = "<est name=" & Chr(34) & "tarjetas amarillas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NTA").Value) & Chr(34) & "></est>"
                    End If

                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    sLinea = "<est name=" & Chr(34) & "tarjetas amarillas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & GetEstadisticaEquipo(bdTmp, "NTA", oRs.Fields("idEquipo").Value, oRs.Fields("idCompeUnico").Value, iYear) & Chr(34) & "></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    If oRs.Fields("NTR").Value < 0 Then
                        sLinea = "<est name=" & Chr(34) & "tarjetas rojas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                    Else
                        sLinea = "<est name=" & Chr(34) & "tarjetas rojas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NTR").Value) & Chr(34) & "></est>"
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    sLinea = "<est name=" & Chr(34) & "tarjetas rojas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & GetEstadisticaEquipo(bdTmp, "NTR", oRs.Fields("idEquipo").Value, oRs.Fields("idCompeUnico").Value, iYear) & Chr(34) & "></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    If idDemarcacion = 1 Then
                        If oRs.Fields("NPA").Value < 0 Then
                            sLinea = "<est name=" & Chr(34) & "paradas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                        Else
                            sLinea = "<est name=" & Chr(34) & "paradas" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NPA").Value) & Chr(34) & "></est>"
                        End If
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        sLinea = "<est name=" & Chr(34) & "paradas" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & GetEstadisticaEquipo(bdTmp, "NPA", oRs.Fields("idEquipo").Value, oRs.Fields("idCompeUnico").Value, iYear) & Chr(34) & "></est>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    Else
                        If oRs.Fields("NAG").Value < 0 Then
                            sLinea = "<est name=" & Chr(34) & "asistencias" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Chr(34) & "></est>"
                        Else
                            sLinea = "<est name=" & Chr(34) & "asistencias" & Chr(34) & " tipo=" & Chr(34) & "jugador" & Chr(34) & " value=" & Chr(34) & Trim(oRs.Fields("NAG").Value) & Chr(34) & "></est>"
                        End If
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                        sLinea = "<est name=" & Chr(34) & "asistencias" & Chr(34) & " tipo=" & Chr(34) & "equipo" & Chr(34) & " value=" & Chr(34) & GetEstadisticaEquipo(bdTmp, "NAG", oRs.Fields("idEquipo").Value, oRs.Fields("idCompeUnico").Value, iYear) & Chr(34) & "></est>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    End If

                    sLinea = "</competicion>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                End If

                oRs.MoveNext()
                ' Closes the last equipo after the final row, and only if some row actually opened
                ' one.
                If oRs.EOF Then
                    If bEquipoAbierto Then
                        sLinea = "</equipo>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    End If
                End If
            Loop
        End If
        oRs.Close()
        oRs = Nothing

        ' Written whenever rows existed, even if the NPJ filter skipped every row and the
        ' temporada is empty.
        If bTemporadaAbierta Then
            sLinea = "</temporada>"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
        End If

    End Sub

End Module

' Builds one UTF-8 XML team sheet for each team id listed in the EQUIPOS parameter, then copies
' each finished file to the online folder. FCE_Equipos opens the file in the shared streamWriter
' and calls the Write and Incluir helpers in a fixed order. Each helper appends its own element by
' building sLinea and writing it, so the call order is the document order. Most of these helpers
' catch their own errors, log them and still write their closing tag, which keeps the nesting of
' the XML intact. Datos_DLL, Datos_Param and Datos_Compe supply the paths, the competition id and
' the competition settings.
Imports ADODB

Module Modulos_Fichas_FCE

#Region "Fichas Clubes Europeos"
    ''' <summary>
    ''' Returns 0 when every file was copied, otherwise the code of a copy error; sMensaje receives
    ''' the copy messages. Some errors are not caught by any helper, such as a non-numeric team id
    ''' or a failing match or season query. Those leave the function as exceptions and stop the
    ''' remaining teams.
    ''' </summary>
    Public Function FCE_Equipos(ByRef sMensaje As String) As Short

    '--Fichero log
    '---------------------------------------------------------------------------------------------------
    FicheroLog = "Oe_Dll_Xml_Tools_"
    ' The log name carries today's date as yyyy_MM_dd, so each day gets its own file,
    ' Oe_Dll_Xml_Tools_yyyy_MM_dd.log.
    FicheroLog = FicheroLog & Format$(Year(Today()), "0000") & "_"
    FicheroLog = FicheroLog & Format$(Month(Today()), "00") & "_"
    FicheroLog = FicheroLog & Format$(Microsoft.VisualBasic.DateAndTime.Day(Today()), "00") & ".log"
    ' The dated name is placed under the drasara\log folder on the server drive held in
    ' Datos_DLL.Unidad_Servidor.
    FicheroLog = Datos_DLL.Unidad_Servidor & "\drasara\log\" & FicheroLog
    '---------------------------------------------------------------------------------------------------

        Dim bOK As Boolean
        Dim item As Short
        Dim resultado As Short
        Dim sFichero As String

        Dim ArrayEquipos() As String
    Dim k As Short
        Dim iYear As Short

    Dim dummies() As String
    Dim szNombreFichero As String
        Dim iRet As Integer
        Dim sMsgCopia As String = ""
        Dim sErrores As String = ""

        ' Each parameter is a KEY=value string. The key is trimmed and upper-cased, so " equipos "
        ' also matches. The loop exits on the first EQUIPOS entry, so any later one is ignored.
        For k = 0 To Datos_DLL.array_PARAM.Length - 1
            dummies = Split(Datos_DLL.array_PARAM(k), "=")
            Select Case Trim(UCase(dummies(0)))
                Case "EQUIPOS"
                    ' The value is a comma-separated id list: "12, 305" gives "12" and " 305". The
                    ' spaces are trimmed wherever each id is used.
                    ArrayEquipos = Split(dummies(1), ",")
                    Exit For
            End Select
        Next k

    ' Se supone que es una competicion de futbol
    '----------------------------------------------
    bOK = Sacar_Datos_Competicion_MySql(bdMySQL, Datos_Param.iCom)

        ' resultado starts at 0 and changes only when a copy fails.
        resultado = 0

        ' The folders are created before the loop so that every team file of this competition can
        ' be opened in an existing directory.
        CrearDirectoriosFichas(Datos_DLL.Unidad_Almacen, Datos_DLL.Directorio_Almacen, Datos_Param.iCom)

        ' ArrayEquipos stays Nothing when there is no EQUIPOS entry; no file is then written.
        If ArrayEquipos Is Nothing Then ArrayEquipos = New String() {}
        ' With an empty array UBound is -1 and the body never runs, so the function returns 0 and
        ' leaves sMensaje as the caller passed it.
        For item = 0 To UBound(ArrayEquipos)

            ' Team id 42 becomes FCE_09999_00042.Xml. CInt raises on a non-numeric id, and that
            ' exception leaves FCE_Equipos before any file for that team is opened.
            sFichero = "FCE_09999_" & Format$(CInt(Trim$(ArrayEquipos(item))), "00000") & ".Xml"
            ' The path is the storage drive, then the storage folder, then \09999\FICHAS_EQUIPOS\,
            ' then the five-digit competition id, then the file name. This matches a folder that
            ' CrearDirectoriosFichas creates.
            szNombreFichero = Datos_DLL.Unidad_Almacen & Datos_DLL.Directorio_Almacen & "\09999\FICHAS_EQUIPOS\" & _
                              Format$(Datos_Param.iCom, "00000") & "\" & sFichero

            ' Any previous file is removed first. A failed delete is ignored, and the StreamWriter
            ' below then either overwrites the file or fails on its own.
            If My.Computer.FileSystem.FileExists(szNombreFichero) = True Then
                Try
                    My.Computer.FileSystem.DeleteFile(szNombreFichero)
                Catch ex As Exception

                End Try
            End If

            ' streamWriter is the shared writer that every helper appends to, so it must be open
            ' before any helper runs. Append False truncates any file left behind.
            streamWriter = New System.IO.StreamWriter(szNombreFichero, False, System.Text.Encoding.UTF8)
            ' The Finally block closes the writer even when a helper throws, which releases the
            ' half-written file. The exception still leaves FCE_Equipos, so the copy step is
            ' skipped for that team and for all later teams.
            Try

            streamWriter.WriteLine("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>")
            ' MIRARIX is the root element; every other element goes inside it, and it is closed
            ' just before the file is flushed.
            streamWriter.WriteLine("<MIRARIX>")

            ' DG is the header element. ID and IDUNICO are fixed at 9999, FN and FG both carry the
            ' file name, and DEP and TEMP come from Datos_Compe.
            sLinea = "<DG ID=""9999"""
            sLinea = sLinea & " DES=""" & ANSI_To_UTF8("Fichas Equipos") & """"
            sLinea = sLinea & " DEP=""" & Trim(Datos_Compe.idDeporte) & """"
            sLinea = sLinea & " FN=""" & sFichero & """"
            sLinea = sLinea & " IDUNICO=""" & Trim(9999) & """"
            sLinea = sLinea & " TEMP=""" & Trim(Datos_Compe.Temporada) & """"
            sLinea = sLinea & " FG=""" & sFichero & """"
            ' TS is a fourteen-digit local timestamp, yyyyMMddHHmmss, built from separate Today
            ' and TimeOfDay calls.
            sLinea = sLinea & " TS="""
            sLinea = sLinea & Format(Year(Today()), "0000")
            sLinea = sLinea & Format(Month(Today()), "00")
            sLinea = sLinea & Format(Microsoft.VisualBasic.DateAndTime.Day(Today()), "00")
            sLinea = sLinea & Format(Microsoft.VisualBasic.DateAndTime.Hour(TimeOfDay), "00")
            sLinea = sLinea & Format(Microsoft.VisualBasic.DateAndTime.Minute(TimeOfDay), "00")
            sLinea = sLinea & Format(Microsoft.VisualBasic.DateAndTime.Second(TimeOfDay), "00")
            sLinea = sLinea & """"
            sLinea = sLinea & "></DG>"
            streamWriter.WriteLine(vbTab + sLinea)

            ' ficha_equipo wraps the rest of the sheet. EQU_ID holds the trimmed id text as given,
            ' not the zero-padded form used in the file name.
            sLinea = "<ficha_equipo EQU_ID=""" & Trim(ArrayEquipos(item)) & """>"
            streamWriter.WriteLine(vbTab + sLinea)

            '   <datos_entidad nombre="Galatasaray" nombre_completo="Galatasaray Spor Kulübü"
            '        presidente="" entrenador="" pais="Turquía" localidad=""
            '        fecha_fundacion="" web="" >
            '    </datos_entidad>
            WriteDatosEquipo(bdMySQL, CInt(Trim(ArrayEquipos(item))))


            '      <estadio nombre="Istanbul Sukru Saracoglu" aforo="52285" direccion="Sögütlüçesme Ayazma Caddesi"
            '          dimensiones="105 x 68" geolocalizacion="" localidad="Estambul" pais="Turquía" ></estadio>
            WriteDatosEstadio(bdMySQL, CInt(Trim(ArrayEquipos(item))))

            '      <equipaciones>
            '        <equipacion posicion="1" colorcamiseta="FF0000" colorpantalon="FCFF00"
            '            colorraya="FF0000"></equipacion>
            '        <equipacion posicion="2" colorcamiseta="FFFFFF" colorpantalon="000000"
            '            colorraya="000000"></equipacion>
            '        <equipacion posicion="3" colorcamiseta="000055" colorpantalon="2600FF"
            '            colorraya="6C00FF"></equipacion>
            '      </equipaciones>
            WriteDatosEquipaciones(bdMySQL, CInt(Trim(ArrayEquipos(item))))

            '------------------------------------------------------------------------------------------------------
            ' Exclusiva para las selecciones
            If Datos_Compe.idTipoEquipo = 2 Then
                ' The national-team data is written before </datos_entidad>, so it nests inside
                ' datos_entidad next to the stadium and kit elements.
                WriteDatosDeportivosSeleccion(bdMySQL, CInt(Trim(ArrayEquipos(item))))
            End If
            '------------------------------------------------------------------------------------------------------

            '      </datos_entidad>
            sLinea = "</datos_entidad>"
            ' WriteDatosEquipo leaves datos_entidad open and always writes an opening tag, so this
            ' closing tag always has a match. Everything written since then, namely the stadium,
            ' the kits and any national-team data, becomes its children.
            streamWriter.WriteLine(vbTab & vbTab & sLinea)


            ' 4. Proximos partidos
            IncluirProximosPartidos(CInt(Trim(ArrayEquipos(item))))


            ' 5. Plantilla
            IncluirPlantilla(bdMySQL, CInt(Trim(ArrayEquipos(item))))


            ' The competition's Temporada value is the newest of the five seasons that
            ' IncluirEstadisticas lists. It is -1 when the competition is missing, and a query
            ' error here is not caught and ends FCE_Equipos.
            iYear = GetYearId(bdMySQL, Datos_Param.iCom)

            ' 5. Estadisticas
            IncluirEstadisticas(bdMySQL, CInt(Trim(ArrayEquipos(item))), iYear)


            ' 6. Palmares
            IncluirPalmares2(bdMySQL, CInt(Trim(ArrayEquipos(item))))

            ' The elements close in the reverse of their opening order: ficha_equipo first, then
            ' the MIRARIX root.
            streamWriter.WriteLine(vbTab & "</ficha_equipo>")

            streamWriter.WriteLine("</MIRARIX>")

            ' The file must be complete and closed before CopiarDirectorioOnline copies it, so the
            ' online copy gets the whole content.
            streamWriter.Flush()
            streamWriter.Close()

            ' Setting streamWriter to Nothing after a normal close stops the Finally block from
            ' closing it a second time.
            streamWriter = Nothing
            Finally
                If streamWriter IsNot Nothing Then
                    streamWriter.Close()
                    streamWriter = Nothing
                End If
            End Try

            ' A failed copy is recorded and the loop carries on with the next team.
            iRet = CopiarDirectorioOnline(szNombreFichero, sFichero, sMsgCopia)
            If iRet <> 0 Then
                resultado = CShort(iRet)
                If sErrores <> "" Then sErrores = sErrores & vbCrLf
                sErrores = sErrores & sMsgCopia
            End If
            sMensaje = sErrores

        Next


        ' resultado holds the code of the last failed copy, or 0 when every copy succeeded.
        ' sMensaje collects the messages of all failed copies.
        FCE_Equipos = resultado

    End Function

    ''' <summary>
    ''' Creates the 09999 tree under the storage root: FICHAS_EQUIPOS and FICHAS_JUGADORES, each
    ''' holding a folder named by the five-digit competition id. For example, competition 37 gives
    ''' ...\09999\FICHAS_EQUIPOS\00037. Each parent is checked before its children. Any error is
    ''' swallowed, so a missing folder only shows up later, when the team file is opened.
    ''' </summary>
    Public Sub CrearDirectoriosFichas(sUnidadAlmacen As String, sDirectorioAlmacen As String, _
                                      idComp As Integer)
        Dim EstaDirectorio As String

        Try
            EstaDirectorio = sUnidadAlmacen & sDirectorioAlmacen & "\09999"
            If My.Computer.FileSystem.DirectoryExists(EstaDirectorio) = False Then
                My.Computer.FileSystem.CreateDirectory(EstaDirectorio)
            End If
            EstaDirectorio = sUnidadAlmacen & sDirectorioAlmacen & "\09999\FICHAS_EQUIPOS"
            If My.Computer.FileSystem.DirectoryExists(EstaDirectorio) = False Then
                My.Computer.FileSystem.CreateDirectory(EstaDirectorio)
            End If
            EstaDirectorio = sUnidadAlmacen & sDirectorioAlmacen & "\09999\FICHAS_JUGADORES"
            If My.Computer.FileSystem.DirectoryExists(EstaDirectorio) = False Then
                My.Computer.FileSystem.CreateDirectory(EstaDirectorio)
            End If
            EstaDirectorio = sUnidadAlmacen & sDirectorioAlmacen & "\09999\FICHAS_EQUIPOS\" & Format$(idComp, "00000")
            If My.Computer.FileSystem.DirectoryExists(EstaDirectorio) = False Then
                My.Computer.FileSystem.CreateDirectory(EstaDirectorio)
            End If
            EstaDirectorio = sUnidadAlmacen & sDirectorioAlmacen & "\09999\FICHAS_JUGADORES\" & Format$(idComp, "00000")
            If My.Computer.FileSystem.DirectoryExists(EstaDirectorio) = False Then
                My.Computer.FileSystem.CreateDirectory(EstaDirectorio)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Writes the opening datos_entidad tag with the club data. All joins are inner, so a team
    ''' missing its coach, stadium, president or country row yields no row, and the tag is then
    ''' written without attributes. Errors are
    ''' logged, not raised.
    ''' </summary>
    Public Sub WriteDatosEquipo(ByVal bdTmp As ADODB.Connection, idEquipo As Integer)


        Dim sSQL As String
    Dim oRs As ADODB.Recordset
        Dim bAbierto As Boolean = False

        ' Besides the team table, the query reads the coach, stadium, president and country
        ' tables. The team id goes straight into the SQL text as a number.
        sSQL = "SELECT Equipos.*, Entrenadores.nbEntrenador, Estadios.nbEstadio, Presidentes.nbPresidente, Paises.nbPais FROM " _
             & "Equipos, Entrenadores, Estadios, Presidentes, Paises WHERE"
        sSQL = sSQL & " idEquipo = " & Trim(CStr(idEquipo))
    sSQL = sSQL & " AND Equipos.idEntrenador = Entrenadores.idEntrenador"
    sSQL = sSQL & " AND Equipos.idEstadio = Estadios.idEstadio"
    sSQL = sSQL & " AND Equipos.idPresidente = Presidentes.idPresidente"
    sSQL = sSQL & " AND Equipos.Pais = Paises.Pais"

    oRs = New ADODB.Recordset
    Try
        oRs.Open(sSQL, bdTmp)
        ' Only the first returned row is used.
        If oRs.EOF = False Then
            '<datos_entidad nombre="Galatasaray" nombre_completo="Galatasaray Spor Kulübü"
            '        presidente="" entrenador="" pais="Turquía" localidad=""
            '        fecha_fundacion="1905" web="" >
            '    </datos_entidad>
            ' Datos Generales del Equipo
            sLinea = "<datos_entidad nombre=""" & ANSI_To_UTF8(Trim(oRs.Fields("nbEquipo").Value)) & """"
            sLinea = sLinea & " web=""" & ANSI_To_UTF8(Trim(oRs.Fields("PaginaWeb").Value)) & """"
            sLinea = sLinea & " entrenador=""" & ANSI_To_UTF8(Trim(oRs.Fields("nbEntrenador").Value)) & """"
            sLinea = sLinea & " presidente=""" & ANSI_To_UTF8(Trim(oRs.Fields("nbPresidente").Value)) & """"
            sLinea = sLinea & " pais=""" & ANSI_To_UTF8(Trim(oRs.Fields("nbPais").Value)) & """"
            ' A NULL Localidad is checked before Trim and gives an empty localidad attribute
            ' rather than omitting it. Every datos_entidad tag therefore carries the same
            ' attribute set.
            If IsDBNull(oRs.Fields("Localidad").Value) = False Then
                sLinea = sLinea & " localidad=""" & ANSI_To_UTF8(Trim(oRs.Fields("Localidad").Value)) & """"
            Else
                sLinea = sLinea & " localidad="""""
            End If
            ' A founding year that is NULL or 0 gives an empty fecha_fundacion; any other value is
            ' written as stored.
            If IsDBNull(oRs.Fields("Fundacion").Value) = False Then
                If oRs.Fields("Fundacion").Value <> 0 Then
                    sLinea = sLinea & " fecha_fundacion=""" & Trim(oRs.Fields("Fundacion").Value) & """"
                Else
                    sLinea = sLinea & " fecha_fundacion="""""
                End If
            Else
                sLinea = sLinea & " fecha_fundacion="""""
            End If
            ' nombre_completo falls back to the short name nbEquipo when the official name is NULL
            ' or blank after trimming.
            If IsDBNull(oRs.Fields("nbEquipoOficial").Value) = False Then
                If Trim(oRs.Fields("nbEquipoOficial").Value) <> "" Then
                    sLinea = sLinea & " nombre_completo=""" & ANSI_To_UTF8(Trim(oRs.Fields("nbEquipoOficial").Value)) & """"
                Else
                    sLinea = sLinea & " nombre_completo=""" & ANSI_To_UTF8(Trim(oRs.Fields("nbEquipo").Value)) & """"
                End If
            Else
                sLinea = sLinea & " nombre_completo=""" & ANSI_To_UTF8(Trim(oRs.Fields("nbEquipo").Value)) & """"
            End If
            sLinea = sLinea & ">"
            streamWriter.WriteLine(vbTab & vbTab & sLinea)
            ' bAbierto records that the opening tag was written. It stays False when there is no
            ' row or when an error occurs before this point.
            bAbierto = True

        End If
        oRs.Close()

    Catch ex As Exception

        WriteLog("WriteDatosEquipo, err: " & ex.ToString)

    End Try
    oRs = Nothing
        ' The same bare tag is also written after a logged error, so the closing tag from
        ' FCE_Equipos always has a match.
        If bAbierto = False Then
            streamWriter.WriteLine(vbTab & vbTab & "<datos_entidad>")
        End If

    End Sub


    ''' <summary>
    ''' Writes one estadio element, three tabs deep inside datos_entidad, from the team's stadium
    ''' and that stadium's country. Unlike WriteDatosEquipo, nothing at all is written when there is
    ''' no matching stadium or country row, or when the query fails; the error is logged.
    ''' </summary>
    Public Sub WriteDatosEstadio(ByVal bdTmp As ADODB.Connection, idEquipo As Integer)

        Dim sSQL As String
        Dim oRs As ADODB.Recordset

        sSQL = "SELECT Equipos.idEquipo, Estadios.*, Paises.nbPais FROM Equipos, Estadios, Paises WHERE"
        sSQL = sSQL & "  idEquipo = " & Trim(CStr(idEquipo))
        sSQL = sSQL & " AND Equipos.idEstadio = Estadios.idEstadio"
        ' The country comes from the stadium's own Pais column, so it can differ from the team
        ' country shown in datos_entidad.
        sSQL = sSQL & " AND Estadios.Pais = Paises.Pais"

        oRs = New ADODB.Recordset
        Try
            oRs.Open(sSQL, bdTmp)
            If oRs.EOF = False Then
                '<estadio nombre="Istanbul Sukru Saracoglu" aforo="52285" direccion="Sögütlüçesme Ayazma Caddesi"
                '          dimensiones="105 x 68" geolocalizacion="" localidad="Estambul" pais="Turquía" ></estadio>

                sLinea = "<estadio nombre="""
                sLinea = sLinea & ANSI_To_UTF8(Trim(oRs.Fields("nbEstadio").Value)) & """"
                sLinea = sLinea & " pais=""" & ANSI_To_UTF8(Trim(oRs.Fields("nbPais").Value)) & """"
                If IsDBNull(oRs.Fields("Localidad").Value) = False Then
                    sLinea = sLinea & " localidad=""" & ANSI_To_UTF8(Trim(oRs.Fields("Localidad").Value)) & """"
                Else
                    sLinea = sLinea & " localidad="""""
                End If
                If IsDBNull(oRs.Fields("Coordenadas").Value) = False Then
                    sLinea = sLinea & " geolocalizacion=""" & ANSI_To_UTF8(Trim(oRs.Fields("Coordenadas").Value)) & """"
                Else
                    sLinea = sLinea & " geolocalizacion="""""
                End If
                ' dimensiones reads "Largo x Ancho", so 105 and 68 give "105 x 68". A NULL or zero
                ' length empties the attribute, and Ancho is read only when a length is set.
                If IsDBNull(oRs.Fields("Largo").Value) = False Then
                    If oRs.Fields("Largo").Value <> 0 Then
                        sLinea = sLinea & " dimensiones=""" & Trim(oRs.Fields("Largo").Value) & " x " & Trim(oRs.Fields("Ancho").Value) & """"
                    Else
                        sLinea = sLinea & " dimensiones="""""
                    End If
                Else
                    sLinea = sLinea & " dimensiones="""""
                End If
                If IsDBNull(oRs.Fields("Direccion").Value) = False Then
                    sLinea = sLinea & " direccion=""" & ANSI_To_UTF8(Trim(oRs.Fields("Direccion").Value)) & """"
                Else
                    sLinea = sLinea & " direccion="""""
                End If
                If IsDBNull(oRs.Fields("Capacidad").Value) = False Then
                    sLinea = sLinea & " aforo=""" & Trim(oRs.Fields("Capacidad").Value) & """"
                Else
                    sLinea = sLinea & " aforo="""""
                End If
                sLinea = sLinea & "></estadio>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

            End If
            oRs.Close()

        Catch ex As Exception

            WriteLog("WriteDatosEstadio, err: " & ex.ToString)

        End Try
        oRs = Nothing

    End Sub

    ''' <summary>
    ''' Writes the equipaciones element, with one equipacion for each distinct kit id of the team in
    ''' ascending order. Each kit needs three more queries, one per garment, to collect its colours.
    ''' The opening and closing tags sit outside the Try, so an error is logged, drops the kits not
    ''' yet written and still closes the element.
    ''' </summary>
    Public Sub WriteDatosEquipaciones(ByVal bdTmp As ADODB.Connection, idEquipo As Integer)

        Dim sSQL As String
        Dim oRs1 As ADODB.Recordset
        Dim oRs2 As ADODB.Recordset

        Dim codColor As String


        sLinea = "<equipaciones>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)


        ' DISTINCT is needed because a kit id appears once for each garment row in Equipaciones.
        sSQL = "SELECT DISTINCT idEquipacion FROM Equipaciones WHERE "
        sSQL = sSQL & "idEquipo = " & Trim(CStr(idEquipo))
        sSQL = sSQL & " ORDER BY IDEquipacion"
        oRs1 = New ADODB.Recordset
        Try
            oRs1.Open(sSQL, bdTmp)

            Do While oRs1.EOF = False

                '<equipacion posicion="1" colorcamiseta="FF0000" colorpantalon="FCFF00" colorraya="FF0000"></equipacion>

                sSQL = "SELECT * FROM Equipaciones WHERE idEquipo = " & Trim(CStr(idEquipo))
                sSQL = sSQL & " AND idEquipacion = " & Trim(CStr(oRs1.Fields("idEquipacion").Value))
                    'Prenda = 3 es la raya
                    sSQL = sSQL & " AND idPrenda = 3"
                    sLinea = "<equipacion colorraya="""
                    oRs2 = New ADODB.Recordset
                    oRs2.Open(sSQL, bdTmp)
                    ' Only the first row found for the garment is used.
                    If oRs2.EOF = False Then
                        ' The stored colour integer is turned into hex, left-padded to six digits,
                        ' and its three two-digit pairs are written in reverse order. For example,
                        ' 255 gives "FF", then "0000FF", then "FF0000".
                        codColor = Trim(Hex(oRs2.Fields("codColor").Value))
                        codColor = Mid$("000000", 1, 6 - Len(codColor)) & codColor
                        codColor = Mid$(codColor, 5, 2) & Mid$(codColor, 3, 2) & Mid$(codColor, 1, 2)
                        sLinea = sLinea & codColor & """"
                    Else
                        ' A garment with no row defaults to FFFFFF, so every kit always gets all
                        ' three colour attributes.
                        sLinea = sLinea & "FFFFFF"""
                    End If


                    oRs2.Close()
                    oRs2 = Nothing

                    sLinea = sLinea & " colorpantalon="""

                    sSQL = "SELECT * FROM Equipaciones WHERE idEquipo = " & Trim(CStr(idEquipo))
                    sSQL = sSQL & " AND idEquipacion = " & Trim(CStr(oRs1.Fields("idEquipacion").Value))
                    'Prenda = 1 es el pantalón
                    sSQL = sSQL & " AND idPrenda = 1"
                    oRs2 = New ADODB.Recordset
                    oRs2.Open(sSQL, bdTmp)
                    If oRs2.EOF = False Then
                        ' The same hex conversion and pair reversal as for the stripe colour.
                        codColor = Trim(Hex(oRs2.Fields("codColor").Value))
                        codColor = Mid$("000000", 1, 6 - Len(codColor)) & codColor
                        codColor = Mid$(codColor, 5, 2) & Mid$(codColor, 3, 2) & Mid$(codColor, 1, 2)
                        sLinea = sLinea & codColor & """"
                    Else
                        sLinea = sLinea & "FFFFFF"""
                    End If


                    oRs2.Close()
                    oRs2 = Nothing

                    sLinea = sLinea & " colorcamiseta="""

                    sSQL = "SELECT * FROM Equipaciones WHERE idEquipo = " & Trim(CStr(idEquipo))
                    sSQL = sSQL & " AND idEquipacion = " & Trim(CStr(oRs1.Fields("idEquipacion").Value))
                    'Prenda = 2 es la camiseta
                    sSQL = sSQL & " AND idPrenda = 2"
                    oRs2 = New ADODB.Recordset
                    oRs2.Open(sSQL, bdTmp)
                    If oRs2.EOF = False Then
                        codColor = Trim(Hex(oRs2.Fields("codColor").Value))
                        codColor = Mid$("000000", 1, 6 - Len(codColor)) & codColor
                        codColor = Mid$(codColor, 5, 2) & Mid$(codColor, 3, 2) & Mid$(codColor, 1, 2)
                        sLinea = sLinea & codColor & """"
                    Else
                        sLinea = sLinea & "FFFFFF"""
                    End If

                    oRs2.Close()
                    oRs2 = Nothing

                    ' posicion is the kit id itself, so any gap in the kit ids shows up as a gap
                    ' in posicion.
                    sLinea = sLinea & " posicion=""" & Trim(CStr(oRs1.Fields("idEquipacion").Value)) & """"
                    sLinea = sLinea & "></equipacion>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

                    ' MoveNext is reached only after all three garment queries. A failure in any
                    ' of them jumps to the Catch, so the kit being built and all later kits are
                    ' not written.
                    oRs1.MoveNext()
            Loop

            oRs1.Close()

        Catch ex As Exception

            WriteLog("WriteDatosEquipaciones, err: " & ex.ToString)

        End Try
        oRs1 = Nothing

        ' </equipaciones>
        sLinea = "</equipaciones>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

    End Sub

    ''' <summary>
    ''' Looks up the country name for a country code through a parameterised ADODB command, passing
    ''' the trimmed code as a varchar of up to 255 characters. Returns the trimmed name, or an empty
    ''' string when no row matches or the query fails; failures are logged.
    ''' </summary>
    Public Function GetPais(ByVal bdTmp As ADODB.Connection, sPaisGarbeto As String) As String

        Dim sSQL As String = ""
        Dim oRs As ADODB.Recordset
        Dim oCmd As ADODB.Command

        Try
            GetPais = ""

            sSQL = "SELECT nbPais FROM Paises WHERE Pais = ?"

            oCmd = New ADODB.Command
            oCmd.ActiveConnection = bdTmp
            oCmd.CommandText = sSQL
            oCmd.Parameters.Append(oCmd.CreateParameter("Pais", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, Trim(sPaisGarbeto)))

            oRs = New ADODB.Recordset
            oRs.Open(oCmd)
            If oRs.EOF = False Then
                GetPais = Trim(oRs.Fields("nbPais").Value)
            End If
            oRs.Close()
            oRs = Nothing

        Catch ex As Exception


            WriteLog("GetPais, Err: " & ex.ToString)
            GetPais = ""

        End Try

    End Function

    ''' <summary>
    ''' Writes the plantilla element, listing this competition's squad ordered by shirt number.
    ''' National teams (idTipoEquipo 2) are matched on JugadoresTemporadas.idEquipo, and other teams
    ''' on idEquipoPlantilla. The closing tag is written after the Catch, so an error keeps the
    ''' element closed but may cut the list short.
    ''' </summary>
    Public Sub IncluirPlantilla(ByVal bdTmp As Connection, idEquipo As Integer)

        Dim sSQL As String
        Dim oRs As ADODB.Recordset

        sSQL = "SELECT JugadoresTemporadas.*, Jugadores.idDemarcacion, Jugadores.nbJugador, Jugadores.idJugador FROM " _
             & "JugadoresTemporadas, Jugadores WHERE "
        ' Only JugadoresTemporadas rows of the current competition, Datos_Param.iCom, are listed.
        sSQL = sSQL & " idCompe = " & Trim(Datos_Param.iCom)

        If Datos_Compe.idTipoEquipo = 2 Then
            sSQL = sSQL & " AND JugadoresTemporadas.idEquipo = " & Trim(CStr(idEquipo))
        Else
            sSQL = sSQL & " AND JugadoresTemporadas.idEquipoPlantilla = " & Trim(CStr(idEquipo))
        End If

        sSQL = sSQL & " AND JugadoresTemporadas.idJugador = Jugadores.idJugador"
        sSQL = sSQL & " ORDER BY JugadoresTemporadas.Dorsal"

        oRs = New ADODB.Recordset

        sLinea = "<plantilla>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

        Try
            oRs.Open(sSQL, bdTmp)

            Do While oRs.EOF = False
                '            <jugador nombre="" demarcacion="delantero" dorsal="10" id="204211"></jugador>
                sLinea = "<jugador nombre=""" & ANSI_To_UTF8(Trim(oRs.Fields("nbJugador").Value)) & """"
                sLinea = sLinea & " demarcacion="""
                ' Position ids 1 to 4 map to portero, defensa, centrocampista and delantero; any
                ' other id is written as centrocampista.
                Select Case oRs.Fields("idDemarcacion").Value
                    Case 1
                        sLinea = sLinea & ANSI_To_UTF8("portero") & """"
                    Case 2
                        sLinea = sLinea & ANSI_To_UTF8("defensa") & """"
                    Case 3
                        sLinea = sLinea & ANSI_To_UTF8("centrocampista") & """"
                    Case 4
                        sLinea = sLinea & ANSI_To_UTF8("delantero") & """"
                    Case Else
                        sLinea = sLinea & ANSI_To_UTF8("centrocampista") & """"
                End Select
                ' A shirt number of 0 or above 99 gives an empty dorsal, so 100 gives "" while 10
                ' gives "10".
                If oRs.Fields("Dorsal").Value = 0 Or oRs.Fields("Dorsal").Value > 99 Then
                    sLinea = sLinea & " dorsal="""""
                Else
                    sLinea = sLinea & " dorsal=""" & Trim(oRs.Fields("Dorsal").Value) & """"
                End If
                sLinea = sLinea & " id=""" & Trim(oRs.Fields("idJugador").Value) & """"
                sLinea = sLinea & "></jugador>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

                oRs.MoveNext()
            Loop

            oRs.Close()

        Catch ex As Exception

            WriteLog("IncluirPlantilla, err: " & ex.ToString)

        End Try

        sLinea = "</plantilla>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
        oRs = Nothing

    End Sub

    ''' <summary>
    ''' Writes five temporada blocks, from iYear back to iYear-4, each listing the team's statistics
    ''' per competition from Palmares_Estadisticas_Equipos. Within a season two queries run. The
    ''' first takes competitions whose Palmares_Orden item type is 1. The second takes type 2 minus
    ''' any competition already written. Both sort by descending Orden. Each query has its own Try,
    ''' so an error is logged and the season and estadisticas tags still close.
    ''' </summary>
    Public Sub IncluirEstadisticas(ByVal bdMySqlTmp As Connection, idEquipo As Integer, iYear As Integer)

        Dim sSQL As String
        Dim oRs1 As ADODB.Recordset

        Dim sCompes As String

        Dim item As Integer
        Dim iYearAux As Short

  '      <estadisticas tipo="masculino" >
  '<temporada id="2013-2014" descripcion="2013/2014" >

  '  <competicion id="2065" descripcion="Liga BBVA">
  '    <est value="54" name="Goles a favor" />
  '    <est value="33" name="Goles en contra" />
  '    <est value="33" name="Partidos ganados" />
  '    <est value="7" name="Partidos empatados" />
  '    <est value="7" name="Partidos perdidos" />
  '  </competicion>
  '  <competicion id="2066" descripcion="Liga BBVA">
  '    <est value="56" name="Goles a favor" />
  '    <est value="31" name="Goles en contra" />
  '    <est value="35" name="Partidos ganados" />
  '    <est value="8" name="Partidos empatados" />
  '    <est value="5" name="Partidos perdidos" />
  '  </competicion>

  '  <competicion id="2067" descripcion="Liga BBVA">
  '    <est value="56" name="Goles a favor" />
  '    <est value="31" name="Goles en contra" />
  '    <est value="35" name="Partidos ganados" />
  '    <est value="8" name="Partidos empatados" />
  '    <est value="5" name="Partidos perdidos" />
  '  </competicion>

  '</temporada>
  '<estadisticas>

        sLinea = "<estadisticas tipo=""""" & " > " ' masculino
        ' The tipo attribute is written empty, giving <estadisticas tipo="" >.
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

        ' With iYear Y the seasons come out in the order Y, Y-1, Y-2, Y-3, Y-4.
        For item = 0 To 4 '5 temporadas

            iYearAux = CShort(iYear - item)
            ' National teams label a season by its single year. Club seasons use the "Y-(Y+1)"
            ' form from GetTemporada for both id and descripcion.
            If Datos_Compe.idTipoEquipo = 2 Then
                sLinea = "<temporada id=""" & Trim(CStr(iYearAux)) & """ descripcion=""" & Trim(CStr(iYearAux)) & """ >"
            Else
                Dim Temporada As String
                Temporada = GetTemporada(iYearAux)
                sLinea = "<temporada id=""" & Temporada & """ descripcion=""" & Temporada & """ >"
            End If
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

            ' Palmares_Orden is joined for two purposes. Its Orden sets the listing order, and its
            ' idTipoItem splits the two passes.
            sSQL = "SELECT Palmares_Estadisticas_Equipos.*, CompeticionesUID.nbCompe, CompeticionesUID.idCompeUnico, Palmares_Orden.Orden FROM " _
                    & "Palmares_Estadisticas_Equipos, CompeticionesUID, Palmares_Orden"
            sSQL = sSQL & " WHERE idEquipo = " & Trim(CStr(idEquipo))
            sSQL = sSQL & " AND Year = " & Trim(CStr(iYearAux))
            sSQL = sSQL & " AND Palmares_Estadisticas_Equipos.idCompeUnico = CompeticionesUID.idCompeUnico"
            sSQL = sSQL & " AND CompeticionesUID.idCompeUnico NOT IN (237, 273)"
            sSQL = sSQL & " AND Palmares_Orden.idCompeUnico = Palmares_Estadisticas_Equipos.idCompeUnico"
            sSQL = sSQL & " AND Palmares_Orden.idTipoItem = 1"
            sSQL = sSQL & " ORDER BY Palmares_Orden.Orden DESC"


            ' sCompes is reset for every season, so each exclusion list applies only within its
            ' own season.
            sCompes = ""
            oRs1 = New ADODB.Recordset
            Try
                oRs1.Open(sSQL, bdMySqlTmp)

                Do While oRs1.EOF = False

                    sLinea = "<competicion id=""" & Trim(CStr(oRs1.Fields("idCompeUnico").Value)) & """"
                    sLinea = sLinea & " descripcion=""" & ANSI_To_UTF8(Trim(CStr(oRs1.Fields("nbCompe").Value))) & """>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    ' GOLES A FAVOR
                    sLinea = "<est value=""" & Trim(CStr(oRs1.Fields("NGF").Value)) & """ name=""" & ANSI_To_UTF8("Goles a favor") & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    sLinea = "<est value=""" & Trim(CStr(oRs1.Fields("NPJ").Value)) & """ name=""" & ANSI_To_UTF8("Partidos jugados") & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    ' A negative yellow-card count is written as an empty value, while zero and
                    ' positive counts are written as stored. Red cards follow the same rule.
                    If oRs1.Fields("NTA").Value < 0 Then
                        sLinea = "<est value="""" name=""" & ANSI_To_UTF8("Tarjetas amarillas") & """></est>"
                    Else
                        sLinea = "<est value=""" & Trim(CStr(oRs1.Fields("NTA").Value)) & """ name=""" & ANSI_To_UTF8("Tarjetas amarillas") & """></est>"
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    If oRs1.Fields("NTR").Value < 0 Then
                        sLinea = "<est value="""" name=""" & ANSI_To_UTF8("Tarjetas rojas") & """></est>"
                    Else
                        sLinea = "<est value=""" & Trim(CStr(oRs1.Fields("NTR").Value)) & """ name=""" & ANSI_To_UTF8("Tarjetas rojas") & """></est>"
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    '    <est value="33" name="Partidos ganados" />
                    sLinea = "<est value=""" & Trim(CStr(oRs1.Fields("NPG").Value)) & """ name=""" & ANSI_To_UTF8("Partidos ganados") & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    '    <est value="7" name="Partidos empatados" />
                    sLinea = "<est value=""" & Trim(CStr(oRs1.Fields("NPE").Value)) & """ name=""" & ANSI_To_UTF8("Partidos empatados") & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    '    <est value="7" name="Partidos perdidos" />
                    sLinea = "<est value=""" & Trim(CStr(oRs1.Fields("NPP").Value)) & """ name=""" & ANSI_To_UTF8("Partidos perdidos") & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    '  </competicion>
                    sLinea = "</competicion>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    ' sCompes gathers the ids written by the type-1 query as a comma list, such as
                    ' "2065,2066", so the type-2 query can leave them out.
                    If sCompes = "" Then
                        sCompes = Trim(CStr(oRs1.Fields("idCompeUnico").Value))
                    Else
                        sCompes = sCompes & "," & Trim(CStr(oRs1.Fields("idCompeUnico").Value))
                    End If

                    oRs1.MoveNext()
                Loop

                oRs1.Close()
            Catch ex As Exception

                WriteLog("Incluir estadisticas, " & ex.ToString)

            End Try
            oRs1 = Nothing

            ' This query repeats the first one except for item type 2 and the exclusion list, so
            ' both passes write the same est elements in the same order.
            sSQL = "SELECT Palmares_Estadisticas_Equipos.*, CompeticionesUID.nbCompe, CompeticionesUID.idCompeUnico, Palmares_Orden.Orden FROM " _
                    & "Palmares_Estadisticas_Equipos, CompeticionesUID, Palmares_Orden"
            sSQL = sSQL & " WHERE idEquipo = " & Trim(CStr(idEquipo))
            sSQL = sSQL & " AND Year = " & Trim(CStr(iYearAux))
            sSQL = sSQL & " AND Palmares_Estadisticas_Equipos.idCompeUnico = CompeticionesUID.idCompeUnico"
            sSQL = sSQL & " AND CompeticionesUID.idCompeUnico NOT IN (237, 273)" ' Liga Trofeo 98 y Liga Trofeo 01
            sSQL = sSQL & " AND Palmares_Orden.idCompeUnico = Palmares_Estadisticas_Equipos.idCompeUnico"
            sSQL = sSQL & " AND Palmares_Orden.idTipoItem = 2"
            ' With no type-1 competition the NOT IN clause is left out, because an empty "NOT IN
            ' ()" list is not valid SQL.
            If sCompes <> "" Then
                sSQL = sSQL & " AND Palmares_Orden.idCompeUnico NOT IN (" & sCompes & ")"
            End If
            sSQL = sSQL & " ORDER BY Palmares_Orden.Orden DESC"

            oRs1 = New ADODB.Recordset
            Try
                oRs1.Open(sSQL, bdMySqlTmp)

                Do While oRs1.EOF = False

                    sLinea = "<competicion id=""" & Trim(CStr(oRs1.Fields("idCompeUnico").Value)) & """"
                    sLinea = sLinea & " descripcion=""" & ANSI_To_UTF8(Trim(CStr(oRs1.Fields("nbCompe").Value))) & """>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    sLinea = "<est value=""" & Trim(CStr(oRs1.Fields("NGF").Value)) & """ name=""" & ANSI_To_UTF8("Goles a favor") & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    sLinea = "<est value=""" & Trim(CStr(oRs1.Fields("NPJ").Value)) & """ name=""" & ANSI_To_UTF8("Partidos jugados") & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    If oRs1.Fields("NTA").Value < 0 Then
                        sLinea = "<est value="""" name=""" & ANSI_To_UTF8("Tarjetas amarillas") & """></est>"
                    Else
                        sLinea = "<est value=""" & Trim(CStr(oRs1.Fields("NTA").Value)) & """ name=""" & ANSI_To_UTF8("Tarjetas amarillas") & """></est>"
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    If oRs1.Fields("NTR").Value < 0 Then
                        sLinea = "<est value="""" name=""" & ANSI_To_UTF8("Tarjetas rojas") & """></est>"
                    Else
                        sLinea = "<est value=""" & Trim(CStr(oRs1.Fields("NTR").Value)) & """ name=""" & ANSI_To_UTF8("Tarjetas rojas") & """></est>"
                    End If
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    sLinea = "<est value=""" & Trim(CStr(oRs1.Fields("NPG").Value)) & """ name=""" & ANSI_To_UTF8("Partidos ganados") & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    sLinea = "<est value=""" & Trim(CStr(oRs1.Fields("NPE").Value)) & """ name=""" & ANSI_To_UTF8("Partidos empatados") & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    sLinea = "<est value=""" & Trim(CStr(oRs1.Fields("NPP").Value)) & """ name=""" & ANSI_To_UTF8("Partidos perdidos") & """></est>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    sLinea = "</competicion>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                    oRs1.MoveNext()
                Loop

                oRs1.Close()
            Catch ex As Exception

                WriteLog("Incluir estadisticas, " & ex.ToString)

            End Try
            oRs1 = Nothing

            sLinea = "</temporada>"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

        Next

        sLinea = "</estadisticas>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

    End Sub


    ''' <summary>
    ''' Writes a palmares element grouped by season, with one temporada for each distinct year in
    ''' which the team has a Palmares_Equipos row for the current sport. Each season holds one
    ''' competicion per title, ordered by title id. The year query does not apply the title
    ''' exclusion, so a year with only excluded titles still gets a temporada element, which is then
    ''' empty. An error is logged, ends the listing and still closes palmares.
    ''' </summary>
    Public Sub IncluirPalmares(ByVal bdTmp As ADODB.Connection, ByVal idEquipo As Integer)

        Dim sSQL As String
        Dim oRs As ADODB.Recordset, oRs2 As ADODB.Recordset

        Dim NbrTemporadaGarbeto As String

        sLinea = "<palmares>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)
        ' Buscamos las temporadas que ha ganado
        sSQL = "SELECT DISTINCT Year FROM Palmares_Equipos WHERE " _
            & "idEquipo = " & Trim$(CStr(idEquipo)) & " AND idDeporte = " & Trim$(CStr(Datos_Compe.idDeporte)) _
            & " ORDER BY Year"

        oRs = New ADODB.Recordset
        Try
            oRs.Open(sSQL, bdTmp)
            Do While oRs.EOF = False
                sLinea = "<temporada id=""" & Trim(CStr(oRs.Fields("year").Value)) & """"
                ' id is the bare year, while descripcion is the "Y-(Y+1)" season label.
                NbrTemporadaGarbeto = GetTemporada(CInt(oRs.Fields("year").Value))
                sLinea = sLinea & " descripcion=""" & NbrTemporadaGarbeto & """"
                sLinea = sLinea & ">"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

                sSQL = "SELECT Palmares_Equipos.*, abrCompeUnico FROM Palmares_Equipos, CompeticionesUID"
                sSQL = sSQL & " WHERE idEquipo = " & Trim$(CStr(idEquipo)) & " AND Palmares_Equipos.idDeporte = " & Trim$(CStr(Datos_Compe.idDeporte))
                sSQL = sSQL & " AND Year = " & Trim$(CStr(oRs.Fields("Year").Value))
                ' This is the same title-id exclusion list that IncluirPalmares2 applies.
                sSQL = sSQL & " AND Palmares_Equipos.idTitulo NOT IN (0,9,10,11,12,13,14,15,54,55)"
                sSQL = sSQL & " AND CompeticionesUID.idDeporte = " & Trim$(CStr(Datos_Compe.idDeporte))
                sSQL = sSQL & " AND CompeticionesUID.idCompeUnico = Palmares_Equipos.idCompeUnico"
                sSQL = sSQL & " ORDER BY idTitulo"
                oRs2 = New ADODB.Recordset
                oRs2.Open(sSQL, bdTmp)

                Do While oRs2.EOF = False
                    sLinea = "<competicion nombre=""" & ANSI_To_UTF8(CStr(oRs2.Fields("abrCompeUnico").Value)) & """"
                    sLinea = sLinea & " idtitulo=""" & Trim(CStr(oRs2.Fields("idTitulo").Value)) & """"
                    sLinea = sLinea & " idcompeticion=""" & Trim(CStr(oRs2.Fields("idCompeUnico").Value)) & """"
                    sLinea = sLinea & "></competicion>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    oRs2.MoveNext()
                Loop
                ' </temporada>
                sLinea = "</temporada>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                oRs2.Close()
                oRs2 = Nothing
                oRs.MoveNext()
            Loop
            oRs.Close()

        Catch ex As Exception

            WriteLog("IncluirPalmares, err: " & ex.ToString)

        End Try

        ' </palmares>
        oRs = Nothing

        sLinea = "</palmares>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

    End Sub

    ''' <summary>
    ''' Builds a season label from its starting year, so 2013 gives "2013-2014".
    ''' </summary>
    Public Function GetTemporada(iYear As Integer) As String

        GetTemporada = Trim(CStr(iYear)) & "-" & Trim(CStr(iYear + 1))

    End Function

    ''' <summary>
    ''' Copies a finished file to the online folder, overwriting any copy already there. Returns 0
    ''' on success, or -2003 when the copy throws, with sMensaje naming the source and destination.
    ''' When Datos_DLL.Directorio_OnLine is empty, no copy is attempted and 0 is returned.
    ''' </summary>
    Public Function CopiarDirectorioOnline(ByVal szFichero As String, ByVal szNbArchivoXml As String, _
                                           ByRef sMensaje As String) As Integer

        ' sMensaje is cleared first, so a success never returns a stale message.
        sMensaje = ""

        '-------------------------------------------------------------------------------
        ' Traslado los ficheros ONLINE
        '-------------------------------------------------------------------------------
        If Datos_DLL.Directorio_OnLine <> "" Then
            Try
                ' The destination joins Unidad_OnLine, Directorio_OnLine and the file name with no
                ' separator added. Directorio_OnLine must therefore end with a path separator for
                ' the file to land inside that folder.
                My.Computer.FileSystem.CopyFile(szFichero, Datos_DLL.Unidad_OnLine & Datos_DLL.Directorio_OnLine & szNbArchivoXml, True)
            Catch ex As Exception
                sMensaje = "ERROR al copiar " & szFichero & " en el directorio " & Datos_DLL.Unidad_OnLine & Datos_DLL.Directorio_OnLine & szNbArchivoXml
                Return -2003
            End Try
        End If
        '------------------------------------------------------------------------------------------------

        CopiarDirectorioOnline = 0 ' OK

    End Function

    ''' <summary>
    ''' Returns the Temporada column of the competition row, or -1 when no such competition exists.
    ''' There is no error handling here, so a failed query raises to the caller.
    ''' </summary>
    Public Function GetYearId(ByVal bdMySqlTmp As ADODB.Connection, lidCompe As Integer) As Integer

        Dim sSQL As String
        Dim oRs As ADODB.Recordset

        sSQL = "SELECT Temporada FROM Competiciones WHERE idCompe = " & Trim(CStr(lidCompe))
        oRs = New ADODB.Recordset
        oRs.Open(sSQL, bdMySqlTmp)

        If oRs.EOF = False Then
            GetYearId = oRs.Fields("Temporada").Value
        Else
            GetYearId = -1
        End If
        oRs.Close()
        oRs = Nothing

    End Function

    ''' <summary>
    ''' Maps a competition id to its idCompeUnico, returning 0 when the competition is not found.
    ''' Query errors raise to the caller.
    ''' </summary>
    Public Function GetIdCompeUnico(ByVal bdMySqlTmp As ADODB.Connection, lidCompe As Integer) As Integer

        Dim sSQL As String
        Dim oRs As ADODB.Recordset

        sSQL = "SELECT idCompeUnico FROM Competiciones WHERE idCompe = " & Trim(CStr(lidCompe))
        oRs = New ADODB.Recordset
        oRs.Open(sSQL, bdMySqlTmp)

        If oRs.EOF = False Then
            GetIdCompeUnico = oRs.Fields("idCompeUnico").Value
        Else
            GetIdCompeUnico = 0
        End If
        oRs.Close()
        oRs = Nothing

    End Function

    ''' <summary>
    ''' Returns the trimmed nbCompe of a CompeticionesUID row, or an empty string when there is
    ''' none. This is the usual outcome for the 0 that GetIdCompeUnico returns on a miss.
    ''' </summary>
    Public Function GetNbCompeUnico(ByVal bdMySqlTmp As ADODB.Connection, lidCompeUnico As Integer) As String

        Dim sSQL As String
        Dim oRs As ADODB.Recordset

        sSQL = "SELECT nbCompe FROM CompeticionesUID WHERE idCompeUnico = " & Trim(CStr(lidCompeUnico))
        oRs = New ADODB.Recordset
        oRs.Open(sSQL, bdMySqlTmp)

        If oRs.EOF = False Then
            GetNbCompeUnico = Trim(oRs.Fields("nbCompe").Value)
        Else
            GetNbCompeUnico = ""
        End If
        oRs.Close()
        oRs = Nothing

    End Function


#Region "Fins gecaplay versión 099 y superior"
    ''' <summary>
    ''' Writes proximospartidos with up to three upcoming matches of the team, home or away. They
    ''' come from Calendario rows dated today or later with idEstado 0, earliest first. The method
    ''' reads through the shared bdMySQL connection and has no Try. A query error therefore skips
    ''' the closing tag and propagates out of FCE_Equipos.
    ''' </summary>
    Public Sub IncluirProximosPartidos(idEq As Integer)

        Dim sSQL As String
        Dim oRs As ADODB.Recordset
        Dim nbPartido As String
        Dim iCont As Integer

        ' Proximos partidos
        ' ------------------
        sLinea = "<proximospartidos>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

        Dim dt As DateTime = Date.Today
        Dim FHA As String = dt.ToString("yyyyMMdd")
        ' Fecha is compared as text. This works because both sides use the eight-digit yyyyMMdd
        ' form, in which text order equals date order.
        sSQL = "SELECT * FROM Calendario WHERE Fecha >='" & Trim(FHA) & "'"
        sSQL = sSQL & " AND idEstado = 0"
        sSQL = sSQL & " AND (idLoc = " & Trim(CStr(idEq)) & " OR  idVis = " & Trim(CStr(idEq)) & ")"
        sSQL = sSQL & " ORDER BY Fecha"

        oRs = New ADODB.Recordset
        oRs.Open(sSQL, bdMySQL)
        If oRs.EOF = False Then
            iCont = 0
            Do While Not oRs.EOF
                nbPartido = Trim(oRs.Fields("nbLoc").Value) & " - " & Trim(oRs.Fields("nbVis").Value)
                sLinea = "<partido nombre=""" & ANSI_To_UTF8(nbPartido) & """"
                ' An eight-character Fecha in yyyyMMdd form is rewritten as yyyy-MM-dd; any other
                ' length gives an empty fecha.
                If Len(Trim(oRs.Fields("Fecha").Value)) = 8 Then
                    nbPartido = Mid(Trim(oRs.Fields("Fecha").Value), 1, 4) & "-" & _
                                Mid(Trim(oRs.Fields("Fecha").Value), 5, 2) & "-" & Mid(Trim(oRs.Fields("Fecha").Value), 7, 2)
                Else
                    nbPartido = ""
                End If
                sLinea = sLinea & " fecha=""" & nbPartido & """"
                If IsDBNull(oRs.Fields("Hora").Value) = False Then
                    ' A four-character Hora such as "1930" becomes "19:30"; NULL or any other
                    ' length gives an empty hora.
                    If Len(Trim(oRs.Fields("Hora").Value)) = 4 Then
                        nbPartido = Mid(Trim(oRs.Fields("Hora").Value), 1, 2) & ":" & Mid(Trim(oRs.Fields("Hora").Value), 3, 2)
                    Else
                        nbPartido = ""
                    End If
                Else
                    nbPartido = ""
                End If
                sLinea = sLinea & " hora=""" & nbPartido & """"
                sLinea = sLinea & " equipo_local_id=""" & Trim(oRs.Fields("idLoc").Value) & """"
                sLinea = sLinea & " equipo_local=""" & ANSI_To_UTF8(Trim(oRs.Fields("nbLoc").Value)) & """"
                sLinea = sLinea & " equipo_visitante_id=""" & Trim(oRs.Fields("idVis").Value) & """"
                sLinea = sLinea & " equipo_visitante=""" & ANSI_To_UTF8(Trim(oRs.Fields("nbVis").Value)) & """"
                ' competicion_id is the idCompeUnico of the match's competition, and
                ' competicion_nombre looks that id up again. On a miss the id is 0.
                nbPartido = Trim(GetIdCompeUnico(bdMySQL, oRs.Fields("idCompe").Value))
                sLinea = sLinea & " competicion_id=""" & nbPartido & """"
                nbPartido = GetNbCompeUnico(bdMySQL, CInt(nbPartido))
                sLinea = sLinea & " competicion_nombre=""" & ANSI_To_UTF8(nbPartido) & """"
                ' CP is the match code that GetCodigoGarbetoPartido builds from competition,
                ' phase, round and both team ids. CTV lists the match's TV ids from GetTVs.
                sLinea = sLinea & " CP=""" & GetCodigoGarbetoPartido(oRs.Fields("idCompe").Value, CShort(oRs.Fields("codFase").Value), _
                                                                 CShort(oRs.Fields("Jornada").Value), CInt(oRs.Fields("idLoc").Value), _
                                                                CInt(oRs.Fields("idVis").Value)) & """"
                sLinea = sLinea & " CTV=""" & GetTVs(CInt(oRs.Fields("idCompe").Value), CInt(oRs.Fields("idCal").Value)) & """"
                sLinea = sLinea & "></partido>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                oRs.MoveNext()
                ' The counter traces as follows: after the first match iCont is 1, after the
                ' second it is 2, after the third it is 3 and the loop stops. At most three
                ' partido elements are therefore written.
                If oRs.EOF = True Then Exit Do
                iCont = iCont + 1
                If iCont > 2 Then Exit Do
            Loop
        End If

        oRs.Close()
        oRs = Nothing

        sLinea = "</proximospartidos>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

    End Sub

    ''' <summary>
    ''' Builds a fixed-width match code from "POP_" followed by the competition (5 digits), phase
    ''' (2), round (2), home (5) and away (5) ids, joined by underscores. For example, 12, 1, 5, 100
    ''' and 200 give POP_00012_01_05_00100_00200. A value wider than its pattern is written in full,
    ''' making the code longer.
    ''' </summary>
    Public Function GetCodigoGarbetoPartido(idCompe As Integer, CodFase As Short, iJor As Short, _
                                         idLoc As Integer, idVis As Integer) As String

        Dim sCodPar As String

        sCodPar = "POP_" & Format$(idCompe, "00000") & "_"
        sCodPar = sCodPar & Format$(CodFase, "00") & "_"
        sCodPar = sCodPar & Format$(iJor, "00") & "_"
        sCodPar = sCodPar & Format$(idLoc, "00000") & "_"
        sCodPar = sCodPar & Format$(idVis, "00000")

        GetCodigoGarbetoPartido = sCodPar

    End Function

    ''' <summary>
    ''' Returns the idTV values scheduled for the match as a comma list, such as "3,7", or an empty
    ''' string when there are none. It uses the shared bdMySQL connection and has no error handling
    ''' of its own.
    ''' </summary>
    Public Function GetTVs(idCompe As Integer, idPar As Integer) As String

        Dim sTVs As String
        Dim sSQL As String
        Dim oRs As ADODB.Recordset

        GetTVs = ""
        sTVs = ""

        sSQL = "SELECT  idTV FROM TelevisionesProgramacion WHERE "
        sSQL = sSQL & " idCompe = " & Trim(CStr(idCompe))
        sSQL = sSQL & " AND idCal = " & Trim(CStr(idPar))

        oRs = New ADODB.Recordset
        oRs.Open(sSQL, bdMySQL)
        Do While oRs.EOF = False
            If sTVs = "" Then
                sTVs = Trim(oRs.Fields("idTV").Value)
            Else
                sTVs = sTVs & "," & Trim(oRs.Fields("idTV").Value)
            End If
            oRs.MoveNext()
        Loop

        oRs.Close()
        oRs = Nothing

        GetTVs = sTVs

    End Function

    ''' <summary>
    ''' Writes palmares grouped by competition rather than by season: one competicion for each
    ''' competition in which the team has a non-excluded title of the current sport, each listing
    ''' the years of its titles. The left joins keep titles that have no Palmares_Orden or
    ''' CompeticionesUID row. MAX(ifnull(Orden,0)) gives such competitions order 0. An error is
    ''' logged, ends the listing and still closes palmares.
    ''' </summary>
    Public Sub IncluirPalmares2(ByVal bdTmp As ADODB.Connection, ByVal idEquipo As Integer)

        Dim sSQL As String
        Dim oRs As ADODB.Recordset, oRs2 As ADODB.Recordset

        sLinea = "<palmares>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

        ' Buscamos las temporadas que ha ganado
        sSQL = "SELECT PAL.idCompeUnico, abrCompeUnico, UID.incrementoYear, MAX(ifnull(Orden,0)) as Orden FROM Palmares_Equipos PAL"
        sSQL = sSQL & " LEFT OUTER JOIN Palmares_Orden ORD ON  ORD.idCompeUnico = PAL.idCompeUnico"
        sSQL = sSQL & " LEFT OUTER JOIN CompeticionesUID UID ON  UID.idCompeUnico = PAL.idCompeUnico"
        sSQL = sSQL & " WHERE idEquipo = " & Trim$(CStr(idEquipo))
        sSQL = sSQL & " AND PAL.idTitulo NOT IN(0,9,10,11,12,13,14,15,54,55)"
        sSQL = sSQL & " AND PAL.idDeporte = " & Trim(CStr(Datos_Compe.idDeporte))
        sSQL = sSQL & " GROUP BY PAL.idCompeUnico, abrCompeUnico, UID.incrementoYear"
        ' Orden here is the alias of the MAX aggregate, so competitions are sorted by their
        ' highest order value, largest first.
        sSQL = sSQL & " ORDER BY Orden DESC"

        oRs = New ADODB.Recordset
        Try
            oRs.Open(sSQL, bdTmp)

            Do While oRs.EOF = False

                '  <competicion nombre="Jupiler Pro League" idcompeticion="2084" idtitulo="4">

                '        <temporada id="2004-2005" descripcion="2004/2005">
                '            <competicion ></competicion>
                '        </temporada>
                '        <temporada id="2008-2009" descripcion="2008/2009">
                '            <competicion ></competicion>
                '        </temporada>
                '        <temporada id="2009-2010" descripcion="2009/2010">
                '            <competicion ></competicion>
                '        </temporada>
                '        <temporada id="2013-2014" descripcion="2013/2014">
                '            <competicion ></competicion>
                '        </temporada>
                '    </competicion>
                sLinea = "<competicion nombre=""" & ANSI_To_UTF8(CStr(oRs.Fields("abrCompeUnico").Value)) & """"
                sLinea = sLinea & " idcompeticion=""" & Trim(CStr(oRs.Fields("idCompeUnico").Value)) & """"
                sLinea = sLinea & ">"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

                ' Buscamos las temporadas que ha ganado en esta competición
                sSQL = "SELECT Palmares_Equipos.Year, incrementoYear FROM Palmares_Equipos, Palmares_Titulos"
                sSQL = sSQL & " WHERE idEquipo = " & Trim$(CStr(idEquipo))
                sSQL = sSQL & " AND Palmares_Equipos.idDeporte = " & Trim(CStr(Datos_Compe.idDeporte))
                ' This query does not repeat the outer title-id exclusion, and it joins only
                ' titles whose Palmares_Titulos row has idDeporte 1. The years listed can
                ' therefore differ from the titles that selected the competition.
                sSQL = sSQL & " AND idCompeUnico = " & Trim$(CStr(oRs.Fields("idCompeUnico").Value))
                sSQL = sSQL & " AND Palmares_Equipos.idTitulo = Palmares_Titulos.idTitulo"
                sSQL = sSQL & " AND Palmares_Titulos.idDeporte = 1"
                sSQL = sSQL & " ORDER BY Year"
                oRs2 = New ADODB.Recordset
                oRs2.Open(sSQL, bdTmp)

                Do While oRs2.EOF = False

                    ' With incrementoYear 1 a title year Y reads "Y-(Y+1)", otherwise plain "Y".
                    ' Because incrementoYear comes from the outer competition row, all years of
                    ' one competition share the same format.
                    sLinea = "<temporada id=""" & Trim(CStr(oRs2.Fields("Year").Value)) & """"
                    sLinea = sLinea & " descripcion="""
                    ' lanzar la funcion de temporada solo si es 1 el incrementoYear
                    If oRs.Fields("incrementoYear").Value = 1 Then
                        sLinea = sLinea & GetTemporada(CInt(Trim(oRs2.Fields("Year").Value))) & """"
                    Else
                        sLinea = sLinea & Trim(CStr(oRs2.Fields("Year").Value)) & """"
                    End If
                    sLinea = sLinea & "></temporada>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

                    oRs2.MoveNext()
                Loop

                sLinea = "</competicion>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

                oRs2.Close()
                oRs2 = Nothing

                oRs.MoveNext()
            Loop

            oRs.Close()
        Catch ex As Exception

            WriteLog("IncluirPalmares, err: " & ex.ToString)

        End Try

        ' </palmares>
        oRs = Nothing
        sLinea = "</palmares>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

    End Sub


    ''' <summary>
    ''' Writes datos_deportivos for a national team. It adds one concepto per top-scorer row and one
    ''' per most-capped row, each carrying the player's name, the id and the extraInfo figure as
    ''' goles or partidos. The two queries have separate Try blocks, so a failure in the first is
    ''' logged and the second still runs. The closing tag is always written.
    ''' </summary>
    Public Sub WriteDatosDeportivosSeleccion(ByVal bdTmp As ADODB.Connection, idEquipo As Integer)

        Dim sSQL As String
        Dim oRs As ADODB.Recordset

        ' idTipoProtagonista
        '6 Jugadores

        ' idTituloProtagonista:
        '1020 Max. goleador
        '1021 Más veces internacional


        sLinea = "<datos_deportivos>"
        streamWriter.WriteLine(vbTab & vbTab & sLinea)

        ' MÁXIMO GOLEADOR
        '-----------------------------------------------------
        sSQL = "SELECT PPT.*, JUG.nbJugador FROM Palmares_Protagonistas_Titulos PPT, Jugadores JUG"
        sSQL = sSQL & " WHERE PPT.idEquipo = " & Trim(CStr(idEquipo))
        sSQL = sSQL & " AND PPT.idTipoProtagonista = " & Trim(CStr(6))
        sSQL = sSQL & " AND PPT.idTitulo = " & "1020"
        ' idProtagonista is joined to Jugadores, so a protagonist with no player row produces no
        ' concepto.
        sSQL = sSQL & " AND idProtagonista= idJugador"
        oRs = New ADODB.Recordset
        Try
            oRs.Open(sSQL, bdTmp)
            Do While oRs.EOF = False

                sLinea = "<concepto name=""Max. goleador"""
                sLinea = sLinea & " value=""" & ANSI_To_UTF8(Trim(oRs.Fields("nbJugador").Value)) & """"
                sLinea = sLinea & " id=""" & Trim(CStr(oRs.Fields("idProtagonista").Value)) & """"
                sLinea = sLinea & " goles=""" & ANSI_To_UTF8(Trim(CStr(oRs.Fields("extraInfo").Value))) & """"
                sLinea = sLinea & "/>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)
                oRs.MoveNext()
            Loop

            oRs.Close()
        Catch ex As Exception

            WriteLog("WriteDatosDeportivosSelección, err: " & ex.ToString)

        End Try
        oRs = Nothing

        ' VECES MÁS INTERNACIONAL
        '--------------------------------------------------------------
        sSQL = "SELECT PPT.*, JUG.nbJugador FROM Palmares_Protagonistas_Titulos PPT, Jugadores JUG"
        sSQL = sSQL & " WHERE PPT.idEquipo = " & Trim(CStr(idEquipo))
        sSQL = sSQL & " AND PPT.idTipoProtagonista = " & Trim(CStr(6))
        sSQL = sSQL & " AND PPT.idTitulo = " & "1021"
        sSQL = sSQL & " AND idProtagonista= idJugador"
        oRs = New ADODB.Recordset
        Try
            oRs.Open(sSQL, bdTmp)
            Do While oRs.EOF = False
                sLinea = "<concepto name=""Más veces internacional"""
                sLinea = sLinea & " value=""" & ANSI_To_UTF8(Trim(oRs.Fields("nbJugador").Value)) & """"
                sLinea = sLinea & " id=""" & Trim(CStr(oRs.Fields("idProtagonista").Value)) & """"
                sLinea = sLinea & " partidos=""" & ANSI_To_UTF8(Trim(CStr(oRs.Fields("extraInfo").Value))) & """"
                sLinea = sLinea & "/>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)
                oRs.MoveNext()
            Loop

            oRs.Close()
        Catch ex As Exception

            WriteLog("WriteDatosDeportivosSelección, err: " & ex.ToString)

        End Try
        oRs = Nothing

        sLinea = "</datos_deportivos>"
        streamWriter.WriteLine(vbTab & vbTab & sLinea)


    End Sub

#End Region


#End Region


End Module

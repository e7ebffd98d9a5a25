' Builds one language's XML calendar for the current championship and then publishes it. It writes
' a DG header that lists every day of the competition, then a DEPORTES section with one DEP
' element for each sport code in the competition's InfoAdicional field. Each DEP carries modality,
' result, file-name and day attributes, with nested PRU elements for each event read from
' CalendarioPruebas. A fixed MODALIDADES list closes the file. All output goes through the shared
' Globales.streamWriter and Globales.sLinea, and strDatosEnvio is filled before the sports are
' written. After the writer is closed, the file is handed to SalvarFicheroAEnviar or copied to the
' online directory.
Option Strict Off
Option Explicit On
Imports System.Text
Imports System.IO
Imports System.Data.Odbc

Partial Module Funciones_Xml

    ''' <summary>
    ''' idIdioma picks the file prefixes: 0 uses the fixed "JO" forms and any other value embeds the
    ''' number. For example, idIdioma 2 with sCodCampeonato "ABC" gives "JD2_ABC.Xml" and service
    ''' code "JD2".
    ''' </summary>
    Sub Xml_Calendario_Deportes_Mysql(ByVal idIdioma As Short)

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim k1 As Integer
        Dim sqltmp As String
        Dim sNbFichero As String
        Dim sModalidades As String
        Dim sTmp As String
        Dim sFicDG As String
        Dim iTipDeporte As Integer
        Dim iCodDeporte As Integer
        Dim sDias As String
        Dim strPath As String
        Dim sCodFase As String
        Dim sCodCampDepen As String
        Dim strDeportes() As String
        Dim strArrMods() As String
        Dim strArrDeps() As String
        Dim cDiasDep As String
        Dim strArrModalidades() As String
        Dim strModorg() As String
        Dim sFicP As String
        Dim sFicR As String
        Dim sFicQ As String
        Dim sFicZ As String
        Dim sFicheros As String
        Dim resultado As String

        Try

            Select Case idIdioma
                Case 0
                    sNbFichero = "JOD_" & Globales.sCodCampeonato & ".Xml"
                    sFicDG = "JOD"
                Case Else
                    sNbFichero = "JD" & Trim(idIdioma) & "_" & Globales.sCodCampeonato & ".Xml"
                    sFicDG = "JD" & Trim(idIdioma)
            End Select


            'DEFINE EL DIRECTORIO Y NOMBRE DEL FICHERO A GENERAR
            strPath = Globales.Unidad_Servidor & Globales.DIR_FLASH & sNbFichero
            ' Passing False overwrites any earlier file of the same name. The writer is global, so
            ' every exit path below closes it and sets it to Nothing, which lets the outer Catch
            ' tell whether it is still open.
            Globales.streamWriter = New StreamWriter(strPath, False, System.Text.Encoding.UTF8)

            ' The declared encoding matches the UTF-8 encoding given to the StreamWriter. Text
            ' fields are also passed through ANSI_To_UTF8 before they are written.
            Globales.sLinea = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & " standalone=" & Chr(34) & "yes" & Chr(34) & "?>"
            Globales.streamWriter.WriteLine(Globales.sLinea)

            Globales.sLinea = "<MIRARIX>"
            Globales.streamWriter.WriteLine(Globales.sLinea)

            ' DG is the header element. FN and FG both carry the file name, TEM and TEMP both
            ' carry the season, and DEP is fixed at 999, matching strDatosEnvio.idDep below.
            Globales.sLinea = "<DG ID=" & Chr(34) & sCodCampeonato & Chr(34)
            Globales.sLinea = Globales.sLinea & " DES=" & Chr(34) & ANSI_To_UTF8(Globales.sCampeonato) & Chr(34)
            Globales.sLinea = Globales.sLinea & " NC=" & Chr(34) & ANSI_To_UTF8(Globales.sCampeonatoCorto) & Chr(34)
            Globales.sLinea = Globales.sLinea & " DEP=" & Chr(34) & "999" & Chr(34)
            Globales.sLinea = Globales.sLinea & " FN=" & Chr(34) & sNbFichero & Chr(34)
            Globales.sLinea = Globales.sLinea & " FG=" & Chr(34) & sNbFichero & Chr(34)
            Globales.sLinea = Globales.sLinea & " TEM=" & Chr(34) & Trim(idTemporada) & Chr(34)
            Globales.sLinea = Globales.sLinea & " TEMP=" & Chr(34) & Trim(idTemporada) & Chr(34)
            Globales.sLinea = Globales.sLinea & " IDUNICO=" & Chr(34) & Trim(idCompeUnico) & Chr(34)
            Globales.sLinea = Globales.sLinea & " IDM=" & Chr(34) & Trim(idIdioma) & Chr(34)

            'CALCULA LOS DIAS DE LA COMPETICION
            sDias = ""
            ' The loop is inclusive, so it yields iNroDias + 1 days. sFechaDesde is read as
            ' dd/mm/yyyy: characters 1-2 are the day, 4-5 the month and 7-10 the year. DateSerial
            ' rolls an overflowing day into the next month, so a start of 30/06 with iNroDias = 2
            ' gives "30|06,01|07,02|07".
            For i = 0 To Globales.iNroDias
                Dim sDia As Date
                sDia = DateSerial(CInt(Mid$(sFechaDesde, 7, 4)), CInt(Mid$(Globales.sFechaDesde, 4, 2)), CInt(Mid(Globales.sFechaDesde, 1, 2)) + i)
                If sDias <> "" Then
                    sDias = sDias & ","
                End If
                sDias = sDias & String.Format("{0:00}", sDia.Day) & "|" & String.Format("{0:00}", sDia.Month)
            Next i
            Globales.sLinea = Globales.sLinea & " DIAS=" & Chr(34) & sDias & Chr(34)
            Dim dAhora As DateTime = My.Computer.Clock.LocalTime
            ' TS is the local time as yyyyMMddHHmmss, zero-padded. For example, 14:05:09 on 3
            ' March of year Y becomes "Y0303140509".
            Globales.sLinea = Globales.sLinea & " TS=" & Chr(34) & String.Format("{0:0000}", dAhora.Year) & String.Format("{0:00}", dAhora.Month) & String.Format("{0:00}", dAhora.Day) & String.Format("{0:00}", dAhora.Hour) & String.Format("{0:00}", dAhora.Minute) & String.Format("{0:00}", dAhora.Second) & Chr(34)
            ' DG is closed at once because it has no children, so the DEPORTES section follows it
            ' as a sibling inside MIRARIX.
            Globales.sLinea = Globales.sLinea & "></DG>"
            Globales.streamWriter.WriteLine(Globales.sLinea)

            'Pasa los datos a la variable global struct para Envios
            Call ResetStrArchivoEnviar()
            ' These values are set after ResetStrArchivoEnviar has been called and before
            ' IncluirDiasCompeticion runs, so that routine sees this file's service code and name.
            strDatosEnvio.SiglasServicio = sFicDG
            strDatosEnvio.nbServicio = sNbFichero
            strDatosEnvio.SiglasServicioEnHeader = sFicDG
            strDatosEnvio.idCompe = CInt(Globales.iCodCampeonato)
            strDatosEnvio.idCompeUnico = CInt(Globales.idCompeUnico)
            strDatosEnvio.idTemp = CInt(Globales.idTemporada)
            strDatosEnvio.idDep = 999
            strDatosEnvio.idLoc = 0
            strDatosEnvio.idVis = 0
            strDatosEnvio.FG = sNbFichero
            strDatosEnvio.FN = sNbFichero

            'Incluir Dias de la Competición en strDatosEnvio.diasCompeticion / strDatosEnvio.diasDeporte
            Call IncluirDiasCompeticion(idIdioma)

            'Calendario (CP_CP2)
            Globales.sLinea = "<DEPORTES>"
            Globales.streamWriter.WriteLine(Globales.sLinea)

            'IMPRIME LOS DEPORTES QUE HAY EN EL CAMPEONATO
            sqltmp = "SELECT * FROM Competiciones WHERE idCompe = ?"
            ' If this query fails, the file is left partly written, the writer is closed, and the
            ' method returns without publishing anything.
            Dim dtbCompeticion As New DataTable
            Try
                Dim mysqlDatos As New OdbcDataAdapter(sqltmp, odbcMysql)
                mysqlDatos.SelectCommand.Parameters.AddWithValue("idCompe", Globales.iCodCampeonato)
                mysqlDatos.Fill(dtbCompeticion)
                mysqlDatos.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sqltmp & ". " & "Err: " & ex.ToString)
                Globales.streamWriter.Close()
                Globales.streamWriter = Nothing
                Exit Sub
            End Try

            ' When the competition row is missing, DEPORTES is left empty, but the file is still
            ' completed and published.
            If dtbCompeticion.Rows.Count > 0 Then
                ' Recupera la tabla de Deportes de la Competición
                sTmp = (Trim(dtbCompeticion.Rows(0)("InfoAdicional")))
                ' The field must contain a "#". The sport list is the text before the first "#",
                ' so "5,12#..." gives codes 5 and 12.
                i = InStr(sTmp, "#")
                strDeportes = Split(Mid(sTmp, 1, i - 1), ",")
                For k = 0 To UBound(strDeportes)
                    ' A code that is not numeric raises an error here, which the outer Catch
                    ' handles.
                    iCodDeporte = CInt(Trim(strDeportes(k)))
                    Globales.sLinea = "<DEP ID=" & Chr(34) & Trim(iCodDeporte) & Chr(34)
                    Globales.sLinea = Globales.sLinea & " DES=" & Chr(34) & ANSI_To_UTF8(GetNbDeporteIdioma(idIdioma, iCodDeporte)) & Chr(34)

                    'Averigua el prefijo de los ficheros de Prueba y Jornada Preolimpica a Generar
                    Select Case idIdioma
                        Case 0
                            ' The sport code is padded to five digits, so sport 12 in language 0
                            ' gives "JOP_ABC_00012_". sFicZ has no trailing underscore because it
                            ' is written whole as FICZ, while the other three prefixes get a
                            ' modality suffix appended.
                            sFicP = "JOP_" & Globales.sCodCampeonato & "_" & String.Format("{0:00000}", iCodDeporte) & "_"
                            sFicR = "JOR_" & Globales.sCodCampeonato & "_" & String.Format("{0:00000}", iCodDeporte) & "_"
                            sFicQ = "JOQ_" & Globales.sCodCampeonato & "_" & String.Format("{0:00000}", iCodDeporte) & "_"
                            sFicZ = "JOZ_" & Globales.sCodCampeonato & "_" & String.Format("{0:00000}", iCodDeporte)
                        Case Else
                            sFicP = "JP" & Trim(idIdioma) & "_" & Globales.sCodCampeonato & "_" & String.Format("{0:00000}", iCodDeporte) & "_"
                            sFicR = "JR" & Trim(idIdioma) & "_" & Globales.sCodCampeonato & "_" & String.Format("{0:00000}", iCodDeporte) & "_"
                            sFicQ = "JQ" & Trim(idIdioma) & "_" & Globales.sCodCampeonato & "_" & String.Format("{0:00000}", iCodDeporte) & "_"
                            sFicZ = "JZ" & Trim(idIdioma) & "_" & Globales.sCodCampeonato & "_" & String.Format("{0:00000}", iCodDeporte)
                    End Select

                    sFicheros = ""

                    'Averigua el tipo de deporte
                    iTipDeporte = GetTipoDeporteOlimpico(iCodDeporte)

                    'Averigua la Modalidad del Deporte, si la tiene
                    'En el caso de incidir en varios partidos, se definen en el campo Estatus separadas por comas
                    sModalidades = ""
                    ' Codes 99, 88, 77 and 66 stand for modality sets, and codes 1 to 3 for a
                    ' single modality. For example, 77 with type 3, sport 12 and language 0 gives
                    ' FIC
                    ' "JOR_ABC_00012_00001,JOR_ABC_00012_00002,JOR_ABC_00012_00004,JOR_ABC_00012_00005".
                    Select Case (GetModalidadDeporteOlimpico(iCodDeporte))
                        Case 99
                            sModalidades = "1,2"

                            Globales.sLinea = Globales.sLinea & " MOD=" & Chr(34) & "1,2" & Chr(34)
                            'Calculamos ficheros a generer la variable global por si hubiera varios actualizar el Estatus de www
                            Select Case iTipDeporte
                                Case 1
                                    ' The same modality numbers go into sModalidades and into the
                                    ' file suffixes, so RES values later line up with FIC entries
                                    ' in the same order.
                                    sFicheros = sFicheros & sFicP & "00001" & "," & sFicP & "00002"
                                Case 3 'Equipo por Sets
                                    sFicheros = sFicheros & sFicR & "00001" & "," & sFicR & "00002"
                                Case 4 'Clasificacion
                                    sFicheros = sFicheros & sFicQ & "00001" & "," & sFicQ & "00002"
                            End Select
                        Case 88
                            sModalidades = "1,2,3"

                            Globales.sLinea = Globales.sLinea & " MOD=" & Chr(34) & "1,2,3" & Chr(34)
                            Select Case iTipDeporte
                                Case 1
                                    sFicheros = sFicheros & sFicP & "00001" & "," & sFicP & "00002" & "," & sFicP & "00003"
                                    'Equipo por Sets
                                Case 3
                                    sFicheros = sFicheros & sFicR & "00001" & "," & sFicR & "00002" & "," & sFicR & "00003"
                                Case 4 'Clasificacion
                                    sFicheros = sFicheros & sFicQ & "00001" & "," & sFicQ & "00002" & "," & sFicQ & "00003"
                            End Select
                        Case 77
                            sModalidades = "1,2,4,5"

                            Globales.sLinea = Globales.sLinea & " MOD=" & Chr(34) & "1,2,4,5" & Chr(34)
                            Select Case iTipDeporte
                                Case 1
                                    sFicheros = sFicheros & sFicP & "00001" & "," & sFicP & "00002" & "," & sFicP & "00004" & "," & sFicP & "00005"
                                Case 3 'Equipo por Sets
                                    sFicheros = sFicheros & sFicR & "00001" & "," & sFicR & "00002" & "," & sFicR & "00004" & "," & sFicR & "00005"
                                Case 4 'Clasificacion
                                    sFicheros = sFicheros & sFicQ & "00001" & "," & sFicQ & "00002" & "," & sFicQ & "00004" & "," & sFicQ & "00005"
                            End Select
                        Case 66
                            sModalidades = "1,2,3,4,5"

                            Globales.sLinea = Globales.sLinea & " MOD=" & Chr(34) & "1,2,3,4,5" & Chr(34)
                            Select Case iTipDeporte
                                Case 1
                                    sFicheros = sFicheros & sFicP & "00001" & "," & sFicP & "00002" & "," & sFicP & "00003" & "," & sFicP & "00004" & "," & sFicP & "00005"
                                Case 3 'Equipo por Sets
                                    sFicheros = sFicheros & sFicR & "00001" & "," & sFicR & "00002" & "," & sFicR & "00003" & "," & sFicR & "00004" & "," & sFicR & "00005"
                                Case 4 'Clasificacion
                                    sFicheros = sFicheros & sFicQ & "00001" & "," & sFicQ & "00002" & "," & sFicQ & "00003" & "," & sFicQ & "00004" & "," & sFicQ & "00005"
                            End Select
                        Case 1
                            sModalidades = "1"

                            Globales.sLinea = Globales.sLinea & " MOD=" & Chr(34) & "1" & Chr(34)
                            'Calculamos ficheros a generer la variable global por si hubiera varios actualizar el Estatus de www
                            Select Case iTipDeporte
                                Case 1
                                    sFicheros = sFicheros & sFicP & "00001"
                                Case 3 'Equipo por Sets
                                    sFicheros = sFicheros & sFicR & "00001"
                                Case 4 'Clasificacion
                                    sFicheros = sFicheros & sFicQ & "00001"
                            End Select

                        Case 2 'Se trata de la Modalidad 2
                            sModalidades = "2"
                            Globales.sLinea = Globales.sLinea & " MOD=" & Chr(34) & "2" & Chr(34)
                            Select Case iTipDeporte
                                Case 1
                                    sFicheros = sFicheros & sFicP & "00002"
                                Case 3 'Equipo por Sets
                                    sFicheros = sFicheros & sFicR & "00002"
                                Case 4 'Clasificacion
                                    sFicheros = sFicheros & sFicQ & "00002"
                            End Select
                        Case 3 'Se trata de la Modalidad 3
                            sModalidades = "3"
                            Globales.sLinea = Globales.sLinea & " MOD=" & Chr(34) & "3" & Chr(34)
                            Select Case iTipDeporte
                                Case 1
                                    sFicheros = sFicheros & sFicP & "00003"
                                Case 3 'Equipo por Sets
                                    sFicheros = sFicheros & sFicR & "00003"
                                Case 4 'Clasificacion
                                    sFicheros = sFicheros & sFicQ & "00003"
                            End Select
                        ' In this branch sModalidades stays empty, so FIC and the type 1/3 RES
                        ' list come out empty too.
                        Case Else
                            'Ha retornado 0 (Cero), significa que no tienen modalidades definidas.
                            Globales.sLinea = Globales.sLinea & " MOD=" & Chr(34) & Chr(34)
                    End Select

                    Globales.sLinea = Globales.sLinea & " TIP=" & Chr(34) & Trim(iTipDeporte) & Chr(34)

                    'Graba el fichero de Resultados a leer si existe
                    Select Case iTipDeporte
                        ' Types 1 and 3 get one RES value per modality, comma-joined in
                        ' sModalidades order. For "1,2" this is two values, one for each modality.
                        Case 1, 3 'Hay que mirar en Resultados si existen resultados para cargar en el fichero de Prueba
                            ' RemoveEmptyEntries makes an empty sModalidades produce a zero-length
                            ' array, so the loop does not run and RES is written as "".
                            strModorg = sModalidades.Split(New Char() {CChar(",")}, StringSplitOptions.RemoveEmptyEntries)
                            sTmp = ""
                            ' i is reused here. Its earlier value, the "#" position, is no longer
                            ' needed at this point.
                            For i = 0 To strModorg.Length - 1
                                If sTmp <> "" Then sTmp = sTmp & ","
                                sTmp = sTmp & CheckIfExistenResultadosDeporteModalidad(iCodDeporte, CInt(Trim(strModorg(i))))
                            Next i
                            Globales.sLinea = Globales.sLinea & " RES=" & Chr(34) & sTmp & Chr(34)
                        Case 4 'Clasificacion
                            sTmp = ""
                            ' For classification sports, RES is built from the fourth "#" segment,
                            ' and only when there are exactly four segments (UBound = 3). That
                            ' segment holds "@@@"-separated entries whose first field is a sport
                            ' code and whose third field is passed to the check.
                            strArrModalidades = Split(dtbCompeticion.Rows(0)("InfoAdicional"), "#")
                            If UBound(strArrModalidades) = 3 Then
                                strArrDeps = Split(strArrModalidades(3), "@@@")
                                For i = 0 To UBound(strArrDeps)
                                    strArrMods = Split(strArrDeps(i), ",")
                                    ' The match is a text comparison against the unpadded code, so
                                    ' an entry "012" would not match sport 12.
                                    If strArrMods(0) = Trim(iCodDeporte) Then
                                        If sTmp <> "" Then sTmp = sTmp & ","
                                        sTmp = sTmp & CheckIfExistenResultadosDeporteDrasaraModalidad(CInt(strArrMods(2)))
                                    End If
                                Next i
                            End If
                            Globales.sLinea = Globales.sLinea & " RES=" & Chr(34) & sTmp & Chr(34)
                    End Select

                    sCodCampDepen = ""
                    sCodFase = ""
                    ' The same InfoAdicional entries give COMPE and FICCNC. A third field of 7
                    ' adds "00007" to COMPE and "CNC_00007" to FICCNC, with both lists
                    ' comma-joined in entry order.
                    If iTipDeporte = 4 Then
                        strArrModalidades = Split(dtbCompeticion.Rows(0)("InfoAdicional"), "#")
                        If UBound(strArrModalidades) = 3 Then
                            strArrDeps = Split(strArrModalidades(3), "@@@")
                            For i = 0 To UBound(strArrDeps)
                                strArrMods = Split(strArrDeps(i), ",")
                                If strArrMods(0) = Trim(iCodDeporte) Then
                                    If sCodFase <> "" Then sCodFase = sCodFase & ","
                                    sCodFase = sCodFase & String.Format("{0:00000}", CInt(strArrMods(2)))

                                    If sCodCampDepen <> "" Then sCodCampDepen = sCodCampDepen & ","
                                    sCodCampDepen = sCodCampDepen & "CNC_" & String.Format("{0:00000}", CInt(strArrMods(2)))
                                End If
                            Next i
                        End If
                    End If

                    Globales.sLinea = Globales.sLinea & " FIC=" & Chr(34) & sFicheros & Chr(34)

                    Globales.sLinea = Globales.sLinea & " COMPE=" & Chr(34) & sCodFase & Chr(34)

                    Globales.sLinea = Globales.sLinea & " FICCNC=" & Chr(34) & sCodCampDepen & Chr(34)
                    Globales.sLinea = Globales.sLinea & " FICZ=" & Chr(34) & sFicZ & Chr(34)

                    ' cDiasDep is cleared for each sport so that the DIASMEDALLA value of the
                    ' previous sport is not carried over.
                    cDiasDep = ""
                    'Añade los dias de la competicion que incide el deporte
                    sDias = GetStringDiasDeporte(Globales.iCodCampeonato, iCodDeporte, cDiasDep)

                    Globales.sLinea = Globales.sLinea & " DIAS=" & Chr(34) & sDias & Chr(34)

                    'Añade los dias en que se reparten medallas de la competicion que incide el deporte
                    Globales.sLinea = Globales.sLinea & " DIASMEDALLA=" & Chr(34) & cDiasDep & Chr(34)

                    ' DEP is opened with ">" and left open so the PRU elements nest inside it. It
                    ' is closed after the event loop.
                    Globales.sLinea = Globales.sLinea & ">"
                    Globales.streamWriter.WriteLine(Globales.sLinea)




                    'Genera la ramificacion de DIA para el Archivo
                    'IMPRIME LAS PRUEBAS QUE HAY EN EL DEPORTE
                    sqltmp = "SELECT DISTINCT(idPrueba), DesUtc FROM CalendarioPruebas WHERE idCompe = ?"
                    ' In SQL, DISTINCT applies to the whole row (idPrueba, DesUtc), not only to
                    ' the bracketed column. So an event stored with two DesUtc values yields two
                    ' PRU elements.
                    sqltmp = sqltmp & " AND idCal = ?"
                    sqltmp = sqltmp & " ORDER BY idPrueba"

                    ' ODBC binds "?" placeholders by position, not by name, so the AddWithValue
                    ' calls must stay in the same order as the placeholders.
                    Dim dtbPruebas As New DataTable
                    Try
                        Dim mysqlDatos As New OdbcDataAdapter(sqltmp, odbcMysql)
                        mysqlDatos.SelectCommand.Parameters.AddWithValue("idCompe", Globales.iCodCampeonato)
                        mysqlDatos.SelectCommand.Parameters.AddWithValue("idCal", iCodDeporte)
                        mysqlDatos.Fill(dtbPruebas)
                        mysqlDatos.Dispose()
                    Catch ex As Exception
                        MsgBox(", sqltmp = " & sqltmp & ". " & "Err: " & ex.ToString)
                        Globales.streamWriter.Close()
                        Globales.streamWriter = Nothing
                        Exit Sub
                    End Try

                    For j = 0 To dtbPruebas.Rows.Count - 1
                        'Imprime el resto de los detalles

                        Globales.sLinea = "<PRU ID=" & Chr(34) & Trim(dtbPruebas.Rows(j).Item("idPrueba")) & Chr(34)
                        Globales.sLinea = Globales.sLinea & " PRUDES=" & Chr(34) & ANSI_To_UTF8(GetNbPruebaIdiomaStats(idIdioma, CInt(dtbPruebas.Rows(j).Item("idPrueba")))) & Chr(34)
                        ' DesUtc is mapped to IDTIP. 1 and 3 keep their value, 7 becomes 2, 4, 6
                        ' and 9 become 4, and anything else becomes 0.
                        Select Case dtbPruebas.Rows(j)("DesUtc")
                            Case 1 'Real Time
                                Globales.sLinea = Globales.sLinea & " IDTIP=" & Chr(34) & "1" & Chr(34)
                            Case 3 'Difundido
                                Globales.sLinea = Globales.sLinea & " IDTIP=" & Chr(34) & "3" & Chr(34)
                            Case 7 ' Deportes por Horas Resumen (ETICKER)
                                Globales.sLinea = Globales.sLinea & " IDTIP=" & Chr(34) & "2" & Chr(34)
                            Case 4, 6, 9 ' Clasificacion (ETICKER)
                                Globales.sLinea = Globales.sLinea & " IDTIP=" & Chr(34) & "4" & Chr(34)
                            Case Else
                                Globales.sLinea = Globales.sLinea & " IDTIP=" & Chr(34) & "0" & Chr(34)
                        End Select

                        'Busca las Session a las que asisten la Prueba
                        sqltmp = "SELECT DISTINCT session_id_GSM FROM CalendarioPruebas WHERE idCompe = ?"
                        ' Here MOD lists the event's session_id_GSM values, not modality codes.
                        ' They are comma-joined in ascending order, for example "3,7".
                        sqltmp = sqltmp & " AND idCal = ?"
                        sqltmp = sqltmp & "  AND idPrueba  = ?"
                        sqltmp = sqltmp & " ORDER BY session_id_GSM"

                        Dim dtbCP2 As New DataTable

                        Try
                            Dim mysqlDatos As New OdbcDataAdapter(sqltmp, odbcMysql)
                            mysqlDatos.SelectCommand.Parameters.AddWithValue("idCompe", Globales.iCodCampeonato)
                            mysqlDatos.SelectCommand.Parameters.AddWithValue("idCal", iCodDeporte)
                            mysqlDatos.SelectCommand.Parameters.AddWithValue("idPrueba", dtbPruebas.Rows(j).Item("idPrueba"))
                            mysqlDatos.Fill(dtbCP2)
                            mysqlDatos.Dispose()
                        Catch ex As Exception
                            MsgBox(", sqltmp = " & sqltmp & ". " & "Err: " & ex.ToString)
                            Globales.streamWriter.Close()
                            Globales.streamWriter = Nothing
                            Exit Sub
                        End Try


                        ' sModalidades is reused as a buffer and reset, so the sport-level
                        ' modality list is no longer available after this point.
                        Globales.sLinea = Globales.sLinea & " MOD=" & Chr(34)
                        sModalidades = ""
                        For k1 = 0 To dtbCP2.Rows.Count - 1
                            If Trim(sModalidades) <> "" Then
                                sModalidades = sModalidades & ","
                            End If
                            sModalidades = sModalidades & Trim(dtbCP2.Rows(k1).Item("session_id_GSM"))
                        Next k1
                        dtbCP2 = Nothing
                        Globales.sLinea = Globales.sLinea & sModalidades
                        Globales.sLinea = Globales.sLinea & Chr(34)

                        'HAY RESULTADOS PARA LA PRUEBA (SI NO TRAE PRUEBA)
                        Globales.sLinea = Globales.sLinea & " " & CheckIfExistenResultadosDeportePrueba(iCodDeporte, dtbPruebas.Rows(j).Item("idPrueba"))

                        ' The result check's return value is placed after a space as raw attribute
                        ' text, so it must already be well-formed attribute markup.
                        Globales.sLinea = Globales.sLinea & "></PRU>"
                        Globales.streamWriter.WriteLine(Globales.sLinea)


                    Next j

                    ' Releasing the table here gives each sport a fresh event query on the next
                    ' pass.
                    dtbPruebas = Nothing

                    Globales.sLinea = "</DEP>"
                    Globales.streamWriter.WriteLine(Globales.sLinea)


                Next k

            End If

            dtbCompeticion = Nothing

            Globales.sLinea = "</DEPORTES>"
            Globales.streamWriter.WriteLine(Globales.sLinea)

            'Genera las Modalidades sacándolas de CPM Modalidades
            Globales.sLinea = "<MODALIDADES>"
            Globales.streamWriter.WriteLine(Globales.sLinea)

            ' The six modalities are always written, whatever the sports use. Their descriptions
            ' do not go through ANSI_To_UTF8, unlike the other text fields.
            Globales.sLinea = "<MOD ID=" & Chr(34) & "1" & Chr(34) & " DES=" & Chr(34) & GetNbModalidadIdioma(idIdioma, 1) & Chr(34) & "></MOD>"
            Globales.streamWriter.WriteLine(Globales.sLinea)

            Globales.sLinea = "<MOD ID=" & Chr(34) & "2" & Chr(34) & " DES=" & Chr(34) & GetNbModalidadIdioma(idIdioma, 2) & Chr(34) & "></MOD>"
            Globales.streamWriter.WriteLine(Globales.sLinea)

            Globales.sLinea = "<MOD ID=" & Chr(34) & "3" & Chr(34) & " DES=" & Chr(34) & GetNbModalidadIdioma(idIdioma, 3) & Chr(34) & "></MOD>"
            Globales.streamWriter.WriteLine(Globales.sLinea)

            Globales.sLinea = "<MOD ID=" & Chr(34) & "4" & Chr(34) & " DES=" & Chr(34) & GetNbModalidadIdioma(idIdioma, 4) & Chr(34) & "></MOD>"
            Globales.streamWriter.WriteLine(Globales.sLinea)

            Globales.sLinea = "<MOD ID=" & Chr(34) & "5" & Chr(34) & " DES=" & Chr(34) & GetNbModalidadIdioma(idIdioma, 5) & Chr(34) & "></MOD>"
            Globales.streamWriter.WriteLine(Globales.sLinea)

            Globales.sLinea = "<MOD ID=" & Chr(34) & "6" & Chr(34) & " DES=" & Chr(34) & GetNbModalidadIdioma(idIdioma, 6) & Chr(34) & "></MOD>"
            Globales.streamWriter.WriteLine(Globales.sLinea)

            Globales.sLinea = "</MODALIDADES>"
            Globales.streamWriter.WriteLine(Globales.sLinea)


            Globales.sLinea = "</MIRARIX>"
            Globales.streamWriter.WriteLine(Globales.sLinea)

            ' The writer is flushed and closed before publishing, so the copy or upload sees the
            ' complete file on disk.
            Globales.streamWriter.Flush()
            Globales.streamWriter.Close()
            Globales.streamWriter = Nothing


            resultado = ""
            ' The directory name is upper-cased before a binary compare, so "REMOTO" matches in
            ' any letter case.
            If InStr(UCase(Globales.DirectorioOnLine), "REMOTO", CompareMethod.Binary) > 0 Then
                ' A non-zero return means failure. resultado comes back holding the error text and
                ' is wrapped into the message shown.
                If SalvarFicheroAEnviar(Globales.Unidad_OnLine, Globales.Unidad_Servidor & Globales.DIR_FLASH & sNbFichero, resultado) <> 0 Then
                    resultado = "ERROR al guardar en Envios Remotos el archivo " & Globales.Unidad_Servidor & Globales.DIR_FLASH & sNbFichero & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & resultado
                    MsgBox(resultado)
                    Exit Sub
                End If
            Else

                Try
                    ' A failed copy is only reported. The generated file stays in the server
                    ' directory, so the copy can be repeated later.
                    FileCopy(Globales.Unidad_Servidor & Globales.DIR_FLASH & sNbFichero, Globales.Unidad_OnLine & Globales.DirectorioOnLine & sNbFichero)
                Catch ex As Exception
                    MsgBox("No se ha podido copiar el archivo: " & Globales.Unidad_Servidor & Globales.DIR_FLASH & sNbFichero & " al directorio: " & Globales.Unidad_OnLine & Globales.DirectorioOnLine & sNbFichero & " Intentalo más tarde o desde otra máquina. Razon del error: " & ex.ToString)
                End Try
            End If

        Catch ex As Exception

            ' Any line still being built is written before closing, so the partial file ends at
            ' the point where the error hit. The writer is Nothing after a normal close or an
            ' inner-catch close, which prevents a second Close.
            If Globales.streamWriter IsNot Nothing Then
                Globales.streamWriter.WriteLine(Globales.sLinea)
                Globales.streamWriter.Flush()
                Globales.streamWriter.Close()
                Globales.streamWriter = Nothing
            End If
            MsgBox("Error,: " & ex.ToString)

        End Try

    End Sub



End Module

' Reads result rows from the Noticias table (section 5000) and schedule rows from
' CalendarioPruebas over the shared ODBC connection odbcMysql, always filtered by the module-level
' championship code iCodCampeonato. The Check functions return small flag strings or attribute
' fragments telling a caller whether results exist. Res_Fases_EnPruebas, Res_Series_EnPruebas and
' ListarResultadosDetalle form a chain: phase, then series, then ranked rows, each writing its XML
' lines through the shared sLinea buffer and streamWriter, so the nesting of FA and PUESTO
' elements depends on that call order. ListarPartidosDetalle writes one PAR element per
' head-to-head match of a phase. Option Strict Off is relied on throughout for late-bound
' comparisons and implicit string/number conversions.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data
Imports System.Data.Odbc
Imports System.IO
Imports BRANERIA.Funciones
Imports BRANERIA.FuncionesImportarDatos

Partial Module Funciones_Xml
    ''' <summary>
    ''' Returns "1" when at least one result row exists for the championship, sport, event and
    ''' modality, otherwise "0"; the event is matched against Titulo and the modality against
    ''' TipoProtagonista.
    ''' </summary>
    Public Function CheckIfExistenResultadosPruebaModalidad(ByVal idDeporte As Integer, ByVal idPrueba As Integer, ByVal idModalidad As Integer) As String

        Dim dtbTabla As DataTable
        Dim sSQL As String

        ' The default is set before querying so that the early exit on a query error still returns
        ' "0".
        CheckIfExistenResultadosPruebaModalidad = "0"

        ' Trim on numeric arguments turns them into text for concatenation, so Trim(5000)
        ' contributes the literal 5000.
        sSQL = "SELECT Count(*) FROM Noticias WHERE idSeccion = " & Trim(5000)
        sSQL = sSQL & " AND  idCompe   = " & Trim(iCodCampeonato)
        sSQL = sSQL & " AND  idDeporte   = " & Trim(idDeporte)
        ' The event id is compared as a quoted string literal, unlike the numeric filters around
        ' it.
        sSQL = sSQL & " AND  Titulo  = '" & Trim(idPrueba) & "'"
        sSQL = sSQL & " AND TipoProtagonista = " & Trim(idModalidad)

        dtbTabla = New DataTable
        Try
            Dim odbcDataAdapter1 As OdbcDataAdapter = New OdbcDataAdapter(sSQL, odbcMysql)
            odbcDataAdapter1.Fill(dtbTabla)
            odbcDataAdapter1.Dispose()
        Catch excpt As Exception
            ' A failed query is only reported in a message box showing the SQL text; the function
            ' then returns whatever default it already holds.
            MsgBox(", sqltmp = " & sSQL & ". Err: " & excpt.ToString)
            Exit Function
        End Try

        If dtbTabla.Rows.Count > 0 Then
            If Not IsDBNull(dtbTabla.Rows(0).Item(0)) Then
                ' The boxed count is compared to 0 late-bound, which compiles only because Option
                ' Strict is Off.
                If dtbTabla.Rows(0).Item(0) > 0 Then
                    CheckIfExistenResultadosPruebaModalidad = "1"
                End If
            End If
        End If
        dtbTabla = Nothing

    End Function
    ''' <summary>
    ''' Same check as the event-level version but without the event filter, so any event of the
    ''' sport and modality with results yields "1".
    ''' </summary>
    Public Function CheckIfExistenResultadosDeporteModalidad(ByVal idDeporte As Integer, ByVal idModalidad As Integer) As String

        Dim dtbTabla As DataTable
        Dim sSQL As String

        CheckIfExistenResultadosDeporteModalidad = "0"

        sSQL = "SELECT Count(*) FROM Noticias WHERE idSeccion = " & Trim(5000)
        sSQL = sSQL & " AND  idCompe   = " & Trim(iCodCampeonato)
        sSQL = sSQL & " AND  idDeporte   = " & Trim(idDeporte)
        sSQL = sSQL & " AND TipoProtagonista = " & Trim(idModalidad)

        dtbTabla = New DataTable
        Try
            Dim odbcDataAdapter1 As OdbcDataAdapter = New OdbcDataAdapter(sSQL, odbcMysql)
            odbcDataAdapter1.Fill(dtbTabla)
            odbcDataAdapter1.Dispose()
        Catch excpt As Exception
            MsgBox(", sqltmp = " & sSQL & ". Err: " & excpt.ToString)
            Exit Function
        End Try

        If dtbTabla.Rows.Count > 0 Then
            If Not IsDBNull(dtbTabla.Rows(0).Item(0)) Then
                If dtbTabla.Rows(0).Item(0) > 0 Then
                    CheckIfExistenResultadosDeporteModalidad = "1"
                End If
            End If
        End If
        dtbTabla = Nothing

    End Function
    ''' <summary>
    ''' Builds two parallel comma lists: the distinct phases (Jornada) scheduled for the event, in
    ''' ascending order, and for each one a 1/0 flag for whether results exist. For example, phases
    ''' 1 and 3 with results only in phase 3 give FAS="1,3" RES="0,1".
    ''' </summary>
    Public Function CheckIfExistenResultadosDeportePrueba(ByVal idDeporte As Integer, ByVal idPrueba As Integer) As String

        Dim dtbTabla As DataTable
        Dim dtbTabla1 As DataTable
        Dim sSQL As String
        Dim i As Integer
        Dim j As Integer
        Dim Fase As String = ""
        Dim ExistenResultadosFase As String = ""

        ' This empty pair is what the caller gets on any query failure, including one inside the
        ' loop, because the final assignment is then never reached.
        CheckIfExistenResultadosDeportePrueba = "FAS=" & Chr(34) & Chr(34) & " RES=" & Chr(34) & Chr(34)

        sSQL = "SELECT DISTINCT(Jornada) FROM CalendarioPruebas WHERE idCal = " & Trim(idDeporte)
        sSQL = sSQL & " AND idCompe = " & Trim(iCodCampeonato)
        sSQL = sSQL & " AND idPrueba = " & Trim(idPrueba)
        sSQL = sSQL & " ORDER BY Jornada"

        dtbTabla = New DataTable
        Try
            Dim odbcDataAdapter1 As OdbcDataAdapter = New OdbcDataAdapter(sSQL, odbcMysql)
            odbcDataAdapter1.Fill(dtbTabla)
            odbcDataAdapter1.Dispose()
        Catch excpt As Exception
            MsgBox(", sqltmp = " & sSQL & ". Err: " & excpt.ToString)
            Exit Function
        End Try

        For i = 0 To dtbTabla.Rows.Count - 1
            If Fase <> "" Then
                Fase = Fase & ","
            End If
            Fase = Fase & Trim(dtbTabla.Rows(i).Item("Jornada"))


            ' Count(*) always returns exactly one row, so each phase adds exactly one flag and the
            ' two lists stay aligned.
            sSQL = "SELECT Count(*) FROM Noticias WHERE idSeccion = " & Trim(5000)
            sSQL = sSQL & " AND  idCompe   = " & Trim(iCodCampeonato)
            sSQL = sSQL & " AND  idDeporte   = " & Trim(idDeporte)
            sSQL = sSQL & " AND  Titulo   = '" & Trim(idPrueba) & "'"
            ' In result rows the phase id is stored in HoraCreacion and compared as text.
            sSQL = sSQL & " AND  HoraCreacion = '" & Trim(dtbTabla.Rows(i).Item("Jornada")) & "'"

            ' The separator is added before the count query, so a flag always follows it within
            ' the same iteration.
            If ExistenResultadosFase <> "" Then
                ExistenResultadosFase = ExistenResultadosFase & ","
            End If
            dtbTabla1 = New DataTable
            Try
                Dim odbcDataAdapter1 As OdbcDataAdapter = New OdbcDataAdapter(sSQL, odbcMysql)
                odbcDataAdapter1.Fill(dtbTabla1)
                odbcDataAdapter1.Dispose()

            Catch excpt As Exception
                MsgBox(", sqltmp = " & sSQL & ". Err: " & excpt.ToString)
                Exit Function
            End Try

            If dtbTabla1.Rows.Count > 0 Then
                If Not IsDBNull(dtbTabla1.Rows(0).Item(0)) Then
                    If dtbTabla1.Rows(0).Item(0) > 0 Then
                        ExistenResultadosFase = ExistenResultadosFase & "1"
                    Else
                        ExistenResultadosFase = ExistenResultadosFase & "0"
                    End If
                Else
                    ' A NULL count is treated the same as zero.
                    ExistenResultadosFase = ExistenResultadosFase & "0"
                End If
            End If

            dtbTabla1 = Nothing

        Next
        dtbTabla = Nothing

        ' The attribute string is assembled only after every phase has been checked.
        CheckIfExistenResultadosDeportePrueba = "FAS=" & Chr(34) & Fase & Chr(34) & " RES=" & Chr(34) & ExistenResultadosFase & Chr(34)

    End Function
    ''' <summary>
    ''' Counts the distinct non-zero idIdioma values among the result rows for the sport, modality
    ''' and event, returning 0 when there are none or when the query fails.
    ''' </summary>
    Public Function CheckIfHaySubPruebas(ByVal idDeporte As Integer, ByVal idModalidad As Integer, ByVal idPrueba As String) As Integer

        Dim dtbTabla As DataTable
        Dim sSQL As String

        ' The string "0" is converted implicitly to the Integer return type under Option Strict
        ' Off.
        CheckIfHaySubPruebas = "0"

        sSQL = "SELECT Count(DISTINCT(idIdioma)) FROM Noticias WHERE idSeccion = " & Trim(5000)
        sSQL = sSQL & " AND idCompe = " & Trim(iCodCampeonato)
        sSQL = sSQL & " AND idDeporte = " & Trim(idDeporte)
        sSQL = sSQL & " AND TipoProtagonista = " & Trim(idModalidad)
        ' ODBC placeholders are positional, so the name given to the parameter below is not used
        ' for matching; only its order counts.
        sSQL = sSQL & " AND Titulo = ?"

        sSQL = sSQL & " AND ididioma <> 0 "

        dtbTabla = New DataTable
        Try
            Dim odbcDataAdapter1 As OdbcDataAdapter = New OdbcDataAdapter(sSQL, odbcMysql)
            ' A Nothing event id is sent as an empty string, which then matches no row unless
            ' Titulo is empty.
            odbcDataAdapter1.SelectCommand.Parameters.AddWithValue("@Titulo", If(idPrueba, ""))
            odbcDataAdapter1.Fill(dtbTabla)
            odbcDataAdapter1.Dispose()
        Catch excpt As Exception
            MsgBox(", sqltmp = " & sSQL & ". Err: " & excpt.ToString)
            Exit Function
        End Try

        If dtbTabla.Rows.Count > 0 Then
            ' The count arrives as an Object and is converted implicitly to Integer.
            CheckIfHaySubPruebas = dtbTabla.Rows(0).Item(0)
        End If
        dtbTabla = Nothing

    End Function
    ''' <summary>
    ''' Lists the event's distinct phases in date-then-phase order and, for each one, writes its
    ''' series and results through Res_Series_EnPruebas; the sub-event argument passed on is always
    ''' 0.
    ''' </summary>
    Public Sub Res_Fases_EnPruebas(ByVal idIdioma As Integer, ByVal idDeporte As Integer, ByVal idModalidad As Integer, ByVal idPrueba As Integer, ByVal idSubprueba As Integer)

        Dim dtbTabla As DataTable
        Dim sSQL As String
        Dim i As Integer

        sSQL = "SELECT DISTINCT(Jornada) FROM CalendarioPruebas WHERE idCompe = " & Trim(iCodCampeonato)
        sSQL = sSQL & " AND idCal = " & Trim(idDeporte)
        sSQL = sSQL & " AND idPrueba = " & Trim(idPrueba)
        sSQL = sSQL & " ORDER BY FechaUtc, Jornada"

        dtbTabla = New DataTable
        Try
            Dim odbcDataAdapter1 As OdbcDataAdapter = New OdbcDataAdapter(sSQL, odbcMysql)
            odbcDataAdapter1.Fill(dtbTabla)
            odbcDataAdapter1.Dispose()
        Catch excpt As Exception
            MsgBox(", sqltmp = " & sSQL & ". Err: " & excpt.ToString)
            Exit Sub
        End Try

        For i = 0 To dtbTabla.Rows.Count - 1

            ' The Jornada value goes to an Integer parameter, converted implicitly.
            Call Res_Series_EnPruebas(idIdioma, idDeporte, idModalidad, idPrueba, 0, dtbTabla.Rows(i).Item("Jornada"))

        Next
        dtbTabla = Nothing

    End Sub
    ''' <summary>
    ''' For each scheduled series of one phase (calendar rows ordered by FechaUtc, then Orden),
    ''' writes an opening FA element, then the series' ranked rows, then the closing tag. Because
    ''' the FA lines and the child rows share streamWriter, these three steps must stay in this
    ''' order to keep the XML nested.
    ''' </summary>
    Public Sub Res_Series_EnPruebas(ByVal idIdioma As Integer, ByVal idDeporte As Integer, ByVal idModalidad As Integer, ByVal idPrueba As Integer, ByVal idSubprueba As Integer, ByVal icodFase As Integer)

        Dim dtbTabla As DataTable
        Dim sSQL As String
        Dim i As Integer

        sSQL = "SELECT * FROM CalendarioPruebas WHERE idCompe = " & Trim(iCodCampeonato)
        sSQL = sSQL & " AND idCal = " & Trim(idDeporte)
        sSQL = sSQL & " AND idPrueba = " & Trim(idPrueba)
        sSQL = sSQL & " AND Jornada = " & Trim(icodFase)
        sSQL = sSQL & " ORDER BY FechaUtc, Orden"

        dtbTabla = New DataTable
        Try
            Dim odbcDataAdapter1 As OdbcDataAdapter = New OdbcDataAdapter(sSQL, odbcMysql)
            odbcDataAdapter1.Fill(dtbTabla)
            odbcDataAdapter1.Dispose()
        Catch excpt As Exception
            MsgBox(", sqltmp = " & sSQL & ". Err: " & excpt.ToString)
            Exit Sub
        End Try

        For i = 0 To dtbTabla.Rows.Count - 1

            sLinea = "<FA CODFA=" & Chr(34) & Trim(icodFase) & Chr(34)
            ' The phase name is looked up per row even though the phase is the same for the whole
            ' loop.
            sLinea = sLinea & " NBFA=" & Chr(34) & ANSI_To_UTF8(GetNbFaseIdiomaStats(idIdioma, icodFase, 0)) & Chr(34)
            sLinea = sLinea & " IDSERIE=" & Chr(34) & Trim(dtbTabla.Rows(i).Item("Orden")) & Chr(34)
            ' Orden 0 marks a series without a name, so SERIE is left empty; otherwise a value
            ' such as 2 is looked up for the sport and language.
            If Trim(dtbTabla.Rows(i).Item("Orden")) = "0" Then
                sLinea = sLinea & " SERIE=" & Chr(34) & Chr(34)
            Else
                sLinea = sLinea & " SERIE=" & Chr(34) & GetNbSerieIdiomaStats(idIdioma, idDeporte, Trim(dtbTabla.Rows(i).Item("Orden"))) & Chr(34)
            End If
            sLinea = sLinea & " TUTC=" & Chr(34) & Trim(dtbTabla.Rows(i).Item("FechaUTC")) & Chr(34)
            sLinea = sLinea & ">"
            streamWriter.WriteLine(sLinea)

            ' The calendar Orden becomes the series id, which ListarResultadosDetalle matches
            ' against the FechaRevision column of the result rows.
            Call ListarResultadosDetalle(idIdioma, idDeporte, idModalidad, idPrueba, idSubprueba, icodFase, dtbTabla.Rows(i).Item("Orden"))

            sLinea = "</FA>"
            streamWriter.WriteLine(sLinea)

        Next
        dtbTabla = Nothing

    End Sub
    ''' <summary>
    ''' Writes one PUESTO line per result row of a single series, matching the phase in HoraCreacion
    ''' and the series in FechaRevision, ordered by idAccion. Most attributes come from named fields
    ''' that GetCampoResultado extracts from the Noticia text.
    ''' </summary>
    Public Sub ListarResultadosDetalle(ByVal idIdioma As Integer, ByVal idDeporte As Integer, ByVal idModalidad As Integer, ByVal idPrueba As Integer, ByVal idSubprueba As Integer, ByVal icodFase As Integer, ByVal idSerie As Integer)

        Dim dtbTabla As DataTable
        Dim sSQL As String
        Dim i As Integer
        ' The participant type is looked up once per series and decides below where the NOM value
        ' comes from.
        Dim cTipoIdEquipo As Short = GetTipoParticipantePruebaStats(idDeporte, idPrueba)
        Dim Noticia As String
        Dim Resultado As String
        Dim Campo As String
        Dim idPais As String
        Dim Pais As String
        Dim PaisCOI As String

        sSQL = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(5000)
        sSQL = sSQL & " AND idCompe = " & Trim(iCodCampeonato)
        sSQL = sSQL & " AND idDeporte = " & Trim(idDeporte)
        sSQL = sSQL & " AND TipoProtagonista = " & Trim(idModalidad)
        sSQL = sSQL & " AND Titulo = '" & Trim(idPrueba) & "'"
        sSQL = sSQL & " AND HoraCreacion = '" & Trim(icodFase) & "'"
        sSQL = sSQL & " AND FechaRevision = '" & Trim(idSerie) & "'"
        sSQL = sSQL & " ORDER BY idAccion ASC"

        dtbTabla = New DataTable
        Try
            Dim odbcDataAdapter1 As OdbcDataAdapter = New OdbcDataAdapter(sSQL, odbcMysql)
            odbcDataAdapter1.Fill(dtbTabla)
            odbcDataAdapter1.Dispose()
        Catch excpt As Exception
            MsgBox(", sqltmp = " & sSQL & ". Err: " & excpt.ToString)
            Exit Sub
        End Try

        For i = 0 To dtbTabla.Rows.Count - 1

            Noticia = Trim(dtbTabla.Rows(i).Item("Noticia"))

            ' A position of 999 is written as an empty ID rather than as the number.
            If Trim(dtbTabla.Rows(i).Item("idAccion")) = "999" Then
                sLinea = "<PUESTO ID=" & Chr(34) & Chr(34)
            Else
                sLinea = "<PUESTO ID=" & Chr(34) & Trim(dtbTabla.Rows(i).Item("idAccion")) & Chr(34)
            End If
            sLinea = sLinea & " IDDEPORTISTA=" & Chr(34) & ANSI_To_UTF8(Trim(dtbTabla.Rows(i).Item("Subtitulo"))) & Chr(34)

            ' Types 1 and 3 take the name from the EquipoLoc field; type 2 writes the country name
            ' in the requested language, looked up from Subtitulo; any other type emits no NOM
            ' attribute. In the type 2 branch the EquipoLoc value is read but not written.
            Select Case cTipoIdEquipo
                Case 1, 3
                    Campo = GetCampoResultado(Noticia, "EquipoLoc")
                    sLinea = sLinea & " NOM=" & Chr(34) & ANSI_To_UTF8(Campo) & Chr(34)
                Case 2
                    Campo = GetCampoResultado(Noticia, "EquipoLoc")
                    sLinea = sLinea & " NOM=" & Chr(34) & ANSI_To_UTF8(Trim(GetNbPaisIdioma(idIdioma, dtbTabla.Rows(i).Item("Subtitulo")))) & Chr(34)
            End Select

            Resultado = GetCampoResultado(Noticia, "Resultado")
            sLinea = sLinea & " RES=" & Chr(34) & ANSI_To_UTF8(Resultado) & Chr(34)

            Campo = GetCampoResultado(Noticia, "idPaisLoc")
            idPais = Campo

            ' Pais and PaisCOI are reset on every row, so values from the previous participant
            ' cannot appear if the lookup leaves them unchanged.
            Pais = ""
            PaisCOI = ""
            ' The lookup's return value becomes PAIS, and the values it leaves in PaisCOI and Pais
            ' are read on the next lines, so the call must come before those attributes are
            ' appended.
            sLinea = sLinea & " PAIS=" & Chr(34) & Get_GruposSiglas_Pais_UsingIdISO(Campo, PaisCOI, Pais) & Chr(34)
            sLinea = sLinea & " PAISCOI=" & Chr(34) & PaisCOI & Chr(34)
            sLinea = sLinea & " IDPAISISO=" & Chr(34) & idPais & Chr(34)
            sLinea = sLinea & " PAISISO=" & Chr(34) & Pais & Chr(34)

            Campo = GetCampoResultado(Noticia, "idClasificadoLOC")
            ' PTOF carries idClasificadoLOC and OB carries ClasificadoLOC, both written without
            ' UTF-8 conversion.
            sLinea = sLinea & " PTOF=" & Chr(34) & Campo & Chr(34)

            Campo = GetCampoResultado(Noticia, "ClasificadoLOC")
            sLinea = sLinea & " OB=" & Chr(34) & Campo & Chr(34)

            sLinea = sLinea & ">"
            ' Each participant is a single empty element written on one line.
            sLinea = sLinea & "</PUESTO>"
            streamWriter.WriteLine(sLinea)

        Next
        dtbTabla = Nothing

    End Sub
    ''' <summary>
    ''' Writes one PAR line per match of a phase, ordered by HoraRevision and then idAccion, with no
    ''' series filter. The winner comes from the Subtitulo column and the Loc fields, the loser from
    ''' the Vis fields. Unlike ListarResultadosDetalle, the participant type and the UTC time are
    ''' supplied by the caller.
    ''' </summary>
    Public Sub ListarPartidosDetalle(ByVal idIdioma As Integer, ByVal idDeporte As Integer, ByVal idModalidad As Integer, ByVal idPrueba As Integer, ByVal icodFase As Integer, ByVal FechaUTC As String, ByVal idTipoParticipante As Integer)

        Dim dtbTabla As DataTable
        Dim sSQL As String
        Dim i As Integer
        Dim cTipoIdEquipo As Short = idTipoParticipante
        Dim Noticia As String
        Dim Resultado As String
        Dim Campo As String
        Dim idPais As String
        Dim Pais As String
        Dim PaisCOI As String

        'Listamos los enfrentamientos I/D con resultados

        sSQL = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(5000)
        sSQL = sSQL & " AND idCompe = " & Trim(iCodCampeonato)
        sSQL = sSQL & " AND idDeporte = " & Trim(idDeporte)
        sSQL = sSQL & " AND TipoProtagonista = " & Trim(idModalidad)
        sSQL = sSQL & " AND Titulo = '" & Trim(idPrueba) & "'"
        sSQL = sSQL & " AND HoraCreacion = '" & Trim(icodFase) & "'"
        sSQL = sSQL & " ORDER BY HoraRevision, idAccion ASC"

        dtbTabla = New DataTable
        Try
            Dim odbcDataAdapter1 As OdbcDataAdapter = New OdbcDataAdapter(sSQL, odbcMysql)
            odbcDataAdapter1.Fill(dtbTabla)
            odbcDataAdapter1.Dispose()
        Catch excpt As Exception
            MsgBox(", sqltmp = " & sSQL & ". Err: " & excpt.ToString)
            Exit Sub
        End Try

        For i = 0 To dtbTabla.Rows.Count - 1

            Noticia = Trim(dtbTabla.Rows(i).Item("Noticia"))

            ' Here the ID is always written as stored; the 999 special case used for rankings does
            ' not apply.
            sLinea = "<PAR ID=" & Chr(34) & Trim(dtbTabla.Rows(i).Item("idAccion")) & Chr(34)
            sLinea = sLinea & " IDGANADOR=" & Chr(34) & ANSI_To_UTF8(Trim(dtbTabla.Rows(i).Item("Subtitulo"))) & Chr(34)

            Select Case cTipoIdEquipo
                Case 1, 3
                    Campo = GetCampoResultado(Noticia, "EquipoLoc")
                    sLinea = sLinea & " GANADOR=" & Chr(34) & ANSI_To_UTF8(Campo) & Chr(34)
                Case 2
                    Campo = GetCampoResultado(Noticia, "EquipoLoc")
                    sLinea = sLinea & " GANADOR=" & Chr(34) & ANSI_To_UTF8(Trim(GetNbPaisIdioma(idIdioma, dtbTabla.Rows(i).Item("Subtitulo")))) & Chr(34)
            End Select

            Resultado = GetCampoResultado(Noticia, "Resultado")
            sLinea = sLinea & " RES=" & Chr(34) & ANSI_To_UTF8(Resultado) & Chr(34)

            Campo = GetCampoResultado(Noticia, "idPaisLoc")
            idPais = Campo
            Pais = ""
            PaisCOI = ""
            ' The same reset-then-lookup pattern as for rankings fills the winner's country
            ' attributes, with a G suffix.
            sLinea = sLinea & " PAISG=" & Chr(34) & Get_GruposSiglas_Pais_UsingIdISO(Campo, PaisCOI, Pais) & Chr(34)
            sLinea = sLinea & " PAISCOIG=" & Chr(34) & PaisCOI & Chr(34)
            sLinea = sLinea & " IDPAISISOG=" & Chr(34) & idPais & Chr(34)
            sLinea = sLinea & " PAISISOG=" & Chr(34) & Pais & Chr(34)


            Campo = GetCampoResultado(Noticia, "CodigoVis")
            sLinea = sLinea & " IDPERDEDOR=" & Chr(34) & ANSI_To_UTF8(Campo) & Chr(34)

            Campo = GetCampoResultado(Noticia, "EquipoVis")
            sLinea = sLinea & " PERDEDOR=" & Chr(34) & ANSI_To_UTF8(Campo) & Chr(34)

            ' The loser's country attributes follow the same pattern, with a P suffix.
            Campo = GetCampoResultado(Noticia, "idPaisVis")
            idPais = Campo
            Pais = ""
            PaisCOI = ""
            sLinea = sLinea & " PAISP=" & Chr(34) & Get_GruposSiglas_Pais_UsingIdISO(Campo, PaisCOI, Pais) & Chr(34)
            sLinea = sLinea & " PAISCOIP=" & Chr(34) & PaisCOI & Chr(34)
            sLinea = sLinea & " IDPAISISOP=" & Chr(34) & idPais & Chr(34)
            sLinea = sLinea & " PAISISOP=" & Chr(34) & Pais & Chr(34)


            Campo = GetCampoResultado(Noticia, "idClasificadoLOC")
            sLinea = sLinea & " PTOF=" & Chr(34) & Campo & Chr(34)

            ' A medal attribute is set only when the classification text is exactly "1", "2" or
            ' "3"; a value such as "4" or an empty field gives an empty METALG.
            If Campo = "1" Or Campo = "2" Or Campo = "3" Then
                sLinea = sLinea & " METALG=" & Chr(34) & Campo & Chr(34)
            Else
                sLinea = sLinea & " METALG=" & Chr(34) & Chr(34)
            End If

            ' The loser's medal is taken from idClasificadoVIS, but no PTOF is written for the
            ' loser.
            Campo = GetCampoResultado(Noticia, "idClasificadoVIS")

            If Campo = "1" Or Campo = "2" Or Campo = "3" Then
                sLinea = sLinea & " METALP=" & Chr(34) & Campo & Chr(34)
            Else
                sLinea = sLinea & " METALP=" & Chr(34) & Chr(34)
            End If

            ' Every match in the phase gets the same TUTC value, taken from the caller.
            sLinea = sLinea & " TUTC=" & Chr(34) & FechaUTC & Chr(34)

            sLinea = sLinea & ">"
            sLinea = sLinea & "</PAR>"
            streamWriter.WriteLine(sLinea)

        Next
        dtbTabla = Nothing

    End Sub
End Module

' Maintains the series concepts (Conceptos rows with idTipo 47) that group results by sport, and
' answers country and participant-type lookups. DefinirSeriesAPartirResultados turns the raw
' series number in each result's FechaRevision into a concept id, and creates any missing concept
' through DefinirSerieDeporte. CorregirGrupoEnSerie copies those concept ids into the fourth '#'
' field of matching calendar rows, where GetSerieIdFromCalendarioPruebas reads them back. Database
' failures are shown in a message box and end the routine early with a default result. Selects go
' through a data adapter, but updates run commands directly, so the shared connection odbcMysql
' must already be open for them.
Imports System.Data.Odbc

Partial Module FuncionesImportarDatos

    ''' <summary>
    ''' Rewrites FechaRevision of the result rows (idSeccion 5000) of one competition, replacing a
    ''' series number with the id of its series concept. Example: a row of sport 5 with
    ''' FechaRevision 3 gets the name 'Serie 3'. DefinirSerieDeporte finds or creates that concept
    ''' for sport 5, and the concept's id replaces the 3. After one run the column holds concept
    ''' ids, so a second run on the same competition would read those ids as series numbers.
    ''' </summary>
    Public Sub DefinirSeriesAPartirResultados(ByVal idCompe As Integer)
        Dim sql As String
        Dim DtResultados As DataTable

        sql = "SELECT * FROM Noticias WHERE idCompe =  " & Trim(idCompe) & " AND  idSeccion = 5000 ORDER BY idDeporte, FechaRevision"
        DtResultados = New DataTable

        Try
            Dim adp As OdbcDataAdapter
            adp = New OdbcDataAdapter(sql, odbcMysql)
            adp.Fill(DtResultados)
            adp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        Dim i As Integer
        Dim idSerie As Integer
        Dim nbSerie As String
        Dim idSerieEn As Integer
        Dim idDeporte As Integer

        For i = 0 To DtResultados.Rows.Count - 1
            ' FechaRevision is converted to Integer here, outside any Try, so a DBNull or
            ' non-numeric value throws.
            idSerie = DtResultados.Rows(i).Item("FechaRevision")
            idDeporte = DtResultados.Rows(i).Item("idDeporte")
            ' A series number of 0 maps to the concept named 'Ninguna'; any other value N maps to
            ' 'Serie N'.
            If idSerie = 0 Then
                nbSerie = "Ninguna"
            Else
                nbSerie = "Serie " & Trim(idSerie)
            End If
            ' When DefinirSerieDeporte fails it returns 0 after its own message box, and that 0 is
            ' still written to the row below.
            idSerieEn = DefinirSerieDeporte(idDeporte, idSerie, nbSerie)

            sql = "UPDATE   Noticias SET  FechaRevision='" & Trim(idSerieEn) & "'"
            sql = sql & " WHERE idCompe =  " & Trim(idCompe) & " AND  idSeccion = 5000"
            ' idNoticia limits the update to the row just read; the idCompe and idSeccion
            ' conditions repeat the select's filter.
            sql = sql & " AND idNoticia = " & Trim(DtResultados.Rows(i).Item("idNoticia"))

            Try
                Dim cmd As OdbcCommand = New OdbcCommand(sql, odbcMysql)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                ' There is no transaction around the loop, so exiting here keeps earlier rows
                ' updated and leaves later ones untouched.
                Exit Sub
            End Try
        Next
        DtResultados = Nothing

    End Sub

    ''' <summary>
    ''' Returns the idConcepto of the type-47 concept for this sport whose name equals nbSerie. If
    ''' none exists, it inserts one and returns the new id. It returns 0 when either database call
    ''' fails.
    ''' </summary>
    Public Function DefinirSerieDeporte(ByVal idDeporte As Integer, ByVal idSerie As Integer, ByVal nbSerie As String) As Integer
        Dim sql As String
        Dim DtResultados As DataTable
        Dim sWhereIn As String
        Dim idNuevo As Integer
        Dim idSerieEn As Integer = 0
        ' Primero, tenemos que definir si existe esa serie en conceptos
        sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(47) & " AND idConceptoElvitra = " & Trim(idDeporte) & " AND nbconcepto = ?"
        DtResultados = New DataTable

        Try
            Dim adp As OdbcDataAdapter
            adp = New OdbcDataAdapter(sql, odbcMysql)
            ' ODBC binds ? placeholders by position, so '@nbConcepto' is only a label; If turns a
            ' Nothing name into an empty string.
            adp.SelectCommand.Parameters.AddWithValue("@nbConcepto", If(nbSerie, ""))
            adp.Fill(DtResultados)
            adp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Return idSerieEn
        End Try

        If DtResultados.Rows.Count > 0 Then
            ' Existe, devolvemos el idSerie
            idSerieEn = DtResultados.Rows(0).Item("IdConcepto")
            Return idSerieEn
        End If

        ' No existe, tenemos que crearla en Conceptos
        sql = "INSERT INTO Conceptos ("
        ' The new id comes from GetNewIdEnConceptos for type 47, and it becomes the return value
        ' once the insert succeeds.
        idNuevo = GetNewIdEnConceptos(47)
        sql = sql & "idTipo"
        sql = sql & ",idConcepto"
        sql = sql & ",nbConcepto"
        sql = sql & ",idConceptoElvitra"
        sql = sql & ",WHERE_IN"
        sql = sql & ",Descripcion"
        sql = sql & ") VALUES ("
        sql = sql & Trim(47)
        sql = sql & "," & Trim(idNuevo)
        sql = sql & ",?"
        sql = sql & "," & Trim(idDeporte)
        ' WHERE_IN packs idDeporte#0#idSerie#nbSerie#0, the layout given in Descripcion: sport 5,
        ' series 3 and name 'Serie 3' give '5#0#3#Serie 3#0'.
        sWhereIn = Trim(idDeporte)
        sWhereIn = sWhereIn & "#0"
        sWhereIn = sWhereIn & "#" & Trim(idSerie)
        sWhereIn = sWhereIn & "#" & nbSerie
        sWhereIn = sWhereIn & "#0"

        ' The name is concatenated into a quoted literal here, so it goes through FormatMysqlText,
        ' while the nbConcepto column receives it through the parameter.
        sql = sql & ",'" & Funciones_MIRARIX.FormatMysqlText(sWhereIn) & "'"
        sql = sql & ",'" & "Tabla DeportesPruebas, Series Grupos para Juegos Olimpicos. En Where_IN: idDeporte#idPrueba#idSeries#Serie#idTipo" & "'"
        sql = sql & ")"

        Try
            Dim cmd As OdbcCommand = New OdbcCommand(sql, odbcMysql)
            ' This single parameter fills the only ? in the VALUES list.
            cmd.Parameters.AddWithValue("@nbConcepto", Trim(nbSerie))
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
            Return idSerieEn
        End Try

        idSerieEn = idNuevo
        Return idSerieEn

    End Function

    ''' <summary>
    ''' For each series concept (idTipo 47), find the calendar rows of competitions 11017 and 11006
    ''' whose abrPrueba equals the series name and whose idCal equals the concept's idConceptoElvitra,
    ''' then stamp the concept id into those rows and their results.
    ''' </summary>
    Public Sub CorregirGrupoEnSerie()
        Dim sql As String
        Dim DtResultados As DataTable
        Dim DtAgendas As DataTable
        Dim i As Integer
        Dim j As Integer
        Dim Texto As String
        Dim vDatos() As String
        Dim idAgenda As Long

        sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(47)
        DtResultados = New DataTable

        Try
            Dim adp As OdbcDataAdapter
            adp = New OdbcDataAdapter(sql, odbcMysql)
            adp.Fill(DtResultados)
            adp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To DtResultados.Rows.Count - 1
            ' idConceptoElvitra holds the sport id passed to DefinirSerieDeporte, so idCal is
            ' compared with a sport id.
            sql = "SELECT * FROM CalendarioPruebas WHERE (idCompe = 11017 OR idCompe = 11006) AND  abrPrueba = ?"
            sql = sql & " AND idCal = " & Trim(DtResultados.Rows(i).Item("idConceptoElvitra"))
            DtAgendas = New DataTable

            Try
                Dim adp As OdbcDataAdapter
                adp = New OdbcDataAdapter(sql, odbcMysql)
                adp.SelectCommand.Parameters.AddWithValue("@abrPrueba", Trim(DtResultados.Rows(i).Item("nbConcepto")))
                adp.Fill(DtAgendas)
                adp.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Sub
            End Try

            For j = 0 To DtAgendas.Rows.Count - 1
                '5#52#4#999#2#1#0
                '(4)=0#0#0#0#1#0#0
                Texto = Trim(DtAgendas.Rows(j).Item("nbPrueba"))
                ' nbPrueba must have at least five '#'-separated fields, because vDatos(4) is read
                ' outside any Try.
                vDatos = Split(Texto, "#")
                ' Keeps fields 0 to 2 and field 4, puts the concept id in field 3 and drops every
                ' field after field 4. With concept 120, '5#52#4#999#2#1#0' becomes
                ' '5#52#4#120#2'.
                Texto = vDatos(0) & "#" & vDatos(1) & "#" & vDatos(2) & "#" & Trim(DtResultados.Rows(i).Item("idConcepto")) & "#" & vDatos(4)
                ' This changes only the in-memory row; the calendar UPDATE below is what stores
                ' the new text.
                DtAgendas.Rows(j).Item("nbPrueba") = Texto
                idAgenda = DtAgendas.Rows(j).Item("id")

                ' 1) Modificamos en Noticias (Resultado)
                ' .......................................
                sql = "UPDATE Noticias SET FechaRevision='" & Trim(DtResultados.Rows(i).Item("idConcepto")) & "'"
                ' Results point to their calendar row through FechaCreacion, which holds the
                ' calendar id as text. Every such result gets the concept id in FechaRevision, the
                ' same column DefinirSeriesAPartirResultados fills.
                sql = sql & " WHERE FechaCreacion ='" & Trim(idAgenda) & "'"
                Try
                    Dim cmd As OdbcCommand = New OdbcCommand(sql, odbcMysql)
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                    ' The result update runs before the calendar update, so a failure in the
                    ' second step leaves results already pointing at the concept.
                    Exit Sub
                End Try
                '
                ' 2) Modificamos en CalendarioPruebas (Calendario)
                '.................................................
                sql = "UPDATE CalendarioPruebas  SET nbPrueba='" & Funciones_MIRARIX.FormatMysqlText(Texto) & "'"
                sql = sql & " WHERE (idCompe = 11017 OR idCompe = 11006) AND  abrPrueba = ?"
                sql = sql & " AND idCal = " & Trim(DtResultados.Rows(i).Item("idConceptoElvitra"))
                ' The id condition alone selects the row; the competition, name and sport
                ' conditions repeat the select's filter.
                sql = sql & " AND id = " & Trim(idAgenda)
                Try
                    Dim cmd As OdbcCommand = New OdbcCommand(sql, odbcMysql)
                    cmd.Parameters.AddWithValue("@abrPrueba", Trim(DtResultados.Rows(i).Item("nbConcepto")))
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try

            Next
            DtAgendas = Nothing
        Next
        DtResultados = Nothing
    End Sub

    ''' <summary>
    ''' For each type-36 concept, copies the idTipo value that Funciones.GetCampoResultado extracts
    ''' from its Where_In text into the idTipoParticipante column. Returns an empty string on every
    ''' path, including failures, so callers learn of errors only from the message box.
    ''' </summary>
    Public Function CorregirTipoDeporteOlimpico() As String
        '36 Tipo Deporte Olimpico
        '37 Pruebas Olimpicas
        '53 Prueba para Stats
        '47 Series Resultados
        Dim vetor As String
        Dim sql As String
        vetor = ""
        Dim DtResultados As DataTable
        Dim tTipoParticipante As String
        Dim i As Integer
        sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(36)
        DtResultados = New DataTable
        Try
            Dim adp As OdbcDataAdapter
            adp = New OdbcDataAdapter(sql, odbcMysql)
            adp.Fill(DtResultados)
            adp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Return vetor
        End Try

        For i = 0 To DtResultados.Rows.Count - 1
            tTipoParticipante = Funciones.GetCampoResultado(Trim(DtResultados.Rows(i).Item("Where_In")), "idTipo")
            ' The extracted value is placed in the SQL without quotes, so it must be numeric text
            ' for the UPDATE to succeed.
            sql = "UPDATE  Conceptos  SET idTipoParticipante=" & Trim(tTipoParticipante)
            sql = sql & " WHERE idTipo = " & Trim(36) & " AND idConcepto = " & Trim(DtResultados.Rows(i).Item("idConcepto"))

            Try
                Dim cmd As OdbcCommand = New OdbcCommand(sql, odbcMysql)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                Return vetor
            End Try
        Next

        DtResultados = Nothing
        Return vetor

    End Function

    ''' <summary>
    ''' Returns idTipoParticipante of the type-53 concept whose idConceptoElvitra is the sport and
    ''' whose idConcepto is the event. It returns 0 when nothing matches or the query fails, because
    ''' Exit Function leaves the Short default.
    ''' </summary>
    Public Function GetTipoParticipantePruebaStats(ByVal idDeporte As Integer, ByVal idPrueba As Integer) As Short
        Dim sql As String
        Dim DtResultados As DataTable
        Dim idTipo As Short = 0

        sql = "SELECT idTipoParticipante FROM Conceptos WHERE idTipo = " & Trim(53)
        sql = sql & " AND idConceptoElvitra = " & Trim(idDeporte)
        sql = sql & " AND idConcepto = " & Trim(idPrueba)
        DtResultados = New DataTable

        Try
            Dim adp As OdbcDataAdapter
            adp = New OdbcDataAdapter(sql, odbcMysql)
            adp.Fill(DtResultados)
            adp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        ' Only the first matching row is read, and its value is converted to Short.
        If DtResultados.Rows.Count > 0 Then idTipo = DtResultados.Rows(0).Item("idTipoParticipante")
        DtResultados = Nothing
        Return idTipo

    End Function

    ''' <summary>
    ''' Same lookup as GetTipoParticipantePruebaStats, but against the type-37 concepts.
    ''' </summary>
    Public Function GetTipoParticipante(ByVal idDeporte As Integer, ByVal idPrueba As Integer) As Short
        Dim sql As String
        Dim DtResultados As DataTable
        Dim idTipo As Short = 0

        sql = "SELECT idTipoParticipante FROM Conceptos WHERE idTipo = " & Trim(37)
        sql = sql & " AND idConceptoElvitra = " & Trim(idDeporte)
        sql = sql & " AND idConcepto = " & Trim(idPrueba)
        DtResultados = New DataTable

        Try
            Dim adp As OdbcDataAdapter
            adp = New OdbcDataAdapter(sql, odbcMysql)
            adp.Fill(DtResultados)
            adp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If DtResultados.Rows.Count > 0 Then idTipo = DtResultados.Rows(0).Item("idTipoParticipante")
        DtResultados = Nothing
        Return idTipo

    End Function

    ''' <summary>
    ''' Maps a team's Pais code to a numeric country id with Funciones_Xml.GetPais. It then looks up
    ''' that id's PaisINT value with GetPaisUsingIdISO and returns it through sPais. Returns -1 and
    ''' leaves sPais unchanged when the team is missing or the query fails.
    ''' </summary>
    Public Function GetPaisEquipo(ByVal idEquipo As Integer, ByRef sPais As String) As Integer
        Dim iPais As Integer = -1
        Dim sql As String
        Dim DtResultados As DataTable
        Dim sSigles As String
        sql = "SELECT Pais FROM Equipos WHERE idEquipo = " & Trim(idEquipo)
        DtResultados = New DataTable

        Try
            Dim adp As OdbcDataAdapter
            adp = New OdbcDataAdapter(sql, odbcMysql)
            adp.Fill(DtResultados)
            adp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Return iPais
        End Try

        If DtResultados.Rows.Count > 0 Then
            sSigles = Trim(DtResultados.Rows(0).Item("Pais"))
            iPais = Funciones_Xml.GetPais("idPaisIso", sSigles)
            sPais = Funciones_Xml.GetPaisUsingIdISO("PaisINT", iPais)
            ' Assigning the function name here and returning iPais below yield the same value.
            GetPaisEquipo = iPais
        End If

        DtResultados = Nothing
        Return iPais

    End Function

    ''' <summary>
    ''' Same country resolution as GetPaisEquipo, reading the Pais column of Jugadores by idJugador.
    ''' </summary>
    Public Function GetPaisDeportista(ByVal idDeportista As Integer, ByRef sPais As String) As Integer
        Dim iPais As Integer = -1
        Dim sql As String
        Dim DtResultados As DataTable
        Dim sSigles As String
        sql = "SELECT Pais FROM Jugadores WHERE idJugador = " & Trim(idDeportista)
        DtResultados = New DataTable

        Try
            Dim adp As OdbcDataAdapter
            adp = New OdbcDataAdapter(sql, odbcMysql)
            adp.Fill(DtResultados)
            adp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Return iPais
        End Try

        If DtResultados.Rows.Count > 0 Then
            sSigles = Trim(DtResultados.Rows(0).Item("Pais"))
            iPais = Funciones_Xml.GetPais("idPaisIso", sSigles)
            sPais = Funciones_Xml.GetPaisUsingIdISO("PaisINT", iPais)
            GetPaisDeportista = iPais
        End If

        DtResultados = Nothing
        Return iPais

    End Function

    ''' <summary>
    ''' Chooses the country source by participant type. Type 1 treats idDeportista as a player id,
    ''' type 2 as a country id already, and type 3 as a team id. With type 2 and id 34, the result
    ''' is 34 and sPais is the PaisInt value for 34, with no database read. Any other type gives -1
    ''' and an empty sPais.
    ''' </summary>
    Public Function GetInfoPais(ByVal idTipoParticipante As Short, ByVal idDeportista As Integer, ByRef sPais As String) As Integer
        Dim ip As Integer = -1
        Dim sSigles As String

        Try
            ' sPais is cleared before the dispatch so that unsupported types return an empty
            ' string rather than the caller's old value.
            sPais = ""
            sSigles = ""
            Select Case idTipoParticipante
                Case 1
                    ip = GetPaisDeportista(idDeportista, sSigles)
                    sPais = sSigles
                Case 2
                    ip = idDeportista
                    sPais = GetPaisUsingIdISO("PaisInt", idDeportista)
                Case 3
                    ip = GetPaisEquipo(idDeportista, sSigles)
                    sPais = sSigles
            End Select

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Return ip

    End Function

    ''' <summary>
    ''' Case-insensitive form of GetIdSerieUsingName: both the stored name and sTexto are
    ''' upper-cased, so 'serie 3' finds 'Serie 3'. The result stays 0 when nothing matches or the
    ''' query fails, because the function name is assigned only on a match.
    ''' </summary>
    Public Function GetSerieId(ByVal idDeporte As Integer, ByVal sTexto As String) As Integer
        Dim sql As String
        Dim DtResultados As DataTable
        Dim idSerie As Integer = 0

        sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(47)
        sql = sql & " AND idConceptoElvitra = " & Trim(idDeporte)
        sql = sql & " AND UCASE(nbConcepto) = ?"
        DtResultados = New DataTable

        Try
            Dim adp As OdbcDataAdapter
            adp = New OdbcDataAdapter(sql, odbcMysql)
            adp.SelectCommand.Parameters.AddWithValue("@nbConcepto", If(UCase(sTexto), ""))
            adp.Fill(DtResultados)
            adp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If DtResultados.Rows.Count > 0 Then
            idSerie = DtResultados.Rows(0).Item("idConcepto")
            GetSerieId = idSerie
        End If
        DtResultados = Nothing

    End Function

    ''' <summary>
    ''' Returns sSiglas when that code exists in Paises, 'SEN' for the code 'S.', and an empty
    ''' string otherwise or when the query fails.
    ''' </summary>
    Function PaisValido(ByVal sSiglas As String) As String
        PaisValido = ""
        Dim sql As String
        Dim DtResultados As DataTable

        sql = "SELECT Pais FROM Paises WHERE Pais = ?"
        DtResultados = New DataTable

        Try
            Dim adp As OdbcDataAdapter
            adp = New OdbcDataAdapter(sql, odbcMysql)
            adp.SelectCommand.Parameters.AddWithValue("@Pais", If(sSiglas, ""))
            adp.Fill(DtResultados)
            adp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If DtResultados.Rows.Count > 0 Then
            ' Existe
            PaisValido = sSiglas
        Else
            ' Codes missing from Paises are mapped here when they have a known replacement; only
            ' 'S.' has one.
            Select Case sSiglas
                Case "S."
                    PaisValido = "SEN"
            End Select
        End If
        DtResultados = Nothing

    End Function

    ''' <summary>
    ''' Reads the series concept id from the fourth '#' field of a calendar row's nbPrueba, where
    ''' CorregirGrupoEnSerie stores it. For example, '5#52#4#120#2' gives 120. A missing row, a
    ''' failed query, too few fields or a non-numeric field all give 0.
    ''' </summary>
    Public Function GetSerieIdFromCalendarioPruebas(ByVal idAgenda As Long) As Integer
        Dim sql As String
        Dim DtResultados As DataTable
        Dim v() As String

        sql = "SELECT * FROM CalendarioPruebas WHERE id = " & Trim(idAgenda)
        DtResultados = New DataTable

        Try
            Dim adp As OdbcDataAdapter
            adp = New OdbcDataAdapter(sql, odbcMysql)
            adp.Fill(DtResultados)
            adp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If DtResultados.Rows.Count > 0 Then
            ' Existe
            v = Split(Trim(DtResultados.Rows(0).Item("nbPrueba")), "#")
            Try
                ' The string field is converted to Integer here; an out-of-range index or a failed
                ' conversion is caught and turned into 0.
                GetSerieIdFromCalendarioPruebas = v(3)
            Catch ex As Exception
                GetSerieIdFromCalendarioPruebas = 0
            End Try
        End If

        DtResultados = Nothing

    End Function

    ''' <summary>
    ''' Exact-name match against the type-47 concepts of one sport, the same lookup
    ''' DefinirSerieDeporte runs before inserting. It returns 0 instead of creating the concept when
    ''' none matches or the query fails.
    ''' </summary>
    Public Function GetIdSerieUsingName(ByVal idDeporte As Integer, ByVal SerieName As String) As Integer
        Dim sql As String
        Dim DtResultados As DataTable
        Dim idSerie As Integer = 0

        sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(47)
        sql = sql & " AND idConceptoElvitra = " & Trim(idDeporte)
        sql = sql & " AND nbConcepto = ?"
        DtResultados = New DataTable

        Try
            Dim adp As OdbcDataAdapter
            adp = New OdbcDataAdapter(sql, odbcMysql)
            adp.SelectCommand.Parameters.AddWithValue("@nbConcepto", If(SerieName, ""))
            adp.Fill(DtResultados)
            adp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If DtResultados.Rows.Count > 0 Then
            idSerie = DtResultados.Rows(0).Item("idConcepto")
            GetIdSerieUsingName = idSerie
        End If
        DtResultados = Nothing

    End Function


End Module

' Imports and maintains sports data in a MySQL database through the shared ODBC connection
' odbcMysql. It resolves participants (athletes, teams, national selections and countries) to ids,
' inserting a row into Jugadores or Equipos when a lookup finds none, and it runs bulk edits on
' Conceptos and CalendarioPruebas. Every read fills a DataTable through an OdbcDataAdapter, and
' bound values go through AnadirParametros by position, so each '?' must line up with its value
' array. New player and team ids are the current maximum per sport plus one and are not reserved,
' so they must be inserted before another id is requested. Most failures show a MsgBox and end the
' call, returning -1, 0 or False.
Partial Module FuncionesImportarDatos

    ''' <summary>
    ''' Copies every template concept row once per phase id in idsTipoFases, giving each copy that
    ''' phase id as nbConceptoGsm. Each row is a separate insert with no transaction, so the first
    ''' failing insert ends the sub and keeps the copies already made; with 2 template rows the
    ''' seven ids give 14 inserts.
    ''' </summary>
    Public Sub CrearFases()
        Dim iCont As Integer, sSql As String, recordAccess As DataTable
        Dim idsTipoFases As Integer()
        Dim i As Integer, idConceptoElvitra As Integer

        ' Each id becomes the nbConceptoGsm of one batch of copies; the templates carry '1500037',
        ' so the copies never match the template query.
        idsTipoFases = {1500043, 1500044, 1500045, 1500046, 1500047, 1500048, 1500049}
        idConceptoElvitra = 21
        ' The template rows are the concepts of type 56 with Elvitra concept 21 and GSM name
        ' '1500037'. If none match, the loops insert nothing.
        sSql = "SELECT * FROM Conceptos WHERE idTipo = 56 AND idConceptoElvitra = " & Trim(idConceptoElvitra)
        sSql = sSql & " AND nbConceptoGSM = '1500037'"

        recordAccess = New DataTable()
        Try
            Dim mysqlAdapter As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            mysqlAdapter.Fill(recordAccess)
            mysqlAdapter.Dispose()
        Catch exc As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & exc.ToString)
            Exit Sub
        End Try

        ' Phase ids form the outer loop, so all copies for 1500043 are written before any for
        ' 1500044.
        For i = 0 To UBound(idsTipoFases)
            For iCont = 0 To recordAccess.Rows.Count - 1
                sSql = "INSERT INTO Conceptos ("
                sSql = sSql & "idTipo"
                sSql = sSql & ",nbConcepto"
                sSql = sSql & ",abrConcepto"
                sSql = sSql & ",idConceptoElvitra"
                sSql = sSql & ",idConcepto"
                sSql = sSql & ",nbConceptoING"
                sSql = sSql & ",nbConceptoGsm"
                sSql = sSql & ",idTipoParticipante"
                sSql = sSql & ",HistoricoRes"
                sSql = sSql & ") VALUES ("
                ' Trim on a number yields its text, so the literal 56 becomes "56" in the
                ' statement; the copies keep idTipo 56 and Elvitra concept 21 from the template
                ' filter.
                sSql = sSql & Trim(56)
                sSql = sSql & ",'" & FormatMysqlText(Trim(recordAccess.Rows(iCont)("nbConcepto"))) & "'"
                ' abrConcepto is filled with the template's nbConcepto, not with its abrConcepto.
                sSql = sSql & ",'" & FormatMysqlText(Trim(recordAccess.Rows(iCont)("nbConcepto"))) & "'"
                sSql = sSql & "," & Trim(idConceptoElvitra)
                ' GetIdConceptoOlimpicoDefinidaEnGarbeto is called again for every inserted row,
                ' and its result becomes idConcepto; the call sits outside any Try, so an
                ' exception from it leaves CrearFases.
                sSql = sSql & "," & Trim(Trim(Funciones.GetIdConceptoOlimpicoDefinidaEnGarbeto(56)))
                sSql = sSql & ",'" & FormatMysqlText(Trim(recordAccess.Rows(iCont)("nbConceptoING"))) & "'"
                ' The phase id is written as a quoted string, matching the text comparison on
                ' nbConceptoGsm in the template query.
                sSql = sSql & ",'" & Trim(idsTipoFases(i)) & "'"
                sSql = sSql & ",0"
                ' HistoricoRes is the only bound value; this placeholder receives the template's
                ' HistoricoRes through AnadirParametros below.
                sSql = sSql & ",?"
                sSql = sSql & ")"

                Try
                    Dim comand As New Odbc.OdbcCommand(sSql, odbcMysql)
                    AnadirParametros(comand, {Trim(recordAccess.Rows(iCont)("HistoricoRes"))})
                    comand.ExecuteNonQuery()
                Catch exc As Exception
                    MsgBox("sql = " & Trim(sSql) & ", Err: " & exc.ToString)
                    Exit Sub
                End Try
            Next
        Next

        recordAccess = Nothing
    End Sub

    ''' <summary>
    ''' Returns the next player id for a sport as the current maximum idJugador plus one; a maximum
    ''' of 15000042 gives 15000043. When the sport has no players, the id is the sport number
    ''' followed by six zeros, so sport 15 starts at 15000000. Returns -1 if the query fails or any
    ''' step throws.
    ''' </summary>
    Public Function GetNidJugadorNuevoMySql(ByVal iDeporteGarbeto As Int16) As Integer
        Dim recordAccess As DataTable, sSql As String
        Dim nRetorno As Integer = -1

        Try
            sSql = "SELECT MAX(idJugador) FROM Jugadores WHERE idDeporte = " & Trim(iDeporteGarbeto)

            recordAccess = New DataTable()
            Try
                Dim mysqlAdapter As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
                mysqlAdapter.Fill(recordAccess)
                mysqlAdapter.Dispose()
            Catch exc As Exception
                MsgBox(", sqltmp = " & sSql & ". Err: " & exc.ToString)
                Return nRetorno
            End Try

            If recordAccess.Rows.Count > 0 Then
                ' MAX without GROUP BY returns one row even for an empty set, holding NULL, so
                ' this test is what separates an empty sport from a populated one.
                If Not IsDBNull(recordAccess.Rows(0).Item(0)) Then
                    'está informado
                    nRetorno = recordAccess.Rows(0).Item(0) + 1
                Else
                    'no está informado
                    nRetorno = Trim(iDeporteGarbeto) & "000000"
                End If
            Else
                ' The text is converted implicitly to Integer, so sport 2148 or higher exceeds
                ' Integer.MaxValue and the outer Catch returns -1; sport 2147 gives 2147000000,
                ' which still fits.
                nRetorno = Trim(iDeporteGarbeto) & "000000"
            End If

            recordAccess = Nothing
        Catch exc As Exception
            MsgBox("ERROR:  GetNidJugadorNuevoMySql,  No se puede definir un deportista nuevo, no continuar hasta no arreglarlo, error: " & exc.ToString, MsgBoxStyle.Critical, "")
            nRetorno = -1
        End Try

        GetNidJugadorNuevoMySql = nRetorno
    End Function

    ''' <summary>
    ''' Same scheme as GetNidJugadorNuevoMySql for Equipos, except that the maximum is taken only
    ''' over ids at or above the sport base. For sport 15, an existing team id 900 is ignored, and
    ''' with no id from 15000000 upward the result is 15000000.
    ''' </summary>
    Public Function GetNidEquipoNuevoMySql(ByVal iDeporteGarbeto As Int16) As Integer
        Dim recordAccess As DataTable, sSql As String
        Dim nRetorno As Integer = -1

        Try
            ' The base is built as text and passed through CInt, so an overflowing sport number
            ' throws here, inside the outer Try, and yields -1.
            sSql = "SELECT MAX(idEquipo) FROM Equipos WHERE idDeporte = " & Trim(iDeporteGarbeto) & " AND idEquipo >= " & Trim(CInt(Trim(iDeporteGarbeto) & "000000"))

            recordAccess = New DataTable()
            Try
                Dim mysqlAdapter As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
                mysqlAdapter.Fill(recordAccess)
                mysqlAdapter.Dispose()
            Catch exc As Exception
                MsgBox(", sqltmp = " & sSql & ". Err: " & exc.ToString)
                Return nRetorno
            End Try

            If recordAccess.Rows.Count > 0 Then
                If Not IsDBNull(recordAccess.Rows(0).Item(0)) Then
                    'está informado
                    nRetorno = recordAccess.Rows(0).Item(0) + 1
                Else
                    'no está informado
                    nRetorno = Trim(iDeporteGarbeto) & "000000"
                End If
            Else
                nRetorno = Trim(iDeporteGarbeto) & "000000"
            End If

            recordAccess = Nothing
        Catch exc As Exception
            MsgBox("ERROR:  GetNidEquipoNuevoMySql,  No se puede definir un deportista nuevo, no continuar hasta no arreglarlo, error: " & exc.ToString, MsgBoxStyle.Critical, "")
            nRetorno = -1
        End Try

        GetNidEquipoNuevoMySql = nRetorno
    End Function

    ''' <summary>
    ''' Dispatches on idTipoParticipante: 3 resolves or creates a team, 1 resolves or creates an
    ''' athlete, and 2 looks up the country's idPaisIso from the code and ignores nombre. Any other
    ''' type returns -1.
    ''' </summary>
    Public Function GetIdPais_Equipo_Deportista(ByVal idDeporteGarbeto As Int16, ByVal nombre As String, ByVal sSiglas As String, ByVal idTipoParticipante As Int16) As Integer
        Dim idPaisEquipoDeportista As Integer = -1

        Select Case idTipoParticipante
            Case 3 'Equipo
                idPaisEquipoDeportista = GetIdEquipoOlimpico(idDeporteGarbeto, nombre, sSiglas)
            Case 1 'Deportista
                idPaisEquipoDeportista = GetIdDeportista(idDeporteGarbeto, nombre, sSiglas)
            Case 2 'País
                ' Trim turns whatever GetPais returns into text, which is converted implicitly to
                ' Integer; non-numeric text throws out of this function, since there is no Try
                ' here.
                idPaisEquipoDeportista = Trim(GetPais("idPaisIso", sSiglas))
        End Select

        GetIdPais_Equipo_Deportista = idPaisEquipoDeportista
    End Function

    ''' <summary>
    ''' Finds a player of the sport by name and country code and creates one with a new id when none
    ''' matches, returning the id or -1. Apostrophes in the name become spaces, and check marks are
    ''' removed before both the lookup and the insert.
    ''' </summary>
    Public Function GetIdDeportista(ByVal idDeporteGarbeto As Int16, ByVal nombre As String, ByVal sSiglas As String) As Integer
        Dim idJugador As Integer, recordAccess As DataTable, sSql As String, valores As String()

        Dim sNombreCorrec As String = nombre
        sNombreCorrec = Replace(sNombreCorrec, "'", " ")
        sNombreCorrec = Trim(Replace(sNombreCorrec, "✓", ""))

        GetIdDeportista = -1

        sSql = "SELECT * FROM Jugadores "
        sSql = sSql & " WHERE idDeporte = " & Trim(idDeporteGarbeto)
        ' The placeholders are bound in order from valores: the upper-cased name for nbJugador,
        ' the cleaned name unchanged for ncJugador and the upper-cased code for Pais.
        sSql = sSql & " AND (UCASE(nbJugador) = ? OR UCASE(ncJugador) = ?)"
        sSql = sSql & " AND Pais = ?"
        valores = {UCase(sNombreCorrec), sNombreCorrec, UCase(sSiglas)}

        Try
            recordAccess = New DataTable()
            Try
                Dim mysqlAdapter As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
                AnadirParametros(mysqlAdapter.SelectCommand, valores)
                mysqlAdapter.Fill(recordAccess)
                mysqlAdapter.Dispose()
            Catch exc As Exception
                MsgBox(", sqltmp = " & sSql & ". Err: " & exc.ToString)
                Exit Function
            End Try

            ' With several matches, the first row returned is used; there is no ORDER BY to decide
            ' which one that is.
            If recordAccess.Rows.Count > 0 Then
                'está en la tabla Jugadores
                idJugador = recordAccess.Rows(0).Item("idJugador")
            Else
                sSql = "INSERT INTO Jugadores  ("
                sSql = sSql & "idJugador"
                sSql = sSql & ",idDeporte"
                sSql = sSql & ",idEquipo"
                sSql = sSql & ",nbJugador"
                sSql = sSql & ",ncJugador"
                sSql = sSql & ",abrJugador"
                sSql = sSql & ",FechaNac"
                sSql = sSql & ",Dorsal"
                sSql = sSql & ",Pais"
                sSql = sSql & ",Altura"
                sSql = sSql & ",Peso"
                sSql = sSql & ",Comunitario"
                sSql = sSql & ",usrAlta"
                sSql = sSql & ",usrModif"
                sSql = sSql & ",idJugadorWeb"
                sSql = sSql & ",PaisNac"
                sSql = sSql & ",IdConcepto5"
                sSql = sSql & ",IdConcepto6"
                sSql = sSql & ",usrBaja"
                sSql = sSql & ",idJugadorElvitra"
                sSql = sSql & ") VALUES ("
                ' usrAlta is the shared field, stamped as sFechaHoy, a dash, the hour and minute
                ' as two digits each, then usuario and Maquina; at 09:05 the middle part is 0905.
                usrAlta = sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & usuario & "-" & Maquina
                ' If the id lookup fails, this is -1 and the insert below still runs with
                ' idJugador -1.
                idJugador = GetNidJugadorNuevoMySql(idDeporteGarbeto)
                sSql = sSql & Trim(idJugador)
                sSql = sSql & "," & Trim(idDeporteGarbeto)
                sSql = sSql & ",0"
                sSql = sSql & ",'" & FormatMysqlText(sNombreCorrec) & "'"
                sSql = sSql & ",'" & FormatMysqlText(sNombreCorrec) & "'"
                sSql = sSql & ",''"
                ' FechaNac is stored as '9999', and the remaining columns get fixed defaults,
                ' ending with idJugadorElvitra -1.
                sSql = sSql & ",'9999'"
                sSql = sSql & ",0"
                ' sNombreCorrec is reused for the validated country; the name was already written
                ' into nbJugador and ncJugador above, so it is no longer needed.
                sNombreCorrec = PaisValido(sSiglas)
                If sNombreCorrec <> "" Then
                    sSql = sSql & ",'" & FormatMysqlText(sNombreCorrec) & "'"
                Else
                    MsgBox("Pais no valido: " & sSiglas)
                    ' An unrecognised code is shown to the user and stored as 'ZZZ', so the player
                    ' is still created.
                    sSql = sSql & ",'ZZZ'"
                End If
                sSql = sSql & ",0"
                sSql = sSql & ",0"
                sSql = sSql & ",0"
                sSql = sSql & ",?"
                ' valores is replaced so that the shared execution block below binds usrAlta to
                ' the insert's single placeholder instead of the lookup values.
                valores = {usrAlta}
                sSql = sSql & ",''"
                sSql = sSql & ",''"
                sSql = sSql & ",''"
                sSql = sSql & ",0"
                sSql = sSql & ",0"
                sSql = sSql & ",''"
                sSql = sSql & ",-1"
                sSql = sSql & ")"
            End If

            recordAccess = Nothing

            'inserto o actualizo jugador
            Try
                ' When the player was found, sSql and valores still hold the lookup, so this runs
                ' that SELECT again through ExecuteNonQuery and writes nothing; only after a miss
                ' does it run the insert.
                Dim comand As New Odbc.OdbcCommand(sSql, odbcMysql)
                AnadirParametros(comand, valores)
                comand.ExecuteNonQuery()
            Catch exc As Exception
                MsgBox("sql = " & Trim(sSql) & ", Err: " & exc.ToString)
                ' A failed insert exits with the -1 set at the start, even though idJugador was
                ' already computed.
                Exit Function
            End Try

            If idJugador = -1 Then
                MsgBox("-1")
            End If

            GetIdDeportista = idJugador
            Exit Function

        Catch exc As Exception
            MsgBox(exc.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Finds a team of the sport by upper-cased name and country code, creating it when absent, and
    ''' returns its id or -1. The name is cleaned the same way as in GetIdDeportista.
    ''' </summary>
    Public Function GetIdEquipoOlimpico(ByVal idDeporteGarbeto As Int16, ByVal nombre As String, ByVal sSiglas As String) As Integer
        Dim idEquipo As Integer, recordAccess As DataTable, sSql As String

        Dim sNombreCorrec As String = nombre
        sNombreCorrec = Replace(sNombreCorrec, "'", " ")
        sNombreCorrec = Trim(Replace(sNombreCorrec, "✓", ""))

        GetIdEquipoOlimpico = -1

        Try
            sSql = "SELECT * FROM Equipos "
            sSql = sSql & " WHERE idDeporte = " & Trim(idDeporteGarbeto)
            sSql = sSql & " AND UCASE(nbEquipo) = ?"
            sSql = sSql & " AND Pais = ?"

            recordAccess = New DataTable()
            Try
                Dim mysqlAdapter As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
                AnadirParametros(mysqlAdapter.SelectCommand, {UCase(sNombreCorrec), UCase(sSiglas)})
                mysqlAdapter.Fill(recordAccess)
                mysqlAdapter.Dispose()
            Catch exc As Exception
                MsgBox(", sqltmp = " & sSql & ". Err: " & exc.ToString)
                Exit Function
            End Try

            If recordAccess.Rows.Count > 0 Then
                'está en la tabla Equipos
                idEquipo = recordAccess.Rows(0).Item("idEquipo")
            Else
                'No está en la tabla Equipos
                sSql = "INSERT INTO Equipos  ("
                sSql = sSql & "idEquipo"
                sSql = sSql & ",nbEquipo"
                sSql = sSql & ",idDeporte"
                sSql = sSql & ",idTipoEquipo"
                sSql = sSql & ",Pais"
                sSql = sSql & ",Division"
                sSql = sSql & ",abrEquipo"
                sSql = sSql & ",usrAlta"
                sSql = sSql & ") VALUES ("
                usrAlta = sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & usuario & "-" & Maquina
                ' Team ids come from GetNidEquipoNuevoMySql, which looks only at ids from the
                ' sport base upward.
                idEquipo = GetNidEquipoNuevoMySql(idDeporteGarbeto)
                sSql = sSql & Trim(idEquipo)
                sSql = sSql & ",?"
                sSql = sSql & "," & Trim(idDeporteGarbeto)
                ' idTipoEquipo 2 and Division 1 are fixed for every team created here.
                sSql = sSql & ",2"
                ' sNombreCorrec now holds the validated country, which is why the insert
                ' parameters rebuild the cleaned name from nombre.
                sNombreCorrec = PaisValido(sSiglas)
                If sNombreCorrec <> "" Then
                    sSql = sSql & ",'" & FormatMysqlText(sNombreCorrec) & "'"
                Else
                    MsgBox("Pais no valido: " & sSiglas)
                    sSql = sSql & ",'ZZZ'"
                End If
                sSql = sSql & ",1"
                sSql = sSql & ",?"
                sSql = sSql & ",?"
                sSql = sSql & ")"

                'inserto Equipos
                Try
                    Dim comand As New Odbc.OdbcCommand(sSql, odbcMysql)
                    ' Bound in placeholder order: the cleaned name to nbEquipo, the raw country
                    ' code to abrEquipo and usrAlta to usrAlta; Pais was written as a literal
                    ' above.
                    AnadirParametros(comand, {Trim(Replace(Replace(nombre, "'", " "), "✓", "")), sSiglas, usrAlta})
                    comand.ExecuteNonQuery()
                Catch exc As Exception
                    MsgBox("sql = " & Trim(sSql) & ", Err: " & exc.ToString)
                    Exit Function
                End Try
            End If

            recordAccess = Nothing

            GetIdEquipoOlimpico = idEquipo

            ' A -1 here means GetNidEquipoNuevoMySql failed; the insert was already attempted with
            ' that id before this warning.
            If idEquipo = -1 Then
                MsgBox("GetIdEquipoOlimpico: -1!!!")
            End If

            Exit Function

        Catch exc As Exception
            MsgBox(exc.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Works like GetIdEquipoOlimpico but neither cleans the name nor calls PaisValido, so the code
    ''' is stored as given in both Pais and abrEquipo.
    ''' </summary>
    Public Function GetIdSeleccion(ByVal idDeporteGarbeto As Int16, ByVal nombre As String, ByVal sSiglas As String) As Integer
        Dim idEquipo As Integer, recordAccess As DataTable, sSql As String

        GetIdSeleccion = -1

        Try
            sSql = "SELECT * FROM Equipos "
            sSql = sSql & " WHERE idDeporte = " & Trim(idDeporteGarbeto)
            sSql = sSql & " AND UCASE(nbEquipo) = ?"
            sSql = sSql & " AND Pais = ?"

            recordAccess = New DataTable()
            Try
                Dim mysqlAdapter As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
                ' The lookup compares the upper-cased name and code, while the insert below stores
                ' them exactly as passed.
                AnadirParametros(mysqlAdapter.SelectCommand, {UCase(nombre), UCase(sSiglas)})
                mysqlAdapter.Fill(recordAccess)
                mysqlAdapter.Dispose()
            Catch exc As Exception
                MsgBox(", sqltmp = " & sSql & ". Err: " & exc.ToString)
                Exit Function
            End Try

            If recordAccess.Rows.Count > 0 Then
                'está en la tabla Equipos
                idEquipo = recordAccess.Rows(0).Item("idEquipo")
            Else
                'No está en la tabla Equipos
                sSql = "INSERT INTO Equipos  ("
                sSql = sSql & "idEquipo"
                sSql = sSql & ",nbEquipo"
                sSql = sSql & ",idDeporte"
                sSql = sSql & ",idTipoEquipo"
                sSql = sSql & ",Pais"
                sSql = sSql & ",Division"
                sSql = sSql & ",abrEquipo"
                sSql = sSql & ",usrAlta"
                sSql = sSql & ") VALUES ("
                usrAlta = sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & usuario & "-" & Maquina
                idEquipo = GetNidEquipoNuevoMySql(idDeporteGarbeto)
                sSql = sSql & Trim(idEquipo)
                sSql = sSql & ",?"
                sSql = sSql & "," & Trim(idDeporteGarbeto)
                sSql = sSql & ",2"
                sSql = sSql & ",?"
                sSql = sSql & ",1"
                sSql = sSql & ",?"
                sSql = sSql & ",?"
                sSql = sSql & ")"

                'inserto Equipos
                Try
                    Dim comand As New Odbc.OdbcCommand(sSql, odbcMysql)
                    ' The four values fill the placeholders in order: nbEquipo, Pais, abrEquipo
                    ' and usrAlta.
                    AnadirParametros(comand, {nombre, sSiglas, sSiglas, usrAlta})
                    comand.ExecuteNonQuery()
                Catch exc As Exception
                    MsgBox("sql = " & Trim(sSql) & ", Err: " & exc.ToString)
                    Exit Function
                End Try
            End If

            recordAccess = Nothing

            GetIdSeleccion = idEquipo

            If idEquipo = -1 Then
                MsgBox("-1")
            End If

            Exit Function

        Catch exc As Exception
            MsgBox(exc.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the first Paises row for the code has an nbPais equal to
    ''' nbDeportista, ignoring case. An unknown code or a failed query returns False, the function's
    ''' default value.
    ''' </summary>
    Public Function CheckIfDeportistaSeleccion(ByVal nbDeportista As String, ByVal sSiglas As String) As Boolean
        Dim recordAccess As DataTable, sSql As String
        Dim bRet As Boolean = False

        sSql = "SELECT * FROM Paises "
        sSql = sSql & " WHERE Pais = ?"

        recordAccess = New DataTable()
        Try
            Dim mysqlAdapter As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            AnadirParametros(mysqlAdapter.SelectCommand, {sSiglas})
            mysqlAdapter.Fill(recordAccess)
            mysqlAdapter.Dispose()
        Catch exc As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & exc.ToString)
            Exit Function
        End Try

        If recordAccess.Rows.Count > 0 Then
            With recordAccess.Rows(0)
                ' The ! operator reads the row's nbPais column by name.
                If UCase(!nbPais) = UCase(nbDeportista) Then
                    bRet = True
                End If
            End With
        End If
        recordAccess = Nothing

        CheckIfDeportistaSeleccion = bRet
    End Function

    ''' <summary>
    ''' Maps a calendar entry id to its idPruebaUnico. Returns 0 when no row matches, and also when
    ''' the query fails, because Exit Function leaves the function's default value.
    ''' </summary>
    Public Function GetIdSubPruebaUsingIdCalendarioPruebas(ByVal idAgendaCalendarioPruebas As Integer) As Integer
        Dim recordAccess As DataTable, sSql As String
        Dim idRet As Integer = 0

        sSql = "SELECT idPruebaUnico FROM CalendarioPruebas WHERE id = " & Trim(idAgendaCalendarioPruebas)

        recordAccess = New DataTable()
        Try
            Dim mysqlAdapter As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            mysqlAdapter.Fill(recordAccess)
            mysqlAdapter.Dispose()
        Catch exc As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & exc.ToString)
            Exit Function
        End Try

        If (recordAccess.Rows.Count > 0) Then
            idRet = recordAccess.Rows(0).Item("idPruebaUnico")
        End If

        recordAccess = Nothing

        GetIdSubPruebaUsingIdCalendarioPruebas = idRet
    End Function

    ''' <summary>
    ''' Appends "#0#0" to the trimmed nbPrueba of every calendar entry of competitions 11017 and
    ''' 11006, so "Final" becomes "Final#0#0". Nothing checks for an existing suffix, so a second
    ''' run gives "Final#0#0#0#0". Each update is separate, so a failure stops the loop and keeps
    ''' the rows already changed.
    ''' </summary>
    Public Sub AnadirEstadioSerieCompeAntiguas()
        Dim iCont As Integer, sSql As String, recordAccess As DataTable

        sSql = "SELECT * FROM CalendarioPruebas WHERE idCompe = 11017 OR idCompe = 11006"

        recordAccess = New DataTable()
        Try
            Dim mysqlAdapter As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            mysqlAdapter.Fill(recordAccess)
            mysqlAdapter.Dispose()
        Catch exc As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & exc.ToString)
            Exit Sub
        End Try

        For iCont = 0 To recordAccess.Rows.Count - 1
            ' FormatMysqlText is applied to the whole new value, suffix included, because the
            ' value is embedded as a literal rather than bound.
            sSql = "UPDATE  CalendarioPruebas SET  nbPrueba='" & FormatMysqlText(Trim(recordAccess.Rows(iCont)("nbPrueba")) & "#0#0") & "'"
            sSql = sSql & " WHERE id = " & Trim(recordAccess.Rows(iCont)("id"))

            Try
                Dim comand As New Odbc.OdbcCommand(sSql, odbcMysql)
                comand.ExecuteNonQuery()
            Catch exc As Exception
                MsgBox("sql = " & Trim(sSql) & ", Err: " & exc.ToString)
                Exit Sub
            End Try
        Next

        recordAccess = Nothing
    End Sub

    ''' <summary>
    ''' Adds one string parameter per value, each named "?". ODBC binds them by position, so the
    ''' array's order and length must match the placeholders in the statement.
    ''' </summary>
    Private Sub AnadirParametros(ByVal comando As Odbc.OdbcCommand, ByVal valores As String())
        For Each valor As String In valores
            comando.Parameters.AddWithValue("?", valor)
        Next
    End Sub

End Module

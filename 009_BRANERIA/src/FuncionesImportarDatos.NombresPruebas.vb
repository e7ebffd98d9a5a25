' Copies localized names of events, phases, series and sports from in-memory language tables into
' the MySQL Conceptos table, using the shared odbcMysql connection. Each public routine calls
' CargarXMLsIdioma for the requested language and selects the rows with a positive id. For each
' row that has a name, it queries Conceptos by idTipo and idConcepto to choose between UPDATE and
' INSERT. Statements are built as text, with row values passed through TextoSql or
' FormatMysqlText, and run one at a time, so rows written before an error stay in the table. Any
' database error shows a message box and ends the routine.
Imports System.Data.Odbc

Partial Module FuncionesImportarDatos

    ''' <summary>
    ''' Event names go in as both abrConcepto and nbConcepto, taken from nbPrueba. nbConceptoING
    ''' gets nbPruebaING and idConceptoElvitra gets idDeporte, on both update and insert.
    ''' </summary>
    Public Sub GuardarNbPruebas(ByVal idIdioma As Integer, ByVal idTipo As Integer)

        ' Where holds, in turn, the DataTable filter, the existence query and the final UPDATE or
        ' INSERT text. Error messages show whichever of these it holds at the time.
        Dim Where As String
        Dim pruebas As DataTable

        Try
            Dim tbPruebas As DataTable

            Call CargarXMLsIdioma(idIdioma)
            tbPruebas = DsBaseIdiomasPruebasStats.Tables("IdiomasPruebasStats")
            ' The filter runs on the local DataTable, not on the database, and leaves out rows
            ' whose id is zero or below.
            Where = "idPrueba > 0"
            Dim rsPruebas() As DataRow = tbPruebas.Select(Where)

            For i As Short = 0 To rsPruebas.Count - 1

                ' A row with a null name is skipped entirely, so any existing Conceptos row for
                ' that id keeps its old values.
                If IsDBNull(rsPruebas(i)("nbPrueba")) Then Continue For

                'Comprobamos si es update o insert:
                Where = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(idTipo)) & " AND idConcepto = " & TextoSql(rsPruebas(i)("idPrueba"))
                ' A fresh table is made for each row, so the row count below reflects only this
                ' id's lookup.
                pruebas = New DataTable
                Try
                    Dim commandTmp As New Odbc.OdbcDataAdapter(Where, odbcMysql)
                    commandTmp.Fill(pruebas)
                    commandTmp.Dispose()
                Catch ex As Exception
                    ' A failed lookup stops the whole routine, and rows already written by earlier
                    ' passes are not undone.
                    MsgBox(", sqltmp = " & Where & ". Err: " & ex.ToString)
                    Exit Sub
                End Try

                ' Any match takes the UPDATE path, even several rows, and the UPDATE then changes
                ' every row with that idTipo and idConcepto.
                If pruebas.Rows.Count > 0 Then

                    Where = "UPDATE Conceptos SET "

                    Where = Where & "nbConcepto='" & FormatMysqlText(rsPruebas(i)("nbPrueba")) & "'"
                    Where = Where & ",abrConcepto='" & FormatMysqlText(rsPruebas(i)("nbPrueba")) & "'"
                    Where = Where & ",nbConceptoING='" & FormatMysqlText(rsPruebas(i)("nbPruebaING")) & "'"
                    ' idDeporte goes through TextoSql, so it is written as a trimmed, quoted
                    ' literal even though it fills an id column.
                    Where = Where & ",idConceptoElvitra=" & TextoSql(rsPruebas(i)("idDeporte"))

                    ' idTipo is written unquoted through CStr, while idConcepto is quoted by
                    ' TextoSql. For idTipo 4 and idPrueba 12 the clause reads idTipo = 4 AND
                    ' idConcepto = '12', provided FormatMysqlText leaves digits unchanged.
                    Where = Where & " WHERE idTipo = " & Trim(CStr(idTipo)) & " AND idConcepto = " & TextoSql(rsPruebas(i)("idPrueba"))

                Else

                    ' The column list and the VALUES list below must stay in the same order,
                    ' because each appended value fills the column at the same position.
                    Where = "INSERT INTO Conceptos ("
                    Where = Where & "idTipo"
                    Where = Where & ",idConcepto"
                    Where = Where & ",abrConcepto"
                    Where = Where & ",nbConcepto"
                    Where = Where & ",idConceptoElvitra"
                    Where = Where & ",nbConceptoGSM"
                    Where = Where & ",abrConceptoElvitra"
                    Where = Where & ",Where_In"
                    Where = Where & ",nbConceptoING"

                    Where = Where & ") VALUES ("
                    Where = Where & Trim(CStr(idTipo))
                    Where = Where & "," & TextoSql(rsPruebas(i)("idPrueba"))
                    Where = Where & ",'" & FormatMysqlText(rsPruebas(i)("nbPrueba")) & "'"
                    Where = Where & ",'" & FormatMysqlText(rsPruebas(i)("nbPrueba")) & "'"
                    Where = Where & "," & TextoSql(rsPruebas(i)("idDeporte"))
                    ' For events, nbConceptoGSM and abrConceptoElvitra are stored as empty
                    ' strings.
                    Where = Where & ",''"
                    Where = Where & ",''"
                    ' Where_In receives a fixed text note of which source fields fed which
                    ' columns. The code here never reads it back.
                    Where = Where & ",'" & "abrConcepto=nbPrueba,nbConcepto=nbPrueba,idConceptoElvitra = idDeporte" & "'" 'Where_In

                    ' Reading nbPruebaING inside Try lets the insert go ahead with an empty
                    ' English name when that value cannot be read. The UPDATE branch reads it
                    ' without this fallback, so an error there reaches the outer Catch and ends
                    ' the routine.
                    Try
                        Where = Where & ",'" & FormatMysqlText(rsPruebas(i)("nbPruebaING")) & "'"
                    Catch ex As Exception
                        Where = Where & ",''"
                    End Try

                    Where = Where & ")"

                End If

                Try
                    ' Using disposes the command as soon as the statement has run.
                    Using comando = New Odbc.OdbcCommand(Where, odbcMysql)
                        Call comando.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    MsgBox("sql = " & Trim(Where) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try
            Next

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Phase names: on update, abrConcepto gets nbFaseAbr and nbConcepto gets nbFase. On insert,
    ''' the row also records the event id and the season id.
    ''' </summary>
    Public Sub GuardarNbFasesStats(ByVal idIdioma As Integer, ByVal idTipo As Integer)

        Dim Where As String
        Dim fases As DataTable
        Dim idioma As String = ""

        Try
            Dim tbFases As DataTable

            ' Only idIdioma 0, 3, 5 and 8 map to a language name. Any other value leaves idioma
            ' empty, which only changes the Where_In note written on insert.
            Select Case idIdioma
                Case 0
                    idioma = "Castellano"
                Case 3
                    idioma = "Italiano"
                Case 5
                    idioma = "Aleman"
                Case 8
                    idioma = "Catalan"
            End Select
            Call CargarXMLsIdioma(idIdioma)
            tbFases = DsBaseIdiomasFasesStats.Tables("IdiomasFasesStats")
            Where = "idFase > 0"
            Dim rsFases() As DataRow = tbFases.Select(Where)

            For i As Short = 0 To rsFases.Count - 1

                ' A phase is skipped when its short name is null, even if the full name nbFase is
                ' present.
                If IsDBNull(rsFases(i)("nbFaseAbr")) Then Continue For

                'Comprobamos si es update o insert:
                Where = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(idTipo)) & " AND idConcepto = " & TextoSql(rsFases(i)("idFase"))
                fases = New DataTable
                Try
                    Dim commandTmp As New Odbc.OdbcDataAdapter(Where, odbcMysql)
                    commandTmp.Fill(fases)
                    commandTmp.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " & Where & ". Err: " & ex.ToString)
                    Exit Sub
                End Try

                ' The UPDATE below writes only the names and idConceptoElvitra, so the event and
                ' season ids stored at insert time are left as they were.
                If fases.Rows.Count > 0 Then

                    Where = "UPDATE Conceptos SET "
                    Where = Where & "nbConcepto='" & FormatMysqlText(rsFases(i)("nbFase")) & "'"
                    Where = Where & ",abrConcepto='" & FormatMysqlText(rsFases(i)("nbFaseAbr")) & "'"
                    Where = Where & ",nbConceptoING='" & FormatMysqlText(rsFases(i)("nbFaseING")) & "'"
                    Where = Where & ",idConceptoElvitra=" & TextoSql(rsFases(i)("idDeporte"))
                    Where = Where & " WHERE idTipo = " & Trim(CStr(idTipo)) & " AND idConcepto = " & TextoSql(rsFases(i)("idFase"))

                Else

                    Where = "INSERT INTO Conceptos ("
                    Where = Where & "idTipo"
                    Where = Where & ",idConcepto"
                    Where = Where & ",abrConcepto"
                    Where = Where & ",nbConcepto"
                    Where = Where & ",idConceptoElvitra"
                    Where = Where & ",nbConceptoGSM"
                    Where = Where & ",abrConceptoElvitra"
                    Where = Where & ",Where_In"
                    Where = Where & ",nbConceptoING"

                    Where = Where & ") VALUES ("
                    Where = Where & Trim(CStr(idTipo))
                    Where = Where & "," & TextoSql(rsFases(i)("idFase"))
                    Where = Where & ",'" & FormatMysqlText(rsFases(i)("nbFaseAbr")) & "'"
                    ' If nbFase cannot be read, the short name is used as nbConcepto so the insert
                    ' still has a value.
                    Try
                        Where = Where & ",'" & FormatMysqlText(rsFases(i)("nbFase")) & "'"
                    Catch ex As Exception
                        Where = Where & ",'" & FormatMysqlText(rsFases(i)("nbFaseAbr")) & "'"
                    End Try
                    Where = Where & "," & TextoSql(rsFases(i)("idDeporte"))
                    ' On insert, the event id goes into nbConceptoGSM and the season into
                    ' abrConceptoElvitra, matching the Where_In note.
                    Where = Where & "," & TextoSql(rsFases(i)("idPrueba"))
                    Try
                        ' idSeason is optional: if it cannot be read, abrConceptoElvitra gets an
                        ' empty string instead of failing the insert.
                        Where = Where & "," & TextoSql(rsFases(i)("idSeason"))
                    Catch ex As Exception
                        Where = Where & ",''"
                    End Try

                    ' The note records the language name, so for idIdioma 3 it begins
                    ' abrConcepto=Italiano. For an unmapped language it begins abrConcepto=
                    ' followed directly by a comma.
                    Where = Where & ",'" & FormatMysqlText("abrConcepto=" & idioma & ",abrConceptoElvitra=idSeason,nbConcepto=nbFase,idConceptoElvitra=idDeporte,nbConceptoGSM=idPrueba") & "'" 'Where_In
                    Try
                        Where = Where & ",'" & FormatMysqlText(rsFases(i)("nbFaseING")) & "'"
                    Catch ex As Exception
                        Where = Where & ",''"
                    End Try
                    Where = Where & ")"
                End If
                ' The lookup table is released once the UPDATE or INSERT branch has been chosen.
                fases = Nothing
                Try
                    Dim comando = New Odbc.OdbcCommand(Where, odbcMysql)
                    Call comando.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(Where) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try
            Next

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Upserts series keyed by (idTipo, idSerie). It uses the same layout as phases, but the phase
    ''' id goes into abrConceptoElvitra.
    ''' </summary>
    Public Sub GuardarNbSeries(ByVal idIdioma As Integer, ByVal idTipo As Integer)

        ' As in the other routines, Where moves from the DataTable filter to the lookup query to
        ' the write statement.
        Dim Where As String
        Dim series As DataTable
        Dim idioma As String = ""

        Try
            Dim tbSeries As DataTable

            Select Case idIdioma
                Case 0
                    idioma = "Castellano"
                Case 3
                    idioma = "Italiano"
                Case 5
                    idioma = "Aleman"
                Case 8
                    idioma = "Catalan"
            End Select
            'Primero les pasamos las series:
            Call CargarXMLsIdioma(idIdioma)
            tbSeries = DsBaseIdiomasSeriesStats.Tables("IdiomasSeriesStats")
            Where = "idSerie > 0"
            Dim rsSeries() As DataRow = tbSeries.Select(Where)

            For i As Short = 0 To rsSeries.Count - 1

                ' A series is skipped when nbSerieAbr is null; having nbSerie alone is not enough.
                If IsDBNull(rsSeries(i)("nbSerieAbr")) Then Continue For

                'Comprobamos si es update o insert:
                Where = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(idTipo)) & " AND idConcepto = " & TextoSql(rsSeries(i)("idSerie"))
                series = New DataTable
                Try
                    Dim commandTmp As New Odbc.OdbcDataAdapter(Where, odbcMysql)
                    commandTmp.Fill(series)
                    commandTmp.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " & Where & ". Err: " & ex.ToString)
                    Exit Sub
                End Try

                ' As with phases, the UPDATE writes only names and idConceptoElvitra, so the
                ' idPrueba and idFase stored on insert are kept.
                If series.Rows.Count > 0 Then

                    Where = "UPDATE Conceptos SET "
                    Where = Where & "nbConcepto='" & FormatMysqlText(rsSeries(i)("nbSerie")) & "'"
                    Where = Where & ",abrConcepto='" & FormatMysqlText(rsSeries(i)("nbSerieAbr")) & "'"
                    Where = Where & ",nbConceptoING='" & FormatMysqlText(rsSeries(i)("nbSerieING")) & "'"
                    Where = Where & ",idConceptoElvitra=" & TextoSql(rsSeries(i)("idDeporte"))
                    Where = Where & " WHERE idTipo = " & Trim(CStr(idTipo)) & " AND idConcepto = " & TextoSql(rsSeries(i)("idSerie"))

                Else

                    Where = "INSERT INTO Conceptos ("
                    Where = Where & "idTipo"
                    Where = Where & ",idConcepto"
                    Where = Where & ",abrConcepto"
                    Where = Where & ",nbConcepto"
                    Where = Where & ",idConceptoElvitra"
                    Where = Where & ",nbConceptoGSM"
                    Where = Where & ",abrConceptoElvitra"
                    Where = Where & ",Where_In"
                    Where = Where & ",nbConceptoING"

                    Where = Where & ") VALUES ("
                    Where = Where & Trim(CStr(idTipo))
                    Where = Where & "," & TextoSql(rsSeries(i)("idSerie"))
                    Where = Where & ",'" & FormatMysqlText(rsSeries(i)("nbSerieAbr")) & "'"

                    Try
                        ' If nbSerie cannot be read, the short name nbSerieAbr fills nbConcepto
                        ' instead.
                        Where = Where & ",'" & FormatMysqlText(rsSeries(i)("nbSerie")) & "'"
                    Catch ex As Exception
                        Where = Where & ",'" & FormatMysqlText(rsSeries(i)("nbSerieAbr")) & "'"
                    End Try

                    Where = Where & "," & TextoSql(rsSeries(i)("idDeporte"))

                    ' The event id goes into nbConceptoGSM, as it does for phases.
                    Where = Where & "," & TextoSql(rsSeries(i)("idPrueba"))
                    Try
                        ' If idFase cannot be read, abrConceptoElvitra is written as an empty
                        ' string.
                        Where = Where & "," & TextoSql(rsSeries(i)("idFase"))
                    Catch ex As Exception
                        Where = Where & ",''"
                    End Try

                    ' Unlike the phase routine, this note is appended without passing through
                    ' FormatMysqlText.
                    Where = Where & ",'" & "abrConcepto=" & idioma & ",abrConceptoElvitra=idFase,nbConcepto=nbSerie,idConceptoElvitra=idDeporte,nbConceptoGSM=idPrueba" & "'" 'Where_In
                    Try
                        ' The English name goes through TextoSql here, so it is also trimmed
                        ' before being quoted.
                        Where = Where & "," & TextoSql(rsSeries(i)("nbSerieING"))
                    Catch ex As Exception
                        Where = Where & ",''"
                    End Try

                    Where = Where & ")"

                End If
                series = Nothing

                Try
                    Dim comando = New Odbc.OdbcCommand(Where, odbcMysql)
                    Call comando.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(Where) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try
            Next

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sport names are keyed by the sport's own id, and no parent ids are written in either branch.
    ''' </summary>
    Public Sub GuardarNbDeportes(ByVal idIdioma As Integer, ByVal idTipo As Integer)

        'Guardamos en un registro de la tabla de conceptos de deportes en el idioma seleccionado:

        Dim Where As String
        Dim rstCnc As DataTable

        Try

            Dim i As Short
            Dim tbCnc As DataTable

            Call CargarXMLsIdioma(idIdioma)
            tbCnc = DsBaseIdiomasDeportes.Tables("IdiomasDeportes")
            Where = "idDeporte > 0"
            Dim rsCnc() As DataRow = tbCnc.Select(Where)

            For i = 0 To rsCnc.Count - 1

                If IsDBNull(rsCnc(i)("nbDeporte")) Then Continue For

                'Comprobamos que existe, si sí el update, si no el insert:
                Where = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(idTipo)) & " AND idConcepto = " & TextoSql(rsCnc(i)("idDeporte"))
                ' A new table is made for each sport, so an earlier sport's match cannot make this
                ' one look existing.
                rstCnc = New DataTable
                Try
                    Dim commandTmp As New Odbc.OdbcDataAdapter(Where, odbcMysql)
                    commandTmp.Fill(rstCnc)
                    commandTmp.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " & Where & ". Err: " & ex.ToString)
                    Exit Sub
                End Try

                If rstCnc.Rows.Count > 0 Then

                    Where = "UPDATE Conceptos SET "
                    Where = Where & "nbConcepto='" & FormatMysqlText(rsCnc(i)("nbDeporte")) & "'"
                    ' Updating a sport clears abrConcepto and Where_In and sets idConceptoElvitra to
                    ' 0, even if earlier values were there.
                    Where = Where & ",abrConcepto=''"
                    Where = Where & ",nbConceptoING='" & FormatMysqlText(rsCnc(i)("nbDeporteING")) & "'"
                    Where = Where & ",idConceptoElvitra=" & 0
                    Where = Where & ",Where_In=" & "''"
                    Where = Where & " WHERE idTipo = " & Trim(CStr(idTipo)) & " AND idConcepto = " & TextoSql(rsCnc(i)("idDeporte"))

                Else

                    Where = "INSERT INTO Conceptos ("
                    Where = Where & "idTipo"
                    Where = Where & ",idConcepto"
                    Where = Where & ",abrConcepto"
                    Where = Where & ",nbConcepto"
                    Where = Where & ",idConceptoElvitra"
                    Where = Where & ",nbConceptoGSM"
                    Where = Where & ",abrConceptoElvitra"
                    Where = Where & ",Where_In"
                    Where = Where & ",nbConceptoING"

                    Where = Where & ") VALUES ("
                    Where = Where & Trim(CStr(idTipo))
                    Where = Where & "," & TextoSql(rsCnc(i)("idDeporte"))
                    ' New sports get an empty abrConcepto, so only nbConcepto and nbConceptoING
                    ' carry names.
                    Where = Where & ",''"

                    ' If nbDeporte cannot be read, the sport is inserted with an empty nbConcepto
                    ' rather than being skipped.
                    Try
                        Where = Where & ",'" & FormatMysqlText(rsCnc(i)("nbDeporte")) & "'"
                    Catch ex As Exception
                        Where = Where & ",''"
                    End Try

                    ' New sports get -1 in idConceptoElvitra, while updated sports get 0 (see above).
                    Where = Where & ",-1"
                    ' These three empties fill nbConceptoGSM, abrConceptoElvitra and Where_In, in
                    ' that column order.
                    Where = Where & ",''"
                    Where = Where & ",''"
                    Where = Where & ",''"
                    Try
                        Where = Where & ",'" & FormatMysqlText(rsCnc(i)("nbDeporteING")) & "'"
                    Catch ex As Exception
                        Where = Where & ",''"
                    End Try

                    Where = Where & ")"

                End If

                Try
                    Dim comando = New Odbc.OdbcCommand(Where, odbcMysql)
                    Call comando.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(Where) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try
                ' The lookup table is cleared only after the statement succeeds, because an error
                ' exits before this line.
                rstCnc = Nothing

            Next

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Turns any value into a quoted SQL literal: it is trimmed, passed through FormatMysqlText and
    ''' wrapped in single quotes. Every dataset id goes through here, so ids are sent to MySQL as
    ''' quoted text, for example 12 becomes '12' if FormatMysqlText leaves it unchanged.
    ''' </summary>
    Private Function TextoSql(ByVal valor As Object) As String
        Return "'" & FormatMysqlText(Trim(valor)) & "'"
    End Function

End Module

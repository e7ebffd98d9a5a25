' Copies one competition's ClasificacionPruebas rows with idClf 10001 onto another competition,
' loads sport concepts into ConceptosDeportes from an in-memory table, looks up a
' CalendarioPruebas id, and deletes Noticias rows of one section for a competition. It also fills
' blank phase and series abbreviations in the loaded language datasets and writes them back to
' XML. Every query runs on the shared odbcMysql connection, with values concatenated into the SQL
' text. On a database error the routines show the statement and the exception in a MsgBox, and
' most of them stop at that point.
Imports System.Data.Odbc
Partial Module FuncionesImportarDatos

    ''' <summary>
    ''' Each INSERT is built from the columns that SELECT * returns, so the copy follows the table's
    ''' current column set. Every value is copied as it is except idCompe, which becomes the
    ''' destination; for example, a row read with idCompe 3 and copied to 7 is inserted with 7.
    ''' </summary>
    Public Sub CopiarMedallero(ByVal idCompeOri As Integer, ByVal idCompeDest As Integer)
        Dim sql_tmp As String, sqlFields As String, sqlValues As String
        Dim DtbTmp As DataTable
        Dim regtmp As Integer, idx As Integer

        sql_tmp = "SELECT * FROM ClasificacionPruebas" _
                & " WHERE idClf = " & Trim(CStr(10001)) _
                & " AND idCompe = " & Trim(CStr(idCompeOri))

        DtbTmp = New DataTable
        Try
            ' If the read fails the routine exits before the DELETE, so the destination rows stay
            ' untouched.
            Dim adp As New OdbcDataAdapter(sql_tmp, odbcMysql)
            adp.Fill(DtbTmp)
            adp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql_tmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        '   Borramos el medallero de la competicion de destino
        sql_tmp = "DELETE  FROM ClasificacionPruebas" _
                & " WHERE idClf = " & Trim(CStr(10001)) _
                & " AND idCompe = " & Trim(CStr(idCompeDest))

        ' The source rows are read before the destination rows are deleted, so if any insert
        ' below fails, the destination is left with only some rows copied.
        Try
            Dim cmd As New Odbc.OdbcCommand(sql_tmp, odbcMysql)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sql_tmp) & ", Err:       " & ex.ToString)
            Exit Sub
        End Try

        ' Copying a competition onto itself writes back the rows read before the delete.
        For regtmp = 0 To DtbTmp.Rows.Count - 1
            sqlValues = ""
            sqlFields = ""

            ' Each column name and its value are appended in the same pass, which keeps the field
            ' list and the value list aligned by position; a comma is added only once a list is
            ' non-empty.
            For idx = 0 To DtbTmp.Columns.Count - 1

                If sqlFields <> "" Then sqlFields = sqlFields & ","
                sqlFields = sqlFields & DtbTmp.Columns(idx).ColumnName
                If sqlValues <> "" Then sqlValues = sqlValues & ","

                If DtbTmp.Columns(idx).ColumnName <> "idCompe" Then
                    ' Nulls are written as NULL; string columns are quoted and passed through
                    ' FormatMysqlText, dates are quoted, and all other values are written as their
                    ' invariant text form.
                    If IsDBNull(DtbTmp.Rows(regtmp)(idx)) Then
                        sqlValues = sqlValues & "NULL"
                    ElseIf DtbTmp.Columns(idx).DataType Is System.Type.GetType("System.String") Then
                        sqlValues = sqlValues & "'" & FormatMysqlText(CStr(DtbTmp.Rows(regtmp)(idx))) & "'"
                    ElseIf TypeOf DtbTmp.Rows(regtmp)(idx) Is Date Then
                        sqlValues = sqlValues & "'" & CDate(DtbTmp.Rows(regtmp)(idx)).ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'"
                    Else
                        ' Invariant culture keeps a number such as 2.5 written with a dot whatever
                        ' the machine's regional settings are.
                        sqlValues = sqlValues & Trim(Convert.ToString(DtbTmp.Rows(regtmp)(idx), Globalization.CultureInfo.InvariantCulture))
                    End If
                Else
                    sqlValues = sqlValues & Trim(CStr(idCompeDest))
                End If

            Next idx

            sql_tmp = " INSERT INTO ClasificacionPruebas" _
                    & " (" & sqlFields & ")" _
                    & " VALUES (" & sqlValues & ")"

            ' The first failing INSERT shows its full SQL text and ends the routine without trying
            ' the remaining rows.
            Try
                Dim cmd As New Odbc.OdbcCommand(sql_tmp, odbcMysql)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sql_tmp) & ", Err:       " & ex.ToString)
                Exit Sub
            End Try

        Next regtmp

        DtbTmp = Nothing

    End Sub

    ''' <summary>
    ''' Selects the IdiomasRes rows with idDeporte above 0 and inserts each one with idTipo 94,
    ''' idRes as idConcepto, and nbRes as the quoted name. When nothing matches, UBound of the empty
    ''' array is -1 and the loop does not run.
    ''' </summary>
    Public Sub ImportarResultadosDeportes()

        Dim DtsBaseTmp As DataSet
        Dim DtbTmp As DataTable
        Dim drow() As DataRow
        Dim regtmp As Integer
        Dim sqlText As String

        Try

            DtsBaseTmp = DsBaseIdiomasRes
            DtbTmp = DtsBaseTmp.Tables("IdiomasRes")
            sqlText = "idDeporte > 0"
            drow = DtbTmp.Select(sqlText)

            For regtmp = 0 To UBound(drow)

                sqlText = "INSERT INTO ConceptosDeportes ("
                sqlText = sqlText & "idTipo"
                sqlText = sqlText & ",idConcepto"
                sqlText = sqlText & ",nbConcepto"
                sqlText = sqlText & ",idDeporte"
                sqlText = sqlText & ") VALUES ("

                sqlText = sqlText & Trim(CStr(94))
                ' A DBNull in idRes, nbRes or idDeporte makes CStr throw here, outside the inner
                ' Try, so the outer handler reports it and no later rows are inserted.
                sqlText = sqlText & "," & Trim(CStr(drow(regtmp)("idRes")))
                sqlText = sqlText & ",'" & FormatMysqlText(CStr(drow(regtmp)("nbRes"))) & "'"
                sqlText = sqlText & "," & Trim(CStr(drow(regtmp)("idDeporte")))
                sqlText = sqlText & ")"

                Try
                    Dim cmd As New Odbc.OdbcCommand(sqlText, odbcMysql)
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sqlText) & ", Err:       " & ex.ToString)
                    Exit Sub
                End Try

            Next regtmp

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the id of the CalendarioPruebas row that matches the competition, the test, Jornada
    ''' equal to idFase and Orden equal to idSerie. It returns 0 both when no row matches and when
    ''' the query fails, so callers cannot tell those cases apart.
    ''' </summary>
    Public Function GetIdAgenda(ByVal idCompe As Integer, ByVal idPrueba As Integer _
                              , ByVal idFase As Integer, ByVal idSerie As Integer) As Integer

        Dim sql_tmp As String
        Dim DtbTmp As DataTable

        GetIdAgenda = 0

        sql_tmp = "SELECT id FROM CalendarioPruebas" _
                & " WHERE idCompe = " & Trim(CStr(idCompe))
        sql_tmp = sql_tmp _
                 & " AND idPrueba = " & Trim(CStr(idPrueba)) _
                 & " AND Jornada = " & Trim(CStr(idFase)) _
                 & " AND Orden = " & Trim(CStr(idSerie))
        DtbTmp = New DataTable
        Try
            Dim adp As New OdbcDataAdapter(sql_tmp, odbcMysql)
            adp.Fill(DtbTmp)
            adp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql_tmp & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If DtbTmp.Rows.Count > 0 Then
            ' With several matches only the first returned row is used; there is no ORDER BY, so
            ' that row is whatever the server returns first.
            GetIdAgenda = CInt(DtbTmp.Rows(0)("id"))
        End If

        DtbTmp = Nothing

    End Function

    ''' <summary>
    ''' Deletes this competition's Noticias rows in section 7000. An error is only displayed and not
    ''' rethrown, so the caller carries on, and deleting zero rows is not an error.
    ''' </summary>
    Public Sub BorrarResultadosUnaCompe(ByVal idCompe As Integer)

        Dim sql_tmp As String

        sql_tmp = "DELETE  FROM Noticias" _
                & " WHERE idSeccion = " & Trim(CStr(7000)) _
                & " AND idCompe = " & Trim(CStr(idCompe))

        Try
            Dim cmd As New Odbc.OdbcCommand(sql_tmp, odbcMysql)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sql_tmp) & ", Err:       " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Same as the routine above but for section 5000.
    ''' </summary>
    Public Sub BorrarDirectosUnaCompe(ByVal idCompe As Integer)

        Dim sql_tmp As String

        sql_tmp = "DELETE  FROM Noticias" _
                & " WHERE idSeccion = " & Trim(CStr(5000)) _
                & " AND idCompe = " & Trim(CStr(idCompe))

        Try
            Dim cmd As New Odbc.OdbcCommand(sql_tmp, odbcMysql)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sql_tmp) & ", Err:       " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Reloads the language XMLs, then gives each phase and series row an abbreviation. When the
    ''' abbreviation is null or only whitespace, the English name is copied into it. Each whole
    ''' dataset is then written back, including rows the filter skipped, which are left unchanged.
    ''' </summary>
    Public Sub CorregirFasesVacias(ByVal idIdioma As Integer)

        Dim rowFase() As DataRow, rowSerie() As DataRow
        Dim sqlText As String
        Dim idx As Short, numRegs As Short, fich As String

        Try

            '   Cargamos los xml del idioma
            CargarXMLsIdioma(idIdioma)

            '   Fases
            sqlText = "idFase > 0"
            rowFase = DsBaseIdiomasFasesStats.Tables("IdiomasFasesStats").Select(sqlText)
            ' Count minus one is the last index, so an empty selection gives -1 and the loop is
            ' skipped.
            numRegs = CShort(rowFase.Count - 1)
            For idx = 0 To numRegs
                If Not IsDBNull(rowFase(idx)("nbFaseAbr")) Then
                    If Trim(CStr(rowFase(idx)("nbFaseAbr"))) = "" Then rowFase(idx)("nbFaseAbr") = rowFase(idx)("nbFaseING")
                Else
                    rowFase(idx)("nbFaseAbr") = rowFase(idx)("nbFaseING")
                End If
            Next idx
            fich = "c:\Drasara\Config\"
            ' The language id is padded to two digits, so idIdioma 3 produces
            ' IDM_OLIMPICOS_FASES_STATS_03.Xml.
            fich = fich & "\IDM_OLIMPICOS_FASES_STATS_" & String.Format("{0:00}", idIdioma) & ".Xml"
            ' The phase file is written before the series are processed, so a failure in the
            ' series step leaves the phase file already saved.
            DsBaseIdiomasFasesStats.WriteXml(fich)

            '   Series
            sqlText = "idSerie > 0"
            rowSerie = DsBaseIdiomasSeriesStats.Tables("IdiomasSeriesStats").Select(sqlText)
            numRegs = CShort(rowSerie.Count - 1)
            For idx = 0 To numRegs
                If Not IsDBNull(rowSerie(idx)("nbSerieAbr")) Then
                    ' Uses the same rule as for phases: a blank or null nbSerieAbr is replaced by
                    ' nbSerieING.
                    If Trim(CStr(rowSerie(idx)("nbSerieAbr"))) = "" Then rowSerie(idx)("nbSerieAbr") = rowSerie(idx)("nbSerieING")
                Else
                    rowSerie(idx)("nbSerieAbr") = rowSerie(idx)("nbSerieING")
                End If
            Next idx
            fich = "c:\Drasara\Config\"
            fich = fich & "\IDM_OLIMPICOS_SERIES_STATS_" & String.Format("{0:00}", idIdioma) & ".Xml"
            DsBaseIdiomasSeriesStats.WriteXml(fich)

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

End Module

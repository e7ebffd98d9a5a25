' Copies sets of rows in the Noticias and ClasificacionPruebas tables from one idCompe to another,
' over the shared ODBC connection odbcMysql. Each Copiar method runs three steps in a fixed order:
' it deletes the destination's rows for a fixed idSeccion or idClf number, reads the source's rows
' into a DataTable, then builds and runs one INSERT per source row. In each INSERT idCompe is
' rewritten, and in two methods FechaCreacion is rewritten too. Column lists come from the
' DataTable, so each INSERT follows whatever columns SELECT * returns. Any failing statement shows
' a MsgBox and ends the method, and the statements already run stay in effect.
Imports System.Data.Odbc
Imports System.Globalization

Partial Module FuncionesImportarDatos
    ''' <summary>
    ''' Replaces the idSeccion 3000 rows of idCompeDest with copies of the idSeccion 3000 rows of
    ''' idCompeOri. The delete runs before the read, so if both ids are equal the source rows are
    ''' deleted first and the SELECT finds nothing to copy.
    ''' </summary>
    Public Sub CopiarCalendarioDeportes(idCompeOri As Integer, idCompeDest As Integer)
        Dim sqltmp As String

        ' Trim on an Integer converts it to text, so Trim(3000) gives "3000" for the
        ' concatenation.
        sqltmp = "DELETE  FROM Noticias WHERE idSeccion = " & Trim(3000)
        sqltmp &= " AND idCompe = " & Trim(idCompeDest)
        Try
            ' The command runs on the module-level connection odbcMysql as it is; this method
            ' neither opens nor closes it.
            Dim cmd As OdbcCommand = New OdbcCommand(sqltmp, odbcMysql)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqltmp) & ", Err:       " & ex.ToString)
            ' Returning here skips the read and every insert, so a failed delete copies nothing.
            Exit Sub
        End Try

        sqltmp = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(3000)
        sqltmp &= " AND idCompe = " & Trim(idCompeOri)

        Dim Tbl_tmp As DataTable = New DataTable
        Try
            Dim Adap As OdbcDataAdapter = New OdbcDataAdapter(sqltmp, odbcMysql)
            ' Fill creates the table's columns from the result set. Their names and DataType
            ' values are what drive the INSERT text built below.
            Adap.Fill(Tbl_tmp)
            Adap.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            ' The destination rows are already deleted at this point, so a failed read leaves the
            ' destination with none of these rows.
            Exit Sub
        End Try

        Dim i, j As Integer
        Dim sqlcampos As String, sqlvalores As String
        ' With zero source rows the loop body never runs, and the only effect of the method is the
        ' deletion.
        For i = 0 To Tbl_tmp.Rows.Count - 1
            ' Both lists are cleared for each row, so every row gets its own complete INSERT.
            sqlvalores = "" : sqlcampos = ""
            For j = 0 To Tbl_tmp.Columns.Count - 1
                ' idNoticia is left out of both the column list and the value list, so the copy
                ' does not carry the source row's idNoticia value.
                If Tbl_tmp.Columns(j).ColumnName <> "idNoticia" Then
                    ' A comma goes before every item except the first, so columns Titulo and
                    ' idCompe give "Titulo,idCompe". Both lists grow together, so each value sits
                    ' at the same position as its column.
                    If sqlcampos <> "" Then sqlcampos &= ","
                    sqlcampos &= Tbl_tmp.Columns(j).ColumnName
                    If sqlvalores <> "" Then sqlvalores &= ","
                    ' idCompe is the one column whose value is replaced instead of copied.
                    If Tbl_tmp.Columns(j).ColumnName <> "idCompe" Then
                        ' Only non-null String values are quoted and passed through FormatMysqlText.
                        ' Every other value is written by FormatoValorSql as an invariant-culture
                        ' literal, or NULL.
                        If Tbl_tmp.Columns(j).DataType Is System.Type.GetType("System.String") AndAlso Not IsDBNull(Tbl_tmp.Rows(i).Item(j)) Then
                            sqlvalores &= "'" & FormatMysqlText(Tbl_tmp.Rows(i).Item(j)) & "'"
                        Else
                            sqlvalores &= FormatoValorSql(Tbl_tmp.Rows(i).Item(j))
                        End If
                    Else
                        ' For example, idCompeDest = 12 appends the unquoted text 12.
                        sqlvalores &= Trim(idCompeDest)
                    End If
                End If
            Next

            ' For example, this builds " INSERT INTO Noticias (Titulo,idCompe) VALUES ('abc',12)".
            sqltmp = " INSERT INTO Noticias (" & sqlcampos & ") VALUES (" & sqlvalores & ")"
            Try
                Dim cmd As OdbcCommand = New OdbcCommand(sqltmp, odbcMysql)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) & ", Err:       " & ex.ToString)
                ' A failing insert ends the loop. Rows inserted before it stay, and later source
                ' rows are not copied.
                Exit Sub
            End Try

        Next

        ' Drops the reference to the filled table once every row has been handled.
        Tbl_tmp = Nothing

    End Sub
    ''' <summary>
    ''' Works like CopiarCalendarioDeportes for idSeccion 5000, but it also limits the rows to
    ''' FechaCreacion equal to idAgendaOld and gives the copies FechaCreacion equal to idAgendaNew.
    ''' </summary>
    Public Sub CopiarResultados(idCompeOri As Integer, idCompeDest As Integer, idAgendaOld As Integer, idAgendaNew As Integer)
        Dim sqltmp As String

        sqltmp = "DELETE  FROM Noticias WHERE idSeccion = " & Trim(5000)
        sqltmp &= " AND idCompe = " & Trim(idCompeDest)
        ' The integer is compared as quoted text: idAgendaOld = 42 adds " AND FechaCreacion='42'".
        ' The delete at the destination matches the old value, not idAgendaNew, so destination
        ' rows that already carry idAgendaNew are kept.
        sqltmp &= " AND FechaCreacion='" & Trim(idAgendaOld) & "'"

        Try
            Dim cmd As OdbcCommand = New OdbcCommand(sqltmp, odbcMysql)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqltmp) & ", Err:       " & ex.ToString)
            Exit Sub
        End Try

        sqltmp = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(5000)
        sqltmp &= " AND idCompe = " & Trim(idCompeOri)
        ' The same FechaCreacion filter is applied to the source, so only rows under idAgendaOld
        ' are copied.
        sqltmp &= " AND FechaCreacion='" & Trim(idAgendaOld) & "'"

        Dim Tbl_tmp As DataTable = New DataTable
        Try
            Dim Adap As OdbcDataAdapter = New OdbcDataAdapter(sqltmp, odbcMysql)
            Adap.Fill(Tbl_tmp)
            Adap.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        Dim i, j As Integer
        Dim sqlcampos As String, sqlvalores As String
        For i = 0 To Tbl_tmp.Rows.Count - 1
            sqlvalores = "" : sqlcampos = ""
            For j = 0 To Tbl_tmp.Columns.Count - 1
                If Tbl_tmp.Columns(j).ColumnName <> "idNoticia" Then
                    If sqlcampos <> "" Then sqlcampos &= ","
                    sqlcampos &= Tbl_tmp.Columns(j).ColumnName
                    If sqlvalores <> "" Then sqlvalores &= ","
                    ' Two columns get new values and every other column keeps the source value.
                    ' The idNoticia check above runs first, so idNoticia never reaches this
                    ' Select.
                    Select Case Tbl_tmp.Columns(j).ColumnName
                        Case "idCompe" : sqlvalores &= Trim(idCompeDest)
                        ' idAgendaNew = 43 writes '43' into FechaCreacion, whatever the source row
                        ' held.
                        Case "FechaCreacion" : sqlvalores &= "'" & Trim(idAgendaNew) & "'"
                        Case Else
                            If Tbl_tmp.Columns(j).DataType Is System.Type.GetType("System.String") AndAlso Not IsDBNull(Tbl_tmp.Rows(i).Item(j)) Then
                                sqlvalores &= "'" & FormatMysqlText(Tbl_tmp.Rows(i).Item(j)) & "'"
                            Else
                                sqlvalores &= FormatoValorSql(Tbl_tmp.Rows(i).Item(j))
                            End If
                    End Select

                End If
            Next

            sqltmp = " INSERT INTO Noticias (" & sqlcampos & ") VALUES (" & sqlvalores & ")"
            Try
                Dim cmd As OdbcCommand = New OdbcCommand(sqltmp, odbcMysql)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) & ", Err:       " & ex.ToString)
                Exit Sub
            End Try

        Next

        Tbl_tmp = Nothing

    End Sub
    ''' <summary>
    ''' Same delete-read-insert sequence as CopiarCalendarioDeportes, applied to the idSeccion 7001
    ''' rows.
    ''' </summary>
    Public Sub CopiarTitulares(idCompeOri As Integer, idCompeDest As Integer)
        Dim sqltmp As String

        sqltmp = "DELETE  FROM Noticias WHERE idSeccion = " & Trim(7001)
        sqltmp &= " AND idCompe = " & Trim(idCompeDest)

        Try
            Dim cmd As OdbcCommand = New OdbcCommand(sqltmp, odbcMysql)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqltmp) & ", Err:       " & ex.ToString)
            Exit Sub
        End Try

        sqltmp = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(7001)
        sqltmp &= " AND idCompe = " & Trim(idCompeOri)

        Dim Tbl_tmp As DataTable = New DataTable
        Try
            Dim Adap As OdbcDataAdapter = New OdbcDataAdapter(sqltmp, odbcMysql)
            Adap.Fill(Tbl_tmp)
            Adap.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        Dim i, j As Integer
        Dim sqlcampos As String, sqlvalores As String
        For i = 0 To Tbl_tmp.Rows.Count - 1
            sqlvalores = "" : sqlcampos = ""
            For j = 0 To Tbl_tmp.Columns.Count - 1
                If Tbl_tmp.Columns(j).ColumnName <> "idNoticia" Then
                    If sqlcampos <> "" Then sqlcampos &= ","
                    sqlcampos &= Tbl_tmp.Columns(j).ColumnName
                    If sqlvalores <> "" Then sqlvalores &= ","
                    If Tbl_tmp.Columns(j).ColumnName <> "idCompe" Then
                        If Tbl_tmp.Columns(j).DataType Is System.Type.GetType("System.String") AndAlso Not IsDBNull(Tbl_tmp.Rows(i).Item(j)) Then
                            sqlvalores &= "'" & FormatMysqlText(Tbl_tmp.Rows(i).Item(j)) & "'"
                        Else
                            sqlvalores &= FormatoValorSql(Tbl_tmp.Rows(i).Item(j))
                        End If
                    Else
                        sqlvalores &= Trim(idCompeDest)
                    End If
                End If
            Next

            sqltmp = " INSERT INTO Noticias (" & sqlcampos & ") VALUES (" & sqlvalores & ")"
            Try
                Dim cmd As OdbcCommand = New OdbcCommand(sqltmp, odbcMysql)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) & ", Err:       " & ex.ToString)
                Exit Sub
            End Try

        Next

        Tbl_tmp = Nothing

    End Sub

    ''' <summary>
    ''' Same delete-read-insert sequence as CopiarCalendarioDeportes, applied to the idSeccion 7002
    ''' rows.
    ''' </summary>
    Public Sub CopiarUltimaHora(idCompeOri As Integer, idCompeDest As Integer)
        Dim sqltmp As String

        sqltmp = "DELETE  FROM Noticias WHERE idSeccion = " & Trim(7002)
        sqltmp &= " AND idCompe = " & Trim(idCompeDest)

        Try
            Dim cmd As OdbcCommand = New OdbcCommand(sqltmp, odbcMysql)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqltmp) & ", Err:       " & ex.ToString)
            Exit Sub
        End Try

        sqltmp = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(7002)
        sqltmp &= " AND idCompe = " & Trim(idCompeOri)

        Dim Tbl_tmp As DataTable = New DataTable
        Try
            Dim Adap As OdbcDataAdapter = New OdbcDataAdapter(sqltmp, odbcMysql)
            Adap.Fill(Tbl_tmp)
            Adap.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        Dim i, j As Integer
        Dim sqlcampos As String, sqlvalores As String
        For i = 0 To Tbl_tmp.Rows.Count - 1
            sqlvalores = "" : sqlcampos = ""
            For j = 0 To Tbl_tmp.Columns.Count - 1
                If Tbl_tmp.Columns(j).ColumnName <> "idNoticia" Then
                    If sqlcampos <> "" Then sqlcampos &= ","
                    sqlcampos &= Tbl_tmp.Columns(j).ColumnName
                    If sqlvalores <> "" Then sqlvalores &= ","
                    If Tbl_tmp.Columns(j).ColumnName <> "idCompe" Then
                        If Tbl_tmp.Columns(j).DataType Is System.Type.GetType("System.String") AndAlso Not IsDBNull(Tbl_tmp.Rows(i).Item(j)) Then
                            sqlvalores &= "'" & FormatMysqlText(Tbl_tmp.Rows(i).Item(j)) & "'"
                        Else
                            sqlvalores &= FormatoValorSql(Tbl_tmp.Rows(i).Item(j))
                        End If
                    Else
                        sqlvalores &= Trim(idCompeDest)
                    End If
                End If
            Next

            sqltmp = " INSERT INTO Noticias (" & sqlcampos & ") VALUES (" & sqlvalores & ")"
            Try
                Dim cmd As OdbcCommand = New OdbcCommand(sqltmp, odbcMysql)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) & ", Err:       " & ex.ToString)
                Exit Sub
            End Try

        Next

        Tbl_tmp = Nothing

    End Sub
    ''' <summary>
    ''' Same steps as CopiarResultados, applied to the idSeccion 7000 rows. The extra spaces around
    ''' "=" in the FechaCreacion condition do not change the SQL's meaning.
    ''' </summary>
    Public Sub CopiarDirectos(idCompeOri As Integer, idCompeDest As Integer, idAgendaOld As Integer, idAgendaNew As Integer)
        Dim sqltmp As String

        sqltmp = "DELETE  FROM Noticias WHERE idSeccion = " & Trim(7000)
        sqltmp &= " AND idCompe = " & Trim(idCompeDest)
        ' As in CopiarResultados, only destination rows under the old agenda value are removed
        ' before the copies under the new value are inserted.
        sqltmp &= " AND FechaCreacion = '" & Trim(idAgendaOld) & "'"

        Try
            Dim cmd As OdbcCommand = New OdbcCommand(sqltmp, odbcMysql)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqltmp) & ", Err:       " & ex.ToString)
            Exit Sub
        End Try

        sqltmp = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(7000)
        sqltmp &= " AND idCompe = " & Trim(idCompeOri)
        sqltmp &= " AND FechaCreacion = '" & Trim(idAgendaOld) & "'"

        Dim Tbl_tmp As DataTable = New DataTable
        Try
            Dim Adap As OdbcDataAdapter = New OdbcDataAdapter(sqltmp, odbcMysql)
            Adap.Fill(Tbl_tmp)
            Adap.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        Dim i, j As Integer
        Dim sqlcampos As String, sqlvalores As String
        For i = 0 To Tbl_tmp.Rows.Count - 1
            sqlvalores = "" : sqlcampos = ""
            For j = 0 To Tbl_tmp.Columns.Count - 1
                If Tbl_tmp.Columns(j).ColumnName <> "idNoticia" Then
                    If sqlcampos <> "" Then sqlcampos &= ","
                    sqlcampos &= Tbl_tmp.Columns(j).ColumnName
                    If sqlvalores <> "" Then sqlvalores &= ","
                    Select Case Tbl_tmp.Columns(j).ColumnName
                        Case "idCompe" : sqlvalores &= Trim(idCompeDest)
                        ' Each copied row is moved to idAgendaNew, so a second call with the same
                        ' arguments deletes nothing at the destination. It inserts another copy of
                        ' every source row.
                        Case "FechaCreacion" : sqlvalores &= "'" & Trim(idAgendaNew) & "'"
                        Case Else
                            If Tbl_tmp.Columns(j).DataType Is System.Type.GetType("System.String") AndAlso Not IsDBNull(Tbl_tmp.Rows(i).Item(j)) Then
                                sqlvalores &= "'" & FormatMysqlText(Tbl_tmp.Rows(i).Item(j)) & "'"
                            Else
                                sqlvalores &= FormatoValorSql(Tbl_tmp.Rows(i).Item(j))
                            End If

                    End Select

                End If
            Next

            sqltmp = " INSERT INTO Noticias (" & sqlcampos & ") VALUES (" & sqlvalores & ")"
            Try
                Dim cmd As OdbcCommand = New OdbcCommand(sqltmp, odbcMysql)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) & ", Err:       " & ex.ToString)
                Exit Sub
            End Try

        Next

        Tbl_tmp = Nothing

    End Sub

    ''' <summary>
    ''' Copies the idClf 10002 rows of ClasificacionPruebas from idCompeOri to idCompeDest, deleting
    ''' the destination's idClf 10002 rows first.
    ''' </summary>
    Public Sub CopiarMedalleroDetalle(idCompeOri As Integer, idCompeDest As Integer)
        Dim sqltmp As String

        sqltmp = "DELETE  FROM ClasificacionPruebas WHERE idClf = " & Trim(10002)
        sqltmp &= " AND idCompe = " & Trim(idCompeDest)

        Try
            Dim cmd As OdbcCommand = New OdbcCommand(sqltmp, odbcMysql)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sqltmp) & ", Err:       " & ex.ToString)
            Exit Sub
        End Try

        sqltmp = "SELECT * FROM ClasificacionPruebas WHERE idClf = " & Trim(10002)
        sqltmp &= " AND idCompe = " & Trim(idCompeOri)

        Dim Tbl_tmp As DataTable = New DataTable
        Try
            Dim Adap As OdbcDataAdapter = New OdbcDataAdapter(sqltmp, odbcMysql)
            Adap.Fill(Tbl_tmp)
            Adap.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        Dim i, j As Integer
        Dim sqlcampos As String, sqlvalores As String
        For i = 0 To Tbl_tmp.Rows.Count - 1
            sqlvalores = "" : sqlcampos = ""
            ' This loop has no excluded column: every column the SELECT returns, including any key
            ' column, is inserted with the source value, except idCompe.
            For j = 0 To Tbl_tmp.Columns.Count - 1
                If sqlcampos <> "" Then sqlcampos &= ","
                sqlcampos &= Tbl_tmp.Columns(j).ColumnName
                If sqlvalores <> "" Then sqlvalores &= ","
                If Tbl_tmp.Columns(j).ColumnName <> "idCompe" Then
                    If Tbl_tmp.Columns(j).DataType Is System.Type.GetType("System.String") AndAlso Not IsDBNull(Tbl_tmp.Rows(i).Item(j)) Then
                        sqlvalores &= "'" & FormatMysqlText(Tbl_tmp.Rows(i).Item(j)) & "'"
                    Else
                        sqlvalores &= FormatoValorSql(Tbl_tmp.Rows(i).Item(j))
                    End If
                Else
                    ' idCompe is the one column written with the destination id instead of the
                    ' source value.
                    sqlvalores &= Trim(idCompeDest)
                End If
            Next

            ' The column list names every column of the source rows, so the INSERT targets the
            ' same columns the SELECT * returned.
            sqltmp = " INSERT INTO ClasificacionPruebas (" & sqlcampos & ") VALUES (" & sqlvalores & ")"
            Try
                Dim cmd As OdbcCommand = New OdbcCommand(sqltmp, odbcMysql)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) & ", Err:       " & ex.ToString)
                Exit Sub
            End Try

        Next

        Tbl_tmp = Nothing
    End Sub

    ''' <summary>
    ''' Turns a non-text field value into SQL literal text. The callers quote and pass non-null
    ''' strings through FormatMysqlText themselves, so null strings also arrive here.
    ''' </summary>
    Private Function FormatoValorSql(valor As Object) As String
        ' Both a missing object and a database null become the unquoted keyword NULL.
        If valor Is Nothing OrElse IsDBNull(valor) Then Return "NULL"
        ' Dates are quoted in a fixed pattern. For example, 5 March 2021 14:07:09 becomes
        ' '2021-03-05 14:07:09', whatever the machine's regional settings are.
        If TypeOf valor Is Date Then Return "'" & CDate(valor).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'"
        ' Numbers implement IFormattable and are written with the invariant culture. So Decimal
        ' 1234.5 gives "1234.5" even where the local decimal separator is a comma.
        If TypeOf valor Is IFormattable Then Return CType(valor, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
        ' Anything else is converted to text by Trim without quoting. A Boolean, for example, is
        ' not IFormattable and comes out as True or False.
        Return Trim(valor)
    End Function

End Module

' Writes audit rows into the HistoricoCambios table over the shared ODBC connection odbcMysql, one
' INSERT per changed field or per deletion. Each public routine builds its own statement. Each
' stamps Fecha as sFechaHoy plus "-HHmm" local time and Usr as Nid_Usuario "-" Maquina. Text
' values pass through FormatMysqlText before being quoted. A failed insert shows the statement and
' error in a message box and stops further logging for that call, so callers receive no error
' signal.
Imports System.Data.Odbc

Module Modulos_sql_Historico_Cambios
    ''' <summary>
    ''' Compares row iRow of the grid against wRow by column name and logs the grid's value for each
    ''' field whose trimmed text differs. wRow holds the earlier values, and the grid holds the
    ''' edited ones.
    ''' </summary>
    Public Sub Registrar_Cambios(ByVal DataGrid As DataGridView, ByVal wRow As DataRow, ByVal iRow As Int16, ByVal sTabla As String, ByVal idxTabla As String)
        Dim sSql As String
        Dim wActualizar As Boolean
        For contador_columnas As Int16 = 0 To DataGrid.ColumnCount - 1
            For columnas_tables As Int16 = 0 To wRow.Table.Columns.Count - 1
                If DataGrid.Columns(contador_columnas).Name = wRow.Table.Columns(columnas_tables).ColumnName Then
                    ' Comparison is on trimmed string forms, so 5 vs "5 " or DBNull vs an empty
                    ' cell count as equal and are not logged.
                    If Trim(Convert.ToString(DataGrid.Item(contador_columnas, iRow).Value)) <> Trim(Convert.ToString(wRow.Item(columnas_tables))) Then
                        wActualizar = True
                        ' For string columns, clearing a value to blank in the grid is not
                        ' recorded as a change.
                        If wRow.Table.Columns(columnas_tables).DataType = Type.GetType("System.String") Then
                            If Trim(Convert.ToString(DataGrid.Item(contador_columnas, iRow).Value)) = "" Then
                                wActualizar = False
                            End If
                        End If
                        If wActualizar = True Then
                            sSql = "INSERT INTO HistoricoCambios ("
                            sSql = sSql & "Tabla"
                            sSql = sSql & ",idxTabla"
                            sSql = sSql & ",Campo"
                            sSql = sSql & ",Fecha"
                            sSql = sSql & ",Valor"
                            sSql = sSql & ",Usr"
                            sSql = sSql & ") VALUES ("
                            sSql = sSql & "'" & FormatMysqlText(sTabla) & "'"
                            sSql = sSql & "," & "'" & FormatMysqlText(Trim(idxTabla)) & "'"
                            sSql = sSql & "," & "'" & FormatMysqlText(Trim(DataGrid.Columns(contador_columnas).Name)) & "'"
                            ' Example: at 09:05 the Fecha text is sFechaHoy followed by "-0905",
                            ' with hour and minute zero-padded to two digits.
                            sSql = sSql & "," & "'" & sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "'"
                            sSql = sSql & "," & "'" & FormatMysqlText(Trim(Convert.ToString(DataGrid.Item(contador_columnas, iRow).Value))) & "'"
                            sSql = sSql & "," & "'" & FormatMysqlText(Trim(Nid_Usuario)) & "-" & FormatMysqlText(Trim(Maquina)) & "'"
                            sSql = sSql & ")"
                            '
                            Try
                                Dim odbcCommand As New Odbc.OdbcCommand(sSql, odbcMysql)
                                odbcCommand.ExecuteNonQuery()
                            Catch ex As Exception
                                MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                                ' Leaves the whole routine, so columns after the failing one are
                                ' never compared or logged.
                                Exit Sub
                            End Try
                        End If
                    End If
                    ' Once a grid column finds its namesake in the table, searching stops, so only
                    ' the first table column with that name is used.
                    Exit For
                End If
            Next columnas_tables
        Next contador_columnas
    End Sub
    '
    Public Sub Registrar_Cambios_Bajas(ByVal sTabla As String, ByVal idxTabla As String)
        Dim sSql As String
        '
        sSql = "INSERT INTO HistoricoCambios ("
        sSql = sSql & "Tabla"
        sSql = sSql & ",idxTabla"
        sSql = sSql & ",Fecha"
        sSql = sSql & ",Valor"
        sSql = sSql & ",Usr"
        sSql = sSql & ") VALUES ("
        sSql = sSql & "'" & FormatMysqlText(sTabla) & "'"
        sSql = sSql & "," & "'" & FormatMysqlText(Trim(idxTabla)) & "'"
        sSql = sSql & "," & "'" & sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "'"
        sSql = sSql & "," & "'** BAJA **'"
        sSql = sSql & "," & "'" & FormatMysqlText(Trim(Nid_Usuario)) & "-" & FormatMysqlText(Trim(Maquina)) & "'"
        sSql = sSql & ")"
        '
        Try
            Dim odbcCommand As New Odbc.OdbcCommand(sSql, odbcMysql)
            odbcCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
            Exit Sub
        End Try
    End Sub
    '
    Public Sub Registrar_Cambios_ArrayList(ByVal arrayCampos As ArrayList, ByVal arrayValores As ArrayList, ByVal sTabla As String, ByVal idxTabla As String)
        Dim sSql As String
        '
        For contadorPosiciones As Int16 = 0 To arrayCampos.Count - 1
            sSql = "INSERT INTO HistoricoCambios ("
            sSql = sSql & "Tabla"
            sSql = sSql & ",idxTabla"
            sSql = sSql & ",Campo"
            sSql = sSql & ",Fecha"
            sSql = sSql & ",Valor"
            sSql = sSql & ",Usr"
            sSql = sSql & ") VALUES ("
            sSql = sSql & "'" & FormatMysqlText(sTabla) & "'"
            sSql = sSql & "," & "'" & FormatMysqlText(Trim(idxTabla)) & "'"
            sSql = sSql & "," & "'" & FormatMysqlText(Trim(arrayCampos(contadorPosiciones))) & "'"
            sSql = sSql & "," & "'" & sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "'"
            sSql = sSql & "," & "'" & FormatMysqlText(Trim(arrayValores(contadorPosiciones))) & "'"
            sSql = sSql & "," & "'" & FormatMysqlText(Trim(Nid_Usuario)) & "-" & FormatMysqlText(Trim(Maquina)) & "'"
            sSql = sSql & ")"
            '
            Try
                Dim odbcCommand As New Odbc.OdbcCommand(sSql, odbcMysql)
                odbcCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                ' Stops at the first failure, so later field/value pairs are not written.
                Exit For
            End Try
        Next contadorPosiciones
    End Sub
    '
    Public Sub Registrar_Cambios_GetRows(ByVal rsDes As Object, ByVal wRowOri As DataRow, ByVal sTabla As String, ByVal idx_Tabla As String, ByVal sqlSen As String)
        Dim sSql As String
        '
        Dim arr() As String = Split(idx_Tabla, ",")
        Dim idxTablaVal As String = ""
        '
        For contador_de_array As Integer = 0 To UBound(arr)
            If idxTablaVal <> "" Then idxTablaVal = idxTablaVal & ","
            ' idx_Tabla is a comma list of key column names, expanded to name=value pairs. For
            ' example, "Id,Linea" with Id 7 and Linea 2 gives "Id=7,Linea=2".
            idxTablaVal = idxTablaVal & arr(contador_de_array) & "=" & Trim(wRowOri(arr(contador_de_array)))
        Next contador_de_array
        '
        For contador_de_columnas As Int16 = 0 To wRowOri.Table.Columns.Count - 1
            ' Case-insensitive and trimmed, so "abc" vs "ABC " is not logged. The value written is
            ' the one from rsDes.
            If UCase(Trim(Convert.ToString(wRowOri.Item(contador_de_columnas)))) <> UCase(Trim(Convert.ToString(rsDes(contador_de_columnas, 0)))) Then
                sSql = "INSERT INTO HistoricoCambios ("
                sSql = sSql & "Tabla"
                sSql = sSql & ",idxTabla"
                sSql = sSql & ",Campo"
                sSql = sSql & ",Fecha"
                sSql = sSql & ",Valor"
                sSql = sSql & ",Usr"
                sSql = sSql & ",Query"
                sSql = sSql & ") VALUES ("
                sSql = sSql & "'" & FormatMysqlText(sTabla) & "'"
                sSql = sSql & "," & "'" & FormatMysqlText(Trim(idxTablaVal)) & "'"
                sSql = sSql & "," & "'" & FormatMysqlText(Trim(wRowOri.Table.Columns(contador_de_columnas).ColumnName)) & "'"
                sSql = sSql & "," & "'" & sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "'"
                sSql = sSql & "," & "'" & FormatMysqlText(Trim(Convert.ToString(rsDes(contador_de_columnas, 0)))) & "'"
                sSql = sSql & "," & "'" & FormatMysqlText(Trim(Nid_Usuario)) & "-" & FormatMysqlText(Trim(Maquina)) & "'"
                sSql = sSql & "," & "'" & FormatMysqlText(sqlSen) & "'"
                sSql = sSql & ")"
                '
                Try
                    Dim odbcCommand As New Odbc.OdbcCommand(sSql, odbcMysql)
                    odbcCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                    Exit For
                End Try
            End If
        Next contador_de_columnas
    End Sub
End Module

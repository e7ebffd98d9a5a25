' Keeps the Graficos_Equivalencias table in MySQL, reached over ODBC, in step with the columns of
' a DataGridView and with the text frames of the active document. Each row is keyed by graphic id,
' template id, grid name and grid column name. Grabar_Tabla_Graficos_Equivalencias writes one row
' per grid column, updating rows that already exist and inserting the rest.
' Buscar_Tabla_Graficos_Equivalencias later reads those rows back and sets idEstado from whether a
' frame with the mapped name exists. Both build SQL with "?" markers that Agregar_Parametros fills
' in order through the shared odbcMysql connection.
Imports System.Data.Odbc

Module Modulos_WelrodorLio_2015_MySQL

    ''' <summary>
    ''' Saves one mapping row per column of dgv for the given graphic and template. The mapped
    ''' graphic name is sPrefijo joined to the column name and then trimmed, so prefix "G_" and
    ''' column "Goles" give "G_Goles". With bBorrar set, the grid's old rows are deleted first, so
    ''' the loop only inserts.
    ''' </summary>
    Public Sub Grabar_Tabla_Graficos_Equivalencias(ByVal idGrafico As Short, _
                                                   ByVal iPantilla As Short, _
                                                   ByVal dgv As DataGridView, _
                                                   ByVal sPrefijo As String, _
                                                   ByVal bBorrar As Boolean)
        Dim sqltmp As String
        Dim res_data As DataTable
        Dim where As String
        Dim x As Short
        Dim valores() As String
        ' Deletes every row of this graphic, template and grid, including rows for columns the
        ' grid no longer has. An error is shown in a message box and the save still goes on.
        If bBorrar Then
            sqltmp = "DELETE FROM Graficos_Equivalencias"
            sqltmp = sqltmp & " WHERE idGrafico = " & Trim(CStr(idGrafico))
            sqltmp = sqltmp & "   AND idPlantilla = " & Trim(CStr(iPantilla))
            sqltmp = sqltmp & "   AND nbDataGrid = ?"

            Dim icmd_tmp As New OdbcCommand(sqltmp, odbcMysql)
            Agregar_Parametros(icmd_tmp, Trim(dgv.Name))
            Try
                icmd_tmp.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If
        ' The column index x becomes idColumnDataGrid, so the stored index follows the grid's
        ' current column order.
        For x = 0 To dgv.ColumnCount - 1
            where = ""
            where = where & " WHERE idGrafico = " & Trim(CStr(idGrafico))
            where = where & "   AND idPlantilla = " & Trim(CStr(iPantilla))
            where = where & "   AND nbDataGrid = ?"
            where = where & "   AND nbColumnDataGrid = ?"

            ' Each existing row for this column is first set to idGrabar 99. The update further
            ' down sets it back to 0 in the same pass, and a column with no row is left untouched
            ' here.
            If bBorrar = False Then
                sqltmp = "UPDATE Graficos_Equivalencias SET idGrabar = 99 " & where
                Dim icmd_tmp As New OdbcCommand(sqltmp, odbcMysql)
                Agregar_Parametros(icmd_tmp, Trim(dgv.Name), Trim(dgv.Columns.Item(x).Name))
                Try
                    icmd_tmp.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try
            End If
            ' Looks up the row for this grid and column. If the query fails, the error and SQL are
            ' shown and Exit For stops the loop, so the later columns are not saved.
            sqltmp = "SELECT * FROM Graficos_Equivalencias" & where
            res_data = New DataTable
            Try
                Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
                Agregar_Parametros(da.SelectCommand, Trim(dgv.Name), Trim(dgv.Columns.Item(x).Name))
                da.Fill(res_data)
                da.Dispose()
            Catch ex As Exception
                MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
                Exit For
            End Try
            ' An existing row gets the new index and name, and both flags are set to 0. The "?" of
            ' nbColumnGrafico comes before the two in the WHERE clause, so the values run name,
            ' grid, column.
            If res_data.Rows.Count > 0 Then
                sqltmp = "UPDATE Graficos_Equivalencias SET "
                sqltmp = sqltmp & "idColumnDataGrid=" & Trim(CStr(x))
                sqltmp = sqltmp & ",idGrabar=0"
                sqltmp = sqltmp & ",idEstado=0"
                sqltmp = sqltmp & ",nbColumnGrafico=?"
                sqltmp = sqltmp & " " & where
                valores = New String() {Trim(sPrefijo & dgv.Columns.Item(x).Name), Trim(dgv.Name), Trim(dgv.Columns.Item(x).Name)}
            Else
                ' A new row takes ids and the index as literals and the three strings as
                ' parameters. Their order is grid, column, graphic name, which is not the order
                ' used in the update branch.
                sqltmp = "INSERT INTO  Graficos_Equivalencias ("
                sqltmp = sqltmp & "idGrafico"
                sqltmp = sqltmp & ",idPlantilla"
                sqltmp = sqltmp & ",nbDataGrid"
                sqltmp = sqltmp & ",nbColumnDataGrid"
                sqltmp = sqltmp & ",idColumnDataGrid"
                sqltmp = sqltmp & ",idGrabar"
                sqltmp = sqltmp & ",idEstado"
                sqltmp = sqltmp & ",nbColumnGrafico"
                sqltmp = sqltmp & ") VALUES ("
                sqltmp = sqltmp & Trim(CStr(idGrafico))
                sqltmp = sqltmp & "," & Trim(CStr(iPantilla))
                sqltmp = sqltmp & ",?"
                sqltmp = sqltmp & ",?"
                sqltmp = sqltmp & "," & Trim(CStr(x))
                sqltmp = sqltmp & ",0"
                sqltmp = sqltmp & ",0"
                sqltmp = sqltmp & ",?"
                sqltmp = sqltmp & ")"
                valores = New String() {Trim(dgv.Name), Trim(dgv.Columns.Item(x).Name), Trim(sPrefijo & dgv.Columns.Item(x).Name)}
            End If

            res_data = Nothing

            ' A failed write is shown and the loop goes on to the next column.
            Dim icmd As New OdbcCommand(sqltmp, odbcMysql)
            Agregar_Parametros(icmd, valores)
            Try
                icmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Goes over all rows saved for this grid. It sets idEstado to 1 when the active document has a
    ''' text frame named like the row's nbColumnGrafico. Otherwise it sets idEstado to 0 and clears
    ''' the name. A failed read shows the SQL and leaves at once.
    ''' </summary>
    Public Sub Buscar_Tabla_Graficos_Equivalencias(ByVal idGrafico As Short, _
                                                   ByVal iPantilla As Short, _
                                                   ByVal dgv As DataGridView)
        Dim sqltmp As String
        Dim res_data As DataTable
        Dim x As Integer
        Dim txtframe As Object
        Dim encontrado As Boolean

        sqltmp = "SELECT * FROM Graficos_Equivalencias"
        sqltmp = sqltmp & " WHERE idGrafico = " & Trim(CStr(idGrafico))
        sqltmp = sqltmp & "   AND idPlantilla = " & Trim(CStr(iPantilla))
        sqltmp = sqltmp & "   AND nbDataGrid = ?"
        res_data = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            Agregar_Parametros(da.SelectCommand, Trim(dgv.Name))
            da.Fill(res_data)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For x = 0 To res_data.Rows.Count - 1
            encontrado = False
            ' txtframe is typed Object, so Name and the comparison with the database value are
            ' resolved at run time. The search stops at the first frame whose name matches.
            For Each txtframe In appRef.ActiveDocument.TextFrames
                If txtframe.Name = res_data.Rows(x).Item("nbColumnGrafico") Then
                    encontrado = True
                    Exit For
                End If
            Next

            ' An unmatched row loses its graphic name, so a later Grabar pass is needed to map it
            ' again.
            If encontrado = False Then
                ' This WHERE filters by grid and column, so it applies only to the current row.
                sqltmp = "UPDATE Graficos_Equivalencias  SET idEstado= 0,  nbColumnGrafico='' "
                sqltmp = sqltmp & " WHERE idGrafico = " & Trim(CStr(idGrafico))
                sqltmp = sqltmp & "   AND idPlantilla = " & Trim(CStr(iPantilla))
                sqltmp = sqltmp & "   AND nbDataGrid = ?"
                sqltmp = sqltmp & "   AND nbColumnDataGrid = ?"
            Else
                sqltmp = "UPDATE Graficos_Equivalencias  SET idEstado= 1 "
                sqltmp = sqltmp & " WHERE idGrafico = " & Trim(CStr(idGrafico))
                sqltmp = sqltmp & "   AND idPlantilla = " & Trim(CStr(iPantilla))
                sqltmp = sqltmp & "   AND nbDataGrid = ?"
                sqltmp = sqltmp & "   AND nbColumnDataGrid = ?"
            End If
            Dim icmd_tmp As New OdbcCommand(sqltmp, odbcMysql)
            ' The column name comes from the stored row, not from the grid, so rows for columns
            ' since removed from the grid are updated too.
            Agregar_Parametros(icmd_tmp, Trim(dgv.Name), CStr(res_data.Rows(x).Item("nbColumnDataGrid")))
            Try
                icmd_tmp.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        Next
        res_data = Nothing
    End Sub

    ''' <summary>
    ''' Adds one parameter per value in the order given. ODBC binds by the position of each "?" in
    ''' the SQL text, not by the names p0, p1, and so on. Each caller must therefore list its values
    ''' in the same order as its markers, and a call with no values adds no parameters.
    ''' </summary>
    Private Sub Agregar_Parametros(ByVal cmd As OdbcCommand, ByVal ParamArray valores() As String)
        Dim i As Integer
        For i = 0 To valores.Length - 1
            cmd.Parameters.AddWithValue("p" & CStr(i), valores(i))
        Next
    End Sub
End Module

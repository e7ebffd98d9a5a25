''' <summary>
''' Fills a combo box with the Conceptos rows whose idTipo is 4, read through the shared odbcMySQL
''' connection and sorted by nbConcepto, with sWhere added as an extra filter.
''' </summary>
Module Modulos_Combos_Listas
    Public Sub Cargar_Deportes(ByVal cbDep As ComboBox, ByVal sWhere As String)
        Dim iCount As Integer
        Dim tDT As DataTable
        Dim tDA As Odbc.OdbcDataAdapter

        sql = "SELECT * FROM Conceptos"
        sql = sql & " WHERE idTipo = 4"
        ' sWhere is appended as is after the idTipo condition, so it has to start with a connector
        ' such as AND for the SQL to stay valid.
        If Trim(sWhere) <> "" Then
            sql = sql & " " & sWhere
        End If
        sql = sql & " ORDER BY nbConcepto"

        cbDep.Items.Clear()
        tDT = New DataTable
        Try
            tDA = New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            tDA.Fill(tDT)
            tDA.Dispose()
            tDA = Nothing
        Catch ex As Exception
            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For iCount = 0 To tDT.Rows.Count - 1
            cbDep.Items.Add(New addLista(Trim(tDT.Rows(iCount).Item("nbConcepto")), tDT.Rows(iCount).Item("idConcepto"), tDT.Rows(iCount).Item("idConcepto")))
        Next

        tDT = Nothing
    End Sub
End Module

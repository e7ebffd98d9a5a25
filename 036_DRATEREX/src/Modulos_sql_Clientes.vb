Imports System.Data.Odbc

Module Modulos_sql_Clientes

    Public Sub Cargar_Clientes_Envio_Combo(cbCli As ComboBox, idTipoCli As Short, idCliMaster As Integer, bTodos As Boolean, sWhere As String)

        cbCli.Items.Clear()

        If bTodos Then _
            cbCli.Items.Add(New addLista("[TODOS]", -1, 0))

        Dim iReg As Integer
        Dim sqltmp As String
        Dim idTipoEnvio As Short

        sqltmp = "SELECT idCliente, nbCliente, idTipoEnvio FROM Clientes"


        ' sWhere is appended as given, so the caller must pass the whole clause with its WHERE
        ' keyword. A blank or all-space string adds no filter.
        If Trim(sWhere) <> "" Then _
            sqltmp = sqltmp & " " & sWhere

        sqltmp = sqltmp & " ORDER BY nbCliente"

        Dim objDataTable As New DataTable

        Try
            Dim objOdbcDataAdapter As New OdbcDataAdapter(sqltmp, odbcMysql)

            objOdbcDataAdapter.Fill(objDataTable)

            objOdbcDataAdapter.Dispose()

        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For iReg = 0 To objDataTable.Rows.Count - 1


            ' The value is reset for each row, so a NULL idTipoEnvio becomes 0 instead of the
            ' previous row's value.
            idTipoEnvio = 0
            If Not IsDBNull(objDataTable.Rows(iReg).Item(2)) Then _
                idTipoEnvio = objDataTable.Rows(iReg).Item(2)


            cbCli.Items.Add(New addLista(Trim(objDataTable.Rows(iReg).Item(1)), objDataTable.Rows(iReg).Item(0), idTipoEnvio))
        Next


        objDataTable = Nothing


    End Sub



End Module

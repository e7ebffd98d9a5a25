' Fills list controls with rows read through the shared ODBC connection odbcMysql, one routine for
' master clients and one for a client's aliases. Each builds SQL text, fills a DataTable through
' an OdbcDataAdapter, writes to the log and quits on any error, then adds one addListaIntChar item
' per row.
Imports System.Xml.XPath
Imports System.Data.Odbc

Module Modulos_Agenda

    Public Sub Cargar_Clientes_Master(lst1 As ListBox, bTodos As Boolean)

        Dim sSql As String
        Dim dt As DataTable
        Dim i As Integer

        ' When bTodos is False, no client query text is built and the query string stays empty.
        sSql = ""
        If bTodos = True Then
            sSql = "SELECT idClienteMaster  as idCliente"
            sSql = sSql & ", nbClienteMaster as nbCliente"
            sSql = sSql & " FROM ClientesMaster"
            sSql = sSql & " WHERE idClienteMaster IS NOT NULL"

            sSql = sSql & " ORDER BY nbCliente"
        End If

        ' The list is cleared before the query runs, so a failed query leaves it empty.
        lst1.Items.Clear()


        dt = New DataTable
        Try
            Dim bd As New OdbcDataAdapter(sSql, odbcMysql)
            bd.Fill(dt)
            bd.Dispose()
        Catch ex As Exception
            WriteLog("Cargar_Clientes_Master, Sql = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To dt.Rows.Count - 1
            lst1.Items.Add(New addListaIntChar(Trim(dt.Rows(i)("nbCliente")), dt.Rows(i)("idCliente"), ""))
        Next

        Dt = Nothing

    End Sub
    Public Sub Cargar_Alias_Clientes(lst1 As CheckedListBox, idCliente As Integer)

        Dim sSql As String
        Dim dt As DataTable
        Dim i As Integer

        sSql = "SELECT * FROM AliasClientes"
        sSql = sSql & " WHERE idCliente = " & Trim(idCliente)
        dt = New DataTable
        Try
            Dim bd As New OdbcDataAdapter(sSql, odbcMysql)
            bd.Fill(dt)
            bd.Dispose()
        Catch ex As Exception
            WriteLog("Cargar_Alias_Clientes, Sql = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        ' Unlike the master list, clearing happens only after a successful query, so on failure
        ' the previous items stay. The fixed first entry carries the number 0 and the code "0",
        ' and each alias row puts its alias id in the string slot.
        lst1.Items.Clear()

        lst1.Items.Add(New addListaIntChar("Sin idioma", 0, "0"))
        For i = 0 To dt.Rows.Count - 1
            lst1.Items.Add(New addListaIntChar(Trim(dt.Rows(i)("lstNbAlias")), 0, Trim(dt.Rows(i)("lstIdAlias"))))
        Next

        dt = Nothing

    End Sub

End Module

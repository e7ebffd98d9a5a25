Imports System
Imports System.Data
Imports System.Data.Odbc
Module Modulos_log

    ''' <summary>
    ''' Adds one log line, optionally surrounded by empty spacer lines.
    ''' </summary>
    Public Sub Rellenar_lstLog(ByVal lstLog As System.Windows.Forms.ListBox, ByVal sTexto As String, ByVal indice2 As Integer, ByVal bLineaBlanco1 As Boolean, ByVal bLineaBlanco2 As Boolean)
        If bLineaBlanco1 Then
            lstLog.Items.Add(New addLista("", 0, 0))
        End If

        lstLog.Items.Add(New addLista(sTexto, 0, indice2))
        If bLineaBlanco2 Then
            lstLog.Items.Add(New addLista("", 0, 0))

        End If

        ' Scrolls so the newest line is visible.
        lstLog.TopIndex = lstLog.Items.Count - 1
        ' Repaints at once so the log updates during long work on the UI thread.
        lstLog.Refresh()

    End Sub


    ''' <summary>
    ''' sCond is appended verbatim as the WHERE clause. An empty string lists every machine.
    ''' </summary>
    Public Sub CargarMaquinasMySql(ByVal CbC As System.Windows.Forms.ComboBox, ByVal sCond As String)

        CbC.Items.Clear()
        Dim sqltmp As String = "SELECT idMaquina, nbMaquina, DiscoDat FROM Maquinas"

        If sCond <> "" Then
            sqltmp = sqltmp & " WHERE " & sCond
        End If

        sqltmp = sqltmp & " ORDER BY nbMaquina"

        Dim tbl_tmp As New DataTable
        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(tbl_tmp)
            da.Dispose()

        Catch ex As Exception
            ' The combo was cleared before the query, so after a failure it stays empty.
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For a As Integer = 0 To tbl_tmp.Rows.Count - 1
            CbC.Items.Add(New addListaChar(Trim(tbl_tmp.Rows(a)("nbMaquina")), Trim(tbl_tmp.Rows(a)("DiscoDat"))))
        Next

        tbl_tmp = Nothing

    End Sub

End Module

' Loads the rows of the Conceptos or ConceptosDeportes lookup table for one idTipo into a combo
' box or into an array indexed by idConcepto. The combo loaders can first add fixed items taken
' from two parallel comma-separated strings, then append the query rows in the order given by
' sOrden. Queries run on the shared odbcMysql connection. A failure shows the SQL and the error
' and returns, leaving in place any items already added.
Imports System
Imports System.Windows.Forms
Module Modulos_sql_Conceptos

    Public Sub Cargar_Conceptos_Combo(ByVal controlCombo As ComboBox, idTipo As Integer, _
                                      sOrden As String, _
                                      ByVal sAddLista As String, ByVal iAddLista As String)
        Dim sqltmp As String
        controlCombo.Items.Clear()

        Dim saWords() As String
        saWords = Split(sAddLista, ",")

        Dim siwords() As String
        siwords = Split(iAddLista, ",")

        If Not siwords(0) = -1 Then
            For idxLista As Short = 0 To saWords.Length - 1
                controlCombo.Items.Add(New addLista(saWords(idxLista), siwords(idxLista), 0))
            Next
        End If

        sqltmp = "SELECT idConcepto, nbConcepto FROM Conceptos"
        sqltmp = sqltmp & " WHERE idTipo = " & Trim(idTipo)
        ' sOrden becomes the whole ORDER BY list, so it must name columns of Conceptos, such as
        ' nbConcepto.
        sqltmp = sqltmp & " ORDER BY " & Trim(sOrden)

        Dim sqlDataTable As New DataTable
        Dim sqlComm As Odbc.OdbcDataAdapter
        Try
            sqlComm = New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            sqlComm.Fill(sqlDataTable)
            sqlComm.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        sqlComm = Nothing

        Dim idx As Integer
        For idx = 0 To sqlDataTable.Rows.Count - 1
            controlCombo.Items.Add(New addLista(Trim(sqlDataTable.Rows(idx).Item("nbConcepto")), sqlDataTable.Rows(idx).Item("idConcepto"), 0))
        Next

        sqlDataTable = Nothing

    End Sub

    ''' <summary>
    ''' Writes each concept name at the array index equal to its idConcepto, so the array must be
    ''' longer than the largest idConcepto of that type. Indexes with no concept keep their old
    ''' value. Example: ids 1 and 3 fill positions 1 and 3 only, leaving 0 and 2 untouched.
    ''' </summary>
    Public Sub Cargar_Conceptos_Array(ByVal arrayCampos As Array, idTipo As Integer, _
                                      sOrden As String)
        Dim sqltmp As String

        sqltmp = "SELECT idConcepto, nbConcepto FROM Conceptos"
        sqltmp = sqltmp & " WHERE idTipo = " & Trim(idTipo)
        sqltmp = sqltmp & " ORDER BY " & Trim(sOrden)

        Dim sqlDataTable As New DataTable
        Dim sqlComm As Odbc.OdbcDataAdapter
        Try
            sqlComm = New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            sqlComm.Fill(sqlDataTable)
            sqlComm.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        sqlComm = Nothing

        Dim idx As Integer
        For idx = 0 To sqlDataTable.Rows.Count - 1
            arrayCampos(sqlDataTable.Rows(idx).Item("idConcepto")) = Trim(sqlDataTable.Rows(idx).Item("nbConcepto"))
        Next

        sqlDataTable = Nothing

    End Sub

    ''' <summary>
    ''' Works like Cargar_Conceptos_Combo but reads ConceptosDeportes, limited to the sports in
    ''' sDep. sDep is placed inside IN(...) exactly as given, so it must be a comma-separated id
    ''' list such as 1,101.
    ''' </summary>
    Public Sub Cargar_Conceptos_Deportes_Combo(ByVal controlCombo As ComboBox, _
                                               idTipo As Integer, sDep As String, _
                                               sOrden As String, _
                                               ByVal sAddLista As String, ByVal iAddLista As String)
        Dim sqltmp As String
        controlCombo.Items.Clear()

        Dim saWords() As String
        saWords = Split(sAddLista, ",")

        Dim siwords() As String
        siwords = Split(iAddLista, ",")

        If Not siwords(0) = -1 Then
            For idxLista As Short = 0 To saWords.Length - 1
                controlCombo.Items.Add(New addLista(saWords(idxLista), siwords(idxLista), 0))
            Next
        End If

        sqltmp = "SELECT idConcepto, nbConcepto "
        sqltmp = sqltmp & " FROM ConceptosDeportes"
        sqltmp = sqltmp & " WHERE idTipo = " & Trim(idTipo)
        ' An empty sDep leaves IN() with nothing inside, and the query then fails and shows its
        ' error.
        sqltmp = sqltmp & "   AND idDeporte IN(" & sDep & ")"
        sqltmp = sqltmp & " ORDER BY " & Trim(sOrden)

        Dim sqlDataTable As New DataTable
        Dim sqlComm As Odbc.OdbcDataAdapter
        Try
            sqlComm = New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            sqlComm.Fill(sqlDataTable)
            sqlComm.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        sqlComm = Nothing

        Dim idx As Integer
        For idx = 0 To sqlDataTable.Rows.Count - 1
            controlCombo.Items.Add(New addLista(Trim(sqlDataTable.Rows(idx).Item("nbConcepto")), sqlDataTable.Rows(idx).Item("idConcepto"), 0))
        Next

        sqlDataTable = Nothing

    End Sub

End Module

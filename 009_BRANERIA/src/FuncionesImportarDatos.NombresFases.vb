Partial Module FuncionesImportarDatos
    Public Sub GuardarNbResultados(ByVal idIdioma As Integer, ByVal idTipo As Integer)
        Dim sql As String
        Dim dt As DataTable
        Dim idioma As String = ""
        Try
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
            'Pasamos los datos al DataSetBase
            CargarXMLsIdioma(idIdioma)
            Dim dtIdiomas As DataTable = DsBaseIdiomasRes.Tables("IdiomasRes")
            'Recorremos todos los registros de nuestro fichero de Idiomas e insertamos uno a uno
            Dim j As Short
            sql = "idRes > 0"
            Dim drIdiomasRes() As DataRow = dtIdiomas.Select(sql)
            For j = 0 To drIdiomasRes.Count - 1
                If Not IsDBNull(drIdiomasRes(j)("nbRes")) Then
                    'Miramos si el idConcepto ya está en nuestra Base de Datos, para ver si hay que hacer un Insert o un Update.
                    sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(idTipo) & " AND idConcepto = ?"
                    dt = New DataTable
                    Dim parametros As New List(Of String)
                    Try
                        Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)
                        da.SelectCommand.Parameters.AddWithValue("?", Trim(drIdiomasRes(j)("idRes")))
                        da.Fill(dt)
                        da.Dispose()
                    Catch ex As Exception
                        MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                        Exit Sub
                    End Try
                    If dt.Rows.Count > 0 Then
                        sql = "UPDATE Conceptos SET "
                        sql = sql & "nbConcepto='" & FormatMysqlText(drIdiomasRes(j)("nbRes")) & "'"
                        sql = sql & ",abrConcepto='" & FormatMysqlText(drIdiomasRes(j)("abrRes")) & "'"
                        sql = sql & ",nbConceptoING='" & FormatMysqlText(drIdiomasRes(j)("nbResING")) & "'"
                        sql = sql & ",idConceptoElvitra=?"
                        parametros.Add(Trim(drIdiomasRes(j)("idDeporte")))
                        sql = sql & ",Where_In='" & FormatMysqlText("abrConceptoElvitra=nbDeporte,idioma=" & idioma & ",nbConcepto=nbres,idConceptoElvitra=idDeporte,abrConcepto=abrRes") & "'"
                        sql = sql & " WHERE idTipo = " & Trim(idTipo) & " AND idConcepto = ?"
                        parametros.Add(Trim(drIdiomasRes(j)("idRes")))
                    Else
                        sql = "INSERT INTO Conceptos ("
                        sql = sql & "idTipo"
                        sql = sql & ",idConcepto"
                        sql = sql & ",abrConcepto"
                        sql = sql & ",nbConcepto"
                        sql = sql & ",idConceptoElvitra"
                        sql = sql & ",nbConceptoGSM"
                        sql = sql & ",abrConceptoElvitra"
                        sql = sql & ",Where_In"
                        sql = sql & ",nbConceptoING"
                        sql = sql & ") VALUES ("
                        sql = sql & Trim(idTipo)
                        sql = sql & ",?"
                        parametros.Add(Trim(drIdiomasRes(j)("idRes")))
                        Try
                            sql = sql & ",'" & FormatMysqlText(drIdiomasRes(j)("abrRes")) & "'"
                        Catch ex As Exception
                            sql = sql & ",''"
                        End Try
                        Try
                            sql = sql & ",'" & FormatMysqlText(drIdiomasRes(j)("nbRes")) & "'"
                        Catch ex As Exception
                            sql = sql & ",''"
                        End Try
                        sql = sql & ",?"
                        parametros.Add(Trim(drIdiomasRes(j)("idDeporte")))
                        sql = sql & ",''"
                        Try
                            parametros.Add(Trim(drIdiomasRes(j)("nbDeporte")))
                            sql = sql & ",?"
                        Catch ex As Exception
                            sql = sql & ",''"
                        End Try
                        sql = sql & ",'" & FormatMysqlText("abrConceptoElvitra=nbDeporte,idioma=" & idioma & ",nbConcepto=nbRes,idConceptoElvitra=idDeporte,abrConcepto=abrRes") & "'"
                        Try
                            sql = sql & ",'" & FormatMysqlText(drIdiomasRes(j)("nbResING")) & "'"
                        Catch ex As Exception
                            sql = sql & ",''"
                        End Try
                        sql = sql & ")"
                    End If
                    Dim cm As New Odbc.OdbcCommand(sql, odbcMysql)
                    For Each valor As String In parametros
                        cm.Parameters.AddWithValue("?", valor)
                    Next
                    Try
                        cm.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                        Exit Sub
                    End Try
                End If
                dt = Nothing
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    Public Sub GuardarNbFases(ByVal idIdioma As Integer, ByVal idTipo As Integer)
        Dim sql As String
        Dim dt As DataTable
        Dim idioma As String = ""
        Try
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
            'Pasamos los datos al DataSetBase
            CargarXMLsIdioma(idIdioma)
            Dim dtIdiomas As DataTable = DsBaseIdiomasFases.Tables("IdiomasFases")
            'Recorremos todos los registros de nuestro fichero de Idiomas e insertamos uno a uno
            Dim j As Short
            sql = "idFase > 0"
            Dim drIdiomasFases() As DataRow = dtIdiomas.Select(sql)
            For j = 0 To drIdiomasFases.Count - 1
                If Not IsDBNull(drIdiomasFases(j)("nbFase")) Then
                    'Miramos si el idConcepto ya está en nuestra Base de Datos, para ver si hay que hacer un Insert o un Update.
                    sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(idTipo) & " AND idConcepto = ?"
                    dt = New DataTable
                    Dim parametros As New List(Of String)
                    Try
                        Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)
                        da.SelectCommand.Parameters.AddWithValue("?", Trim(drIdiomasFases(j)("idFase")))
                        da.Fill(dt)
                        da.Dispose()
                    Catch ex As Exception
                        MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                        Exit Sub
                    End Try
                    If dt.Rows.Count > 0 Then
                        sql = "UPDATE Conceptos SET "
                        sql = sql & "nbConcepto='" & FormatMysqlText(drIdiomasFases(j)("nbFase")) & "'"
                        sql = sql & ",abrConcepto=''"
                        sql = sql & ",nbConceptoING='" & FormatMysqlText(drIdiomasFases(j)("nbFaseING")) & "'"
                        sql = sql & ",idConceptoElvitra=0"
                        sql = sql & ",Where_In='" & FormatMysqlText("abrConceptoElvitra=nbDeporte,idioma=" & idioma & ",nbConcepto=nbfase,idConceptoElvitra=0,abrConcepto=") & "'"
                        sql = sql & " WHERE idTipo = " & Trim(idTipo) & " AND idConcepto = ?"
                        parametros.Add(Trim(drIdiomasFases(j)("idFase")))
                    Else
                        sql = "INSERT INTO Conceptos ("
                        sql = sql & "idTipo"
                        sql = sql & ",idConcepto"
                        sql = sql & ",abrConcepto"
                        sql = sql & ",nbConcepto"
                        sql = sql & ",idConceptoElvitra"
                        sql = sql & ",nbConceptoGSM"
                        sql = sql & ",abrConceptoElvitra"
                        sql = sql & ",Where_In"
                        sql = sql & ",nbConceptoING"
                        sql = sql & ") VALUES ("
                        sql = sql & Trim(idTipo)
                        sql = sql & ",?"
                        parametros.Add(Trim(drIdiomasFases(j)("idFase")))
                        sql = sql & ",''"
                        Try
                            sql = sql & ",'" & FormatMysqlText(drIdiomasFases(j)("nbFase")) & "'"
                        Catch ex As Exception
                            sql = sql & ",''"
                        End Try
                        sql = sql & ",0"
                        sql = sql & ",''"
                        sql = sql & ",''"
                        sql = sql & ",''"
                        Try
                            sql = sql & ",'" & FormatMysqlText(drIdiomasFases(j)("nbFaseING")) & "'"
                        Catch ex As Exception
                            sql = sql & ",''"
                        End Try
                        sql = sql & ")"
                    End If
                    Dim cm As New Odbc.OdbcCommand(sql, odbcMysql)
                    For Each valor As String In parametros
                        cm.Parameters.AddWithValue("?", valor)
                    Next
                    Try
                        cm.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                        Exit Sub
                    End Try
                    dt = Nothing
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    Public Sub GuardarNbClf(ByVal idIdioma As Integer, ByVal idTipo As Integer)
        Dim sql As String
        Dim dt As DataTable
        Dim idioma As String = ""
        Try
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
            'Pasamos los datos al DataSetBase
            CargarXMLsIdioma(idIdioma)
            Dim dtIdiomas As DataTable = DsBaseIdiomasClf.Tables("IdiomasClf")
            'Recorremos todos los registros de nuestro fichero de Idiomas e insertamos uno a uno
            Dim j As Short
            sql = "idClf > 0"
            Dim drIdiomasClf() As DataRow = dtIdiomas.Select(sql)
            For j = 0 To drIdiomasClf.Count - 1
                If Not IsDBNull(drIdiomasClf(j)("nbClf")) Then
                    'Miramos si el idConcepto ya está en nuestra Base de Datos, para ver si hay que hacer un Insert o un Update.
                    sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(idTipo) & " AND idConcepto = ?"
                    dt = New DataTable
                    Dim parametros As New List(Of String)
                    Try
                        Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)
                        da.SelectCommand.Parameters.AddWithValue("?", Trim(drIdiomasClf(j)("idClf")))
                        da.Fill(dt)
                        da.Dispose()
                    Catch ex As Exception
                        MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                        Exit Sub
                    End Try
                    If dt.Rows.Count > 0 Then
                        sql = "UPDATE Conceptos SET "
                        sql = sql & "nbConcepto='" & FormatMysqlText(drIdiomasClf(j)("nbClf")) & "'"
                        sql = sql & ",abrConcepto='" & FormatMysqlText(drIdiomasClf(j)("abrClf")) & "'"
                        sql = sql & ",nbConceptoING='" & FormatMysqlText(drIdiomasClf(j)("nbClfING")) & "'"
                        sql = sql & ",idConceptoElvitra=0"
                        sql = sql & ",Where_In='" & FormatMysqlText("abrConceptoElvitra=,idioma=" & idioma & ",nbConcepto=nbclf,idConceptoElvitra=0,abrConcepto=abrClf") & "'"
                        sql = sql & " WHERE idTipo = " & Trim(idTipo) & " AND idConcepto = ?"
                        parametros.Add(Trim(drIdiomasClf(j)("idClf")))
                    Else
                        sql = "INSERT INTO Conceptos ("
                        sql = sql & "idTipo"
                        sql = sql & ",idConcepto"
                        sql = sql & ",abrConcepto"
                        sql = sql & ",nbConcepto"
                        sql = sql & ",idConceptoElvitra"
                        sql = sql & ",nbConceptoGSM"
                        sql = sql & ",abrConceptoElvitra"
                        sql = sql & ",Where_In"
                        sql = sql & ",nbConceptoING"
                        sql = sql & ") VALUES ("
                        sql = sql & Trim(idTipo)
                        sql = sql & ",?"
                        parametros.Add(Trim(drIdiomasClf(j)("idClf")))
                        Try
                            sql = sql & ",'" & FormatMysqlText(drIdiomasClf(j)("abrClf")) & "'"
                        Catch ex As Exception
                            sql = sql & ",''"
                        End Try
                        Try
                            sql = sql & ",'" & FormatMysqlText(drIdiomasClf(j)("nbClf")) & "'"
                        Catch ex As Exception
                            sql = sql & ",''"
                        End Try
                        sql = sql & ",0"
                        sql = sql & ",''"
                        sql = sql & ",''"
                        sql = sql & ",'" & idioma & "'"
                        Try
                            sql = sql & ",'" & FormatMysqlText(drIdiomasClf(j)("nbClfING")) & "'"
                        Catch ex As Exception
                            sql = sql & ",''"
                        End Try
                        sql = sql & ")"
                    End If
                    Dim cm As New Odbc.OdbcCommand(sql, odbcMysql)
                    For Each valor As String In parametros
                        cm.Parameters.AddWithValue("?", valor)
                    Next
                    Try
                        cm.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                        Exit Sub
                    End Try
                    dt = Nothing
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Public Sub GuardarNbModalidades(ByVal idIdioma As Integer, ByVal idTipo As Integer)
        Try
            Dim dt As DataTable
            Dim sql As String
            Dim j As Short
            CargarXMLsIdioma(idIdioma)
            Dim dtIdiomas As DataTable = DsBaseIdiomasModalidades.Tables("IdiomasModalidades")
            sql = "idModalidad > 0"
            Dim drIdiomas() As DataRow = dtIdiomas.Select(sql)
            For j = 0 To drIdiomas.Count - 1
                If Not IsDBNull(drIdiomas(j)("nbModalidad")) Then
                    sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(idTipo) & " AND idConcepto = ?"
                    dt = New DataTable
                    Dim parametros As New List(Of String)
                    Try
                        Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)
                        da.SelectCommand.Parameters.AddWithValue("?", Trim(drIdiomas(j)("idModalidad")))
                        da.Fill(dt)
                        da.Dispose()
                    Catch ex As Exception
                        MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                        Exit Sub
                    End Try
                    If dt.Rows.Count > 0 Then
                        sql = "UPDATE Conceptos SET "
                        sql = sql & "nbConcepto='" & FormatMysqlText(drIdiomas(j)("nbModalidad")) & "'"
                        sql = sql & ",abrConcepto='" & FormatMysqlText(drIdiomas(j)("abrModalidad")) & "'"
                        sql = sql & ",nbConceptoING='" & FormatMysqlText(drIdiomas(j)("nbModalidadENG")) & "'"
                        sql = sql & ",idConceptoElvitra=0"
                        sql = sql & ",Where_In=''"
                        sql = sql & " WHERE idTipo = " & Trim(idTipo) & " AND idConcepto = " & Trim(drIdiomas(j)("idModalidad"))
                    Else
                        sql = "INSERT INTO Conceptos ("
                        sql = sql & "idTipo"
                        sql = sql & ",idConcepto"
                        sql = sql & ",abrConcepto"
                        sql = sql & ",nbConcepto"
                        sql = sql & ",idConceptoElvitra"
                        sql = sql & ",nbConceptoGSM"
                        sql = sql & ",abrConceptoElvitra"
                        sql = sql & ",Where_In"
                        sql = sql & ",nbConceptoING"
                        sql = sql & ") VALUES ("
                        sql = sql & Trim(idTipo)
                        sql = sql & ",?"
                        parametros.Add(Trim(drIdiomas(j)("idModalidad")))
                        Try
                            sql = sql & ",'" & FormatMysqlText(drIdiomas(j)("abrModalidad")) & "'"
                        Catch ex As Exception
                            sql = sql & ",''"
                        End Try
                        Try
                            sql = sql & ",'" & FormatMysqlText(drIdiomas(j)("nbModalidad")) & "'"
                        Catch ex As Exception
                            sql = sql & ",''"
                        End Try
                        sql = sql & ",0"
                        sql = sql & ",''"
                        sql = sql & ",''"
                        sql = sql & ",''"
                        Try
                            sql = sql & ",'" & FormatMysqlText(drIdiomas(j)("nbModalidadENG")) & "'"
                        Catch ex As Exception
                            sql = sql & ",''"
                        End Try
                        sql = sql & ")"
                    End If
                    Dim cm As New Odbc.OdbcCommand(sql, odbcMysql)
                    For Each valor As String In parametros
                        cm.Parameters.AddWithValue("?", valor)
                    Next
                    Try
                        cm.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                        Exit Sub
                    End Try
                    dt = Nothing
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub


End Module

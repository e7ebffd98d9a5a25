' Loads sports into a checklist, rewrites the sports calendar text stored for a competition, and
' refreshes per-country medal totals, all by building SQL strings and running them through the
' shared ODBC connection odbcMysql. Each method fills a DataTable with an OdbcDataAdapter, then
' walks its rows, issuing follow-up queries or updates per row. Globales.iCodCampeonato selects
' the competition for the first and third methods. Any database error is shown in a MsgBox
' together with the SQL text and ends the method at once, leaving earlier writes in place.
Partial Module Funciones
    ''' <summary>
    ''' Fills controlLista with the sports of the current competition whose participant type appears
    ''' in INtipo, a comma-separated list that may be wrapped in parentheses, such as "(1,2)".
    ''' </summary>
    Public Sub Cargar_Deportes_EnCListbox(ByVal controlLista As CheckedListBox, ByVal INtipo As String)
        Dim sql As String
        Dim dtAux As DataTable
        Dim iLin As Integer
        Dim sAccion As String
        Dim sAux As String
        Dim DeTipos() As String
        Dim iDato As Short

        ' The list is cleared before querying, so on a query error it is left empty rather than
        ' showing stale items.
        controlLista.Items.Clear()

        ' Removing the parentheses lets the same text serve both for Split and directly inside the
        ' SQL IN clause below.
        sAux = Replace(INtipo, "(", "")
        sAux = Replace(sAux, ")", "")
        DeTipos = Split(sAux, ",")
        ' Split of an empty string still yields one element, so the type count is only taken when
        ' there is text.
        If sAux <> "" Then
            iDato = UBound(DeTipos) + 1
        End If


        ' The returned value is placed straight into an IN clause, so it is expected to be a
        ' comma-separated list of idConcepto values.
        Dim rValueCamp As String = GetDeportesDeUnaCompeticionOlimpica(Globales.iCodCampeonato)
        Dim DeCompe() As String = Split(rValueCamp, ",")

        ' HistoricoRes is aliased to idModalidades and idTipoParticipante to idTipo, and those
        ' aliases are the column names read in the loop below.
        sql = "SELECT idConcepto, nbConcepto, idConceptoElvitra, abrConceptoElvitra, Where_In, HistoricoRes As idModalidades, idTipoParticipante as idTipo FROM Conceptos WHERE idTipo = " & Trim(36)
        sql = sql & " AND idConcepto IN (" & rValueCamp & ")"
        sql = sql & " AND idTipoParticipante IN (" & sAux & ")"

        sql = sql & " ORDER BY nbConcepto"

        dtAux = New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)

            da.Fill(dtAux)

            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For iLin = 0 To dtAux.Rows.Count - 1
            ' Builds a key/value string joined by "##". For example, values 5, 2, 1 and X give
            ' "idDeporteStats"="5"##"idModalidades"="2"##"idTipo"="1"##"abrDeporteStats"="X".
            sAccion = """idDeporteStats""=""" & Trim(dtAux.Rows(iLin).Item("idConceptoElvitra")) & """"
            sAccion = sAccion & "##""idModalidades""=""" & Trim(dtAux.Rows(iLin).Item("idModalidades")) & """"
            sAccion = sAccion & "##""idTipo""=""" & Trim(dtAux.Rows(iLin).Item("idTipo")) & """"
            sAccion = sAccion & "##""abrDeporteStats""=""" & Trim(dtAux.Rows(iLin).Item("abrConceptoElvitra")) & """"

            ' Each item carries the display name, the idConcepto and the encoded string, in that
            ' order, and items appear in nbConcepto order because of the ORDER BY.
            controlLista.Items.Add(New EListaIntChar(Trim(dtAux.Rows(iLin).Item("nbConcepto")), dtAux.Rows(iLin).Item("idConcepto"), sAccion))
        Next

        dtAux = Nothing
    End Sub


    ''' <summary>
    ''' Reads the sport list of competition idCompe and, for each sport, rewrites the Noticia text
    ''' of its section 3000 news row.
    ''' </summary>
    Public Sub ArreglarCalendarioDeportes(ByVal idCompe As Integer)
        Dim dtCompe As DataTable
        Dim dtNoti As DataTable
        Dim sqltmp As String
        Dim sNoticia As String
        Dim sInfoAdic As String
        Dim asDeportes() As String

        sqltmp = "SELECT * FROM Competiciones WHERE idCompe = " & Trim(idCompe)
        dtCompe = New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)

            da.Fill(dtCompe)

            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If dtCompe.Rows.Count > 0 Then
            ' Only the part of InfoAdicional before the first "#" is used, and it is taken as a
            ' comma-separated list of sport ids.
            sInfoAdic = Split(Trim(dtCompe.Rows(0).Item("InfoAdicional")), "#")(0)
            asDeportes = Split(sInfoAdic, ",")

            ' One news lookup per sport; an error here exits, so sports earlier in the list keep
            ' their updates and later ones are not processed.
            For iD As Integer = 0 To UBound(asDeportes)
                sqltmp = "SELECT * FROM Noticias "
                sqltmp = sqltmp & " WHERE idCompe = " & Trim(idCompe)
                sqltmp = sqltmp & " AND idDeporte = " & Trim(asDeportes(iD))
                sqltmp = sqltmp & " AND idSeccion = " & Trim(3000)

                dtNoti = New DataTable
                Try
                    Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)

                    da.Fill(dtNoti)

                    da.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
                    Exit Sub
                End Try
                ' Only the first matching news row is rewritten; a sport with no row is skipped.
                If dtNoti.Rows.Count > 0 Then
                    sNoticia = Trim(dtNoti.Rows(0).Item("Noticia"))
                    ' Every "0" first becomes the marker "b,". A marker followed by 8 becomes
                    ' "08,", a marker between commas becomes ",0,", and any marker left becomes
                    ' "0,". For example "08" ends as "08," and a lone "0" ends as "0,".
                    sNoticia = Replace(sNoticia, "0", "b,")
                    sNoticia = Replace(sNoticia, "b,8", "08,")
                    sNoticia = Replace(sNoticia, ",b,", ",0,")
                    sNoticia = Replace(sNoticia, "b,", "0,")

                    ' The text is passed through FormatMysqlText before being placed inside the
                    ' quoted literal, and the row is targeted by its idNoticia.
                    sqltmp = "UPDATE Noticias SET Noticia = '" & Funciones_MIRARIX.FormatMysqlText(sNoticia) & "'"
                    sqltmp = sqltmp & " WHERE idNoticia= " & Trim(dtNoti.Rows(0).Item("idNoticia"))

                    Try
                        Dim cm As New Odbc.OdbcCommand(sqltmp, odbcMysql)
                        cm.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
                        Exit Sub
                    End Try
                End If
                dtNoti = Nothing
            Next
        End If
        dtCompe = Nothing
    End Sub


    ''' <summary>
    ''' For every country, counts its rows with Puntos 1, 2 and 3 under idClf 10002 and stores the
    ''' counts in Tiempo_hor, Tiempo_min and Tiempo_seg of its idClf 10001 row for the current
    ''' competition.
    ''' </summary>
    Public Sub ActualizarNumeroMedallas()
        Dim dtPais As DataTable
        Dim dtRes As DataTable
        Dim sql As String
        Dim iPoi As Integer
        Dim iOro As Integer
        Dim iBro As Integer

        sql = "SELECT idPaisIso, Pais FROM Paises "
        sql = sql & " ORDER BY nbPais"
        dtPais = New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)

            da.Fill(dtPais)

            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        ' The three counters are reset per country so a failed or empty count cannot carry over
        ' from the previous country.
        For iP As Integer = 0 To dtPais.Rows.Count - 1
            iPoi = 0 : iOro = 0 : iBro = 0

            ' iPoi takes the count of Puntos = 1 rows, iOro that of Puntos = 2 and iBro that of
            ' Puntos = 3, from three otherwise identical queries.
            sql = "SELECT COUNT(*) FROM ClasificacionPruebas WHERE idClf = 10002 AND idCompe = " & Trim(Globales.iCodCampeonato) & " AND idEquipo = " & Trim(dtPais.Rows(iP).Item("idPaisIso")) & " AND Puntos = 1"
            dtRes = New DataTable
            Try
                Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)

                da.Fill(dtRes)

                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            ' COUNT(*) normally returns one non-null row, but an empty result or DBNull still
            ' leaves the counter at 0.
            If dtRes.Rows.Count > 0 Then
                If Not IsDBNull(dtRes.Rows(0).Item(0)) Then
                    iPoi = dtRes.Rows(0).Item(0)
                Else
                    iPoi = 0
                End If
            Else
                iPoi = 0
            End If
            dtRes = Nothing

            sql = "SELECT COUNT(*) FROM ClasificacionPruebas WHERE idClf = 10002 AND idCompe = " & Trim(Globales.iCodCampeonato) & " AND idEquipo = " & Trim(dtPais.Rows(iP).Item("idPaisIso")) & " AND Puntos = 2"
            dtRes = New DataTable
            Try
                Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)

                da.Fill(dtRes)

                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            If dtRes.Rows.Count > 0 Then
                If Not IsDBNull(dtRes.Rows(0).Item(0)) Then
                    iOro = dtRes.Rows(0).Item(0)
                Else
                    iOro = 0
                End If
            Else
                iOro = 0
            End If
            dtRes = Nothing

            sql = "SELECT COUNT(*) FROM ClasificacionPruebas WHERE idClf = 10002 AND idCompe = " & Trim(Globales.iCodCampeonato) & " AND idEquipo = " & Trim(dtPais.Rows(iP).Item("idPaisIso")) & " AND Puntos = 3"
            dtRes = New DataTable
            Try
                Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)

                da.Fill(dtRes)

                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            If dtRes.Rows.Count > 0 Then
                If Not IsDBNull(dtRes.Rows(0).Item(0)) Then
                    iBro = dtRes.Rows(0).Item(0)
                Else
                    iBro = 0
                End If
            Else
                iBro = 0
            End If
            dtRes = Nothing

            ' Checks whether the country already has its idClf 10001 row, which decides between
            ' updating and inserting.
            sql = "SELECT * FROM ClasificacionPruebas WHERE idClf = " & Trim(10001) & " AND idCompe = " & Trim(Globales.iCodCampeonato) & " AND idEquipo = " & Trim(dtPais.Rows(iP).Item("idPaisIso"))
            dtRes = New DataTable
            Try
                Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)

                da.Fill(dtRes)

                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            ' An existing row is always updated, even when all three counts are 0, so totals that
            ' drop to zero are written back.
            If dtRes.Rows.Count > 0 Then
                sql = "UPDATE ClasificacionPruebas SET "
                sql = sql & "Tiempo_hor=" & Trim(iPoi)
                sql = sql & ",Tiempo_min=" & Trim(iOro)
                sql = sql & ",Tiempo_seg=" & Trim(iBro)

                sql = sql & " WHERE idClf = " & Trim(10001) & " AND idCompe = " & Trim(Globales.iCodCampeonato) & " AND idEquipo = " & Trim(dtPais.Rows(iP).Item("idPaisIso"))
                Try
                    Dim cm As New Odbc.OdbcCommand(sql, odbcMysql)
                    cm.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try
            Else
                ' A new row is inserted only when the country has at least one counted result, so
                ' countries with nothing get no row.
                If iPoi > 0 Or iOro > 0 Or iBro > 0 Then
                    sql = "INSERT INTO ClasificacionPruebas ("
                    sql = sql & "idClf"
                    sql = sql & ",idCompe"
                    sql = sql & ",idEquipo"
                    sql = sql & ",PuestosTmp"
                    sql = sql & ",Tiempo_hor"
                    sql = sql & ",Tiempo_min"
                    sql = sql & ",Tiempo_seg"
                    sql = sql & ",Puesto"
                    sql = sql & ",Difer_hor"
                    sql = sql & ",Difer_min"
                    sql = sql & ",Difer_seg"
                    sql = sql & ") VALUES ("
                    sql = sql & Trim(10001)
                    sql = sql & "," & Trim(Globales.iCodCampeonato)
                    sql = sql & "," & Trim(dtPais.Rows(iP).Item("idPaisIso"))
                    ' ODBC parameters are positional, so this "?" receives the single parameter
                    ' added below, the country's Pais text, stored in PuestosTmp.
                    sql = sql & ",?"
                    sql = sql & "," & Trim(iPoi)
                    sql = sql & "," & Trim(iOro)
                    sql = sql & "," & Trim(iBro)

                    ' Puesto is filled with the value returned by GetClaveMedallero for the
                    ' current competition.
                    sql = sql & "," & Trim(FuncionesMedallero.GetClaveMedallero(Globales.iCodCampeonato))
                    ' The counts have already been appended to the SQL text, so reusing iOro and
                    ' iBro here does not change Tiempo_min or Tiempo_seg; whatever they hold after
                    ' the GetMedallasAnterior call goes into Difer_min and Difer_seg.
                    iOro = 0 : iBro = 0
                    sql = sql & "," & Trim(FuncionesMedallero.GetMedallasAnterior(Globales.iCodCampeonato, dtPais.Rows(iP).Item("idPaisIso"), iOro, iBro))
                    sql = sql & "," & Trim(iOro)
                    sql = sql & "," & Trim(iBro)
                    sql = sql & ")"
                    Try
                        Dim cm As New Odbc.OdbcCommand(sql, odbcMysql)
                        cm.Parameters.AddWithValue("PuestosTmp", Trim(dtPais.Rows(iP).Item("Pais")))
                        cm.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                        Exit Sub
                    End Try
                End If
            End If
            dtRes = Nothing
        Next
        dtPais = Nothing
    End Sub

End Module

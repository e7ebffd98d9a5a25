' Fills WinForms ListBox or ComboBox controls from lookup queries over the shared ODBC connection
' odbcMysql, builds a day-by-day date list, updates one country name, and loads a fixed table of
' round titles. Each loader picks its target from sTipo, which is upper-cased so "L" or "l" means
' the ListBox and "C" or "c" the ComboBox. It clears that control, fills a DataTable through an
' OdbcDataAdapter, and adds one item per row holding display text, a numeric id and sometimes a
' string value. With any other sTipo the query still runs but nothing is cleared or added. The
' module-level values sFechaDesde, iNroDias, odbcMysql and array_Titulos_Fases must be ready
' before these routines are called.
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports BRANERIA.Funciones_MIRARIX
Imports BRANERIA.Funciones_MySQL

Partial Module Funciones


    ''' <summary>
    ''' Reads the start date from sFechaDesde by fixed character positions, so it must be text in
    ''' dd-mm-yyyy form: day at 1-2, month at 4-5, year at 7-10. Text in any other form makes CInt
    ''' throw.
    ''' </summary>
    Sub Cargar_Fechas_Todas(ByVal controlCombo As ComboBox)
        Dim sFecha As String
        Dim sFecha2 As String
        Dim dtFechaDesde As Date

        controlCombo.Items.Clear()
        ' The first item carries an empty value, unlike the day items, whose values are always
        ' eight digits.
        controlCombo.Items.Add((New EListaChar("TODAS", "")))

        ' The bounds are inclusive, so iNroDias = 3 gives four day items, and a negative iNroDias
        ' gives none.
        For x As Integer = 0 To iNroDias
            ' The offset x is added to the day number and DateSerial rolls any excess into the
            ' next month or year. Day 30 plus x = 2 in a 30-day month becomes day 2 of the
            ' following month.
            dtFechaDesde = DateSerial(CInt(Mid(sFechaDesde, 7, 4)), CInt(Mid(sFechaDesde, 4, 2)), CInt(Mid(sFechaDesde, 1, 2)) + x)
            sFecha = String.Format("{0:00}", dtFechaDesde.Day) & "-" & String.Format("{0:00}", dtFechaDesde.Month) & "-" & String.Format("{0:0000}", dtFechaDesde.Year)
            ' The display text is dd-mm-yyyy, while the value is yyyymmdd, so values sort and
            ' compare as text in calendar order.
            sFecha2 = String.Format("{0:0000}", dtFechaDesde.Year) & String.Format("{0:00}", dtFechaDesde.Month) & String.Format("{0:00}", dtFechaDesde.Day)
            controlCombo.Items.Add((New EListaChar(sFecha, sFecha2)))

        Next

    End Sub

    ''' <summary>
    ''' Produces ELista items of trimmed competition name and idCompe, ordered by start date. The
    ''' filters in the query are fixed and take nothing from the parameters.
    ''' </summary>
    Sub Cargar_Campeonatos(ByVal controlLista As ListBox, ByVal controlCombo As ComboBox, ByVal sTipo As String, ByVal INtipo As String)

        Select Case UCase(sTipo)
            Case "L"
                controlLista.Items.Clear()
            Case "C"
                controlCombo.Items.Clear()
        End Select


        Dim sqltmp As String
        sqltmp = "SELECT nbCompe, idCompe FROM Competiciones WHERE idDeporte = 999 AND idEstado = 0 AND Division IN(1,9)"
        sqltmp = sqltmp & " ORDER BY FechaInicio"

        Dim dtTable As New DataTable

        Try
            ' Fill opens odbcMysql itself if it is closed and leaves it in the state it found it.
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(dtTable)
            da.Dispose()
        Catch ex As Exception
            ' On a query error the SQL and exception are shown and the routine returns, leaving
            ' the target control already cleared and empty.
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For MiReg As Integer = 0 To dtTable.Rows.Count - 1

            Select Case UCase(sTipo)
                Case "L"
                    controlLista.Items.Add((New ELista(Trim(CStr(dtTable.Rows(MiReg).Item("nbCompe"))), CInt(dtTable.Rows(MiReg).Item("idCompe")))))
                Case "C"
                    controlCombo.Items.Add((New ELista(Trim(CStr(dtTable.Rows(MiReg).Item("nbCompe"))), CInt(dtTable.Rows(MiReg).Item("idCompe")))))
            End Select

        Next

        dtTable = Nothing

    End Sub

    ''' <summary>
    ''' INtipo is an optional parenthesised, comma-separated list of idTipo values such as "(3, 5)".
    ''' Only Conceptos rows of idTipo 36 whose Where_In yields one of those values are added; an
    ''' empty INtipo admits every row.
    ''' </summary>
    Sub Cargar_Deportes(ByVal controlLista As ListBox, ByVal controlCombo As ComboBox, ByVal sTipo As String, ByVal INtipo As String)

        Dim i As Short

        Select Case UCase(sTipo)
            Case "L"
                controlLista.Items.Clear()
            Case "C"
                controlCombo.Items.Clear()
        End Select

        ' Both parentheses are stripped before splitting, so "(3, 5)" becomes "3, 5" and then the
        ' elements "3" and " 5". The elements are trimmed only when compared.
        Dim sTipoIn As String = Replace(INtipo, "(", "")
        sTipoIn = Replace(sTipoIn, ")", "")
        Dim arrTipoIn() As String = Split(sTipoIn, ",")
        Dim numElementos As Short
        ' Split of an empty string still returns one empty element, so the count is forced to zero
        ' here rather than taken from UBound. Otherwise an empty INtipo would match only rows
        ' whose idTipo is empty.
        If sTipoIn <> "" Then
            numElementos = CShort(UBound(arrTipoIn) + 1)
        Else
            numElementos = 0
        End If

        Dim sqltmp As String
        sqltmp = "SELECT idConcepto, nbConcepto, Where_In, idConceptoElvitra, abrConceptoElvitra FROM Conceptos WHERE idTipo = " & Trim(CStr(36))
        sqltmp = sqltmp & " ORDER BY nbConcepto"

        Dim dtTable As New DataTable

        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(dtTable)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        Dim sIdTipoIn As String
        Dim bValido As Boolean
        For MiReg As Integer = 0 To dtTable.Rows.Count - 1

            ' The row's idTipo setting is taken from its Where_In text through GetCampoResultado
            ' and compared as an exact string. So "03" would not match a filter entry "3".
            sIdTipoIn = GetCampoResultado(Trim(CStr(dtTable.Rows(MiReg).Item("Where_In"))), "idTipo")

            If numElementos > 0 Then

                bValido = False
                For i = 0 To CShort(UBound(arrTipoIn))
                    If sIdTipoIn = Trim(arrTipoIn(i)) Then
                        bValido = True
                        Exit For
                    End If
                Next

            Else
                bValido = True
            End If

            If bValido = True Then

                ' sTipoIn is safe to reuse here because the filter now lives in arrTipoIn. With
                ' Where_In W, idConceptoElvitra 12 and abrConceptoElvitra FB, the item value
                ' becomes W##"idDeporteStats"="12"##"abrDeporteStats"="FB".
                sTipoIn = """idDeporteStats""=""" & Trim(CStr(dtTable.Rows(MiReg).Item("idConceptoElvitra"))) & """"
                sTipoIn = sTipoIn & "##""abrDeporteStats""=""" & Trim(CStr(dtTable.Rows(MiReg).Item("abrConceptoElvitra"))) & """"
                sTipoIn = Trim(CStr(dtTable.Rows(MiReg).Item("Where_In"))) & "##" & sTipoIn

                Select Case UCase(sTipo)
                    Case "L"
                        controlLista.Items.Add((New EListaIntChar(Trim(CStr(dtTable.Rows(MiReg).Item("nbConcepto"))), CInt(dtTable.Rows(MiReg).Item("idConcepto")), sTipoIn)))
                    Case "C"
                        controlCombo.Items.Add((New EListaIntChar(Trim(CStr(dtTable.Rows(MiReg).Item("nbConcepto"))), CInt(dtTable.Rows(MiReg).Item("idConcepto")), sTipoIn)))
                End Select

            End If
        Next

        dtTable = Nothing

    End Sub

    ''' <summary>
    ''' Loads the events of one sport: Conceptos rows with idTipo 53 whose idConceptoElvitra matches
    ''' iDeporte.
    ''' </summary>
    Sub Cargar_Pruebas(ByVal iDeporte As Integer, ByVal controlLista As ListBox, ByVal controlCombo As ComboBox, ByVal sTipo As String)

        Select Case UCase(sTipo)
            Case "L"
                controlLista.Items.Clear()
            Case "C"
                controlCombo.Items.Clear()
        End Select

        Dim sqltmp As String
        sqltmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(53))
        sqltmp = sqltmp & " AND idConceptoElvitra = " & Trim(CStr(iDeporte))
        sqltmp = sqltmp & " ORDER BY idConcepto"

        Dim dtTable As New DataTable

        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(dtTable)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        Dim sTipoIn As String
        For MiReg As Integer = 0 To dtTable.Rows.Count - 1

            ' The item value is "idTipoParticipante"="..."##"clfGeneral"="...", taken from that
            ' row's idTipoParticipante and abrConceptoElvitra.
            sTipoIn = """idTipoParticipante""=""" & Trim(CStr(dtTable.Rows(MiReg).Item("idTipoParticipante"))) & """"
            sTipoIn = sTipoIn & "##""clfGeneral""=""" & Trim(CStr(dtTable.Rows(MiReg).Item("abrConceptoElvitra"))) & """"

            Select Case UCase(sTipo)
                Case "L"
                    controlLista.Items.Add((New EListaIntChar(Trim(CStr(dtTable.Rows(MiReg).Item("nbConcepto"))), CInt(dtTable.Rows(MiReg).Item("idConcepto")), sTipoIn)))
                Case "C"
                    controlCombo.Items.Add((New EListaIntChar(Trim(CStr(dtTable.Rows(MiReg).Item("nbConcepto"))), CInt(dtTable.Rows(MiReg).Item("idConcepto")), sTipoIn)))
            End Select

        Next

        dtTable = Nothing

        ' After loading, the selection index is set to -1 and the text to empty, so no event
        ' starts out chosen.
        Select Case UCase(sTipo)
            Case "L"
                controlLista.SelectedIndex = -1
                controlLista.Text = ""
            Case "C"
                controlCombo.SelectedIndex = -1
                controlCombo.Text = ""
        End Select

    End Sub
    ''' <summary>
    ''' Runs the same query and builds the same items as Cargar_Pruebas, including the cleared
    ''' selection at the end, so a change to one usually belongs in both.
    ''' </summary>
    Sub Cargar_Pruebas_Records(ByVal iDeporte As Integer, ByVal controlLista As ListBox, ByVal controlCombo As ComboBox, ByVal sTipo As String)

        Select Case UCase(sTipo)
            Case "L"
                controlLista.Items.Clear()
            Case "C"
                controlCombo.Items.Clear()
        End Select

        Dim sqltmp As String
        sqltmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(53))
        sqltmp = sqltmp & " AND idConceptoElvitra = " & Trim(CStr(iDeporte))
        sqltmp = sqltmp & " ORDER BY idConcepto"

        Dim dtTable As New DataTable

        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(dtTable)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        Dim sTipoIn As String
        For MiReg As Integer = 0 To dtTable.Rows.Count - 1

            sTipoIn = """idTipoParticipante""=""" & Trim(CStr(dtTable.Rows(MiReg).Item("idTipoParticipante"))) & """"
            sTipoIn = sTipoIn & "##""clfGeneral""=""" & Trim(CStr(dtTable.Rows(MiReg).Item("abrConceptoElvitra"))) & """"

            Select Case UCase(sTipo)
                Case "L"
                    controlLista.Items.Add((New EListaIntChar(Trim(CStr(dtTable.Rows(MiReg).Item("nbConcepto"))), CInt(dtTable.Rows(MiReg).Item("idConcepto")), sTipoIn)))
                Case "C"
                    controlCombo.Items.Add((New EListaIntChar(Trim(CStr(dtTable.Rows(MiReg).Item("nbConcepto"))), CInt(dtTable.Rows(MiReg).Item("idConcepto")), sTipoIn)))
            End Select

        Next

        dtTable = Nothing

        Select Case UCase(sTipo)
            Case "L"
                controlLista.SelectedIndex = -1
                controlLista.Text = ""
            Case "C"
                controlCombo.SelectedIndex = -1
                controlCombo.Text = ""
        End Select

    End Sub

    ''' <summary>
    ''' Loads Conceptos rows of idTipo 38 for one sport (idConceptoElvitra = iDeporte) and one event
    ''' (idTipoParticipante = iPrueba), ordered by idConcepto. Each item's string value is the row's
    ''' HistoricoRes.
    ''' </summary>
    Sub Cargar_SubPruebas(ByVal iDeporte As Integer, ByVal iPrueba As Integer, ByVal controlLista As ListBox, ByVal controlCombo As ComboBox, ByVal sTipo As String)

        Select Case UCase(sTipo)
            Case "L"
                controlLista.Items.Clear()
            Case "C"
                controlCombo.Items.Clear()
        End Select

        Dim sqltmp As String
        sqltmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(38))
        sqltmp = sqltmp & " AND idConceptoElvitra = " & Trim(CStr(iDeporte))
        sqltmp = sqltmp & " AND idTipoParticipante = " & Trim(CStr(iPrueba))
        sqltmp = sqltmp & " ORDER BY idConcepto"

        Dim dtTable As New DataTable

        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(dtTable)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        Dim sTipoIn As String
        For MiReg As Integer = 0 To dtTable.Rows.Count - 1

            ' DBNull is tested before CStr because CStr throws on DBNull. A NULL or blank
            ' HistoricoRes both fall back to the value "0", so every item has a non-empty value.
            If Not IsDBNull(dtTable.Rows(MiReg).Item("HistoricoRes")) Then

                If Trim(CStr(dtTable.Rows(MiReg).Item("HistoricoRes"))) <> "" Then
                    sTipoIn = Trim(CStr(dtTable.Rows(MiReg).Item("HistoricoRes")))
                Else
                    sTipoIn = "0"
                End If

            Else
                sTipoIn = "0"
            End If

            Select Case UCase(sTipo)
                Case "L"
                    controlLista.Items.Add((New EListaIntChar(Trim(CStr(dtTable.Rows(MiReg).Item("nbConcepto"))), CInt(dtTable.Rows(MiReg).Item("idConcepto")), sTipoIn)))
                Case "C"
                    controlCombo.Items.Add((New EListaIntChar(Trim(CStr(dtTable.Rows(MiReg).Item("nbConcepto"))), CInt(dtTable.Rows(MiReg).Item("idConcepto")), sTipoIn)))
            End Select

        Next

        dtTable = Nothing

        Select Case UCase(sTipo)
            Case "L"
                controlLista.SelectedIndex = -1
                controlLista.Text = ""
            Case "C"
                controlCombo.SelectedIndex = -1
                controlCombo.Text = ""
        End Select

    End Sub

    ''' <summary>
    ''' Loads Conceptos rows of idTipo 41 ordered by idConcepto, with each row's trimmed Where_In as
    ''' the item's string value.
    ''' </summary>
    Sub Cargar_Titulares_Categorias(ByVal controlLista As ListBox, ByVal controlCombo As ComboBox, ByVal sTipo As String)

        Select Case UCase(sTipo)
            Case "L"
                controlLista.Items.Clear()
            Case "C"
                controlCombo.Items.Clear()
        End Select

        Dim sqltmp As String
        sqltmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(41))
        sqltmp = sqltmp & " ORDER BY  idConcepto"

        Dim dtTable As New DataTable

        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(dtTable)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For MiReg As Integer = 0 To dtTable.Rows.Count - 1
            Select Case UCase(sTipo)
                Case "L"
                    controlLista.Items.Add((New EListaIntChar(Trim(CStr(dtTable.Rows(MiReg).Item("nbConcepto"))), CInt(dtTable.Rows(MiReg).Item("idConcepto")), Trim(CStr(dtTable.Rows(MiReg).Item("Where_In"))))))
                Case "C"
                    controlCombo.Items.Add((New EListaIntChar(Trim(CStr(dtTable.Rows(MiReg).Item("nbConcepto"))), CInt(dtTable.Rows(MiReg).Item("idConcepto")), Trim(CStr(dtTable.Rows(MiReg).Item("Where_In"))))))
            End Select

        Next

        dtTable = Nothing

    End Sub

    ''' <summary>
    ''' Lists every Paises row ordered by nbPais. The numeric item id is idPaisISO and the string
    ''' value is the Pais column, which pairs with ActualizarNombreElvitraPais, keyed by the same
    ''' ISO id.
    ''' </summary>
    Sub Cargar_Paises(ByVal controlLista As ListBox, ByVal controlCombo As ComboBox, ByVal sTipo As String)

        Dim sqltmp As String
        sqltmp = "SELECT * FROM Paises "
        sqltmp = sqltmp & " ORDER BY nbPais"

        Select Case UCase(sTipo)
            Case "L"
                controlLista.Items.Clear()
            Case "C"
                controlCombo.Items.Clear()
        End Select

        Dim dtTable As New DataTable

        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(dtTable)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For MiReg As Integer = 0 To dtTable.Rows.Count - 1
            Select Case UCase(sTipo)
                Case "L"
                    controlLista.Items.Add((New EListaIntChar(Trim(CStr(dtTable.Rows(MiReg).Item("nbPais"))), CInt(dtTable.Rows(MiReg).Item("idPaisISO")), CStr(dtTable.Rows(MiReg).Item("Pais")))))
                Case "C"
                    controlCombo.Items.Add((New EListaIntChar(Trim(CStr(dtTable.Rows(MiReg).Item("nbPais"))), CInt(dtTable.Rows(MiReg).Item("idPaisISO")), Trim(CStr(dtTable.Rows(MiReg).Item("Pais"))))))
            End Select
        Next

        dtTable = Nothing

    End Sub

    ''' <summary>
    ''' Writes sPaisDeportista into nbPaisHOL for the rows whose idPaisIso matches; when no row
    ''' matches, nothing changes and no error is raised.
    ''' </summary>
    Sub ActualizarNombreElvitraPais(ByVal sPaisDeportista As String, ByVal idPaisIso As Integer)

        ' The name goes through FormatMysqlText before being placed inside the single quotes of
        ' the statement text.
        Dim strSql As String = "UPDATE Paises SET nbPaisHOL='" & FormatMysqlText(sPaisDeportista) & "'"
        strSql = strSql & "  WHERE idPaisIso = " & Trim(CStr(idPaisIso))

        Try
            Dim cmd As New OdbcCommand(strSql, odbcMysql)
            ' ExecuteNonQuery does not open the connection, so odbcMysql must already be open.
            ' Errors are only shown in a message box and not passed on to the caller.
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(strSql) & ", Err: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Fills indices 0 to 11 of array_Titulos_Fases, so the array needs an upper bound of at least
    ''' 11. Indices 1 to 10 run from the final back to the first round as the index rises; for
    ''' example, 3 is quarter-finals and 10 is the first round.
    ''' </summary>
    Sub Cargar_Array_Fases()

        array_Titulos_Fases(10) = "1ª Ronda"
        array_Titulos_Fases(9) = "2ª Ronda"
        array_Titulos_Fases(8) = "3ª Ronda"
        array_Titulos_Fases(7) = "4ª Ronda"
        array_Titulos_Fases(6) = "5ª Ronda"
        array_Titulos_Fases(5) = "6ª Ronda"
        array_Titulos_Fases(4) = "Octavos"
        array_Titulos_Fases(3) = "Cuartos"
        array_Titulos_Fases(2) = "Semifinales"
        array_Titulos_Fases(1) = "Final"
        ' Index 0 holds the third-place match and index 11 the preliminary round, both outside the
        ' sequence of rounds in 1 to 10.
        array_Titulos_Fases(0) = "3º-4º Puesto"
        array_Titulos_Fases(11) = "Preliminar"

    End Sub


End Module

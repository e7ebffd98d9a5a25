''' <summary>
''' Loads rows from the odbcMySQL connection into list and combo controls as addLista items, and
''' copies or generates Calendario and template rows for competitions. Each read fills a DataTable
''' through an OdbcDataAdapter. When a read fails, the error is written with WriteLog and the
''' routine returns, while failed inserts or updates are logged, shown in a message box, and
''' processing goes on. Several routines build their SELECT text in the shared sql variable, so
''' calling CheckIfTieneCalendario overwrites it, and CrearPruebasCiclismo runs whatever sql holds
''' at call time. Items with negative ids (-99 for the all entry, negated idDeporte values for group
''' headers) sit beside positive row ids in the same controls.
''' </summary>
Module Modulos_sql

    ''' <summary>
    ''' Fills the list with Conceptos rows whose idTipo is 4, sorted by nbConcepto, each item taking
    ''' nbConcepto as text, idConcepto as id and 0 as its third value. sWhere is appended right
    ''' after the idTipo condition, so it must begin with a connective such as AND for the SQL to
    ''' stay valid; a blank or whitespace-only sWhere adds nothing.
    ''' </summary>
    Public Sub Cargar_Deportes_CheckedListBox(controlCombo As ListBox, ByVal sWhere As String, ByVal bTodos As Boolean)
        Dim i As Int32

        sql = "SELECT nbConcepto, idConcepto, abrConcepto FROM Conceptos "
        sql = sql & " WHERE idTipo = 4"
        If Trim(sWhere) <> "" Then
            sql = sql & " " & sWhere
        End If
        sql = sql & " ORDER BY nbConcepto"

        Dim dt As New DataTable()
        Try
            Dim da As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString())
            ' A failed read returns before Items.Clear, so the control keeps whatever it held
            ' before the call.
            Exit Sub
        End Try

        controlCombo.Items.Clear()
        If bTodos = True Then
            controlCombo.Items.Add(New addLista("[TODOS]", -99, 0))
        End If
        For i = 0 To dt.Rows.Count - 1
            controlCombo.Items.Add(New addLista(Trim(dt.Rows(i)("nbConcepto")), CInt(dt.Rows(i)("idConcepto")), 0))
        Next

        dt = Nothing

        ' With the all entry present it becomes the selection; otherwise a single loaded row is
        ' selected automatically. With bTodos set and no rows, both checks land on index 0.
        If bTodos = True Then
            controlCombo.SelectedIndex = 0
        End If
        If controlCombo.Items.Count = 1 Then
            controlCombo.SelectedIndex = 0
        End If

    End Sub
    ''' <summary>
    ''' Same query, item layout and selection rules as Cargar_Deportes_CheckedListBox, applied to a
    ''' ComboBox.
    ''' </summary>
    Public Sub Cargar_Deportes_Combo(controlCombo As ComboBox, ByVal sWhere As String, ByVal bTodos As Boolean)
        Dim i As Int32

        sql = "SELECT nbConcepto, idConcepto, abrConcepto FROM Conceptos "
        sql = sql & " WHERE idTipo = 4"
        If Trim(sWhere) <> "" Then
            sql = sql & " " & sWhere
        End If
        sql = sql & " ORDER BY nbConcepto"

        Dim dt As New DataTable()
        Try
            Dim da As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString())
            Exit Sub
        End Try

        controlCombo.Items.Clear()
        If bTodos = True Then
            controlCombo.Items.Add(New addLista("[TODOS]", -99, 0))
        End If
        For i = 0 To dt.Rows.Count - 1
            controlCombo.Items.Add(New addLista(Trim(dt.Rows(i)("nbConcepto")), CInt(dt.Rows(i)("idConcepto")), 0))
        Next

        dt = Nothing

        If bTodos = True Then
            controlCombo.SelectedIndex = 0
        End If
        If controlCombo.Items.Count = 1 Then
            controlCombo.SelectedIndex = 0
        End If

    End Sub
    ''' <summary>
    ''' Lists Competiciones ordered by idDeporte then nbCompe, with nbCompe as text, idCompe as id
    ''' and Temporada as third value. iDep above 0 keeps one idDeporte, and iEstado or iTipoEqu
    ''' equal to -1 drops that filter. When iDep is below 0 a header item is added before each
    ''' idDeporte group; with iDep equal to 0 there is neither a filter nor headers.
    ''' </summary>
    Public Sub Cargar_Competiciones_Combo(controlCombo As ComboBox, iDep As Int32, iEstado As Int16, iTipoEqu As Int16, bTodas As Boolean)
        Dim depAntes As Int16
        Dim i As Int32

        ' depAntes starts at 0, so the first row opens a group unless its idDeporte is 0.
        depAntes = 0

        controlCombo.Items.Clear()

        sql = " SELECT idDeporte"
        sql = sql & ", nbCompe"
        sql = sql & ", idCompe"
        sql = sql & ", IFNULL(DEP.nbConcepto,'') as nbDeporte"
        sql = sql & ", Temporada"
        sql = sql & " FROM Competiciones COM "
        ' The LEFT JOIN keeps competitions with no matching Conceptos row, and IFNULL turns the
        ' missing name into an empty string so the Trim below receives a string instead of a null.
        sql = sql & " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte"
        sql = sql & "                                  AND DEP.idTipo = 4"
        sql = sql & " WHERE idCompe > 0"

        If iDep > 0 Then
            sql = sql & " AND idDeporte = " & Trim(iDep)
        End If
        If iEstado <> -1 Then
            sql = sql & " AND idEstado = " & Trim(iEstado)
        End If
        If iTipoEqu <> -1 Then
            sql = sql & " AND idTipoEquipo = " & Trim(iTipoEqu)
        End If

        sql = sql & " ORDER BY idDeporte, nbCompe"

        Dim dt As New DataTable()
        Try
            Dim da As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString())
            Exit Sub
        End Try

        controlCombo.Items.Clear()
        If bTodas = True Then
            controlCombo.Items.Add(New addLista("[TODAS]", -99, 0))
        End If

        For i = 0 To dt.Rows.Count - 1
            ' Example with iDep = -1 and rows whose idDeporte is 3, 3, 5: the items are a header
            ' with id -3, two competitions, a header with id -5 and one competition. Headers use
            ' the negated idDeporte, and WHERE idCompe > 0 keeps competition ids positive, so the
            ' sign tells the two kinds apart.
            If depAntes <> dt.Rows(i)("idDeporte") Then
                If iDep < 0 Then
                    controlCombo.Items.Add(New addLista("----------- " & Trim(dt.Rows(i)("nbDeporte")) & " -------------", CInt((-1) * dt.Rows(i)("idDeporte")), 0))
                End If
            End If
            controlCombo.Items.Add(New addLista(Trim(dt.Rows(i)("nbCompe")), CInt(dt.Rows(i)("idCompe")), CInt(dt.Rows(i)("Temporada"))))
            depAntes = dt.Rows(i)("idDeporte")
        Next

        dt = Nothing

        ' Only a list of exactly one item gets an automatic selection; unlike the Conceptos
        ' loaders, [TODAS] is not selected when other items follow it.
        If controlCombo.Items.Count = 1 Then
            controlCombo.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Fills the checked list with competitions of the given idCompeUnico whose idEstado is 7,
    ''' keeping only those for which CheckIfTieneCalendario finds Calendario rows. The list is
    ''' cleared before the query, so a failed read leaves it empty.
    ''' </summary>
    Public Sub CargarCompeticionesConCalendario(ByVal lst As CheckedListBox, idCompeUnico As Int32, iEstado As Int16, iTipoEqu As Int16, bTodas As Boolean)
        Dim i As Int32

        lst.Items.Clear()

        sql = " SELECT nbCompe, idCompe, Temporada FROM Competiciones "
        sql = sql & " WHERE idCompeUnico = " & Trim(idCompeUnico)
        sql = sql & " AND idEstado = 7"
        sql = sql & " ORDER BY  nbCompe"

        Dim dt As New DataTable()
        Try
            Dim da As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString())
            Exit Sub
        End Try

        If bTodas = True Then
            lst.Items.Add(New addLista("[TODAS]", -99, 0))
        End If
        For i = 0 To dt.Rows.Count - 1
            ' One extra COUNT query runs per row, and it overwrites the shared sql variable; the
            ' loop is unaffected because dt was already filled.
            If CheckIfTieneCalendario(CInt(dt.Rows(i)("idCompe"))) = True Then
                lst.Items.Add(New addLista(String.Format("0{00000}", dt.Rows(i)("idCompe")) & " - " & Trim(dt.Rows(i)("nbCompe")), CInt(dt.Rows(i)("idCompe")), CInt(dt.Rows(i)("Temporada"))))
            End If
        Next
        dt = Nothing

    End Sub
    ''' <summary>
    ''' Returns True when Calendario holds at least one row for idCompe. A failed query exits with
    ''' the function's default value, False, so a read error looks the same as a competition without
    ''' calendar rows.
    ''' </summary>
    Function CheckIfTieneCalendario(idCompe As Int32) As Boolean
        Dim res As Boolean = False

        sql = " SELECT COUNT(idCal) FROM Calendario WHERE idCompe = " & Trim(idCompe)
        Dim dt As New DataTable()
        Try
            Dim da As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sql & ". Err: " & ex.ToString())
            Exit Function
        End Try
        If dt.Rows.Count > 0 Then
            ' COUNT without GROUP BY returns a single row, and its value is compared to 0 through
            ' late binding.
            If dt.Rows(0)(0) > 0 Then
                res = True
            Else
                res = False
            End If
        End If

        dt = Nothing

        Return res
    End Function
    ''' <summary>
    ''' Appends weekly Calendario rows for idCompe from fechaIni up to, but not including, month 12
    ''' day 31 of fechaIni's year. fechaIni must be a yyyyMMdd string because year, month and day
    ''' are cut out of it by position. Numbering continues from the highest existing Jornada; a
    ''' competition with no rows is rejected with a message and nothing is inserted.
    ''' </summary>
    Public Sub MeterJornadaATP_WTA(idCompe As Int32, fechaIni As String)
        Dim fecha As String
        Dim fechaFin As String
        Dim iYear As Int32
        Dim iMonth As Int32
        Dim iDay As Int32
        Dim jornada As Int16
        Dim sqltmp As String

        iYear = CInt(Mid(fechaIni, 1, 4))
        iMonth = CInt(Mid(fechaIni, 5, 2))
        iDay = CInt(Mid(fechaIni, 7, 2))

        ' fechaFin uses the same yyyyMMdd form, so the string comparison in the loop orders
        ' exactly as the dates do.
        fechaFin = Trim(iYear) & "1231"

        fecha = fechaIni

        sqltmp = "SELECT MAX(Jornada)  FROM Calendario WHERE idCompe = " & Trim(idCompe)
        Dim dt As New DataTable()
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMySQL)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sqltmp & ". Err: " & ex.ToString())
            Exit Sub
        End Try
        ' MAX over no rows yields one null row, so the IsDBNull test is what detects a competition
        ' without calendar rows.
        If dt.Rows.Count > 0 AndAlso Not IsDBNull(dt.Rows(0)(0)) Then
            jornada = dt.Rows(0)(0)
        Else
            MsgBox("Error, nos existen registros de dicha competicion", vbCritical, "Atención")
            Exit Sub
        End If
        dt = Nothing

        Do While fecha < fechaFin
            ' Example: if MAX(Jornada) is 12, the first insert uses 13 for both idCal and Jornada,
            ' the next week 14, and so on.
            jornada = jornada + 1
            sqltmp = "INSERT INTO Calendario ("
            sqltmp = sqltmp & "idCal,idCompe,Jornada,nbLoc,Fecha,Hora,FechaUtc,idEstado"
            sqltmp = sqltmp & ") VALUES ("
            sqltmp = sqltmp & Trim(jornada)
            sqltmp = sqltmp & "," & Trim(idCompe)
            sqltmp = sqltmp & "," & Trim(jornada)
            sqltmp = sqltmp & ",'Ranking'"
            sqltmp = sqltmp & ",'" & Trim(fecha) & "'"
            sqltmp = sqltmp & ",'0900'"
            sqltmp = sqltmp & ",'" & PonerFechaHoraUTC(fecha, "") & "'"
            sqltmp = sqltmp & ",0"
            sqltmp = sqltmp & ")"
            ' ExecuteNonQuery needs odbcMySQL to be open already, unlike the adapter's Fill, which
            ' opens a closed connection on its own.
            Dim cmd As New Odbc.OdbcCommand(sqltmp, odbcMySQL)
            ' An insert error is logged and shown, but the loop still advances to the next week.
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(" " & ex.ToString())
                MsgBox(ex.ToString())
            End Try

            cmd = Nothing

            cmd = Nothing
            iYear = CInt(Mid(fecha, 1, 4))
            iMonth = CInt(Mid(fecha, 5, 2))
            iDay = CInt(Mid(fecha, 7, 2))
            ' DateSerial carries a day past the month end into the next month or year, so adding 7
            ' to the day handles those boundaries. The resulting Date is then rewritten as
            ' yyyyMMdd so the loop comparison keeps working.
            fecha = DateSerial(iYear, iMonth, iDay + 7)
            fecha = String.Format("{0:0000}", Year(fecha)) & String.Format("{0:00}", Month(fecha)) & String.Format("{0:00}", DateAndTime.Day(fecha))
        Loop


    End Sub
    ''' <summary>
    ''' Fills the checked list from CompeticionesUID ordered by idDeporte then nbCompe, filtered to
    ''' one idDeporte when iDep is above 0. Each item shows idCompeUnico padded to five digits
    ''' before nbCompe (42 gives "00042 - " plus the name) and carries idCompeUnico as its id.
    ''' </summary>
    Public Sub CargarCompeticionesUnicas(ByVal lst As CheckedListBox, ByVal iDep As Int32)
        Dim i As Int32

        lst.Items.Clear()
        sql = " SELECT idDeporte"
        sql = sql & ", nbCompe"
        sql = sql & ", idCompeUnico"
        sql = sql & ", IFNULL(DEP.nbConcepto,'') as nbDeporte"
        sql = sql & " FROM CompeticionesUID COM "
        sql = sql & " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte"
        sql = sql & "                                  AND DEP.idTipo = 4"
        sql = sql & " WHERE idCompeUnico > 0"
        If iDep > 0 Then
            sql = sql & " AND idDeporte = " & Trim(iDep)
        End If
        sql = sql & " ORDER BY idDeporte, nbCompe"

        Dim dt As New DataTable()
        Try
            Dim da As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sql = " & sql & ". Err: " & ex.ToString())
            ' The list was cleared before the query, so a failed read leaves it empty.
            Exit Sub
        End Try

        For i = 0 To dt.Rows.Count - 1
            lst.Items.Add(New addLista(String.Format("{0:00000}", dt.Rows(i)("idCompeUnico")) & " - " & Trim(dt.Rows(i)("nbCompe")), CInt(dt.Rows(i)("idCompeunico")), 0))
        Next

        dt = Nothing

    End Sub

    ''' <summary>
    ''' ComboBox counterpart of CargarCompeticionesUnicas, with the same query, item text and ids.
    ''' </summary>
    Public Sub CargarCompeticionesUnicasCombo(ByVal cb1 As ComboBox, ByVal iDep As Int32)
        Dim i As Int32

        cb1.Items.Clear()
        sql = " SELECT idDeporte"
        sql = sql & ", nbCompe"
        sql = sql & ", idCompeUnico"
        sql = sql & ", IFNULL(DEP.nbConcepto,'') as nbDeporte"
        sql = sql & " FROM CompeticionesUID COM "
        sql = sql & " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte"
        sql = sql & "                                  AND DEP.idTipo = 4"
        sql = sql & " WHERE idCompeUnico > 0"
        If iDep > 0 Then
            sql = sql & " AND idDeporte = " & Trim(iDep)
        End If
        sql = sql & " ORDER BY idDeporte, nbCompe"

        Dim dt As New DataTable()
        Try
            Dim da As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sql = " & sql & ". Err: " & ex.ToString())
            Exit Sub
        End Try

        For i = 0 To dt.Rows.Count - 1
            cb1.Items.Add(New addLista(String.Format("{0:00000}", dt.Rows(i)("idCompeUnico")) & " - " & Trim(dt.Rows(i)("nbCompe")), CInt(dt.Rows(i)("idCompeunico")), 0))
        Next

        dt = Nothing

    End Sub

    ''' <summary>
    ''' Runs the query held in the shared sql variable, so the caller must first set sql to a SELECT
    ''' that returns an idCompeUnico column. Each returned idCompeUnico then receives a copy of the
    ''' template rows of 7101 through CrearPruebasPlantilla.
    ''' </summary>
    Public Sub CrearPruebasCiclismo()
        Dim i As Int32

        Dim dt As New DataTable()
        Try
            Dim da As New Odbc.OdbcDataAdapter(sql, odbcMySQL)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sql = " & sql & ". Err: " & ex.ToString())
            Exit Sub
        End Try

        For i = 0 To dt.Rows.Count - 1
            CrearPruebasPlantilla(dt.Rows(i)("idCompeUnico"), 7101)
        Next

        dt = Nothing

    End Sub

    ''' <summary>
    ''' Copies every CalendarioPruebasPlantilla row of idCompeModelo into new rows for idCompeUnico,
    ''' keeping all other column values. The column list is read from the fetched DataTable, so the
    ''' inserts follow the table's current columns without naming them in code. No template rows
    ''' means nothing is inserted.
    ''' </summary>
    Public Sub CrearPruebasPlantilla(idCompeUnico As Int32, idCompeModelo As Int32)
        Dim i As Int16
        Dim sqltmp As String

        sqltmp = "SELECT * FROM CalendarioPruebasPlantilla WHERE idCompeUnico = " & Trim(idCompeModelo)

        Dim dt As New DataTable()
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMySQL)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sql = " & sqltmp & ". Err: " & ex.ToString())
            Exit Sub
        End Try

        For j As Int32 = 0 To dt.Rows.Count - 1
            Dim valores As New List(Of Object)
            ' Example: with columns idCompeUnico, A and B, the text becomes INSERT INTO
            ' CalendarioPruebasPlantilla(idCompeUnico,A,B) VALUES (n,?,?), and the row's A and B
            ' values are bound to the two placeholders.
            sqltmp = "INSERT INTO  CalendarioPruebasPlantilla("
            sqltmp = sqltmp & "idCompeUnico"
            For i = 0 To dt.Columns.Count - 1
                If dt.Columns(i).ColumnName <> "idCompeUnico" Then
                    sqltmp = sqltmp & "," & Trim(dt.Columns(i).ColumnName)
                End If
            Next
            sqltmp = sqltmp & ") VALUES ("
            sqltmp = sqltmp & Trim(idCompeUnico)
            For i = 0 To dt.Columns.Count - 1
                If dt.Columns(i).ColumnName <> "idCompeUnico" Then
                    sqltmp = sqltmp & ",?"
                    valores.Add(dt.Rows(j)(i))
                End If
            Next
            sqltmp = sqltmp & ")"

            Dim cmd As New Odbc.OdbcCommand(sqltmp, odbcMySQL)
            ' ODBC parameters are positional, so they are added in the same column order as the
            ' placeholders; the name passed to AddWithValue plays no part in matching.
            For Each valor As Object In valores
                cmd.Parameters.AddWithValue("?", valor)
            Next
            ' Each row is inserted by its own command; a failing row is logged and shown, and the
            ' remaining rows are still attempted.
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog("" & ex.ToString())
                MsgBox(ex.ToString())
            End Try

            cmd = Nothing
        Next

        dt = Nothing
    End Sub

    ''' <summary>
    ''' Copies the Calendario rows of idCompeOri, then its CalendarioPruebas rows, to idCompeDest.
    ''' All columns are copied except the competition id and each table's key column (idPartido,
    ''' then id), which are left out of the insert. A failed read of Calendario stops before
    ''' CalendarioPruebas is copied.
    ''' </summary>
    Public Sub DuplicarUnaCompe(idCompeOri As Int32, idCompeDest As Int32)
        Dim i As Int16
        Dim sqltmp As String
        Dim valores As List(Of Object)

        'Ponemos primero los partidos
        sqltmp = "SELECT * FROM Calendario WHERE idCompe = " & Trim(idCompeOri)
        Dim dt As New DataTable()
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMySQL)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sqltmp & ". Err: " & ex.ToString())
            Exit Sub
        End Try

        For j As Int32 = 0 To dt.Rows.Count - 1
            valores = New List(Of Object)
            sqltmp = "INSERT INTO Calendario("
            sqltmp = sqltmp & "idCompe"
            For i = 0 To dt.Columns.Count - 1
                ' The idCompe and idPartido positions are skipped in both the column loop and the
                ' value loop, and idCompeDest is written first to match the leading idCompe, which
                ' keeps names and placeholders aligned.
                If dt.Columns(i).ColumnName <> "idCompe" And dt.Columns(i).ColumnName <> "idPartido" Then
                    sqltmp = sqltmp & "," & Trim(dt.Columns(i).ColumnName)
                End If
            Next
            sqltmp = sqltmp & ") VALUES ("
            sqltmp = sqltmp & Trim(idCompeDest)
            For i = 0 To dt.Columns.Count - 1
                If dt.Columns(i).ColumnName <> "idCompe" And dt.Columns(i).ColumnName <> "idPartido" Then
                    sqltmp = sqltmp & ",?"
                    valores.Add(dt.Rows(j)(i))
                End If
            Next
            sqltmp = sqltmp & ")"

            Dim cmd As New Odbc.OdbcCommand(sqltmp, odbcMySQL)
            For Each valor As Object In valores
                cmd.Parameters.AddWithValue("?", valor)
            Next
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(ex.ToString())
                MsgBox(ex.ToString())
            End Try

            cmd = Nothing
        Next

        dt = Nothing

        'Ponemos la temporada.
        sqltmp = "SELECT * FROM CalendarioPruebas WHERE idCompe = " & Trim(idCompeOri)
        dt = New DataTable()
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMySQL)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sqltmp & ". Err: " & ex.ToString())
            Exit Sub
        End Try

        For j As Int32 = 0 To dt.Rows.Count - 1
            valores = New List(Of Object)
            sqltmp = "INSERT INTO  CalendarioPruebas("
            sqltmp = sqltmp & "idCompe"
            For i = 0 To dt.Columns.Count - 1
                ' Same skipping as for Calendario, with id as the key column left out of
                ' CalendarioPruebas.
                If dt.Columns(i).ColumnName <> "idCompe" And dt.Columns(i).ColumnName <> "id" Then
                    sqltmp = sqltmp & "," & Trim(dt.Columns(i).ColumnName)
                End If
            Next
            sqltmp = sqltmp & ") VALUES ("
            sqltmp = sqltmp & Trim(idCompeDest)
            For i = 0 To dt.Columns.Count - 1
                If dt.Columns(i).ColumnName <> "idCompe" And dt.Columns(i).ColumnName <> "id" Then
                    sqltmp = sqltmp & ",?"
                    valores.Add(dt.Rows(j)(i))
                End If
            Next
            sqltmp = sqltmp & ")"

            Dim cmd As New Odbc.OdbcCommand(sqltmp, odbcMySQL)
            For Each valor As Object In valores
                cmd.Parameters.AddWithValue("?", valor)
            Next
            Try
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(ex.ToString())
                MsgBox(ex.ToString())
            End Try

            cmd = Nothing
        Next

        dt = Nothing

    End Sub

    ''' <summary>
    ''' Sets Temporada to iYear and idTemporada to the digits of iYear written twice followed by 0.
    ''' For example, iYear = 7 gives 770, and a four-digit year gives a nine-digit value.
    ''' </summary>
    Public Sub ActualizarTemporada(idCompe As Int32, iYear As Int32)
        Dim sqltmp As String

        sqltmp = "UPDATE Competiciones SET Temporada = " & Trim(iYear) & ", idTemporada = " & Trim(iYear) & Trim(iYear) & "0"
        sqltmp = sqltmp & " WHERE idCompe = " & Trim(idCompe)

        Dim cmd As New Odbc.OdbcCommand(sqltmp, odbcMySQL)
        Try
            ' An update error is logged and shown, and nothing is returned to tell the caller that
            ' the update failed.
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            WriteLog(ex.ToString())
            MsgBox(ex.ToString())
        End Try

        cmd = Nothing

    End Sub

End Module

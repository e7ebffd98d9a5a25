' Looks up names, codes and new ids in the Estadios, Televisiones, Competiciones and Conceptos
' tables, fills ListBox and ComboBox controls with item objects, and reformats date-time text.
' Every query method runs the same way: it builds a SQL string, fills a fresh DataTable through an
' OdbcDataAdapter on the shared connection odbcMysql, and reads the first row or every row. If the
' query throws, the method shows the SQL and the exception in a message box and returns its
' starting default ("", 0 or False) or leaves the control as it was. Most lookups filter Conceptos
' by idTipo together with idConcepto or another column, so the same table serves many kinds of
' catalogue.
Partial Module Funciones

    ''' <summary>
    ''' Returns the stadium name for idEstadio, or "" when no row matches or the query fails. Trim
    ''' turns the integer into text for concatenation.
    ''' </summary>
    Function GetNbEstadioFromMySql(ByVal idEstadio As Integer) As String
        Dim nbEstadio As String = ""
        Dim Tbl As DataTable
        Dim SqlTmp = "SELECT nbEstadio FROM Estadios WHERE idEstadio = " & Trim(idEstadio)
        Tbl = New DataTable
        Try
            Dim Da As New Odbc.OdbcDataAdapter(SqlTmp, odbcMysql)
            Da.Fill(Tbl)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & SqlTmp & ". Err: " & ex.ToString)
            Return nbEstadio
        End Try
        ' Only the first row is read, so if several rows share an id the first one returned by the
        ' database wins.
        If Tbl.Rows.Count > 0 Then nbEstadio = Tbl.Rows(0)("nbEstadio")
        Tbl = Nothing
        Return nbEstadio
    End Function

    ''' <summary>
    ''' Same lookup pattern as GetNbEstadioFromMySql, applied to the Televisiones table and keyed by
    ''' idTv.
    ''' </summary>
    Function GetNbTVFromMySql(ByVal idTv As Integer) As String
        Dim nbTV As String = ""
        Dim Tbl As DataTable
        Dim SqlTmp = "SELECT nbTv FROM Televisiones WHERE idTv = " & Trim(idTv)
        Tbl = New DataTable
        Try
            Dim Da As New Odbc.OdbcDataAdapter(SqlTmp, odbcMysql)
            Da.Fill(Tbl)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & SqlTmp & ". Err: " & ex.ToString)
            Return nbTV
        End Try
        If Tbl.Rows.Count > 0 Then nbTV = Tbl.Rows(0)("nbTv")
        Tbl = Nothing
        Return nbTV
    End Function

    ''' <summary>
    ''' Strips separators from either half of a "yyyy-MM-dd HH:mm:ss" string. A type of 1 keeps the
    ''' first 10 characters and gives "yyyyMMdd". Any other type takes the text from position 12
    ''' onward and gives "HHmmss".
    ''' </summary>
    Function GetFechaHoraSinGuiones(ByVal FechaHora As String, ByVal iTipoFechaHora As Short) As String
        Dim Resultado As String
        If iTipoFechaHora = 1 Then
            Resultado = Mid(FechaHora, 1, 10)
            Resultado = Replace(Resultado, "-", "")
        Else
            ' Position 12 skips the 10-character date and the separating space, so input in
            ' another layout yields shifted text.
            Resultado = Mid(FechaHora, 12)
            Resultado = Replace(Resultado, ":", "")
        End If
        Return Resultado
    End Function

    ''' <summary>
    ''' Rebuilds the combo with a leading "TODAS" entry and then twelve two-hour slots from 00:00 to
    ''' 22:00. Each entry pairs the shown text with its digits-only form; for example, iHorasAdd = 7
    ''' gives "14:00" and "1400".
    ''' </summary>
    Sub Cargar_Horas_Todas(controlCombo As ComboBox)
        Dim iHorasAdd As Integer
        Dim sHours As String
        Dim sHoursSinGuiones As Object
        controlCombo.Items.Clear()
        ' "TODAS" carries "0000", the same value as the 00:00 slot, so the value alone does not
        ' tell these two entries apart.
        controlCombo.Items.Add(New EListaChar("TODAS", "0000"))
        For iHorasAdd = 0 To 11
            sHours = String.Format("{0:00}", iHorasAdd * 2) & ":00"
            sHoursSinGuiones = String.Format("{0:00}", iHorasAdd * 2) & "00"
            controlCombo.Items.Add(New EListaChar(sHours, sHoursSinGuiones))
        Next
    End Sub

#Region "Carga de Deportes"

    ''' <summary>
    ''' Fills either the ListBox ("L") or the ComboBox ("C") with Conceptos rows of idTipo 43,
    ''' sorted by name. The letter is matched case-insensitively. Any other letter clears nothing
    ''' and adds nothing, but the query still runs.
    ''' </summary>
    Sub Cargar_TiposEnfrentamiento(controlLista As ListBox, controlCombo As ComboBox, sTipo As String)
        Dim Sql As String
        Dim Rs As DataTable

        Select Case UCase(sTipo)
            Case "L" : controlLista.Items.Clear()
            Case "C" : controlCombo.Items.Clear()
        End Select

        Sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(43)
        Sql = Sql & " ORDER BY nbConcepto"
        Rs = New DataTable
        Try
            Dim Da As New Odbc.OdbcDataAdapter(Sql, odbcMysql)
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & Sql & ". Err: " & ex.ToString)
            ' On failure the chosen control has already been cleared, so it is left empty.
            Exit Sub
        End Try
        For iEle As Integer = 0 To Rs.Rows.Count - 1
            Select Case UCase(sTipo)
                Case "L" : controlLista.Items.Add(New ELista(Trim(Rs.Rows(iEle)("nbConcepto")), Rs.Rows(iEle)("idConcepto")))
                Case "C" : controlCombo.Items.Add(New ELista(Trim(Rs.Rows(iEle)("nbConcepto")), Rs.Rows(iEle)("idConcepto")))
            End Select
        Next
        Rs = Nothing
    End Sub

    ''' <summary>
    ''' Same flow as Cargar_TiposEnfrentamiento, but it loads the Conceptos rows of idTipo 43's
    ''' sibling type 44.
    ''' </summary>
    Sub Cargar_ModalidadesEnDeporte(controlLista As ListBox, controlCombo As ComboBox, sTipo As String)
        Dim Sql As String
        Dim Rs As DataTable
        Dim iEle As Integer

        Select Case UCase(sTipo)
            Case "L" : controlLista.Items.Clear()
            Case "C" : controlCombo.Items.Clear()
        End Select

        Sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(44)
        Sql = Sql & " ORDER BY nbConcepto"
        Rs = New DataTable
        Try
            Dim Da As New Odbc.OdbcDataAdapter(Sql, odbcMysql)
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & Sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For iEle = 0 To Rs.Rows.Count - 1
            Select Case UCase(sTipo)
                Case "L" : controlLista.Items.Add(New ELista(Trim(Rs.Rows(iEle)("nbConcepto")), Rs.Rows(iEle)("idConcepto")))
                Case "C" : controlCombo.Items.Add(New ELista(Trim(Rs.Rows(iEle)("nbConcepto")), Rs.Rows(iEle)("idConcepto")))
            End Select
        Next
        Rs = Nothing
    End Sub

    ''' <summary>
    ''' Reports whether a sub-test name exists for a sport and test among the Conceptos rows of
    ''' idTipo 38. Each row's Where_In text is split on "#": field 0 is compared with the sport id,
    ''' field 1 with the test id, and field 3 with the name, ignoring case. For example,
    ''' "5#12#x#Final" matches iDeporte 5, iPrueba 12 and "final". Returns False when nothing
    ''' matches or the query fails.
    ''' </summary>
    Function CheckIfExisteSubPrueba(iDeporte As Integer, iPrueba As Integer, nbSubprueba As String) As Boolean
        Dim bResult As Boolean
        Dim Sql As String
        Dim Rs As DataTable
        Dim iEle As Integer
        Dim stxt() As String

        bResult = False
        Sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(38)
        Sql = Sql & " ORDER BY idConcepto"
        Rs = New DataTable
        Try
            Dim Da As New Odbc.OdbcDataAdapter(Sql, odbcMysql)
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & Sql & ". Err: " & ex.ToString)
            Exit Function
        End Try
        For iEle = 0 To Rs.Rows.Count - 1
            ' A Where_In value with fewer than four "#" fields, or a null one, raises an exception
            ' here, and this loop does not catch it.
            stxt = Split(Trim(Rs.Rows(iEle)("Where_In")), "#")
            ' The ids are compared as trimmed text, so a stored "05" does not match 5.
            If Trim(stxt(0)) = Trim(iDeporte) And Trim(stxt(1)) = Trim(iPrueba) Then
                ' The loop keeps scanning after a match, but later rows never reset bResult to
                ' False.
                If UCase(stxt(3)) = UCase(nbSubprueba) Then bResult = True
            End If
        Next
        Rs = Nothing
        Return bResult
    End Function

    ''' <summary>
    ''' Same scan as CheckIfExisteSubPrueba over the rows of idTipo 37. It matches the sport in
    ''' field 0 and the test name in field 2, ignoring case.
    ''' </summary>
    Function CheckIfExistePrueba(iDeporte As Integer, nbPrueba As String) As Boolean
        Dim bResult As Boolean
        Dim Sql As String
        Dim Rs As DataTable
        Dim iEle As Integer
        Dim stxt() As String

        bResult = False
        Sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(37)
        Sql = Sql & " ORDER BY idConcepto"
        Rs = New DataTable
        Try
            Dim Da As New Odbc.OdbcDataAdapter(Sql, odbcMysql)
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & Sql & ". Err: " & ex.ToString)
            Exit Function
        End Try
        For iEle = 0 To Rs.Rows.Count - 1
            stxt = Split(Trim(Rs.Rows(iEle)("Where_In")), "#")
            If Trim(stxt(0)) = Trim(iDeporte) Then
                If UCase(stxt(2)) = UCase(nbPrueba) Then bResult = True
            End If
        Next
        Rs = Nothing
        Return bResult
    End Function

    ''' <summary>
    ''' Proposes the next idConcepto for a type as MAX + 1. For example, a maximum of 17 gives 18,
    ''' and a type with no rows (MAX is NULL) gives 1. Returns 0 if the query fails, so callers can
    ''' tell failure from a valid id.
    ''' </summary>
    Function GetNewIdEnConceptos(idTipo As Integer) As Integer
        Dim idNew As Integer
        Dim Rs As DataTable
        Dim Sql As String
        idNew = 0
        Sql = "SELECT Max(idConcepto) FROM Conceptos WHERE idTipo = " & Trim(idTipo)
        Rs = New DataTable
        Try
            Dim Da As New Odbc.OdbcDataAdapter(Sql, odbcMysql)
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & Sql & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If Rs.Rows.Count > 0 Then
            If Not IsDBNull(Rs.Rows(0)(0)) Then
                ' Rs.Rows(0)(0) is an Object, and late binding adds 1 to it before the result is
                ' stored as an Integer.
                idNew = Rs.Rows(0)(0) + 1
            Else
                idNew = 1
            End If
        Else
            idNew = 1
        End If
        Rs = Nothing
        Return idNew
    End Function

    ''' <summary>
    ''' Same MAX + 1 rule as GetNewIdEnConceptos, applied to idEstadio over the whole Estadios
    ''' table.
    ''' </summary>
    Function GetNewIdEnEstadios() As Integer
        Dim idNew As Integer
        Dim Rs As DataTable
        Dim Sql As String
        idNew = 0
        Sql = "SELECT Max(idEstadio) FROM Estadios"
        Rs = New DataTable
        Try
            Dim Da As New Odbc.OdbcDataAdapter(Sql, odbcMysql)
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & Sql & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If Rs.Rows.Count > 0 Then
            If Not IsDBNull(Rs.Rows(0)(0)) Then
                idNew = Rs.Rows(0)(0) + 1
            Else
                idNew = 1
            End If
        Else
            idNew = 1
        End If
        Rs = Nothing
        Return idNew
    End Function

    ''' <summary>
    ''' Adds the rows of idTipo 45, ordered by id, as EListaIntChar items with an empty text third
    ''' argument. Unlike the other loaders, it does not clear the target control first, so calling
    ''' it twice duplicates the entries.
    ''' </summary>
    Sub Cargar_Tipos_Record(controlLista As ListBox, controlCombo As ComboBox, sTipo As String)
        Dim Sql As String
        Dim Rs As DataTable
        Dim iEle As Integer

        Sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(45)
        Sql = Sql & " ORDER BY  idConcepto"
        Rs = New DataTable
        Try
            Dim Da As New Odbc.OdbcDataAdapter(Sql, odbcMysql)
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & Sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For iEle = 0 To Rs.Rows.Count - 1
            Select Case UCase(sTipo)
                Case "L"
                    controlLista.Items.Add(New EListaIntChar(Trim(Rs.Rows(iEle)("nbConcepto")), Rs.Rows(iEle)("idConcepto"), ""))
                Case "C"
                    controlCombo.Items.Add(New EListaIntChar(Trim(Rs.Rows(iEle)("nbConcepto")), Rs.Rows(iEle)("idConcepto"), ""))
            End Select
        Next
        Rs = Nothing
    End Sub

    ''' <summary>
    ''' Returns the HistoricoRes column, aliased as idModalidades, for the type-36 concept whose id
    ''' is idDeporte. Returns 0 when there is no row or the query fails. idDeporte has no declared
    ''' type and is trimmed to text before it is bound.
    ''' </summary>
    Function GetModalidadDeporteOlimpico(idDeporte) As Integer
        Dim idModalidades As Integer
        Dim Rs As DataTable
        Dim Sql As String
        idModalidades = 0
        Sql = "SELECT HistoricoRes as idModalidades FROM Conceptos WHERE idTipo = " & Trim(36)
        ' ODBC binds "?" placeholders by position, so the name given to the parameter below plays
        ' no part in the binding.
        Sql = Sql & " AND idConcepto = ?"
        Rs = New DataTable
        Try
            Dim Da As New Odbc.OdbcDataAdapter(Sql, odbcMysql)
            Da.SelectCommand.Parameters.AddWithValue("@idConcepto", Trim(idDeporte))
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & Sql & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If Rs.Rows.Count > 0 Then
            idModalidades = Rs.Rows(0)("idModalidades")
        End If
        Rs = Nothing
        Return idModalidades
    End Function

    ''' <summary>
    ''' Same parameterised lookup as GetModalidadDeporteOlimpico, but it reads the
    ''' idTipoParticipante column.
    ''' </summary>
    Function GetTipoDeporteOlimpico(idDeporte) As Integer
        Dim iTipoPart As Integer
        Dim Rs As DataTable
        Dim Sql As String
        iTipoPart = 0
        Sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(36)
        Sql = Sql & " AND idConcepto = ?"
        Rs = New DataTable
        Try
            Dim Da As New Odbc.OdbcDataAdapter(Sql, odbcMysql)
            Da.SelectCommand.Parameters.AddWithValue("@idConcepto", Trim(idDeporte))
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & Sql & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If Rs.Rows.Count > 0 Then
            iTipoPart = Rs.Rows(0)("idTipoParticipante")
        End If
        Rs = Nothing
        Return iTipoPart
    End Function


    ''' <summary>
    ''' Returns the trimmed name of concept idConcepto within type idTipo. Returns "" if the query
    ''' fails or no row matches. The one exception is type 47, where a missing row returns
    ''' "Ninguna".
    ''' </summary>
    Function GetNbConcepto(idTipo As Integer, idConcepto As Integer) As String
        Dim Sql As String
        Dim nbConcepto As String
        Dim Rs As DataTable

        nbConcepto = ""
        Sql = "SELECT nbConcepto FROM Conceptos WHERE idTipo = " & Trim(idTipo)
        Sql = Sql & " AND idConcepto = " & Trim(idConcepto)
        Rs = New DataTable
        Try
            Dim Da As New Odbc.OdbcDataAdapter(Sql, odbcMysql)
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & Sql & ". Err: " & ex.ToString)
            Return nbConcepto
        End Try
        If Rs.Rows.Count > 0 Then
            nbConcepto = Trim(Rs.Rows(0)("nbConcepto"))
        Else
            If idTipo = 47 Then nbConcepto = "Ninguna"
        End If
        Rs = Nothing
        Return nbConcepto
    End Function

    ''' <summary>
    ''' Same lookup as GetNbConcepto, but it reads abrConcepto and has no fallback text when the row
    ''' is missing.
    ''' </summary>
    Function GetAbrConcepto(idTipo As Integer, idConcepto As Integer) As String
        Dim Sql As String
        Dim abrConcepto As String
        Dim Rs As DataTable

        abrConcepto = ""
        Sql = "SELECT abrConcepto FROM Conceptos WHERE idTipo = " & Trim(idTipo)
        Sql = Sql & " AND idConcepto = " & Trim(idConcepto)
        Rs = New DataTable
        Try
            Dim Da As New Odbc.OdbcDataAdapter(Sql, odbcMysql)
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & Sql & ". Err: " & ex.ToString)
            Return abrConcepto
        End Try
        If Rs.Rows.Count > 0 Then
            abrConcepto = Trim(Rs.Rows(0)("abrConcepto"))
        End If
        Rs = Nothing
        Return abrConcepto
    End Function

    ''' <summary>
    ''' Reads any one column of a concept. nbParam is used both as the SELECT expression and as the
    ''' column key in the result row, so it must be a plain column name such as "abrConcepto". An
    ''' expression would produce a result column with a different name, and the read would fail.
    ''' </summary>
    Function GetParamConcepto(idTipo As Integer, idConcepto As Integer, nbParam As String) As String
        Dim Sql As String
        Dim ParamConcepto As String
        Dim Rs As DataTable

        ParamConcepto = ""
        Sql = "SELECT " & nbParam & " FROM Conceptos WHERE idTipo = " & Trim(idTipo)
        Sql = Sql & " AND idConcepto = " & Trim(idConcepto)
        Rs = New DataTable
        Try
            Dim Da As New Odbc.OdbcDataAdapter(Sql, odbcMysql)
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & Sql & ". Err: " & ex.ToString)
            Return ParamConcepto
        End Try
        If Rs.Rows.Count > 0 Then
            ParamConcepto = Trim(Rs.Rows(0)(nbParam))
        End If
        Rs = Nothing
        Return ParamConcepto
    End Function

    ''' <summary>
    ''' Same as GetParamConcepto, but it filters by the column named in sColumn instead of
    ''' idConcepto. For example, sColumn "HistoricoRes" with idColum 3 reads nbParam from the first
    ''' type row whose HistoricoRes is 3.
    ''' </summary>
    Function GetParamConceptoUsingColum(idTipo As Integer, sColumn As String, idColum As Integer, nbParam As String) As String
        Dim Sql As String
        Dim ParamConcepto As String
        Dim Rs As DataTable

        ParamConcepto = ""
        Sql = "SELECT " & nbParam & " FROM Conceptos WHERE idTipo = " & Trim(idTipo)
        Sql = Sql & " AND " & sColumn & " = " & Trim(idColum)
        Rs = New DataTable
        Try
            Dim Da As New Odbc.OdbcDataAdapter(Sql, odbcMysql)
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & Sql & ". Err: " & ex.ToString)
            Return ParamConcepto
        End Try
        If Rs.Rows.Count > 0 Then
            ParamConcepto = Trim(Rs.Rows(0)(nbParam))
        End If
        Rs = Nothing
        Return ParamConcepto
    End Function

    ''' <summary>
    ''' Returns the trimmed competition name for idCompe, or "" when there is no row or the query
    ''' fails.
    ''' </summary>
    Function GetNbCompe(idCompe As Integer) As String
        Dim nbCompe As String
        Dim Sql As String
        Dim Rs As DataTable

        nbCompe = ""
        Sql = "SELECT nbCompe FROM Competiciones WHERE idCompe = " & Trim(idCompe)
        Rs = New DataTable
        Try
            Dim Da As New Odbc.OdbcDataAdapter(Sql, odbcMysql)
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & Sql & ". Err: " & ex.ToString)
            Return nbCompe
        End Try
        If Rs.Rows.Count > 0 Then
            nbCompe = Trim(Rs.Rows(0)("nbCompe"))
        End If
        Rs = Nothing
        Return nbCompe
    End Function

    ''' <summary>
    ''' Builds a "competition=...,season=..." string from the competition's idCompeElvitra and
    ''' idSeasonElvitra columns. For example, values 8 and 3 give "competition=8,season=3". Returns
    ''' "" when there is no row or the query fails.
    ''' </summary>
    Function GetCompeWidgetInfo(idCompe As Integer) As String
        Dim CompeWidgetInfo As String = ""
        Dim Sql As String
        Dim Rs As DataTable

        Sql = "SELECT idCompeElvitra, idSeasonElvitra FROM Competiciones WHERE idCompe = " & Trim(idCompe)
        Rs = New DataTable
        Try
            Dim Da As New Odbc.OdbcDataAdapter(Sql, odbcMysql)
            Da.Fill(Rs)
            Da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & Sql & ". Err: " & ex.ToString)
            Return CompeWidgetInfo
        End Try
        If Rs.Rows.Count > 0 Then
            CompeWidgetInfo = "competition=" & Trim(Rs.Rows(0)("idCompeElvitra")) &
                              ",season=" & Trim(Rs.Rows(0)("idSeasonElvitra"))
        End If
        Rs = Nothing
        Return CompeWidgetInfo
    End Function

#End Region

End Module

' Helper routines that run MySQL queries over the module-level ODBC connection odbcMysql and turn
' the results into strings, list and combo entries, entries of the shared T_MODALIDAD array or a
' next id. Each query routine follows one pattern: it builds the SQL text, fills a fresh DataTable
' with an OdbcDataAdapter, shows the SQL and the error in a message box and returns early if the
' fill fails, and then walks the rows. Two routines use no database at all: one builds match code
' strings from numeric keys and the other checks the layout and day/month ranges of a date typed
' as text.
Partial Module Funciones
    ''' <summary>
    ''' Returns the InfoAdicional text of the competition up to its first '#', so "1,3#extra" gives
    ''' "1,3". It returns an empty string if the query fails, if no row matches or if the column is
    ''' null, and it reads only the first row.
    ''' </summary>
    Public Function GetDeportesDeUnaCompeticionOlimpica(idCompeOlimpica As Integer) As String
        Dim resultado As String = ""
        Dim dt As DataTable
        Dim sSql As String

        Dim sInfoAdicional As String = ""
        'Comprobamos si existe la competición en la tabla de competiciones
        sSql = "SELECT * FROM Competiciones WHERE idCompe = " & Trim(idCompeOlimpica)
        dt = New DataTable
        Try

            Dim da As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)

            Return resultado
        End Try
        If dt.Rows.Count > 0 Then
            If Not IsDBNull(dt.Rows(0).Item("InfoAdicional")) Then
                sInfoAdicional = Trim(dt.Rows(0).Item("InfoAdicional"))
                ' Split always returns at least one element, so index 0 exists even when there is
                ' no '#'.
                sInfoAdicional = Split(sInfoAdicional, "#")(0)
            Else
                sInfoAdicional = ""
            End If
        End If
        dt = Nothing

        resultado = sInfoAdicional

        GetDeportesDeUnaCompeticionOlimpica = resultado
    End Function

    ''' <summary>
    ''' Loads every concept of type 39 into T_MODALIDAD, using each row's idConcepto as the array
    ''' index. The array must already be large enough for the highest idConcepto, because the loop
    ''' runs outside the Try.
    ''' </summary>
    Sub CargarModalidades()
        Dim sSql As String
        Dim dt As DataTable
        Dim i As Integer

        sSql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(39)
        dt = New DataTable
        Try

            Dim da As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)

            Exit Sub
        End Try

        For i = 0 To dt.Rows.Count - 1
            T_MODALIDAD(dt.Rows(i).Item("idConcepto")).iModalidad = Trim(dt.Rows(i).Item("idConcepto"))
            T_MODALIDAD(dt.Rows(i).Item("idConcepto")).Modalidad = Trim(dt.Rows(i).Item("nbConcepto"))
            T_MODALIDAD(dt.Rows(i).Item("idConcepto")).AbrModalidad = Trim(dt.Rows(i).Item("AbrConcepto"))
        Next i

        dt = Nothing

    End Sub

    ''' <summary>
    ''' iDep chooses the layout of the code. Only the first case uses the Elvitra ids, only the
    ''' second POB case uses lCodV, and the fallback uses the module-level iCodCampeonato instead of
    ''' a parameter.
    ''' </summary>
    Function GetCodigoPartido(iDep As Integer, lCodC As Long, iCodF As Short, iJor As Short, lCodL As Integer, lCodV As Integer, idCompeElvitra As Integer, idSeasonElvitra As Integer, idCalElvitra As Integer) As String
        Dim resultado As String
        Dim sCodigo As String

        Select Case iDep
            Case 1, 101
                ' For ids 5, 2 and 77 this gives "competition_id=5,season_id=2,game_id=77".
                sCodigo = "competition_id=" & Trim(idCompeElvitra)
                sCodigo = sCodigo & ",season_id=" & Trim(idSeasonElvitra)
                sCodigo = sCodigo & ",game_id=" & Trim(idCalElvitra)
            ' For lCodC=123, iCodF=1, iJor=7 and lCodL=45 this gives "POB_00123_01_07_00045". Zero
            ' padding only widens values, so 123456 stays six digits.
            Case 12, 112, 212 'Remitidos DyE: POB_lCodC(5)_iCodF(2)_iJor(2)_lCodL(5)
                sCodigo = "POB_"
                'lCodC
                sCodigo = sCodigo & Format(lCodC, "00000") & "_"
                'Codigo de Fase
                sCodigo = sCodigo & String.Format("{0:00}", iCodF) & "_"
                'Jornada
                sCodigo = sCodigo & String.Format("{0:00}", iJor) & "_"
                'Local
                sCodigo = sCodigo & String.Format("{0:00000}", lCodL)
            ' Same as the previous case plus the visitor, so lCodV=9 adds "_00009".
            Case 3, 4, 103, 104 'Todos los partidos del mismo día: POB_lCodC(5)_iCodF(2)_iJor(2)_lCodL(5)_lCodV(5)
                sCodigo = "POB_"
                'lCodC
                sCodigo = sCodigo & String.Format("{0:00000}", lCodC) & "_"
                'Codigo de Fase
                sCodigo = sCodigo & String.Format("{0:00}", iCodF) & "_"
                'Jornada
                sCodigo = sCodigo & String.Format("{0:00}", iJor) & "_"
                'Local
                sCodigo = sCodigo & String.Format("{0:00000}", lCodL) & "_"
                'Visitante
                sCodigo = sCodigo & String.Format("{0:00000}", lCodV)
            Case Else
                ' With iCodCampeonato=3, lCodC=123 and lCodL=45 this gives "JOB_00003_0012300045";
                ' lCodC and lCodL are joined without a separator.
                sCodigo = "JOB_"
                sCodigo = sCodigo & String.Format("{0:00000}", iCodCampeonato) & "_"
                sCodigo = sCodigo & String.Format("{0:00000}", lCodC) & String.Format("{0:00000}", lCodL)
        End Select

        resultado = sCodigo

        GetCodigoPartido = resultado
    End Function

    ''' <summary>
    ''' Checks sFecha against the layout chosen by sFormato and iLong. The iP values are 1-based Mid
    ''' positions of the day, month and year, and the iS values are positions of "-" separators,
    ''' with 0 meaning the part is absent. The function checks the length first, then the
    ''' separators, then the month and the day range, and returns False (with a message when
    ''' bMensaje is set) on the first failure. Callers must pass one of the listed format and length
    ''' pairs, otherwise every position stays 0.
    ''' </summary>
    Public Function Fecha_Correcta(sTitulo As String, sFecha As String, sFormato As String, iLong As Integer, sSeparador As String,
                                   bMensaje As Boolean) As Boolean
        Dim iP1 As Integer
        Dim iP2 As Integer
        Dim iP3 As Integer
        Dim iS1 As Integer
        Dim iS2 As Integer
        Dim resultado As Boolean
        Dim iAnio As Integer

        Select Case sFormato
            Case "DMA"
                Select Case iLong
                    Case 8
                        ' "DDMMYYYY" has no separators; "DD-MM-YYYY" has separators at 3 and 6.
                        iP1 = 1 : iP2 = 3 : iP3 = 5 : iS1 = 0 : iS2 = 0
                    Case 10
                        iP1 = 1 : iP2 = 4 : iP3 = 7 : iS1 = 3 : iS2 = 6
                End Select
            Case "AMD"
                Select Case iLong
                    Case 8
                        ' "YYYYMMDD" has the year at 1, the month at 5 and the day at 7;
                        ' "YYYY-MM-DD" moves them to 1, 6 and 9, with dashes at 5 and 8.
                        iP1 = 7 : iP2 = 5 : iP3 = 1 : iS1 = 0 : iS2 = 0
                    Case 10
                        iP1 = 9 : iP2 = 6 : iP3 = 1 : iS1 = 5 : iS2 = 8
                End Select
            Case "MA"
                Select Case iLong
                    Case 6
                        ' iP1=0 means there is no day, so any valid month passes. "MMYYYY" has the
                        ' year at 3; "MM-YYYY" has a dash at 3 and the year at 4.
                        iP1 = 0 : iP2 = 1 : iP3 = 3 : iS1 = 0 : iS2 = 0
                    Case 7
                        iP1 = 0 : iP2 = 1 : iP3 = 4 : iS1 = 3 : iS2 = 0
                End Select
        End Select

        resultado = False

        ' The length is checked before any Mid call, so later reads stay inside the string.
        If Len(sFecha) <> iLong Then
            If bMensaje = True Then
                MsgBox("DEBE INTRODUCIR LA " & Trim(sTitulo) & " CON " & Trim(iLong) & " CARACTERES", MsgBoxStyle.Critical, "")
            End If
            Exit Function
        End If

        If iS1 > 0 Then
            If Mid(sFecha, iS1, 1) <> "-" Then
                If bMensaje = True Then
                    MsgBox(sTitulo & " INCORRECTA", MsgBoxStyle.Critical, "")
                End If
                Exit Function
            End If
        End If

        If iS2 > 0 Then
            If Mid(sFecha, iS2, 1) <> "-" Then
                If bMensaje = True Then
                    MsgBox(sTitulo & " INCORRECTA", MsgBoxStyle.Critical, "")
                End If
                Exit Function
            End If
        End If

        ' The two-character month is compared as text. A month outside "01"–"12" matches no case,
        ' so resultado stays False. For example "31-04-…" fails because "31" > "30".
        Select Case Mid(sFecha, iP2, 2)
            Case "01", "03", "05", "07", "08", "10", "12"
                If iP1 > 0 Then
                    If Mid(sFecha, iP1, 2) >= "01" And Mid(sFecha, iP1, 2) <= "31" Then
                        resultado = True
                    End If
                Else
                    resultado = True
                End If
            Case "04", "06", "09", "11"
                If iP1 > 0 Then
                    If Mid(sFecha, iP1, 2) >= "01" And Mid(sFecha, iP1, 2) <= "30" Then
                        resultado = True
                    End If
                Else
                    resultado = True
                End If
            Case "02"
                If iP1 > 0 Then
                    ' February accepts "01" to "28" directly. "29" passes only if the four
                    ' characters at iP3 parse to a year divisible by 4.
                    If Mid(sFecha, iP1, 2) >= "01" And Mid(sFecha, iP1, 2) < "30" Then
                        If Mid(sFecha, iP1, 2) = "29" Then
                            If Integer.TryParse(Trim(Mid(sFecha, iP3, 4)), iAnio) AndAlso iAnio Mod 4 = 0 Then
                                resultado = True
                            End If
                        Else
                            resultado = True
                        End If
                    End If
                Else
                    resultado = True
                End If
        End Select

        If resultado = False Then
            If bMensaje = True Then
                MsgBox(sTitulo & " INCORRECTA", MsgBoxStyle.Critical, "")
            End If
        End If

        Fecha_Correcta = resultado
    End Function

    ''' <summary>
    ''' Fills controlLista when sTipo is "L" or controlCombo when it is "C", always starting with a
    ''' "Ninguno" entry with id 0. Any other sTipo still runs the query but adds nothing.
    ''' </summary>
    Sub Cargar_Estadios(controlLista As ListBox, controlCombo As ComboBox, sTipo As String, idDeporte As Integer)
        Dim dt As DataTable
        Dim iFila As Integer
        Dim sSql As String

        Dim sCodDeportes As String
        'sCodDeportes = '1,1xx,2xx,3xx,....
        sCodDeportes = Trim(idDeporte) & "," & Trim(idDeporte + 100) & "," & Trim(idDeporte + 200)
        sSql = "SELECT * FROM Estadios WHERE (idDeporte IN (" & Trim(sCodDeportes) & ") OR idDeporte = " & 999 & ")"
        ' ODBC binds "?" by position, so the "@Pais" name used below only labels the single
        ' parameter.
        sSql += " AND (Pais = ? OR Pais = '" & "ZZZ" & "')"
        sSql += " ORDER BY idDeporte, nbEstadio"

        Try
            Select Case UCase(sTipo)
                Case "L"
                    controlLista.Items.Clear()
                    controlLista.Items.Add(New ELista("Ninguno", 0))
                Case "C"
                    controlCombo.Items.Clear()
                    controlCombo.Items.Add(New ELista("Ninguno", 0))
            End Select

            dt = New DataTable
            Try

                Dim da As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
                ' Concatenating with "" turns a Nothing PaisCompe into an empty string, so the
                ' parameter always has a value.
                da.SelectCommand.Parameters.AddWithValue("@Pais", PaisCompe & "")
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)

                Exit Sub
            End Try

            For iFila = 0 To dt.Rows.Count - 1
                Select Case UCase(sTipo)
                    Case "L"
                        controlLista.Items.Add(New ELista(Trim(dt.Rows(iFila).Item("nbEstadio")), CInt(dt.Rows(iFila).Item("idEstadio"))))
                    Case "C"
                        controlCombo.Items.Add(New ELista(Trim(dt.Rows(iFila).Item("nbEstadio")), CInt(Trim(dt.Rows(iFila).Item("idEstadio")))))
                End Select
            Next iFila

            dt = Nothing

        Catch ex As Exception
            MsgBox("Error: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Clears the target control before querying, so a failed query leaves it empty. Unlike
    ''' Cargar_Estadios, it adds no "Ninguno" entry.
    ''' </summary>
    Sub Cargar_TVs(controlLista As ListBox, controlCombo As ComboBox, sTipo As String)
        Dim dt As DataTable
        Dim iFila As Integer
        Dim sSql As String

        Select Case UCase(sTipo)
            Case "L"
                controlLista.Items.Clear()
            Case "C"
                controlCombo.Items.Clear()
        End Select

        sSql = "SELECT * FROM Televisiones WHERE idClase = 1 AND idTipo = 1 ORDER BY nbTV"

        dt = New DataTable
        Try

            Dim da As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)

            Exit Sub
        End Try

        For iFila = 0 To dt.Rows.Count - 1
            Select Case UCase(sTipo)
                Case "L"
                    controlLista.Items.Add(New ELista(Trim(dt.Rows(iFila).Item("nbTV")), CInt(dt.Rows(iFila).Item("idTV"))))
                Case "C"
                    controlCombo.Items.Add(New ELista(Trim(dt.Rows(iFila).Item("nbTV")), CInt(Trim(dt.Rows(iFila).Item("idTV")))))
            End Select
        Next iFila

        dt = Nothing
    End Sub

    ''' <summary>
    ''' Same pattern as Cargar_TVs, but the entries are EListaChar items keyed by the text idPaisISO
    ''' rather than by a number.
    ''' </summary>
    Sub Cargar_Paises_IDs(controlLista As ListBox, controlCombo As ComboBox, sTipo As String)
        Dim dt As DataTable
        Dim iFila As Integer
        Dim sSql As String

        sSql = "SELECT * FROM Paises "
        sSql += " ORDER BY nbPais"
        Select Case UCase(sTipo)
            Case "L"
                controlLista.Items.Clear()
            Case "C"
                controlCombo.Items.Clear()
        End Select

        dt = New DataTable
        Try

            Dim da As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)

            Exit Sub
        End Try

        For iFila = 0 To dt.Rows.Count - 1
            Select Case UCase(sTipo)
                Case "L"
                    controlLista.Items.Add(New EListaChar(Trim(dt.Rows(iFila).Item("nbPais")), CStr(dt.Rows(iFila).Item("idPaisISO"))))
                Case "C"
                    controlCombo.Items.Add(New EListaChar(Trim(dt.Rows(iFila).Item("nbPais")), Trim(dt.Rows(iFila).Item("idPaisISO"))))
            End Select
        Next iFila

        dt = Nothing
    End Sub

    ''' <summary>
    ''' Returns MAX(sCampoID)+1, so a maximum of 41 gives 42. It returns 1 when the table is empty
    ''' (MAX is NULL) or the query fails. sTabla and sCampoID are pasted into the SQL text as
    ''' identifiers.
    ''' </summary>
    Function Sacar_Maximo_id_Tabla_MySql(sTabla As String, sCampoID As String) As Integer
        Dim resultado As Integer
        Dim sSql As String
        Dim dt As DataTable

        sSql = "SELECT MAX(" & sCampoID & ") FROM " & sTabla
        ' The return value is preset so that Exit Function in the Catch block yields 1.
        Sacar_Maximo_id_Tabla_MySql = 1

        resultado = 1

        dt = New DataTable
        Try

            Dim da As New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)

            Exit Function
        End Try
        If dt.Rows.Count > 0 Then
            If Not IsDBNull(dt.Rows(0).Item(0)) Then
                resultado = dt.Rows(0).Item(0) + 1
            End If
        End If
        dt = Nothing
        Sacar_Maximo_id_Tabla_MySql = resultado
    End Function

End Module

''' <summary>
''' Fills calendar filter combo boxes and a match grid for the active competition, using the shared
''' values iTipoCompe, idDeporte and iCompe_ACTIVA to decide which filters apply.
''' Cargar_Combos_Jornadas_Fases_Grupos offers jornada, phase, group or date choices. paramCAL,
''' reset by Inicializar_Param_Cal, holds the chosen filter, and Sacar_Partidos_Calendario turns it
''' into a parameterised ODBC query on Calendario, writing one grid row per match together with its
''' assigned documentadores. Sacar_Partidos_Calendario_Cabeceras has to run first, because the
''' loader writes to fixed column positions (up to 40) that only that method creates.
''' </summary>
Module Modulos_Calendario

    ''' <summary>
    ''' Enables and fills combo boxes by competition type: types 1, 7 and 8 get a jornada list, 4
    ''' and 5 a day-by-day date list, and 2, 6, 10 and 11 a phase list, or, once a phase is
    ''' selected, that phase's jornadas and groups. Any other type leaves all four combos untouched.
    ''' After a phase is picked, calling it again takes the second cup branch.
    ''' </summary>
    Public Sub Cargar_Combos_Jornadas_Fases_Grupos(cbJor As ComboBox, cbFas As ComboBox, _
                                                   cbGru As ComboBox, cbFec As ComboBox)
        Dim iJor As Integer
        Dim sqlTMP As String
        Dim dtb As DataTable
        Dim i As Integer
        Dim sLetras(110) As String
        Dim sLetras2(110) As String
        Dim paso As Object
        '
        Dim sFecIniTMP As String
        Dim sFecFinTMP As String
        '
        Dim iGInicio As Object


        Select Case iTipoCompe
            Case 1, 7, 8 ' Liga
                cbJor.Enabled = True
                cbFas.Enabled = False
                cbGru.Enabled = False
                cbFec.Enabled = False
                '
                Select Case idDeporte
                    ' Sports 9 and 109 start numbering at jornada 0, so their list holds
                    ' iJornadasCompe + 1 entries; every other sport starts at 1.
                    Case 9, 109
                        iJor = 0
                    Case Else
                        iJor = 1
                End Select
                '
                cbJor.Items.Clear()
                ' The loop variable is Short, so iJornadasCompe has to stay within Short range.
                For iNumJor As Short = iJor To iJornadasCompe
                    cbJor.Items.Add(New addLista(Trim(CStr(iNumJor)), iNumJor, 0))
                Next

            Case 4, 5 ' TDF
                cbJor.Enabled = False
                cbFas.Enabled = False
                cbGru.Enabled = False
                cbFec.Enabled = True
                '
                sFecIniTMP = Trim(sFecIniCompe)
                sFecFinTMP = Trim(sFecFinCompe)
                '
                cbFec.Items.Add(New addListaChar(Mid$(sFecIniTMP, 7, 2) & "-" & Mid$(sFecIniTMP, 5, 2) & "-" & Mid$(sFecIniTMP, 1, 4), sFecIniTMP))
                ' The loop stops only when the rebuilt yyyymmdd value equals the end date exactly,
                ' so the end has to be a valid day on or after the start.
                Do While sFecIniTMP <> sFecFinTMP
                    ' DateSerial rolls an out-of-range day into the next month, e.g. 20141130
                    ' gives day 31 and becomes 1 December 2014. The Mid offsets that follow read
                    ' the date's string form as day at 1-2, month at 4-5 and year at 7-10, so that
                    ' layout is required.
                    sFecIniTMP = Trim(CStr(DateSerial(CShort(Mid$(sFecIniTMP, 1, 4)), CShort(Mid$(sFecIniTMP, 5, 2)), CShort(Mid$(sFecIniTMP, 7, 2)) + 1)))
                    cbFec.Items.Add(New addListaChar(Mid$(sFecIniTMP, 1, 2) & "-" & Mid$(sFecIniTMP, 4, 2) & "-" & Mid$(sFecIniTMP, 7, 4), Mid$(sFecIniTMP, 7, 4) & Mid$(sFecIniTMP, 4, 2) & Mid$(sFecIniTMP, 1, 2)))
                    ' Rebuilds the yyyymmdd form so the next pass and the loop test work on the
                    ' same layout as the start and end values.
                    sFecIniTMP = Mid$(sFecIniTMP, 7, 4) & Mid$(sFecIniTMP, 4, 2) & Mid$(sFecIniTMP, 1, 2)
                    ' 20141123
                Loop
                '
            Case 2, 6, 10, 11 ' COPA - C1- C2 - Otros
                cbJor.Enabled = True
                cbFas.Enabled = True
                cbGru.Enabled = False
                cbFec.Enabled = False
                ' With no phase selected the phase list is loaded; once the user selects one, a
                ' new call goes to the Else branch and fills jornadas and groups for it.
                If cbFas.SelectedIndex < 0 Then
                    sqlTMP = "SELECT * FROM  CompeticionesFases"
                    sqlTMP = sqlTMP & " WHERE idCompe = ?"
                    ' Phases come with the highest CodFase first, and each item shows the
                    ' Array_Titulos_Fases entry at index CodFase, keeping CodFase and TFases with
                    ' it.
                    sqlTMP = sqlTMP & " ORDER BY CodFase DESC"
                    '
                    dtb = New DataTable()
                    Try
                        Dim da As New odbc.OdbcDataAdapter(sqlTMP, modulos_Connection_String_odbc.odbcMysql)
                        ' ODBC parameters bind by position to the ? markers in the query text; the
                        ' name given here does not decide the binding.
                        da.SelectCommand.Parameters.AddWithValue("idCompe", iCompe_ACTIVA)
                        da.Fill(dtb)
                        da.Dispose()
                    Catch Ex As Exception
                        ' On a query error the message is shown and the sub exits, leaving the
                        ' combos as they were.
                        MsgBox(", sqltmp = " & sqlTMP & ". Err: " & Ex.ToString)
                        Exit Sub
                    End Try
                    For i = 0 To dtb.Rows.Count - 1 Step 1
                        cbFas.Items.Add(New addLista(Trim(Array_Titulos_Fases(CInt(dtb.Rows(i).Item("CodFase")))), CInt(dtb.Rows(i).Item("CodFase")), CInt(dtb.Rows(i).Item("TFases"))))
                    Next
                    dtb = Nothing
                Else
                    sqlTMP = "SELECT * FROM    CompeticionesFases"
                    sqlTMP = sqlTMP & " WHERE idCompe = ?"
                    sqlTMP = sqlTMP & "   AND CodFase = ?"
                    '
                    dtb = New DataTable()
                    Try
                        Dim da As New odbc.OdbcDataAdapter(sqlTMP, modulos_Connection_String_odbc.odbcMysql)
                        da.SelectCommand.Parameters.AddWithValue("idCompe", iCompe_ACTIVA)
                        ' The selected item is read late bound through its indice member, which
                        ' here carries the CodFase stored when the phase list was built.
                        da.SelectCommand.Parameters.AddWithValue("CodFase", Trim(CStr(cbFas.Items(cbFas.SelectedIndex).indice)))
                        da.Fill(dtb)
                        da.Dispose()
                    Catch Ex As Exception
                        MsgBox(", sqltmp = " & sqlTMP & ". Err: " & Ex.ToString)
                        Exit Sub
                    End Try
                    If dtb.Rows.Count > 0 Then
                        ' The jornada list is rebuilt from 1 to the phase's NJornadas; a phase
                        ' with NJornadas 0 leaves it empty.
                        cbJor.Items.Clear()
                        cbJor.SelectedIndex = -1
                        For paso = 1 To dtb.Rows(0).Item("NJornadas") Step 1
                            cbJor.Items.Add(New addLista(Trim(CStr(paso)), CInt(paso), 0))
                        Next
                        '
                        If dtb.Rows(0).Item("NGrupos") > 0 Then
                            cbGru.Enabled = True

                            ' The group list is rebuilt only when no group is selected, so a
                            ' selection made earlier survives a repeat call.
                            If cbGru.SelectedIndex < 0 Then

                                cbGru.Items.Clear()
                                '
                                Dim iPosLetraTMP As Integer
                                Dim j1 As Integer
                                Dim j2 As Integer
                                '
                                iPosLetraTMP = 0
                                ' For TGrupos 1 to 3, sLetras gets, for each of the first 11
                                ' T_LETRAS entries, the entry alone and then the entry plus 1 to
                                ' 9, filling indices 1 to 110. Index 1 is T_LETRAS(1), 2 is
                                ' T_LETRAS(1)&"1", and 11 is T_LETRAS(2); index 0 stays unused.
                                Select Case dtb.Rows(0).Item("TGrupos")
                                    Case 1, 2, 3
                                        For j1 = 1 To 11 Step 1
                                            iPosLetraTMP = iPosLetraTMP + 1
                                            sLetras(iPosLetraTMP) = CStr(T_LETRAS(j1))
                                            '
                                            For j2 = 1 To 9 Step 1
                                                iPosLetraTMP = iPosLetraTMP + 1
                                                sLetras(iPosLetraTMP) = T_LETRAS(j1) + Trim(CStr(j2))
                                            Next
                                        Next
                                    ' For TGrupos 4, sLetras2 gets each digit 1 to 9 followed by
                                    ' that digit plus each of the 11 T_LETRAS entries. That makes
                                    ' twelve entries per digit, filling indices 1 to 108; index 13
                                    ' is "2".
                                    Case 4
                                        For j1 = 1 To 9
                                            iPosLetraTMP = iPosLetraTMP + 1
                                            sLetras2(iPosLetraTMP) = Trim(CStr(j1))
                                            '
                                            For j2 = 1 To 11 Step 1
                                                iPosLetraTMP = iPosLetraTMP + 1
                                                sLetras2(iPosLetraTMP) = Trim(CStr(j1)) + T_LETRAS(j2)
                                            Next
                                        Next
                                End Select
                                '
                                For iGInicio = CShort(dtb.Rows(0).Item("GrupoInicio")) To CShort(dtb.Rows(0).Item("GrupoInicio")) + dtb.Rows(0).Item("NGrupos") - 1
                                    Select Case dtb.Rows(0).Item("TGrupos")
                                        Case 1 ' Abecedario
                                            cbGru.Items.Add(New addListaChar(Trim(CStr(T_LETRAS(iGInicio))), Trim(CStr(T_LETRAS(iGInicio)))))
                                        Case 2 ' 1-2-3
                                            cbGru.Items.Add(New addListaChar(String.Format("{0:00}", iGInicio), String.Format("{0:00}", iGInicio)))
                                        Case 3 ' A1-B2...
                                            cbGru.Items.Add(New addListaChar(Trim(sLetras(iGInicio)), Trim(sLetras(iGInicio))))
                                        Case 4 ' 1A-1B...
                                            cbGru.Items.Add(New addListaChar(Trim(sLetras2(iGInicio)), Trim(sLetras2(iGInicio))))
                                    End Select
                                Next
                            End If
                        End If
                    End If
                    dtb = Nothing
                End If

            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' Resets the calendar filter to its unset state: -1 for phase and jornada and empty group and
    ''' dates, which are the values Sacar_Partidos_Calendario treats as no filter.
    ''' </summary>
    Public Sub Inicializar_Param_Cal()
        paramCAL.iFas = -1
        paramCAL.iJor = -1
        paramCAL.sGru = ""
        paramCAL.sFecNBA = ""
        paramCAL.sFecDesde = ""
        paramCAL.sFecHasta = ""
    End Sub

    ''' <summary>
    ''' Loads the matches of iCompe_ACTIVA into dgvPar, filtered by paramCAL. A date range in
    ''' sFecDesde and sFecHasta takes priority over every type-specific filter; without it the
    ''' filter depends on iTipoCompe. For each match a second query reads its documentadores, so the
    ''' number of queries grows with the match count.
    ''' </summary>
    Public Sub Sacar_Partidos_Calendario(dgvPar As DataGridView)
        Dim iRow As Integer
        '
        Dim Fecha_Diferido As String
        Dim sqlTMP As String
        Dim dtb_Partidos As DataTable
        Dim lstParam As New List(Of Object)
        '
        Dim dtb_Documentadores As DataTable
        '
        Dim i As Integer
        '
        If paramCAL.sFecDesde = "" Then
            dgvPar.Rows.Clear()
        End If
        '
        sqlTMP = "SELECT * "
        sqlTMP = sqlTMP & " FROM Calendario CAL"
        sqlTMP = sqlTMP & " LEFT OUTER JOIN Televisiones TV ON TV.idTV = CAL.idTV"
        sqlTMP = sqlTMP & " WHERE idCompe   = ?"
        ' lstParam must grow in the same order as the ? markers are appended to sqlTMP, because
        ' the adapter binds them positionally.
        lstParam.Add(iCompe_ACTIVA)
        If paramCAL.sFecDesde <> "" Then
            sqlTMP = sqlTMP & "   AND Fecha BETWEEN ?"
            ' Dates arrive as D-M-A and are converted to the stored AMD layout; both ends of
            ' BETWEEN are inclusive.
            lstParam.Add(Formatear_Fechas(paramCAL.sFecDesde, "D-M-A", "AMD"))
            sqlTMP = sqlTMP & "                 AND ?"
            lstParam.Add(Formatear_Fechas(paramCAL.sFecHasta, "D-M-A", "AMD"))

            sqlTMP = sqlTMP & " ORDER BY Fecha, Hora, nbLoc"
        Else
            Select Case iTipoCompe
                Case 1 ' Liga
                    ' Liga filters by jornada only when one is chosen (0 or more); -1 lists every
                    ' jornada.
                    If paramCAL.iJor >= 0 Then
                        sqlTMP = sqlTMP & " AND Jornada = ?"
                        lstParam.Add(paramCAL.iJor)
                    End If
                    sqlTMP = sqlTMP & " ORDER BY Jornada, Fecha, Hora, nbLoc"

                Case 4, 5 ' TDF

                    ' FechaNBA is matched by prefix: the chosen day in AMD form followed by the %
                    ' wildcard, so any stored value starting with that day matches.
                    sqlTMP = sqlTMP & " AND FechaNBA LIKE ?"
                    lstParam.Add(Formatear_Fechas(paramCAL.sFecNBA, "D-M-A", "AMD") & "%")

                    sqlTMP = sqlTMP & " ORDER BY Fecha, Hora, nbLoc"

                Case 2, 6, 11 ' COPA - C1 - C2
                    ' For cup types, jornada and group narrow the result only when a phase is also
                    ' chosen; without a phase both are ignored.
                    If paramCAL.iFas >= 0 Then
                        sqlTMP = sqlTMP & " AND CodFase = ?"
                        lstParam.Add(paramCAL.iFas)
                        If paramCAL.iJor >= 0 Then
                            sqlTMP = sqlTMP & " AND Jornada = ?"
                            lstParam.Add(paramCAL.iJor)
                        End If
                        If paramCAL.sGru <> "" Then
                            sqlTMP = sqlTMP & " AND Grupo = ?"
                            lstParam.Add(Trim(paramCAL.sGru))
                        End If
                    End If
                    sqlTMP = sqlTMP & " ORDER BY CodFase DESC, Jornada, Orden, Fecha, Hora, nbLoc"
                Case 7, 8 ' Americanfootball - Futbol Sala
                    sqlTMP = sqlTMP & " ORDER BY Jornada, Fecha, Hora, nbLoc"
                ' Any other type adds neither a filter nor an ORDER BY, returning all matches of
                ' the competition in the database's order.
                Case Else
            End Select
        End If
        '
        dtb_Partidos = New DataTable()
        Try
            Dim da As New odbc.OdbcDataAdapter(sqlTMP, modulos_Connection_String_odbc.odbcMysql)
            For Each oParam As Object In lstParam
                da.SelectCommand.Parameters.AddWithValue("?", oParam)
            Next
            da.Fill(dtb_Partidos)
            da.Dispose()
        Catch Ex As Exception
            MsgBox(", sqltmp = " & sqlTMP & ". Err: " & Ex.ToString)
            Exit Sub
        End Try
        ' With no matches the sub returns early, after the grid may already have been cleared.
        If dtb_Partidos.Rows.Count = 0 Then
            dtb_Partidos = Nothing
            Exit Sub
        End If
        '
        For iRow = 0 To dtb_Partidos.Rows.Count - 1 Step 1

            dgvPar.Rows.Add()

            ' Every row writes to fixed column indices created by
            ' Sacar_Partidos_Calendario_Cabeceras: column 16 is the Planificar button and column
            ' 21 keeps idCal.
            dgvPar.Item(16, (dgvPar.Rows.Count - 1)).Value = "Planificar"
            dgvPar.Item(21, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Partidos.Rows(iRow).Item("idCal")))
            '
            Select Case iTipoCompe
                ' Cup types keep CodFase in column 23 and show the group in column 1; the other
                ' types store "0" in column 23.
                Case 2, 6, 11
                    dgvPar.Item(23, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Partidos.Rows(iRow).Item("CodFase")))
                    dgvPar.Item(0, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Partidos.Rows(iRow).Item("Jornada")))
                    '
                    If Not IsDBNull(dtb_Partidos.Rows(iRow).Item("Grupo")) Then ' GRUPO
                        If Trim(CStr(dtb_Partidos.Rows(iRow).Item("Grupo"))) <> "" Then
                            dgvPar.Item(22, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Partidos.Rows(iRow).Item("Grupo")))
                            dgvPar.Item(1, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Partidos.Rows(iRow).Item("Grupo")))
                            '
                        Else ' Psara las fases que no hay Grupo
                            ' Without a group, column 1 gets a letter chosen by CodFase plus the
                            ' match's Orden, e.g. CodFase 2 with Orden 1 shows "S1". Codes other
                            ' than 1 to 4 give "P", and a DBNull Grupo leaves column 1 empty.
                            Select Case dtb_Partidos.Rows(iRow).Item("CodFase") ' NO PORQUE LO PUEDEN CAMBIAR
                                Case 1 ' Fase Final
                                    dgvPar.Item(1, (dgvPar.Rows.Count - 1)).Value = "F" & Trim(CStr(dtb_Partidos.Rows(iRow).Item("Orden")))
                                Case 2 ' Semifinal
                                    dgvPar.Item(1, (dgvPar.Rows.Count - 1)).Value = "S" & Trim(CStr(dtb_Partidos.Rows(iRow).Item("Orden")))
                                Case 3 ' Cuartofinal
                                    dgvPar.Item(1, (dgvPar.Rows.Count - 1)).Value = "C" & Trim(CStr(dtb_Partidos.Rows(iRow).Item("Orden")))
                                Case 4 ' Octavo
                                    dgvPar.Item(1, (dgvPar.Rows.Count - 1)).Value = "O" & Trim(CStr(dtb_Partidos.Rows(iRow).Item("Orden")))
                                Case Else ' Previa
                                    dgvPar.Item(1, (dgvPar.Rows.Count - 1)).Value = "P" & Trim(CStr(dtb_Partidos.Rows(iRow).Item("Orden")))
                            End Select
                        End If
                    End If
                Case Else
                    dgvPar.Item(0, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Partidos.Rows(iRow).Item("Jornada")))
                    dgvPar.Item(23, (dgvPar.Rows.Count - 1)).Value = "0" ' CALENDARIO GUARDADO EN LA TABLA CALENDARIO
            End Select
            '
            dgvPar.Item(24, (dgvPar.Rows.Count - 1)).Value = iCompe_ACTIVA
            '
            dgvPar.Item(2, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Partidos.Rows(iRow).Item("nbLoc")))
            dgvPar.Item(3, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Partidos.Rows(iRow).Item("nbVis")))

            Select Case idDeporte
                ' For sports 12, 112 and 212 a side may have a second participant; when idLoc2 or
                ' idVis2 is above 0, that name is appended after " # ", as in "Name1 # Name2".
                Case 12, 112, 212 ' VOLEY ABIERTO

                    If dtb_Partidos.Rows(iRow).Item("idLoc2") > 0 Then
                        dgvPar.Item(2, (dgvPar.Rows.Count - 1)).Value += " # " & Trim(CStr(dtb_Partidos.Rows(iRow).Item("nbLoc2")))
                    End If
                    If dtb_Partidos.Rows(iRow).Item("idVis2") > 0 Then
                        dgvPar.Item(3, (dgvPar.Rows.Count - 1)).Value += " # " & Trim(CStr(dtb_Partidos.Rows(iRow).Item("nbVis2")))
                    End If

                Case Else
            End Select
            '
            If Not IsDBNull(dtb_Partidos.Rows(iRow).Item("Fecha")) Then
                If Trim(CStr(dtb_Partidos.Rows(iRow).Item("Fecha"))) <> "" Then
                    ' Fecha is stored as AMD and shown as D-M-A; a null or blank date leaves
                    ' column 4 empty.
                    dgvPar.Item(4, (dgvPar.Rows.Count - 1)).Value = Formatear_Fechas(dtb_Partidos.Rows(iRow).Item("Fecha"), "AMD", "D-M-A")
                End If
            End If
            If Not IsDBNull(dtb_Partidos.Rows(iRow).Item("Hora")) Then
                If Trim(CStr(dtb_Partidos.Rows(iRow).Item("Hora"))) <> "" Then
                    dgvPar.Item(6, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Partidos.Rows(iRow).Item("Hora")))
                End If
            End If
            ' Column 26 keeps the raw idTV and column 13 shows the channel name. The name is blank
            ' when idTV is 0 or null, and left unset when the joined nbTV is null.
            If Not IsDBNull(dtb_Partidos.Rows(iRow).Item("idTV")) Then
                dgvPar.Item(26, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Partidos.Rows(iRow).Item("idTV")))
                '
                If dtb_Partidos.Rows(iRow).Item("idTV") = 0 Then
                    dgvPar.Item(13, (dgvPar.Rows.Count - 1)).Value = ""
                Else
                    If Not IsDBNull(dtb_Partidos.Rows(iRow).Item("nbTV")) Then
                        dgvPar.Item(13, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Partidos.Rows(iRow).Item("nbTV")))
                    End If
                End If
            Else
                dgvPar.Item(13, (dgvPar.Rows.Count - 1)).Value = ""
            End If
            '
            dgvPar.Item(15, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Partidos.Rows(iRow).Item("GSDirecto")))
            '
            If Not dtb_Partidos.Rows(iRow).Item("GSDirecto") = 0 Then
                dgvPar.Item(4, (dgvPar.Rows.Count - 1)).Style.BackColor = Color.PaleGreen
            End If
            '
            dgvPar.Item(40, (dgvPar.Rows.Count - 1)).Value = ""
            If Not IsDBNull(dtb_Partidos.Rows(iRow).Item("Fecha")) AndAlso Trim(CStr(dtb_Partidos.Rows(iRow).Item("Fecha"))) <> "" Then
                dgvPar.Item(40, dgvPar.Rows.Count - 1).Value += Trim(CStr(dtb_Partidos.Rows(iRow).Item("Fecha")))
            Else
                dgvPar.Item(40, dgvPar.Rows.Count - 1).Value += "00000000"
            End If
            ' The time test reads column 6, which is filled only from a non-null, non-blank Hora,
            ' so a blank Hora yields "0000".
            If Trim(CStr(dgvPar.Item(6, dgvPar.Rows.Count - 1).Value)) <> "" Then
                dgvPar.Item(40, dgvPar.Rows.Count - 1).Value += Trim(CStr(dtb_Partidos.Rows(iRow).Item("Hora")))
            Else
                dgvPar.Item(40, dgvPar.Rows.Count - 1).Value += "0000"
            End If
            dgvPar.Item(40, dgvPar.Rows.Count - 1).Value += Trim(CStr(dtb_Partidos.Rows(iRow).Item("nbLoc")))
            '
            dgvPar.Item(33, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(idDeporte))
            '
            ' LO DOCUMENTADORES
            sqlTMP = "SELECT * FROM Documentadores_Planificacion, Documentadores"
            sqlTMP = sqlTMP & " WHERE idCompe = ?"
            sqlTMP = sqlTMP & "   AND idCal   = ?"
            sqlTMP = sqlTMP & "   AND Documentadores_Planificacion.idDoc = Documentadores.idDoc"
            sqlTMP = sqlTMP & " ORDER BY idTipoPlan"
            '
            dtb_Documentadores = New DataTable()
            Try
                Dim da As New odbc.OdbcDataAdapter(sqlTMP, modulos_Connection_String_odbc.odbcMysql)
                da.SelectCommand.Parameters.AddWithValue("idCompe", iCompe_ACTIVA)
                da.SelectCommand.Parameters.AddWithValue("idCal", dtb_Partidos.Rows(iRow).Item("idCal"))
                da.Fill(dtb_Documentadores)
                da.Dispose()
            Catch Ex As Exception
                MsgBox(", sqltmp = " & sqlTMP & ". Err: " & Ex.ToString)
                Exit Sub
            End Try
            '
            dgvPar.Item(27, (dgvPar.Rows.Count - 1)).Value = "0"
            dgvPar.Item(28, (dgvPar.Rows.Count - 1)).Value = "0"
            dgvPar.Item(29, (dgvPar.Rows.Count - 1)).Value = "0"
            dgvPar.Item(30, (dgvPar.Rows.Count - 1)).Value = "0"
            dgvPar.Item(31, (dgvPar.Rows.Count - 1)).Value = "0"
            dgvPar.Item(32, (dgvPar.Rows.Count - 1)).Value = "0"
            '
            Fecha_Diferido = ""
            For i = 0 To dtb_Documentadores.Rows.Count - 1 Step 1
                ' Plan type n (1 to 6) puts the name in column 6+n and the id in column 26+n, so
                ' type 3 fills columns 9 and 29. A repeated type overwrites the earlier one, and
                ' other types are ignored.
                Select Case dtb_Documentadores.Rows(i).Item("idTipoPlan")
                    Case 1 ' ANALISTA LOCAL
                        dgvPar.Item(7, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Documentadores.Rows(i).Item("nbDoc")))
                        dgvPar.Item(27, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Documentadores.Rows(i).Item("idDoc")))
                    Case 2 ' ANALISTA VISITANTE
                        dgvPar.Item(8, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Documentadores.Rows(i).Item("nbDoc")))
                        dgvPar.Item(28, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Documentadores.Rows(i).Item("idDoc")))
                    Case 3 ' ANALISTA MANAGER
                        dgvPar.Item(9, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Documentadores.Rows(i).Item("nbDoc")))
                        dgvPar.Item(29, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Documentadores.Rows(i).Item("idDoc")))
                    Case 4 ' POSTMATCH
                        dgvPar.Item(10, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Documentadores.Rows(i).Item("nbDoc")))
                        dgvPar.Item(30, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Documentadores.Rows(i).Item("idDoc")))
                    Case 5 ' POSTMATCH
                        dgvPar.Item(11, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Documentadores.Rows(i).Item("nbDoc")))
                        dgvPar.Item(31, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Documentadores.Rows(i).Item("idDoc")))
                    Case 6 ' FUTBOL NARRADO
                        dgvPar.Item(12, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Documentadores.Rows(i).Item("nbDoc")))
                        dgvPar.Item(32, (dgvPar.Rows.Count - 1)).Value = Trim(CStr(dtb_Documentadores.Rows(i).Item("idDoc")))
                End Select
                ' The last non-blank FechaDoc in idTipoPlan order becomes the deferred date,
                ' converted from AMD to D-M-A.
                If Trim(CStr(dtb_Documentadores.Rows(i).Item("FechaDoc"))) <> "" Then
                    Fecha_Diferido = Formatear_Fechas(Trim(CStr(dtb_Documentadores.Rows(i).Item("FechaDoc"))), "AMD", "D-M-A")
                End If
            Next
            dtb_Documentadores = Nothing

            ' Column 5 is written only when the deferred date differs from the match date, so a
            ' documentador date equal to the match day leaves it blank.
            If dgvPar.Item(4, (dgvPar.Rows.Count - 1)).Value <> Fecha_Diferido Then
                dgvPar.Item(5, (dgvPar.Rows.Count - 1)).Value = Fecha_Diferido
            End If
        Next
        dtb_Partidos = Nothing
        '
        If dgvPar.RowCount > 0 Then
            dgvPar(16, 0).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds dataGrid as a read-only grid of 71 columns named c0 to c70, the layout
    ''' Sacar_Partidos_Calendario writes into by index. Column 16 is a button column and the rest
    ''' are text columns, all 85 wide unless resized below.
    ''' </summary>
    Public Sub Sacar_Partidos_Calendario_Cabeceras(dataGrid As DataGridView)
        Dim col(70) As DataGridViewColumn '
        Dim i As Int16
        Dim iC1 As Int16
        '
        '
        ' EVITAR ERROR DE REPRESENTACIÓN DE COLUMNAS EN DATAGRID ***
        '
        If dataGrid.ColumnCount > 0 Then
            For iC1 = 0 To dataGrid.ColumnCount - 1 Step 1
                dataGrid.Columns.Remove("C" & Trim(CStr(iC1)))
            Next
        End If
        '
        '
        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True
        '
        For i = 0 To 70 Step 1
            Select Case i
                Case 16
                    col(i) = New DataGridViewButtonColumn()
                Case Else
                    col(i) = New DataGridViewTextBoxColumn()
            End Select
            '
            col(i).Name = "c" & Trim(CStr(i))
            col(i).Width = 85
        Next
        ' AddRange adds the columns in array order, so each column's index equals the number in
        ' its name.
        dataGrid.Columns.AddRange(col)
        '
        dataGrid.Columns.Item(0).HeaderText = "Jor."
        dataGrid.Columns.Item(1).HeaderText = "Gru."
        dataGrid.Columns.Item(2).HeaderText = "Local"
        dataGrid.Columns.Item(3).HeaderText = "Visitante"
        dataGrid.Columns.Item(4).HeaderText = "Fecha Partido"
        dataGrid.Columns.Item(5).HeaderText = "Fecha Diferido"
        dataGrid.Columns.Item(6).HeaderText = "Hora"
        dataGrid.Columns.Item(13).HeaderText = "TV"
        dataGrid.Columns.Item(16).HeaderText = "Planificar"
        dataGrid.Columns.Item(7).HeaderText = "Analista 1"
        dataGrid.Columns.Item(8).HeaderText = "Analista 2"
        dataGrid.Columns.Item(9).HeaderText = "Manager"
        dataGrid.Columns.Item(10).HeaderText = "Post Match Completo"
        dataGrid.Columns.Item(11).HeaderText = "Post Match Light"
        dataGrid.Columns.Item(12).HeaderText = "Fútbol Narrado"
        dataGrid.Columns.Item(21).HeaderText = "id CAL"
        dataGrid.Columns.Item(27).HeaderText = "id DOC1"
        dataGrid.Columns.Item(28).HeaderText = "id DOC2"
        dataGrid.Columns.Item(29).HeaderText = "id Man"
        dataGrid.Columns.Item(30).HeaderText = "id PM C"
        dataGrid.Columns.Item(31).HeaderText = "id PM L"
        dataGrid.Columns.Item(32).HeaderText = "id Narr."
        dataGrid.Columns.Item(22).HeaderText = "Grupo"
        dataGrid.Columns.Item(23).HeaderText = "Fase"

        '
        dataGrid.Columns.Item(0).Width = 20
        dataGrid.Columns.Item(1).Width = 20

        '
        dataGrid.Columns.Item(4).Width = 65
        dataGrid.Columns.Item(5).Width = 65
        dataGrid.Columns.Item(6).Width = 40
        dataGrid.Columns.Item(16).Width = 55

        ' Freezing column 3 also freezes every column to its left in display order, so jornada,
        ' group, home and away stay visible when scrolling sideways.
        dataGrid.Columns.Item(3).Frozen = True
    End Sub

End Module

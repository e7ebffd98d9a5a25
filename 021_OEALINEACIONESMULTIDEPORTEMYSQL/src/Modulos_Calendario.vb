' Fills the calendar filter combo boxes and a match grid for the active competition, driven by
' shared values such as iTipoCompe, CodigoDeporte, iCompe_ACTIVA and the odbcMysql connection
' rather than by parameters. The combo loader uses the competition type to choose which of the
' matchday, phase, group and date combos are enabled, then fills them from the matchday count, the
' start-to-end date span, or the phase rows in CompeticionesFases. Cup types take two calls: the
' first only lists phases, and a later call made with a phase selected fills matchdays and groups.
' The grid loader rebuilds 71 fixed columns, queries Calendario for matches in state 7 filtered by
' the selected combo items, and writes each match into set column positions. When fewer than two
' teams have player statistics for a match, the grid shades its row yellow.
Option Strict Off
Option Explicit On
Imports System.Data.Odbc
Module Modulos_Calendario
    '----------------------------------------------------------------------------------------
    ' COMPRUEBA SI HAY QUE CARGAR LOS COMBOS_JORNADAS_FASES_GRUPOS
    ' DEPENDE DEL TIPO DE COMPETICION: NORMAL, COPA...
    '----------------------------------------------------------------------------------------
    Sub Cargar_Combos_Jornadas_Fases_Grupos(ByVal cbJor As ComboBox, ByVal cbFas As ComboBox, _
                                  ByVal cbGru As ComboBox, ByVal cbFec As ComboBox)
        '------------------------------------------------------------------------------------
        ' LIMPIO Y CARGO EL COMBO JORNADAS
        ' PARA CADA TIPO DE COMPETICION CARGARE UN COMBO DIFERENTE
        ' NORMAL DESDE JORNADAS
        ' COPA DESDE FASES
        '------------------------------------------------------------------------------------
        Select Case iTipoCompe
            ' Types 1, 7 and 8 filter by matchday only, so the other three combos are disabled and
            ' left as they are.
            Case 1, 7, 8 ' COMPETI NORMAL LIGA REGULAR
                cbJor.Enabled = True
                cbFas.Enabled = False
                cbGru.Enabled = False
                cbFec.Enabled = False
                ' bandera is the first matchday offered: 0 for sport codes 9 and 109, 1 for all
                ' others.
                Dim bandera As Integer
                Select Case CodigoDeporte
                    Case 9, 109 'FORMULA 1 / motos
                        bandera = 0
                    Case Else
                        bandera = 1
                End Select
                '-------------------------------------------------------------------
                ' CARGO EL COMBO JORNADAS DESDE COMPE JOR HASTA LAS JORNADAS
                '-------------------------------------------------------------------
                cbJor.Items.Clear()
                ' The loop is inclusive, so with bandera = 1 and iJornadasCompe = 38 it adds items
                ' 1 to 38; if iJornadasCompe is below bandera the combo stays empty after the
                ' Clear. Each item carries the number both as text and as value, and the grid
                ' query later reads that value through indice.
                For i As Short = bandera To iJornadasCompe
                    Dim a As New addLista(Trim(i), i, 0)
                    cbJor.Items.Add(a)
                Next
            ' Types 4 and 5 filter by calendar date instead, so only the date combo is enabled.
            Case 4, 5 ' NBA Series fecha
                cbJor.Enabled = False
                cbFas.Enabled = False
                cbGru.Enabled = False
                cbFec.Enabled = True
                '---------------------------------------------------------------------
                ' DESDE LA FECHA primera CALENDARIO HASTA LA ULTIMA
                '---------------------------------------------------------------------
                Dim fecha As String = Trim(sFecIniCompe)
                Dim fecfinal As String = Trim(sFecFinCompe)

                Dim strFechas As String = fecha
                ' The first item shows dd-MM-yyyy and keeps the yyyyMMdd text as its value; for
                ' example, 20190130 is shown as 30-01-2019.
                Dim b As New addListaChar(Mid(strFechas, 7, 2) & "-" & Mid(strFechas, 5, 2) & "-" & Mid(strFechas, 1, 4), strFechas)

                cbFec.Items.Add(b)
                ' The loop compares yyyyMMdd text, so it stops once the next day built equals
                ' sFecFinCompe exactly, and the end date is added before it stops.
                Do Until strFechas = fecfinal
                    ' Adding 1 to the day and letting DateSerial normalise it handles month and
                    ' year ends: 20190131 becomes DateSerial(2019, 1, 32), which is 1 February
                    ' 2019. The date is then turned into text using the current culture's short
                    ' date format.
                    strFechas = Trim(DateSerial(CShort(Mid(strFechas, 1, 4)), CShort(Mid(strFechas, 5, 2)), CShort(Mid(strFechas, 7, 2)) + 1))
                    ' The positions read (day at 1, month at 4, year at 7) assume that text is
                    ' dd/MM/yyyy. So 01/02/2019 gives the display 01-02-2019 and the value
                    ' 20190201.
                    Dim c As New addListaChar(Mid(strFechas, 1, 2) & "-" & Mid(strFechas, 4, 2) & "-" & Mid(strFechas, 7, 4), Mid(strFechas, 7, 4) & Mid(strFechas, 4, 2) & Mid(strFechas, 1, 2))
                    cbFec.Items.Add(c)
                    ' strFechas is turned back into yyyyMMdd so the next DateSerial call and the
                    ' loop test read the same layout as the bounds.
                    strFechas = Mid(strFechas, 7, 4) & Mid(strFechas, 4, 2) & Mid(strFechas, 1, 2)
                Loop

            ' Cup types (2, 6 and 11) work in phases, so both the matchday and phase combos are
            ' enabled; groups are enabled later only if the selected phase has any.
            Case 2, 6, 11 ' COMPETI COPA / 11=Davis
                cbJor.Enabled = True
                cbFas.Enabled = True
                cbGru.Enabled = False
                cbFec.Enabled = False
                '-------------------------------------------------------------------------
                ' CASO QUE EL COMBO FASES NO TENGA REGISTROS
                '-------------------------------------------------------------------------
                If cbFas.SelectedIndex < 0 Then
                    Dim sSql As String = "SELECT * FROM  CompeticionesFases"
                    sSql = sSql & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
                    sSql = sSql & " ORDER BY CodFase DESC"
                    cbFas.Items.Clear()
                    Dim RsSql As DataTable
                    RsSql = New DataTable
                    Try
                        Dim da As New OdbcDataAdapter(sSql, odbcMysql)
                        da.Fill(RsSql)
                        da.Dispose()
                    Catch ex As Exception
                        MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
                        Exit Sub
                    End Try
                    ' Each phase is shown by its title from Array_Titulos_Fases, indexed by
                    ' CodFase. The item also carries CodFase as its value and TFases as a third
                    ' field. Phases come in descending CodFase order, as the query sorts them.
                    Dim RegistrosAfectados As Integer = RsSql.Rows.Count - 1
                    For i = 0 To RegistrosAfectados
                        Dim a As New addLista(Trim(Array_Titulos_Fases(RsSql.Rows.Item(i).Item("CodFase"))), RsSql.Rows.Item(i).Item("CodFase"), RsSql.Rows.Item(i).Item("TFases"))
                        cbFas.Items.Add(a)
                    Next i
                    RsSql = Nothing
                    ' Leaving here skips the matchday and group loading below, which needs a
                    ' selected phase.
                    Exit Sub
                End If
                '-------------------------------------------------------------------------
                '----------------------------------------------
                '----------------------------------------------------------------
                ' EXSTE JORNADAS Y FASES CONSULTA LAS JORNADAS Y LOS GRUPOS
                ' CARGANDO EN EL GRUPO SI EXISTE LA LETRA 
                ' SI NO 1,2.....
                ' CARGO EL COMBO JORNADAS CON EL VALOR DE NJornadas
                '----------------------------------------------------------------
                Dim sSqlF As String = "SELECT * FROM    CompeticionesFases"
                sSqlF = sSqlF & " WHERE idCompe = " & Trim(iCompe_ACTIVA)
                ' The selected phase item's indice holds CodFase, so this reads back the single
                ' row for that phase.
                sSqlF = sSqlF & "   AND CodFase = " & Trim(cbFas.Items(cbFas.SelectedIndex).indice)
                Dim RsSqlF As New DataTable
                Try
                    Dim da As New OdbcDataAdapter(sSqlF, odbcMysql)
                    da.Fill(RsSqlF)
                    da.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " & sSqlF & ". Err: " & ex.ToString)
                    Exit Sub
                End Try
                ' If the phase row is missing, the matchday and group combos keep their current
                ' contents.
                If RsSqlF.Rows.Count > 0 Then
                    cbJor.Items.Clear()
                    cbJor.SelectedIndex = -1
                    ' Matchdays for a cup phase always start at 1 and run to the phase's
                    ' NJornadas, unlike the league case, which can start at 0.
                    For i As Int16 = 1 To CShort(RsSqlF.Rows(0)("NJornadas"))
                        Dim a As addLista = New addLista(Trim(CStr(i)), i, 0)
                        cbJor.Items.Add(a)
                    Next
                    ' Groups are offered only when the phase has NGrupos above zero, and the group
                    ' list is rebuilt only while no group is selected, so a chosen group survives
                    ' repeated calls.
                    If RsSqlF.Rows(0)("NGrupos") > 0 Then
                        cbGru.Enabled = True
                        If cbGru.SelectedIndex < 0 Then
                            cbGru.Items.Clear()
                            Dim opcion As Integer = 0
                            ' Opc holds 110 labels, one for each index from 1 to 110. Each of the
                            ' 11 T_LETRAS letters takes one slot on its own, followed by nine
                            ' slots with that letter plus 1 to 9. For example, slot 1 is
                            ' T_LETRAS(1), slots 2 to 10 add the digits 1 to 9 to it, and slot 11
                            ' is T_LETRAS(2).
                            Dim Opc(110) As String
                            Dim u, I2 As Integer
                            For u = 1 To 11
                                opcion = opcion + 1
                                Opc(opcion) = T_LETRAS(u)
                                For I2 = 1 To 9
                                    opcion = opcion + 1
                                    Opc(opcion) = T_LETRAS(u) + Trim(I2)
                                Next
                            Next
                            ' Group numbers run from GrupoInicio for NGrupos values. With
                            ' GrupoInicio = 3 and NGrupos = 2, groups 3 and 4 are added.
                            For i1 As Object = CShort(RsSqlF.Rows(0)("GrupoInicio")) To (CShort(RsSqlF.Rows(0)("GrupoInicio")) + RsSqlF.Rows(0)("NGrupos")) - 1
                                ' TGrupos chooses the label style. Style 1 uses the letter at that
                                ' index, style 2 a two-digit number ("03", "04"), and style 3 the
                                ' Opc slot. Any other TGrupos adds nothing. In each style, the
                                ' label is stored as both the text and the value.
                                Select Case RsSqlF.Rows(0)("TGrupos")
                                    Case 1 'letras
                                        cbGru.Items.Add(New addListaChar(Trim(T_LETRAS(i1)), Trim(T_LETRAS(i1))))
                                    Case 2 '01- 02 -03 - ...
                                        cbGru.Items.Add(New addListaChar(String.Format("{0:00}", i1), String.Format("{0:00}", i1)))
                                    Case 3
                                        cbGru.Items.Add(New addListaChar(Trim(Opc(i1)), Trim(Opc(i1))))
                                End Select
                            Next
                        End If
                    End If
                End If
                RsSqlF = Nothing
            ' Types 3, 9 and 10 have no branch body, so no combo is enabled, disabled or filled
            ' for them.
            Case 3, 9, 10 ' COMPETI LIGA FASE, COPA CONTINENTAL, MIXTA
        End Select
    End Sub


    ''' <summary>
    ''' Clears the grid and lists the matches of the active competition, narrowing the query by
    ''' whichever combo items are selected for the current competition type.
    ''' </summary>
    Sub Sacar_Partidos_Calendario(ByVal dgvPar As DataGridView, ByVal cbJor As ComboBox, _
                              ByVal cbFas As ComboBox, ByVal cbGru As ComboBox, _
                              ByVal cbFec As ComboBox)
        ' The columns are rebuilt first because every cell write below uses a fixed column index
        ' into the 71-column layout.
        Sacar_Partidos_Calendario_Cabeceras(dgvPar)
        Dim sqltmp As String
        Dim sqlParams As New List(Of String)
        ' IFNULL makes nbEstado an empty string when no state concept matches, so the later Trim
        ' on that column never sees DBNull from the join.
        sqltmp = "SELECT CAL.*, IFNULL(EST.nbConcepto,'') as nbEstado "
        sqltmp = sqltmp & " FROM Calendario CAL"
        ' State names come from ConceptosDeportes rows with idDeporte 0 and idTipo 8, matched on
        ' the match's idEstado. Because the join is LEFT OUTER, a match is still listed when no
        ' name is found.
        sqltmp = sqltmp & " LEFT OUTER JOIN ConceptosDeportes EST ON (EST.idDeporte = 0) "
        sqltmp = sqltmp & "                                      AND  EST.idConcepto = CAL.idEstado "
        sqltmp = sqltmp & "                                      AND  EST.idTipo      = 8"
        sqltmp = sqltmp & " WHERE idCompe   = " & Trim(iCompe_ACTIVA)
        ' Only matches whose idEstado is 7 are listed, whatever the competition type.
        sqltmp = sqltmp & "   AND idEstado = 7" ' APLazado tipo 7
        Select Case iTipoCompe
            Case 1 'LIGA NORMAL
                If cbJor.SelectedIndex >= 0 Then
                    sqltmp = sqltmp & " AND Jornada = " & Trim(cbJor.Items(cbJor.SelectedIndex).indice)
                End If
                sqltmp = sqltmp & " ORDER BY Jornada, Fecha, Hora, nbLoc"
            Case 4, 5 'series NBA
                ' The date filter is passed as a "?" parameter and needs a selected date item;
                ' SelectedIndex -1 would fail when the item is read.
                sqltmp = sqltmp & " AND FechaNBA LIKE ?"
                ' The yyyyMMdd value is rebuilt as yyyy-MM-dd plus a wildcard, so 20190201 matches
                ' any FechaNBA starting with 2019-02-01.
                sqlParams.Add(Mid(cbFec.Items(cbFec.SelectedIndex).indice, 1, 4) & "-" & Mid(cbFec.Items(cbFec.SelectedIndex).indice, 5, 2) & "-" & Mid(cbFec.Items(cbFec.SelectedIndex).indice, 7, 2) & "%")
                sqltmp = sqltmp & " ORDER BY Fecha, Hora, nbLoc"
            ' Types 7 and 8 are filtered only by competition and state. They show every matchday
            ' even when one is selected in the combo.
            Case 7, 8
                sqltmp = sqltmp & " ORDER BY Jornada, Fecha, Hora, nbLoc"
            Case 2, 6, 11 'COPA 
                If cbFas.SelectedIndex >= 0 Then
                    sqltmp = sqltmp & " AND CodFase = " & Trim(cbFas.Items.Item(cbFas.SelectedIndex).indice)
                    If cbJor.SelectedIndex >= 0 Then
                        sqltmp = sqltmp & " AND Jornada = " & Trim(cbJor.Items.Item(cbJor.SelectedIndex).indice)
                    End If
                    If cbGru.SelectedIndex >= 0 Then
                        ' ODBC parameters are positional. Each branch adds at most one "?", so the
                        ' order of sqlParams always matches the placeholders.
                        sqltmp = sqltmp & " AND Grupo = ?"
                        sqlParams.Add(Trim(cbGru.Items.Item(cbGru.SelectedIndex).indice))
                    End If
                End If
                '20190712 Davis
                If iProcedencia = 2 Then
                    ' The idCalDavis filter applies only to type 11 and only when iProcedencia is
                    ' 2.
                    If iTipoCompe = 11 Then
                        sqltmp = sqltmp & " AND idCalDavis = " & Trim(idCal_Davis)
                    End If
                End If
                '----------
                sqltmp = sqltmp & " ORDER BY CodFase DESC, Jornada, Orden, Fecha, Hora, nbLoc"
        End Select
        ' Types not named above get no extra filter and no ORDER BY, and rows come back in
        ' whatever order the server returns.
        dgvPar.Rows.Clear()
        Dim RsSql As DataTable
        RsSql = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            ' Each collected value is bound in list order to the next "?" in the command text.
            For Each valor As String In sqlParams
                da.SelectCommand.Parameters.AddWithValue("?", valor)
            Next
            da.Fill(RsSql)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        ' Hiding columns 7 to 9 and clearing the selection happen only inside this block, so an
        ' empty result leaves those columns visible.
        If RsSql.Rows.Count <> 0 Then
            Dim RegistrosAfectados As Integer = RsSql.Rows.Count - 1
            For i As Integer = 0 To RegistrosAfectados
                dgvPar.Rows.Add()
                ' Column 4 is the button column created by the header routine, and this sets its
                ' caption. The match id goes to both column 21 and column 38.
                dgvPar(4, dgvPar.Rows.Count - 1).Value = "Estadísticas"
                dgvPar(21, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows(i)("idCal")) 'idCal
                dgvPar(38, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows(i)("idCal")) 'idCal
                Select Case iTipoCompe
                    Case 2, 6, 11 'COPA 
                        ' Cup rows keep the phase code in column 33 and the matchday in column 0.
                        dgvPar(33, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows(i)("CodFase")) 'CodFase
                        '20160113 Control de salida del Grupo en la cabecera del CAL
                        dgvPar(0, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows(i)("Jornada"))
                        ' A null Grupo leaves column 1 empty. A non-empty one fills both group
                        ' columns. An empty one falls through to a round label built from CodFase
                        ' and Orden.
                        If Not IsDBNull(RsSql.Rows(i)("Grupo")) Then
                            If Trim(RsSql.Rows(i)("Grupo")) <> "" Then
                                dgvPar(32, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows(i)("Grupo")) 'grupo
                                dgvPar(1, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows(i)("Grupo")) 'grupo
                            Else
                                ' CodFase 1 to 4 give the prefixes F, S, C and O, and any other
                                ' code gives P. For example, CodFase 2 with Orden 1 shows S1.
                                Select Case RsSql.Rows(i)("CodFase")
                                    Case 1 'final
                                        dgvPar(1, dgvPar.Rows.Count - 1).Value = "F" & Trim(RsSql.Rows.Item(i).Item("Orden")) 'Orden
                                    Case 2 'semifinal
                                        dgvPar(1, dgvPar.Rows.Count - 1).Value = "S" & Trim(RsSql.Rows.Item(i).Item("Orden")) 'Orden
                                    Case 3 'cuartos
                                        dgvPar(1, dgvPar.Rows.Count - 1).Value = "C" & Trim(RsSql.Rows.Item(i).Item("Orden")) 'Orden
                                    Case 4 '16 avos
                                        dgvPar(1, dgvPar.Rows.Count - 1).Value = "O" & Trim(RsSql.Rows.Item(i).Item("Orden")) 'Orden
                                    Case Else  'octavos
                                        dgvPar(1, dgvPar.Rows.Count - 1).Value = "P" & Trim(RsSql.Rows.Item(i).Item("Orden")) 'Orden
                                End Select
                            End If
                        End If
                    ' Non-cup rows take the matchday from the row and store "0" as their phase.
                    Case Else 'NORMAL
                        dgvPar(0, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows.Item(i).Item("Jornada")) 'jornada
                        dgvPar(33, dgvPar.Rows.Count - 1).Value = "0" 'fase
                End Select
                dgvPar(2, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows.Item(i).Item("nbLoc"))
                dgvPar(3, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows.Item(i).Item("nbVis"))
                ' Columns 43 and 44 keep the plain team names. This matters because columns 2 and
                ' 3 may gain a second name below.
                dgvPar(43, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows.Item(i).Item("nbLoc"))
                dgvPar(44, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows.Item(i).Item("nbVis"))
                ' For sport codes 12, 112 and 212, a second local or visiting team name is
                ' appended after " # " when its id is above zero.
                Select Case CodigoDeporte
                    Case 12, 112, 212
                        If RsSql.Rows.Item(i).Item("idLoc2") > 0 Then
                            dgvPar(2, dgvPar.Rows.Count - 1).Value += " # " & Trim(RsSql.Rows.Item(i).Item("nbLoc2"))
                        End If
                        If RsSql.Rows.Item(i).Item("idVis2") > 0 Then
                            dgvPar(3, dgvPar.Rows.Count - 1).Value += " # " & Trim(RsSql.Rows.Item(i).Item("nbVis2"))
                        End If
                End Select
                dgvPar(22, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows.Item(i).Item("idLoc"))
                dgvPar(23, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows.Item(i).Item("idVis"))
                ' Fecha is read as yyyyMMdd and shown as dd-MM-yyyy; null or blank dates leave
                ' column 5 empty.
                If Not IsDBNull(RsSql.Rows.Item(i).Item("Fecha")) Then
                    If Trim(RsSql.Rows.Item(i).Item("Fecha")) <> "" Then
                        dgvPar(5, dgvPar.Rows.Count - 1).Value = Mid(RsSql.Rows.Item(i).Item("Fecha"), 7, 2) & "-" & Mid(RsSql.Rows.Item(i).Item("Fecha"), 5, 2) & "-" & Mid(RsSql.Rows.Item(i).Item("Fecha"), 1, 4)
                    End If
                End If
                If Not IsDBNull(RsSql.Rows.Item(i).Item("Hora")) Then
                    If Trim(RsSql.Rows.Item(i).Item("Hora")) <> "" Then
                        dgvPar(6, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows.Item(i).Item("Hora"))
                    End If
                End If
                ' Column 35 defaults to "0" and is replaced by the raw GSDirecto value when that
                ' value is not null.
                dgvPar(35, dgvPar.Rows.Count - 1).Value = "0"
                If Not IsDBNull(RsSql.Rows.Item(i).Item("GSDirecto")) Then
                    ' GSDirecto 0, 1 and 2 each set their own text in column 10; any other value
                    ' leaves that column empty.
                    Select Case RsSql.Rows.Item(i).Item("GSDirecto")
                        Case 0 'NO DIRECTO
                            dgvPar(10, dgvPar.Rows.Count - 1).Value = "NO"
                        Case 1 'directo GARBETO
                            dgvPar(10, dgvPar.Rows.Count - 1).Value = "SI GARBETO"
                        Case 2 'OC elvitra
                            dgvPar(10, dgvPar.Rows.Count - 1).Value = "si elvitra"
                    End Select
                    dgvPar(35, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows.Item(i).Item("GSDirecto"))
                End If
                dgvPar(11, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows.Item(i).Item("nbEstado"))
                dgvPar(51, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows.Item(i).Item("idEstado"))
                ' The result is shown as local and visiting scores joined by a hyphen, such as
                ' 2-1.
                dgvPar(12, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows.Item(i).Item("ResLoc")) & "-" & Trim(RsSql.Rows.Item(i).Item("ResVis")) 'Result
                '-----------------------20171030 si no tiene bander, fecha, hora no se muestra
                If Not IsDBNull(RsSql.Rows.Item(i).Item("PaisLoc")) Then
                    ' Each country is written twice, to a display column and to a copy (47 and
                    ' 48). The copy keeps the single value when a second country is appended to
                    ' the display column.
                    dgvPar(16, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows.Item(i).Item("PaisLoc"))
                    dgvPar(47, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows.Item(i).Item("PaisLoc"))
                End If
                If Not IsDBNull(RsSql.Rows.Item(i).Item("PaisVis")) Then
                    dgvPar(17, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows.Item(i).Item("PaisVis"))
                    dgvPar(48, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows.Item(i).Item("PaisVis"))
                End If
                ' Sport codes 12, 112 and 212 append second countries and skip the statistics
                ' check, so their rows are never shaded.
                Select Case CodigoDeporte
                    Case 12, 112, 212
                        If Not IsDBNull(RsSql.Rows.Item(i).Item("PaisLoc2")) Then
                            If Trim(RsSql.Rows.Item(i).Item("PaisLoc2")) <> "" Then 'habeis de golf

                                dgvPar(16, dgvPar.Rows.Count - 1).Value += " # " & Trim(RsSql.Rows.Item(i).Item("PaisLoc2"))
                            End If
                        End If
                        If Not IsDBNull(RsSql.Rows.Item(i).Item("PaisVis2")) Then
                            If Trim(RsSql.Rows.Item(i).Item("PaisVis2")) <> "" Then 'habeis de golf
                                dgvPar(17, dgvPar.Rows.Count - 1).Value += " # " & Trim(RsSql.Rows.Item(i).Item("PaisVis2"))
                            End If
                        End If
                    Case Else 'NO GOLF
                        ' A row turns yellow when the check returns False. That covers fewer than
                        ' two teams with statistics and also a failed query inside the check.
                        If Comprobar_Si_Ambos_Equipos_Tienen_Estadisticas(iCompe_ACTIVA, RsSql.Rows.Item(i).Item("idCal")) = False Then
                            dgvPar.Rows(dgvPar.Rows.Count - 1).DefaultCellStyle.BackColor = Color.Yellow
                        End If
                End Select
                dgvPar(52, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows.Item(i).Item("ResL1"))
                dgvPar(53, dgvPar.Rows.Count - 1).Value = Trim(RsSql.Rows.Item(i).Item("ResL2"))
            Next
            RsSql = Nothing
            ' Columns 7 to 9 are hidden after filling; this code writes no values to any of them.
            dgvPar.Columns(8).Visible = False
            dgvPar.Columns(7).Visible = False
            dgvPar.Columns(9).Visible = False
            ' This clears the first cell's selection so no row appears highlighted after loading.
            If dgvPar.RowCount > 0 Then dgvPar.Item(0, 0).Selected = False
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the grid as 71 read-only columns named c0 to c70, in the fixed layout that the
    ''' match loader writes into by index.
    ''' </summary>
    Sub Sacar_Partidos_Calendario_Cabeceras(ByVal dataGrid As DataGridView)
        Dim headerCol(70) As DataGridViewColumn
        Dim i As Short
        '------------------------------------------------------------------
        If dataGrid.ColumnCount > 0 Then
            For i = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("C" & Trim(i))
            Next
        End If
        '------------------------------------------------------------------
        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True

        ' All 71 columns are text columns 100 wide, except column 4, which is a button column.
        For i = 0 To 70
            If i = 4 Then
                headerCol(i) = New DataGridViewButtonColumn()
            Else
                headerCol(i) = New DataGridViewTextBoxColumn()
            End If
            headerCol(i).Name = "c" & Trim(i)
            headerCol(i).Width = 100
        Next i
        ' Only some indexes get a header text. The rest keep an empty header but still hold data,
        ' such as the copies in 43, 44, 47 and 48.
        dataGrid.Columns.AddRange(headerCol)
        dataGrid.Columns(0).HeaderText = "Jor."
        dataGrid.Columns(1).HeaderText = "Gru."
        dataGrid.Columns(2).HeaderText = "Local"
        dataGrid.Columns(3).HeaderText = "Visitante"
        dataGrid.Columns(5).HeaderText = "Fecha"
        dataGrid.Columns(6).HeaderText = "Hora"
        dataGrid.Columns(7).HeaderText = "TV"
        dataGrid.Columns(8).HeaderText = "Estadio"
        dataGrid.Columns(9).HeaderText = "Árbitro"
        dataGrid.Columns(4).HeaderText = "Estadísticas"
        dataGrid.Columns(11).HeaderText = "Estado"
        dataGrid.Columns(51).HeaderText = "id Estado"
        dataGrid.Columns(12).HeaderText = "Resultado"
        dataGrid.Columns(13).HeaderText = "Árbitro1"
        dataGrid.Columns(14).HeaderText = "Árbitro2"
        dataGrid.Columns(15).HeaderText = "Árbitro3"
        dataGrid.Columns(21).HeaderText = "id CAL"
        dataGrid.Columns(22).HeaderText = "id Loc"
        dataGrid.Columns(23).HeaderText = "id Vis"
        dataGrid.Columns(24).HeaderText = "id Loc2"
        dataGrid.Columns(25).HeaderText = "id Vis2"
        dataGrid.Columns(26).HeaderText = "id TV"
        dataGrid.Columns(27).HeaderText = "id Estadio"
        dataGrid.Columns(28).HeaderText = "id Árbitro"
        dataGrid.Columns(29).HeaderText = "id Árb1"
        dataGrid.Columns(30).HeaderText = "id Árb2"
        dataGrid.Columns(31).HeaderText = "id Árb3"
        dataGrid.Columns(16).HeaderText = "Pais Loc"
        dataGrid.Columns(17).HeaderText = "Pais Vis"
        dataGrid.Columns(49).HeaderText = "Pais Loc2"
        dataGrid.Columns(50).HeaderText = "Pais Vis2"
        dataGrid.Columns(10).HeaderText = "Directo"
        dataGrid.Columns(18).HeaderText = "Puesto"
        dataGrid.Columns(19).HeaderText = "Enviado"
        dataGrid.Columns(20).HeaderText = "Orden"
        dataGrid.Columns(32).HeaderText = "Grupo"
        dataGrid.Columns(33).HeaderText = "Fase"
        dataGrid.Columns(34).HeaderText = "xml Directo"
        dataGrid.Columns(35).HeaderText = "id Directo"
        dataGrid.Columns(36).HeaderText = "idCal Elvitra"
        dataGrid.Columns(38).HeaderText = "idCal original"
        dataGrid.Columns(0).Width = 30
        dataGrid.Columns(1).Width = 30
        dataGrid.Columns(5).Width = 70
        dataGrid.Columns(6).Width = 40
        dataGrid.Columns(11).Width = 70
        dataGrid.Columns(10).Width = 70
        '------------------------------------------------------------------
        Select Case CodigoDeporte
            Case 9, 109, 111, 211 'FORMULA 1/ moto
                dataGrid.Columns(2).Width = 300
            Case 12, 112, 212
                dataGrid.Columns(9).Visible = False
                dataGrid.Columns(13).Visible = False
                dataGrid.Columns(14).Visible = False
                dataGrid.Columns(15).Visible = False
        End Select
        ' Freezing column 3 also freezes every column to its left, so matchday, group and both
        ' team names stay in view while scrolling.
        dataGrid.Columns(3).Frozen = True
    End Sub

    '----------------------------------------------------------------------------------------
    ' COMPRUEBA SI AMBOS EQUIPOS TIENEN ESTADISTICAS
    '----------------------------------------------------------------------------------------
    Function Comprobar_Si_Ambos_Equipos_Tienen_Estadisticas(ByVal idCompe As Integer, ByVal idCal As Integer)
        ' Nos has slots 0 to 2, and one slot is set for each distinct team returned, in row order.
        Dim Nos(2) As Boolean
        ' The function has no declared type, so it returns an Object holding this Boolean. It
        ' stays False when the query fails and the function exits early.
        Comprobar_Si_Ambos_Equipos_Tienen_Estadisticas = False
        Nos(0) = False
        Nos(1) = False
        '---------------------------------------------------------------------------
        'CARGO LOS EQUIPOS CON ESTADISTICAS EN ESTE PARTIDO Y COMPETICION
        '---------------------------------------------------------------------------
        Dim sSql As String = "SELECT DISTINCT idEquipo FROM Estadisticas_OD_Jugadores_Partidos"
        sSql = sSql & " WHERE idCompe = " & Trim(idCompe)
        sSql = sSql & "   AND idCal = " & Trim(idCal)
        Dim RsSql As New DataTable
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(RsSql)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try
        Dim RegistrosAfectados As Integer
        Dim j As Short
        j = 0
        RegistrosAfectados = RsSql.Rows.Count - 1
        ' Each distinct idEquipo row sets the next slot, so two rows set slots 0 and 1.
        For i As Integer = 0 To RegistrosAfectados
            Nos(j) = True
            j = j + 1
        Next
        RsSql = Nothing

        ' The result is True only when at least two distinct teams have player statistic rows for
        ' this match; zero or one team gives False.
        If Nos(0) And Nos(1) Then
            Comprobar_Si_Ambos_Equipos_Tienen_Estadisticas = True
        Else
            Comprobar_Si_Ambos_Equipos_Tienen_Estadisticas = False
        End If
    End Function
End Module

' Builds MySQL queries over ODBC that read the calendar of the active competition (iCompe_ACTIVA)
' and its events, then binds the rows to a DataGridView or a ComboBox. The filters are not passed
' in as parameters: paramCAL supplies phase, round, group and date, and iTipoCompe, iProcedencia
' and idDeporte choose which filters, sort order and button columns apply. After a successful
' fill, each grid loader sizes columns by their fixed alias names and calls
' Borrar_Botones_Resultados to drop earlier button columns. Only after that can
' Resultados_Sacar_Botones add button columns, and it reads idPruebaUnico from the bound rows.
' Sacar_Query_Clandario_Davis supplies both halves of the UNION that the Davis loader runs.
Imports System.Data.Odbc


Module Modulos_sql_Calendario


    ''' <summary>
    ''' Loads the match list of the active competition into dgv. iDep chooses the round filter, and
    ''' iTipoCompe chooses the result columns, the phase, group and date filters, and the layout. If
    ''' the fill fails, the grid keeps its previous DataSource and no formatting runs.
    ''' </summary>
    Public Sub Resultados_Sacar_Partidos_Calendario(ByVal dgv As DataGridView, ByVal iDep As Int16)
        Dim dt As New DataSet

        Dim strquery As String = ""
        ' These stay Nothing unless a branch adds a ? marker. Later code adds a parameter only for
        ' a value that is not Nothing, which keeps the markers and the parameters in step.
        Dim sGrupo As String = Nothing
        Dim sFechaNBA As String = Nothing

        strquery = "SELECT Jornada"
        strquery += ", Grupo"
        ' Fecha is read as text in YYYYMMDD form. The three substrings reorder it into DD-MM-YYYY
        ' for display.
        strquery += ", CONCAT(SUBSTRING(Fecha,7,2) ,'-', SUBSTRING(Fecha,5,2), '-' , SUBSTRING(Fecha,1,4)) AS Día"
        strquery += ", Hora"
        ' When idLoc2 is 0 or -1 the plain home name is shown. Any other value shows both names
        ' joined by " # ", so a doubles pair reads "A # B".
        strquery += ", CASE idLoc2 "
        strquery += "    WHEN 0 THEN nbLoc WHEN -1 THEN nbLoc"
        strquery += "    ELSE    CONCAT( nbLoc , ' # ' , nbLoc2)"
        strquery += "  END as nbLoc"


        Select Case iTipoCompe
            Case 7
                ' Both result columns still exist for this competition type, filled with empty
                ' strings. This keeps the later ResLoc/ResVis column lookups from throwing.
                strquery += ", '' AS ResLoc"
                strquery += ", '' AS ResVis"
            Case Else
                ' An idEstado of 0 hides the stored scores as blanks. Every other state shows
                ' resLoc and resVis as they are.
                strquery += ", CASE CAL.idEstado "
                strquery += "    WHEN 0 THEN ''"
                strquery += "    ELSE   resLoc"
                strquery += "  END as ResLoc"

                strquery += ", CASE CAL.idEstado "
                strquery += "    WHEN 0 THEN ''"
                strquery += "    ELSE   resVis"
                strquery += "  END as ResVis"
        End Select

        strquery += ", CASE idVis2 "
        strquery += "    WHEN 0 THEN nbVis WHEN -1 THEN nbVis"
        strquery += "    ELSE    CONCAT( nbVis , ' # ' , nbVis2)"
        strquery += "  END as nbVis"

        strquery += ", EST.nbConcepto as Estado"
        strquery += ", nbCompe"
        strquery += ", PaisLoc"
        strquery += ", PaisVis"
        strquery += ", DEP.abrConcepto as Deporte"
        strquery += ", idTipoCompe"
        strquery += ", Clf"
        strquery += ", Fecha AS FechaPrueba"
        ' Fixed zeros keep the column set in line with the event query, which fills these columns
        ' from real fields. With zero in idPruebaUnico, no row here matches the negative codes
        ' tested in Resultados_Sacar_Botones.
        strquery += ", 0 as idPrueba"
        strquery += ", 0 as idPruebaUnico"


        strquery += ", CAL.idCompe"
        strquery += ", idCal"
        strquery += ", COM.idDeporte"
        strquery += ", CAL.idEstado"
        strquery += ", nbLoc as nbLocAux"

        strquery += " FROM Calendario CAL"

        strquery += " LEFT OUTER JOIN Competiciones COM ON COM.idCompe = CAL.idCompe"
        strquery += " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte "
        strquery += "                              AND DEP.idTipo      = 4"
        ' The state label comes from ConceptosDeportes rows with idDeporte 0 and idTipo 8, joined
        ' on CAL.idEstado. Because the join is LEFT OUTER, a state with no label gives a null
        ' Estado, not a missing match.
        strquery += " LEFT OUTER JOIN ConceptosDeportes EST ON (EST.idDeporte = 0) "
        strquery += "                                      AND  EST.idConcepto = CAL.idEstado "
        strquery += "                                      AND  EST.idTipo      = 8"

        ' Trim on an integer turns it into its string form. The competition id is written straight
        ' into the SQL text.
        strquery += " WHERE CAL.idCompe = " & Trim(iCompe_ACTIVA)

        Select Case iDep

            Case 10, 11, 111, 211
                ' A negative paramCAL.iJor means no round filter. For example, iJor = 3 adds "AND
                ' Jornada = 3" and iJor = -1 adds nothing.
                If paramCAL.iJor >= 0 Then
                    strquery &= " AND Jornada = " & Trim(paramCAL.iJor)
                End If
                strquery += " ORDER BY Jornada, Fecha, Hora, nbLoc"
            Case 9, 109
                Select Case iTipoCompe
                    ' With iTipoCompe 8 these sports ignore the round and list every round of the
                    ' competition.
                    Case 8
                        strquery += " ORDER BY Jornada, Fecha, Hora, nbLoc"
                    Case Else
                        If paramCAL.iJor >= 0 Then
                            strquery &= " AND Jornada = " & Trim(paramCAL.iJor)
                        End If
                        strquery += " ORDER BY Jornada, Fecha, Hora, nbLoc"
                End Select

            ' Any iTipoCompe not listed below adds neither a filter nor an ORDER BY, so the rows
            ' come back in whatever order the server returns.
            Case Else
                Select Case iTipoCompe

                    Case 1

                        If paramCAL.iJor >= 0 Then
                            strquery &= " AND Jornada = " & Trim(paramCAL.iJor)
                        End If

                        strquery += " ORDER BY Jornada, Fecha, Hora, nbLoc"

                    Case 7, 8

                        strquery += " ORDER BY Jornada, Fecha, Hora, nbLoc"

                    Case 2, 6

                        ' The round and group filters sit inside the phase check, so they apply
                        ' only when a phase is chosen. With iFas = -1 all phases are shown, even
                        ' if a round is set.
                        If paramCAL.iFas >= 0 Then
                            strquery &= " AND CodFase = " & Trim(paramCAL.iFas)
                            If paramCAL.iJor >= 0 Then
                                strquery &= " AND Jornada = " & Trim(paramCAL.iJor)
                            End If
                            If paramCAL.sGru <> "" Then
                                ' The group is bound through a positional ODBC marker rather than
                                ' written into the text.
                                strquery &= " AND Grupo = ?"
                                sGrupo = Trim(paramCAL.sGru)
                            End If
                        End If

                        ' An iProcedencia other than these four leaves the query with no ORDER BY.
                        ' The 102/105 order also sorts by Orden within a round.
                        Select Case iProcedencia
                            Case 102, 105
                                strquery += " ORDER BY CodFase DESC, Jornada, Orden, Fecha, Hora, nbLoc"
                            Case 101, 106
                                strquery += " ORDER BY CodFase DESC, Jornada, Fecha, Hora, nbLoc"
                        End Select

                    Case 11

                        If paramCAL.iFas >= 0 Then
                            strquery &= " AND CodFase = " & Trim(paramCAL.iFas)
                            If paramCAL.iJor >= 0 Then
                                strquery &= " AND Jornada = " & Trim(paramCAL.iJor)
                            End If
                        End If
                        strquery += " ORDER BY CodFase DESC, Jornada, idCalDavis, Orden, Fecha, Hora, nbLoc"

                    Case 4, 5
                        ' The LIKE pattern is the value from Formatear_Fechas with "%" appended.
                        ' Any FechaNBA that begins with that text matches, whatever follows it.
                        strquery = strquery & " AND FechaNBA LIKE ?"
                        sFechaNBA = Formatear_Fechas(paramCAL.sFecNBA, "AMD", "A-M-D") & "%"
                        strquery += " ORDER BY Fecha, Hora, nbLoc"
                End Select
        End Select

        ' odbcAdapter is shared and replaced on every call. Only one of the two parameters below
        ' can be set, because group and date come from different iTipoCompe branches.
        odbcAdapter = New OdbcDataAdapter(strquery, odbcMysql)
        If sGrupo IsNot Nothing Then
            odbcAdapter.SelectCommand.Parameters.AddWithValue("Grupo", sGrupo)
        End If
        If sFechaNBA IsNot Nothing Then
            odbcAdapter.SelectCommand.Parameters.AddWithValue("FechaNBA", sFechaNBA)
        End If
        Try
            odbcAdapter.Fill(dt)
            dgv.DataSource = dt.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        ' Centres every column first. Later lines then override the name columns to left
        ' alignment.
        For i As Int16 = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next

        ' Each name here must match an alias in the query. Renaming an alias makes these lookups
        ' throw.
        dgv.Columns("Jornada").Width = 50
        dgv.Columns("Grupo").Width = 50
        dgv.Columns("Día").Width = 80
        dgv.Columns("Hora").Width = 50
        dgv.Columns("nbLoc").Width = 170
        dgv.Columns("nbVis").Width = 170

        dgv.Columns("ResLoc").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("ResVis").DefaultCellStyle.BackColor = Color.SkyBlue

        dgv.Columns("nbLoc").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns("nbVis").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        dgv.Columns("ResLoc").HeaderText = "Resultado Loc"
        dgv.Columns("ResVis").HeaderText = "Resultado Vis"

        dgv.Columns("nbLoc").HeaderText = "Local"
        dgv.Columns("nbVis").HeaderText = "Visitante"

        Select Case iTipoCompe

            ' Types 7 and 8 get the same layout: one wide column for the stage name, with the
            ' visitor and result columns hidden.
            Case 7
                dgv.Columns("nbLoc").Width = 270
                dgv.Columns("nbLoc").HeaderText = "Etapa / G.Premio"
                dgv.Columns("nbVis").Visible = False
                dgv.Columns("ResLoc").Visible = False
                dgv.Columns("ResVis").Visible = False

            Case 8
                dgv.Columns("nbLoc").Width = 270
                dgv.Columns("nbLoc").HeaderText = "Etapa / G.Premio"
                dgv.Columns("nbVis").Visible = False
                dgv.Columns("ResLoc").Visible = False
                dgv.Columns("ResVis").Visible = False
            End Select

        ' Old button columns are removed first so repeated loads do not stack them. For type 8,
        ' new ones are added only when rows exist.
        Borrar_Botones_Resultados(dgv)
        Select Case iTipoCompe
            Case 8
                If dgv.RowCount > 0 Then

                    Resultados_Sacar_Botones(dgv, 6)

                End If
        End Select
        ' Clears the selection that binding gives by default, so no row starts highlighted.
        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Shows the Davis ties and their individual matches in one grid, built from the UNION of
    ''' CalendarioDavis and Calendario. No iTipoCompe layout is applied and no button columns are
    ''' added. iDep is not read.
    ''' </summary>
    Public Sub Resultados_Sacar_Partidos_Calendario_Davis(ByVal dgv As DataGridView, ByVal iDep As Int16)
        Dim dt As New DataSet

        ' UNION matches columns by position, so both halves must come from the same builder with
        ' the same column order. Plain UNION also drops rows that are identical in every column.
        Dim strquery As String = Sacar_Query_Clandario_Davis("CalendarioDavis")
        strquery += " UNION "
        strquery += Sacar_Query_Clandario_Davis("Calendario")
        ' A tie row sorts as (idCal, 0) and each match sorts as (idCalDavis, Orden). Tie 5 with
        ' matches of Orden 1 and 2 therefore reads (5,0), (5,1), (5,2): the tie first, then its
        ' matches in order.
        strquery += " ORDER BY idCalOrden1, idCalOrden3"

        odbcAdapter = New OdbcDataAdapter(strquery, odbcMysql)
        Try
            odbcAdapter.Fill(dt)
            dgv.DataSource = dt.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        For i As Int16 = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next

        dgv.Columns("Jornada").Width = 50
        dgv.Columns("Grupo").Width = 50
        dgv.Columns("Día").Width = 80
        dgv.Columns("Hora").Width = 50
        dgv.Columns("nbLoc").Width = 170
        dgv.Columns("nbVis").Width = 170

        dgv.Columns("ResLoc").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("ResVis").DefaultCellStyle.BackColor = Color.SkyBlue

        dgv.Columns("nbLoc").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns("nbVis").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        dgv.Columns("ResLoc").HeaderText = "Resultado Loc"
        dgv.Columns("ResVis").HeaderText = "Resultado Vis"

        dgv.Columns("nbLoc").HeaderText = "Local"
        dgv.Columns("nbVis").HeaderText = "Visitante"

        Borrar_Botones_Resultados(dgv)

        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Returns one SELECT over the table named in sTabla, with no ORDER BY, so the caller can join
    ''' two of them with UNION. The table name is written into the SQL text as given.
    ''' </summary>
    Public Function Sacar_Query_Clandario_Davis(ByVal sTabla As String) As String
        Dim strquery As String = ""

        strquery = "SELECT Jornada"
        strquery += ", Grupo"
        strquery += ", CONCAT(SUBSTRING(Fecha,7,2) ,'-', SUBSTRING(Fecha,5,2), '-' , SUBSTRING(Fecha,1,4)) AS Día"
        strquery += ", Hora"
        strquery += ", CASE idLoc2 "
        ' Unlike the match query, only 0 counts as no partner here. An idLoc2 of -1 produces the "
        ' # " form.
        strquery += "    WHEN 0 THEN nbLoc"
        strquery += "    ELSE    CONCAT( nbLoc , ' # ' , nbLoc2)"
        strquery += "  END as nbLoc"
        strquery += ", CASE CAL.idEstado "
        strquery += "    WHEN 0 THEN ''"
        strquery += "    ELSE   resLoc"
        strquery += "  END as ResLoc"
        strquery += ", CASE CAL.idEstado "
        strquery += "    WHEN 0 THEN ''"
        strquery += "    ELSE   resVis"
        strquery += "  END as ResVis"
        strquery += ", CASE idVis2 "
        strquery += "    WHEN 0 THEN nbVis"
        strquery += "    ELSE    CONCAT( nbVis , ' # ' , nbVis2)"
        strquery += "  END as nbVis"
        strquery += ", EST.nbConcepto as Estado"
        strquery += ", nbCompe"
        strquery += ", PaisLoc"
        strquery += ", PaisVis"
        strquery += ", DEP.abrConcepto as Deporte"
        strquery += ", idTipoCompe"
        strquery += ", Clf"
        strquery += ", Fecha AS FechaPrueba"
        strquery += ", 0 as idPrueba"
        strquery += ", 0 as idPruebaUnico"
        strquery += ", CAL.idCompe"

        ' Swaps which id fills idCalOrden1 and idCalOrden2. A tie row and its matches then share
        ' the same idCalOrden1 value for sorting.
        Select Case sTabla
            Case "CalendarioDavis"
                strquery += ", idCal      as idCalOrden1"
                strquery += ", idCalDavis as idCalOrden2"
                strquery += ",0           as idCalOrden3"
            Case Else
                strquery += ", idCalDavis as idCalOrden1"
                strquery += ", idCal      as idCalOrden2"
                strquery += ", Orden      as idCalOrden3"
        End Select
        strquery += ", idCal"
        strquery += ", idCalDavis"
        strquery += ", COM.idDeporte"
        strquery += ", CAL.idEstado"
        strquery += ", nbLoc as nbLocAux"
        strquery += " FROM " & sTabla & " CAL"

        strquery += " LEFT OUTER JOIN Competiciones COM ON COM.idCompe = CAL.idCompe"
        strquery += " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte "
        strquery += "                              AND DEP.idTipo      = 4"
        strquery += " LEFT OUTER JOIN ConceptosDeportes EST ON (EST.idDeporte = 0) "
        strquery += "                                      AND  EST.idConcepto = CAL.idEstado "
        strquery += "                                      AND  EST.idTipo      = 8"

        strquery += " WHERE CAL.idCompe = " & Trim(iCompe_ACTIVA)

        ' Same nesting as the match query: a round filter needs a phase filter, and a negative
        ' value switches each one off.
        If paramCAL.iFas >= 0 Then
            strquery &= " AND CodFase = " & Trim(paramCAL.iFas)
            If paramCAL.iJor >= 0 Then
                strquery &= " AND Jornada = " & Trim(paramCAL.iJor)
            End If
        End If

        Return strquery
    End Function

    ''' <summary>
    ''' Lists the events of each calendar entry in the active competition, one row per
    ''' CalendarioPruebas row. The result and button columns are always set up when rows exist. iDep
    ''' is not read.
    ''' </summary>
    Public Sub Resultados_Sacar_Pruebas_Calendario(ByVal dgv As DataGridView, ByVal iDep As Int16)
        Dim dt As New DataSet

        Dim strquery As String = ""

        strquery = "SELECT CAL.Jornada as Jornada"
        strquery += ", '' as Grupo"
        strquery += ", CONCAT(SUBSTRING(PRU.Fecha,7,2) ,'-', SUBSTRING(PRU.Fecha,5,2), '-' , SUBSTRING(PRU.Fecha,1,4)) AS Día"
        ' The alias is HoraPrueba rather than Hora, so the column lookups below must use that
        ' name.
        strquery += ", PRU.Hora as HoraPrueba"
        strquery += ", nbPrueba"
        strquery += ", EST.nbConcepto as Estado"
        strquery += ", nbCompe"
        strquery += ", PaisLoc"
        strquery += ", DEP.abrConcepto as Deporte"
        strquery += ", idTipoCompe"
        strquery += ", CAL.idCompe"
        strquery += ", CAL.idCal"
        strquery += ", idPrueba"
        strquery += ", idPruebaUnico"
        strquery += ", COM.idDeporte"
        ' Both the shown state and Estado come from the event, not from the calendar entry.
        strquery += ", PRU.idEstado"
        strquery += ", nbLoc as nbLocAux"

        strquery += ", PRU.Fecha as FechaPrueba"
        ' Empty constant columns keep the ResLoc/ResVis names present in this grid as well.
        strquery += ", '' AS ResLoc"
        strquery += ", '' AS ResVis"

        strquery += " FROM Calendario CAL"

        strquery += " LEFT OUTER JOIN Competiciones COM ON COM.idCompe = CAL.idCompe"
        ' Because the join is LEFT, a calendar entry with no events still gives one row, with null
        ' event columns.
        strquery += " LEFT OUTER JOIN CalendarioPruebas PRU ON PRU.idCompe = CAL.idCompe"
        strquery += "                                      AND PRU.idCal   = CAL.idCal "
        strquery += " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte "
        strquery += "                              AND DEP.idTipo      = 4"
        strquery += " LEFT OUTER JOIN ConceptosDeportes EST ON (EST.idDeporte = 0) "
        strquery += "                                      AND  EST.idConcepto = PRU.idEstado "
        strquery += "                                      AND  EST.idTipo      = 8"

        strquery += " WHERE CAL.idCompe = " & Trim(iCompe_ACTIVA)

        If paramCAL.iJor >= 0 Then
            strquery &= " AND CAL.Jornada = " & Trim(paramCAL.iJor)
        End If

        ' Jornada here is the CAL.Jornada alias, so rounds group first and events follow in
        ' idPrueba order.
        strquery += " ORDER BY Jornada, idPrueba, nbLoc"


        odbcAdapter = New OdbcDataAdapter(strquery, odbcMysql)
        Try
            odbcAdapter.Fill(dt)
            dgv.DataSource = dt.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        For i As Int16 = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next

        dgv.Columns("Jornada").Width = 50
        dgv.Columns("Grupo").Width = 50
        dgv.Columns("Día").Width = 80
        dgv.Columns("HoraPrueba").Width = 50
        dgv.Columns("nbPrueba").Width = 270
        dgv.Columns("nbPrueba").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns("nbPrueba").HeaderText = "Prueba"

        Borrar_Botones_Resultados(dgv)

        ' Button columns are added only when there is at least one row to carry them.
        If dgv.RowCount > 0 Then
            Resultados_Sacar_Botones(dgv, 6)
        End If
        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Adds a "Resultados" button column to every row and, for some sports, a "WEB" column. A row's
    ''' WEB button text depends on idDeporte, iTipoCompe and that row's idPruebaUnico. iCol is not
    ''' read.
    ''' </summary>
    Public Sub Resultados_Sacar_Botones(ByVal dgv As DataGridView, ByVal iCol As Int16)

        ' Called only after Borrar_Botones_Resultados. Adding a column whose name already exists
        ' in the grid would clash.
        Crear_ButtomColumn_Datagrid(dgv, "BotonRes", 6, 100)

        Dim bColWeb As Boolean

        dgv.Columns("BotonRes").HeaderText = "Resultados"

        For i As Int16 = 0 To dgv.RowCount - 1
            dgv.Item("BotonRes", i).Value = "Resultados"
        Next

        'Button Web
        bColWeb = False
        ' Decides only whether the WEB column exists. The loop below then decides which rows get
        ' the button text; rows it skips are left with an empty cell.
        Select Case idDeporte
            Case 12, 112
                Select Case iTipoCompe
                    Case 8
                        bColWeb = True
                End Select
            Case 9, 109, 211
                bColWeb = True
            Case 10, 111
                bColWeb = True
        End Select

        If bColWeb = True Then

            Crear_ButtomColumn_Datagrid(dgv, "BotonWeb", 6, 100)
            dgv.Columns("BotonWeb").HeaderText = "WEB"

            For i As Int16 = 0 To dgv.RowCount - 1
                Select Case idDeporte
                    Case 11, 110
                    Case 9, 109
                        Select Case iTipoCompe
                            Case 8
                                dgv.Item("BotonWeb", i).Value = "WEB"
                            Case Else
                                ' The value is read from the bound idPruebaUnico column, so the
                                ' grid must expose that column. Calendar rows carry 0, which
                                ' matches none of these cases and gets no WEB text.
                                Select Case dgv.Item("idPruebaUnico", i).Value
                                    Case -1, _
                                         -2, _
                                         -3, _
                                         -4, _
                                         -5, _
                                         -101, _
                                         -102, _
                                         -103, _
                                         -104, _
                                         -105, _
                                         -107
                                        dgv.Item("BotonWeb", i).Value = "WEB"
                                End Select
                        End Select

                    Case 211
                        Select Case dgv.Item("idPruebaUnico", i).Value
                            Case -1, _
                                 -2, _
                                 -3, _
                                 -4, _
                                 -5, _
                                 -101, _
                                 -102, _
                                 -103, _
                                 -104, _
                                 -105, _
                                 -107

                                dgv.Item("BotonWeb", i).Value = "WEB"
                        End Select

                    Case 12, 112
                        dgv.Item("BotonWeb", i).Value = "WEB"

                    Case 10, 111
                        ' Reversed rule for this sport: every row gets WEB except those whose
                        ' idPruebaUnico is -101 or -104.
                        Select Case dgv.Item("idPruebaUnico", i).Value
                            Case -101, -104
                            Case Else
                                dgv.Item("BotonWeb", i).Value = "WEB"
                        End Select
                End Select

            Next
        End If

    End Sub

    ''' <summary>
    ''' Removes the two button columns if present. Columns.Remove by name throws when the column is
    ''' absent, and those errors are swallowed, so the call also works on a grid that never had
    ''' buttons.
    ''' </summary>
    Public Sub Borrar_Botones_Resultados(ByVal dgv As DataGridView)
        Try
            dgv.Columns.Remove("BotonRes")
        Catch ex As Exception

        End Try
        Try
            dgv.Columns.Remove("BotonWeb")
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Refills the combo with the events of the active competition, optionally limited to one
    ''' round. An iJor of exactly -1 means all rounds, while other negatives are used as filters.
    ''' sWhere is appended as raw SQL after the round condition and before ORDER BY, so it must
    ''' continue the WHERE clause, for example "AND ...".
    ''' </summary>
    Public Sub Cargar_Combo_Pruebas(ByVal controlCombo As ComboBox, ByVal iJor As Int16, ByVal sWhere As String)
        Dim dtr As DataTable

        Dim arrLista As New ArrayList

        Dim iFil As Int32

        Dim sqltmp As String

        sqltmp = "SELECT *"
        sqltmp += " FROM CalendarioPruebas"
        sqltmp += " WHERE idCompe = " & Trim(iCompe_ACTIVA)
        If iJor <> -1 Then
            sqltmp += "   AND Jornada = " & Trim(iJor)
        End If
        If Trim(sWhere) <> "" Then
            sqltmp += " " & sWhere
        End If
        sqltmp += " ORDER BY Orden"
        ' The combo is emptied before the query runs, so a failed query leaves it empty.
        controlCombo.Items.Clear()

        dtr = New DataTable
        Try
            Dim odbcTmp As OdbcDataAdapter
            odbcTmp = New OdbcDataAdapter(sqltmp, odbcMysql)
            odbcTmp.Fill(dtr)
            ' Dispose runs only on success. When Fill throws, the catch shows the SQL text and the
            ' error, then leaves.
            odbcTmp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For iFil = 0 To dtr.Rows.Count - 1
            arrLista = New ArrayList
            ' Each item carries, in order, the absolute idPruebaUnico, chkPuntua and idEstado. An
            ' idPruebaUnico of -101 is stored as 101, so readers of the list cannot tell the
            ' original sign.
            arrLista.Add(Math.Abs(dtr.Rows(iFil)("idPruebaUnico")))
            arrLista.Add(dtr.Rows(iFil)("chkPuntua"))
            arrLista.Add(dtr.Rows(iFil)("idEstado"))
            ' The item shows the trimmed nbPrueba and is keyed by idPrueba converted with CInt.
            controlCombo.Items.Add(New addListaIntArray(Trim(dtr.Rows(iFil)("nbPrueba")), CInt(dtr.Rows(iFil)("idPrueba")), arrLista))
        Next

        dtr = Nothing
    End Sub

    ''' <summary>
    ''' Same query and the same sWhere and iJor rules as Cargar_Combo_Pruebas, but each item holds
    ''' only the name, the absolute idPruebaUnico and idPrueba, with no extra list.
    ''' </summary>
    Public Sub Cargar_Combo_Pruebas_Unico(ByVal controlCombo As ComboBox, ByVal iJor As Int16, ByVal sWhere As String)
        Dim dtr As DataTable

        Dim iFil As Int32

        Dim sqltmp As String

        controlCombo.Items.Clear()

        sqltmp = "SELECT *"
        sqltmp += " FROM CalendarioPruebas"
        sqltmp += " WHERE idCompe = " & Trim(iCompe_ACTIVA)
        If iJor <> -1 Then
            sqltmp += "   AND Jornada = " & Trim(iJor)
        End If
        If Trim(sWhere) <> "" Then
            sqltmp += " " & sWhere
        End If
        sqltmp += " ORDER BY Orden"

        dtr = New DataTable
        Try
            Dim odbcTmp As OdbcDataAdapter
            odbcTmp = New OdbcDataAdapter(sqltmp, odbcMysql)
            odbcTmp.Fill(dtr)
            odbcTmp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For iFil = 0 To dtr.Rows.Count - 1
            ' Math.Abs folds negative idPruebaUnico codes into positive ones. Two events whose
            ' codes differ only in sign would show the same value here.
            controlCombo.Items.Add(New addLista(Trim(dtr.Rows(iFil)("nbPrueba")), Math.Abs(dtr.Rows(iFil)("idPruebaUnico")), CInt(dtr.Rows(iFil)("idPrueba"))))
        Next

        dtr = Nothing
    End Sub


End Module

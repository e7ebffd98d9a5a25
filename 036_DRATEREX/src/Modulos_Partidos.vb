' Loads competitions, sports and fixtures from the MySQL database over ODBC into DataGridViews and
' a toolbar combo box. Each routine builds its SQL by string concatenation and fills a DataTable
' or DataSet. The result then goes to the grid in one of two ways: copied cell by cell into the
' fixed COL_COM_* column indices, or bound through DefaultView. Cargar_Calendario_Compe_DataGrid
' writes into unbound columns at those indices, such as the ones Cargar_Cabeceras_DataGrid_Compe
' creates. The routines share the odbcMysql connection and the module-level odbcAdapter, and they
' read or write the shared Array_Deportes and iTipoCompe.
Imports System.Data.Common
Imports System.Data.Odbc
Imports DRATEREX.Modulos_Funciones_MIRARIX
Imports System.Windows.Forms.DataGridView


Module Modulos_Partidos
    
    ' *****************************************************************************************************
    ' Cargar data grid con las competiciones del calendario, agrupadas por deporte
    '
    Public Sub Cargar_Calendario_Compe_DataGrid(ByVal dgv As DataGridView, ByVal iDep As Short, ByVal sFec As String, ByVal sWhere As String, ByVal sOrder As String, ByVal iEstado As Short)

        Dim dtCal As DataTable
        Dim sqltmp As String
        Dim i As Integer
        ' Holds the sport of the previous result row, so a heading row is inserted whenever the
        ' sport changes; starting at 0 means the first row gets a heading unless its idDeporte is
        ' 0.
        Dim iDepAnt As Short = 0

        ' DISTINCT collapses repeated calendar entries of one competition into a single row, as
        ' long as the other selected columns agree.
        sqltmp = "SELECT DISTINCT CAL.idCompe as idCompe"
        sqltmp = sqltmp & ", nbCompe"
        sqltmp = sqltmp & ", COM.idDeporte as idDeporte"
        sqltmp = sqltmp & ", DEP.nbConcepto as nbDeporte"
        sqltmp = sqltmp & ", idTipoCompe "
        sqltmp = sqltmp & ", idTipoEquipo "
        sqltmp = sqltmp & ", Division "
        sqltmp = sqltmp & ", idTipoClasificacion"
        sqltmp = sqltmp & ", Njornadas"
        sqltmp = sqltmp & ", FechaInicio"
        sqltmp = sqltmp & ", FechaFin"
        sqltmp = sqltmp & ", idTipoClasificacion"
        sqltmp = sqltmp & " FROM Calendario CAL"
        sqltmp = sqltmp & " LEFT OUTER JOIN Competiciones COM ON COM.idCompe = CAL.idCompe"
        ' idTipo = 4 marks sport entries in Conceptos, the same filter Cargar_Deportes_DataGrid
        ' uses; keeping it in the ON clause keeps the join outer, so competitions without a
        ' matching sport still appear with an empty nbDeporte.
        sqltmp = sqltmp & " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte "
        sqltmp = sqltmp & "                              AND DEP.idTipo      = 4"
        sqltmp = sqltmp & " WHERE CAL.idCompe > 0"
        If iDep > 0 Then sqltmp = sqltmp & " AND idDeporte = " & Trim(iDep)
        ' The date is bound as a positional ODBC parameter; sFec arrives in day-month-year form
        ' and is converted to year-month-day by Formatear_Fechas before binding.
        If sFec <> "" Then
            sqltmp = sqltmp & "   AND CAL.Fecha  = ?"
            sqltmp = sqltmp & "   AND CAL.Fecha <> ''"
        End If
        sqltmp = sqltmp & "   AND idLoc >= 0 AND idVis >= 0"
        sqltmp = sqltmp & "   AND COM.bdPruebas = 0" ' Excluir pruebas ciclismo
        ' An iEstado of -1 means any state, so no state filter is added.
        If iEstado <> -1 Then
            sqltmp = sqltmp & "   AND COM.idEstado = " & Trim(iEstado)
        End If
        ' sWhere is appended as raw SQL, so the caller must begin it with AND or OR; sOrder must
        ' be a non-empty column list because ORDER BY is always appended.
        If Trim(sWhere) <> "" Then sqltmp = sqltmp & " " & sWhere
        sqltmp = sqltmp & " ORDER BY " & sOrder

        ' The grid is cleared before querying, so a failed query leaves it empty.
        dgv.Rows.Clear()

        dtCal = New DataTable
        Try
            Dim daCal As New OdbcDataAdapter(sqltmp, odbcMysql)
            If sFec <> "" Then daCal.SelectCommand.Parameters.AddWithValue("@Fecha", Formatear_Fechas(sFec, "D-M-A", "AMD"))
            daCal.Fill(dtCal)
            daCal.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        ' Each competition row is preceded by a grey heading row when its sport differs from the
        ' previous one. For example, sports 1, 1, 3 give five grid rows: heading, competition,
        ' competition, heading, competition. Heading rows carry only the sport name in
        ' COL_COM_COM, so code reading COL_COM_IDCOM must expect empty values there.
        For i = 0 To dtCal.Rows.Count - 1

            If iDepAnt <> dtCal.Rows(i).Item("idDeporte") Then
                dgv.Rows.Add()
                dgv.Item(COL_COM_COM, dgv.RowCount - 1).Value = dtCal.Rows(i).Item("nbDeporte")
                For n As Short = 0 To CShort(dgv.ColumnCount - 1)
                    dgv.Item(n, dgv.RowCount - 1).Style.BackColor = Color.Gainsboro
                Next
            End If

            dgv.Rows.Add()
            dgv.Item(COL_COM_IDCOM, dgv.RowCount - 1).Value = dtCal.Rows(i).Item("idCompe")
            dgv.Item(COL_COM_COM, dgv.RowCount - 1).Value = dtCal.Rows(i).Item("nbCompe")
            dgv.Item(COL_COM_IDDEP, dgv.RowCount - 1).Value = dtCal.Rows(i).Item("idDeporte")
            dgv.Item(COL_COM_TIPCOM, dgv.RowCount - 1).Value = dtCal.Rows(i).Item("idTipoCompe")
            dgv.Item(COL_COM_TIPEQU, dgv.RowCount - 1).Value = dtCal.Rows(i).Item("idTipoEquipo")
            dgv.Item(COL_COM_DIVCOM, dgv.RowCount - 1).Value = dtCal.Rows(i).Item("Division")
            dgv.Item(COL_COM_TIPCLF, dgv.RowCount - 1).Value = dtCal.Rows(i).Item("idTipoClasificacion")
            dgv.Item(COL_COM_NUMJOR, dgv.RowCount - 1).Value = dtCal.Rows(i).Item("Njornadas")
            dgv.Item(COL_COM_FECINI, dgv.RowCount - 1).Value = dtCal.Rows(i).Item("FechaInicio")
            dgv.Item(COL_COM_FECFIN, dgv.RowCount - 1).Value = dtCal.Rows(i).Item("FechaFin")
            dgv.Item(COL_COM_IDTIPOCLF, dgv.RowCount - 1).Value = dtCal.Rows(i).Item("idTipoClasificacion")

            ' The heading logic relies on sOrder grouping rows by sport; otherwise one sport can
            ' get several headings.
            iDepAnt = dtCal.Rows(i).Item("idDeporte")

        Next

        dtCal = Nothing
        dgv.ClearSelection()

    End Sub

    ' ********************************************************************************************
    ' Cargar los Deportes en el correspondiente DataGriv con su sigla
    ' 
    Public Sub Cargar_Deportes_DataGrid(ByVal dgv As DataGridView, ByVal sWhere As String, ByVal bTodos As Boolean)

        Dim dtsDep As New DataSet
        Dim i As Short

        ' The bound grid shows the columns in SELECT order: name at index 0, id at 1 and
        ' abbreviation at 2, which the fixed indices below depend on.
        Dim sqlDeportes As String = "SELECT nbConcepto as nbDeporte, idConcepto as idDeporte, abrConcepto as abrDeporte FROM Conceptos "
        sqlDeportes = sqlDeportes & " WHERE idTipo = 4"
        If Trim(sWhere) <> "" Then sqlDeportes = sqlDeportes & " " & sWhere
        sqlDeportes = sqlDeportes & " ORDER BY nbDeporte"

        odbcAdapter = New OdbcDataAdapter(sqlDeportes, odbcMysql)
        Try
            odbcAdapter.Fill(dtsDep)
            dgv.DataSource = dtsDep.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        dgv.Columns(0).Width = 265
        dgv.Columns(1).Width = 50

        ' Clears the selection of the first cell and row so the grid starts with nothing selected.
        If dgv.RowCount > 0 Then
            dgv.Item(0, 0).Selected = False
            dgv.Rows(0).Selected = False
        End If

        dgv.Columns("idDeporte").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns("idDeporte").DefaultCellStyle.BackColor = Color.SkyBlue

        ' Array_Deportes is indexed by sport id, so every idDeporte returned must fall inside the
        ' array bounds; each entry stores the name in sDes and the abbreviation in sSig.
        For i = 0 To CShort(dgv.Rows.Count - 1)
            Array_Deportes(dgv.Item(1, i).Value).sDes = dgv.Item(0, i).Value
            Array_Deportes(dgv.Item(1, i).Value).sSig = dgv.Item(2, i).Value
        Next

    End Sub

    ' ********************************************************************************************
    ' Crear las columnas de las cabeceras de las jornadas en un Data Grid
    ' 
    Public Sub Cargar_Cabeceras_DataGrid_Compe(ByVal dataGrid As DataGridView)

        Dim iColumnas As Integer = 50
        Dim i As Short

        ' Existing columns are removed by the names this method gives them, so the grid is
        ' expected to hold only columns built by an earlier call.
        If dataGrid.ColumnCount > 0 Then
            For i = 0 To CShort(dataGrid.ColumnCount - 1)
                dataGrid.Columns.Remove("C" & Trim(i))
            Next
        End If

        ' Propiedades del DataGridView
        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True

        ' Creates 52 columns, c0 to c51, each 90 wide and not sortable; the COL_COM_* indices used
        ' below and by the calendar loader must be below 52.
        For i = 0 To CShort(iColumnas + 1)
            dataGrid.Columns.Add("c" & Trim(i), "c" & Trim(i))
            dataGrid.Columns(i).Width = 90
            dataGrid.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        dataGrid.Columns(COL_COM_IDCOM).HeaderText = "idCompe"
        dataGrid.Columns(COL_COM_COM).HeaderText = "nbCompe"
        dataGrid.Columns(COL_COM_IDDEP).HeaderText = "idDeporte"
        dataGrid.Columns(COL_COM_TIPCOM).HeaderText = "idTipoCompe"
        dataGrid.Columns(COL_COM_TIPEQU).HeaderText = "idTipoEquipo"
        dataGrid.Columns(COL_COM_DIVCOM).HeaderText = "Division"
        dataGrid.Columns(COL_COM_IDTIPOCLF).HeaderText = "idTipoClf"

        dataGrid.Columns(COL_COM_IDCOM).Width = 100
        dataGrid.Columns(COL_COM_COM).Width = 250
        ' Programmatic sort mode means a header click does not sort by itself; other code must
        ' call Sort.
        dataGrid.Columns(COL_COM_IDCOM).SortMode = DataGridViewColumnSortMode.Programmatic
        dataGrid.Columns(COL_COM_COM).SortMode = DataGridViewColumnSortMode.Programmatic

        dataGrid.Columns(COL_COM_IDCOM).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

    End Sub
    ' ********************************************************************************************
    ' Sacar todos los partidos del Calendario
    ' 
    Public Sub Resultados_Sacar_Partidos_Calendario(ByVal dgv As DataGridView, ByVal iDep As Short, ByVal iCom As Integer, ByVal sFec As String)

        Dim dtsCal As New DataSet
        Dim sqlCal As String = ""
        Dim colCal As Short

        sqlCal = "SELECT Jornada"
        sqlCal = sqlCal & ", Grupo"
        ' Fecha is stored as eight characters AAAAMMDD; taking characters 7-8, 5-6 and 1-4
        ' rearranges it to DD-MM-AAAA for display.
        sqlCal = sqlCal & ", CONCAT(SUBSTRING(Fecha,7,2) ,'-', SUBSTRING(Fecha,5,2), '-' , SUBSTRING(Fecha,1,4)) AS Día"
        sqlCal = sqlCal & ", Hora"
        ' When there is no second local (idLoc2 = 0) only nbLoc is shown; otherwise both names are
        ' joined with " # ". The visitor column follows the same rule.
        sqlCal = sqlCal & ", CASE idLoc2 "
        sqlCal = sqlCal & "    WHEN 0 THEN nbLoc"
        sqlCal = sqlCal & "    ELSE    CONCAT( nbLoc , ' # ' , nbLoc2)"
        sqlCal = sqlCal & "  END as nbLoc"
        sqlCal = sqlCal & ", CASE idVis2 "
        sqlCal = sqlCal & "    WHEN 0 THEN nbVis"
        sqlCal = sqlCal & "    ELSE    CONCAT( nbVis , ' # ' , nbVis2)"
        sqlCal = sqlCal & "  END as nbVis"
        sqlCal = sqlCal & ", CASE GSDirecto "
        sqlCal = sqlCal & "    WHEN 1 THEN 'SI GARBETO'"
        sqlCal = sqlCal & "    WHEN 2 THEN 'SI ELVITRA'"
        sqlCal = sqlCal & "    WHEN 3 THEN 'SI GARBETO + Narración'"
        sqlCal = sqlCal & "    ELSE   ''"
        sqlCal = sqlCal & "  END as nbGSDirecto"
        ' The referee join only takes idOrden = 1, and IFNULL turns a missing referee into an
        ' empty name and id '0' instead of NULL.
        sqlCal = sqlCal & ", IFNULL(ARB2.nbArbitro,'') as nbArbitro"
        sqlCal = sqlCal & ", IFNULL(ARB2.idArbitro,'0') as idArbitro"
        sqlCal = sqlCal & ", EST.nbConcepto as Estado"
        sqlCal = sqlCal & ", nbCompe"
        sqlCal = sqlCal & ", PaisLoc"
        sqlCal = sqlCal & ", PaisVis"
        sqlCal = sqlCal & ", DEP.abrConcepto as Deporte"
        sqlCal = sqlCal & ", idTipoCompe"
        sqlCal = sqlCal & ", Clf"
        sqlCal = sqlCal & ", Fecha AS FechaPrueba"
        sqlCal = sqlCal & ", 0 as idPrueba"
        sqlCal = sqlCal & ", 0 as idPruebaUnico"
        sqlCal = sqlCal & ", CAL.idCompe"
        sqlCal = sqlCal & ", CAL.idCal as idCal"
        sqlCal = sqlCal & ", COM.idDeporte"
        sqlCal = sqlCal & ", CAL.idEstado"
        sqlCal = sqlCal & ", nbLoc as nbLocAux"
        sqlCal = sqlCal & ", idLoc"
        sqlCal = sqlCal & ", idVis"
        sqlCal = sqlCal & ", codFase"
        sqlCal = sqlCal & ", GSDirecto"
        sqlCal = sqlCal & " FROM Calendario CAL"
        sqlCal = sqlCal & " LEFT OUTER JOIN CalendarioArbitros ARB1 ON ARB1.idCompe = CAL.idCompe"
        sqlCal = sqlCal & "                                        AND ARB1.idCal   = CAL.idCal"
        sqlCal = sqlCal & "                                        AND ARB1.idOrden = 1"
        sqlCal = sqlCal & " LEFT OUTER JOIN Arbitros           ARB2 ON ARB2.idArbitro = ARB1.idArbitro"
        sqlCal = sqlCal & " LEFT OUTER JOIN Competiciones COM ON COM.idCompe = CAL.idCompe"
        sqlCal = sqlCal & " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte "
        sqlCal = sqlCal & "                              AND DEP.idTipo      = 4"
        ' The state name comes from ConceptosDeportes entries with idDeporte 0 and idTipo 8,
        ' matched on the calendar row's idEstado.
        sqlCal = sqlCal & " LEFT OUTER JOIN ConceptosDeportes EST ON (EST.idDeporte = 0) "
        sqlCal = sqlCal & "                                      AND  EST.idConcepto = CAL.idEstado "
        sqlCal = sqlCal & "                                      AND  EST.idTipo      = 8"
        ' Unlike the calendar loader, sFec is bound without conversion, so it must already be in
        ' the stored AAAAMMDD form.
        sqlCal = sqlCal & " WHERE CAL.idCompe = " & Trim(iCom)
        sqlCal = sqlCal & "   AND Fecha = ?"

        ' Reuses the module-level odbcAdapter, which Cargar_Deportes_DataGrid also replaces, so
        ' the adapter never keeps state across calls.
        odbcAdapter = New OdbcDataAdapter(sqlCal, odbcMysql)
        odbcAdapter.SelectCommand.Parameters.AddWithValue("@Fecha", sFec)
        Try
            odbcAdapter.Fill(dtsCal)
            dgv.DataSource = dtsCal.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        ' Every column is centred first, and then the two team columns are set back to left
        ' alignment.
        For colCal = 0 To CShort(dgv.ColumnCount - 1)
            dgv.Columns(colCal).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next

        dgv.Columns("Jornada").Width = 50
        dgv.Columns("Grupo").Width = 50
        dgv.Columns("Día").Width = 80
        dgv.Columns("Hora").Width = 50
        dgv.Columns("nbLoc").Width = 170
        dgv.Columns("nbVis").Width = 170

        dgv.Columns("nbLoc").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns("nbVis").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        dgv.Columns("nbLoc").HeaderText = "Local"
        dgv.Columns("nbVis").HeaderText = "Visitante"

        ' The layout depends on the shared iTipoCompe, not on a parameter. Types 7 and 8 widen the
        ' local column to show the stage name and hide the visitor column. resLoc and resVis are
        ' checked with Contains because this query does not return them.
        Select Case iTipoCompe
            Case 7
                dgv.Columns("nbLoc").Width = 270
                dgv.Columns("nbLoc").HeaderText = "Etapa / G.Premio"
                dgv.Columns("nbVis").Visible = False
                If dgv.Columns.Contains("resLoc") Then dgv.Columns("resLoc").Visible = False
                If dgv.Columns.Contains("resVis") Then dgv.Columns("resVis").Visible = False
            Case 8
                dgv.Columns("nbLoc").Width = 270
                dgv.Columns("nbLoc").HeaderText = "Etapa / G.Premio"
                dgv.Columns("nbVis").Visible = False
                If dgv.Columns.Contains("resLoc") Then dgv.Columns("resLoc").Visible = False
                If dgv.Columns.Contains("resVis") Then dgv.Columns("resVis").Visible = False
        End Select

        ' The broadcast and referee columns stay in the bound table for code that reads them but
        ' are hidden from view.
        dgv.Columns("nbGSDirecto").Visible = False
        dgv.Columns("nbArbitro").Visible = False
        dgv.Columns("idArbitro").Visible = False

        dgv.ClearSelection() ' Quitar lo seleccionado al cargar los datos en el datagrid

    End Sub

    ''' <summary>
    ''' Fills the combo box with competitions that have idEstado 0, idDeporte 1, idDirectosElvitra 1
    ''' and a positive idCompeElvitra, sorted by name.
    ''' </summary>
    Public Sub CargarCompeticionesPartidosDirecto(ByVal cbl As ToolStripComboBox)

        ' Text and items are cleared first, so a failed query leaves the combo box empty.
        cbl.Text = ""
        cbl.Items.Clear()

        Dim sqltmp As String = "SELECT  idCompe, nbCompe, idCompeElvitra, idSeasonElvitra  FROM Competiciones WHERE idEstado = 0 AND idDeporte = 1 AND idDirectosElvitra = 1 AND idCompeElvitra > 0"
        sqltmp = sqltmp & " ORDER By nbCompe"
        Dim dt As New DataTable
        Dim i As Integer
        Dim sClave As String
        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For i = 0 To dt.Rows.Count - 1
            ' The key joins the two ids with "#". For example, idCompeElvitra 23 and idSeasonElvitra 9
            ' give "23#9".
            sClave = Trim(dt.Rows(i).Item("idCompeElvitra")) & "#" & Trim(dt.Rows(i).Item("idSeasonElvitra"))
            ' Each item receives the competition name, its idCompe as an integer and the combined
            ' key built above.
            cbl.Items.Add(New addListaIntChar(Trim(dt.Rows(i).Item("nbCompe")), CInt(dt.Rows(i).Item("idCompe")), sClave))
        Next i
        dt = Nothing
    End Sub

End Module

''' <summary>
''' Lets the user edit, check and save the layout of web statistics columns stored in
''' Fichas_OD_Estadisticas_W for one column set (idColumnasWeb from frmEST_CFG), one statistics type
''' and one player type. On load it builds a fixed 100-column grid and fills the two type combos;
''' once both types are chosen, the matching rows are read into the grid, whose combo columns are
''' bound to the sport's database fields and to a fixed list of data types. Saving first validates:
''' rows marked "B" are dropped, sort keys are rebuilt, then numbering, blank cells and per-type
''' field rules are checked, stopping at the first failing check. The save itself marks every stored
''' row of the set with idEstado 999, updates or inserts each grid row with idEstado 0, and deletes
''' the rows still at 999. frmEST_CFG supplies the form position, the sport and the column set id
''' throughout.
''' </summary>
Public Class frmConfig_Columnas
    ''' <summary>
    ''' No statistics type is selected here, so the grid stays empty until the user picks one and
    ''' the SelectedIndexChanged handler loads it.
    ''' </summary>
    Private Sub frmConfig_Columnas_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = frmEST_CFG.Top
        Me.Left = frmEST_CFG.Left
        Me.Text = "CONFIGURACIÓN COLUMNAS " & UCase(frmEST_CFG.cb_idCompeWeb.Text)
        cb_idTipoEstadisticas.Items.Clear()
        ' The second number of each item becomes the idTipoEstadisticas filter: 2 for match
        ' statistics, 1 for accumulated statistics.
        cb_idTipoEstadisticas.Items.Add(New addLista("Estadísticas de partido", 2, 0))
        cb_idTipoEstadisticas.Items.Add(New addLista("Estadísticas Acumuladas", 1, 0))
        cb_idTipoJugador.Items.Clear()
        ' The second number becomes the idTipoJugador filter: 0 for players and 1 for goalkeepers.
        cb_idTipoJugador.Items.Add(New addLista("Jugadores", 0, 0))
        cb_idTipoJugador.Items.Add(New addLista("Porteros", 1, 0))
        ' For sport 3 or 103 the player type is fixed at index 0 and locked. That selection raises
        ' cb_idTipoJugador_SelectedIndexChanged, which loads nothing yet because no statistics
        ' type is selected.
        Select Case frmEST_CFG.cb_idDeporte.SelectedItem.indice
            Case 3, 103             'El baloncesto y femenino de solo admite jugadores
                cb_idTipoJugador.SelectedIndex = 0
                cb_idTipoJugador.Enabled = False
        End Select
        ' The columns must exist before any load, because the load writes cells by index up to 14
        ' and the sort uses column 15.
        Sacar_Cabeceras_Datagrid_Est(dgvCFG)
    End Sub

    ''' <summary>
    ''' Fires after the user picks a statistics type, and again after a programmatic change.
    ''' </summary>
    Private Sub cb_idTipoEstadisticas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cb_idTipoEstadisticas.SelectedIndexChanged
        If cb_idTipoEstadisticas.SelectedIndex >= 0 Then
            ' For sports 4 and 104 the load waits until a player type is also chosen. Sport 3 and
            ' 103 already have type 0, and other sport values reach the load without this check.
            Select Case frmEST_CFG.cb_idDeporte.SelectedItem.indice
                Case 3, 103     'El baloncesto y femenino de solo admite jugadores  pasado jugador = 4
                Case 4, 104     'El fútbol o femenino si hace falta el tipo de jugador
                    If cb_idTipoJugador.SelectedIndex < 0 Then Exit Sub
            End Select
            Sacar_Configuracion_Estadisticas_W(dgvCFG, cb_idTipoEstadisticas.SelectedItem.indice, cb_idTipoJugador.SelectedItem.indice)
        End If
    End Sub
    ''' <summary>
    ''' Reloads the grid for one statistics type and one player type. It rebinds the combo columns,
    ''' clears the rows and copies each stored row in ColumnaGridWeb order. Column layout: 0 web
    ''' column number, 1 short text, 2 long text, 3 data type, 4 and 6 the first and second database
    ''' field, 5 separator, 7 width, 10 raw ColumnaGrid, 11 and 12 both fields as text, 13 data type
    ''' as text, 14 stored id. Column 15, the sort key, is left empty here.
    ''' </summary>
    Sub Sacar_Configuracion_Estadisticas_W(ByVal dgv As DataGridView, ByVal idTipoEst As Int16, ByVal idTipoJug As Int16)
        Dim sql, Campo_BBDD As String
        Dim last_Col As Int16 = -1
        Dim rw, rows, iCol As Integer
        Dim sp() As String

        ' An empty column set id leaves the grid as it was, and GroupBoxCFG is not enabled.
        If Trim(frmEST_CFG.txt_idColumnasWeb.Text) = "" Then
            Exit Sub
        End If
        ' The combo columns are rebound before any rows are added, so the integer values written
        ' to columns 3, 4 and 6 can match items in the current field list.
        Call Rellenar_Combos_del_Datagrid(dgv)

        dgv.Rows.Clear()

        sql = "SELECT * FROM Fichas_OD_Estadisticas_W"
        sql &= " WHERE idColumnasWeb = ?"
        sql &= "   AND idTipoEstadisticas = ?"
        sql &= "   AND idTipoJugador = ?"
        sql &= " ORDER BY ColumnaGridWeb"

        Dim tabla1 As New DataTable
        Try
            Dim adaptador1 As New Odbc.OdbcDataAdapter(sql, odbcMysql)
            ' ODBC parameters are positional, so these three must be added in the same order as
            ' the ? marks.
            adaptador1.SelectCommand.Parameters.AddWithValue("?", Trim(frmEST_CFG.txt_idColumnasWeb.Text))
            adaptador1.SelectCommand.Parameters.AddWithValue("?", Trim(idTipoEst))
            adaptador1.SelectCommand.Parameters.AddWithValue("?", Trim(idTipoJug))
            adaptador1.Fill(tabla1)
            adaptador1.Dispose()
        Catch ex As Exception
            ' The rows were already cleared, so after a failed query the grid stays empty.
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        rows = tabla1.Rows.Count - 1
        For rw = 0 To rows
            dgv.Rows.Add()
            last_Col = dgv.RowCount - 1
            dgv.Item(0, last_Col).Value = Convert.ToString(tabla1.Rows(rw).Item("ColumnaGridWeb"))
            dgv.Item(2, last_Col).Value = tabla1.Rows(rw).Item("nbDescri")
            dgv.Item(1, last_Col).Value = tabla1.Rows(rw).Item("abrDescri")
            dgv.Item(10, last_Col).Value = Trim(tabla1.Rows(rw).Item("ColumnaGrid"))
            ' ColumnaGrid holds one field number or two separated by a comma. For example "12,15"
            ' gives column 4 = 12, column 6 = 15, column 11 = "12" and column 12 = "15". For "12"
            ' alone, columns 6 and 12 keep "".
            sp = Split(tabla1.Rows(rw).Item("ColumnaGrid"), ",")
            ' The value is an integer so the combo cell can match the item's ValueMember "indice".
            ' Convert.ToInt32 throws if the text is not a number.
            dgv.Item(4, last_Col).Value = Convert.ToInt32(sp(0))
            dgv.Item(11, last_Col).Value = sp(0)
            dgv.Item(5, last_Col).Value = Trim(tabla1.Rows(rw).Item("Separador"))
            dgv.Item(6, last_Col).Value = ""
            dgv.Item(12, last_Col).Value = ""
            If sp.Length > 1 Then
                dgv.Item(6, last_Col).Value = Convert.ToInt32(sp(1))
                dgv.Item(12, last_Col).Value = sp(1)
            End If


            ' Column 3 gets the type code as an integer for the combo; column 13 keeps the same
            ' code as trimmed text.
            dgv.Item(3, last_Col).Value = Convert.ToInt32(tabla1.Rows(rw).Item("TipoDatos"))
            dgv.Item(13, last_Col).Value = Trim(tabla1.Rows(rw).Item("TipoDatos"))
            dgv.Item(7, last_Col).Value = Trim(tabla1.Rows(rw).Item("ColumnaWebAncho"))
            ' Grabar_Configuracion_Columnas uses this id to decide between updating a stored row
            ' and inserting a new one. Rows added with btnRowAdd carry 0 here.
            dgv.Item(14, last_Col).Value = Trim(tabla1.Rows(rw).Item("id"))
        Next rw
        tabla1 = Nothing

        ' The editing controls are enabled only after a load that got past the column set and
        ' query checks.
        GroupBoxCFG.Enabled = True
    End Sub

    ''' <summary>
    ''' Both database field columns share cb_Aux_Col's items as their DataSource, and the data type
    ''' column uses cb_Aux_Tip. Columns 3, 4 and 6 must be the combo columns created by
    ''' Sacar_Cabeceras_Datagrid_Est, or TryCast gives Nothing. Sacar_Columnas_Campos_bbdd_combo
    ''' reads cb_idTipoJugador.SelectedItem, so a player type must be selected before this runs.
    ''' </summary>
    Public Sub Rellenar_Combos_del_Datagrid(ByVal dgv As DataGridView)
        Dim iCol As Integer
        
        ' The field list depends on the sport and the player type, so it is rebuilt on every load.
        Call Sacar_Columnas_Campos_bbdd_combo(cb_Aux_Col)
        Dim campoComboCol1 As DataGridViewComboBoxColumn = TryCast(dgv.Columns(4), DataGridViewComboBoxColumn)
        campoComboCol1.DataSource = cb_Aux_Col.Items ' asign datasource
        campoComboCol1.DisplayMember = "nombre"
        campoComboCol1.ValueMember = "indice"
        campoComboCol1.DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox
        campoComboCol1.FlatStyle = FlatStyle.Flat

        ' This column uses the same list as column 4, so "ninguno" (-1) is also offered as the
        ' second field.
        Dim campoComboCol2 As DataGridViewComboBoxColumn = TryCast(dgv.Columns(6), DataGridViewComboBoxColumn)
        campoComboCol2.DataSource = cb_Aux_Col.Items ' asign datasource
        campoComboCol2.DisplayMember = "nombre"
        campoComboCol2.ValueMember = "indice"
        campoComboCol2.DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox
        campoComboCol2.FlatStyle = FlatStyle.Flat

        ' The type list is fixed, but it is refilled and rebound like the field lists.
        Call Sacar_Tipos_de_Datos_combo(cb_Aux_Tip)
        Dim campoComboTIP As DataGridViewComboBoxColumn = TryCast(dgv.Columns(3), DataGridViewComboBoxColumn)
        campoComboTIP.DataSource = cb_Aux_Tip.Items ' asign datasource
        campoComboTIP.DisplayMember = "nombre"
        campoComboTIP.ValueMember = "indice"
        campoComboTIP.DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox
        campoComboTIP.FlatStyle = FlatStyle.Flat

    End Sub
    ''' <summary>
    ''' Looks up the AbrDescri of the first Fichas_OD_Estadisticas row for the current sport and
    ''' this ColumnaGrid. It returns "ERROR" when no row matches, and "" when the query fails.
    ''' </summary>
    Function Sacar_Nombre_Columna(ByVal idCol As Int16) As String
        Dim sqlTmp As String
        Dim tablaTmp As DataTable
        Dim nomCampo As String = ""

        sqlTmp = "SELECT * FROM Fichas_OD_Estadisticas"
        sqlTmp &= " WHERE idDeporte = ?"
        sqlTmp &= "   AND ColumnaGrid = ?"
        tablaTmp = New DataTable
        Try
            Dim adaptadorTmp As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            adaptadorTmp.SelectCommand.Parameters.AddWithValue("?", Trim(frmEST_CFG.cb_idDeporte.SelectedItem.indice))
            adaptadorTmp.SelectCommand.Parameters.AddWithValue("?", Trim(idCol))
            adaptadorTmp.Fill(tablaTmp)
            adaptadorTmp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Return nomCampo
        End Try
        If tablaTmp.Rows.Count > 0 Then
            nomCampo = tablaTmp.Rows(0).Item("AbrDescri")
        Else
            nomCampo = "ERROR"
        End If
        tablaTmp = Nothing
        Return nomCampo
    End Function
    ''' <summary>
    ''' Fills cb with the selectable database fields for the current sport and player type. The
    ''' first item is "ninguno" with -1, the value that the save and the checks treat as "no second
    ''' field". Each stored field follows with abrDescri as its text and columnaGrid for both
    ''' numbers, the same numbers that Sacar_Configuracion_Estadisticas_W splits out of ColumnaGrid.
    ''' </summary>
    Public Sub Sacar_Columnas_Campos_bbdd_combo(ByVal cb As ComboBox)
        Dim sqlTmp, Campo_BBDD As String
        Dim rw, rows As Integer

        sqlTmp = "SELECT nbDescri "
        sqlTmp &= ", abrDescri"
        sqlTmp &= ", columnaGrid"
        sqlTmp &= ", TipoCampo"
        sqlTmp &= ", id"
        sqlTmp &= " FROM Fichas_OD_Estadisticas"
        sqlTmp &= " WHERE idDeporte = ?"
        sqlTmp &= "   AND idTipoJugador = ?"
        Dim idDeporte As String = Trim(frmEST_CFG.cb_idDeporte.SelectedItem.indice)
        Dim idTipoJugador As String = Trim(cb_idTipoJugador.SelectedItem.indice)
        ' The list is cleared and "ninguno" is added before the query, so a failed query leaves
        ' only that item.
        cb.Items.Clear()
        cb.Items.Add(New addLista("ninguno", -1, -1))
        Dim tablaTmp As New DataTable
        Try
            Dim adaptadorTmp As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            adaptadorTmp.SelectCommand.Parameters.AddWithValue("?", idDeporte)
            adaptadorTmp.SelectCommand.Parameters.AddWithValue("?", idTipoJugador)
            adaptadorTmp.Fill(tablaTmp)
            adaptadorTmp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        rows = tablaTmp.Rows.Count - 1
        For rw = 0 To rows
            cb.Items.Add(New addLista(tablaTmp.Rows(rw).Item("abrDescri"), tablaTmp.Rows(rw).Item("columnaGrid"), tablaTmp.Rows(rw).Item("columnaGrid")))
        Next
        tablaTmp = Nothing
    End Sub
    ''' <summary>
    ''' Fills cb with the fixed data type codes 0, 1, 2, 5 and 10. Chequear_Columnas_BBDD applies
    ''' rules by code: 0 takes neither a separator nor a second field; 1 and 5 need a separator and
    ''' take no second field; 10 needs a separator and a second field; 2 has no rule.
    ''' </summary>
    Public Sub Sacar_Tipos_de_Datos_combo(ByVal cb As ComboBox)
        cb.Items.Clear()
        cb.Items.Add(New addLista("Dato", 0, 0))
        cb.Items.Add(New addLista("Jugador [APELLIDO, Nombre]", 1, 0))
        cb.Items.Add(New addLista("Jugador [APELLIDO Nombre (sin coma)] ", 2, 0))
        cb.Items.Add(New addLista("Minutos Jugados (MM:SS)", 5, 0))
        cb.Items.Add(New addLista("Dos datos con separador", 10, 0))


    End Sub
    ''' <summary>
    ''' Rebuilds the grid as 100 columns named c0 to c99. Columns 3, 4 and 6 are combo columns and
    ''' the rest are text columns. Only columns 0 to 7 and 11 to 14 get header text. Column 15 has
    ''' no header but holds the zero-padded sort key.
    ''' </summary>
    Public Sub Sacar_Cabeceras_Datagrid_Est(ByVal datagrid As DataGridView)
        Dim COL_MAX As Int16 = 99

        Dim cols(COL_MAX) As DataGridViewColumn
        Dim c, nCols As Int16
        Dim nomCampo As String

        ' Removes the columns of an earlier build by name before rebuilding, so a repeated call
        ' does not add a second set.
        If datagrid.ColumnCount > 0 Then
            For c = 0 To datagrid.ColumnCount - 1
                datagrid.Columns.Remove("C" & Trim(c))
            Next
        End If

        datagrid.RowHeadersVisible = False
        ' With no new-row placeholder, every loop over RowCount reads only real data rows. New
        ' rows come from btnRowAdd.
        datagrid.AllowUserToAddRows = False
        datagrid.AllowUserToDeleteRows = False
        datagrid.AllowUserToOrderColumns = False
        datagrid.ReadOnly = False

        For c = 0 To COL_MAX
            Select Case c
                ' These indexes must match the TryCast casts in Rellenar_Combos_del_Datagrid.
                Case 3, 4, 6
                    cols(c) = New DataGridViewComboBoxColumn
                Case Else
                    cols(c) = New DataGridViewTextBoxColumn
            End Select
            cols(c).Name = "c" & Trim(c)
            cols(c).Width = 100
            cols(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next
        ' All 100 columns are added in one call. The header, width and alignment settings below
        ' then refer to them by index.
        datagrid.Columns.AddRange(cols)

        datagrid.Columns(0).HeaderText = "Columna Nro"
        datagrid.Columns(1).HeaderText = "Descripción WEB"
        datagrid.Columns(2).HeaderText = "Descripción"
        datagrid.Columns(4).HeaderText = "Campo BBDD(1)"
        datagrid.Columns(6).HeaderText = "Campo BBDD(2)"
        datagrid.Columns(3).HeaderText = "Tipo Dato"
        datagrid.Columns(5).HeaderText = "Separador"
        datagrid.Columns(7).HeaderText = "Ancho Columna"
        datagrid.Columns(11).HeaderText = "Campo (1)"
        datagrid.Columns(12).HeaderText = "Campo (2)"
        datagrid.Columns(14).HeaderText = "ID"
        datagrid.Columns(13).HeaderText = "id Tipo Dato"

        datagrid.Columns(0).Width = 50
        datagrid.Columns(5).Width = 70
        datagrid.Columns(2).Width = 150
        datagrid.Columns(4).Width = 150
        datagrid.Columns(6).Width = 150
        datagrid.Columns(3).Width = 230
        datagrid.Columns(7).Width = 70

        datagrid.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        datagrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        datagrid.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Column 0 is not sortable, so a click on its header only reaches dgvCFG_CellClick for the
        ' delete-and-reorder action.
        datagrid.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable


    End Sub

    ''' <summary>
    ''' Only header clicks act, because cell clicks have RowIndex &gt;= 0 and return at once. A
    ''' click on column 0's header drops rows marked "B", rebuilds the keys and sorts by column 15.
    ''' Because the keys are zero-padded, "00002" sorts before "00010", whereas raw text would put
    ''' "10" before "2".
    ''' </summary>
    Private Sub dgvCFG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCFG.CellClick
        If e.RowIndex >= 0 Then Exit Sub

        Select Case e.ColumnIndex
            Case 0
                Call Eliminar_Filas_Marcadas()
                dgvCFG.Sort(dgvCFG.Columns(15), System.ComponentModel.ListSortDirection.Ascending)
        End Select
    End Sub


    Private Sub dgvCFG_W_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCFG.CellContentClick

    End Sub

    ''' <summary>
    ''' Runs for each painted cell and styles the whole row. A first field stored as "-1"
    ''' ("ninguno") is shown grey, a number cell holding the deletion mark "b" or "B" is shown red,
    ''' and the separator column is drawn in bold Arial 15 so single characters stay visible.
    ''' </summary>
    Private Sub dgvCFG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvCFG.CellFormatting
        Dim strCol_ID As String


        ' Column 11 holds the first field number as loaded text, so this compares with the string
        ' "-1".
        If dgvCFG.Item(11, e.RowIndex).Value = "-1" Then
            dgvCFG.Item(4, e.RowIndex).Style.ForeColor = Color.Gray
        End If
        strCol_ID = Trim(dgvCFG.Item(0, e.RowIndex).Value)
        Select Case strCol_ID
            Case "b", "B"
                dgvCFG.Item(0, e.RowIndex).Style.ForeColor = Color.Red
        End Select
        dgvCFG.Rows(e.RowIndex).Cells(5).Style.Font = New Font("Arial", 15, FontStyle.Bold)

    End Sub

    Private Sub dgvCFG_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCFG.CellValueChanged

    End Sub

    ''' <summary>
    ''' Copies the first field value (column 4) into its text copy (column 11) for one row. Negative
    ''' row indexes and any other column are ignored.
    ''' </summary>
    Sub Asigar_Valores_id(ByVal iCol As Int16, ByVal iRow As Int16)
        If iRow < 0 Then Exit Sub

        Select Case iCol
            Case 4
                dgvCFG.Item(11, iRow).Value = dgvCFG.Item(4, iRow).Value
        End Select
    End Sub

    ''' <summary>
    ''' Shows a message naming the error context. Only a ConstraintException is suppressed, with
    ''' error text set on its row and cell. A combo cell whose value is not in its list, such as a
    ''' stored field number missing from the current field list, also reaches this handler.
    ''' </summary>
    Private Sub dgvCFG_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvCFG.DataError
        If e.Context = DataGridViewDataErrorContexts.Commit Then
            MessageBox.Show("Commit error")
        End If
        If e.Context = DataGridViewDataErrorContexts.CurrentCellChange Then
            MessageBox.Show("Cell change")
        End If
        If e.Context = DataGridViewDataErrorContexts.Parsing Then
            MessageBox.Show("parsing error")
        End If
        If e.Context = DataGridViewDataErrorContexts.LeaveControl Then
            MessageBox.Show("leave control error")
        End If
        If (TypeOf (e.Exception) Is ConstraintException) Then
            Dim view As DataGridView = CType(sender, DataGridView)
            view.Rows(e.RowIndex).ErrorText = "an error"
            view.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = "an error"

            e.ThrowException = False
        End If
    End Sub

    ''' <summary>
    ''' A new row is numbered after the rows already there, so with 5 rows the new one gets "5". Id
    ''' 0 marks it for insertion on save, and the width defaults to 40.
    ''' </summary>
    Private Sub btnRowAdd_Click(sender As Object, e As EventArgs) Handles btnRowAdd.Click
        dgvCFG.Rows.Add()
        dgvCFG.Item(0, dgvCFG.RowCount - 1).Value = Convert.ToString(dgvCFG.RowCount - 1)
        dgvCFG.Item(14, dgvCFG.RowCount - 1).Value = 0
        dgvCFG.Item(7, dgvCFG.RowCount - 1).Value = 40
        ' The view scrolls so the new row is visible.
        dgvCFG.FirstDisplayedScrollingRowIndex = dgvCFG.RowCount - 1

    End Sub

    ''' <summary>
    ''' Only a grid that passes every check is saved. After a complete save it is reloaded from the
    ''' database so that new rows get their stored id in column 14; otherwise a second save would
    ''' insert them again.
    ''' </summary>
    Private Sub btnActualizar_Click(sender As Object, e As EventArgs) Handles btnActualizar.Click
        If Chequear_Datos_Datagrid(dgvCFG) Then
            If Grabar_Configuracion_Columnas(dgvCFG) Then
                Sacar_Configuracion_Estadisticas_W(dgvCFG, cb_idTipoEstadisticas.SelectedItem.indice, cb_idTipoJugador.SelectedItem.indice)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Saves the grid in three steps: mark all stored rows of this set with idEstado 999, rewrite
    ''' each grid row with idEstado 0, then delete the rows still at 999. Returns True only after
    ''' all three succeed. Any failure shows the SQL and error and leaves by Exit Function, which
    ''' returns False. If a row fails midway, the rows not yet rewritten keep 999 and are not
    ''' deleted in that call.
    ''' </summary>
    Public Function Grabar_Configuracion_Columnas(ByVal dgv As DataGridView) As Boolean
        Dim sql As String
        Dim campo_bbdd As String
        Dim id As Int16
        Dim tablaTmp As DataTable
        Dim rw As Int16
        Dim valores As New List(Of Object)

        ' This marking step is how rows removed from the grid get deleted: no grid row resets them
        ' to 0.
        sql = "UPDATE Fichas_OD_Estadisticas_W"
        sql &= " SET idEstado = 999"
        sql &= " WHERE idColumnasWeb = ?"
        sql &= "   AND idTipoEstadisticas = ?"
        sql &= "   AND idTipoJugador = ?"
        Try
            Using comm1 As New Odbc.OdbcCommand(sql, odbcMysql)
                comm1.Parameters.AddWithValue("?", Trim(frmEST_CFG.txt_idColumnasWeb.Text))
                comm1.Parameters.AddWithValue("?", Trim(cb_idTipoEstadisticas.SelectedItem.indice))
                comm1.Parameters.AddWithValue("?", Trim(cb_idTipoJugador.SelectedItem.indice))
                comm1.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
            Exit Function
        End Try
        For rw = 0 To dgv.RowCount - 1
            ' A new row has no stored id, so one is taken from Sacar_Maximo_id_Tabla. The lookup
            ' below then decides the branch: an update when a row with that id exists, and an
            ' insert otherwise.
            If dgv.Item(14, rw).Value = 0 Then
                id = Sacar_Maximo_id_Tabla(odbcMysql, "Fichas_OD_Estadisticas_W", "id")
            Else
                id = dgv.Item(14, rw).Value
            End If

            sql = "SELECT * FROM Fichas_OD_Estadisticas_W"
            sql &= " WHERE id = ?"
            tablaTmp = New DataTable
            Try
                Dim adaptadorTmp As New Odbc.OdbcDataAdapter(sql, odbcMysql)
                adaptadorTmp.SelectCommand.Parameters.AddWithValue("?", Trim(id))
                adaptadorTmp.Fill(tablaTmp)
                adaptadorTmp.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Function
            End Try
            ' The list is refilled for each row; its order must equal the order of the ? marks in
            ' the SQL built alongside it.
            valores.Clear()
            If tablaTmp.Rows.Count > 0 Then
                ' The update resets idEstado to 0, so this row survives the final delete. It keeps
                ' its stored idColumnasWeb and idTipoEstadisticas.
                sql = "UPDATE   Fichas_OD_Estadisticas_W SET "
                sql &= "nbDescri=?"
                valores.Add(Trim(dgv.Item(2, rw).Value))
                sql &= ",abrDescri=?"
                valores.Add(Trim(dgv.Item(1, rw).Value))
                ' This rebuilds ColumnaGrid as the reverse of the load's split. Fields 12 and 15
                ' give "12,15". Field 12 with a blank second field or -1 ("ninguno") gives "12".
                campo_bbdd = Trim(dgv.Item(4, rw).Value)
                If Trim(dgv.Item(6, rw).Value) <> "" Then
                    If Trim(dgv.Item(6, rw).Value) <> -1 Then
                        campo_bbdd &= ","
                        campo_bbdd &= Trim(dgv.Item(6, rw).Value)
                    End If
                End If
                sql &= ",ColumnaGrid=?"
                valores.Add(Trim(campo_bbdd))
                sql &= ",ColumnaGridWeb=?"
                valores.Add(Trim(dgv.Item(0, rw).Value))
                sql &= ",ColumnaWebAncho=?"
                valores.Add(Trim(dgv.Item(7, rw).Value))
                sql &= ",TipoDatos=?"
                valores.Add(Trim(dgv.Item(3, rw).Value))
                sql &= ",Separador=?"
                valores.Add(Trim(dgv.Item(5, rw).Value))
                sql &= ",idTipoJugador=?"
                valores.Add(Trim(cb_idTipoJugador.SelectedItem.indice))
                sql &= ",idEstado=0"
                sql &= " WHERE id = ?"
                valores.Add(Trim(id))
            Else
                ' The insert does not list the id column, so the stored id is not the one chosen
                ' above. The id is only used to pick this branch. The new row gets its id back in
                ' column 14 when btnActualizar_Click reloads the grid.
                sql = "INSERT INTO  Fichas_OD_Estadisticas_W ("
                sql &= "idColumnasWeb"
                sql &= ",idTipoEstadisticas"
                sql &= ",nbDescri"
                sql &= ",abrDescri"
                sql &= ",ColumnaGrid"
                sql &= ",ColumnaGridWeb"
                sql &= ",ColumnaWebAncho"
                sql &= ",TipoDatos"
                sql &= ",Separador"
                sql &= ",idTipoJugador"
                sql &= ",idEstado"
                sql &= ") VALUES ("
                sql &= "?"
                valores.Add(Trim(frmEST_CFG.txt_idColumnasWeb.Text))
                sql &= ",?"
                valores.Add(Trim(Me.cb_idTipoEstadisticas.SelectedItem.indice))
                sql &= ",?"
                valores.Add(Trim(dgv.Item(2, rw).Value))
                sql &= ",?"
                valores.Add(Trim(dgv.Item(1, rw).Value))
                campo_bbdd = Trim(dgv.Item(4, rw).Value)
                If Trim(dgv.Item(6, rw).Value) <> "" Then
                    If Trim(dgv.Item(6, rw).Value) <> -1 Then
                        campo_bbdd &= ","
                        campo_bbdd &= Trim(dgv.Item(6, rw).Value)
                    End If
                End If
                sql &= ",?"
                valores.Add(Trim(campo_bbdd))
                sql &= ",?"
                valores.Add(Trim(dgv.Item(0, rw).Value))
                sql &= ",?"
                valores.Add(Trim(dgv.Item(7, rw).Value))
                sql &= ",?"
                valores.Add(Trim(dgv.Item(3, rw).Value))
                sql &= ",?"
                valores.Add(Trim(dgv.Item(5, rw).Value))
                sql &= ",?"
                valores.Add(Trim(cb_idTipoJugador.SelectedItem.indice))
                ' A new row is written directly with idEstado 0, so the final delete keeps it.
                sql &= ",0"
                sql &= ")"
            End If
            tablaTmp = Nothing

            Try
                Using comm2 As New Odbc.OdbcCommand(sql, odbcMysql)
                    ' Each value is bound as a positional parameter in list order.
                    For Each valor As Object In valores
                        comm2.Parameters.AddWithValue("?", valor)
                    Next
                    comm2.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                Exit Function
            End Try
        Next

        ' At this point the only rows left at 999 in this set are stored rows that no grid row
        ' updated.
        sql = "DELETE FROM Fichas_OD_Estadisticas_W"
        sql &= " WHERE idEstado = 999"
        sql &= "   AND idColumnasWeb = ?"
        sql &= "   AND idTipoEstadisticas = ?"
        sql &= "   AND idTipoJugador = ?"
        Try
            Using comm3 As New Odbc.OdbcCommand(sql, odbcMysql)
                comm3.Parameters.AddWithValue("?", Trim(frmEST_CFG.txt_idColumnasWeb.Text))
                comm3.Parameters.AddWithValue("?", Trim(cb_idTipoEstadisticas.SelectedItem.indice))
                comm3.Parameters.AddWithValue("?", Trim(cb_idTipoJugador.SelectedItem.indice))
                comm3.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
            Exit Function
        End Try
        MsgBox("CONFIGURACIÓN ACTUALIZADA", MsgBoxStyle.Information, "")
        Return True
    End Function

    ''' <summary>
    ''' Runs the checks in order and stops at the first one that fails, so only that check's message
    ''' and red marks are shown. Marked rows are deleted and the sort keys rebuilt first, because
    ''' the duplicate and gap check sorts by column 15. Blank cells are then checked in columns 1 to
    ''' 4, and the type rules come last. Returns True only when every check passes.
    ''' </summary>
    Public Function Chequear_Datos_Datagrid(ByVal dgv As DataGridView) As Boolean
        Dim rtn As Boolean = False

        Call Eliminar_Filas_Marcadas()
        '____________________________  NO DEBE DE HABER FILAS VACIAS O DUPLICADAS ________________________________
        If Chequear_Filas_Duplicadas_o_Vacias(dgv) Then
            Return False
        End If
        '____________________________  NO DEBE DE HABER FILAS EN BLANCO ________________________________
        If Chequear_Filas_en_Blanco(dgv, 1, "") Then
            Return False
        End If
        If Chequear_Filas_en_Blanco(dgv, 2, "") Then
            Return False
        End If

        If Chequear_Filas_en_Blanco(dgv, 3, "") Then
            Return False
        End If

        If Chequear_Filas_en_Blanco(dgv, 4, "") Then
            Return False
        End If


        If Chequear_Columnas_BBDD(dgv) Then
            Return False
        End If

        dgv.ClearSelection()
        Return True
    End Function
    ''' <summary>
    ''' Removes every row whose number cell holds "b" or "B", in either case. Each inner pass
    ''' removes at most one row and stops, because a removal shifts the later indexes. The outer
    ''' loop runs once per row that existed at the start, which is enough passes even if every row
    ''' is marked.
    ''' </summary>
    Public Sub Eliminar_Filas_Marcadas()
        Dim rws, rw, rws_ant, ants As Int16
        Dim tipoDato As String

        For rw = 0 To dgvCFG.RowCount - 1
            For rws = 0 To dgvCFG.RowCount - 1
                If IsNumeric(dgvCFG.Item(0, rws).Value) = False Then
                    If UCase(dgvCFG.Item(0, rws).Value) = "B" Then
                        dgvCFG.Rows.RemoveAt(rws)
                        Exit For
                    End If
                End If
            Next rws
        Next rw
        ' The sort key is rebuilt after the removals, for the rows that remain.
        Call Formatear_Columna_COL_W()
    End Sub
    ''' <summary>
    ''' Writes the number in column 0 as five zero-padded digits into column 15, so a text sort
    ''' follows numeric order: 7 gives "00007" and 12 gives "00012". Rows with a non-numeric number
    ''' keep whatever column 15 already held.
    ''' </summary>
    Public Sub Formatear_Columna_COL_W()
        Dim rws As Int16
        For rws = 0 To dgvCFG.RowCount - 1
            If IsNumeric(dgvCFG.Item(0, rws).Value) Then
                dgvCFG.Item(15, rws).Value = String.Format("{0:00000}", CInt(dgvCFG.Item(0, rws).Value))
            End If
        Next rws
    End Sub

    ''' <summary>
    ''' Checks each row's separator and fields against its data type code in column 3. Before each
    ''' row is tested, its colours in columns 4, 5 and 6 are reset. The first row that breaks a rule
    ''' is marked red, scrolled into view and reported, and the scan stops there, leaving later
    ''' rows' colours unchanged. Returns True on a broken rule, otherwise the default False.
    ''' </summary>
    Public Function Chequear_Columnas_BBDD(ByVal dgv As DataGridView) As Boolean
        Dim rtn As Boolean = False
        Dim iRow As Int16

        For iRow = 0 To dgv.RowCount - 1
            dgv.Item(4, iRow).Style.BackColor = Color.White
            dgv.Item(4, iRow).Style.ForeColor = Color.Black
            dgv.Item(6, iRow).Style.BackColor = Color.White
            dgv.Item(6, iRow).Style.ForeColor = Color.Black
            dgv.Item(5, iRow).Style.BackColor = Color.White
            dgv.Item(5, iRow).Style.ForeColor = Color.Black

            ' Code 0, a plain value, takes no separator. A second field is allowed only when it is
            ' blank or -1 ("ninguno").
            Select Case dgv.Item(3, iRow).Value
                Case 0
                    If Trim(dgv.Item(5, iRow).Value) <> "" Then
                        dgv.Item(5, iRow).Style.BackColor = Color.Red
                        dgv.Item(5, iRow).Style.ForeColor = Color.White
                        MsgBox("LA COLUMNA " & Trim(dgv.Item(0, iRow).Value) & " NO ADMITE SEPARADOR", MsgBoxStyle.Exclamation, "")
                        Chequear_Columnas_BBDD = True
                        dgv.FirstDisplayedScrollingRowIndex = iRow
                        Exit For
                    ElseIf Trim(dgv.Item(6, iRow).Value) <> "" Then
                        If dgv.Item(6, iRow).Value <> -1 Then
                            dgv.Item(6, iRow).Style.BackColor = Color.Red
                            dgv.Item(6, iRow).Style.ForeColor = Color.White
                            MsgBox("LA COLUMNA " & Trim(dgv.Item(0, iRow).Value) & " NO ADMITE 2 CAMPOS DE LA BASE DE DATOS", MsgBoxStyle.Exclamation, "")
                            Chequear_Columnas_BBDD = True
                            dgv.FirstDisplayedScrollingRowIndex = iRow
                            Exit For
                        End If
                    End If

                ' Codes 1, 5 and 10 must have a separator.
                Case 1, 5, 10
                    If Trim(dgv.Item(5, iRow).Value) = "" Then
                        dgv.Item(5, iRow).Style.BackColor = Color.Red
                        dgv.Item(5, iRow).Style.ForeColor = Color.White
                        MsgBox("LA COLUMNA " & Trim(dgv.Item(0, iRow).Value) & " DEBE DE TENER UN SEPARADOR", MsgBoxStyle.Exclamation, "")
                        Chequear_Columnas_BBDD = True
                        dgv.FirstDisplayedScrollingRowIndex = iRow
                        Exit For
                    Else
                        Select Case dgv.Item(3, iRow).Value
                            Case 5, 10
                        End Select
                    End If
            End Select

            ' This second Select runs on the same row after the separator rules. Codes 1 and 5
            ' take no second field other than "ninguno", and code 10 must have a non-blank second
            ' field.
            Select Case dgv.Item(3, iRow).Value
                Case 1, 5
                    If Trim(dgv.Item(6, iRow).Value) <> "" Then
                        If dgv.Item(6, iRow).Value <> -1 Then
                            dgv.Item(6, iRow).Style.BackColor = Color.Red
                            dgv.Item(6, iRow).Style.ForeColor = Color.White
                            MsgBox("LA COLUMNA " & Trim(dgv.Item(0, iRow).Value) & " NO ADMITE 2 CAMPOS DE LA BASE DE DATOS", MsgBoxStyle.Exclamation, "")
                            Chequear_Columnas_BBDD = True
                            dgv.FirstDisplayedScrollingRowIndex = iRow
                            Exit For
                        End If
                    End If
                Case 10
                    If Trim(dgv.Item(6, iRow).Value) = "" Then
                        dgv.Item(6, iRow).Style.BackColor = Color.Red
                        dgv.Item(6, iRow).Style.ForeColor = Color.White
                        MsgBox("LA COLUMNA " & Trim(dgv.Item(0, iRow).Value) & " DEBE TENER UN SEGUNDO CAMPO DE LA BASE DE DATOS", MsgBoxStyle.Exclamation, "")
                        Chequear_Columnas_BBDD = True
                        dgv.FirstDisplayedScrollingRowIndex = iRow
                        Exit For

                    End If

            End Select
        Next iRow

    End Function

    ''' <summary>
    ''' Sorts the rows by the column 15 key, then walks them in order. A non-numeric number stops
    ''' the walk at once with its own message. Otherwise it collects gaps counted from 0 and marks
    ''' repeated numbers red, then shows one combined message. Examples: 0, 2, 3 reports column 1
    ''' missing, and 0, 1, 1, 2 reports a duplicate only. Returns True when anything is reported,
    ''' otherwise the default False.
    ''' </summary>
    Public Function Chequear_Filas_Duplicadas_o_Vacias(ByVal dgv As DataGridView) As Boolean
        Dim rtn As Boolean = False
        Dim iRow, rows_dup As Int16
        Dim col_falta, col_ord_ant, col_ord_act As String
        Dim rw As Object

        ' The sort relies on Formatear_Columna_COL_W having filled column 15, which
        ' Chequear_Datos_Datagrid ensures by deleting marked rows first.
        dgv.Sort(dgv.Columns(15), System.ComponentModel.ListSortDirection.Ascending)

        rows_dup = 0
        col_falta = ""
        col_ord_ant = ""
        Dim col_ant As Int16 = 0

        For iRow = 0 To dgv.RowCount - 1
            dgv.Item(0, iRow).Style.BackColor = Color.White
            dgv.Item(0, iRow).Style.ForeColor = Color.Black
            If Not IsNumeric(dgv.Item(0, iRow).Value) Then
                dgv.Item(0, iRow).Style.BackColor = Color.Red
                dgv.Item(0, iRow).Style.ForeColor = Color.White
                dgv.FirstDisplayedScrollingRowIndex = iRow
                MsgBox("LA COLUMNA NRO DEBE SER UN NÚMERO (MARCADA EN ROJO)", MsgBoxStyle.Exclamation, "")
                Return True
            End If
            ' col_ant is the number expected next. When the row's number is higher, each skipped
            ' number is added to col_falta. For 0 then 2: at the second row col_ant is 1, so "1"
            ' is recorded and col_ant moves to 2.
            If dgv.Item(0, iRow).Value <> col_ant Then
                For rw = col_ant To dgv.Item(0, iRow).Value - 1
                    If Trim(col_falta) <> "" Then
                        col_falta &= ", "
                    End If
                    col_falta &= Trim(rw)
                    col_ant += 1
                Next rw
            End If
            ' After sorting, equal numbers sit next to each other, so comparing with the previous
            ' row finds every repeat. Only the second and later copies are marked.
            If col_ord_ant = Trim(dgv.Item(0, iRow).Value) Then
                dgv.Item(0, iRow).Style.BackColor = Color.Red
                dgv.Item(0, iRow).Style.ForeColor = Color.White
                rows_dup += 1
            End If
            col_ord_ant = Trim(dgv.Item(0, iRow).Value)
            col_ant += 1
        Next


        ' Duplicates and gaps are reported together in one message, joined by "Y" when both occur.
        Dim msg As String = ""
        If rows_dup > 0 Then
            msg &= "EXISTEN COLUMNAS DUPLICADAS (MARCADAS EN ROJO)" & vbCr & vbCr
            Chequear_Filas_Duplicadas_o_Vacias = True
        End If
        If Trim(col_falta) <> "" Then
            If Trim(msg) <> "" Then
                msg &= "Y" & vbCr & vbCr
            End If
            msg &= "FALTA DEFINIR LAS COLUMNAS: " & col_falta
            Chequear_Filas_Duplicadas_o_Vacias = True
        End If
        If Trim(msg) <> "" Then
            MsgBox(msg, MsgBoxStyle.Exclamation, "")
        End If

    End Function
    ''' <summary>
    ''' Marks every cell in column iCol whose trimmed value equals sValor, then shows a single
    ''' message for all of them. Called with "" to find empty cells. The column's colours are reset
    ''' first, so marks from an earlier run are cleared. Returns True when any cell matched.
    ''' </summary>
    Public Function Chequear_Filas_en_Blanco(ByVal dgv As DataGridView, ByVal iCol As Int16, ByVal sValor As String) As Boolean
        Dim rtn As Boolean = False
        Dim iRow, rows_col As Int16

        rows_col = 0
        For iRow = 0 To dgv.RowCount - 1
            dgv.Item(iCol, iRow).Style.BackColor = Color.White
            dgv.Item(iCol, iRow).Style.ForeColor = Color.Black
            If Trim(dgv.Item(iCol, iRow).Value) = sValor Then
                dgv.Item(iCol, iRow).Style.BackColor = Color.Red
                dgv.Item(iCol, iRow).Style.ForeColor = Color.White
                rows_col += 1
            End If
        Next iRow

        If rows_col > 0 Then
            MsgBox("DEBE DE INTRODUCIR EL VALOR DE LAS CELDAS MARCADAS EN ROJO", MsgBoxStyle.Exclamation, "")
            Chequear_Filas_en_Blanco = True
        End If


    End Function


    ''' <summary>
    ''' Changing the player type reloads the grid and its field list, but only when a statistics
    ''' type is also selected, because the query needs both.
    ''' </summary>
    Private Sub cb_idTipoJugador_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_idTipoJugador.SelectedIndexChanged
        If Me.cb_idTipoJugador.SelectedIndex >= 0 Then
            If Me.cb_idTipoEstadisticas.SelectedIndex >= 0 Then
                Sacar_Configuracion_Estadisticas_W(dgvCFG, cb_idTipoEstadisticas.SelectedItem.indice, cb_idTipoJugador.SelectedItem.indice)
            End If
        End If
    End Sub


End Class

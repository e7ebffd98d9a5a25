' Moves player and team statistics between DataGridView grids and a MySQL database, using the
' shared ODBC connection odbcMysql. Pasted spreadsheet text is cleaned and mapped into the
' statistics grid through the table t_Columnas_WEB. The table t_Columnas_Config ties each grid
' column to a database field. Both tables are indexed by column number and by player type 0 to 2,
' and the two Sacar_Configuracion methods must fill them before the paste, header, load and save
' methods read them. In the statistics grids, columns 0 and 1 hold arrow pictures and column 99
' holds the player id, which is negative for team rows. Saves go to season tables when
' iTipoEstadisticas is 1 or to per-match tables when it is 2, and Sumar_Estadisticas_MySQL
' rebuilds season totals from the match rows.
Imports System.Data.Odbc

Module Modulos_Estadisticas

    ''' <summary>
    ''' Cleans every pasted cell, then copies the pasted rows one by one through
    ''' Rellenar_Datagrid_Estadisticas_Linea. That method always writes into the last row of the
    ''' target grid, so each Rows.Add has to come right before its call. The result is always True.
    ''' </summary>
    Public Function Rellenar_Datagrid_Estadisticas(ByVal dgvPegado As DataGridView, ByVal dgvDestino As DataGridView, ByVal dgvTotales As DataGridView, ByVal chkTotales As Boolean) As Boolean
        ' Rellena los datos copiados del Lance Manager en el DataGrid
        Dim iRow As Int16
        Dim iCol As Int16
        Dim Estring As String
        Dim iUltimaFila As Int16
        ' Cambiar los valores de lof datagrid (eliminar caracteres raros que vienen al copiar de Excel
        For iRow = 0 To dgvPegado.RowCount - 1
            For iCol = 0 To dgvPegado.ColumnCount - 1
                dgvPegado.Item(iCol, iRow).Value = Replace(dgvPegado.Item(iCol, iRow).Value, vbTab, "")
                dgvPegado.Item(iCol, iRow).Value = Replace(dgvPegado.Item(iCol, iRow).Value, vbCr, "")
                dgvPegado.Item(iCol, iRow).Value = Replace(dgvPegado.Item(iCol, iRow).Value, vbCrLf, "")
                Estring = Trim(dgvPegado.Item(iCol, iRow).Value)
                If Trim(Estring) <> "" Then
                    ' Asc gives the character code, formatted here as upper-case hex, so only a
                    ' code of exactly A0 matches. Cells that trim to "" are skipped, because Mid
                    ' needs at least one character.
                    If Asc(Mid(Estring, 1, 1)).ToString("x").ToUpper = "A0" Then
                        dgvPegado.Item(iCol, iRow).Value = Mid(Estring, 2)
                    End If
                End If
            Next
        Next
        ' By default every pasted row, from 0 to RowCount - 1, becomes a detail row.
        iUltimaFila = dgvPegado.RowCount - 1
        ' With totals on, the last pasted row fills the single fresh row of dgvTotales and is left
        ' out of the detail. With 10 pasted rows, row 9 becomes the totals and rows 0 to 8 go to
        ' dgvDestino.
        If chkTotales Then
            dgvTotales.Rows.Clear()
            dgvTotales.Rows.Add()
            Rellenar_Datagrid_Estadisticas_Linea(dgvPegado, dgvTotales, dgvPegado.RowCount - 1)
            iUltimaFila = dgvPegado.RowCount - 2
        End If
        dgvDestino.Rows.Clear()
        ' Each detail row gets the up-arrow picture in column 0 and the down-arrow picture in
        ' column 1. EST_Sacar_Cabeceras_DataGrid makes those two columns image columns for the
        ' statistics grids, so the pictures have a column that can hold them.
        For iRow = 0 To iUltimaFila
            dgvDestino.Rows.Add()
            Rellenar_Datagrid_Estadisticas_Linea(dgvPegado, dgvDestino, iRow)
            Poner_Flechas_Arriba(dgvDestino, 0, dgvDestino.Rows.Count - 1)
            Poner_Flechas_Abajo(dgvDestino, 1, dgvDestino.Rows.Count - 1)
        Next
        ' The pasted grid is hidden once its contents have been moved.
        dgvPegado.Visible = False
        Rellenar_Datagrid_Estadisticas = True
    End Function

    ''' <summary>
    ''' Maps one pasted row into the last row of dgvDestino. The pasted column number iCol selects
    ''' an entry of t_Columnas_WEB, which was stored under that number as its ColumnaGridWeb. The
    ''' entry's TipoDatos decides how the text is converted, and its ColumnaGRID says which target
    ''' column receives the result.
    ''' </summary>
    Public Sub Rellenar_Datagrid_Estadisticas_Linea(ByVal dgvPegado As DataGridView, ByVal dgvDestino As DataGridView, ByVal iRow As Int16)
        ' Rellena los datos copiados del Lance Manager en el DataGrid
        Dim iCol As Int16
        Dim Estring As String
        Dim aPegado() As String
        Dim aPegadoCol() As String
        Dim iCol_data As Int16
        Dim iContaJug As Int16
        Dim sTmpCols As String
        Dim nbJug As String
        Dim iTmp As Int32
        Dim iMinutos As Int16
        Dim iPos As Int16
        Dim iTipoPegado As Int16
        ' TIPO DE PEGADO (GENERAL O POR)
        iTipoPegado = 0
        Select Case UCase(dgvPegado.Name)
            Case "DGVPASTE_POR"
                iTipoPegado = 1
        End Select
        ' Cambiar los valores de losps datagrid (eliminar caracteres raros que vienen al copiar de Excel
        For iCol = 0 To dgvPegado.ColumnCount - 1
            dgvPegado.Item(iCol, iRow).Value = Replace(dgvPegado.Item(iCol, iRow).Value, vbTab, "")
            dgvPegado.Item(iCol, iRow).Value = Replace(dgvPegado.Item(iCol, iRow).Value, vbCr, "")
            dgvPegado.Item(iCol, iRow).Value = Replace(dgvPegado.Item(iCol, iRow).Value, vbCrLf, "")
            Estring = Trim(dgvPegado.Item(iCol, iRow).Value)
            If Trim(Estring) <> "" Then
                If Asc(Mid(Estring, 1, 1)).ToString("x").ToUpper = "A0" Then
                    dgvPegado.Item(iCol, iRow).Value = Mid(Estring, 2)
                End If
            End If
            ' A ColumnaGRID of "-1" marks a pasted column to ignore. The test compares text, so
            ' the entry must hold exactly "-1".
            sTmpCols = varibles_Publices.t_Columnas_WEB(iCol, iTipoPegado).ColumnaGRID
            If sTmpCols <> "-1" Then
                ' TipoDatos 3 and 4 skip the column. Any TipoDatos value not listed below writes
                ' nothing either.
                Select Case varibles_Publices.t_Columnas_WEB(iCol, iTipoPegado).TipoDatos
                    Case 3
                        Continue For

                    Case 4
                        Continue For

                    ' The text is copied unchanged. ColumnaGRID must be numeric text here, because
                    ' CShort converts it to a column index.
                    Case 0
                        '// Es NbEquipo
                        dgvDestino.Item(CShort(varibles_Publices.t_Columnas_WEB(iCol, iTipoPegado).ColumnaGRID), dgvDestino.RowCount - 1).Value = dgvPegado.Item(iCol, iRow).Value
                    Case 1
                        '// Es NbJugador
                        aPegadoCol = Split(Trim(dgvPegado.Item(iCol, iRow).Value), varibles_Publices.t_Columnas_WEB(iCol, iTipoPegado).Separador)
                        If aPegadoCol.Length > 1 Then
                            dgvDestino.Item(CShort(varibles_Publices.t_Columnas_WEB(iCol, iTipoPegado).ColumnaGRID), dgvDestino.RowCount - 1).Value = Trim(aPegadoCol(1)) + " " + Trim(aPegadoCol(0))
                        Else
                            dgvDestino.Item(CShort(varibles_Publices.t_Columnas_WEB(iCol, iTipoPegado).ColumnaGRID), dgvDestino.RowCount - 1).Value = Trim(aPegadoCol(0))
                        End If

                    ' The whole trimmed text is written first. The reordered name computed below
                    ' then replaces it in the same cell.
                    Case 2
                        '// Nombre de Jugador con apellidos
                        dgvDestino.Item(CShort(varibles_Publices.t_Columnas_WEB(iCol, iTipoPegado).ColumnaGRID), dgvDestino.RowCount - 1).Value = Trim(dgvPegado.Item(iCol, iRow).Value)
                        ' Words are split on single spaces. The first word that differs from its
                        ' UCase form marks where the given name starts. That word and every word
                        ' after it are moved in front of the leading words, so "PEREZ LOPEZ Juan"
                        ' gives iPos 2 and "Juan PEREZ LOPEZ". Words with no letters count as
                        ' upper case.
                        aPegadoCol = Split(Trim(dgvPegado.Item(iCol, iRow).Value), " ")
                        iPos = -1
                        For iContaJug = 0 To aPegadoCol.Length - 1
                            If aPegadoCol(iContaJug) <> UCase(aPegadoCol(iContaJug)) Then
                                iPos = iContaJug
                                Exit For
                            End If
                        Next
                        ' When every word is already upper case, iPos stays -1, nbJug stays empty
                        ' and the cell written above is emptied.
                        nbJug = ""
                        If iPos <> -1 Then
                            For iContaJug = iPos To aPegadoCol.Length - 1
                                nbJug += " " + aPegadoCol(iContaJug)
                            Next
                            For iContaJug = 0 To iPos - 1
                                nbJug += " " + aPegadoCol(iContaJug)
                            Next
                        End If
                        dgvDestino.Item(CShort(varibles_Publices.t_Columnas_WEB(iCol, iTipoPegado).ColumnaGRID), dgvDestino.RowCount - 1).Value = Trim(nbJug)

                    ' An empty cell leaves the target untouched. Otherwise the text is split on
                    ' Separador and converted according to CodigoDeporte. Sport codes other than
                    ' 3, 103, 4 and 104 write nothing.
                    Case 5
                        '//  Es tiempo de juego en decimas
                        If Trim(Trim(dgvPegado.Item(iCol, iRow).Value)) = "" Then Continue For
                        aPegadoCol = Split(Trim(dgvPegado.Item(iCol, iRow).Value), varibles_Publices.t_Columnas_WEB(iCol, iTipoPegado).Separador)
                        Select Case CodigoDeporte
                            Case 3, 103
                                ' For codes 3 and 103 the value is whole minutes, starting from
                                ' the first part as written. With one part, or with four or more
                                ' parts, only this first part is kept.
                                dgvDestino.Item(CShort(varibles_Publices.t_Columnas_WEB(iCol, iTipoPegado).ColumnaGRID), dgvDestino.RowCount - 1).Value = Trim(aPegadoCol(0))
                                Select Case aPegadoCol.Length
                                    ' Two parts are minutes and seconds, rounded up above 30
                                    ' seconds. "12:45" gives 13, while "12:30" stays 12.
                                    Case 2
                                        '// Si son mas de 30 segundos lo pongo a 1 minuto mas
                                        If CShort(aPegadoCol(1)) > 30 Then
                                            dgvDestino.Item(CShort(varibles_Publices.t_Columnas_WEB(iCol, iTipoPegado).ColumnaGRID), dgvDestino.RowCount - 1).Value = Trim(CShort(aPegadoCol(0)) + 1)
                                        End If

                                    Case 3
                                        ' Three parts are folded into minutes as hours, minutes
                                        ' and seconds. "1:05:40" gives 60 + 5 = 65, plus 1 because
                                        ' 40 > 30, so 66. iMinutos is an Int16, so hours times 60
                                        ' plus minutes must stay within its range.
                                        iMinutos = CShort(aPegadoCol(0)) * 60 + CShort(aPegadoCol(1))
                                        '// Si son mas de 30 segundos lo pongo a 1 minuto mas
                                        If CShort(aPegadoCol(2)) > 30 Then
                                            iMinutos = iMinutos + 1
                                        End If
                                        dgvDestino.Item(CShort(varibles_Publices.t_Columnas_WEB(iCol, iTipoPegado).ColumnaGRID), dgvDestino.RowCount - 1).Value = Trim(iMinutos)
                                End Select

                            Case 4, 104
                                '// Cambiar los segundos en Decimas
                                iTmp = 0
                                If aPegadoCol.Length > 0 Then
                                    For iContaJug = 0 To aPegadoCol.Length - 1
                                        iTmp = iTmp + CDbl(aPegadoCol(iContaJug)) * (60 ^ (aPegadoCol.Length - iContaJug - 1))
                                    Next
                                End If
                                dgvDestino.Item(CShort(varibles_Publices.t_Columnas_WEB(iCol, iTipoPegado).ColumnaGRID), dgvDestino.RowCount - 1).Value = Trim(iTmp)
                        End Select

                    ' One pasted cell is spread over several target columns. The cell is split on
                    ' Separador, and ColumnaGRID holds a comma list of target columns paired with
                    ' the parts by position. "3/5" with separator "/" and ColumnaGRID "20,21" puts
                    ' "3" in column 20 and "5" in column 21.
                    Case 10
                        '//  Si el pegado no es el del portero
                        aPegadoCol = Split(Trim(dgvPegado.Item(iCol, iRow).Value), varibles_Publices.t_Columnas_WEB(iCol, iTipoPegado).Separador)
                        ' The column list needs at least as many entries as the cell has parts,
                        ' because each part index is also used to read aPegado.
                        aPegado = Split(varibles_Publices.t_Columnas_WEB(iCol, iTipoPegado).ColumnaGRID, ",")
                        For iCol_data = 0 To aPegadoCol.Length - 1
                            dgvDestino.Item(CShort(aPegado(iCol_data)), dgvDestino.RowCount - 1).Value = aPegadoCol(iCol_data)
                        Next
                End Select
            End If
        Next

    End Sub
    Public Sub Poner_Flechas_Datagrid(ByVal dataGrid As DataGridView, ByVal iCol As Int16, ByVal iLin As Int16)

    End Sub
    ''' <summary>
    ''' Puts the picture held by frmMenu.PicFlechaArriba into the given cell. The cell must belong
    ''' to an image column, as columns 0 and 1 of the statistics grids do.
    ''' </summary>
    Public Sub Poner_Flechas_Arriba(ByVal dataGrid As DataGridView, ByVal iCol As Int16, ByVal iLin As Int16)
        dataGrid.Item(iCol, iLin).Value = frmMenu.PicFlechaArriba.Image
    End Sub
    ''' <summary>
    ''' Same as Poner_Flechas_Arriba, but with the down-arrow picture from frmMenu.PicFlechaAbajo.
    ''' </summary>
    Public Sub Poner_Flechas_Abajo(ByVal dataGrid As DataGridView, ByVal iCol As Int16, ByVal iLin As Int16)
        dataGrid.Item(iCol, iLin).Value = frmMenu.PicFlechaAbajo.Image
    End Sub
    ''' <summary>
    ''' Exchanges two rows of dataGrid, using dataGridAUX as scratch space, which is cleared first.
    ''' Both rows are copied out before anything is written back, so neither is lost partway
    ''' through. dataGridAUX needs at least as many columns as dataGrid.
    ''' </summary>
    Public Sub Camnbiar_Filas_Datagrid(dataGrid As DataGridView, ByVal dataGridAUX As DataGridView, ByVal iLinea1Destino As Int16, ByVal iLinea2Destino As Int16)
        ' Cambiar valores de dos filas del grid pasados por parametro
        Dim aLinea(2) As Int16
        Dim iLinOri As Int16
        Dim iCol As Int16

        ' Pasar las dos filas al grid de minutos
        dataGridAUX.Rows.Clear()
        ' Slot 1 is the second row and slot 2 the first, so scratch row 0 gets the second row's
        ' values and scratch row 1 the first row's.
        aLinea(1) = iLinea2Destino
        aLinea(2) = iLinea1Destino
        For iLinOri = 1 To 2
            dataGridAUX.Rows.Add()
            For iCol = 0 To dataGrid.ColumnCount - 1
                dataGridAUX.Item(iCol, dataGridAUX.RowCount - 1).Value = dataGrid.Item(iCol, aLinea(iLinOri)).Value
            Next
        Next
        ' Trasladar las dos filas
        For iLinOri = 0 To 1
            ' Para todas las columnas
            For iCol = 0 To dataGrid.ColumnCount - 1
                ' Scratch rows go back to iLinea1Destino and to the row right after it. For rows 3
                ' and 4, row 3 receives old row 4 and row 4 receives old row 3. The exchange
                ' therefore expects iLinea2Destino to be iLinea1Destino + 1.
                dataGrid.Item(iCol, iLinea1Destino + iLinOri).Value = dataGridAUX.Item(iCol, iLinOri).Value
            Next
        Next

    End Sub
    ''' <summary>
    ''' Loads the map between grid columns and database fields for the current CodigoDeporte into
    ''' t_Columnas_Config. Each database row is stored at [ColumnaGrid, idTipoJugador], so the first
    ''' index of a slot is also its grid column. The load, save and check methods rely on that when
    ''' they pair grid column iCol with slot iCol. ColumnaGrid must lie within 0 to 99 and
    ''' idTipoJugador within 0 to 2.
    ''' </summary>
    Public Sub Sacar_Configuracion_Estadisticas_MySQL()

        Dim sql As String
        Dim Tabla As DataTable
        Dim iRow As Int16
        Dim iCol As Int16
        Dim iTipoJugador As Int16


        ' When two database rows share ColumnaGrid and idTipoJugador, the one later in this order
        ' overwrites the earlier one.
        sql = "SELECT * FROM Fichas_OD_Estadisticas"
        sql = sql + " WHERE idDeporte = " + CodigoDeporte.ToString
        sql += " ORDER BY idTipoJugador, ColumnaGrid"

        Tabla = New DataTable
        Try
            ' crear el dataadapter
            Dim da As OdbcDataAdapter = New OdbcDataAdapter(sql, odbcMysql)
            da.Fill(Tabla)
            da.Dispose()
        Catch ex As Exception
            ' On a query failure the error text and the SQL are shown, and the earlier contents of
            ' t_Columnas_Config stay as they were.
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        ' Saco la tabla con los nombre de la estadistica y la descripcion
        If Tabla.Rows.Count > 0 Then
            ' ReDim without Preserve discards every earlier slot. The new table has 100 grid
            ' columns by 3 player types.
            ReDim varibles_Publices.t_Columnas_Config(99, 2)
            ' Primero inicializar la matriz para que si no existe reconozca que no hay columna
            For iRow = 0 To 99
                For iCol = 0 To 2
                    varibles_Publices.t_Columnas_Config(iRow, iCol).NombreCampo = ""
                    varibles_Publices.t_Columnas_Config(iRow, iCol).ColumnaGRID = 99
                    varibles_Publices.t_Columnas_Config(iRow, iCol).Visible = 1
                Next
            Next
            ' Values read from each row are converted implicitly to the types of the slot members.
            For iCol = 0 To Tabla.Rows.Count - 1
                If Tabla.Rows(iCol).Item("nbCampo") = "C002" Then
                End If
                ' Saco el tipo de jugador para la graba
                iRow = Tabla.Rows(iCol).Item("ColumnaGrid")
                iTipoJugador = Tabla.Rows(iCol).Item("idTipoJugador")
                varibles_Publices.t_Columnas_Config(iRow, iTipoJugador).NombreCampo = Tabla.Rows(iCol).Item("nbCampo")
                varibles_Publices.t_Columnas_Config(iRow, iTipoJugador).idTipoJugador = Tabla.Rows(iCol).Item("idTipoJugador")
                varibles_Publices.t_Columnas_Config(iRow, iTipoJugador).Descripcion = Tabla.Rows(iCol).Item("nbDescri")
                varibles_Publices.t_Columnas_Config(iRow, iTipoJugador).DescripcionCorta = Tabla.Rows(iCol).Item("abrDescri")
                varibles_Publices.t_Columnas_Config(iRow, iTipoJugador).ColumnaGRID = Tabla.Rows(iCol).Item("ColumnaGrid")
                varibles_Publices.t_Columnas_Config(iRow, iTipoJugador).ColumnaAncho = Tabla.Rows(iCol).Item("ColumnaAncho")
                varibles_Publices.t_Columnas_Config(iRow, iTipoJugador).TipoCampo = Tabla.Rows(iCol).Item("TipoCampo")
                varibles_Publices.t_Columnas_Config(iRow, iTipoJugador).Visible = Tabla.Rows(iCol).Item("Visible")
            Next

        End If
        Tabla = Nothing
    End Sub
    ''' <summary>
    ''' Loads the paste map for competition iCom and the current iTipoEstadisticas into
    ''' t_Columnas_WEB, and the paste options for each player type into sParam_WEB. The first query
    ''' reaches the statistics columns through the competition's idColumnasWeb. The idColumnasWeb
    ''' found there selects the option rows read by the second query. The three check boxes are only
    ''' cleared here, and the loaded options stay in sParam_WEB.
    ''' </summary>
    Public Sub Sacar_Configuracion_Estadisticas_WEB_MySQL(ByVal iCom As Integer, ByVal chkTotales As CheckBox, ByVal chkDesplazar As CheckBox, ByVal chkDatosEqu As CheckBox)
        Dim idColumnasWeb As Integer
        Dim Tabla As DataTable
        Dim iCol As Int16
        Dim iRow As Int16
        Dim iTipoJugador As Int16
        Dim sql As String
        Dim iPrimeraVez As Integer
        ' Saco la tabla con los nombre de la estadistica y la descripcion
        sql = "SELECT nbDescri"
        sql += ", abrDescri"
        sql += ", ColumnaGrid"
        sql += ", ColumnaGridWeb"
        sql += ", ColumnaWebAncho"
        sql += ", TipoDatos"
        sql += ", Separador"
        sql += ", idTipoJugador"
        sql += ", EST.idColumnasWeb"
        sql += " FROM Fichas_OD_Estadisticas_W EST"
        sql += " LEFT OUTER JOIN Fichas_OD_Compe COM  ON COM.idColumnasWeb = EST.idColumnasWeb"
        ' Numbers are placed into the SQL text through Trim, which turns them into strings.
        sql = sql + " WHERE idTipoEstadisticas = " + Trim(iTipoEstadisticas)
        sql = sql + "   AND COM.idCompeUnico = " + Trim(iCom)
        sql += " ORDER BY ColumnaGRIDWEB"
        Tabla = New DataTable
        Try
            ' crear el dataadapter
            Dim da As OdbcDataAdapter = New OdbcDataAdapter(sql, odbcMysql)
            da.Fill(Tabla)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        ' bConfig_Paste is set to True when any column comes back. This method does not set it
        ' back to False when the result is empty.
        If Tabla.Rows.Count > 0 Then
            bConfig_Paste = True
            ' iPrimeraVez keeps its default value 0, so idColumnasWeb is taken from the first
            ' returned row.
            idColumnasWeb = Tabla.Rows(iPrimeraVez).Item("idColumnasWeb")
            ' Slots start with NombreCampo "" and ColumnaGRID_WEB 99. Other members keep their
            ' type defaults until a database row fills them.
            ReDim varibles_Publices.t_Columnas_WEB(99, 2)
            ' Primero inicializar la matriz para que si no existe reconozca que no hay columna
            For iRow = 0 To 99
                For iCol = 0 To 2
                    varibles_Publices.t_Columnas_WEB(iRow, iCol).NombreCampo = ""
                    varibles_Publices.t_Columnas_WEB(iRow, iCol).ColumnaGRID_WEB = 99
                Next
            Next
            For iRow = 0 To Tabla.Rows.Count - 1
                ' Each row is stored at [ColumnaGridWeb, idTipoJugador].
                ' Rellenar_Datagrid_Estadisticas_Linea reads the table with the pasted column
                ' number as its first index, so ColumnaGridWeb is the position of the column in
                ' the pasted text.
                iCol = Tabla.Rows(iRow).Item("ColumnaGridWeb")
                ' Saco el tipo de jugador para la graba
                iTipoJugador = Tabla.Rows(iRow).Item("idTipoJugador")
                varibles_Publices.t_Columnas_WEB(iCol, iTipoJugador).Descripcion = Tabla.Rows(iRow).Item("nbDescri")
                varibles_Publices.t_Columnas_WEB(iCol, iTipoJugador).DescripcionCorta = Tabla.Rows(iRow).Item("abrDescri")
                varibles_Publices.t_Columnas_WEB(iCol, iTipoJugador).ColumnaGRID = Tabla.Rows(iRow).Item("ColumnaGrid")
                varibles_Publices.t_Columnas_WEB(iCol, iTipoJugador).ColumnaGRID_WEB = Tabla.Rows(iRow).Item("ColumnaGridWeb")
                varibles_Publices.t_Columnas_WEB(iCol, iTipoJugador).ColumnaAncho = Tabla.Rows(iRow).Item("ColumnaWebAncho")
                varibles_Publices.t_Columnas_WEB(iCol, iTipoJugador).TipoDatos = Tabla.Rows(iRow).Item("TipoDatos")
                varibles_Publices.t_Columnas_WEB(iCol, iTipoJugador).Separador = Tabla.Rows(iRow).Item("Separador")
                varibles_Publices.t_Columnas_WEB(iCol, iTipoJugador).idTipoJugador = Tabla.Rows(iRow).Item("idTipoJugador")
            Next
        End If
        ' When the first query returned nothing, idColumnasWeb is still 0 and the option query
        ' below runs with that value.
        Tabla = Nothing
        ' Inicializar las key(infomacion de la configuracion WEB
        ReDim varibles_Publices.sParam_WEB(2)
        For iTipoJugador = 0 To 2
            varibles_Publices.sParam_WEB(iTipoJugador).bDatosEqu = False
            varibles_Publices.sParam_WEB(iTipoJugador).bDesplazar = False
            varibles_Publices.sParam_WEB(iTipoJugador).bTotales = False
            varibles_Publices.sParam_WEB(iTipoJugador).iDesplazarNro = 0
            varibles_Publices.sParam_WEB(iTipoJugador).iDesplazarDesdeCol = -1
            varibles_Publices.sParam_WEB(iTipoJugador).iDesplazarHastaCol = -1
        Next
        ' The check boxes are reset but not set from the loaded options. Callers that want them
        ' reflected must read sParam_WEB.
        chkTotales.Checked = False
        chkDesplazar.Checked = False
        chkDatosEqu.Checked = False
        sql = "SELECT * FROM Fichas_OD_Config"
        sql = sql + " WHERE idColumnasWeb = " + Trim(idColumnasWeb)
        sql = sql + "   AND idTipoEstadisticas = " + Trim(iTipoEstadisticas)
        Tabla = New DataTable
        Try
            ' crear el dataadapter
            Dim da As OdbcDataAdapter = New OdbcDataAdapter(sql, odbcMysql)
            da.Fill(Tabla)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        ' Each row overwrites the options of its idTipoJugador, so that value must lie within 0 to
        ' 2. The three flags pass through Convert.ToBoolean.
        For iRow = 0 To Tabla.Rows.Count - 1
            iTipoJugador = Tabla.Rows(iRow).Item("idTipoJugador")
            varibles_Publices.sParam_WEB(iTipoJugador).bDatosEqu = Convert.ToBoolean(Tabla.Rows(iRow).Item("DatosEquipo"))
            varibles_Publices.sParam_WEB(iTipoJugador).bDesplazar = Convert.ToBoolean(Tabla.Rows(iRow).Item("DesplazarUltimaFila"))
            varibles_Publices.sParam_WEB(iTipoJugador).bTotales = Convert.ToBoolean(Tabla.Rows(iRow).Item("TotalesUltimaFila"))
            varibles_Publices.sParam_WEB(iTipoJugador).iDesplazarNro = Tabla.Rows(iRow).Item("DesplazarNumeroVeces")
            varibles_Publices.sParam_WEB(iTipoJugador).iDesplazarDesdeCol = Tabla.Rows(iRow).Item("DesplazarDesdeColumna")
            varibles_Publices.sParam_WEB(iTipoJugador).iDesplazarHastaCol = Tabla.Rows(iRow).Item("DesplazarHastaColumna")
        Next
        Tabla = Nothing
    End Sub
    ''' <summary>
    ''' Rebuilds dataGrid with 100 columns named c0 to c99. Headers and widths come from
    ''' t_Columnas_Config using ColumnaGRID when bWeb is False, or from t_Columnas_WEB using
    ''' ColumnaGRID_WEB when bWeb is True, for player type idTipoJugador. Existing columns are
    ''' removed by name, so they must carry the names this method gives them.
    ''' </summary>
    Public Sub EST_Sacar_Cabeceras_DataGrid(dataGrid As DataGridView, ByVal bWeb As Boolean, ByVal idTipoJugador As Int16)
        Dim iCol As Int16
        Dim Cols As Int16
        Dim iCol_WEB As Int16
        Cols = 99
        ' New DataGridViewColumn(99) creates 100 elements with indexes 0 to 99, matching the loops
        ' that run up to Cols.
        Dim column() As DataGridViewColumn = New DataGridViewColumn(Cols) {}
        ' Eliminar las columnas del grid para recrearlas
        If dataGrid.ColumnCount > 0 Then
            ' The For limit is evaluated once, so removing columns inside the loop does not
            ' shorten it. Removing by the name "c" plus the index finds each column however the
            ' remaining ones shift.
            For iCol = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("c" + Trim(iCol))
            Next
        End If
        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = False
        ' For the grid names in the first Case, columns 0 and 1 are image columns that receive the
        ' arrow pictures. Every other column, and every column of other grids, is text. All
        ' columns start 30 pixels wide, centred and not sortable.
        For iCol = 0 To Cols
            ' Asignar una columna a cada columna del grid
            Select Case dataGrid.Name
                Case "dgvEST", "dgvAUX ", "dgvEST_POR"
                    If iCol <= 1 Then
                        column(iCol) = New DataGridViewImageColumn()
                    Else
                        column(iCol) = New DataGridViewTextBoxColumn()
                    End If
                Case Else
                    column(iCol) = New DataGridViewTextBoxColumn()
            End Select
            column(iCol).Name = "c" + Trim(iCol)
            column(iCol).Width = 30
            column(iCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            column(iCol).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        ' Adding all 100 columns at once gives them positions 0 to 99, so the position of a column
        ' equals the number in its name.
        dataGrid.Columns.AddRange(column)
        ' Unused slots have width 0: .NET raises a width to the minimum (5), Mono throws, so it is raised here.
        ' Poner las cabeceras del datagrid con la descripcion de la estadistica
        For iCol = 0 To Cols
            If Not bWeb Then
                dataGrid.Columns(CInt(t_Columnas_Config(iCol, idTipoJugador).ColumnaGRID)).HeaderText = t_Columnas_Config(iCol, idTipoJugador).DescripcionCorta
                dataGrid.Columns(CInt(t_Columnas_Config(iCol, idTipoJugador).ColumnaGRID)).Width = Math.Max(CInt(t_Columnas_Config(iCol, idTipoJugador).ColumnaAncho), 5)
                ' Visibility is applied only from t_Columnas_Config, with 0 meaning hidden. In web
                ' mode every column stays visible.
                dataGrid.Columns(CInt(t_Columnas_Config(iCol, idTipoJugador).ColumnaGRID)).Visible = (t_Columnas_Config(iCol, idTipoJugador).Visible <> 0)
            Else
                dataGrid.Columns(CInt(t_Columnas_WEB(iCol, idTipoJugador).ColumnaGRID_WEB)).HeaderText = t_Columnas_WEB(iCol, idTipoJugador).DescripcionCorta
                dataGrid.Columns(CInt(t_Columnas_WEB(iCol, idTipoJugador).ColumnaGRID_WEB)).Width = Math.Max(CInt(t_Columnas_WEB(iCol, idTipoJugador).ColumnaAncho), 5)
            End If
        Next
        ' Anchura de campos
        If Not bWeb Then
            ' Outside web mode, column 0 is left-aligned. For dgvEST and dgvEST_POR, every column
            ' from 0 through the NombreJugador column is frozen, so the arrows and names stay in
            ' view while scrolling. The lookup uses the global TIPO_JUGADOR rather than
            ' idTipoJugador, and it also overwrites nbDescriCol. Nothing is frozen when
            ' NombreJugador is missing (-1) or is in column 0.
            dataGrid.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            Select Case dataGrid.Name
                Case "dgvEST", "dgvEST_POR"
                    iCol = Buscar_Columna_Configuracion("NombreJugador", TIPO_JUGADOR)
                    If iCol > 0 Then
                        For iCol_WEB = 0 To iCol
                            dataGrid.Columns(iCol_WEB).Frozen = True
                        Next
                    End If
            End Select
        End If
        ' Column 99, which holds the player id in the statistics grids, ends at width 120 whatever
        ' the header loop wrote into it.
        dataGrid.Columns(99).Width = 120

    End Sub
    ''' <summary>
    ''' Returns the grid column of the first slot for player type idTipoJugador whose NombreCampo
    ''' equals sCol, or -1 when no slot matches. It also sets the global nbDescriCol to that slot's
    ''' Descripcion, or to "" when nothing matches. Callers that need nbDescriCol must read it
    ''' before the next lookup replaces it.
    ''' </summary>
    Public Function Buscar_Columna_Configuracion(ByVal sCol As String, ByVal idTipoJugador As Int16) As Int16
        ' Buscar la columna de la linea de estadisticas
        Dim i As Int16
        Dim iCol As Int16
        iCol = -1
        ' nbDescriCol is cleared before the scan, so a failed lookup never leaves an earlier
        ' description behind.
        nbDescriCol = ""
        For i = 0 To 99
            If t_Columnas_Config(i, idTipoJugador).NombreCampo = sCol Then
                iCol = t_Columnas_Config(i, idTipoJugador).ColumnaGRID
                nbDescriCol = t_Columnas_Config(i, idTipoJugador).Descripcion
                Exit For
            End If
        Next
        Buscar_Columna_Configuracion = iCol

    End Function

    ''' <summary>
    ''' Resets the colours of every row and writes "0" into blank cells of the configured statistics
    ''' columns. It runs from the column of field sColumnaGrid up to slot 99. The column found by
    ''' name is used directly as a slot index, which works because slots are stored by grid column.
    ''' Any exception is caught and shown with sTexto, including the -1 start that an unknown
    ''' sColumnaGrid produces.
    ''' </summary>
    Public Sub Comprobar_Celdas_en_Blanco(ByVal dataGrid As DataGridView, idTipoJugador As Int16, sColumnaGrid As String, ByVal sTexto As String)
        ' Poner a 0 las celdas que estan en blanco
        Dim iCol As Int16
        Dim iFil As Int16
        Dim i As Int16
        Dim iColInicio As Int16
        Try
            iColInicio = Buscar_Columna_Configuracion(sColumnaGrid, idTipoJugador)
            For iFil = 0 To dataGrid.RowCount - 1
                ' Inicializar fondo de la celda
                For i = 2 To 98
                    dataGrid.Item(i, iFil).Style.BackColor = Color.White
                    dataGrid.Item(i, iFil).Style.ForeColor = Color.Black
                Next
                ' Only slots with a field name are filled. A cell holding only spaces counts as
                ' blank after Trim, so it also becomes "0".
                For iCol = iColInicio To 99
                    If Trim(t_Columnas_Config(iCol, idTipoJugador).NombreCampo) <> "" Then
                        If Trim(dataGrid.Item(t_Columnas_Config(iCol, idTipoJugador).ColumnaGRID, iFil).Value) = "" Then
                            dataGrid.Item(t_Columnas_Config(iCol, idTipoJugador).ColumnaGRID, iFil).Value = "0"
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
            MsgBox("ERROR!!!!. COMPROBANDO LA COLUMNA '" + sTexto + "'" + vbCr + _
                   vbCr + ex.Message.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Checks each row's name against Jugadores and the squad of team iEqu in competition idCompe.
    ''' A match fills in the stored name and id, and a failure paints the name cell red. It returns
    ''' True when any row failed or an exception was caught, and False when all rows passed. It also
    ''' returns False when a lookup query fails, because that path jumps to Salir before the result
    ''' is set.
    ''' </summary>
    Public Function Comprobar_Nombres_Jugadores(ByVal dataGrid As DataGridView, ByVal idCompe As Integer, _
                                                ByVal iEqu As Integer, ByVal idTipoJugador As Int16) As Boolean
        ' Comprobar si existe el jugador
        Dim Tabla As DataTable
        Dim sql As String
        Dim i As Int16
        Dim iFil As Int16
        Dim iCol As Int16
        Dim iColC002 As Int16
        Dim bError_Jugadores As Boolean
        Dim bvalidar As Boolean
        bError_Jugadores = False
        Comprobar_Nombres_Jugadores = False
        Try
            ' Buscar la posicion de la columna NombreJugador
            iCol = Buscar_Columna_Configuracion("NombreJugador", idTipoJugador)
            iColC002 = Buscar_Columna_Configuracion("C002", idTipoJugador)
            For iFil = 0 To dataGrid.RowCount - 1
                ' The name is trimmed and upper-cased before comparing, so "Team " and "TEAM" are
                ' both team rows.
                Select Case UCase(Trim(dataGrid.Item(iCol, iFil).Value))
                    Case "DATOS DE EQUIPO", "EQUIPO", "BENCH/TEAM", "TEAM"
                        ' Team rows get the negated team id in column 99, so team 12 gives "-12".
                        ' The save step writes any non-blank id other than "-99".
                        ' Sacar_Estadisticas_Equipos_Jugadores_MySQL finds these rows again with
                        ' iNidJug = -1.
                        dataGrid.Item(99, iFil).Value = Trim(iEqu * -1)

                    ' A blank name is marked red and counted as an error. The rest of that row is
                    ' skipped.
                    Case ""
                        dataGrid.Item(iCol, iFil).Style.BackColor = Color.Red
                        dataGrid.Item(iCol, iFil).Style.ForeColor = Color.White
                        bError_Jugadores = True
                        Continue For

                    Case Else
                        ' Si el jugador no existe lo busco en la BBDD
                        Select Case dataGrid.Item(99, iFil).Value
                            Case "", "0", "-1"
                                bvalidar = True
                            Case "-99"
                                ' No ha jugado el jugador y si el minutos no esta a 0 o en blanco validar el jugador
                                Select Case dataGrid.Item(iColC002, iFil).Value
                                    Case "", "0"
                                        bvalidar = False
                                    Case Else
                                        bvalidar = True
                                End Select
                            Case Else
                                bvalidar = False
                        End Select
                        If bvalidar Then
                            ' Si el jugador no existe lo busco en la BBDD
                            dataGrid.Item(iCol, iFil).Style.BackColor = Color.White
                            dataGrid.Item(iCol, iFil).Style.ForeColor = Color.Black
                            ' The cell text is matched against ncJugador, nbJugador or webJugador
                            ' for the current sport. ODBC binds ? markers by position, so the
                            ' three parameters must be added in the same order as the markers,
                            ' whatever their names.
                            sql = "SELECT * FROM Jugadores"
                            sql = sql + " WHERE idDeporte = " + CodigoDeporte.ToString
                            sql = sql + "   AND (ncJugador = ?"
                            sql = sql + "     OR nbJugador = ?"
                            sql = sql + "     OR webJugador = ?)"
                            Tabla = New DataTable
                            Try
                                ' crear el dataadapter
                                Dim da As OdbcDataAdapter = New OdbcDataAdapter(sql, odbcMysql)
                                da.SelectCommand.Parameters.AddWithValue("@ncJugador", Trim(dataGrid.Item(iCol, iFil).Value))
                                da.SelectCommand.Parameters.AddWithValue("@nbJugador", Trim(dataGrid.Item(iCol, iFil).Value))
                                da.SelectCommand.Parameters.AddWithValue("@webJugador", Trim(dataGrid.Item(iCol, iFil).Value))
                                da.Fill(Tabla)
                                da.Dispose()
                            Catch ex As Exception
                                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                                GoTo Salir
                            End Try
                            ' Candidates are tried in query order, and the first one found in the
                            ' squad wins. Its stored name replaces the cell text and its id goes
                            ' to column 99. Red marking happens only when the last candidate is
                            ' also outside the squad, so an earlier match leaves the row valid.
                            If Tabla.Rows.Count > 0 Then
                                ' Validar si es la plantilla y si hay filas
                                For i = 0 To Tabla.Rows.Count - 1
                                    ' Validar los datos del jugador con la plantilla
                                    If CheckIfJugadorEnPlantilla(idCompe, iEqu, Tabla.Rows(i).Item("idJugador")) = True Then
                                        dataGrid.Item(iCol, iFil).Value = Trim(Tabla.Rows(i).Item("nbJugador"))
                                        dataGrid.Item(99, iFil).Value = Trim(Tabla.Rows(i).Item("idJugador"))
                                        Exit For
                                    Else
                                        If i >= Tabla.Rows.Count - 1 Then
                                            dataGrid.Item(iCol, iFil).Style.BackColor = Color.Red
                                            dataGrid.Item(iCol, iFil).Style.ForeColor = Color.White
                                            bError_Jugadores = True
                                        End If
                                    End If

                                Next
                            Else
                                ' No player matched the text at all, so the row is marked as an
                                ' error.
                                dataGrid.Item(iCol, iFil).Style.BackColor = Color.Red
                                dataGrid.Item(iCol, iFil).Style.ForeColor = Color.White
                                bError_Jugadores = True
                            End If
                            Tabla = Nothing
                        End If
                End Select
            Next
        Catch ex As Exception
            ' An unexpected error counts as a failed check, so the caller gets True.
            MsgBox("ERROR!!!!. COMPROBANDO SI EXISTEN LOS JUGADORES EN LA BB.DD." + vbCr + _
                   vbCr + ex.Message.ToString)
            bError_Jugadores = True
        End Try
        ' The result is set only on paths that reach this line. The GoTo Salir above bypasses it
        ' and keeps the initial False.
        Comprobar_Nombres_Jugadores = bError_Jugadores
Salir:
    End Function

    ''' <summary>
    ''' Adds one grid row per stored player statistics row of team iEqu. Rows come from the season
    ''' table when iTipoEstadisticas is 1, or from the current match str_Partido.idCal when it is 2.
    ''' It returns the positive ids joined by commas, such as "15,22,40", which is the form
    ''' Sacar_Equipos_Jugadores_MySQL takes in sWhereIn. It returns "" when there are no rows or the
    ''' query fails.
    ''' </summary>
    Public Function Sacar_Estadisticas_Equipos_Jugadores_MySQL(ByVal dataGrid As DataGridView, ByVal iCom As Integer, _
                                       ByVal iEqu As Integer, ByVal iNidJug As Integer, ByVal idTipoJugador As Int16) As String
        ' debe retornar los ids de los jugadores separados por comas
        Dim str_In As String
        Dim Tabla As DataTable
        Dim iContaRow As Int32
        Dim iCol As Int16
        Dim sql As String
        Dim sTexto As String
        ' The return value starts as "", so every early exit returns an empty id list.
        Sacar_Estadisticas_Equipos_Jugadores_MySQL = ""
        sql = ""
        Select Case iTipoEstadisticas
            Case 1
                sql = "SELECT EST.*, nbJugador FROM Estadisticas_OD_Jugadores_Acumuladas EST"
                sql += " LEFT OUTER JOIN Jugadores JUG  ON JUG.idJugador = EST.idJugador"
                sql = sql + " WHERE idCompe = " + Trim(iCom)
                sql = sql + "   AND EST.idEquipo = " + Trim(iEqu)

            Case 2
                sql = "SELECT EST.*, nbJugador FROM Estadisticas_OD_Jugadores_Partidos EST"
                sql += " LEFT OUTER JOIN Jugadores JUG  ON JUG.idJugador = EST.idJugador"
                sql = sql + " WHERE idCompe = " + Trim(iCom)
                sql = sql + "   AND EST.idEquipo = " + Trim(iEqu)
                sql = sql + "   AND idCal       = " + Trim(str_Partido.idCal)
        End Select
        ' iNidJug = -1 selects the team rows, stored with negative idJugador. Any other value
        ' selects the real players.
        If iNidJug = -1 Then
            sql += " AND EST.idJugador < 0"
        Else
            sql += " AND EST.idJugador > 0"
        End If
        ' Only player type 1 adds a filter. Types 0 and 2 get rows of every idTipoJugador.
        Select Case idTipoJugador
            Case 1
                sql += " AND idTipoJugador = 1"

        End Select
        ' The sort depends on the sport code. For codes 3 and 103, the season view sorts by C003
        ' descending and the match view by Dorsal. Codes 4 and 104 always sort by Dorsal. Other
        ' codes add no ORDER BY.
        Select Case CodigoDeporte
            Case 3, 103
                Select Case iTipoEstadisticas
                    Case 1
                        sql += " ORDER BY C003 DESC, idJugador"

                    Case 2
                        sql += " ORDER BY Dorsal, idJugador"
                End Select

            Case 4, 104
                sql += " ORDER BY Dorsal, idJugador"
        End Select
        ' str_In collects ids as text, with a comma placed only between entries.
        str_In = ""
        Tabla = New DataTable
        Try
            ' crear el dataadapter
            Dim da As OdbcDataAdapter = New OdbcDataAdapter(sql, odbcMysql)
            da.Fill(Tabla)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If Tabla.Rows.Count = 0 Then Exit Function
        For iContaRow = 0 To Tabla.Rows.Count - 1
            ' Each row gets its arrow pictures first, and every value after that goes to the new
            ' last row.
            dataGrid.Rows.Add()
            Poner_Flechas_Arriba(dataGrid, 0, dataGrid.Rows.Count - 1)
            Poner_Flechas_Abajo(dataGrid, 1, dataGrid.Rows.Count - 1)
            ' Sacar lista de jugadores
            If Tabla.Rows(iContaRow).Item("idJugador") > 0 Then
                If Trim(str_In) <> "" Then
                    str_In += ","
                End If
                str_In += Trim(Tabla.Rows(iContaRow).Item("idJugador"))
            End If
            ' Slots with TipoCampo 2 or 3 are numeric statistics placed at the slot's ColumnaGRID.
            ' A NULL or a value that is not above 0 leaves the cell blank, so zeros appear empty.
            For iCol = 0 To 99
                Select Case t_Columnas_Config(iCol, idTipoJugador).TipoCampo
                    Case 2, 3
                        If Trim(t_Columnas_Config(iCol, idTipoJugador).NombreCampo) <> "" Then
                            If Not IsDBNull(Tabla.Rows(iContaRow).Item(t_Columnas_Config(iCol, idTipoJugador).NombreCampo)) Then
                                If Tabla.Rows(iContaRow).Item(t_Columnas_Config(iCol, idTipoJugador).NombreCampo) > 0 Then
                                    ' C002 is shown as a time. Season rows hold whole minutes, so
                                    ' 90 becomes "90:00". Match rows hold seconds, so 754 gives
                                    ' 754 \ 60 = 12 and 754 Mod 60 = 34, shown as "12:34".
                                    If t_Columnas_Config(iCol, idTipoJugador).NombreCampo = "C002" Then
                                        Select Case iTipoEstadisticas
                                            Case 1
                                                '//Quitar los segundo3s de la estadistica SYTETRO
                                                sTexto = Trim(Tabla.Rows(iContaRow).Item(t_Columnas_Config(iCol, idTipoJugador).NombreCampo)) + ":00"
                                                dataGrid.Item(t_Columnas_Config(iCol, idTipoJugador).ColumnaGRID, dataGrid.Rows.Count - 1).Value = sTexto

                                            Case 2
                                                ' The {0:00} format pads the seconds to two digits,
                                                ' so 725 shows as "12:05".
                                                sTexto = Trim(Tabla.Rows(iContaRow).Item(t_Columnas_Config(iCol, idTipoJugador).NombreCampo) \ 60) + ":" + _
                                                        String.Format("{0:00}", Tabla.Rows(iContaRow).Item(t_Columnas_Config(iCol, idTipoJugador).NombreCampo) Mod 60)
                                                dataGrid.Item(t_Columnas_Config(iCol, idTipoJugador).ColumnaGRID, dataGrid.Rows.Count - 1).Value = sTexto
                                        End Select
                                    Else
                                        dataGrid.Item(t_Columnas_Config(iCol, idTipoJugador).ColumnaGRID, dataGrid.Rows.Count - 1).Value _
                                            = Trim(Tabla.Rows(iContaRow).Item(t_Columnas_Config(iCol, idTipoJugador).NombreCampo))
                                    End If
                                End If
                            End If
                        End If

                    ' TipoCampo -1 is the name column. Real players show nbJugador, and team rows
                    ' show "Datos de Equipo", one of the labels Comprobar_Nombres_Jugadores treats
                    ' as a team row.
                    Case -1
                        If Tabla.Rows(iContaRow).Item("idJugador") > 0 Then
                            ' Es una fila de datos de jugador
                            dataGrid.Item(t_Columnas_Config(iCol, idTipoJugador).ColumnaGRID, dataGrid.Rows.Count - 1).Value _
                                    = Trim(Tabla.Rows(iContaRow).Item("nbJugador"))
                        Else
                            dataGrid.Item(t_Columnas_Config(iCol, idTipoJugador).ColumnaGRID, dataGrid.Rows.Count - 1).Value = "Datos de Equipo"
                        End If
                End Select
            Next
            ' Column 99 gets the stored id, so the save step and the name check can find the
            ' player again.
            dataGrid.Item(99, dataGrid.Rows.Count - 1).Value = Trim(Tabla.Rows(iContaRow).Item("idJugador"))
        Next
        Tabla = Nothing
        ' The id list is returned only after every row has been written to the grid.
        Sacar_Estadisticas_Equipos_Jugadores_MySQL = str_In
    End Function


    ''' <summary>
    ''' Loads the team statistics row of iEqu into dataGrid, for the season or the current match
    ''' depending on iTipoEstadisticas. It uses slots with TipoCampo 1 or 3, where the player loader
    ''' uses 2 or 3. Only values above 0 are shown, as in the player loader.
    ''' </summary>
    Public Sub Sacar_Estadisticas_Equipos_MySQL(ByVal dataGrid As DataGridView, ByVal iCom As Integer, _
                                  ByVal iEqu As Integer, ByVal iNidJug As Integer, ByVal idTipoJugador As Int16)
        Dim Tabla As DataTable
        Dim iCol As Int16
        Dim iContaRow As Int32
        Dim sql As String
        sql = ""
        Select Case iTipoEstadisticas
            Case 1
                sql = "SELECT * FROM Estadisticas_OD_Equipos_Acumuladas"
                sql = sql + " WHERE idCompe = " + Trim(iCom)
                sql = sql + "   AND idEquipo = " + Trim(iEqu)

            Case 2
                sql = "SELECT * FROM Estadisticas_OD_Equipos_Partidos"
                sql = sql + " WHERE idCompe = " + Trim(iCom)
                sql = sql + "   AND idEquipo = " + Trim(iEqu)
                sql = sql + "   AND idCal       = " + Trim(str_Partido.idCal)
        End Select
        Tabla = New DataTable
        Try
            ' crear el dataadapter
            Dim da As OdbcDataAdapter = New OdbcDataAdapter(sql, odbcMysql)
            da.Fill(Tabla)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        ' Si no hay filas debe insertar una fila nueva
        If Tabla.Rows.Count = 0 Then
            ' When nothing is stored yet, one empty row is still added. Grabar_Estadisticas_MySQL
            ' reads the team values from row 0, so that row must exist.
            dataGrid.Rows.Add()
            Exit Sub
        End If
        For iContaRow = 0 To Tabla.Rows.Count - 1
            dataGrid.Rows.Add()
            ' Slot iCol names the database field and gives the cell through its ColumnaGRID.
            For iCol = 0 To 99
                ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                Select Case t_Columnas_Config(iCol, idTipoJugador).TipoCampo
                    Case 1, 3
                        If Trim(t_Columnas_Config(iCol, idTipoJugador).NombreCampo) <> "" Then
                            If Not IsDBNull(Tabla.Rows(iContaRow).Item(t_Columnas_Config(iCol, idTipoJugador).NombreCampo)) Then
                                If Tabla.Rows(iContaRow).Item(t_Columnas_Config(iCol, idTipoJugador).NombreCampo) > 0 Then
                                    dataGrid.Item(t_Columnas_Config(iCol, idTipoJugador).ColumnaGRID, dataGrid.Rows.Count - 1).Value _
                                        = Trim(Tabla.Rows(iContaRow).Item(t_Columnas_Config(iCol, idTipoJugador).NombreCampo))
                                End If
                            End If
                        End If
                End Select
            Next
        Next
        Tabla = Nothing
    End Sub


    ''' <summary>
    ''' Adds one row per squad member of team iEqu in competition iCom from JugadoresTemporadas,
    ''' leaving out the ids listed in sWhereIn. Each row gets its arrows, the name, the Dorsal when
    ''' that column is configured, and the id in column 99. The name is empty when no Jugadores row
    ''' matches, because of IFNULL.
    ''' </summary>
    Public Sub Sacar_Equipos_Jugadores_MySQL(ByVal dataGrid As DataGridView, ByVal iCom As Integer, _
                                                 ByVal iEqu As Integer, sWhereIn As String, idTipoJugador As Int16)
        ' Sacar los nombres de los jugadores para su codificacion
        Dim Tabla As DataTable
        Dim iContaRow As Int32
        Dim sql As String
        Dim iColumnaJug As Int16
        Dim iColumnaDorsal As Int16
        ' Both lookups also overwrite nbDescriCol. The name column must exist, while the Dorsal
        ' column is optional and skipped when the lookup gives -1.
        iColumnaJug = Buscar_Columna_Configuracion("NombreJugador", idTipoJugador)
        iColumnaDorsal = Buscar_Columna_Configuracion("Dorsal", idTipoJugador)
        sql = "SELECT TEM.*, IFNULL(nbJugador,'') as nbJugador FROM JugadoresTemporadas TEM"
        sql += " LEFT OUTER JOIN Jugadores JUG  ON JUG.idJugador = TEM.idJugador"
        sql = sql + " WHERE idCompe = " + Trim(iCom)
        sql = sql + "   AND TEM.idEquipo = " + Trim(iEqu)
        If Trim(sWhereIn) <> "" Then
            ' sWhereIn is pasted into the SQL as it is, so it must be a comma list of numbers. An
            ' empty list adds no filter.
            sql = sql + "   AND TEM.idJugador NOT IN (" + sWhereIn + ")"
        End If
        ' For player type 1, only squad members with idDemarcacion 1 are listed.
        Select Case idTipoJugador
            Case 1
                sql += "   AND idDemarcacion = 1"
        End Select
        sql += " ORDER BY Dorsal, idJugador"
        Tabla = New DataTable
        Try
            ' crear el dataadapter
            Dim da As OdbcDataAdapter = New OdbcDataAdapter(sql, odbcMysql)
            da.Fill(Tabla)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        ' Rows are appended after any rows already in the grid, so players loaded from stored
        ' statistics stay on top.
        For iContaRow = 0 To Tabla.Rows.Count - 1
            dataGrid.Rows.Add()
            Poner_Flechas_Arriba(dataGrid, 0, dataGrid.Rows.Count - 1)
            Poner_Flechas_Abajo(dataGrid, 1, dataGrid.Rows.Count - 1)
            ' Escribir el nombre del jugador
            dataGrid.Item(iColumnaJug, dataGrid.Rows.Count - 1).Value = Trim(Tabla.Rows(iContaRow).Item("nbJugador"))
            ' Escribir el Dorsal en su celda del jugador
            If iColumnaDorsal <> -1 Then
                dataGrid.Item(iColumnaDorsal, dataGrid.Rows.Count - 1).Value = Trim(Tabla.Rows(iContaRow).Item("Dorsal"))
            End If
            ' Escribir el idJugador en su celda del jugador
            dataGrid.Item(99, dataGrid.Rows.Count - 1).Value = Trim(Tabla.Rows(iContaRow).Item("idJugador"))
        Next
        Tabla = Nothing
    End Sub

    ''' <summary>
    ''' Saves the grids of team iEqu for competition iCom. Player rows come from dgvEST with slot
    ''' type 0, and goalkeeper rows from dgvEST_POR with slot type 1, for sport codes 4 and 104
    ''' only. The team row comes from row 0 of dgvEST_EQU and dgvEST_EQU_POR. Grid column iCol is
    ''' paired with slot iCol of t_Columnas_Config. Any failed statement shows its SQL and stops the
    ''' save, and statements already run stay applied.
    ''' </summary>
    Public Sub Grabar_Estadisticas_MySQL(ByVal iCom As Integer, ByVal iEqu As Integer, ByVal dgvEST As DataGridView, _
                                     ByVal dgvEST_POR As DataGridView, _
                                     ByVal dgvEST_EQU As DataGridView, ByVal dgvEST_EQU_POR As DataGridView)
        ' Funcion para grabar los datos de estadisticas de un partido en Mysql
        Dim Tabla As DataTable
        Dim Cmd As OdbcCommand
        Dim sql As String
        Dim i As Int16
        Dim iCol As Int16
        Dim sTexto As String
        Dim iMin As Int16
        Dim sMin As String
        Dim sSeg As String
        Dim iTmp As Integer
        sql = ""
        ' All player rows of the team are deleted first, and for match data only those of the
        ' current match. After that, the per-player SELECT below finds a row only when an earlier
        ' grid row in this same call already inserted that id. The insert branch is therefore the
        ' usual path, and the update branch merges repeated ids.
        Select Case iTipoEstadisticas
            Case 1
                sql = "DELETE FROM Estadisticas_OD_Jugadores_Acumuladas"
                sql = sql + " WHERE idCompe = " + Trim(iCom)
                sql = sql + "   AND idEquipo = " + Trim(iEqu)

            Case 2
                sql = "DELETE FROM Estadisticas_OD_Jugadores_Partidos"
                sql = sql + " WHERE idCompe = " + Trim(iCom)
                sql = sql + "   AND idEquipo = " + Trim(iEqu)
                sql = sql + "   AND idCal       = " + Trim(str_Partido.idCal)
        End Select
        ' When the delete fails, the method stops before writing anything, so earlier stored rows
        ' stay as they were.
        Try
            Cmd = New OdbcCommand(sql, odbcMysql)
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
            Exit Sub
        End Try
        For i = 0 To dgvEST.RowCount - 1
            ' Rows whose id in column 99 is blank or "-99" are not saved and are reported with the
            ' text of column 2. Negative team ids pass this test and are stored like players.
            If Trim(Trim(dgvEST.Item(99, i).Value)) <> "" And Trim(Trim(dgvEST.Item(99, i).Value)) <> "-99" Then
                ' Si existe el jugador  estadisticos generales si no no se graba y si existe izquierda/rigt
                Select Case iTipoEstadisticas
                    Case 1
                        sql = "SELECT * FROM Estadisticas_OD_Jugadores_Acumuladas"
                        sql = sql + " WHERE idCompe = " + Trim(iCom)
                        sql = sql + "   AND idEquipo = " + Trim(iEqu)
                        ' The player id is bound as a positional ? parameter. The other keys are
                        ' numbers written into the text.
                        sql = sql + "   AND idJugador   = ?"

                    Case 2
                        sql = "SELECT * FROM Estadisticas_OD_Jugadores_Partidos"
                        sql = sql + " WHERE idCompe = " + Trim(iCom)
                        sql = sql + "   AND idEquipo = " + Trim(iEqu)
                        sql = sql + "   AND idCal       = " + Trim(str_Partido.idCal)
                        sql = sql + "   AND idJugador   = ?"
                End Select
                Tabla = New DataTable
                Try
                    ' crear el dataadapter
                    Dim da As OdbcDataAdapter = New OdbcDataAdapter(sql, odbcMysql)
                    da.SelectCommand.Parameters.AddWithValue("@idJugador", Trim(dgvEST.Item(99, i).Value))
                    da.Fill(Tabla)
                    da.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                    Exit Sub
                End Try
                ' A row already present means an earlier grid row in this call inserted the same
                ' id. Its fields are updated from this grid row.
                If Tabla.Rows.Count > 0 Then
                    Select Case iTipoEstadisticas
                        Case 1
                            ' update estadisticas_general
                            Cmd = New OdbcCommand("", odbcMysql)
                            ' The SET list gets one ",field=?" for each slot with TipoCampo 2 or
                            ' 3, a field name and a non-empty cell. Parametro_Sql adds each value
                            ' to Cmd in the same order as its marker appears in the text.
                            sql = "UPDATE Estadisticas_OD_Jugadores_Acumuladas  SET "
                            For iCol = 0 To 99
                                ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                                Select Case t_Columnas_Config(iCol, 0).TipoCampo
                                    Case 2, 3
                                        If Trim(t_Columnas_Config(iCol, 0).NombreCampo) <> "" Then
                                            If Trim(dgvEST.Item(iCol, i).Value) <> "" Then
                                                ' C002 holds a time. In the season branch
                                                ' iTipoEstadisticas is 1, so the time is saved as
                                                ' whole minutes, rounded up when the seconds exceed
                                                ' 29. "12:30" gives 13, "12:29" gives 12, and "12"
                                                ' with no colon gives 12.
                                                If t_Columnas_Config(iCol, 0).NombreCampo = "C002" Then
                                                    '//Convertir minutos y segundos en decimas
                                                    Select Case iTipoEstadisticas
                                                        Case 1
                                                            '//Poner los segundo3s a cero de la estadistica SYTETRO
                                                            sMin = Trim(dgvEST.Item(iCol, i).Value)
                                                            ' InStr is 1-based and returns 0 when there is no
                                                            ' colon. Mid then takes the text before and after
                                                            ' the first colon.
                                                            iMin = InStr(sMin, ":")
                                                            If iMin <> 0 Then
                                                                sTexto = Mid(sMin, 1, iMin - 1)
                                                                sSeg = Mid(sMin, iMin + 1)
                                                            Else
                                                                sTexto = sMin
                                                                sSeg = 0
                                                            End If
                                                            ' CInt on both parts needs numeric text. Text such
                                                            ' as "12:3x" raises an exception, which is not
                                                            ' caught here.
                                                            If CInt(sSeg) > 29 Then
                                                                sTexto = Trim(CInt(sTexto) + 1)
                                                            End If
                                                            sql = sql + "," + t_Columnas_Config(iCol, 0).NombreCampo + "=" + Parametro_Sql(Cmd, sTexto)
                                                        Case Else
                                                            sMin = Trim(dgvEST.Item(iCol, i).Value)
                                                            iMin = InStr(sMin, ":")
                                                            If iMin <> 0 Then
                                                                sTexto = Mid(sMin, 1, iMin - 1)
                                                                sSeg = Mid(sMin, iMin + 1)
                                                            Else
                                                                sTexto = sMin
                                                                sSeg = 0
                                                            End If
                                                            ' The seconds form: "12:30" gives 12 * 60 + 30 =
                                                            ' 750, written into the SQL as a literal number, not
                                                            ' as a parameter.
                                                            sql = sql + "," + t_Columnas_Config(iCol, 0).NombreCampo + "= " + Trim((CInt(sTexto) * 60) + CInt(sSeg))
                                                    End Select
                                                Else
                                                    sql = sql + "," + t_Columnas_Config(iCol, 0).NombreCampo + "=" + Parametro_Sql(Cmd, dgvEST.Item(iCol, i).Value)
                                                End If
                                            End If
                                        End If
                                End Select
                            Next
                            sql = sql + " WHERE idCompe = " + Trim(iCom)
                            sql = sql + "   AND idEquipo = " + Trim(iEqu)
                            ' The id parameter is added last, after all SET parameters, matching
                            ' its marker at the end of the text.
                            sql = sql + "   AND idJugador   = " + Parametro_Sql(Cmd, dgvEST.Item(99, i).Value)
                            Try
                                Cmd.CommandText = sql
                                Cmd.ExecuteNonQuery()
                            Catch ex As Exception
                                MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
                                Exit Sub
                            End Try

                        Case 2
                            ' update estadisticas_por pertidos
                            Cmd = New OdbcCommand("", odbcMysql)
                            ' The match update begins with idCompe=iCom, so every following field
                            ' can be appended with a leading comma.
                            sql = "UPDATE Estadisticas_OD_Jugadores_Partidos  SET "
                            sql = sql + "idCompe= " + Trim(iCom)
                            For iCol = 0 To 99
                                ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                                Select Case t_Columnas_Config(iCol, 0).TipoCampo
                                    Case 2, 3
                                        If Trim(t_Columnas_Config(iCol, 0).NombreCampo) <> "" Then
                                            If Trim(dgvEST.Item(iCol, i).Value) <> "" Then
                                                ' In the match branch iTipoEstadisticas is 2, so
                                                ' C002 takes the Case Else path and is stored as
                                                ' total seconds. "12:30" gives 750, matching how
                                                ' Sacar_Estadisticas_Equipos_Jugadores_MySQL shows
                                                ' match times.
                                                If t_Columnas_Config(iCol, 0).NombreCampo = "C002" Then
                                                    '//Convertir minutos y segundos en decimas
                                                    Select Case iTipoEstadisticas
                                                        Case 1
                                                            '//Poner los segundo3s a cero de la estadistica SYTETRO
                                                            sMin = Trim(dgvEST.Item(iCol, i).Value)
                                                            iMin = InStr(sMin, ":")
                                                            If iMin <> 0 Then
                                                                sTexto = Mid(sMin, 1, iMin - 1)
                                                                sSeg = Mid(sMin, iMin + 1)
                                                            Else
                                                                sTexto = sMin
                                                                sSeg = 0
                                                            End If
                                                            If CInt(sSeg) > 29 Then
                                                                sTexto = Trim(CInt(sTexto) + 1)
                                                            End If
                                                            sql = sql + "," + t_Columnas_Config(iCol, 0).NombreCampo + "=" + Parametro_Sql(Cmd, sTexto)
                                                        Case Else
                                                            sMin = Trim(dgvEST.Item(iCol, i).Value)
                                                            iMin = InStr(sMin, ":")
                                                            If iMin <> 0 Then
                                                                sTexto = Mid(sMin, 1, iMin - 1)
                                                                sSeg = Mid(sMin, iMin + 1)
                                                            Else
                                                                sTexto = sMin
                                                                sSeg = 0
                                                            End If
                                                            sql = sql + "," + t_Columnas_Config(iCol, 0).NombreCampo + "= " + Trim((CInt(sTexto) * 60) + CInt(sSeg))
                                                    End Select
                                                Else
                                                    sql = sql + "," + t_Columnas_Config(iCol, 0).NombreCampo + "=" + Parametro_Sql(Cmd, dgvEST.Item(iCol, i).Value)
                                                End If
                                            End If
                                        End If
                                End Select
                            Next
                            sql = sql + " WHERE idCompe = " + Trim(iCom)
                            sql = sql + "   AND idEquipo = " + Trim(iEqu)
                            sql = sql + "   AND idCal       = " + Trim(str_Partido.idCal)
                            sql = sql + "   AND idJugador   = " + Parametro_Sql(Cmd, dgvEST.Item(99, i).Value)
                            Try
                                Cmd.CommandText = sql
                                Cmd.ExecuteNonQuery()
                            Catch ex As Exception
                                MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
                                Exit Sub
                            End Try
                            ' A second update sets C001 from the C002 of the row fetched before
                            ' the first update. C001 is 1 when that value was above 0 and 0
                            ' otherwise.
                            Cmd = New OdbcCommand("", odbcMysql)
                            sql = "UPDATE Estadisticas_OD_Jugadores_Partidos  SET "
                            sql = sql + "idCompe= " + Trim(iCom)
                            ' Tabla still holds the row read before any update in this pass, so it
                            ' does not include values just written.
                            If Tabla.Rows(0).Item("C002") > 0 Then
                                sql = sql + ",C001=1"
                            Else
                                sql = sql + ",C001=0"
                            End If
                            sql = sql + " WHERE idCompe = " + Trim(iCom)
                            sql = sql + "   AND idEquipo = " + Trim(iEqu)
                            sql = sql + "   AND idCal       = " + Trim(str_Partido.idCal)
                            sql = sql + "   AND idJugador   = " + Parametro_Sql(Cmd, dgvEST.Item(99, i).Value)

                            Try
                                Cmd.CommandText = sql
                                Cmd.ExecuteNonQuery()
                            Catch ex As Exception
                                MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
                                Exit Sub
                            End Try
                    End Select
                Else
                    ' Insert estadisticas generales/por partidos
                    Select Case iTipoEstadisticas
                        Case 1
                            'NO SE GRABA EL CODIGO POSTAL
                            Cmd = New OdbcCommand("", odbcMysql)
                            ' The column list and the VALUES list are built by two loops that run
                            ' the same tests, so each field name lines up with its value. A change
                            ' to the conditions of one loop must be copied to the other.
                            sql = "INSERT INTO Estadisticas_OD_Jugadores_Acumuladas  ("
                            sql = sql + "idCompe"
                            sql = sql + ",idEquipo"
                            sql = sql + ",idJugador"
                            sql = sql + ",idTipoJugador"
                            For iCol = 0 To 99
                                ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                                Select Case t_Columnas_Config(iCol, 0).TipoCampo
                                    Case 2, 3
                                        If Trim(t_Columnas_Config(iCol, 0).NombreCampo) <> "" Then
                                            If Trim(dgvEST.Item(iCol, i).Value) <> "" Then
                                                If t_Columnas_Config(iCol, 0).NombreCampo = "C002" Then
                                                    ' Estado equivale al campo TA  SYTETRO
                                                    sql = sql + "," + t_Columnas_Config(iCol, 0).NombreCampo
                                                Else
                                                    sql = sql + "," + t_Columnas_Config(iCol, 0).NombreCampo
                                                End If
                                            End If
                                        End If
                                End Select
                            Next
                            sql = sql + ") VALUES ("
                            sql = sql + Trim(iCom)
                            sql = sql + "," + Trim(iEqu)
                            sql = sql + "," + Parametro_Sql(Cmd, dgvEST.Item(99, i).Value)
                            ' idTipoJugador is always written as 0 for these rows.
                            sql = sql + "," + Trim(0)
                            For iCol = 0 To 99
                                ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                                Select Case t_Columnas_Config(iCol, 0).TipoCampo
                                    Case 2, 3
                                        If Trim(t_Columnas_Config(iCol, 0).NombreCampo) <> "" Then
                                            If Trim(dgvEST.Item(iCol, i).Value) <> "" Then
                                                If t_Columnas_Config(iCol, 0).NombreCampo = "C002" Then
                                                    Select Case iTipoEstadisticas
                                                        Case 1
                                                            '//Poner los segundo3s a cero de la estadistica SYTETRO
                                                            sMin = Trim(dgvEST.Item(iCol, i).Value)
                                                            iMin = InStr(sMin, ":")
                                                            If iMin <> 0 Then
                                                                sTexto = Mid(sMin, 1, iMin - 1)
                                                                sSeg = Mid(sMin, iMin + 1)
                                                            Else
                                                                sTexto = sMin
                                                                sSeg = 0
                                                            End If
                                                            If CInt(sSeg) > 29 Then
                                                                sTexto = Trim(CInt(sTexto) + 1)
                                                            End If
                                                            ' The rounded minutes are bound as a parameter, in
                                                            ' the same position as C002 in the column list.
                                                            sql = sql + "," + Parametro_Sql(Cmd, sTexto)
                                                        Case Else
                                                            sMin = Trim(dgvEST.Item(iCol, i).Value)
                                                            iMin = InStr(sMin, ":")
                                                            If iMin <> 0 Then
                                                                sTexto = Mid(sMin, 1, iMin - 1)
                                                                sSeg = Mid(sMin, iMin + 1)
                                                            Else
                                                                sTexto = sMin
                                                                sSeg = 0
                                                            End If
                                                            sql = sql + "," + Trim((CInt(sTexto) * 60) + CInt(sSeg))
                                                    End Select
                                                Else
                                                    sql = sql + "," + Parametro_Sql(Cmd, dgvEST.Item(iCol, i).Value)
                                                End If
                                            End If
                                        End If
                                End Select
                            Next
                            sql = sql + ")"
                            Try
                                Cmd.CommandText = sql
                                Cmd.ExecuteNonQuery()
                            Catch ex As Exception
                                MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
                                Exit Sub
                            End Try
                        Case 2
                            ' iTmp records the C002 value in the unit written, which is seconds in
                            ' this branch. It stays 0 when C002 is blank or not configured, and it
                            ' drives C001 below.
                            iTmp = 0
                            'NO SE GRABA EL CODIGO POSTAL
                            Cmd = New OdbcCommand("", odbcMysql)
                            ' The per-match insert adds the match keys idCal, idLoc, idVis,
                            ' Jornada and CodFase ahead of the statistics fields.
                            sql = "INSERT INTO Estadisticas_OD_Jugadores_Partidos  ("
                            sql = sql + "idCompe"
                            sql = sql + ",idEquipo"
                            sql = sql + ",idJugador"
                            sql = sql + ",idTipoJugador"
                            sql = sql + ",idCal"
                            sql = sql + ",idLoc"
                            sql = sql + ",idVis"
                            sql = sql + ",Jornada"
                            sql = sql + ",CodFase"
                            ' This loop only lists field names. It must keep the same slot tests
                            ' as the VALUES loop below so the two lists stay aligned.
                            For iCol = 0 To 99
                                ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                                Select Case t_Columnas_Config(iCol, 0).TipoCampo
                                    Case 2, 3
                                        If Trim(t_Columnas_Config(iCol, 0).NombreCampo) <> "" Then
                                            If Trim(dgvEST.Item(iCol, i).Value) <> "" Then
                                                If t_Columnas_Config(iCol, 0).NombreCampo = "C002" Then
                                                    Select Case iTipoEstadisticas
                                                        Case 1
                                                            '//Poner los segundo3s a cero de la estadistica SYTETRO
                                                            sMin = Trim(dgvEST.Item(iCol, i).Value)
                                                            iMin = InStr(sMin, ":")
                                                            If iMin <> 0 Then
                                                                sTexto = Mid(sMin, 1, iMin - 1)
                                                                sSeg = Mid(sMin, iMin + 1)
                                                            Else
                                                                sTexto = sMin
                                                                sSeg = 0
                                                            End If
                                                            If CInt(sSeg) > 29 Then
                                                                sTexto = Trim(CInt(sTexto) + 1)
                                                            End If
                                                            sql = sql + "," + t_Columnas_Config(iCol, 0).NombreCampo
                                                        Case Else
                                                            sMin = Trim(dgvEST.Item(iCol, i).Value)
                                                            iMin = InStr(sMin, ":")
                                                            If iMin <> 0 Then
                                                                sTexto = Mid(sMin, 1, iMin - 1)
                                                                sSeg = Mid(sMin, iMin + 1)
                                                            Else
                                                                sTexto = sMin
                                                                sSeg = 0
                                                            End If
                                                            sql = sql + "," + t_Columnas_Config(iCol, 0).NombreCampo
                                                    End Select
                                                Else
                                                    sql = sql + "," + t_Columnas_Config(iCol, 0).NombreCampo
                                                End If
                                            End If
                                        End If
                                End Select
                            Next
                            sql = sql + ") VALUES ("
                            sql = sql + Trim(iCom)
                            sql = sql + "," + Trim(iEqu)
                            sql = sql + "," + Parametro_Sql(Cmd, dgvEST.Item(99, i).Value)
                            sql = sql + "," + Trim(0)
                            ' The five match values come from str_Partido in the same order as
                            ' their names in the column list.
                            sql = sql + "," + Trim(str_Partido.idCal)
                            sql = sql + "," + Trim(str_Partido.iLoc)
                            sql = sql + "," + Trim(str_Partido.iVis)
                            sql = sql + "," + Trim(str_Partido.iJor)
                            sql = sql + "," + Trim(str_Partido.iFas)
                            For iCol = 0 To 99
                                ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                                Select Case t_Columnas_Config(iCol, 0).TipoCampo
                                    Case 2, 3
                                        If Trim(t_Columnas_Config(iCol, 0).NombreCampo) <> "" Then
                                            If Trim(dgvEST.Item(iCol, i).Value) <> "" Then
                                                If t_Columnas_Config(iCol, 0).NombreCampo = "C002" Then
                                                    Select Case iTipoEstadisticas
                                                        Case 1
                                                            '//Poner los segundo3s a cero de la estadistica SYTETRO
                                                            sMin = Trim(dgvEST.Item(iCol, i).Value)
                                                            iMin = InStr(sMin, ":")
                                                            If iMin <> 0 Then
                                                                sTexto = Mid(sMin, 1, iMin - 1)
                                                                sSeg = Mid(sMin, iMin + 1)
                                                            Else
                                                                sTexto = sMin
                                                                sSeg = 0
                                                            End If
                                                            If CInt(sSeg) > 29 Then
                                                                sTexto = Trim(CInt(sTexto) + 1)
                                                            End If
                                                            sql = sql + "," + Parametro_Sql(Cmd, sTexto)
                                                            ' In the match branch this line is passed over, and
                                                            ' the seconds form below sets iTmp.
                                                            iTmp = CInt(sTexto)
                                                        Case Else
                                                            sMin = Trim(dgvEST.Item(iCol, i).Value)
                                                            iMin = InStr(sMin, ":")
                                                            If iMin <> 0 Then
                                                                sTexto = Mid(sMin, 1, iMin - 1)
                                                                sSeg = Mid(sMin, iMin + 1)
                                                            Else
                                                                sTexto = sMin
                                                                sSeg = 0
                                                            End If
                                                            sql = sql + "," + Trim((CInt(sTexto) * 60) + CInt(sSeg))
                                                            iTmp = (CInt(sTexto) * 60) + CInt(sSeg)
                                                    End Select
                                                Else
                                                    sql = sql + "," + Parametro_Sql(Cmd, dgvEST.Item(iCol, i).Value)
                                                End If
                                            End If
                                        End If
                                End Select
                            Next
                            sql = sql + ")"
                            Try
                                Cmd.CommandText = sql
                                Cmd.ExecuteNonQuery()
                            Catch ex As Exception
                                MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
                                Exit Sub
                            End Try
                            ' C001 follows iTmp. For "0:45", iTmp is 45 and C001 becomes 1. For a
                            ' blank C002, iTmp stays 0 and C001 becomes 0.
                            Cmd = New OdbcCommand("", odbcMysql)
                            sql = "UPDATE Estadisticas_OD_Jugadores_Partidos  SET "
                            sql = sql + "idCompe= " + Trim(iCom)
                            If iTmp > 0 Then
                                sql += ",C001=1"
                            Else
                                sql += ",C001=0"
                            End If
                            sql = sql + " WHERE idCompe = " + Trim(iCom)
                            sql = sql + "   AND idEquipo = " + Trim(iEqu)
                            sql = sql + "   AND idCal       = " + Trim(str_Partido.idCal)
                            sql = sql + "   AND idJugador   = " + Parametro_Sql(Cmd, dgvEST.Item(99, i).Value)

                            Try
                                Cmd.CommandText = sql
                                Cmd.ExecuteNonQuery()
                            Catch ex As Exception
                                MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
                                Exit Sub
                            End Try
                    End Select
                End If
                Tabla = Nothing
            Else
                ' Rows left out are reported with the id and the text of column 2 so the user can
                ' see which ones were skipped.
                MsgBox("no se graba " + Trim(dgvEST.Item(99, i).Value) + "-" + Trim(dgvEST.Item(2, i).Value))
            End If
        Next
        ' GRABAR LAS ESTADISTICAS DEL PORTERO
        Select Case CodigoDeporte
            ' Goalkeeper rows use slots of player type 1 and are saved without a blank-cell test
            ' or a "-99" test. A goalkeeper who also appears in dgvEST was just inserted from that
            ' grid. The SELECT then finds that row, and the update merges the goalkeeper fields
            ' into it. Otherwise a new row is inserted with idTipoJugador 0.
            Case 4, 104
                ' GUARDAR LAS ESTADISTICAS DEL PORTERO
                For i = 0 To dgvEST_POR.RowCount - 1
                    ' Only a blank id in column 99 keeps a goalkeeper row from being saved.
                    If Trim(Trim(dgvEST_POR.Item(99, i).Value)) <> "" Then
                        ' Si existe el jugador  estadisticos generales si no no se graba y si existe izquierda/rigt
                        Select Case iTipoEstadisticas
                            Case 1
                                sql = "SELECT * FROM Estadisticas_OD_Jugadores_Acumuladas"
                                sql = sql + " WHERE idCompe = " + Trim(iCom)
                                sql = sql + "   AND idEquipo = " + Trim(iEqu)
                                sql = sql + "   AND idJugador   = ?"

                                Tabla = New DataTable
                                Try
                                    ' crear el dataadapter
                                    Dim da As OdbcDataAdapter = New OdbcDataAdapter(sql, odbcMysql)
                                    da.SelectCommand.Parameters.AddWithValue("@idJugador", Trim(dgvEST_POR.Item(99, i).Value))
                                    da.Fill(Tabla)
                                    da.Dispose()
                                Catch ex As Exception
                                    MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                                    Exit Sub
                                End Try
                                If Tabla.Rows.Count > 0 Then
                                    ' update estadisticas_general
                                    Cmd = New OdbcCommand("", odbcMysql)
                                    sql = "UPDATE Estadisticas_OD_Jugadores_Acumuladas  SET "
                                    ' The update begins with idCompe=iCom so each field can be
                                    ' appended with a leading comma.
                                    sql = sql + "idCompe= " + Trim(iCom)
                                    For iCol = 0 To 99
                                        ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                                        Select Case t_Columnas_Config(iCol, 1).TipoCampo
                                            Case 2, 3
                                                If Trim(t_Columnas_Config(iCol, 1).NombreCampo) <> "" Then
                                                    ' Every slot with TipoCampo 2 or 3 and a field name
                                                    ' is written, blank cells included. The values go
                                                    ' through Parametro_Sql in marker order.
                                                    sql = sql + "," + t_Columnas_Config(iCol, 1).NombreCampo + "=" + Parametro_Sql(Cmd, dgvEST_POR.Item(iCol, i).Value)
                                                End If
                                        End Select
                                    Next
                                    sql = sql + " WHERE idCompe = " + Trim(iCom)
                                    sql = sql + "   AND idEquipo = " + Trim(iEqu)
                                    sql = sql + "   AND idJugador   = " + Parametro_Sql(Cmd, dgvEST_POR.Item(99, i).Value)

                                    Try
                                        Cmd.CommandText = sql
                                        Cmd.ExecuteNonQuery()
                                    Catch ex As Exception
                                        MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
                                        Exit Sub
                                    End Try
                                Else
                                    ' INSERT DE ESTADISTICAS DEL PORTERO
                                    Cmd = New OdbcCommand("", odbcMysql)
                                    ' The column list and VALUES list below use the same slot
                                    ' tests, so names and values stay paired.
                                    sql = "INSERT INTO Estadisticas_OD_Jugadores_Acumuladas  ("
                                    sql = sql + "idCompe"
                                    sql = sql + ",idEquipo"
                                    sql = sql + ",idJugador"
                                    sql = sql + ",idTipoJugador"
                                    For iCol = 0 To 99
                                        ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                                        Select Case t_Columnas_Config(iCol, 1).TipoCampo
                                            Case 2, 3
                                                If Trim(t_Columnas_Config(iCol, 1).NombreCampo) <> "" Then
                                                    sql = sql + "," + t_Columnas_Config(iCol, 1).NombreCampo
                                                End If
                                        End Select
                                    Next
                                    sql = sql + ") VALUES ("
                                    sql = sql + Trim(iCom)
                                    sql = sql + "," + Trim(iEqu)
                                    sql = sql + "," + Parametro_Sql(Cmd, dgvEST_POR.Item(99, i).Value)
                                    ' idTipoJugador is written as 0 here as well, the same as for
                                    ' field players.
                                    sql = sql + "," + Trim(0)
                                    For iCol = 0 To 99
                                        ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                                        Select Case t_Columnas_Config(iCol, 1).TipoCampo
                                            Case 2, 3
                                                If Trim(t_Columnas_Config(iCol, 1).NombreCampo) <> "" Then
                                                    sql = sql + "," + Parametro_Sql(Cmd, dgvEST_POR.Item(iCol, i).Value)
                                                End If
                                        End Select
                                    Next
                                    sql = sql + ")"
                                    Try
                                        Cmd.CommandText = sql
                                        Cmd.ExecuteNonQuery()
                                    Catch ex As Exception
                                        MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
                                        Exit Sub
                                    End Try
                                End If
                                Tabla = Nothing

                            Case 2
                                sql = "SELECT * FROM Estadisticas_OD_Jugadores_Partidos"
                                sql = sql + " WHERE idCompe = " + Trim(iCom)
                                sql = sql + "   AND idEquipo = " + Trim(iEqu)
                                sql = sql + "   AND idCal       = " + Trim(str_Partido.idCal)
                                sql = sql + "   AND idJugador   = ?"
                                Tabla = New DataTable
                                Try
                                    ' crear el dataadapter
                                    Dim da As OdbcDataAdapter = New OdbcDataAdapter(sql, odbcMysql)
                                    da.SelectCommand.Parameters.AddWithValue("@idJugador", Trim(dgvEST_POR.Item(99, i).Value))
                                    da.Fill(Tabla)
                                    da.Dispose()
                                Catch ex As Exception
                                    MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                                    Exit Sub
                                End Try
                                ' This is the match counterpart of the season goalkeeper path. It
                                ' uses the same SELECT-then-update-or-insert logic, keyed also by
                                ' str_Partido.idCal.
                                If Tabla.Rows.Count > 0 Then
                                    ' update estadisticas_por partidos
                                    Cmd = New OdbcCommand("", odbcMysql)
                                    sql = "UPDATE Estadisticas_OD_Jugadores_Partidos  SET "
                                    sql = sql + "idCompe= " + Trim(iCom)
                                    For iCol = 0 To 99
                                        ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                                        Select Case t_Columnas_Config(iCol, 1).TipoCampo
                                            Case 2, 3
                                                If Trim(t_Columnas_Config(iCol, 1).NombreCampo) <> "" Then
                                                    sql = sql + "," + t_Columnas_Config(iCol, 1).NombreCampo + "=" + Parametro_Sql(Cmd, dgvEST_POR.Item(iCol, i).Value)
                                                End If
                                        End Select
                                    Next
                                    sql = sql + " WHERE idCompe = " + Trim(iCom)
                                    sql = sql + "   AND idEquipo = " + Trim(iEqu)
                                    sql = sql + "   AND idCal       = " + Trim(str_Partido.idCal)
                                    sql = sql + "   AND idJugador   = " + Parametro_Sql(Cmd, dgvEST_POR.Item(99, i).Value)

                                    Try
                                        Cmd.CommandText = sql
                                        Cmd.ExecuteNonQuery()
                                    Catch ex As Exception
                                        MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
                                        Exit Sub
                                    End Try
                                Else
                                    ' INSERT DE ESTADISTICAS DEL PORTERO
                                    Cmd = New OdbcCommand("", odbcMysql)
                                    ' Same layout as the per-match player insert, with the
                                    ' goalkeeper fields of slot type 1. No C001 update follows for
                                    ' goalkeepers.
                                    sql = "INSERT INTO Estadisticas_OD_Jugadores_Partidos  ("
                                    sql = sql + "idCompe"
                                    sql = sql + ",idEquipo"
                                    sql = sql + ",idJugador"
                                    sql = sql + ",idTipoJugador"
                                    sql = sql + ",idCal"
                                    sql = sql + ",idLoc"
                                    sql = sql + ",idVis"
                                    sql = sql + ",Jornada"
                                    sql = sql + ",CodFase"
                                    For iCol = 0 To 99
                                        ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                                        Select Case t_Columnas_Config(iCol, 1).TipoCampo
                                            Case 2, 3
                                                If Trim(t_Columnas_Config(iCol, 1).NombreCampo) <> "" Then
                                                    sql = sql + "," + t_Columnas_Config(iCol, 1).NombreCampo
                                                End If
                                        End Select
                                    Next
                                    sql = sql + ") VALUES ("
                                    sql = sql + Trim(iCom)
                                    sql = sql + "," + Trim(iEqu)
                                    sql = sql + "," + Parametro_Sql(Cmd, dgvEST_POR.Item(99, i).Value)
                                    sql = sql + "," + Trim(0)
                                    sql = sql + "," + Trim(str_Partido.idCal)
                                    sql = sql + "," + Trim(str_Partido.iLoc)
                                    sql = sql + "," + Trim(str_Partido.iVis)
                                    sql = sql + "," + Trim(str_Partido.iJor)
                                    sql = sql + "," + Trim(str_Partido.iFas)
                                    For iCol = 0 To 99
                                        ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                                        Select Case t_Columnas_Config(iCol, 1).TipoCampo
                                            Case 2, 3
                                                If Trim(t_Columnas_Config(iCol, 1).NombreCampo) <> "" Then
                                                    sql = sql + "," + Parametro_Sql(Cmd, dgvEST_POR.Item(iCol, i).Value)
                                                End If
                                        End Select
                                    Next
                                    sql = sql + ")"
                                    Try
                                        Cmd.CommandText = sql
                                        Cmd.ExecuteNonQuery()
                                    Catch ex As Exception
                                        MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
                                        Exit Sub
                                    End Try
                                End If
                        End Select
                    Else
                        MsgBox("no se graba " + Trim(dgvEST_POR.Item(99, i).Value) + "-" + Trim(dgvEST_POR.Item(2, i).Value))
                    End If
                Next
        End Select
        ' ESTADISTICAS DE EQUIPO
        Select Case iTipoEstadisticas
            ' The team row is not deleted beforehand, so an existing row is updated and a missing
            ' one is inserted. dgvEST_EQU may be Nothing, in which case only goalkeeper team
            ' fields are written. dgvEST_EQU_POR is read only for sport codes 4 and 104, and then
            ' it must have a row 0.
            Case 1
                ' Si existe el equipo  estadisticos generales si no no se graba y si existe izquierda/rigt
                sql = "SELECT * FROM Estadisticas_OD_Equipos_Acumuladas"
                sql = sql + " WHERE idCompe = " + Trim(iCom)
                sql = sql + "   AND idEquipo = " + Trim(iEqu)
                Tabla = New DataTable
                Try
                    ' crear el dataadapter
                    Dim da As OdbcDataAdapter = New OdbcDataAdapter(sql, odbcMysql)
                    da.Fill(Tabla)
                    da.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                    Exit Sub
                End Try
                If Tabla.Rows.Count > 0 Then
                    ' update estadisticas_general
                    Cmd = New OdbcCommand("", odbcMysql)
                    sql = "UPDATE  Estadisticas_OD_Equipos_Acumuladas  SET "
                    sql = sql + "idCompe= " + Trim(iCom)
                    ' Team fields are the slots with TipoCampo 1 or 3, the same set
                    ' Sacar_Estadisticas_Equipos_MySQL shows. Cells without a value are skipped.
                    If Not IsNothing(dgvEST_EQU) Then
                        For iCol = 0 To 99
                            ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                            Select Case t_Columnas_Config(iCol, 0).TipoCampo
                                Case 1, 3
                                    If Trim(t_Columnas_Config(iCol, 0).NombreCampo) <> "" Then
                                        If dgvEST_EQU.Item(iCol, 0).Value <> Nothing Then
                                            sql = sql + "," + t_Columnas_Config(iCol, 0).NombreCampo + "=" + Parametro_Sql(Cmd, dgvEST_EQU.Item(iCol, 0).Value)
                                        End If
                                    End If
                            End Select
                        Next
                    End If
                    Select Case CodigoDeporte
                        Case 4, 104
                            ' Goalkeeper team fields come from slot type 1 and row 0 of
                            ' dgvEST_EQU_POR, without a blank test.
                            For iCol = 0 To 99
                                ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                                Select Case t_Columnas_Config(iCol, 1).TipoCampo
                                    Case 1, 3
                                        If Trim(t_Columnas_Config(iCol, 1).NombreCampo) <> "" Then
                                            ' Datos de porteros equipo
                                            sql = sql + "," + t_Columnas_Config(iCol, 1).NombreCampo + "=" + Parametro_Sql(Cmd, dgvEST_EQU_POR.Item(iCol, 0).Value)
                                        End If
                                End Select
                            Next
                    End Select
                    sql = sql + " WHERE idCompe = " + Trim(iCom)
                    sql = sql + "   AND idEquipo = " + Trim(iEqu)
                    Try
                        Cmd.CommandText = sql
                        Cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
                        Exit Sub
                    End Try
                Else
                    Cmd = New OdbcCommand("", odbcMysql)
                    ' The column list and VALUES list repeat the same tests over both grids in the
                    ' same order, so each field meets its value.
                    sql = "INSERT INTO  Estadisticas_OD_Equipos_Acumuladas  ("
                    sql = sql + "idCompe"
                    sql = sql + ",idEquipo"
                    If Not IsNothing(dgvEST_EQU) Then
                        For iCol = 0 To 99
                            ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                            Select Case t_Columnas_Config(iCol, 0).TipoCampo
                                Case 1, 3
                                    If Trim(t_Columnas_Config(iCol, 0).NombreCampo) <> "" Then
                                        If dgvEST_EQU.Item(iCol, 0).Value <> Nothing Then
                                            sql = sql + "," + t_Columnas_Config(iCol, 0).NombreCampo
                                        End If
                                    End If
                            End Select
                        Next
                    End If
                    Select Case CodigoDeporte
                        Case 4, 104
                            For iCol = 0 To 99
                                ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                                Select Case t_Columnas_Config(iCol, 1).TipoCampo
                                    Case 1, 3
                                        If Trim(t_Columnas_Config(iCol, 1).NombreCampo) <> "" Then
                                            ' Datos de porteros equipo
                                            sql = sql + "," + t_Columnas_Config(iCol, 1).NombreCampo
                                        End If
                                End Select
                            Next
                    End Select
                    sql = sql + ") VALUES ("
                    sql = sql + Trim(iCom)
                    sql = sql + "," + Trim(iEqu)
                    If Not IsNothing(dgvEST_EQU) Then
                        For iCol = 0 To 99
                            ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                            Select Case t_Columnas_Config(iCol, 0).TipoCampo
                                Case 1, 3
                                    If Trim(t_Columnas_Config(iCol, 0).NombreCampo) <> "" Then
                                        If dgvEST_EQU.Item(iCol, 0).Value <> Nothing Then
                                            sql = sql + "," + Parametro_Sql(Cmd, dgvEST_EQU.Item(iCol, 0).Value)
                                        End If
                                    End If
                            End Select
                        Next
                    End If
                    Select Case CodigoDeporte
                        Case 4, 104
                            For iCol = 0 To 99
                                ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                                Select Case t_Columnas_Config(iCol, 1).TipoCampo
                                    Case 1, 3
                                        If Trim(t_Columnas_Config(iCol, 1).NombreCampo) <> "" Then
                                            ' Datos de porteros equipo
                                            sql = sql + "," + Parametro_Sql(Cmd, dgvEST_EQU_POR.Item(iCol, 0).Value)
                                        End If
                                End Select
                            Next
                    End Select
                    sql = sql + ")"
                    Try
                        Cmd.CommandText = sql
                        Cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
                        Exit Sub
                    End Try
                End If
                Tabla = Nothing
            Case 2
                ' Si existe el equipo  estadisticos generales si no no se graba y si existe izquierda/rigt
                sql = "SELECT * FROM Estadisticas_OD_Equipos_Partidos"
                sql = sql + " WHERE idCompe = " + Trim(iCom)
                sql = sql + "   AND idEquipo = " + Trim(iEqu)
                sql = sql + "   AND idCal       = " + Trim(str_Partido.idCal)
                Tabla = New DataTable
                Try
                    ' crear el dataadapter
                    Dim da As OdbcDataAdapter = New OdbcDataAdapter(sql, odbcMysql)
                    da.Fill(Tabla)
                    da.Dispose()
                Catch ex As Exception
                    MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                    Exit Sub
                End Try
                If Tabla.Rows.Count > 0 Then
                    ' update estadisticas_general
                    Cmd = New OdbcCommand("", odbcMysql)
                    sql = "UPDATE  Estadisticas_OD_Equipos_Partidos SET "
                    ' The update begins with idCompe=iCom so every field can follow with a leading
                    ' comma.
                    sql = sql + "idCompe= " + Trim(iCom)
                    If Not IsNothing(dgvEST_EQU) Then
                        For iCol = 0 To 99
                            ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                            Select Case t_Columnas_Config(iCol, 0).TipoCampo
                                Case 1, 3
                                    If Trim(t_Columnas_Config(iCol, 0).NombreCampo) <> "" Then
                                        If dgvEST_EQU.Item(iCol, 0).Value <> Nothing Then
                                            sql = sql + "," + t_Columnas_Config(iCol, 0).NombreCampo + "=" + Parametro_Sql(Cmd, dgvEST_EQU.Item(iCol, 0).Value)
                                        End If
                                    End If
                            End Select
                        Next
                    End If
                    Select Case CodigoDeporte
                        Case 4, 104
                            For iCol = 0 To 99
                                ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                                Select Case t_Columnas_Config(iCol, 1).TipoCampo
                                    Case 1, 3
                                        If Trim(t_Columnas_Config(iCol, 1).NombreCampo) <> "" Then
                                            ' Datos de porteros equipo
                                            sql = sql + "," + t_Columnas_Config(iCol, 1).NombreCampo + "=" + Parametro_Sql(Cmd, dgvEST_EQU_POR.Item(iCol, 0).Value)
                                        End If
                                End Select
                            Next
                    End Select
                    sql = sql + " WHERE idCompe = " + Trim(iCom)
                    sql = sql + "   AND idEquipo = " + Trim(iEqu)
                    sql = sql + "   AND idCal       = " + Trim(str_Partido.idCal)
                    Try
                        Cmd.CommandText = sql
                        Cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
                        Exit Sub
                    End Try
                    ' sacar los resultados de los rivales
                    'GRABO TAMBIEN LOS DATOS DEL EQUIPO
                    sql = "UPDATE  Estadisticas_OD_Equipos_Partidos SET "
                    ' After a successful match update, this second statement sets C001 to 1 and
                    ' C020 to the value from Sacar_Resultados_Contra for this team and match. It
                    ' runs only on the update path, so an inserted match row does not get these
                    ' two fields here.
                    sql = sql + "idCompe= " + Trim(iCom)
                    Select Case iTipoEstadisticas
                        Case 2
                            sql = sql + ",C001=1"
                    End Select
                    ' Sacar_Resultados_Contra returns 0 when its queries fail, and that 0 is what
                    ' gets written.
                    sql = sql + ",C020=" + Trim(Sacar_Resultados_Contra(iCom, iEqu))
                    sql = sql + " WHERE idCompe = " + Trim(iCom)
                    sql = sql + "   AND idEquipo = " + Trim(iEqu)
                    sql = sql + "   AND idCal       = " + Trim(str_Partido.idCal)
                    Try
                        Cmd = New OdbcCommand(sql, odbcMysql)
                        Cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
                        Exit Sub
                    End Try
                Else
                    Cmd = New OdbcCommand("", odbcMysql)
                    ' The insert carries idCal, Jornada and CodFase from str_Partido as the match
                    ' keys, followed by the team fields in slot order.
                    sql = "INSERT INTO Estadisticas_OD_Equipos_Partidos  ("
                    sql = sql + "idCompe"
                    sql = sql + ",idEquipo"
                    sql = sql + ",idCal"
                    sql = sql + ",Jornada"
                    sql = sql + ",CodFase"
                    If Not IsNothing(dgvEST_EQU) Then
                        For iCol = 0 To 99
                            ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                            Select Case t_Columnas_Config(iCol, 0).TipoCampo
                                Case 1, 3
                                    If Trim(t_Columnas_Config(iCol, 0).NombreCampo) <> "" Then
                                        If dgvEST_EQU.Item(iCol, 0).Value <> Nothing Then
                                            sql = sql + "," + t_Columnas_Config(iCol, 0).NombreCampo
                                        End If
                                    End If
                            End Select
                        Next
                    End If
                    Select Case CodigoDeporte
                        Case 4, 104
                            For iCol = 0 To 99
                                ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                                Select Case t_Columnas_Config(iCol, 1).TipoCampo
                                    Case 1, 3
                                        If Trim(t_Columnas_Config(iCol, 1).NombreCampo) <> "" Then
                                            ' Datos de porteros equipo
                                            sql = sql + "," + t_Columnas_Config(iCol, 1).NombreCampo
                                        End If
                                End Select
                            Next
                    End Select
                    sql = sql + ") VALUES ("
                    sql = sql + Trim(iCom)
                    sql = sql + "," + Trim(iEqu)
                    sql = sql + "," + Trim(str_Partido.idCal)
                    sql = sql + "," + Trim(str_Partido.iJor)
                    sql = sql + "," + Trim(str_Partido.iFas)
                    If Not IsNothing(dgvEST_EQU) Then
                        For iCol = 0 To 99
                            ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                            Select Case t_Columnas_Config(iCol, 0).TipoCampo
                                Case 1, 3
                                    If Trim(t_Columnas_Config(iCol, 0).NombreCampo) <> "" Then
                                        If dgvEST_EQU.Item(iCol, 0).Value <> Nothing Then
                                            sql = sql + "," + Parametro_Sql(Cmd, dgvEST_EQU.Item(iCol, 0).Value)
                                        End If
                                    End If
                            End Select
                        Next
                    End If
                    Select Case CodigoDeporte
                        Case 4, 104
                            For iCol = 0 To 99
                                ' Sacar los valores de las columnas 1= Cadena 2=Numerica
                                Select Case t_Columnas_Config(iCol, 1).TipoCampo
                                    Case 1, 3
                                        If Trim(t_Columnas_Config(iCol, 1).NombreCampo) <> "" Then
                                            ' Datos de porteros equipo
                                            sql = sql + "," + Parametro_Sql(Cmd, dgvEST_EQU_POR.Item(iCol, 0).Value)
                                        End If
                                End Select
                            Next
                    End Select
                    sql = sql + ")"
                    Try
                        Cmd.CommandText = sql
                        Cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
                        Exit Sub
                    End Try
                End If
                Tabla = Nothing
        End Select
    End Sub
    Private Function Parametro_Sql(ByVal Cmd As OdbcCommand, ByVal Valor As Object) As String
        ' Añade el valor de la celda como parametro del comando y devuelve su marcador
        Cmd.Parameters.AddWithValue("@p" + Trim(Cmd.Parameters.Count), Trim(Valor))
        Parametro_Sql = "?"
    End Function
    ''' <summary>
    ''' Reads Calendario rows with idEstado 7 in competition iCom, limited to match
    ''' str_Partido.idCal when iTipoEstadisticas is 2. It first sums ResVis where team iEqu is
    ''' idLoc, then ResLoc where the team is idVis. Each non-NULL sum is stored into iRes in turn.
    ''' The result is the second sum when it is not NULL, otherwise the first, otherwise 0. With
    ''' sums 3 and NULL, the result is 3. A query error returns 0.
    ''' </summary>
    Public Function Sacar_Resultados_Contra(ByVal iCom As Integer, ByVal iEqu As Integer) As Int16
        ' sacar los resultados de los rivales
        Dim Tabla As DataTable
        Dim sql As String
        Dim iRes As Int16
        iRes = 0
        'GRABO TAMBIEN LOS DATOS DEL EQUIPO
        sql = "SELECT SUM(ResVis) FROM Calendario"
        sql = sql + " WHERE idCompe = " + Trim(iCom)
        sql = sql + "   AND idLoc   = " + Trim(iEqu)
        Select Case iTipoEstadisticas
            Case 2
                sql = sql + "   AND idCal = " + Trim(str_Partido.idCal)
        End Select
        ' Only Calendario rows whose idEstado is 7 are summed.
        sql = sql + "   AND idEstado = 7"
        Tabla = New DataTable
        Try
            ' crear el dataadapter
            Dim da As OdbcDataAdapter = New OdbcDataAdapter(sql, odbcMysql)
            da.Fill(Tabla)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            GoTo Salir
        End Try
        ' SUM without GROUP BY always returns one row. Its value is NULL when no rows qualify,
        ' which is what the IsDBNull test catches.
        If Tabla.Rows.Count > 0 Then
            If Not IsDBNull(Tabla.Rows(0).Item(0)) Then
                iRes = Tabla.Rows(0).Item(0)
            End If
        End If
        Tabla = Nothing
        sql = "SELECT SUM(ResLoc) FROM Calendario"
        sql = sql + " WHERE idCompe = " + Trim(iCom)
        sql = sql + "   AND idVis   = " + Trim(iEqu)
        Select Case iTipoEstadisticas
            Case 2
                sql = sql + "   AND idCal = " + Trim(str_Partido.idCal)
        End Select
        sql = sql + "   AND idEstado = 7"
        Tabla = New DataTable
        Try
            ' crear el dataadapter
            Dim da As OdbcDataAdapter = New OdbcDataAdapter(sql, odbcMysql)
            da.Fill(Tabla)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            GoTo Salir
        End Try
        ' When this sum is not NULL it replaces whatever the first query stored in iRes.
        If Tabla.Rows.Count > 0 Then
            If Not IsDBNull(Tabla.Rows(0).Item(0)) Then
                iRes = Tabla.Rows(0).Item(0)
            End If
        End If
        Tabla = Nothing
        Sacar_Resultados_Contra = iRes
Salir:
    End Function

    ''' <summary>
    ''' Rebuilds season totals from the match rows. The player season rows of team iEqu are deleted.
    ''' C001 to C100 of Estadisticas_OD_Jugadores_Partidos are then summed per player and written to
    ''' the season table. Team season rows are then recomputed for every team of competition iCom,
    ''' not only for iEqu.
    ''' </summary>
    Public Sub Sumar_Estadisticas_MySQL(ByVal iCom As Integer, ByVal iEqu As Integer, ByVal dgvEST As DataGridView, _
                                        ByVal dgvEST_POR As DataGridView, _
                                        ByVal dgvEST_EQU As DataGridView, ByVal dgvEST_EQU_POR As DataGridView)
        'SUMAR ESTADISTICAS DE JUGADORES EN TABLAS DE ACUMULADAS
        ' Borrar la tabla acumuladas de temporada
        Dim Tabla As DataTable
        Dim Tabla_jug As DataTable
        Dim Cmd As OdbcCommand
        Dim i As Int32
        Dim j As Int16
        Dim sql As String
        Dim sCampoC As String
        ' Borrar los datos de la tabla acumulada
        sql = "DELETE FROM Estadisticas_OD_Jugadores_Acumuladas"
        sql = sql + " WHERE idCompe = " + Trim(iCom)
        sql = sql + "   AND idEquipo = " + Trim(iEqu)
        Try
            Cmd = New OdbcCommand(sql, odbcMysql)
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
            Exit Sub
        End Try
        ' Sacar la suma de los registros de los jugadores de la temporadas
        'TIENE QUE COINCIDIR LA LISTA DE LOS SELECT DE MYSQL CON EL CAMPO DE TIPO C../ DE LOS SEGUNDOS DE ABAJO
        'SOLO SE SUMAN LAS ESTADISTICAS PUTRAS DEL EQUIPO(LOS REGISTROS POR PARTIDO) INSERTANDOLOS CON UN LOOP
        sCampoC = ""
        ' The loop builds ",SUM(C001) as C001" through ",SUM(C100) as C100", with {0:000} padding
        ' j to three digits. Both tables must have these 100 columns.
        For j = 1 To 100
            sCampoC = sCampoC + ",SUM(C" + String.Format("{0:000}", j) + ") as C" + String.Format("{0:000}", j)
        Next

        ' The fields are read back by the same C names, so the aliases must match the names used
        ' in the update and insert below.
        sql = " SELECT idCompe, idEquipo, idJugador, idTipoJugador " + sCampoC
        sql += " FROM Estadisticas_OD_Jugadores_Partidos"
        sql = sql + " WHERE idCompe = " + Trim(iCom)
        sql = sql + "   AND idEquipo = " + Trim(iEqu)
        ' idTipoJugador is part of the grouping. A player with match rows under two types gives
        ' two groups that share one season row by idJugador. The later group adds its sums to the
        ' row the earlier one inserted.
        sql += " GROUP BY idCompe, idEquipo, idJugador, idTipoJugador"
        Tabla = New DataTable
        Try
            ' crear el dataadapter
            Dim da As OdbcDataAdapter = New OdbcDataAdapter(sql, odbcMysql)
            da.Fill(Tabla)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        ' When a season row already exists for the player, the group's sums are added to it field
        ' by field. Otherwise the group is inserted with its own idTipoJugador.
        For i = 0 To Tabla.Rows.Count - 1
            ' Comprobar si ya existe el registro
            sql = "SELECT * FROM Estadisticas_OD_Jugadores_Acumuladas"
            sql = sql + " WHERE idCompe = " + Trim(iCom)
            sql = sql + "   AND idEquipo    = " + Trim(Tabla.Rows(i).Item("idEquipo"))
            sql = sql + "   AND idJugador   = " + Trim(Tabla.Rows(i).Item("idJugador"))
            Tabla_jug = New DataTable
            Try
                ' crear el dataadapter
                Dim da As OdbcDataAdapter = New OdbcDataAdapter(sql, odbcMysql)
                da.Fill(Tabla_jug)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            ' After the delete above, a season row can already exist only if an earlier group of
            ' the same player inserted it.
            If Tabla_jug.Rows.Count > 0 Then
                ' update estadisticas_general
                sql = "UPDATE  Estadisticas_OD_Jugadores_Acumuladas SET "
                sql = sql + "idCompe=" + Trim(iCom)
                'INICIALMENTE SUMO TODOS LOS CAMPOS NUMERICOS, DESPUES QUITARE LOS EXEPTOS
                For j = 1 To 100
                    ' C002 sums match seconds, so it is turned into whole minutes with integer
                    ' division. 5430 seconds gives 90, and the remaining 30 seconds are dropped.
                    ' The other fields are added as summed.
                    If j = 2 Then
                        sql = sql + ",C" + String.Format("{0:000}", j) + "=C" + String.Format("{0:000}", j) + "+" + Trim(Tabla.Rows(i).Item("C" + String.Format("{0:000}", j)) \ 60)
                    Else
                        sql = sql + ",C" + String.Format("{0:000}", j) + "=C" + String.Format("{0:000}", j) + "+" + Trim(Tabla.Rows(i).Item("C" + String.Format("{0:000}", j)))
                    End If
                Next
                sql = sql + " WHERE idCompe = " + Trim(iCom)
                sql = sql + "   AND idEquipo    = " + Trim(Tabla.Rows(i).Item("idEquipo"))
                sql = sql + "   AND idJugador   = " + Trim(Tabla.Rows(i).Item("idJugador"))
                ' Grabar Estadisticas jugadores
                Tabla_jug = New DataTable
                Try
                    Cmd = New OdbcCommand(sql, odbcMysql)
                    Cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
                    Exit Sub
                End Try
            Else
                'INICIALMENTE SUMO TODOS LOS CAMPOS NUMERICOS, DESPUES QUITARE LOS EXEPTOS
                sql = "INSERT INTO Estadisticas_OD_Jugadores_Acumuladas (" + _
                "idCompe" + _
                ",idEquipo" + _
                ",idJugador" + _
                ",idTipoJugador"
                ' Both branches of this test add the same column name, so the column list is
                ' simply C001 to C100 in order.
                For j = 1 To 100
                    If j = 2 Then
                        sql = sql + ",C" + String.Format("{0:000}", j)
                    Else
                        sql = sql + ",C" + String.Format("{0:000}", j)
                    End If
                Next
                ' The VALUES list follows the same j order as the column list, with C002 divided
                ' by 60 as in the update.
                sql = sql + ") VALUES (" + Trim(iCom) + "," + Trim(Tabla.Rows(i).Item("idEquipo")) + "," + Trim(Tabla.Rows(i).Item("idJugador")) + "," + Trim(Tabla.Rows(i).Item("idTipoJugador"))
                For j = 1 To 100
                    If j = 2 Then
                        sql = sql + "," + Trim((Tabla.Rows(i).Item("C" + String.Format("{0:000}", j)) \ 60))
                    Else
                        sql = sql + "," + Trim(Tabla.Rows(i).Item("C" + String.Format("{0:000}", j)))
                    End If
                Next
                sql = sql + ")"
                ' Grabar Estadisticas jugadores
                Try
                    Cmd = New OdbcCommand(sql, odbcMysql)
                    Cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
                    Exit Sub
                End Try
            End If
            Tabla_jug = Nothing
        Next
        Tabla = Nothing

        ' Sacar la suma de los registros de los equipos
        sCampoC = ""
        For j = 1 To 100
            sCampoC = sCampoC + ",SUM(C" + String.Format("{0:000}", j) + ") as C" + String.Format("{0:000}", j)
        Next

        ' Team sums group the whole competition, so every team with match rows has its season row
        ' recomputed.
        sql = " SELECT idCompe, idEquipo " + sCampoC
        sql += " FROM Estadisticas_OD_Equipos_Partidos"
        sql = sql + " WHERE idCompe = " + Trim(iCom)
        ' The GROUP BY gives one row per team, so each team is written once.
        sql += " GROUP BY idCompe, idEquipo"
        Tabla = New DataTable
        Try
            ' crear el dataadapter
            Dim da As OdbcDataAdapter = New OdbcDataAdapter(sql, odbcMysql)
            da.Fill(Tabla)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For i = 0 To Tabla.Rows.Count - 1
            ' Comprobar si ya existe el registro
            sql = "SELECT * FROM Estadisticas_OD_Equipos_Acumuladas"
            sql = sql + " WHERE idCompe = " + Trim(iCom)
            sql = sql + "   AND idEquipo    = " + Trim(Tabla.Rows(i).Item("idEquipo"))
            Tabla_jug = New DataTable
            Try
                ' crear el dataadapter
                Dim da As OdbcDataAdapter = New OdbcDataAdapter(sql, odbcMysql)
                da.Fill(Tabla_jug)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            ' An existing team season row is replaced with the sums, not added to. C002 keeps its
            ' summed value, without the division by 60 used for players.
            If Tabla_jug.Rows.Count > 0 Then
                ' update estadisticas_general
                sql = "UPDATE  Estadisticas_OD_Equipos_Acumuladas SET "
                sql = sql + "idCompe=" + Trim(iCom)
                For j = 1 To 100
                    sql = sql + ",C" + String.Format("{0:000}", j) + "=" + Trim(Tabla.Rows(i).Item("C" + String.Format("{0:000}", j)))
                Next
                sql = sql + " WHERE idCompe = " + Trim(iCom)
                sql = sql + "   AND idEquipo    = " + Trim(Tabla.Rows(i).Item("idEquipo"))
                Try
                    Cmd = New OdbcCommand(sql, odbcMysql)
                    Cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
                    Exit Sub
                End Try
            Else
                ' A team with no season row yet gets one inserted with the same 100 sums.
                sql = "INSERT INTO Estadisticas_OD_Equipos_Acumuladas (" + _
                "idCompe" + _
                ",idEquipo"
                For j = 1 To 100
                    sql = sql + ",C" + String.Format("{0:000}", j)
                Next
                sql = sql + ") VALUES (" + Trim(iCom) + "," + Trim(Tabla.Rows(i).Item("idEquipo"))
                For j = 1 To 100
                    sql = sql + "," + Trim(Tabla.Rows(i).Item("C" + String.Format("{0:000}", j)))
                Next
                sql = sql + ")"
                Try
                    Cmd = New OdbcCommand(sql, odbcMysql)
                    Cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " + Trim(sql) + ", Err: " + ex.ToString)
                    Exit Sub
                End Try
            End If
            Tabla_jug = Nothing
        Next
        Tabla = Nothing
    End Sub

    ''' <summary>
    ''' Returns True when JugadoresTemporadas has a row for player idJugador in team idEquipo and
    ''' competition idCompe. It returns False when there is no such row or the query fails, after
    ''' showing the error. Comprobar_Nombres_Jugadores calls it once for each candidate player.
    ''' </summary>
    Public Function CheckIfJugadorEnPlantilla(ByVal idCompe As Integer, ByVal idEquipo As Integer, _
                                     ByVal idJugador As Integer) As Boolean
        CheckIfJugadorEnPlantilla = False
        Dim Tabla As DataTable
        Dim sql As String
        sql = "SELECT idJugador FROM JugadoresTemporadas "
        sql = sql + " WHERE idCompe = " + Trim(idCompe)
        sql = sql + " AND idEquipo = " + Trim(idEquipo)
        sql = sql + " AND idJugador = " + Trim(idJugador)
        Tabla = New DataTable
        Try
            ' crear el dataadapter
            Dim da As OdbcDataAdapter = New OdbcDataAdapter(sql, odbcMysql)
            da.Fill(Tabla)
            da.Dispose()
        Catch ex As Exception
            CheckIfJugadorEnPlantilla = False
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Function
        End Try
        ' A single matching row is enough, and duplicate rows give the same result.
        If Tabla.Rows.Count > 0 Then
            CheckIfJugadorEnPlantilla = True
        Else
            CheckIfJugadorEnPlantilla = False
        End If
        Tabla = Nothing

    End Function
End Module

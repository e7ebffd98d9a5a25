''' <summary>
''' Lets an operator load, paste, edit, check and save one team's basketball statistics, with player
''' rows in dgvEST and a team totals row in dgvEST_EQU, either accumulated (iTipoEstadisticas 1) or
''' for one match (2, driven by str_Partido), and then generate ranking and match XML. Choosing a
''' competition loads its Competiciones row into shared variables and fills the team list. Choosing
''' a team resets the grids and disables saving. Data comes from MySQL through btnCargar, or from
''' dgvPASTE, an overlay grid that btnComprobarPegar copies into dgvEST. Saving is enabled only
''' after btnComprobar finds no errors.
''' </summary>
Public Class frmEstadisticas_BC

    Private Sub frmEstadisticas_BC_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.Top = 0
        ' Pins the form to the top and centres it across the working area, e.g. (1920 - 1200) / 2
        ' = 360 for a 1200-pixel-wide form.
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2

        'Proceso de carga del formulario
        Call Sacar_Configuracion_Estadisticas_MySQL()

        ' All three grids get the same player-type headers; dgvAUX is only a helper that
        ' Camnbiar_Filas_Datagrid receives when two rows of dgvEST are swapped.
        Call EST_Sacar_Cabeceras_DataGrid(dgvEST, False, TIPO_JUGADOR)
        Call EST_Sacar_Cabeceras_DataGrid(dgvEST_EQU, False, TIPO_JUGADOR)
        Call EST_Sacar_Cabeceras_DataGrid(dgvAUX, False, TIPO_JUGADOR)
        Call Cargar_Competiciones_Combo(cbCom, CodigoDeporte)

        ' dgvPASTE sits exactly over dgvEST and stays hidden until btnPegar fills it, so pasted
        ' data can be checked in place before it is moved into dgvEST.
        dgvPASTE.Width = dgvEST.Width
        dgvPASTE.Height = dgvEST.Height
        dgvPASTE.Top = dgvEST.Top
        dgvPASTE.Left = dgvEST.Left
        dgvPASTE.Visible = False

        Call Sacar_Maquinas_Transmisor_Combo(cbTrans)

        ' The mode must already be in iTipoEstadisticas when the form loads; it sets the caption,
        ' whether the PB3 match XML button is usable, and what the combined save button says.
        Select Case iTipoEstadisticas
            Case 1 ' Estadisticas de jugadores acumuladas
                Me.Text = "ESTADÍSTICAS ACUMULADAS DE BALONCESTO  "

                btnXmlPB3.Enabled = False
                btnGrabarGenerar.Text = "Grabar y Generar Ranking"

            Case 2 ' Estadisticas de partido
                Me.Text = "ESTADÍSTICAS DE PARTIDO DE BALONCESTO  " + UCase(str_Partido.sLoc) + "  -  " + UCase(str_Partido.sVis)

                ' In match mode the competition of str_Partido is selected automatically; setting
                ' SelectedIndex raises cbCom_SelectedIndexChanged, which loads the competition and
                ' limits the team list to the two match teams. If no item matches, nothing is
                ' selected and the team list stays empty.
                For i As Int16 = 0 To cbCom.Items.Count - 1
                    If cbCom.Items.Item(i).indice = str_Partido.iCom Then
                        cbCom.SelectedIndex = i
                        Exit For
                    End If
                Next

                btnXmlPB3.Enabled = True
                btnGrabarGenerar.Text = "Grabar y Generar PB3 y Ranking"

        End Select
    End Sub
    Private Sub cbCom_RegionChanged(sender As Object, e As EventArgs) Handles cbCom.RegionChanged

    End Sub

    Private Sub cbCom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCom.SelectedIndexChanged

        Dim tablaSQL As DataTable
        Dim strSQL As String

        ' SelectedIndex is -1 when the selection is cleared, and every later step needs a selected
        ' item.
        If cbCom.SelectedIndex < 0 Then Exit Sub

        'Sacamos la competicion que está en BB.DD.
        strSQL = "SELECT * FROM Competiciones"
        ' ODBC binds "?" placeholders by position, so the name given to the parameter below does
        ' not matter, only that it is the first one added.
        strSQL = strSQL + " WHERE idCompe = ?"

        tablaSQL = New DataTable
        Try
            Dim Adaptador As New Odbc.OdbcDataAdapter(strSQL, odbcMysql)
            Adaptador.SelectCommand.Parameters.AddWithValue("@idCompe", Trim(cbCom.SelectedItem.indice))
            Adaptador.Fill(tablaSQL)
            Adaptador.Dispose()
        Catch ex As Exception
            ' On a query failure the shared competition variables and the team list keep their
            ' previous contents.
            MsgBox(", sqltmp = " + strSQL + ". Err: " + ex.ToString)
            Exit Sub
        End Try

        ' If the id is not found, the shared competition variables keep the values of the
        ' previously chosen competition.
        If tablaSQL.Rows.Count > 0 Then
            iTipoCompe = tablaSQL.Rows(0)("idTipoCompe")
            iTipoEquipos = tablaSQL.Rows(0).Item("idTipoEquipo")
            iJornadasCompe = tablaSQL.Rows(0).Item("NJornadas")
            iDivisionCompe = tablaSQL.Rows(0).Item("Division")
            iTipoGestion = tablaSQL.Rows(0).Item("opcAgencia")
            sFecIniCompe = tablaSQL.Rows(0).Item("FechaInicio")
            sFecFinCompe = tablaSQL.Rows(0).Item("FechaFin")
        End If
        tablaSQL = Nothing

        iCompe_ACTIVA = cbCom.SelectedItem.indice
        ' The padded text form of the id has five digits, e.g. 42 gives "00042".
        sCompe_ACTIVA = String.Format("{0:00000}", cbCom.SelectedItem.indice)

        'Cargamos los equipos
        cbEqu.SelectedIndex = -1
        cbEqu.Text = ""

        ' Accumulated mode lists every team of the competition; match mode offers only the home
        ' and away teams, using the ids stored in str_Partido.
        Select Case iTipoEstadisticas
            Case 1
                Call Cargar_Equipos_Competicion_Combo(cbEqu, cbCom.SelectedItem.indice)
            Case 2 ' Estadisticas de partido
                cbEqu.Items.Clear()
                cbEqu.Items.Add(New addLista(Trim(str_Partido.sLoc), str_Partido.iLoc, 0))
                cbEqu.Items.Add(New addLista(Trim(str_Partido.sVis), str_Partido.iVis, 0))
        End Select

        ' Reset before the web configuration is read; btnPegar is enabled below only if
        ' bConfig_Paste is True once that call returns.
        bConfig_Paste = False

        ' The checkboxes are passed in and then set again from sParam_WEB(0), so their final state
        ' always comes from that first configuration entry.
        Call Sacar_Configuracion_Estadisticas_WEB_MySQL(cbCom.SelectedItem.indice2, chkTotales, chkDesplazar, chkDatosEqu)


        chkTotales.Checked = sParam_WEB(0).bTotales
        chkDesplazar.Checked = sParam_WEB(0).bDesplazar
        chkDatosEqu.Checked = sParam_WEB(0).bDatosEqu
        ' txtDesplazar holds how many columns btnPegar shifts the last pasted row when
        ' chkDesplazar is on.
        txtDesplazar.Text = Trim(sParam_WEB(0).iDesplazarNro)

        ' Headers are set up again after the competition change so the grids match the newly
        ' loaded configuration.
        Call EST_Sacar_Cabeceras_DataGrid(dgvEST, False, TIPO_JUGADOR)
        Call EST_Sacar_Cabeceras_DataGrid(dgvEST_EQU, False, TIPO_JUGADOR)
        Call EST_Sacar_Cabeceras_DataGrid(dgvAUX, False, TIPO_JUGADOR)

        btnPegar.Enabled = False
        If bConfig_Paste Then btnPegar.Enabled = True

    End Sub

    Sub EST_Sacar_Cabeceras_DataGrid_array(ByVal kk As Array)

        For i As Int16 = 0 To 99
        Next

    End Sub
    ''' <summary>
    ''' Changing team resets the grids, and resets the paste grid only when pasting is configured
    ''' for this competition.
    ''' </summary>
    Private Sub cbEqu_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbEqu.SelectedIndexChanged

        Call EST_Sacar_Cabeceras_DataGrid(dgvEST, False, TIPO_JUGADOR)
        Call EST_Sacar_Cabeceras_DataGrid(dgvEST_EQU, False, TIPO_JUGADOR)

        If bConfig_Paste Then
            Call EST_Sacar_Cabeceras_DataGrid(dgvPASTE, True, TIPO_JUGADOR)
        End If

        'Funcion para saber el nro de partidos jugados del equipo
        If cbEqu.SelectedIndex >= 0 Then
            ' Kept in NumeroPartidosJugados because EstadisticasEquipoSumando writes it into the
            ' team row instead of a summed value.
            NumeroPartidosJugados = GetPartidosJugados(iCompe_ACTIVA, cbEqu.SelectedItem.indice)
        End If

        ' Saving is disabled until btnComprobar checks the data of the newly chosen team.
        btnGrabar.Enabled = False
        btnGrabarGenerar.Enabled = False

    End Sub

    Private Sub CheckVisible_CheckedChanged(sender As Object, e As EventArgs) Handles CheckVisible.CheckedChanged

        If CheckVisible.Checked = True Then
            dgvPASTE.Visible = True
        Else
            dgvPASTE.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Loading from the database discards any pasted data and disables copying it over, because
    ''' dgvEST is about to be refilled.
    ''' </summary>
    Private Sub btnCargar_Click(sender As Object, e As EventArgs) Handles btnCargar.Click

        dgvPASTE.Visible = False
        dgvPASTE.Rows.Clear()
        btnComprobarPegar.Enabled = False

        'Controles
        If cbEqu.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UN EQUIPO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        Call EST_Sacar_Cabeceras_DataGrid(dgvEST, False, TIPO_JUGADOR)

        ' The statistics routine is called with 0 first; its returned value goes to the roster
        ' load. It is called again with -1 once the roster rows are in the grid, and the team
        ' totals are loaded last.
        Dim numPartidos As String = Sacar_Estadisticas_Equipos_Jugadores_MySQL(dgvEST, cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, 0, TIPO_JUGADOR)
        Call Sacar_Equipos_Jugadores_MySQL(dgvEST, cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, numPartidos, 0)

        Call Sacar_Estadisticas_Equipos_Jugadores_MySQL(dgvEST, cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, -1, TIPO_JUGADOR)
        Call Sacar_Estadisticas_Equipos_MySQL(dgvEST_EQU, cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, 0, 0)

    End Sub
    ''' <summary>
    ''' The check is refused while the paste overlay is visible, since pasted values are not yet in
    ''' dgvEST and would not be checked.
    ''' </summary>
    Private Sub btnComprobar_Click(sender As Object, e As EventArgs) Handles btnComprobar.Click

        Dim error_sw As Boolean

        If dgvPASTE.Visible = True Then
            MsgBox("DEBE DE 'ASIGNAR / COMPROBAR' LOS DATOS PEGADOS", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If cbEqu.SelectedIndex < 0 Then
            MsgBox("DEBE SELECCIONAR UN EQUIPO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        error_sw = Comprobar_Estadisticas_Jugadores_BC(dgvEST, dgvEST_EQU, 0, cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice)

        dgvEST.ClearSelection()
        dgvEST_EQU.ClearSelection()

        btnGrabar.Enabled = False
        btnGrabarGenerar.Enabled = False

        ' The save buttons are enabled only when the check returns False, i.e. when no errors were
        ' found.
        If Not error_sw Then
            btnGrabar.Enabled = True
            btnGrabarGenerar.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Returns True when any error was found. Before checking, it normalises numeric cells and
    ''' resets cell colours; failing cells are painted red with white text. Checks run in order
    ''' (shot points per player, team points, five starters in match mode, team games played, player
    ''' identification) and stop at the first failing group.
    ''' </summary>
    Public Function Comprobar_Estadisticas_Jugadores_BC(ByVal dataGrid As DataGridView, ByVal dataGrid_EQU As DataGridView, ByVal idTipoJugador As Int16, ByVal idCompe As Integer, ByVal iEqu As Integer) As Boolean
        'dataGrid       : es donde estan los datos a comprobar
        'dataGrid_EQU   : donde estan las columnas de los totales de equipo
        'idTipoJugador  : que tipo de jugador 0 -> Jugador  1->cabeza de cartel

        'Funcion para comprobar las estadisticas de jugadores
        Dim reStricPartido As Int16
        Dim contTit As Int16
        Dim casillaMinutos As Int16
        Dim casillaMinutos_euro As Int16
        Dim casillasMinJD As Int16
        Dim casillaPuntos As Int16
        Dim casillaTitular As Int16
        Dim error_sw As Int16
        Dim iCol As Int16
        Dim iRow As Int16
        Dim iTotPuntos As Int16
        Dim sValorCas As String
        Dim iTipoCasillaConfig As Int16
        Dim sValorCas_EQU As String
        Dim iTipoCasillaConfig_equ As Int16

        'Controles carácteres extraños
        For iRow = 0 To dataGrid.RowCount - 1
            ' Only columns 0 to 98 are checked; column 99 holds the player id (or negated team id)
            ' that Identificar_Nombre_Jugador and btnAddDatosEquipo write, which is not a
            ' statistic.
            For iCol = 0 To 98
                dataGrid.Item(iCol, iRow).Style.BackColor = Color.White
                dataGrid.Item(iCol, iRow).Style.ForeColor = Color.Black

                iTipoCasillaConfig = t_Columnas_Config(iCol, idTipoJugador).TipoCampo

                ' Cells in columns configured with TipoCampo 1 or 3 that are empty, "-" or "DNP"
                ' become "0", so the CShort conversions below do not meet those values.
                If iTipoCasillaConfig = 1 OrElse iTipoCasillaConfig = 3 Then
                    sValorCas = Trim(dataGrid.Item(iCol, iRow).Value)
                    If sValorCas = "" OrElse sValorCas = "-" OrElse sValorCas = "DNP" Then
                        dataGrid.Item(iCol, iRow).Value = "0"
                    End If
                End If
            Next
        Next

        For iRow = 0 To dataGrid_EQU.RowCount - 1
            For iCol = 0 To 98
                dataGrid_EQU.Item(iCol, iRow).Style.BackColor = Color.White
                dataGrid_EQU.Item(iCol, iRow).Style.ForeColor = Color.Black

                ' The team grid is normalised with the same column configuration as the player
                ' grid, so its column positions must match.
                iTipoCasillaConfig_equ = t_Columnas_Config(iCol, idTipoJugador).TipoCampo

                If iTipoCasillaConfig_equ = 1 OrElse iTipoCasillaConfig_equ = 3 Then
                    sValorCas_EQU = Trim(dataGrid_EQU.Item(iCol, iRow).Value)

                    If sValorCas_EQU = "" OrElse sValorCas_EQU = "-" OrElse sValorCas_EQU = "DNP" Then
                        dataGrid_EQU.Item(iCol, iRow).Value = "0"
                    End If
                End If
            Next
        Next

        'Buscamos las columnas que nos interesan
        casillaPuntos = Buscar_Columna_Configuracion("C006", idTipoJugador)
        casillasMinJD = Buscar_Columna_Configuracion("C004", idTipoJugador)
        casillaTitular = Buscar_Columna_Configuracion("C008", idTipoJugador)

        casillaMinutos_euro = Buscar_Columna_Configuracion("C019", idTipoJugador)

        'Verificamos que la suma de los puntos de los jugadores coinciden con la suma de los puntos de los equipos
        If chkTotales.CheckState = CheckState.Checked Then
            Dim suma_puntos As Int16
            iTotPuntos = 0

            For iRow = 0 To dataGrid.RowCount - 1

                suma_puntos = 0
                ' Each row's total is value(C006)*3 + value(C004)*2 + value(C008)*1 and must equal
                ' value(C019); e.g. 2, 5 and 4 give 6 + 10 + 4 = 20, so C019 must read 20. Text
                ' that is not a number in these cells makes CShort throw.
                suma_puntos = suma_puntos + CShort(Trim(dataGrid.Item(casillaPuntos, iRow).Value)) * 3
                suma_puntos = suma_puntos + CShort(Trim(dataGrid.Item(casillasMinJD, iRow).Value)) * 2
                suma_puntos = suma_puntos + CShort(Trim(dataGrid.Item(casillaTitular, iRow).Value)) * 1

                ' Every row is checked before reporting, so all mismatching rows are marked red at
                ' once.
                If suma_puntos <> CShort(dataGrid.Item(casillaMinutos_euro, iRow).Value) Then
                    dataGrid.Item(casillaMinutos_euro, iRow).Style.BackColor = Color.Red
                    dataGrid.Item(casillaMinutos_euro, iRow).Style.ForeColor = Color.White
                    error_sw = True
                End If

                iTotPuntos = iTotPuntos + suma_puntos
            Next

            ' The team total comparison runs only when every player row matched its own total.
            If error_sw = True Then
                MsgBox("LOS PUNTOS DE LOS JUGADORES EN ROJO NO COINCIDE CON LA SUMA DE LOS TIROS ", MsgBoxStyle.Exclamation, "")
                Comprobar_Estadisticas_Jugadores_BC = error_sw
                Exit Function
            End If

            ' The summed player totals must equal C019 in row 0 of the team grid; the message
            ' shows the computed figure so the operator can correct either side.
            If iTotPuntos <> CShort(dataGrid_EQU.Item(casillaMinutos_euro, 0).Value) Then
                dataGrid_EQU.Item(casillaMinutos_euro, 0).Style.BackColor = Color.Red
                dataGrid_EQU.Item(casillaMinutos_euro, 0).Style.ForeColor = Color.White
                MsgBox("LA SUMA DE LOS PUNTOS DE LOS JUGADORES NO COINCIDE CON LOS PUNTOS DEL EQUIPO" + vbCr + vbCr + "PUNTOS TOTALES CALCULADOS DEL EQUIPO " + Trim(iTotPuntos), MsgBoxStyle.Exclamation, "")
                error_sw = True
                Comprobar_Estadisticas_Jugadores_BC = error_sw
                Exit Function
            End If
        End If


        'Contamos cuantos han empezado de titular
        contTit = 0

        Select Case iTipoEstadisticas
            Case 2 ' Estadisticas de partido
                casillaMinutos = Buscar_Columna_Configuracion("C003", idTipoJugador)

                For iRow = 0 To dataGrid.RowCount - 1
                    ' InStr is 1-based and returns 0 when there is no comma; e.g. "1,5" gives 2,
                    ' and Mid(value, 1, 1) leaves "1". Values without a comma stay unchanged.
                    reStricPartido = InStr(dataGrid.Item(casillaMinutos, iRow).Value, ",")
                    If reStricPartido > 0 Then dataGrid.Item(casillaMinutos, iRow).Value = Mid(dataGrid.Item(casillaMinutos, iRow).Value, 1, reStricPartido - 1)

                    ' In match mode a row counts as a starter when this cleaned C003 cell is
                    ' exactly "1".
                    If dataGrid.Item(casillaMinutos, iRow).Value = "1" Then contTit = contTit + 1
                Next
                ' Exactly five starters are required; four or six both fail.
                If contTit <> 5 Then
                    MsgBox("DEBE DE METER 5 TITULARES. HA METIDO " + Trim(contTit), MsgBoxStyle.Exclamation, "")
                    error_sw = True
                    Comprobar_Estadisticas_Jugadores_BC = error_sw
                    Exit Function
                End If
            ' Accumulated statistics only strip the comma part and have no starter rule.
            Case Else
                casillaMinutos = Buscar_Columna_Configuracion("C003", idTipoJugador)
                For iRow = 0 To dataGrid.RowCount - 1
                    reStricPartido = InStr(dataGrid.Item(casillaMinutos, iRow).Value, ",")
                    If reStricPartido > 0 Then dataGrid.Item(casillaMinutos, iRow).Value = Mid(dataGrid.Item(casillaMinutos, iRow).Value, 1, reStricPartido - 1)
                Next
        End Select

        'Comprobamos que se han indicado los partidos jugados del equipo
        If chkTotales.CheckState = CheckState.Checked Then
            Dim casillaPartidos As Int16 = Buscar_Columna_Configuracion("C001", idTipoJugador)

            ' Compared as text with "0"; an empty cell also ends up as "0" because of the
            ' normalisation above, if C001 has TipoCampo 1 or 3.
            If dataGrid_EQU.Item(casillaPartidos, 0).Value = "0" Then
                MsgBox("DEBE DE INDICAR EL NÚMERO DE PARTIDOS JUGADOS DEL EQUIPO", MsgBoxStyle.Exclamation, "")
                dataGrid_EQU.Item(casillaPartidos, 0).Style.BackColor = Color.Red
                dataGrid_EQU.Item(casillaPartidos, 0).Style.ForeColor = Color.White
                error_sw = True
                Comprobar_Estadisticas_Jugadores_BC = error_sw
                Exit Function
            End If
        End If

        ' Runs only when all earlier checks passed, and its result becomes the return value.
        error_sw = Comprobar_Nombres_Jugadores(dataGrid, idCompe, iEqu, idTipoJugador)

        If error_sw = True Then MsgBox("IDENTIFICAR LOS JUGADORES MARCADOS EN ROJO", MsgBoxStyle.Exclamation, "")

        Comprobar_Estadisticas_Jugadores_BC = error_sw

    End Function

    ''' <summary>
    ''' In accumulated mode the team row is saved only when totals are in use. In match mode it is
    ''' always saved, and Sumar_Estadisticas_MySQL runs afterwards only when totals are in use.
    ''' </summary>
    Private Sub btnGrabar_Click(sender As Object, e As EventArgs) Handles btnGrabar.Click

        Select Case iTipoEstadisticas
            Case 1 'acumuladas
                If chkTotales.CheckState = CheckState.Checked Then
                    Call Grabar_Estadisticas_MySQL(cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, dgvEST, Nothing, dgvEST_EQU, Nothing)
                Else
                    Call Grabar_Estadisticas_MySQL(cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, dgvEST, Nothing, Nothing, Nothing)
                End If
            Case 2 'partido
                Call Grabar_Estadisticas_MySQL(cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, dgvEST, Nothing, dgvEST_EQU, Nothing)
                If chkTotales.CheckState = CheckState.Checked Then
                    Call Sumar_Estadisticas_MySQL(cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, dgvEST, Nothing, dgvEST_EQU, Nothing)
                End If
        End Select

        MsgBox("ESTADÍSTICAS GRABADAS", MsgBoxStyle.Information, "")

    End Sub
    ''' <summary>
    ''' Writes the data like btnGrabar, then generates XML and shows the text returned by the XML
    ''' routines. In match mode Sumar_Estadisticas_MySQL runs whether or not totals are checked.
    ''' </summary>
    Private Sub btnGrabarGenerar_Click(sender As Object, e As EventArgs) Handles btnGrabarGenerar.Click

        Dim Listado As String

        Listado = ""

        'Controles
        If cbTrans.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UNA MÁQUINA DONDE ESTÉ EL TRANSMISOR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        Select Case iTipoEstadisticas
            Case 1 'acumuladas
                If chkTotales.CheckState = CheckState.Checked Then
                    Call Grabar_Estadisticas_MySQL(cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, dgvEST, Nothing, dgvEST_EQU, Nothing)
                Else
                    Call Grabar_Estadisticas_MySQL(cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, dgvEST, Nothing, Nothing, Nothing)
                End If

                Listado = Sacar_Xml_Ranking(cbCom.SelectedItem.indice)

            Case 2 'partido
                Call Grabar_Estadisticas_MySQL(cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, dgvEST, Nothing, dgvEST_EQU, Nothing)
                Call Sumar_Estadisticas_MySQL(cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, dgvEST, Nothing, dgvEST_EQU, Nothing)

                ' bLoc and bVis remember, in str_Partido, which match teams have been saved. Once
                ' both flags are True, the match XML is generated together with the ranking; until
                ' then only the ranking is produced.
                If str_Partido.iLoc = cbEqu.SelectedItem.indice Then str_Partido.bLoc = True
                If str_Partido.iVis = cbEqu.SelectedItem.indice Then str_Partido.bVis = True

                If str_Partido.bLoc And str_Partido.bVis Then
                    Listado = Sacar_Xml_Partido()
                    Listado = Listado + vbCr + vbCr + Sacar_Xml_Ranking(cbCom.SelectedItem.indice)
                Else
                    Listado = Sacar_Xml_Ranking(cbCom.SelectedItem.indice)
                End If

        End Select

        Me.Cursor = Cursors.Default

        MsgBox("ESTADÍSTICAS GRABADAS y RANKINGS GENERADOS" + vbCr + vbCr + Listado, MsgBoxStyle.Information, "")

    End Sub
    Private Sub dgvAUX_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvAUX.CellContentClick

    End Sub
    ''' <summary>
    ''' Handling DataError keeps the DataGridView from showing its default error dialog for values
    ''' it cannot convert.
    ''' </summary>
    Private Sub dgvAUX_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvAUX.DataError
        Dim context As DataGridViewDataErrorContexts = e.Context
    End Sub
    Private Sub dgvEST_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvEST.DataError
        Dim context As DataGridViewDataErrorContexts = e.Context
    End Sub
    ''' <summary>
    ''' Regenerates only the ranking XML for the selected competition without saving anything.
    ''' </summary>
    Private Sub btnXml_Click(sender As Object, e As EventArgs) Handles btnXml.Click

        Dim Listado As String

        'Controles
        If cbCom.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA COMPETICIÓN", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If cbTrans.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UNA MÁQUINA DONDE ESTÉ EL TRANSMISOR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        Listado = Sacar_Xml_Ranking(cbCom.SelectedItem.indice)

        Me.Cursor = Cursors.Default

        MsgBox(Listado, MsgBoxStyle.Information, "")


    End Sub
    Private Sub btnPegar_Click(sender As Object, e As EventArgs) Handles btnPegar.Click

        Call EST_Sacar_Cabeceras_DataGrid(dgvPASTE, True, TIPO_JUGADOR)

        Call Pegar_Datos_Web_Datagrid(dgvPASTE)

        ' The shift defaults to one column when txtDesplazar is empty or not numeric.
        Dim nDesplazar As Int16 = 1
        If Trim(txtDesplazar.Text) <> "" Then
            If IsNumeric(txtDesplazar.Text) Then
                nDesplazar = Trim(txtDesplazar.Text)
            End If
        End If

        ' Only the last pasted row is shifted. Each pass moves every cell one column right and
        ' drops the rightmost value; afterwards the first nDesplazar cells are blanked, e.g.
        ' A,B,C,D shifted by 1 becomes "",A,B,C.
        If chkDesplazar.Checked Then
            If dgvPASTE.ColumnCount > 0 Then
                For i = 1 To nDesplazar
                    For kk As Int16 = dgvPASTE.ColumnCount - 1 To 1 Step -1
                        dgvPASTE(kk, dgvPASTE.RowCount - 1).Value = dgvPASTE(kk - 1, dgvPASTE.RowCount - 1).Value
                    Next
                Next

                For kk As Int16 = 0 To nDesplazar - 1
                    dgvPASTE(kk, dgvPASTE.RowCount - 1).Value = ""
                Next
            End If
        End If

        ' Brought to the front so the overlay covers dgvEST; saving stays blocked by the
        ' visibility checks until the data is copied across.
        dgvPASTE.BringToFront()

        dgvPASTE.Visible = True
        btnComprobarPegar.Enabled = True

    End Sub
    Private Sub btnComprobarPegar_Click(sender As Object, e As EventArgs) Handles btnComprobarPegar.Click
        ' Copies the checked paste grid into the player and team grids; chkTotales tells it
        ' whether the team totals are in use.
        Call Rellenar_Datagrid_Estadisticas(dgvPASTE, dgvEST, dgvEST_EQU, chkTotales.Checked)
    End Sub
    Private Sub btnAddJugador_Click(sender As Object, e As EventArgs) Handles btnAddJugador.Click

        Dim iColJugador As Int16

        ' Rows cannot be added while pasted data is pending, since copying it across would refill
        ' dgvEST.
        If dgvPASTE.Visible = True Then
            MsgBox("DEBE DE 'ASIGNAR / COMPROBAR' LOS DATOS PEGADOS", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        iColJugador = Buscar_Columna_Configuracion("NombreJugador", TIPO_JUGADOR)

        If cbEqu.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UN EQUIPO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        dgvEST.Rows.Add()

        ' Columns 0 and 1 are the cells that move a row up or down when clicked (see
        ' dgvEST_CellClick), so every new row needs its markers set.
        Call Poner_Flechas_Arriba(dgvEST, 0, dgvEST.Rows.Count - 1)
        Call Poner_Flechas_Abajo(dgvEST, 1, dgvEST.Rows.Count - 1)

        ' A placeholder name that must be replaced through Identificar_Nombre_Jugador before the
        ' name check passes.
        dgvEST.Item(iColJugador, dgvEST.Rows.Count - 1).Value = "Nombre de Jugador"
    End Sub

    Private Sub btnAddDatosEquipo_Click(sender As Object, e As EventArgs) Handles btnAddDatosEquipo.Click

        Dim iColJugador As Int16

        If dgvPASTE.Visible = True Then
            MsgBox("DEBE DE 'ASIGNAR / COMPROBAR' LOS DATOS PEGADOS", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        iColJugador = Buscar_Columna_Configuracion("NombreJugador", TIPO_JUGADOR)

        If cbEqu.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UN EQUIPO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        dgvEST.Rows.Add()

        Call Poner_Flechas_Arriba(dgvEST, 0, dgvEST.Rows.Count - 1)
        Call Poner_Flechas_Abajo(dgvEST, 1, dgvEST.Rows.Count - 1)

        dgvEST.Item(iColJugador, dgvEST.Rows.Count - 1).Value = "Datos de Equipo"
        ' Column 99 gets the team id negated as text, e.g. team 37 gives "-37", marking this row
        ' as team data rather than a player.
        dgvEST.Item(99, dgvEST.Rows.Count - 1).Value = Trim(cbEqu.SelectedItem.indice * -1)
    End Sub
    ''' <summary>
    ''' Column 0 swaps the row with the one above, column 1 with the one below, using dgvAUX as
    ''' helper storage; the name column opens the player lookup. If the name column were 0 or 1, the
    ''' move cases would win because they are matched first.
    ''' </summary>
    Private Sub dgvEST_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvEST.CellClick

        Dim iRowJugador As Int16
        Dim iColJugador As Int16
        Dim iCel As Int16

        'Controles
        If dgvEST.CurrentCell Is Nothing Then Exit Sub
        iRowJugador = dgvEST.CurrentCell.RowIndex
        iCel = dgvEST.CurrentCell.ColumnIndex

        ' Stored in the shared variable so the context menu handlers and the lookup act on the row
        ' that was clicked.
        varibles_Publices.iRowJugador = iRowJugador

        'Buscamos la columna del nombre de jugador
        iColJugador = Buscar_Columna_Configuracion("NombreJugador", TIPO_JUGADOR)

        Select Case iCel
            Case 0
                If iRowJugador <= 0 Then
                    MsgBox("ESTA LÍNEA NO SE PUEDE SUBIR", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If
                Call Camnbiar_Filas_Datagrid(dgvEST, dgvAUX, iRowJugador - 1, iRowJugador)

            Case 1
                If iRowJugador >= dgvEST.RowCount - 1 Then
                    MsgBox("ESTA LÍNEA NO SE PUEDE BAJAR", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If
                Call Camnbiar_Filas_Datagrid(dgvEST, dgvAUX, iRowJugador, iRowJugador + 1)

            Case iColJugador
                Call Identificar_Nombre_Jugador(varibles_Publices.iRowJugador, iColJugador)

        End Select
    End Sub

    Private Sub dgvEST_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvEST.CellContentClick

    End Sub
    Private Sub dgvEST_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvEST.CellMouseDown

        ' For columns 0 to 5 the clicked cell is selected and a new context menu is built on each
        ' press, freeing the previous one.
        If e.RowIndex >= 0 Then
            Select Case e.ColumnIndex
                Case 0 To 5

                    varibles_Publices.iRowJugador = e.RowIndex
                    dgvEST.CurrentCell = dgvEST.Rows(e.RowIndex).Cells(e.ColumnIndex) 'selecciona la celda
                    dgvEST.Item(e.ColumnIndex, e.RowIndex).Selected = True 'selecciona la celda

                    If dgvEST.ContextMenuStrip IsNot Nothing Then dgvEST.ContextMenuStrip.Dispose()
                    varibles_Publices.MenuStripDGV = New ContextMenuStrip
                    varibles_Publices.MenuStripDGV.Items.Add("Eliminar fila  ", frmMenu.ImageList2.Images(0), AddressOf DGV_EliminarFila)
                    varibles_Publices.MenuStripDGV.Items.Add("Buscar Corredor", frmMenu.ImageList2.Images(1), AddressOf DGV_BuscarJugador)

                    dgvEST.ContextMenuStrip = varibles_Publices.MenuStripDGV

            End Select
        End If

    End Sub
    Private Sub DGV_EliminarFila()
        SiNo = MsgBox("SE VA A ELIMINAR ESTA FILA" + vbCr + vbCr + "¿ ESTAS SEGURO ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)

        ' Any answer other than No removes the row.
        If SiNo <> vbNo Then
            dgvEST.Rows.RemoveAt(iRowJugador)
        End If

    End Sub
    Private Sub DGV_BuscarJugador()

        Dim iColJugador As Int16

        'Buscamos la columna del nombre de jugador
        iColJugador = Buscar_Columna_Configuracion("NombreJugador", TIPO_JUGADOR)

        Call Identificar_Nombre_Jugador(varibles_Publices.iRowJugador, iColJugador)

    End Sub

    ''' <summary>
    ''' Passes the current name, team id and team name to frmJugadoresEQU through shared variables
    ''' and shows it modally. After it closes, iNidJugador = -1 means no player was chosen;
    ''' otherwise the returned name goes into the name column and the id into column 99.
    ''' </summary>
    Public Sub Identificar_Nombre_Jugador(ByVal iRow As Int16, ByVal iColJug As Int16)

        iColJugador = iColJug

        'Recuperamos el apellido y nombre
        sNomJugador = dgvEST.Item(iColJug, iRow).Value

        ' Si es una estadisticas de partido extraeremos los jugadores del equipo
        iEquJugador = cbEqu.SelectedItem.indice
        sEquJugador = cbEqu.SelectedItem.nombre

        Dim FormJugdores As New frmJugadoresEQU
        FormJugdores.ShowDialog()
        FormJugdores.Dispose()

        'pasamos los datos al formulario 
        If iNidJugador <> -1 Then
            dgvEST.Item(iColJugador, iRow).Value = Trim(sNomJugador)
            dgvEST.Item(99, iRow).Value = Trim(iNidJugador)
        End If

    End Sub

    ''' <summary>
    ''' Generates only the match XML; the button is enabled only in match mode when the form loads.
    ''' </summary>
    Private Sub btnXmlPB3_Click(sender As Object, e As EventArgs) Handles btnXmlPB3.Click

        Dim Listado As String

        'Controles
        If cbCom.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA COMPETICIÓN", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If cbTrans.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UNA MÁQUINA DONDE ESTÉ EL TRANSMISOR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        Listado = Sacar_Xml_Partido()

        MsgBox(Listado, MsgBoxStyle.Information, "")

    End Sub

    Private Sub btnCambiarCols_Click(sender As Object, e As EventArgs) Handles btnCambiarCols.Click
        Dim Aux_RBO As String

        ' Swaps the contents of columns 13 and 14 in every player row, then rebuilds the team
        ' totals from the new values.
        For iRow As Int16 = 0 To dgvEST.RowCount - 1

            Aux_RBO = dgvEST.Item(13, iRow).Value
            dgvEST.Item(13, iRow).Value = dgvEST.Item(14, iRow).Value
            dgvEST.Item(14, iRow).Value = Aux_RBO

        Next iRow

        EstadisticasEquipoSumando()

    End Sub

    ''' <summary>
    ''' Rebuilds row 0 of dgvEST_EQU from the player rows: columns 3 to 5 are zeroed, and columns 6
    ''' to 21 get the sum of each column's numeric values, skipping anything else; e.g. "10", "DNP",
    ''' "7" give 17. Column 3 then gets the stored games-played count.
    ''' </summary>
    Private Sub EstadisticasEquipoSumando()
        Dim Suma_Calc As Integer

        dgvEST_EQU.Item(5, 0).Value = "0"
        dgvEST_EQU.Item(4, 0).Value = "0"
        dgvEST_EQU.Item(3, 0).Value = "0"

        For iColTmp As Int16 = 6 To 21
            Suma_Calc = 0
            For iRowTmp As Int16 = 0 To dgvEST.RowCount - 1
                Dim columna As String = dgvEST.Item(iColTmp, iRowTmp).Value

                If IsNumeric(columna) Then
                    Suma_Calc = Suma_Calc + CInt(columna)
                End If
            Next iRowTmp

            dgvEST_EQU.Item(iColTmp, 0).Value = Trim(Suma_Calc)

        Next iColTmp

        'Aqui actualizamos el numero de partidos jugados, porque si hemos cargado dos lo doblaria
        dgvEST_EQU.Item(3, 0).Value = Trim(NumeroPartidosJugados)

    End Sub

    Private Sub cbTrans_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbTrans.SelectedIndexChanged


        ' Clearing the selection only shows a warning and leaves the previous transmitter settings
        ' in place.
        If cbTrans.SelectedIndex = -1 Then
            MsgBox("DEBE INDICAR EN QUE MÁQUINA SE ENCUENTRA EL TRANSMISOR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        Dim unidadonline As String = cbTrans.SelectedItem.indice2

        Unidad_OnLine = cbTrans.SelectedItem.indice2


        ' A remote transmitter (indice2 contains "REMOTO", any case) sets Unidad_OnLine to the
        ' current millisecond modulo 100 as text, e.g. 347 ms gives "47". Otherwise the path form
        ' is used, and when indice2 contains this computer's name, the drive becomes "c:".
        If InStr(UCase(unidadonline), "REMOTO") > 0 Then
            DirectorioOnline = "REMOTO"

            Unidad_OnLine = Trim(My.Computer.Clock.LocalTime.Millisecond Mod 100)

        Else
            DirectorioOnline = "\Drasara\Online\"

            Dim MiNombre As String = My.Computer.Name
            If InStr(UCase(Unidad_OnLine), UCase(MiNombre)) > 0 Then Unidad_OnLine = "c:"
        End If

    End Sub
End Class

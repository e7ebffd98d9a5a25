' Loads, edits, pastes, checks and saves handball statistics for one competition and team, kept in
' four grids: players, goalkeepers, and the team totals for each. `iTipoEstadisticas` picks the
' mode: 1 is accumulated statistics for any team in the competition, and 2 is a single match
' between `str_Partido`'s home and away teams. Control flows in this order: choosing a competition
' fills shared globals and the web-paste settings, choosing a team resets the grids, then Cargar
' or the paste buttons fill them. Comprobar checks the totals and works out conceded goals, and
' only a clean Comprobar run enables the save buttons. Much of the state is shared through
' module-level globals such as `sParam_WEB`, `bConfig_Paste`, `str_Partido` and the `iNidJugador`
' / `sNomJugador` pair read back from the player picker.
Imports System.Data.Odbc
Public Class frmEstadisticas_BM

    ''' <summary>
    ''' Sets up the form before any user action: it builds the column headers of every grid, fills
    ''' the competition and transmitter combos, and stacks both paste grids hidden exactly over
    ''' `dgvEST` so a paste later appears in the same place. Headers must be built before the
    ''' competition combo is selected, because selecting it in match mode fires the competition
    ''' handler at once, and that handler works on these grids.
    ''' </summary>
    Private Sub frmEstadisticas_BM_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Rectangulo As System.Drawing.Rectangle

        Me.Top = 0
        Rectangulo = Screen.PrimaryScreen.WorkingArea
        ' Centres the form horizontally while keeping it at the top; for example, a working area
        ' 1920 wide and a form 1200 wide give `Left` = 360.
        Me.Left = (Rectangulo.Width - Me.Width) / 2

        Sacar_Configuracion_Estadisticas_MySQL()

        EST_Sacar_Cabeceras_DataGrid(dgvEST, False, TIPO_JUGADOR)
        EST_Sacar_Cabeceras_DataGrid(dgvEST_POR, False, TIPO_PORTERO)

        EST_Sacar_Cabeceras_DataGrid(dgvEST_EQU, False, TIPO_JUGADOR)
        EST_Sacar_Cabeceras_DataGrid(dgvEST_EQU_POR, False, TIPO_PORTERO)

        EST_Sacar_Cabeceras_DataGrid(dgvAUX, False, TIPO_JUGADOR)

        Cargar_Competiciones_Combo(cbCom, CodigoDeporte)


        ' Both paste grids take `dgvEST`'s size and position, so when `BringToFront` shows one
        ' later it covers the main player grid completely.
        dgvPASTE.Width = dgvEST.Width
        dgvPASTE.Height = dgvEST.Height
        dgvPASTE.Top = dgvEST.Top
        dgvPASTE.Left = dgvEST.Left
        dgvPASTE.Visible = False

        dgvPASTE_POR.Width = dgvEST.Width
        dgvPASTE_POR.Height = dgvEST.Height
        dgvPASTE_POR.Top = dgvEST.Top
        dgvPASTE_POR.Left = dgvEST.Left
        dgvPASTE_POR.Visible = False

        Sacar_Maquinas_Transmisor_Combo(cbTrans)

        ' Match mode titles the form with both team names and preselects the match's competition;
        ' accumulated mode turns off the single-match XML button, which has no match to describe.
        Select Case iTipoEstadisticas
            Case 2 ' partido
                Me.Text = "ESTADÍSTICAS DE PARTIDO DE BALONMANO " & UCase(str_Partido.sLoc) & _
                    "  -  " & UCase(str_Partido.sVis)
                Dim i As Int16
                ' Assigning `SelectedIndex` raises `cbCom_SelectedIndexChanged`, so this loop also
                ' loads the competition settings and fills the team combo with the two match
                ' teams. If no item's `indice` equals `str_Partido.iCom`, nothing is selected and
                ' the user must pick a competition by hand.
                For i = 0 To cbCom.Items.Count - 1
                    If cbCom.Items(i).indice = str_Partido.iCom Then
                        cbCom.SelectedIndex = i
                        Exit For
                    End If
                Next
            Case 1
                Me.Text = "ESTADÍSTICAS ACUMULADAS DE BALONMANO  "
                btnXmlPB3.Enabled = False
        End Select
        dgvEST_POR.Rows.Add() ' OJO HAY ALGO RARO QUE SI NO EN EL PRIMERO AÑADE UNA LÍNE VACÍA
        dgvEST_POR.Rows.Add()

    End Sub
    ''' <summary>
    ''' Reads the chosen competition's row into shared globals, then rebuilds everything that
    ''' depends on the competition: the team combo, the web-paste settings and their checkboxes, the
    ''' grid headers and the paste button.
    ''' </summary>
    Private Sub cbCom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCom.SelectedIndexChanged
        Dim sqltmp As String
        Dim rdotmp As DataTable
        Dim odbcDataAdapter1 As OdbcDataAdapter
        Dim err As Exception ' Declara la variable de excepción.

        ' Clearing the combo selection also raises this event; with no selection there is nothing
        ' to load.
        If cbCom.SelectedIndex < 0 Then Exit Sub

        sqltmp = "SELECT * FROM Competiciones"
        sqltmp = sqltmp & " WHERE idCompe = ?"
        rdotmp = New DataTable
        Try
            odbcDataAdapter1 = New OdbcDataAdapter(sqltmp, odbcMysql)
            ' ODBC binds parameters by position, to the single `?` placeholder, so the name given
            ' here is not what ties the value to the query.
            odbcDataAdapter1.SelectCommand.Parameters.AddWithValue("@idCompe", Trim(cbCom.SelectedItem.indice))
            odbcDataAdapter1.Fill(rdotmp)
            odbcDataAdapter1.Dispose() ' Libera recursos usados por el adaptador

        Catch err ' Declara la variable de excepción.
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & err.ToString)
            Exit Sub
        End Try
        ' If the id matches no row, the competition globals keep whatever values they held before.
        If rdotmp.Rows.Count > 0 Then
            iTipoCompe = rdotmp.Rows(0).Item("idTipoCompe")
            iTipoEquipos = rdotmp.Rows(0).Item("idTipoEquipo")
            iJornadasCompe = rdotmp.Rows(0).Item("NJornadas")
            iDivisionCompe = rdotmp.Rows(0).Item("Division")
            iTipoGestion = rdotmp.Rows(0).Item("opcAgencia")
            sFecIniCompe = rdotmp.Rows(0).Item("FechaInicio")
            sFecFinCompe = rdotmp.Rows(0).Item("FechaFin")
        End If

        rdotmp = Nothing

        iCompe_ACTIVA = cbCom.SelectedItem.indice
        ' Zero-pads the id to five digits; for example, 42 becomes "00042".
        sCompe_ACTIVA = String.Format("{0:00000}", cbCom.SelectedItem.indice)

        ' Clearing the team raises `cbEqu_SelectedIndexChanged` with index -1, which disables both
        ' save buttons, so statistics checked for the old competition cannot be saved under the
        ' new one.
        cbEqu.SelectedIndex = -1
        cbEqu.Text = ""
        Select Case iTipoEstadisticas
            Case 1
                ' Accumulated mode offers every team in the competition, and match mode offers
                ' only the home and away teams of `str_Partido`.
                Cargar_Equipos_Competicion_Combo(cbEqu, cbCom.SelectedItem.indice)
            Case 2
                cbEqu.Items.Clear()
                cbEqu.Items.Add(New addLista(Trim(str_Partido.sLoc), str_Partido.iLoc, 0))
                cbEqu.Items.Add(New addLista(Trim(str_Partido.sVis), str_Partido.iVis, 0))
        End Select
        ' Resetting the flag first means the paste button below ends up enabled only if the
        ' web-configuration call sets `bConfig_Paste` to True for this competition.
        bConfig_Paste = False
        ' Uses `indice2`, the item's second key, not `indice`. Element 0 of `sParam_WEB` drives
        ' the player paste options and element 1 the goalkeeper ones.
        Sacar_Configuracion_Estadisticas_WEB_MySQL(cbCom.SelectedItem.indice2, chkTotales, chkDesplazar, chkDatosEqu)
        chkTotales.Checked = sParam_WEB(0).bTotales
        chkDesplazar.Checked = sParam_WEB(0).bDesplazar
        chkDatosEqu.Checked = sParam_WEB(0).bDatosEqu
        txtDesplazar.Text = Trim(sParam_WEB(0).iDesplazarNro)

        chkTotalesPOR.Checked = sParam_WEB(1).bTotales
        chkDesplazarPOR.Checked = sParam_WEB(1).bDesplazar
        chkDatosEquPOR.Checked = sParam_WEB(1).bDatosEqu
        txtDesplazarPOR.Text = Trim(sParam_WEB(1).iDesplazarNro)

        EST_Sacar_Cabeceras_DataGrid(dgvEST, False, TIPO_JUGADOR)
        EST_Sacar_Cabeceras_DataGrid(dgvEST_POR, False, TIPO_PORTERO)
        EST_Sacar_Cabeceras_DataGrid(dgvEST_EQU, False, TIPO_JUGADOR)
        EST_Sacar_Cabeceras_DataGrid(dgvEST_EQU_POR, False, TIPO_PORTERO)
        EST_Sacar_Cabeceras_DataGrid(dgvAUX, False, TIPO_JUGADOR)

        btnPegar.Enabled = False
        If bConfig_Paste = True Then btnPegar.Enabled = True

    End Sub
    Public Sub EST_Sacar_Cabeceras_DataGrid_array(kk As Array)
        Dim j As Int16

        For j = 0 To 99
        Next
    End Sub
    ''' <summary>
    ''' Any change of team invalidates earlier checks, so saving is disabled again and the grids get
    ''' fresh headers for the new team. The paste grids are rebuilt only when this competition has a
    ''' paste configuration.
    ''' </summary>
    Private Sub cbEqu_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbEqu.SelectedIndexChanged

        btnGrabar.Enabled = False
        btnGrabarGenerar.Enabled = False
        If cbEqu.SelectedIndex < 0 Then Exit Sub

        EST_Sacar_Cabeceras_DataGrid(dgvEST, False, TIPO_JUGADOR)
        EST_Sacar_Cabeceras_DataGrid(dgvEST_POR, False, TIPO_PORTERO)
        EST_Sacar_Cabeceras_DataGrid(dgvEST_EQU, False, TIPO_JUGADOR)
        EST_Sacar_Cabeceras_DataGrid(dgvEST_EQU_POR, False, TIPO_PORTERO)

        If bConfig_Paste Then
            EST_Sacar_Cabeceras_DataGrid(dgvPASTE, True, TIPO_JUGADOR)
            EST_Sacar_Cabeceras_DataGrid(dgvPASTE_POR, True, TIPO_PORTERO)
        End If

        btnGrabar.Enabled = False
        btnGrabarGenerar.Enabled = False
    End Sub
    Public Function Comprobar_Jugadores() As Boolean

        Comprobar_Jugadores = False

    End Function

    ''' <summary>
    ''' Shows or hides only the player paste grid; the goalkeeper paste grid is not affected by this
    ''' checkbox.
    ''' </summary>
    Private Sub CheckVisible_CheckedChanged(sender As Object, e As EventArgs) Handles CheckVisible.CheckedChanged
        If CheckVisible.Checked Then
            dgvPASTE.Visible = True
        Else
            dgvPASTE.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Column 0 moves the clicked row up and column 1 moves it down, with `dgvAUX` used as scratch
    ''' space for the swap; for example, clicking column 0 on row 3 exchanges rows 2 and 3. Clicking
    ''' the player-name column opens the player picker.
    ''' </summary>
    Private Sub dgvEST_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvEST.CellClick
        Dim iRowSel As Int16, iColSel As Int16
        Dim iColTmpNomJugador As Int16
        Dim formTmp As frmJugadoresEQU

        If dgvEST.CurrentCell Is Nothing Then Exit Sub
        iRowSel = dgvEST.CurrentCell.RowIndex
        iColSel = dgvEST.CurrentCell.ColumnIndex
        ' The row is stored in the global `iRowJugador` before the picker opens, and the result is
        ' written back to that row.
        iRowJugador = iRowSel
        iColTmpNomJugador = Buscar_Columna_Configuracion("NombreJugador", TIPO_JUGADOR)

        Select Case iColSel
            Case 0 'subir flecha
                If iRowSel <= 0 Then
                    MsgBox("ESTA LÍNEA NO SE PUEDE SUBIR", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If
                Camnbiar_Filas_Datagrid(dgvEST, dgvAUX, iRowSel - 1, iRowSel)
            Case 1 'bajar flecha
                If iRowSel >= dgvEST.RowCount - 1 Then
                    MsgBox("ESTA LÍNEA NO SE PUEDE BAJAR", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If
                Camnbiar_Filas_Datagrid(dgvEST, dgvAUX, iRowSel, iRowSel + 1)
            ' This `Case` compares against a value looked up at run time. Because the arrow cases
            ' are tested first, if the configuration put the name column at 0 or 1, the arrows
            ' would win.
            Case iColTmpNomJugador
                iColJugador = iColTmpNomJugador
                sNomJugador = dgvEST.Item(iColJugador, iRowSel).Value
                ' The picker form reads the current name and team from these globals and reports
                ' its choice through `sNomJugador` and `iNidJugador`.
                iEquJugador = cbEqu.SelectedItem.indice
                sEquJugador = cbEqu.SelectedItem.nombre

                formTmp = New frmJugadoresEQU
                formTmp.ShowDialog()
                formTmp.Dispose()
                ' An `iNidJugador` of -1 means no player was chosen, so the row is left unchanged.
                ' Otherwise the name goes into the name column and the player id into column 99,
                ' and the red marking from a failed name check is reset to white on black.
                If iNidJugador <> -1 Then
                    dgvEST.Item(iColJugador, iRowJugador).Value = Trim(sNomJugador)
                    dgvEST.Item(99, iRowJugador).Value = Trim(iNidJugador)
                    dgvEST.Item(iColJugador, iRowJugador).Style.BackColor = System.Drawing.Color.White
                    dgvEST.Item(iColJugador, iRowJugador).Style.ForeColor = System.Drawing.Color.Black
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Each cell's tooltip is the description in `t_Columnas_Config` at the cell's column index
    ''' with second index 0, so `dgvEST`'s column order must match that table.
    ''' </summary>
    Private Sub dgvEST_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvEST.CellFormatting

        dgvEST.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = t_Columnas_Config(e.ColumnIndex, 0).Descripcion

    End Sub
    Private Sub dgvEST_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvEST.CellContentClick

    End Sub

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure: blank cells are marked,
    ''' then player goal types, goalkeeper saves and goalkeeper shots are compared with their
    ''' totals. After that, conceded goals are computed, all four grids must have rows, matches
    ''' played are checked in accumulated mode, and every name must be a known player. Offending
    ''' cells are painted red with white text, and the save buttons are enabled only if every step
    ''' passes.
    ''' </summary>
    Private Sub btnComprobar_Click(sender As Object, e As EventArgs) Handles btnComprobar.Click
        Dim iColGolesJugador As Int16
        Dim iRow As Int16, iGolesTotales As Int16
        Dim iSumaTMP As Int16
        Dim iErrorTMP As Boolean = False

        ' Columnas de PORTEROS (paradas y lanzamientos)
        Dim iColParadas As Int16
        Dim iColSiete, iColPenalti, iColContraAtaque, iColPivote, iColLadosPista, iColEspecialOfensivo As Int16
        Dim iColLanzam As Int16
        Dim iColSieteLanzam, iColPenaltiLanzam, iColCAtaqueLanzam, iColPivoteLanzam, iColPLateralLanzam, iColEspecialOfensLanzam As Int16

        btnGrabar.Enabled = False
        btnGrabarGenerar.Enabled = False

        ' While a pasted grid is showing, its data has not yet been moved into dgvEST or dgvEST_POR,
        ' and the checks would run on the old rows.
        If dgvPASTE.Visible Or dgvPASTE_POR.Visible Then
            MsgBox("DEBE DE 'ASIGNAR / COMPROBAR' LOS DATOS PEGADOS", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' Seleccionar las CELDAS EN BLANCO
        Comprobar_Celdas_en_Blanco(dgvEST, TIPO_JUGADOR, "C001", "PARTIDOS JUGADOS")
        ' The code and label passed to each call are specific to that grid's type: "C001" with
        ' "PARTIDOS JUGADOS" for the player grids, "C024" with "PARADAS TOTALES" for the
        ' goalkeeper grids.
        Comprobar_Celdas_en_Blanco(dgvEST_POR, TIPO_PORTERO, "C024", "PARADAS TOTALES")
        Comprobar_Celdas_en_Blanco(dgvEST_EQU, TIPO_JUGADOR, "C001", "PARTIDOS JUGADOS")
        Comprobar_Celdas_en_Blanco(dgvEST_EQU_POR, TIPO_PORTERO, "C024", "PARADAS TOTALES")

        Try ' Para JUGADORES

            ' COMPROBAR GOLES TOTALES ES LA SUMA DE LOS GOLESDE TODOS LOS TIPOS
            iColGolesJugador = Buscar_Columna_Configuracion("C003", TIPO_JUGADOR)
            Dim iColGolSiete As Int16 = Buscar_Columna_Configuracion("C005", TIPO_JUGADOR)
            Dim iColGolPenalti As Int16 = Buscar_Columna_Configuracion("C011", TIPO_JUGADOR)
            Dim iColGolContraAtaque As Int16 = Buscar_Columna_Configuracion("C009", TIPO_JUGADOR)
            Dim iColGolPivote As Int16 = Buscar_Columna_Configuracion("C013", TIPO_JUGADOR)
            Dim iColGolLadosPista As Int16 = Buscar_Columna_Configuracion("C007", TIPO_JUGADOR)
            Dim iColGolEspecialOfensivo As Int16 = Buscar_Columna_Configuracion("C015", TIPO_JUGADOR)

            ' `CShort` throws when a cell value cannot be converted to a `Short`; the `Catch`
            ' below reports that as an error in the goals columns and leaves saving disabled.
            If dgvEST.RowCount > 0 Then
                iGolesTotales = 0
                For iRow = 0 To dgvEST.RowCount - 1
                    iSumaTMP = 0
                    iSumaTMP = iSumaTMP + CShort(dgvEST.Item(iColGolSiete, iRow).Value)
                    iSumaTMP = iSumaTMP + CShort(dgvEST.Item(iColGolPenalti, iRow).Value)
                    iSumaTMP = iSumaTMP + CShort(dgvEST.Item(iColGolContraAtaque, iRow).Value)
                    iSumaTMP = iSumaTMP + CShort(dgvEST.Item(iColGolPivote, iRow).Value)
                    iSumaTMP = iSumaTMP + CShort(dgvEST.Item(iColGolLadosPista, iRow).Value)
                    iSumaTMP = iSumaTMP + CShort(dgvEST.Item(iColGolEspecialOfensivo, iRow).Value)

                    ' The loop goes on after a mismatch, so every bad row is painted before the
                    ' single message below.
                    If iSumaTMP <> CShort(dgvEST.Item(iColGolesJugador, iRow).Value) Then
                        dgvEST.Item(iColGolesJugador, iRow).Style.BackColor = System.Drawing.Color.Red
                        dgvEST.Item(iColGolesJugador, iRow).Style.ForeColor = System.Drawing.Color.White
                        ' Deselecting the cell keeps the selection highlight from hiding the red
                        ' colour.
                        dgvEST.Item(iColGolesJugador, iRow).Selected = False
                        iErrorTMP = True
                    End If
                    ' The running total adds up the per-type sums, not the "C003" values; the two
                    ' are equal whenever every row has passed.
                    iGolesTotales = iGolesTotales + iSumaTMP
                Next

                If iErrorTMP = True Then
                    MsgBox("LOS GOLES DE LOS JUGADORES EN ROJO NO COINCIDE EL TOTAL CON LA SUMA DE LOS DISTINTOS TIPOS DE GOL ", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If

                If dgvEST_EQU.RowCount > 0 Then
                    ' Only row 0 of the team grid is compared, against the total over all player
                    ' rows; for example, players with 10, 7 and 5 goals require 22 in the team
                    ' row.
                    If iGolesTotales <> CShort(dgvEST_EQU.Item(iColGolesJugador, 0).Value) Then
                        dgvEST_EQU.Item(iColGolesJugador, 0).Style.BackColor = System.Drawing.Color.Red
                        dgvEST_EQU.Item(iColGolesJugador, 0).Style.ForeColor = System.Drawing.Color.White
                        dgvEST_EQU.Item(iColGolesJugador, 0).Selected = False
                        MsgBox("LA SUMA DE LOS GOLES DE LOS JUGADORES (" & Trim(iGolesTotales) & ") NO COINCIDE CON LOS GOLES DEL EQUIPO" & Chr(13) & Chr(13) & _
                               "GOLES TOTALES CALCULADOS DEL EQUIPO " & Trim(iGolesTotales), MsgBoxStyle.Exclamation, "")
                        iErrorTMP = True
                        Exit Sub
                    End If
                End If
            End If


        Catch ex As System.Exception
            MsgBox("ERROR!!!!. COMPROBANDO LAS COLUMNAS DE 'GOLES MARCADOS'" & Chr(13) _
                                        & Chr(13) & ex.Message.ToString)
            iErrorTMP = True
            Exit Sub
        End Try

        ' Same pattern for goalkeepers: total saves "C024" must equal the six save-type columns.
        ' `iGolesTotales` is reused here to hold the saves total over all goalkeepers.
        Try ' PARA LAS ESTADÍSTICAS DE PORTEROS  'PARADAS DE LOS PORTEROS  (SUMA PARADAS EN LA QUE NO HAY GOL)
            ' COMPROBAR PARADAS TOTALES Y LA SUMA DE LOS DISTINTOS TIPOS DE PARADAS

            iColParadas = Buscar_Columna_Configuracion("C024", TIPO_PORTERO)
            iColSiete = Buscar_Columna_Configuracion("C026", TIPO_PORTERO)
            iColPenalti = Buscar_Columna_Configuracion("C032", TIPO_PORTERO)
            iColContraAtaque = Buscar_Columna_Configuracion("C030", TIPO_PORTERO)
            iColPivote = Buscar_Columna_Configuracion("C034", TIPO_PORTERO)
            iColLadosPista = Buscar_Columna_Configuracion("C028", TIPO_PORTERO)
            iColEspecialOfensivo = Buscar_Columna_Configuracion("C036", TIPO_PORTERO)

            If dgvEST_POR.RowCount > 0 Then
                iGolesTotales = 0
                For iRow = 0 To dgvEST_POR.RowCount - 1
                    iSumaTMP = 0
                    iSumaTMP = iSumaTMP + CShort(dgvEST_POR.Item(iColSiete, iRow).Value)
                    iSumaTMP = iSumaTMP + CShort(dgvEST_POR.Item(iColPenalti, iRow).Value)
                    iSumaTMP = iSumaTMP + CShort(dgvEST_POR.Item(iColContraAtaque, iRow).Value)
                    iSumaTMP = iSumaTMP + CShort(dgvEST_POR.Item(iColPivote, iRow).Value)
                    iSumaTMP = iSumaTMP + CShort(dgvEST_POR.Item(iColLadosPista, iRow).Value)
                    iSumaTMP = iSumaTMP + CShort(dgvEST_POR.Item(iColEspecialOfensivo, iRow).Value)

                    If iSumaTMP <> CShort(dgvEST_POR.Item(iColParadas, iRow).Value) Then
                        dgvEST_POR.Item(iColParadas, iRow).Style.BackColor = System.Drawing.Color.Red
                        dgvEST_POR.Item(iColParadas, iRow).Style.ForeColor = System.Drawing.Color.White
                        dgvEST_POR.Item(iColParadas, iRow).Selected = False
                        iErrorTMP = True
                    End If
                    iGolesTotales = iGolesTotales + iSumaTMP
                Next

                If iErrorTMP = True Then
                    MsgBox("EL TOTAL DE PARADAS DE LOS PORTEROS EN ROJO NO COINCIDE CON LA SUMA DE LOS DISTINTOS TIPOS DE PARADAS ", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If

                If dgvEST_EQU_POR.RowCount > 0 Then
                    ' The team goalkeeper row 0 must hold the sum of the saves of every
                    ' goalkeeper; for example, 9 and 4 saves require 13.
                    If iGolesTotales <> CShort(dgvEST_EQU_POR.Item(iColParadas, 0).Value) Then
                        dgvEST_EQU_POR.Item(iColParadas, 0).Style.BackColor = System.Drawing.Color.Red
                        dgvEST_EQU_POR.Item(iColParadas, 0).Style.ForeColor = System.Drawing.Color.White
                        dgvEST_EQU_POR.Item(iColParadas, 0).Selected = False
                        MsgBox("LA SUMA DE LAS PARADAS DE LOS PORTEROS NO COINCIDE CON LAS PARADAS DEL EQUIPO" & Chr(13) & Chr(13) & _
                               "PARADAS TOTALES CALCULADAS DEL EQUIPO " & Trim(iGolesTotales), MsgBoxStyle.Exclamation, "")
                        iErrorTMP = True
                        Exit Sub
                    End If
                End If

            End If

        Catch ex As System.Exception
            MsgBox("ERROR!!!!. COMPROBANDO LAS COLUMNAS DE 'PARADAS DE LOS PORTEROS'" & Chr(13) _
                                        & Chr(13) & ex.Message.ToString)
            iErrorTMP = True
            Exit Sub
        End Try

        ' Shots at goal "C025" must equal the six shot-type columns. Unlike goals and saves, there
        ' is no comparison against the team row here.
        Try ' PARA LOS LANZAMIENTOS A LOS PORTEROS
            ' COMPROBAR LANZAMIETNOS TOTALES Y LA SUMA DE LOS DISTINTOS TIPOS DE LANZAMIENTOS

            iColLanzam = Buscar_Columna_Configuracion("C025", TIPO_PORTERO)
            iColSieteLanzam = Buscar_Columna_Configuracion("C027", TIPO_PORTERO)
            iColPenaltiLanzam = Buscar_Columna_Configuracion("C033", TIPO_PORTERO)
            iColCAtaqueLanzam = Buscar_Columna_Configuracion("C031", TIPO_PORTERO)
            iColPivoteLanzam = Buscar_Columna_Configuracion("C035", TIPO_PORTERO)
            iColPLateralLanzam = Buscar_Columna_Configuracion("C029", TIPO_PORTERO)
            iColEspecialOfensLanzam = Buscar_Columna_Configuracion("C037", TIPO_PORTERO)

            If dgvEST_POR.RowCount > 0 Then
                iGolesTotales = 0
                For iRow = 0 To dgvEST_POR.RowCount - 1
                    iSumaTMP = 0
                    iSumaTMP = iSumaTMP + CShort(dgvEST_POR.Item(iColSieteLanzam, iRow).Value)
                    iSumaTMP = iSumaTMP + CShort(dgvEST_POR.Item(iColPenaltiLanzam, iRow).Value)
                    iSumaTMP = iSumaTMP + CShort(dgvEST_POR.Item(iColCAtaqueLanzam, iRow).Value)
                    iSumaTMP = iSumaTMP + CShort(dgvEST_POR.Item(iColPivoteLanzam, iRow).Value)
                    iSumaTMP = iSumaTMP + CShort(dgvEST_POR.Item(iColPLateralLanzam, iRow).Value)
                    iSumaTMP = iSumaTMP + CShort(dgvEST_POR.Item(iColEspecialOfensLanzam, iRow).Value)

                    If iSumaTMP <> CShort(dgvEST_POR.Item(iColLanzam, iRow).Value) Then
                        dgvEST_POR.Item(iColLanzam, iRow).Style.BackColor = System.Drawing.Color.Red
                        dgvEST_POR.Item(iColLanzam, iRow).Style.ForeColor = System.Drawing.Color.White
                        dgvEST_POR.Item(iColLanzam, iRow).Selected = False
                        iErrorTMP = True
                    End If
                    iGolesTotales = iGolesTotales + iSumaTMP
                Next

                If iErrorTMP = True Then
                    MsgBox("EL TOTAL DE LOS TIROS A LOS PORTEROS EN ROJO NO COINCIDE CON LA SUMA DE LOS DISTINTOS TIPOS DE TIROS ", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If


            End If

        Catch ex As System.Exception
            MsgBox("ERROR!!!!. COMPROBANDO LAS COLUMNAS DE 'LANZAMIENTOS EN LOS PORTEROS'" & Chr(13) _
                                        & Chr(13) & ex.Message.ToString)
            iErrorTMP = True
            Exit Sub
        End Try

        ' Each conceded column is filled as shots of that type minus saves of that type. For
        ' example, 12 total shots and 8 total saves give 4 in "C038", and 3 seven-metre shots with
        ' 1 save give 2 in "C039". Results are stored as trimmed strings.
        Try ' PARA CALCULAR LOS GOLES ENCAJADOS
            Dim iColEncajados As Int16

            Dim iColEncajadosSiete, iColEncajadosPenalti, iColEncajadosCAtaque, iColEncajadosPivote, iColEncajadosPLateral, iColEncajadosEspecialOfens As Int16

            iColEncajados = Buscar_Columna_Configuracion("C038", TIPO_PORTERO)
            iColEncajadosSiete = Buscar_Columna_Configuracion("C039", TIPO_PORTERO)
            iColEncajadosPLateral = Buscar_Columna_Configuracion("C040", TIPO_PORTERO)
            iColEncajadosCAtaque = Buscar_Columna_Configuracion("C041", TIPO_PORTERO)
            iColEncajadosPenalti = Buscar_Columna_Configuracion("C042", TIPO_PORTERO)
            iColEncajadosPivote = Buscar_Columna_Configuracion("C043", TIPO_PORTERO)
            iColEncajadosEspecialOfens = Buscar_Columna_Configuracion("C044", TIPO_PORTERO)

            ' This step runs only after the shot and save totals have passed their checks, so the
            ' totals feeding "C038" are consistent for each row.
            If dgvEST_POR.RowCount > 0 Then
                For iRow = 0 To dgvEST_POR.RowCount - 1
                    dgvEST_POR.Item(iColEncajados, iRow).Value = Trim(CShort(dgvEST_POR.Item(iColLanzam, iRow).Value) - CShort(dgvEST_POR.Item(iColParadas, iRow).Value))
                    dgvEST_POR.Item(iColEncajadosSiete, iRow).Value = Trim(CShort(dgvEST_POR.Item(iColSieteLanzam, iRow).Value) - CShort(dgvEST_POR.Item(iColSiete, iRow).Value))

                    dgvEST_POR.Item(iColEncajadosPLateral, iRow).Value = Trim(CShort(dgvEST_POR.Item(iColPLateralLanzam, iRow).Value) - CShort(dgvEST_POR.Item(iColLadosPista, iRow).Value))
                    dgvEST_POR.Item(iColEncajadosCAtaque, iRow).Value = Trim(CShort(dgvEST_POR.Item(iColCAtaqueLanzam, iRow).Value) - CShort(dgvEST_POR.Item(iColContraAtaque, iRow).Value))
                    dgvEST_POR.Item(iColEncajadosPenalti, iRow).Value = Trim(CShort(dgvEST_POR.Item(iColPenaltiLanzam, iRow).Value) - CShort(dgvEST_POR.Item(iColPenalti, iRow).Value))
                    dgvEST_POR.Item(iColEncajadosPivote, iRow).Value = Trim(CShort(dgvEST_POR.Item(iColPivoteLanzam, iRow).Value) - CShort(dgvEST_POR.Item(iColPivote, iRow).Value))
                    dgvEST_POR.Item(iColEncajadosEspecialOfens, iRow).Value = Trim(CShort(dgvEST_POR.Item(iColEspecialOfensLanzam, iRow).Value) - CShort(dgvEST_POR.Item(iColEspecialOfensivo, iRow).Value))

                Next

            End If

            ' The team goalkeeper grid is built from the same `TIPO_PORTERO` configuration, so the
            ' same column indexes hold for it.
            If dgvEST_EQU_POR.RowCount > 0 Then
                For iRow = 0 To dgvEST_EQU_POR.RowCount - 1
                    dgvEST_EQU_POR.Item(iColEncajados, iRow).Value = Trim(CShort(dgvEST_EQU_POR.Item(iColLanzam, iRow).Value) - CShort(dgvEST_EQU_POR.Item(iColParadas, iRow).Value))
                    dgvEST_EQU_POR.Item(iColEncajadosSiete, iRow).Value = Trim(CShort(dgvEST_EQU_POR.Item(iColSieteLanzam, iRow).Value) - CShort(dgvEST_EQU_POR.Item(iColSiete, iRow).Value))

                    dgvEST_EQU_POR.Item(iColEncajadosPLateral, iRow).Value = Trim(CShort(dgvEST_EQU_POR.Item(iColPLateralLanzam, iRow).Value) - CShort(dgvEST_EQU_POR.Item(iColLadosPista, iRow).Value))
                    dgvEST_EQU_POR.Item(iColEncajadosCAtaque, iRow).Value = Trim(CShort(dgvEST_EQU_POR.Item(iColCAtaqueLanzam, iRow).Value) - CShort(dgvEST_EQU_POR.Item(iColContraAtaque, iRow).Value))
                    dgvEST_EQU_POR.Item(iColEncajadosPenalti, iRow).Value = Trim(CShort(dgvEST_EQU_POR.Item(iColPenaltiLanzam, iRow).Value) - CShort(dgvEST_EQU_POR.Item(iColPenalti, iRow).Value))
                    dgvEST_EQU_POR.Item(iColEncajadosPivote, iRow).Value = Trim(CShort(dgvEST_EQU_POR.Item(iColPivoteLanzam, iRow).Value) - CShort(dgvEST_EQU_POR.Item(iColPivote, iRow).Value))
                    dgvEST_EQU_POR.Item(iColEncajadosEspecialOfens, iRow).Value = Trim(CShort(dgvEST_EQU_POR.Item(iColEspecialOfensLanzam, iRow).Value) - CShort(dgvEST_EQU_POR.Item(iColEspecialOfensivo, iRow).Value))
                Next

            End If

        Catch ex As System.Exception
            MsgBox("ERROR!!!!. COMPROBANDO LAS COLUMNAS DE 'GOLES ENCAJADOS'" & Chr(13) _
                       & Chr(13) & ex.Message.ToString)
            iErrorTMP = True
            Exit Sub
        End Try

        ' The checks above skip empty grids without complaint, so emptiness is rejected here,
        ' before the name check and before saving can be enabled.
        If dgvEST.RowCount = 0 Then
            MsgBox("DEBE DE INTRODUCIR ALGUNA ESTADÍSTICA DE JUGADORES", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If dgvEST_POR.RowCount = 0 Then
            MsgBox("DEBE DE INTRODUCIR ALGUNA ESTADÍSTICA DE PORTEROS", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If dgvEST_EQU.RowCount = 0 Then
            MsgBox("DEBE DE INTRODUCIR ALGUNA ESTADÍSTICA DEL EQUIPO-JUGADORES", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If dgvEST_EQU_POR.RowCount = 0 Then
            MsgBox("DEBE DE INTRODUCIR ALGUNA ESTADÍSTICA DEL EQUIPO-PORTEROS", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' Comprobar que los partidos jugados del equipo como mínimo sea 1
        Dim iColPartidosJugados As Int16 = -1
        Try
            ' Only accumulated statistics require the team to have played at least one match; in
            ' match mode this check is skipped.
            Select Case iTipoEstadisticas
                Case 1
                    iColPartidosJugados = Buscar_Columna_Configuracion("C001", TIPO_JUGADOR)
                    If dgvEST_EQU.Item(iColPartidosJugados, 0).Value = "0" Then
                        MsgBox("DEBE DE INDICAR EL NÚMERO DE PARTIDOS JUGADOS DEL EQUIPO", MsgBoxStyle.Exclamation, "")
                        dgvEST_EQU.Item(iColPartidosJugados, 0).Style.BackColor = System.Drawing.Color.Red
                        dgvEST_EQU.Item(iColPartidosJugados, 0).Style.ForeColor = System.Drawing.Color.White
                        iErrorTMP = True
                        Exit Sub
                    End If
                Case Else
            End Select

        Catch ex As System.Exception
            MsgBox("ERROR!!!!. COMPROBANDO LA COLUMNA DE 'PARTIDOS JUGADOS' DEL EQUIPO" & Chr(13) _
                & Chr(13) & ex.Message.ToString)
            iErrorTMP = True
            Exit Sub
        End Try
        ' COMPROBAR QUE LOS JUGADORES EXISTEN
        iErrorTMP = Comprobar_Nombres_Jugadores(dgvEST, cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, TIPO_JUGADOR)
        If iErrorTMP = False Then
            iErrorTMP = (Comprobar_Nombres_Jugadores(dgvEST_POR, cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, TIPO_PORTERO))
        End If
        If iErrorTMP = True Then
            MsgBox("LOS JUGADORES MARCADOS EN ROJO NO EXISTEN. PULSAR SOBRE EL NOMBRE PARA IDENTIFICARLO", MsgBoxStyle.Exclamation, "")
        End If

        ' Saving is re-enabled only when a run reaches this point with no error. An earlier Exit
        ' Sub leaves both buttons disabled.
        btnGrabar.Enabled = False
        btnGrabarGenerar.Enabled = False
        If iErrorTMP = False Then
            btnGrabar.Enabled = True
            btnGrabarGenerar.Enabled = True
        End If

    End Sub

    Private Sub dgvAUX_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvAUX.CellContentClick

    End Sub

    ''' <summary>
    ''' Handling `DataError` stops the grid from showing its default error dialog when a cell value
    ''' does not fit; the error context is only read into a local.
    ''' </summary>
    Private Sub dgvAUX_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvAUX.DataError
        Dim kk As String

        kk = e.Context

    End Sub
    ''' <summary>
    ''' Same handling for the main player grid: a bad cell value produces no default dialog.
    ''' </summary>
    Private Sub dgvEST_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvEST.DataError
        Dim kk As String

        kk = e.Context

    End Sub
    ''' <summary>
    ''' Builds the competition's ranking XML and shows the text returned. Both a competition and a
    ''' transmitter machine must be chosen first; choosing the machine sets `DirectorioOnline` and
    ''' `Unidad_OnLine`.
    ''' </summary>
    Private Sub btnXml_Click(sender As Object, e As EventArgs) Handles btnXml.Click
        Dim rdotmp As String
        If cbCom.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA COMPETICIÓN", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If cbTrans.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UNA MÁQUINA DONDE ESTÉ EL TRANSMISOR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        rdotmp = Sacar_Xml_Ranking(cbCom.SelectedItem.indice)
        Me.Cursor = Cursors.Default
        MsgBox(rdotmp, MsgBoxStyle.Information, "")
    End Sub

    ''' <summary>
    ''' Loads web data into the hidden player paste grid, optionally shifts its last row to the
    ''' right, then shows the grid over `dgvEST` and enables the assign button. The data reaches
    ''' `dgvEST` only when that button is pressed.
    ''' </summary>
    Private Sub btnPegar_Click(sender As Object, e As EventArgs) Handles btnPegar.Click
        Dim i As Int16

        If cbEqu.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UN EQUIPO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        EST_Sacar_Cabeceras_DataGrid(dgvPASTE, True, TIPO_JUGADOR)

        Pegar_Datos_Web_Datagrid(dgvPASTE)

        ' Desplazar las columnas a la derecha
        If Me.chkDesplazar.Checked = True Then
            If dgvPASTE.ColumnCount > 0 Then

                Dim iHasta As Short
                iHasta = sParam_WEB(0).iDesplazarHastaCol
                For i = iHasta To sParam_WEB(0).iDesplazarDesdeCol Step -1
                    ' `txtDesplazar` is read through `CShort` on every pass, so a non-numeric
                    ' value there throws here.
                    dgvPASTE.Item(i, dgvPASTE.RowCount - 1).Value = dgvPASTE.Item(i - CShort(txtDesplazar.Text), dgvPASTE.RowCount - 1).Value
                Next
                For i = 0 To sParam_WEB(0).iDesplazarDesdeCol - 1
                    dgvPASTE.Item(i, dgvPASTE.RowCount - 1).Value = ""
                Next
            End If
        End If

        dgvPASTE.BringToFront()
        dgvPASTE.Visible = True
        btnComprobarPegar.Enabled = True

    End Sub

    ''' <summary>
    ''' Moves the pasted player data into the player and team grids. `chkTotales` is passed to say
    ''' whether the pasted data includes totals.
    ''' </summary>
    Private Sub btnComprobarPegar_Click(sender As Object, e As EventArgs) Handles btnComprobarPegar.Click

        Rellenar_Datagrid_Estadisticas(dgvPASTE, dgvEST, dgvEST_EQU, chkTotales.Checked)

    End Sub

    ''' <summary>
    ''' Goalkeeper version of the paste: the same steps with `sParam_WEB(1)`, `txtDesplazarPOR` and
    ''' `dgvPASTE_POR`.
    ''' </summary>
    Private Sub btnPegarPOR_Click(sender As Object, e As EventArgs) Handles btnPegarPOR.Click
        Dim i As Int16

        If cbEqu.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UN EQUIPO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        EST_Sacar_Cabeceras_DataGrid(dgvPASTE_POR, True, TIPO_PORTERO)

        Pegar_Datos_Web_Datagrid(dgvPASTE_POR)
        ' Desplazar las columnas a la derecha
        If Me.chkDesplazarPOR.Checked = True Then
            If dgvPASTE_POR.ColumnCount > 0 Then
                Dim iHasta As Short
                iHasta = sParam_WEB(1).iDesplazarHastaCol
                For i = iHasta To sParam_WEB(1).iDesplazarDesdeCol Step -1
                    dgvPASTE_POR.Item(i, dgvPASTE_POR.RowCount - 1).Value = dgvPASTE_POR.Item(i - CShort(txtDesplazarPOR.Text), dgvPASTE_POR.RowCount - 1).Value
                Next
                For i = 0 To sParam_WEB(1).iDesplazarDesdeCol - 1
                    dgvPASTE_POR.Item(i, dgvPASTE_POR.RowCount - 1).Value = ""
                Next
            End If
        End If

        dgvPASTE_POR.BringToFront()
        dgvPASTE_POR.Visible = True
        btnComprobarPegarPOR.Enabled = True
    End Sub

    ''' <summary>
    ''' Moves the pasted goalkeeper data into `dgvEST_POR` and `dgvEST_EQU_POR`, using the
    ''' goalkeeper totals option.
    ''' </summary>
    Private Sub btnComprobarPegarPOR_Click(sender As Object, e As EventArgs) Handles btnComprobarPegarPOR.Click

        Rellenar_Datagrid_Estadisticas(dgvPASTE_POR, dgvEST_POR, dgvEST_EQU_POR, chkTotalesPOR.Checked)

    End Sub

    Private Sub btnGrabarGenerar_Click(sender As Object, e As EventArgs) Handles btnGrabarGenerar.Click

    End Sub

    ''' <summary>
    ''' Saves the four grids for the selected competition and team; the button is enabled only after
    ''' a Comprobar run passes. Match mode also calls `Sumar_Estadisticas_MySQL` with the same
    ''' grids, and may add ranking XML to the confirmation message.
    ''' </summary>
    Private Sub btnGrabar_Click(sender As Object, e As EventArgs) Handles btnGrabar.Click
        Dim sqlRankTmp As String = ""


        If cbTrans.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UNA MÁQUINA DONDE ESTÉ EL TRANSMISOR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        Select Case iTipoEstadisticas
            Case 1
                Grabar_Estadisticas_MySQL(cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, dgvEST, dgvEST_POR, dgvEST_EQU, dgvEST_EQU_POR)
            Case 2
                Grabar_Estadisticas_MySQL(cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, dgvEST, dgvEST_POR, dgvEST_EQU, dgvEST_EQU_POR)
                Sumar_Estadisticas_MySQL(cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, dgvEST, dgvEST_POR, dgvEST_EQU, dgvEST_EQU_POR)
                ' Generar el XML
                If str_Partido.iLoc = cbEqu.SelectedItem.indice Then str_Partido.bLoc = True
                If str_Partido.iVis = cbEqu.SelectedItem.indice Then str_Partido.bVis = True
                If str_Partido.bLoc And str_Partido.bVis Then
                    sqlRankTmp = sqlRankTmp & Chr(13) & Chr(13) & _
                        Sacar_Xml_Ranking(cbCom.SelectedItem.indice)
                End If
        End Select
        Me.Cursor = Cursors.Default
        MsgBox("ESTADÍSTICAS GRABADAS" & Chr(13) & Chr(13) & sqlRankTmp, MsgBoxStyle.Information, "")
    End Sub

    ''' <summary>
    ''' Goalkeeper counterpart of the player grid click: arrow columns swap rows through `dgvAUX`,
    ''' and the name column opens the player picker. Here the picker opens only when a team is
    ''' selected, and the result lands in the name column and column 99.
    ''' </summary>
    Private Sub dgvEST_POR_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvEST_POR.CellClick

        Dim iRowSel As Int16, iColSel As Int16
        Dim iColTmpNomJugador As Int16
        Dim formTmp As frmJugadoresEQU

        If dgvEST_POR.CurrentCell Is Nothing Then Exit Sub
        iRowSel = dgvEST_POR.CurrentCell.RowIndex
        iColSel = dgvEST_POR.CurrentCell.ColumnIndex
        iRowJugador = iRowSel
        iColTmpNomJugador = Buscar_Columna_Configuracion("NombreJugador", TIPO_PORTERO)

        Select Case iColSel
            Case 0 'subir flecha
                If iRowSel <= 0 Then
                    MsgBox("ESTA LÍNEA NO SE PUEDE SUBIR", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If
                Camnbiar_Filas_Datagrid(dgvEST_POR, dgvAUX, iRowSel - 1, iRowSel)
            Case 1 'bajar flecha
                If iRowSel >= dgvEST_POR.RowCount - 1 Then
                    MsgBox("ESTA LÍNEA NO SE PUEDE BAJAR", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If
                Camnbiar_Filas_Datagrid(dgvEST_POR, dgvAUX, iRowSel, iRowSel + 1)
            Case iColTmpNomJugador
                iColJugador = iColTmpNomJugador
                sNomJugador = dgvEST_POR.Item(iColJugador, iRowSel).Value
                If cbEqu.SelectedIndex < 0 Then
                    MsgBox("DEBES DE ELEGIR UN EQUIPO", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If
                iEquJugador = cbEqu.SelectedItem.indice
                sEquJugador = cbEqu.SelectedItem.nombre

                formTmp = New frmJugadoresEQU
                formTmp.ShowDialog()
                formTmp.Dispose()
                If iNidJugador <> -1 Then
                    dgvEST_POR.Item(iColJugador, iRowJugador).Value = Trim(sNomJugador)
                    dgvEST_POR.Item(99, iRowJugador).Value = Trim(iNidJugador)
                    dgvEST_POR.Item(iColJugador, iRowJugador).Style.BackColor = System.Drawing.Color.White
                    dgvEST_POR.Item(iColJugador, iRowJugador).Style.ForeColor = System.Drawing.Color.Black
                End If
        End Select
    End Sub
    Private Sub dgvEST_POR_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvEST_POR.CellContentClick

    End Sub

    ''' <summary>
    ''' Empties and hides both paste grids, disables the assign buttons and rebuilds every grid
    ''' before checking for a team, so pressing it without a team still leaves the grids empty. It
    ''' then fills each grid from MySQL.
    ''' </summary>
    Private Sub btnCargar_Click(sender As Object, e As EventArgs) Handles btnCargar.Click
        Dim sTMP As String

        dgvPASTE.Visible = False
        dgvPASTE_POR.Visible = False
        dgvPASTE.Rows.Clear()
        dgvPASTE_POR.Rows.Clear()
        btnComprobarPegar.Enabled = False
        btnComprobarPegarPOR.Enabled = False

        EST_Sacar_Cabeceras_DataGrid(dgvEST, False, TIPO_JUGADOR)
        EST_Sacar_Cabeceras_DataGrid(dgvEST_POR, False, TIPO_PORTERO)
        EST_Sacar_Cabeceras_DataGrid(dgvEST_EQU, False, TIPO_JUGADOR)
        EST_Sacar_Cabeceras_DataGrid(dgvEST_EQU_POR, False, TIPO_PORTERO)
        EST_Sacar_Cabeceras_DataGrid(dgvAUX, False, TIPO_JUGADOR)

        If cbEqu.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UN EQUIPO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' traer los datos de las estadísticas acumuladas JUGADORES (PRIMERO)
        sTMP = Sacar_Estadisticas_Equipos_Jugadores_MySQL(dgvEST, cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, 0, TIPO_JUGADOR)
        ' METER CADA UNO DE LOS JUGADORES RESTANTES
        Sacar_Equipos_Jugadores_MySQL(dgvEST, cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, sTMP, 0)

        ' Traer los datos de las estadísticas de PARTIDOS PARA CADA JUGADOR
        Sacar_Estadisticas_Equipos_Jugadores_MySQL(dgvEST, cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, -1, TIPO_JUGADOR)

        ' traer los datos de las estadísticas acumuladas del EQUIPO (JUGADORES)
        Sacar_Estadisticas_Equipos_MySQL(dgvEST_EQU, cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, 0, 0)

        ' traer los datos de las estadísticas acumuladas PORTEROS (PRIMERO)
        sTMP = Sacar_Estadisticas_Equipos_Jugadores_MySQL(dgvEST_POR, cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, 0, TIPO_PORTERO)
        ' METER CADA UNO DE LOS PORTEROS RESTANTES
        Sacar_Equipos_Jugadores_MySQL(dgvEST_POR, cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, sTMP, 1)

        ' Traer los datos de las estadísticas de PARTIDOS PARA CADA PORTERO
        Sacar_Estadisticas_Equipos_Jugadores_MySQL(dgvEST_POR, cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, -1, TIPO_PORTERO)

        ' traer los datos de las estadísticas acumuladas del EQUIPO (PORTEROS)
        Sacar_Estadisticas_Equipos_MySQL(dgvEST_EQU_POR, cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice, 0, 1)


    End Sub

    ''' <summary>
    ''' Adds an empty player row with up and down arrows in columns 0 and 1 and a placeholder name.
    ''' The user then clicks the name to pick the real player. This is refused while the player
    ''' paste grid is showing.
    ''' </summary>
    Private Sub btnAddJugador_Click(sender As Object, e As EventArgs) Handles btnAddJugador.Click

        Dim iColNombre As Int16

        If dgvPASTE.Visible Then
            MsgBox("DEBE DE 'ASIGNAR / COMPROBAR' LOS DATOS PEGADOS", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        iColNombre = Buscar_Columna_Configuracion("NombreJugador", TIPO_JUGADOR)
        If cbEqu.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UN EQUIPO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        dgvEST.Rows.Add()
        Poner_Flechas_Arriba(dgvEST, 0, dgvEST.Rows.Count - 1)
        Poner_Flechas_Abajo(dgvEST, 1, dgvEST.Rows.Count - 1)

        dgvEST.Item(iColNombre, dgvEST.Rows.Count - 1).Value = "Nombre de Jugador"

    End Sub

    ''' <summary>
    ''' Adds a row to the player grid for team data. Column 99 gets the team's index negated, for
    ''' example 17 becomes "-17", where player rows get a player id from the picker.
    ''' </summary>
    Private Sub btnAddDatosEquipo_Click(sender As Object, e As EventArgs) Handles btnAddDatosEquipo.Click
        Dim iColNombre As Int16

        If dgvPASTE.Visible Then
            MsgBox("DEBE DE 'ASIGNAR / COMPROBAR' LOS DATOS PEGADOS", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        iColNombre = Buscar_Columna_Configuracion("NombreJugador", TIPO_JUGADOR)

        If cbEqu.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UN EQUIPO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        dgvEST.Rows.Add()
        Poner_Flechas_Arriba(dgvEST, 0, dgvEST.Rows.Count - 1)
        Poner_Flechas_Abajo(dgvEST, 1, dgvEST.Rows.Count - 1)
        dgvEST.Item(iColNombre, dgvEST.Rows.Count - 1).Value = "Datos de Equipo"
        dgvEST.Item(99, dgvEST.Rows.Count - 1).Value = Trim(cbEqu.SelectedItem.indice * -1)

    End Sub

    ''' <summary>
    ''' Shows the text returned by `Sacar_Xml_Partido`; the call takes no arguments, so it works
    ''' from shared state. Load disables this button in accumulated mode.
    ''' </summary>
    Private Sub btnXmlPB3_Click(sender As Object, e As EventArgs) Handles btnXmlPB3.Click

        If cbCom.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA COMPETICIÓN", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If cbTrans.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UNA MÁQUINA DONDE ESTÉ EL TRANSMISOR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        MsgBox(Sacar_Xml_Partido(), MsgBoxStyle.Information, "")

    End Sub

    ''' <summary>
    ''' Sets where online output goes from the chosen machine's `indice2`. If it contains "REMOTO"
    ''' (case-insensitive, because both sides are upper-cased), `DirectorioOnline` becomes "REMOTO"
    ''' and `Unidad_OnLine` becomes the current milliseconds modulo 100, for example 457 ms gives
    ''' "57". Otherwise the local directory is used, with `Unidad_OnLine` set to "c:" when `indice2`
    ''' contains this computer's name and left as `indice2` when it does not.
    ''' </summary>
    Private Sub cbTrans_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbTrans.SelectedIndexChanged
        Dim rdotmp As String
        Dim sNombreMaquina As String

        If cbTrans.SelectedIndex = -1 Then
            MsgBox("DEBE INDICAR EN QUE MÁQUINA SE ENCUENTRA EL TRANSMISOR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        rdotmp = cbTrans.SelectedItem.indice2
        Unidad_OnLine = cbTrans.SelectedItem.indice2
        ' Miramos si está o no el trasnmisor en otra máquina para poner el directorio remoto
        If (InStr(UCase(rdotmp), "REMOTO", CompareMethod.Binary)) > 0 Then
            DirectorioOnline = "REMOTO"
            Unidad_OnLine = Trim(My.Computer.Clock.LocalTime.Millisecond Mod 100)
        Else
            DirectorioOnline = "\Drasara\Online\"
            sNombreMaquina = My.Computer.Name
            If (InStr(UCase(Unidad_OnLine), UCase(sNombreMaquina), CompareMethod.Binary)) > 0 Then
                Unidad_OnLine = "c:"
            End If
        End If
    End Sub

End Class

''' <summary>
''' Edits and saves the starting lineup and reserve list of both teams in the match at row
''' iRowPartido of frmPartidos.dgvPar, within the competition shown in frmCompe. Each team has a
''' starters grid and a reserves grid whose column 0 is a check box. Checking a player in one grid
''' deletes his row, matched on the id in column 4, from the other grid, and unchecking copies the
''' row back; each grid's text box keeps a running count of its checked rows. Load fills the grids
''' and the confirmation combos, chkLoc and chkVis move whole lists at once, and btn_Add_Loc and
''' btn_Add_Vis append a player chosen in frmJugadoresEQU to both grids of a team. On accept, the
''' counts and goalkeepers are validated, every player of each team is reset to idPuesto 0 and then
''' set to 1 or 10 for checked starters and reserves, and the confirmed matchday is stored per team
''' before frmXml_Equipaciones is shown.
''' </summary>
Public Class frmXml_Alineaciones

    ''' <summary>
    ''' Copies frmMenu's position, then decides who sees the mark-all check boxes and fills the
    ''' titles, combos and grids of both teams.
    ''' </summary>
    Private Sub frmXml_Alineaciones_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With frmMenu
            Me.Top = .Top
            Me.Left = .Left
        End With

        ' For sports 3, 103, 4 and 104 both Nivel_Usuario branches are empty, so the check boxes
        ' are shown to every user level; for any other sport only level 99 sees them.
        Select Case CInt(frmCompe.txt_idDeporte.Text)
            Case 3, 103, 4, 104
                Select Case Nivel_Usuario
                    Case 99 'el ADMIN

                    Case Else

                End Select
                chkLoc.Visible = True
                chkVis.Visible = True
            Case Else
                Select Case Nivel_Usuario
                    Case 99 'el ADMIN
                        chkLoc.Visible = True
                        chkVis.Visible = True
                    Case Else
                        chkLoc.Visible = False
                        chkVis.Visible = False
                End Select
        End Select

        '-- aqui inicializamos el titulo del GroupBox a los equipos que juegan el partido
        GroupBox_Loc.Text = frmPartidos.dgvPar.Item("nbLoc", iRowPartido).Value
        GroupBox_Vis.Text = frmPartidos.dgvPar.Item("nbVis", iRowPartido).Value

        '-- inicializamos los combobox de la convocatoria y la alineacion-confirmada
        cb_Convocatoria_Loc.Items.Clear()
        cb_Convocatoria_Loc.Items.Add(New addLista("Convocatoria sin confirmar", 0, 0))
        cb_Convocatoria_Loc.Items.Add(New addLista("Convocatoria confirmada", 1, 0))
        ' Index 0 is the default; Sacar_Convocatoria below can only move it to index 1, so it has
        ' to run after both items are added.
        cb_Convocatoria_Loc.SelectedIndex = 0

        cb_Convocatoria_Vis.Items.Clear()
        cb_Convocatoria_Vis.Items.Add(New addLista("Convocatoria sin confirmar", 0, 0))
        cb_Convocatoria_Vis.Items.Add(New addLista("Convocatoria confirmada", 1, 0))
        cb_Convocatoria_Vis.SelectedIndex = 0

        '-- primera llamada para ver si ya existe convocatoria ya
        Sacar_Convocatoria(cb_Convocatoria_Loc, CInt(frmCompe.txt_idCompe.Text), CInt(frmPartidos.dgvPar.Item("idLoc", iRowPartido).Value))
        Sacar_Convocatoria(cb_Convocatoria_Vis, CInt(frmCompe.txt_idCompe.Text), CInt(frmPartidos.dgvPar.Item("idVis", iRowPartido).Value))

        Sacar_Jugadores_Cabeceras(dgvTitulares_Loc)
        Sacar_Jugadores_Cabeceras(dgvReservas_Loc)

        Sacar_Jugadores_Cabeceras(dgvTitulares_Vis)
        Sacar_Jugadores_Cabeceras(dgvReservas_Vis)

        Dim idFormato As Short
        ' Read from the COL_COM_TIPEQU column of the competition grid at iRowCompe and passed
        ' unchanged to all four Sacar_Plantilla calls.
        idFormato = CShort(frmCompe.dgvCom.Item(COL_COM_TIPEQU, iRowCompe).Value)

        '-- local
        Sacar_Plantilla(dgvTitulares_Loc, CInt(frmCompe.txt_idCompe.Text), CInt(frmPartidos.dgvPar.Item("idLoc", iRowPartido).Value), "0,1", 1, txtTitulares_Loc, idFormato)
        Sacar_Plantilla(dgvReservas_Loc, CInt(frmCompe.txt_idCompe.Text), CInt(frmPartidos.dgvPar.Item("idLoc", iRowPartido).Value), "0,10", 10, txtReservas_Loc, idFormato)

        '-- visitante
        Sacar_Plantilla(dgvTitulares_Vis, CInt(frmCompe.txt_idCompe.Text), CInt(frmPartidos.dgvPar.Item("idVis", iRowPartido).Value), "0,1", 1, txtTitulares_Vis, idFormato)
        Sacar_Plantilla(dgvReservas_Vis, CInt(frmCompe.txt_idCompe.Text), CInt(frmPartidos.dgvPar.Item("idVis", iRowPartido).Value), "0,10", 10, txtReservas_Vis, idFormato)
    End Sub

    ''' <summary>
    ''' Only column 0, the check box, is handled: its value is flipped by hand and the row is then
    ''' moved against the team's reserves grid. The other three handlers do the same for their own
    ''' grid pair.
    ''' </summary>
    Private Sub dgvTitulares_Loc_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTitulares_Loc.CellContentClick
        Select Case e.ColumnIndex
            Case 0
                dgvTitulares_Loc.Item(0, e.RowIndex).Value = Not dgvTitulares_Loc.Item(0, e.RowIndex).Value

                Cambiar_Alineacion(dgvTitulares_Loc, dgvReservas_Loc, e.RowIndex, txtTitulares_Loc)
        End Select
    End Sub

    ''' <summary>
    ''' Mirror of the starters handler: a reserve checked here leaves the starters grid, and an
    ''' unchecked one is copied back into it.
    ''' </summary>
    Private Sub dgvReservas_Loc_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvReservas_Loc.CellContentClick
        Select Case e.ColumnIndex
            Case 0
                dgvReservas_Loc.Item(0, e.RowIndex).Value = Not dgvReservas_Loc.Item(0, e.RowIndex).Value

                Cambiar_Alineacion(dgvReservas_Loc, dgvTitulares_Loc, e.RowIndex, txtReservas_Loc)
        End Select
    End Sub

    Private Sub dgvTitulares_Vis_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTitulares_Vis.CellContentClick
        Select Case e.ColumnIndex
            Case 0
                dgvTitulares_Vis.Item(0, e.RowIndex).Value = Not dgvTitulares_Vis.Item(0, e.RowIndex).Value

                Cambiar_Alineacion(dgvTitulares_Vis, dgvReservas_Vis, e.RowIndex, txtTitulares_Vis)
        End Select
    End Sub

    Private Sub dgvReservas_Vis_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvReservas_Vis.CellContentClick
        Select Case e.ColumnIndex
            Case 0
                dgvReservas_Vis.Item(0, e.RowIndex).Value = Not dgvReservas_Vis.Item(0, e.RowIndex).Value

                Cambiar_Alineacion(dgvReservas_Vis, dgvTitulares_Vis, e.RowIndex, txtReservas_Vis)
        End Select
    End Sub

    ''' <summary>
    ''' Runs after column 0 of row iRow in dgvOrigen has changed. True adds one to txtTotal, paints
    ''' the cell green and deletes the row with the same column 4 id from dgvDestino. False
    ''' subtracts one, paints the cell white and appends a full copy of the row to dgvDestino. The
    ''' origin row is never removed, so an unchecked player is listed in both grids and a checked
    ''' one only in the grid where he is checked.
    ''' </summary>
    Sub Cambiar_Alineacion(ByVal dgvOrigen As DataGridView, ByVal dgvDestino As DataGridView, ByVal iRow As Short, ByVal txtTotal As TextBox)
        Dim i As Short
        Dim iCol As Short

        Select Case dgvOrigen.Item(0, iRow).Value
            Case True
                '-- suma
                txtTotal.Text = Trim(CShort(txtTotal.Text) + 1)

                dgvOrigen.Item(0, iRow).Style.BackColor = Color.LimeGreen

                ' Only the first matching row is removed, and Exit For leaves the loop before the
                ' shrunken RowCount can leave the index past the end.
                For i = 0 To dgvDestino.RowCount - 1
                    '-- lo metemos en la reserva / titular
                    If dgvDestino.Item(4, i).Value = dgvOrigen.Item(4, iRow).Value Then
                        '-- existe le damos de baja
                        dgvDestino.Rows.RemoveAt(i)
                        Exit For
                    End If
                Next
            Case False
                '-- resta
                txtTotal.Text = Trim(CShort(txtTotal.Text) - 1)

                dgvOrigen.Item(0, iRow).Style.BackColor = Color.White

                '-- lo metemos en la reserva / titular
                dgvDestino.Rows.Add()

                ' Copies cell by cell using the origin's column count, so the destination needs at
                ' least as many columns. Column 0 was already set to False, so the copy arrives
                ' unchecked.
                For iCol = 0 To dgvOrigen.ColumnCount - 1
                    dgvDestino.Item(iCol, dgvDestino.RowCount - 1).Value = dgvOrigen.Item(iCol, iRow).Value
                Next

                ' Re-sorting by column 2 moves the appended row into name order instead of leaving
                ' it at the bottom.
                dgvDestino.Sort(dgvDestino.Columns(2), System.ComponentModel.ListSortDirection.Ascending)
        End Select
        dgvOrigen.ClearSelection()
    End Sub

    ''' <summary>
    ''' Checking marks every local player as a starter, and unchecking sends every starter back to
    ''' the reserves; the reminder appears only when checking.
    ''' </summary>
    Private Sub chkLoc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLoc.CheckedChanged
        Marcar_Alineacion(dgvTitulares_Loc, dgvReservas_Loc, chkLoc.Checked, txtTitulares_Loc, txtReservas_Loc)

        If chkLoc.Checked Then
            MsgBox("ACUERDATÉ DE QUITAR LOS LESIONADOS", MsgBoxStyle.Exclamation, "")
        End If
    End Sub

    Private Sub chkVis_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVis.CheckedChanged
        Marcar_Alineacion(dgvTitulares_Vis, dgvReservas_Vis, chkVis.Checked, txtTitulares_Vis, txtReservas_Vis)

        If chkVis.Checked Then
            MsgBox("ACUERDATÉ DE QUITAR LOS LESIONADOS", MsgBoxStyle.Exclamation, "")
        End If
    End Sub

    ''' <summary>
    ''' First unchecks every checked row in dgvDestino, which copies each one back into dgvOrigen.
    ''' Then it sets column 0 of every dgvOrigen row to bMarcar through Cambiar_Alineacion, so both
    ''' counters stay in step. Each scan restarts after a single change because Cambiar_Alineacion
    ''' removes, appends and sorts rows, which would leave a running index pointing at the wrong
    ''' row.
    ''' </summary>
    Sub Marcar_Alineacion(ByVal dgvOrigen As DataGridView, ByVal dgvDestino As DataGridView, ByVal bMarcar As Boolean, ByVal txtOrigen As TextBox, ByVal txtDestino As TextBox)
        Dim bCambio As Boolean

        Dim bSalir As Boolean
        Dim iRow1 As Short
        Dim iRow2 As Short

        bSalir = False

        bSalir = False
        ' Example with bMarcar True: reserves A and B are checked, starters C and D are not. Pass
        ' one unchecks A and B, lowers the reserves count by 2 and copies them into the starters.
        ' Pass two checks C, D, A and B, raises the starters count by 4 and deletes their rows
        ' from the reserves.
        While Not bSalir
            bCambio = False

            ' The loop ends when a full scan finds no checked row and bCambio stays False.
            For iRow1 = 0 To dgvDestino.RowCount - 1
                If dgvDestino.Item(0, iRow1).Value = True Then
                    dgvDestino.Item(0, iRow1).Value = False

                    Cambiar_Alineacion(dgvDestino, dgvOrigen, iRow1, txtDestino)

                    bCambio = True
                    Exit For
                End If
            Next

            If Not bCambio Then
                bSalir = True
            End If
        End While

        '-- marcamos los reservas como titulares
        bSalir = False
        While Not bSalir
            bCambio = False

            For iRow2 = 0 To dgvOrigen.RowCount - 1
                ' Comparing with bMarcar rather than True lets the same loop check every row when
                ' marking and uncheck every row when unmarking.
                If dgvOrigen.Item(0, iRow2).Value <> bMarcar Then
                    dgvOrigen.Item(0, iRow2).Value = bMarcar

                    Cambiar_Alineacion(dgvOrigen, dgvDestino, iRow2, txtOrigen)

                    bCambio = True
                    Exit For
                End If
            Next

            If Not bCambio Then
                bSalir = True
            End If
        End While
    End Sub

    ''' <summary>
    ''' Level 99 is asked first. Answering No opens frmXml_Equipaciones without validating or
    ''' saving, and this form stays open.
    ''' </summary>
    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Dim dFrm As Form

        If Nivel_Usuario = 99 Then
            SiNo = MsgBox("¡¡¡ SOLO PARA PRUEBAS !!! " & vbCr & vbCr & "¿ QUIERES GRABAR LAS ALINEACIONES ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "")

            If SiNo = MsgBoxResult.No Then
                dFrm = New frmXml_Equipaciones
                dFrm.ShowDialog()
                dFrm = Nothing

                Exit Sub
            End If
        End If

        '-- chequear si los datos introducidos cumplen las condiciones de participacion
        If Not Chequear_Datos_Entrada() Then
            Exit Sub
        End If

        ' Lineups are written before the confirmations; both use the competition id and the team
        ' ids read from the selected match row.
        Grabar_Alineacion(CInt(frmCompe.txt_idCompe.Text), CInt(frmPartidos.dgvPar.Item("idLoc", iRowPartido).Value), CInt(frmPartidos.dgvPar.Item("idVis", iRowPartido).Value))
        ' SelectedItem is late-bound here, and its indice is passed as the flag that
        ' Grabar_Confimacion turns into 0 or a matchday code.
        Grabar_Confimacion(CInt(frmCompe.txt_idCompe.Text), CInt(frmPartidos.dgvPar.Item("idLoc", iRowPartido).Value), cb_Convocatoria_Loc.SelectedItem.indice)
        Grabar_Confimacion(CInt(frmCompe.txt_idCompe.Text), CInt(frmPartidos.dgvPar.Item("idVis", iRowPartido).Value), cb_Convocatoria_Vis.SelectedItem.indice)

        '-- despues, si llaman a la ventana para visualizar los jugadores seleccionados
        dFrm = New frmXml_Equipaciones
        dFrm.ShowDialog()
        dFrm = Nothing

        ' The form closes only after the equipment dialog has returned.
        Me.Close()
    End Sub

    ''' <summary>
    ''' For each team, every JugadoresTemporadas row of that competition and team is reset to
    ''' idPuesto 0 before the checked starters get 1 and the checked reserves get 10. Players left
    ''' unchecked therefore end at 0, and reversing the order would wipe the new values.
    ''' </summary>
    Sub Grabar_Alineacion(ByVal iCom As Integer, ByVal idLoc As Integer, ByVal idVis As Integer)
        sql = "UPDATE JugadoresTemporadas"
        sql += " SET idPuesto = 0"
        sql = sql & " WHERE idCompe = " & Trim(iCom)
        sql = sql & "   AND idEquipo = " & Trim(idLoc)

        bdMySQL.Execute(sql)

        '--- local
        Grabar_Alineacion_Detalle(dgvTitulares_Loc, iCom, idLoc, 1)
        Grabar_Alineacion_Detalle(dgvReservas_Loc, iCom, idLoc, 10)

        '--- visitante
        sql = "UPDATE JugadoresTemporadas"
        sql += " SET idPuesto = 0"
        sql = sql & " WHERE idCompe = " & Trim(iCom)
        sql = sql & "   AND idEquipo = " & Trim(idVis)

        bdMySQL.Execute(sql)

        Grabar_Alineacion_Detalle(dgvTitulares_Vis, iCom, idVis, 1)
        Grabar_Alineacion_Detalle(dgvReservas_Vis, iCom, idVis, 10)
    End Sub

    ''' <summary>
    ''' A flag of 0 stores 0, and a flag of 1 stores the current match's code; any other value
    ''' leaves dJornadaFase at its default of 0.
    ''' </summary>
    Sub Grabar_Confimacion(ByVal iCom As Integer, ByVal iEqu As Integer, ByVal iConfirmacion As Short)
        Dim dJornadaFase As Integer

        '-- las fases previas, semis, final LIGA 1./ LIGA 2.
        '-- por lo tanto, la tabla esta preparada para manejar hasta 100 jornadas regulares
        '-- las siguiente jornada, al estar en la fase previa, semis final, son 200, 300, 400...
        Select Case iConfirmacion
            Case 0
                dJornadaFase = 0
            Case 1
                ' Example: Jornada 5 in codFase 2 gives 5 + 2 * 100 = 205. Sacar_Convocatoria
                ' rebuilds the same number to decide whether to show "confirmada" again.
                dJornadaFase = CInt(frmPartidos.dgvPar.Item("Jornada", iRowPartido).Value) + CInt(frmPartidos.dgvPar.Item("codFase", iRowPartido).Value) * 100
        End Select

        sql = "UPDATE EquiposTemporadas"
        sql += " SET JorFaseConfirmada = " & Trim(dJornadaFase)
        sql = sql & " WHERE idCompe = " & Trim(iCom)
        sql = sql & "   AND idEquipo = " & Trim(iEqu)

        bdMySQL.Execute(sql)
    End Sub

    ''' <summary>
    ''' Only rows whose column 0 is True are written; unchecked rows keep the 0 set by
    ''' Grabar_Alineacion.
    ''' </summary>
    Sub Grabar_Alineacion_Detalle(ByVal dgv As DataGridView, ByVal iCom As Integer, ByVal iEqu As Integer, ByVal idPuesto As Short)
        Dim iRow As Short

        For iRow = 0 To dgv.RowCount - 1
            If dgv.Item(0, iRow).Value = True Then
                Grabar_Alineacion_Jugador(dgv, iCom, iEqu, idPuesto, iRow)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Looks up the player by competition, team and the id in column 4. An existing record only has
    ''' idPuesto changed, while a missing one is created first with the dorsal from column 1 and
    ''' idEquipoPlantilla from column 9.
    ''' </summary>
    Sub Grabar_Alineacion_Jugador(ByVal dgv As DataGridView, ByVal iCom As Integer, ByVal iEqu As Integer, ByVal iTipoJugador As Short, ByVal iRow As Short)
        sql = "SELECT * FROM JugadoresTemporadas"
        sql = sql & " WHERE idCompe = " & Trim(iCom)
        sql = sql & "   AND idEquipo = " & Trim(iEqu)
        sql = sql & "   AND idJugador = " & Trim(CLng(dgv.Item(4, iRow).Value))

        Dim rs As New ADODB.Recordset

        ' Opened with a dynamic cursor and optimistic locking because the record is edited and
        ' saved through Update, unlike the default read-only open in Sacar_Convocatoria.
        rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If rs.EOF Then
            rs.AddNew()
            rs.Fields("idCompe").Value = Trim(iCom)
            rs.Fields("idEquipo").Value = Trim(iEqu)
            rs.Fields("idJugador").Value = Trim(dgv.Item(4, iRow).Value)
            rs.Fields("idJugador").Value = Trim(dgv.Item(4, iRow).Value)
            rs.Fields("Dorsal").Value = Trim(dgv.Item(1, iRow).Value)
            rs.Fields("idEquipoPlantilla").Value = Trim(dgv.Item(9, iRow).Value)
        End If

        rs.Fields("idPuesto").Value = iTipoJugador

        rs.Update()
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Returns True only when every check passes; each failing check shows a message and leaves the
    ''' result False. The counts come from the four text boxes, which hold the number of checked
    ''' rows per grid.
    ''' </summary>
    Function Chequear_Datos_Entrada() As Boolean
        Dim iCtrlPortero_Loc As Short
        Dim iCtrlPortero_Vis As Short
        Dim iCtrlEquipacion_Loc As Short
        Dim iCtrlEquipacion_Vis As Short
        Dim iRow As Short

        iCtrlPortero_Loc = -1
        iCtrlPortero_Vis = -1

        iCtrlEquipacion_Loc = 1
        iCtrlEquipacion_Vis = 1

        Chequear_Datos_Entrada = False

        ' Sports 1 and 101 need exactly 11 starters and at least one reserve per team. Any other
        ' sport only needs 10 or more checked players per team in total, so 7 starters plus 3
        ' reserves passes.
        Select Case CShort(frmCompe.txt_idDeporte.Text)
            Case 1, 101
                If CShort(txtTitulares_Loc.Text) <> 11 Then
                    MsgBox("EL EQUIPO LOCAL DEBE DE TENER 11 TITULARES", MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If

                If CShort(txtTitulares_Vis.Text) <> 11 Then
                    MsgBox("EL EQUIPO VISITANTE DEBE DE TENER 11 TITULARES", MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If

                If CShort(txtReservas_Loc.Text) = 0 Then
                    MsgBox("EL EQUIPO LOCAL DEBE DE TENER ALGÚN RESERVA", MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If

                If CShort(txtReservas_Vis.Text) = 0 Then
                    MsgBox("EL EQUIPO VISITANTE DEBE DE TENER ALGÚN RESERVA", MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If
            Case Else
                If CShort(txtTitulares_Loc.Text) + CShort(txtReservas_Loc.Text) < 10 Then
                    MsgBox("EL EQUIPO LOCAL DEBE DE TENER 10 o MÁS JUGADORES", MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If

                If CShort(txtTitulares_Vis.Text) + CShort(txtReservas_Vis.Text) < 10 Then
                    MsgBox("EL EQUIPO VISITANTE DEBE DE TENER 10 o MÁS JUGADORES", MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If
        End Select

        '-- ctrol portero
        Select Case CShort(frmCompe.txt_idDeporte.Text)
            ' Goalkeepers are counted as checked starters whose column 6 equals 1, and only for
            ' sports 1, 101, 4 and 104. Assigning False sets the local counter to 0, the same
            ' start as the visitor's; other sports keep both counters at -1.
            Case 1, 101, 4, 104
                iCtrlPortero_Loc = False

                For iRow = 0 To dgvTitulares_Loc.RowCount - 1
                    If dgvTitulares_Loc.Item(0, iRow).Value = True Then
                        If CShort(dgvTitulares_Loc.Item(6, iRow).Value) = 1 Then
                            iCtrlPortero_Loc += 1
                        End If
                    End If
                Next

                iCtrlPortero_Vis = 0

                For iRow = 0 To dgvTitulares_Vis.RowCount - 1
                    If dgvTitulares_Vis.Item(0, iRow).Value = True Then
                        If CShort(dgvTitulares_Vis.Item(6, iRow).Value) = 1 Then
                            iCtrlPortero_Vis += 1
                        End If
                    End If
                Next
        End Select

        If iCtrlEquipacion_Loc = False Then
            MsgBox("NO HA ELEGIDO NINGUNA EQUIPACIÓN PARA EL EQUIPO LOCAL", MsgBoxStyle.Exclamation, "")
        ElseIf iCtrlEquipacion_Loc > 1 Then
            MsgBox("HA ELEGIDO MÁS DE UNA EQUIPACIÓN PARA EL EQUIPO LOCAL", MsgBoxStyle.Exclamation, "")
        ElseIf iCtrlEquipacion_Vis = False Then
            MsgBox("NO HA ELEGIDO  NINGUNA EQUIPACIÓN PARA EL EQUIPO VISITANTE", MsgBoxStyle.Exclamation, "")
        ElseIf iCtrlEquipacion_Vis > 1 Then
            MsgBox("HA ELEGIDO MÁS DE UNA EQUIPACIÓN PARA EL EQUIPO VISITANTE", MsgBoxStyle.Exclamation, "")
        ElseIf iCtrlPortero_Loc = False Then
            '-- antes de chkear si ha elegido mas de 1 portero, chkeamos si ha elegido 1
            MsgBox("NO HA ELEGIDO NINGÚN PORTERO EN EL EQUIPO LOCAL", MsgBoxStyle.Exclamation, "")
        ElseIf iCtrlPortero_Vis = False Then
            ' False compares equal to a Short counter of 0, so a team with no checked goalkeeper
            ' fails, while -1 from an uncounted sport passes.
            MsgBox("NO HA ELEGIDO NINGÚN PORTERO EN EL EQUIPO VISITANTE", MsgBoxStyle.Exclamation, "")
        Else
            ' A goalkeeper is required in all four counted sports, but more than one is rejected
            ' only for 1 and 101; for 4 and 104, two checked goalkeepers pass.
            Select Case CShort(frmCompe.txt_idDeporte.Text)
                Case 1, 101
                    If iCtrlPortero_Loc > 1 Then
                        MsgBox("HA ELEGIDO MÁS DE UN PORTERO EN EL EQUIPO LOCAL", MsgBoxStyle.Exclamation, "")
                        Exit Function
                    End If
                    If iCtrlPortero_Vis > 1 Then
                        MsgBox("HA ELEGIDO MÁS DE UN PORTERO EN EL EQUIPO VISITANTE", MsgBoxStyle.Exclamation, "")
                        Exit Function
                    End If
            End Select

            ' Reached only when none of the branches above fired; those message branches fall
            ' through with the result still False.
            Chequear_Datos_Entrada = True

        End If
    End Function

    ''' <summary>
    ''' Selects "Convocatoria confirmada" only when the team's stored JorFaseConfirmada equals this
    ''' match's Jornada + codFase * 100. With no record, or a different value, the combo keeps the
    ''' index set in Load.
    ''' </summary>
    Sub Sacar_Convocatoria(ByVal cb As ComboBox, ByVal iCom As Integer, ByVal iEqu As Integer)
        Dim dJornadaFase As Integer

        dJornadaFase = CInt(frmPartidos.dgvPar.Item("Jornada", iRowPartido).Value) + CInt(frmPartidos.dgvPar.Item("codFase", iRowPartido).Value) * 100

        sql = "SELECT * FROM EquiposTemporadas"
        sql = sql & " WHERE idCompe = " & Trim(iCom)
        sql = sql & "   AND idEquipo = " & Trim(iEqu)

        Dim rs As New ADODB.Recordset

        rs.Open(sql, bdMySQL)

        If Not rs.EOF Then
            If rs.Fields("JorFaseConfirmada").Value = dJornadaFase Then
                cb.SelectedIndex = 1
            End If
        End If

        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' datos_JUG is set before frmJugadoresEQU opens and read after it closes. idJugador starts at
    ''' -1, and a value still at -1 afterwards counts as cancelled, so nothing is added.
    ''' </summary>
    Private Sub btn_Add_Loc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Add_Loc.Click
        Dim dFrm As Form

        '-- rellenamos la estructura global
        datos_JUG.idJugador = -1 'inicializamos
        datos_JUG.idEquipo = frmPartidos.dgvPar.Item("idLoc", iRowPartido).Value
        datos_JUG.nbEquipo = Trim(frmPartidos.dgvPar.Item("nbLoc", iRowPartido).Value)
        datos_JUG.ctrlGridTit = dgvTitulares_Loc
        datos_JUG.ctrlGridRes = dgvReservas_Loc

        dFrm = New frmJugadoresEQU
        dFrm.ShowDialog()
        dFrm = Nothing

        If datos_JUG.idJugador <> -1 Then 'si ha cancelado sale con ide = -1
            ' The player is appended to both grids with column 0 left unset, and the count text
            ' boxes are not changed.
            Añadir_Jugador(dgvTitulares_Loc)
            Añadir_Jugador(dgvReservas_Loc)
        End If
    End Sub

    ''' <summary>
    ''' Same as the local button, using the visitor's id, name and grids.
    ''' </summary>
    Private Sub btn_Add_Vis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Add_Vis.Click
        Dim dFrm As Form

        '-- rellenamos la estructura global
        datos_JUG.idJugador = -1 'inicializamos
        datos_JUG.idEquipo = frmPartidos.dgvPar.Item("idVis", iRowPartido).Value
        datos_JUG.nbEquipo = Trim(frmPartidos.dgvPar.Item("nbVis", iRowPartido).Value)
        datos_JUG.ctrlGridTit = dgvTitulares_Vis
        datos_JUG.ctrlGridRes = dgvReservas_Vis

        dFrm = New frmJugadoresEQU
        dFrm.ShowDialog()
        dFrm = Nothing

        If datos_JUG.idJugador <> -1 Then 'si ha cancelado sale con ide = -1
            Añadir_Jugador(dgvTitulares_Vis)
            Añadir_Jugador(dgvReservas_Vis)
        End If
    End Sub

    ''' <summary>
    ''' Fills the column layout the rest of the form relies on. Column 4 is the player id used for
    ''' matching and saving, column 6 the demarcation id counted as a goalkeeper when it is 1,
    ''' column 1 the dorsal, and column 9 the squad id saved on insert.
    ''' </summary>
    Sub Añadir_Jugador(ByVal dgv As DataGridView)
        dgv.Rows.Add()
        dgv.Item(1, dgv.RowCount - 1).Value = Trim(datos_JUG.Dorsal)
        dgv.Item(2, dgv.RowCount - 1).Value = Trim(datos_JUG.nbJugador)
        dgv.Item(3, dgv.RowCount - 1).Value = Trim(datos_JUG.nbDemarcacion)

        dgv.Item(6, dgv.RowCount - 1).Value = Trim(CStr(datos_JUG.idDemarcacion))
        dgv.Item(4, dgv.RowCount - 1).Value = Trim(CStr(datos_JUG.idJugador))

        '-- uno es el equipo LOCAL o el VISITANTE
        dgv.Item(5, dgv.RowCount - 1).Value = Trim(CStr(datos_JUG.idEquipo))

        '-- por convencion es el titular
        dgv.Item(7, dgv.RowCount - 1).Value = Trim(CStr(datos_JUG.idPuesto))

        '-- el PUESTO
        dgv.Item(8, dgv.RowCount - 1).Value = Trim(CStr(datos_JUG.idPosicion))
        dgv.Item(9, dgv.RowCount - 1).Value = Trim(datos_JUG.idPlantilla)

        ' Sorting by column 2 places the new row among the others by name, as Cambiar_Alineacion
        ' does.
        dgv.Sort(dgv.Columns(2), System.ComponentModel.ListSortDirection.Ascending)
    End Sub
End Class

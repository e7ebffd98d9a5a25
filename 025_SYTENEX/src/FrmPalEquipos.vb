''' <summary>
''' Lets the user record the seasons in which a team won a given title in a competition, writing one
''' Palmares_Equipos row per season through the ADODB connection bdMySQL, and lists existing honours
''' in dgvPalEqu. Choosing a sport fills the team, title and competition combos. Seasons move from
''' the all-years list lstTemp to lstTempTitulos through btnPoner and btnQuitar, with a check
''' against the table, and btnAceptar inserts them. Clicking a grid row loads its team, competition,
''' title and seasons back into the controls and stores the row in iRowPalEQU, so the next save
''' first deletes that row's records and so replaces them. Combo changes rebuild the grid through
''' Sacar_Palmares_Equipos only when bSacarPalmares is True and the matching filter checkbox is
''' ticked.
''' </summary>
Public Class FrmPalEquipos

    ''' <summary>
    ''' Cleared while a grid row is being loaded into the combos, so their SelectedIndexChanged
    ''' handlers neither reset iRowPalEQU nor reload the grid partway through.
    ''' </summary>
    Dim bSacarPalmares As Boolean = True
    Private Sub FrmPalEquipos_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Me.Top = 0
        Me.Left = 0

        ' Fills the sport combo and preselects the entry whose indice is 1; that selection raises
        ' cbDep_SelectedIndexChanged, which loads the teams, titles and competitions for the
        ' sport.
        Cargar_Conceptos(cbDep, 4, "nbConcepto")
        Dim n As Int16
        For n = 0 To cbDep.Items.Count - 1
            If cbDep.Items(n).indice = 1 Then
                cbDep.SelectedIndex = n
                Exit For
            End If
        Next

        ' The season list starts at 1860 here, while cbTit_SelectedIndexChanged reloads it from
        ' 1900.
        Call CargarAnnos_Lista(lstTemp, 1860, 1, "ASC")

        Call Sacar_Palmares_Equipos_Cabeceras(dgvPalEqu)

        ' Starts with no title, no chosen seasons and iRowPalEQU at -1, so the first save inserts
        ' rather than replaces.
        Call Limpiar_Campos()
    End Sub

    Private Sub cbDep_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbDep.SelectedIndexChanged
        If cbDep.SelectedIndex < 0 Then Exit Sub
        ' All three combos are reloaded with the indice of the new sport.
        CargarEquiposPaisTipoEq(cbEqu, "", 0, cbDep.SelectedItem.indice, False, 0)
        CargarTitulos(cbTit, cbDep.SelectedItem.indice, 1)
        CargarCompeticiones_idUnico(cbCom, cbDep.SelectedItem.indice, False, 0)
    End Sub

    Private Sub btnAceptar_Click(sender As System.Object, e As System.EventArgs) Handles btnAceptar.Click

        Dim rs As ADODB.Recordset

        Dim mR As MsgBoxResult
        ' Asked before validation, so the user confirms even when a required combo is still empty.
        mR = MsgBox("ATENCION!!!. Con esta opción solo se actualiza el palmares de jugadores SI EXISTE LA PLANTILLA DEL EQUIPO EN LA TEMPORADA Y PARA LAS COMPETICIONES ELEGIDAS. Si quieres que usar otra plantilla-competición-equipo hazlo por la opcion Palmares-Titulos. ¿Quieres continuar?", MsgBoxStyle.YesNo, "atención")
        If mR = MsgBoxResult.No Then Exit Sub

        If cbDep.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UN DEPORTE", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If cbEqu.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UN EQUIPO", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If cbTit.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UN TÍTULO", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If cbCom.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA COMPETICIÓN", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        ' A row picked in the grid is being edited: its existing records for this sport, team and
        ' title under the competition id in grid column 6 are deleted first, so the seasons in
        ' lstTempTitulos replace them instead of adding to them.
        If iRowPalEQU <> -1 Then
            ' borrar en la tabla el equipo, temporada y título actual si ya estaba rellenado
            sql = "SELECT * FROM Palmares_Equipos"
            sql = sql & " WHERE idDeporte = " & cbDep.SelectedItem.indice.ToString
            sql = sql & "   AND idEquipo  = " & cbEqu.SelectedItem.indice.ToString
            sql = sql & "   AND idTitulo  = " & cbTit.SelectedItem.indice.ToString
            ' The competition comes from the grid row, not from cbCom, so picking another
            ' competition before saving moves the honours to it instead of leaving the old ones in
            ' place.
            sql = sql + "   AND idCompeUnico  = " + dgvPalEqu.Item(6, iRowPalEQU).Value
            rs = New ADODB.Recordset
            rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            Do While Not rs.EOF
                rs.Delete()
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing
        End If

        ' The filter idDeporte < 0 opens an updatable recordset on the table for AddNew; the rows
        ' it selects, if any, are left untouched.
        sql = "SELECT * FROM Palmares_Equipos"
        sql = sql & " WHERE idDeporte < 0 "
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        Dim n As Int16

        ' One row is added per season in lstTempTitulos, all sharing the chosen sport, team, title
        ' and competition; an empty list inserts nothing but the success message is still shown.
        For n = 0 To lstTempTitulos.Items.Count - 1

            rs.AddNew()
            rs.Fields("idDeporte").Value = cbDep.SelectedItem.indice
            rs.Fields("idEquipo").Value = cbEqu.SelectedItem.indice
            rs.Fields("idTitulo").Value = cbTit.SelectedItem.indice
            rs.Fields("idCompeUnico").Value = CInt(cbCom.SelectedItem.indice)
            ' Both Elvitra columns take the indicealfa of the team and competition items through
            ' CInt, so a non-numeric value throws partway through the loop, after earlier seasons
            ' are already saved.
            rs.Fields("idEquipoElvitra").Value = CInt(cbEqu.SelectedItem.indicealfa)
            rs.Fields("Year").Value = lstTempTitulos.Items(n).indice
            rs.Fields("ExtraInfo").Value = ""
            rs.Fields("idCompeElvitra").Value = CInt(cbCom.SelectedItem.indiceAlfa)
            rs.Fields("UsrModif").Value = ""
            rs.Update()

        Next

        rs.Close()
        rs = Nothing

        ' Runs only after all inserts, passing competition, season, team and title for each season
        ' to PonerTituloPlantillaEquipo.
        For n = 0 To lstTempTitulos.Items.Count - 1
            PonerTituloPlantillaEquipo(CInt(cbCom.SelectedItem.indice), lstTempTitulos.Items(n).indice, CInt(cbEqu.SelectedItem.indice), cbTit.SelectedItem.indice)
        Next

        Me.Cursor = Cursors.Default

        MsgBox("TÍTULO ACTUALIZADO", MsgBoxStyle.Information, "Atencion")

        ' Clearing first puts iRowPalEQU back to -1, then the grid is rebuilt with the current
        ' filters.
        Call Limpiar_Campos()
        Call Sacar_Palmares_Equipos()

    End Sub

    Private Sub btnPoner_Click(sender As System.Object, e As System.EventArgs) Handles btnPoner.Click

        If cbCom.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA COMPETICIÓN", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If lstTemp.SelectedItems.Count = 0 Then
            MsgBox("NO HA SELECCIONADO NINGUNA TEMPORADA PARA AÑADIRLA", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If cbTit.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UN TITULO", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim n As Int16
        Dim rs As ADODB.Recordset

        ' Only checked seasons are looked up, by sport, competition, title and year with no team
        ' filter, so a season already won by any team is found.
        For n = 0 To lstTemp.Items.Count - 1
            If lstTemp.GetItemChecked(n) = True Then

                ' buscamos la busqueda para ver si existe una plantilla para el equipo seleccionado. Si no está dejamos cotinuar
                sql = "SELECT * FROM Palmares_Equipos"
                sql = sql & " WHERE idDeporte = " & cbDep.SelectedItem.indice.ToString
                sql = sql & "   AND idCompeUnico  = " & cbCom.SelectedItem.indice.ToString
                sql = sql & "   AND idTitulo  = " & Trim(cbTit.SelectedItem.indice)
                sql = sql & "   AND Year      = " & lstTemp.Items(n).indice.ToString
                rs = New ADODB.Recordset
                rs.Open(sql, bdMySQL)
                If rs.EOF Then
                    lstTempTitulos.Items.Add(New ELista(lstTemp.Items(n).nombre, lstTemp.Items(n).indice, ""))
                Else
                    ' Titles 8 and 9 are added even when a row exists; for any other title an
                    ' existing row shows its idEquipo and that season stays in lstTemp.
                    Select Case cbTit.SelectedItem.indice.ToString
                        Case 8, 9 ' titulo es europa o champion
                            lstTempTitulos.Items.Add(New ELista(lstTemp.Items(n).nombre, lstTemp.Items(n).indice, ""))
                        Case Else
                            MsgBox("YA EXISTE UN EQUIPO CON ESTE TITULO EN LA TEMPORADA " + lstTemp.Items(n).nombre + vbCr + vbCr + "idEquipo = " + Trim(rs.Fields("idEquipo").Value), MsgBoxStyle.Exclamation)
                    End Select
                End If
                rs.Close()
                rs = Nothing

            End If
        Next n

        ' Removes from lstTemp every season now in lstTempTitulos, including seasons that were
        ' already there before this click.
        Call Quitar_Temporadas_Entre_Listas(lstTemp, lstTempTitulos)

    End Sub

    Private Sub btnQuitar_Click(sender As System.Object, e As System.EventArgs) Handles btnQuitar.Click
        If lstTempTitulos.SelectedItems.Count = 0 Then
            MsgBox("NO HA SELECCIONADO NINGUNA TEMPORADA PARA ELIMINARLA", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim n As Int16
        ' Selected seasons are copied back to the end of lstTemp, so the year order there is not
        ' restored.
        For n = 0 To lstTempTitulos.Items.Count - 1
            If lstTempTitulos.GetSelected(n) = True Then
                lstTemp.Items.Add(New ELista(lstTempTitulos.Items(n).nombre, lstTempTitulos.Items(n).indice, ""))
            End If
        Next n

        ' Then every season that now also appears in lstTemp is dropped from lstTempTitulos.
        Call Quitar_Temporadas_Entre_Listas(lstTempTitulos, lstTemp)

    End Sub

    ''' <summary>
    ''' Optionally copies the checked items of lstOri to lstDes, then removes from lstOri each item
    ''' whose indice matches one in lstDes; with 1990, 1991 and 1992 in lstOri and 1991 checked,
    ''' lstDes gains 1991 and lstOri keeps 1990 and 1992.
    ''' </summary>
    Public Sub Mover_Temporadas_Entre_Listas(lstOri As CheckedListBox, lstDes As CheckedListBox, bAñadir As Boolean)

        Dim n As Int16
        Dim m As Integer

        If bAñadir = True Then
            For n = 0 To lstOri.Items.Count - 1
                If lstOri.GetItemChecked(n) = True Then
                    lstDes.Items.Add(New ELista(lstOri.Items(n).nombre, lstOri.Items(n).indice, ""))
                End If
            Next n
        End If

        For n = 0 To lstDes.Items.Count - 1
            For m = 0 To lstOri.Items.Count - 1
                ' Exit For stops at the first match, so each lstDes item removes at most one
                ' lstOri item and no shifted index is scanned after a removal.
                If lstDes.Items(n).indice = lstOri.Items(m).indice Then
                    lstOri.Items.RemoveAt(m)
                    Exit For
                End If
            Next
        Next n

    End Sub

    Public Sub Quitar_Temporadas_Entre_Listas(lstOri As ListBox, lstDes As ListBox)
        ' Ojo. Solo se pueden eliminar los que están en lstDes de la lista lstOri

        Dim n As Int16
        Dim m As Integer

        ' Each lstDes item removes the first lstOri item with the same indice; lstDes items with
        ' no match are ignored and lstDes itself is never changed.
        For n = 0 To lstDes.Items.Count - 1
            For m = 0 To lstOri.Items.Count - 1
                If lstDes.Items(n).indice = lstOri.Items(m).indice Then
                    lstOri.Items.RemoveAt(m)
                    Exit For
                End If
            Next
        Next n

    End Sub

    Public Sub Mover_Temporadas_a_TemporadasTitulos()

    End Sub

    Public Sub Mover_TemporadasTitulos_a_Temporadas()

    End Sub

    ''' <summary>
    ''' Rebuilds dgvPalEqu from Palmares_Equipos joined to the title and team tables for the current
    ''' sport, adding the team, competition and title filters only when their checkbox is ticked and
    ''' their combo has a selection.
    ''' </summary>
    Public Sub Sacar_Palmares_Equipos()

        Dim rs As ADODB.Recordset

        sql = "SELECT Palmares_Equipos.idEquipo"
        sql = sql & ", nbEquipo"
        sql = sql & ", Palmares_Equipos.idTitulo"
        sql = sql & ", Year"
        sql = sql & ", nbTitulo"
        sql = sql & ", idCompeUnico "
        sql = sql & " FROM Palmares_Equipos, Palmares_Titulos, Equipos"
        sql = sql & " WHERE Palmares_Equipos.idDeporte = Palmares_Titulos.idDeporte"
        sql = sql & "   AND Palmares_Equipos.idTitulo  = Palmares_Titulos.idTitulo"
        sql = sql & "   AND Palmares_Equipos.idEquipo  = Equipos.idEquipo"
        sql = sql & "   AND Palmares_Equipos.idDeporte = " & cbDep.SelectedItem.indice.ToString
        If chkEqu.Checked = True AndAlso cbEqu.SelectedIndex >= 0 Then sql = sql & "   AND Palmares_Equipos.idEquipo  = " & cbEqu.SelectedItem.indice.ToString
        If chkCom.Checked = True AndAlso cbCom.SelectedIndex >= 0 Then sql = sql & "   AND Palmares_Equipos.idCompeUnico  = " & cbCom.SelectedItem.Indice.ToString
        If chkTit.Checked = True AndAlso cbTit.SelectedIndex >= 0 Then sql = sql & "   AND Palmares_Equipos.idTitulo  = " & cbTit.SelectedItem.indice.ToString
        ' The sort puts all years of one team and title next to each other, which the grouping
        ' loop below depends on.
        sql = sql & " ORDER BY nbEquipo, nbTitulo, Year"
        Dim nCont, nIdEquipo, nIdTitulo As Integer
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        dgvPalEqu.Rows.Clear()
        nIdEquipo = 0
        nIdTitulo = 0
        Do While Not rs.EOF
            ' Consecutive records with the same idEquipo and idTitulo fold into one grid row: (5,
            ' 2, 1990), (5, 2, 1995), (5, 3, 2000) give one row with Total 2 and "1990, 1995" and
            ' one with Total 1 and "2000". Competition is not part of the key, so column 6 keeps
            ' the idCompeUnico of the first record in each group.
            If nIdEquipo = rs.Fields("idEquipo").Value And nIdTitulo = rs.Fields("idTitulo").Value Then
                nCont += 1
                dgvPalEqu.Item(2, dgvPalEqu.RowCount - 1).Value = Trim(nCont)
                dgvPalEqu.Item(3, dgvPalEqu.RowCount - 1).Value = dgvPalEqu.Item(3, dgvPalEqu.RowCount - 1).Value + ", " + Trim(rs.Fields("Year").Value)
            Else
                nCont = 1
                dgvPalEqu.Rows.Add()
                dgvPalEqu.Item(0, dgvPalEqu.RowCount - 1).Value = Trim(rs.Fields("nbEquipo").Value)
                dgvPalEqu.Item(1, dgvPalEqu.RowCount - 1).Value = Trim(rs.Fields("nbTitulo").Value)
                dgvPalEqu.Item(2, dgvPalEqu.RowCount - 1).Value = Trim(nCont)
                dgvPalEqu.Item(3, dgvPalEqu.RowCount - 1).Value = Trim(rs.Fields("Year").Value)
                dgvPalEqu.Item(4, dgvPalEqu.RowCount - 1).Value = Trim(rs.Fields("idEquipo").Value)
                dgvPalEqu.Item(5, dgvPalEqu.RowCount - 1).Value = Trim(rs.Fields("idTitulo").Value)
                dgvPalEqu.Item(6, dgvPalEqu.RowCount - 1).Value = Trim(rs.Fields("idCompeUnico").Value)
            End If
            nIdEquipo = rs.Fields("idEquipo").Value
            nIdTitulo = rs.Fields("idTitulo").Value
            rs.MoveNext()
        Loop

        rs.Close()
        rs = Nothing

        dgvPalEqu.AutoResizeRows()

        ' Clears the default selection of the first row so no row appears picked after a rebuild.
        If dgvPalEqu.RowCount > 0 Then dgvPalEqu.Rows(0).Selected = False

    End Sub

    Public Sub Sacar_Palmares_Equipos_Cabeceras(dataGrid As DataGridView)
        ' Inicializamos las cabeceras del granid

        Dim aColumnas(30) As DataGridViewColumn
        Dim n As Int16

        ' Columns from an earlier call are removed by name before the new set is added.
        If dataGrid.ColumnCount > 0 Then
            Dim m As Int16
            For m = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("C" & Trim(m))
            Next m
        End If
        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True

        ' aColumnas(30) has 31 slots, so columns c0 to c30 are created; only 0 to 5 get headers,
        ' and column 6 carries idCompeUnico for the save and the row click.
        For n = 0 To UBound(aColumnas)
            aColumnas(n) = New DataGridViewTextBoxColumn
            aColumnas(n).Name = "c" & Trim(n)
            aColumnas(n).Width = 100
        Next

        dataGrid.Columns.AddRange(aColumnas)  ' añadimos al grid todas estas columnas añadidas

        dataGrid.Columns(0).HeaderText = "Equipo"
        dataGrid.Columns(1).HeaderText = "Titulo"
        dataGrid.Columns(2).HeaderText = "Total"
        dataGrid.Columns(3).HeaderText = "Temporadas"
        dataGrid.Columns(4).HeaderText = "idEquipo"
        dataGrid.Columns(5).HeaderText = "idTitulo"

        dataGrid.Columns(0).Width = 200
        dataGrid.Columns(1).Width = 200
        dataGrid.Columns(2).Width = 50
        dataGrid.Columns(3).Width = 430
        ' With AutoResizeRows in Sacar_Palmares_Equipos, wrapping lets a long list of years grow
        ' the row height instead of being cut off.
        dataGrid.Columns(3).DefaultCellStyle.WrapMode = DataGridViewTriState.True

        dataGrid.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
        dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
        dataGrid.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
        dataGrid.Columns(2).DefaultCellStyle.Font = New Font(dataGrid.DefaultCellStyle.Font, FontStyle.Bold)

        ' Freezing column 1 also freezes column 0, so team and title stay visible while scrolling
        ' across the other columns.
        dataGrid.Columns(1).Frozen = True

    End Sub

    Public Sub Limpiar_Campos()

        cbTit.SelectedIndex = -1
        lstTempTitulos.Items.Clear()
        ' -1 tells btnAceptar_Click that there is no earlier row to delete before inserting.
        iRowPalEQU = -1

    End Sub

    Private Sub cbEqu_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbEqu.SelectedIndexChanged

        If bSacarPalmares = True Then
            ' A team change made by the user drops the picked row even when the grid is not
            ' refreshed, so the next save only inserts.
            iRowPalEQU = -1
            If chkEqu.Checked = True Then Call Sacar_Palmares_Equipos()
        End If

    End Sub

    Private Sub cbTit_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbTit.SelectedIndexChanged

        ' Every title change empties the chosen seasons and reloads all years from 1900, including
        ' the change made by dgvPalEqu_CellClick.
        lstTempTitulos.Items.Clear()
        Call CargarAnnos_Lista(lstTemp, 1900, 1, "ASC")

        If bSacarPalmares = True Then
            iRowPalEQU = -1
            If chkTit.Checked = True Then Call Sacar_Palmares_Equipos()
        End If

    End Sub

    Private Sub dgvPal_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs)

        Dim i As Int16 = e.RowIndex
        If i < 0 Then
            Exit Sub
        End If

        Dim n As Int16
        Dim m As Int16

        ' Every cell is reset to white before the clicked row is painted YellowGreen, so only one
        ' row stays highlighted.
        For n = 0 To dgvPalEqu.RowCount - 1
            For m = 0 To dgvPalEqu.ColumnCount - 1
                dgvPalEqu.Item(m, n).Style.BackColor = Color.White
            Next m
        Next n


        For m = 0 To dgvPalEqu.ColumnCount - 1
            dgvPalEqu.Item(m, i).Style.BackColor = Color.YellowGreen
        Next m

        ' buscamos el equipo título
        cbEqu.SelectedIndex = -1
        For n = 0 To cbEqu.Items.Count - 1
            If cbEqu.Items(n).indice = dgvPalEqu.Item(4, i).Value Then
                cbEqu.SelectedIndex = n
                Exit For
            End If
        Next n

        cbTit.SelectedIndex = -1
        For n = 0 To cbTit.Items.Count - 1
            If cbTit.Items(n).indice = dgvPalEqu.Item(5, i).Value Then
                cbTit.SelectedIndex = n
                Exit For
            End If
        Next n

        Dim vTemp() As String
        Dim vTemp2 As Int16

        ' The years are recovered by splitting column 3 on ", "; here each is labelled with the
        ' bare year.
        vTemp = Split(dgvPalEqu.Rows(i).Cells(3).Value.ToString, ", ")
        lstTempTitulos.Items.Clear()
        For vTemp2 = 0 To vTemp.Length - 1
            lstTempTitulos.Items.Add(New ELista(vTemp(vTemp2), CInt(vTemp(vTemp2)), ""))
        Next

        Call Quitar_Temporadas_Entre_Listas(lstTemp, lstTempTitulos)

    End Sub
    Private Sub dgvPal_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs)

    End Sub

    Private Sub dgvPalEqu_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPalEqu.CellClick

        Dim i As Int16 = e.RowIndex
        If i < 0 Then
            Exit Sub
        End If

        iRowPalEQU = i  ' almacenamos el row seleccionado para operar posteriormente

        ' Cleared while the combos are set from the row, so their handlers neither reset
        ' iRowPalEQU nor rebuild the grid that is being read.
        bSacarPalmares = False

        Dim n As Int16

        ' buscamos el equipo título
        cbEqu.SelectedIndex = -1
        For n = 0 To cbEqu.Items.Count - 1
            If cbEqu.Items(n).indice = dgvPalEqu.Item(4, i).Value Then
                cbEqu.SelectedIndex = n
                Exit For
            End If
        Next n

        cbCom.SelectedIndex = -1
        For n = 0 To cbCom.Items.Count - 1
            ' busco por indiceAlfa porque está tomado directamente de "Competiciones" que el idCompeUnico lo coje de competiciones idcompetición
            If cbCom.Items(n).indiceAlfa = dgvPalEqu.Item(6, i).Value Then
                cbCom.SelectedIndex = n
                Exit For
            End If
        Next n

        ' The title is set before lstTempTitulos is filled, because cbTit_SelectedIndexChanged
        ' clears that list and reloads lstTemp.
        cbTit.SelectedIndex = -1
        For n = 0 To cbTit.Items.Count - 1
            If cbTit.Items(n).indice = dgvPalEqu.Item(5, i).Value Then
                cbTit.SelectedIndex = n
                Exit For
            End If
        Next n

        ' This second search starts again from -1 and matches on indice, so it overrides the
        ' indiceAlfa search above and leaves the combo on the item whose indice equals column 6,
        ' or on none.
        cbCom.SelectedIndex = -1
        For n = 0 To cbCom.Items.Count - 1
            If cbCom.Items(n).indice = dgvPalEqu.Item(6, i).Value Then
                cbCom.SelectedIndex = n
                Exit For
            End If
        Next n

        Dim vTemp() As String
        Dim vTemp2 As Int16

        vTemp = Split(dgvPalEqu.Rows(i).Cells(3).Value.ToString, ", ")
        lstTempTitulos.Items.Clear()
        Dim sCad As String
        For vTemp2 = 0 To vTemp.Length - 1
            ' Each year becomes a season label: "1990" is shown as "1990-1991" and keeps 1990 as
            ' its indice.
            sCad = vTemp(vTemp2) & "-" & Trim(CShort(vTemp(vTemp2)) + 1)
            lstTempTitulos.Items.Add(New ELista(sCad, CInt(vTemp(vTemp2)), ""))
        Next

        ' Removes the row's seasons from the freshly reloaded lstTemp, so they appear only in
        ' lstTempTitulos.
        Call Quitar_Temporadas_Entre_Listas(lstTemp, lstTempTitulos)

        ' Restored last, so later combo changes made by the user refresh the grid again.
        bSacarPalmares = True

    End Sub

    Private Sub dgvPalEqu_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPalEqu.CellContentClick

    End Sub

    Private Sub btnXml_Click(sender As System.Object, e As System.EventArgs) Handles btnXml.Click
        Dim fXml As FrmXml
        fXml = New FrmXml
        ' Shown modeless; clearing the local variable does not close the form.
        fXml.Show()
        fXml = Nothing
    End Sub

    Private Sub cbCom_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbCom.SelectedIndexChanged
        If bSacarPalmares = True Then
            If chkCom.Checked = True Then
                ' Unlike the team and title handlers, the picked row is kept when the competition
                ' filter is off, so a later save still deletes the records of the row's original
                ' competition.
                iRowPalEQU = -1
                Call Sacar_Palmares_Equipos()
            End If
        End If
    End Sub
End Class

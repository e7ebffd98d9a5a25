''' <summary>
''' Lets the user place each team's squad onto a pitch layout for a chosen playing system, then
''' saves the systems and player positions and triggers XML generation for the match. Load builds 21
''' slots per team: slot 0 and a 4 by 5 grid of slots 1 to 20. Each slot has a name box, an id box,
''' and accept and remove buttons, kept in arrays indexed by team (1 local, 2 visiting) and slot.
''' Picking a system shows only that system's slots and pre-places players from the grid's stored
''' position column. The accept and remove buttons move the grid row last clicked in or out of a
''' slot, keeping a per-team counter of unplaced players. The main accept button validates
''' everything, then writes EquiposTemporadas and JugadoresTemporadas before generating.
''' </summary>
Public Class frmXml_Sistemas

    Private Sub frmXml_Sistemas_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        ' Upper bound 2 by 20 gives indices 0 to 2 by 0 to 20, so each team gets 21 slots; the
        ' team index 0 row is never used by the code shown. These arrays must exist before
        ' Pintar_Sistema fills them and before any system combo change handler reads them.
        ReDim ctrl_nbJugador(2, 20)
        ReDim ctrl_idJugador(2, 20)
        ReDim btn_Aceptar(2, 20)
        ReDim btn_Eliminar(2, 20)


        ' Team names come from the match row selected on frmPartidos, identified by the shared
        ' iRowPartido.
        GroupBox_Loc.Text = frmPartidos.dgvPar.Item("nbLoc", iRowPartido).Value
        GroupBox_Vis.Text = frmPartidos.dgvPar.Item("nbVis", iRowPartido).Value

        Sacar_Jugadores_Cabeceras(dgvTitulares_Loc)
        Sacar_Jugadores_Cabeceras(dgvTitulares_Vis)

        ' The first column is hidden. The handlers below read only columns 2 (name), 4 (player id)
        ' and 8 (stored position).
        dgvTitulares_Loc.Columns(0).Visible = False
        dgvTitulares_Vis.Columns(0).Visible = False

        ' SACAR LA PLANTILLA DE TITULARES-SUPLENTES-ENTRENADORES
        Dim tip As Int16 = frmCompe.dgvCom.Item(COL_COM_TIPEQU, iRowCompe).Value
        ' The same competition and system type are used for both teams; only the team id column
        ' differs between the two calls.
        Sacar_Plantilla(dgvTitulares_Loc, frmCompe.txt_idCompe.Text, frmPartidos.dgvPar.Item("idLoc", iRowPartido).Value, "1", 1, txtTitulares_Loc, tip)
        Sacar_Plantilla(dgvTitulares_Vis, frmCompe.txt_idCompe.Text, frmPartidos.dgvPar.Item("idVis", iRowPartido).Value, "1", 1, txtTitulares_Vis, tip)


        '' Combos con los sistemas

        Cargar_Sistemas_Combo(cb_Sistemas_Loc)
        Cargar_Sistemas_Combo(cb_Sistemas_Vis)


        '' PINTAR SISTEMAS EN EL CAMPO

        Pintar_Sistema(pic_Campo_Loc, 1)
        Pintar_Sistema(pic_Campo_Vis, 2)

        ''' Mostrar el sistema y el grupo del equipo 

        idSistema_Loc = Asignar_Sistema_Equipo(cb_Sistemas_Loc, frmCompe.txt_idCompe.Text, frmPartidos.dgvPar.Item("idLoc", iRowPartido).Value)


        ''' Buscar el sistema sel equipo local y asignarlo al combo
        Dim i As Int16
        For i = 0 To cb_Sistemas_Loc.Items.Count - 1
            ' When a match is found, setting SelectedIndex fires
            ' cb_Sistemas_Loc_SelectedIndexChanged, which lays out the slots and places players.
            ' If no item matches, this loop selects nothing.
            If cb_Sistemas_Loc.Items(i).indice = idSistema_Loc Then
                cb_Sistemas_Loc.SelectedIndex = i
                Exit For
            End If
        Next


        idSistema_Vis = Asignar_Sistema_Equipo(cb_Sistemas_Vis, frmCompe.txt_idCompe.Text, frmPartidos.dgvPar.Item("idVis", iRowPartido).Value)


        ''' Buscar el sistema sel equipo visitante y asignarlo al combo
        Dim j As Int16
        For j = 0 To cb_Sistemas_Vis.Items.Count - 1
            If cb_Sistemas_Vis.Items(j).indice = idSistema_Vis Then
                cb_Sistemas_Vis.SelectedIndex = j
                Exit For
            End If
        Next

        ' Only user level 99 keeps the unplaced-player counters visible. They stay in use when
        ' hidden, because the click handlers update them and Chequear_Datos_Entrada checks them.
        Select Case (Nivel_Usuario)
            Case 99

            Case Else
                txtTitulares_Loc.Visible = False
                txtTitulares_Vis.Visible = False
        End Select

    End Sub

    ''' <summary>
    ''' Lays out one team's 21 slots inside the given picture box. Slot 0 sits alone at the left,
    ''' vertically centred. Slots 1 to 20 fill four columns from left to right, and each column
    ''' fills from bottom to top.
    ''' </summary>
    Sub Pintar_Sistema(contenedor As PictureBox, idTipoEquipo As Int16)
        Dim i As Int16
        Dim iX, iY As Int16
        Dim iTot As Int16
        Dim iAnchoCuadro As Int16
        Dim iAltoCuadro As Int16

        iTot = 0

        ' POSICION DEL PORTERO - ESTA SI ES MEDIDA - A PARTIR DE AHI EMPEZAMOS A AVANZAR HACIA DERECHA HASTA LLEGAR AL DELANTERO
        iX = 0
        ' Example: for a height of 300, slot 0 sits at y = 300/2 - 10 = 140.
        iY = CInt(contenedor.Height / 2 - 10)
        Pinta_Sistema_Posicion(contenedor, idTipoEquipo, iTot, iX, iY)


        iX = 0
        iY = 0

        iTot = 0

        iAnchoCuadro = 130
        ' Each column is split into sixths. For a height of 300, the row step is 50. The first
        ' column then gets x = 130 and y = 260, 210, 160, 110, 60 for slots 1 to 5; the next
        ' column starts at x = 260 with slot 6.
        iAltoCuadro = CInt(contenedor.Height / 6)

        Dim j As Int16
        For i = 1 To 4
            iX = iX + iAnchoCuadro
            ' y restarts below the bottom edge for each column, so the first subtraction puts the
            ' lowest slot at height + 10 - row step.
            iY = contenedor.Height + 10
            For j = 1 To 5
                iY = iY - iAltoCuadro
                iTot = iTot + 1
                Pinta_Sistema_Posicion(contenedor, idTipoEquipo, iTot, iX, iY)
            Next j
        Next i


    End Sub

    ''' <summary>
    ''' Creates the four controls of one slot, all hidden until Sacar_Sistema shows the slot. Every
    ''' control gets the Tag "team,slot", for example "1,7". The click handlers split that tag to
    ''' find their array entries.
    ''' </summary>
    Sub Pinta_Sistema_Posicion(contenedor As PictureBox, idTipoEquipo As Int16, iTot As Int16, iX As Int16, iY As Int16)
        ctrl_nbJugador(idTipoEquipo, iTot) = New TextBox()
        ctrl_nbJugador(idTipoEquipo, iTot).Text = ""
        contenedor.Controls.Add(ctrl_nbJugador(idTipoEquipo, iTot))
        ctrl_nbJugador(idTipoEquipo, iTot).ReadOnly = True
        ctrl_nbJugador(idTipoEquipo, iTot).Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point, 0)
        ctrl_nbJugador(idTipoEquipo, iTot).BackColor = Color.White
        ctrl_nbJugador(idTipoEquipo, iTot).Tag = Trim(CStr(idTipoEquipo)) & "," & Trim(CStr(iTot))
        ctrl_nbJugador(idTipoEquipo, iTot).Left = iX
        ctrl_nbJugador(idTipoEquipo, iTot).Top = iY
        ctrl_nbJugador(idTipoEquipo, iTot).AutoSize = False
        ctrl_nbJugador(idTipoEquipo, iTot).Width = 100
        ctrl_nbJugador(idTipoEquipo, iTot).Height = 20
        ctrl_nbJugador(idTipoEquipo, iTot).Visible = False

        ctrl_idJugador(idTipoEquipo, iTot) = New TextBox()
        ctrl_idJugador(idTipoEquipo, iTot).Text = ""
        contenedor.Controls.Add(ctrl_idJugador(idTipoEquipo, iTot))
        ctrl_idJugador(idTipoEquipo, iTot).ReadOnly = True
        ctrl_idJugador(idTipoEquipo, iTot).BackColor = Color.White
        ctrl_idJugador(idTipoEquipo, iTot).Tag = Trim(CStr(idTipoEquipo)) & "," & Trim(CStr(iTot))
        ctrl_idJugador(idTipoEquipo, iTot).Left = iX
        ' The id box sits 30 pixels below the name box, and both buttons sit 20 pixels above it.
        ctrl_idJugador(idTipoEquipo, iTot).Top = iY + 30
        ctrl_idJugador(idTipoEquipo, iTot).AutoSize = False
        ctrl_idJugador(idTipoEquipo, iTot).Width = 50
        ctrl_idJugador(idTipoEquipo, iTot).Height = 20
        ctrl_idJugador(idTipoEquipo, iTot).Visible = False

        btn_Aceptar(idTipoEquipo, iTot) = New Button()
        btn_Aceptar(idTipoEquipo, iTot).Text = ""
        contenedor.Controls.Add(btn_Aceptar(idTipoEquipo, iTot))
        ' Handlers are attached each time this runs. Pintar_Sistema is called once per team from
        ' Load, so each button gets one handler.
        AddHandler btn_Aceptar(idTipoEquipo, iTot).Click, AddressOf btn_Aceptar_Click
        btn_Aceptar(idTipoEquipo, iTot).Tag = Trim(CStr(idTipoEquipo)) & "," & Trim(CStr(iTot))
        btn_Aceptar(idTipoEquipo, iTot).Left = iX
        btn_Aceptar(idTipoEquipo, iTot).Top = iY - 20
        btn_Aceptar(idTipoEquipo, iTot).Width = 26
        btn_Aceptar(idTipoEquipo, iTot).Height = 20
        btn_Aceptar(idTipoEquipo, iTot).Visible = False
        btn_Aceptar(idTipoEquipo, iTot).BackColor = frmCompe.btnXml.BackColor
        btn_Aceptar(idTipoEquipo, iTot).Image = ImageList1.Images(0)

        btn_Eliminar(idTipoEquipo, iTot) = New Button()
        btn_Eliminar(idTipoEquipo, iTot).Text = ""
        contenedor.Controls.Add(btn_Eliminar(idTipoEquipo, iTot))
        AddHandler btn_Eliminar(idTipoEquipo, iTot).Click, AddressOf btn_Eliminar_Click
        btn_Eliminar(idTipoEquipo, iTot).Tag = Trim(CStr(idTipoEquipo)) & "," & Trim(CStr(iTot))
        ' The remove button is right-aligned over the 100-wide name box, at iX + 80.
        btn_Eliminar(idTipoEquipo, iTot).Left = iX + ctrl_nbJugador(idTipoEquipo, iTot).Width - 20
        btn_Eliminar(idTipoEquipo, iTot).Top = iY - 20
        btn_Eliminar(idTipoEquipo, iTot).Width = 20
        btn_Eliminar(idTipoEquipo, iTot).Height = 20
        btn_Eliminar(idTipoEquipo, iTot).Visible = False
        btn_Eliminar(idTipoEquipo, iTot).BackColor = frmCompe.btnXml.BackColor
        btn_Eliminar(idTipoEquipo, iTot).Image = ImageList1.Images(1)


    End Sub

    ''' <summary>
    ''' Places the grid row last clicked (iRowJugador_Loc or iRowJugador_Vis) into the slot named by
    ''' the button's tag. It then hides that row, decrements the counter, disables this button and
    ''' records the slot's ordinal in grid column 8.
    ''' </summary>
    Sub btn_Aceptar_Click(sender As System.Object, e As System.EventArgs)
        Dim dgvAux As DataGridView = Nothing

        Dim iTit As Int16
        Dim iTot As Int16
        Dim iIndexRow As Int16

        Dim txtTotal As TextBox = Nothing
        Dim valor As String
        Dim trozos() As String
        Dim idTipoEquipo As Int16
        Dim j As Int16

        valor = CType(sender, Button).Tag
        Try

            trozos = Split(valor, ",")
            idTipoEquipo = CShort(trozos(0))
            iTot = CShort(trozos(1))

            iTit = 0
            ' iTit becomes the slot's ordinal among visible slots, counted up to and including it.
            ' Example: visible slots 0, 3, 5 and 8; clicking slot 5 gives iTit = 3.
            ' Grabar_Posiciones numbers visible slots the same way.
            For j = 0 To 20
                If ctrl_nbJugador(idTipoEquipo, j).Visible Then
                    iTit = iTit + 1
                    If j = iTot Then Exit For
                End If
            Next j

            ' NUM JUGADOR LOCAL,VISITANTE,RETE
            Select Case (idTipoEquipo)
                Case 1 ' EQUIPO LOCAL
                    dgvAux = dgvTitulares_Loc
                    txtTotal = txtTitulares_Loc
                    iIndexRow = iRowJugador_Loc
                Case 2 ' EQUIPO VISITANTE
                    dgvAux = dgvTitulares_Vis
                    txtTotal = txtTitulares_Vis
                    iIndexRow = iRowJugador_Vis
            End Select

            ' A hidden row is already placed, so this stops one player from filling two slots. If
            ' no row was clicked yet, the index is whatever the shared variable holds.
            If Not dgvAux.Rows(iIndexRow).Visible Then Exit Sub

            ctrl_nbJugador(idTipoEquipo, iTot).Text = Trim(dgvAux.Item(2, iIndexRow).Value)
            ctrl_idJugador(idTipoEquipo, iTot).Text = Trim(dgvAux.Item(4, iIndexRow).Value)

            ' The counter is parsed as a number, so it must hold a numeric string, as set by
            ' Colocar_Jugadores.
            txtTotal.Text = Trim(CShort(txtTotal.Text) - 1)

            btn_Aceptar(idTipoEquipo, iTot).Enabled = False
            btn_Eliminar(idTipoEquipo, iTot).Enabled = True

            ' Column 8 keeps the player's position ordinal in the grid; Colocar_Jugadores looks
            ' this value up again when a system is chosen.
            dgvAux.Item(8, iIndexRow).Value = Trim(CStr(iTit))

            dgvAux.Rows(iIndexRow).Visible = False

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reverses btn_Aceptar_Click for one slot. It finds the grid row whose player id (column 4)
    ''' equals the slot's id text, shows that row again, clears the slot, swaps the button states,
    ''' increments the counter and sets column 8 to 0. If no row matches, nothing changes.
    ''' </summary>
    Sub btn_Eliminar_Click(sender As System.Object, e As System.EventArgs)

        Dim dgvAux As DataGridView = Nothing

        Dim iRowJug As Int16
        Dim iTot As Int16

        Dim txtTotal As TextBox = Nothing
        Dim valor As String
        Dim trozos() As String
        Dim idTipoEquipo As Int16


        valor = CType(sender, Button).Tag

        Try

            trozos = Split(valor, ",")
            idTipoEquipo = CShort(trozos(0))
            iTot = CShort(trozos(1))

            ' NUM JUGADOR LOCAL,VISITANTE,RETE
            Select Case (idTipoEquipo)
                Case 1 ' EQUIPO LOCAL
                    dgvAux = dgvTitulares_Loc
                    txtTotal = txtTitulares_Loc
                Case 2 ' EQUIPO VISITANTE
                    dgvAux = dgvTitulares_Vis
                    txtTotal = txtTitulares_Vis
            End Select


            For iRowJug = 0 To dgvAux.RowCount - 1
                If dgvAux.Item(4, iRowJug).Value = ctrl_idJugador(idTipoEquipo, iTot).Text Then

                    dgvAux.Rows(iRowJug).Visible = True
                    ctrl_nbJugador(idTipoEquipo, iTot).Text = ""
                    ctrl_idJugador(idTipoEquipo, iTot).Text = ""

                    btn_Aceptar(idTipoEquipo, iTot).Enabled = True
                    btn_Eliminar(idTipoEquipo, iTot).Enabled = False

                    txtTotal.Text = Trim(CShort(txtTotal.Text) + 1)

                    ' Eliminar el sistema del partido.
                    dgvAux.Item(8, iRowJug).Value = 0

                    ' Only the first matching row is restored.
                    Exit For

                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Sub cbSistema_SelectedIndexChanged()


    End Sub

    ''' <summary>
    ''' Changing the system first resets and shows the slots for the new system, then re-places
    ''' players. The order matters because Colocar_Jugadores fills only slots whose name box is
    ''' empty.
    ''' </summary>
    Private Sub cb_Sistemas_Loc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_Sistemas_Loc.SelectedIndexChanged
        ' VALOR DE CABECERA DE POSICIONES DEL SISTEMA SELECCIONADO
        Sacar_Sistema(1, cb_Sistemas_Loc.SelectedItem.indice)

        Colocar_Jugadores(1, cb_Sistemas_Loc.SelectedItem.indice, dgvTitulares_Loc, txtTitulares_Loc)

    End Sub

    Private Sub cb_Sistemas_Vis_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_Sistemas_Vis.SelectedIndexChanged
        Sacar_Sistema(2, cb_Sistemas_Vis.SelectedItem.indice)

        Colocar_Jugadores(2, cb_Sistemas_Vis.SelectedItem.indice, dgvTitulares_Vis, txtTitulares_Vis)
    End Sub

    ''' <summary>
    ''' Resets all 21 slots of the team, then shows the name box and both buttons for each slot
    ''' listed for the system. Each row's idPosicionCampo is used directly as the slot index, so it
    ''' must be within 0 to 20; rows with negative values are excluded by the query. Id boxes are
    ''' never made visible here.
    ''' </summary>
    Sub Sacar_Sistema(idTipoEquipo As Int16, idSis As Int32)
        Dim rst As ADODB.Recordset

        Limpiar_Sistema(idTipoEquipo)

        sql = "SELECT * FROM SistemasPosiciones"
        sql = sql & " WHERE idSistema = " & Trim(CStr(idSis))
        sql = sql & "   AND idPosicionCampo >= 0 "
        sql = sql & " ORDER BY idSistemaElvitra, idPosicion "

        rst = New ADODB.Recordset
        rst.Open(sql, bdMySQL)

        Do While Not rst.EOF
            ctrl_nbJugador(idTipoEquipo, CInt(rst.Fields("idPosicionCampo").Value)).Visible = True
            btn_Aceptar(idTipoEquipo, CInt(rst.Fields("idPosicionCampo").Value)).Visible = True
            btn_Eliminar(idTipoEquipo, CInt(rst.Fields("idPosicionCampo").Value)).Visible = True
            rst.MoveNext()
        Loop
        rst.Close()

    End Sub

    ''' <summary>
    ''' Returns every slot of the team to its initial state: hidden, empty text, and both buttons
    ''' enabled.
    ''' </summary>
    Sub Limpiar_Sistema(idTipoEquipo As Int16)
        Dim i As Int16
        For i = 0 To 20
            ctrl_nbJugador(idTipoEquipo, i).Visible = False
            ctrl_nbJugador(idTipoEquipo, i).Text = ""
            ctrl_idJugador(idTipoEquipo, i).Text = ""
            btn_Aceptar(idTipoEquipo, i).Visible = False
            btn_Eliminar(idTipoEquipo, i).Visible = False
            btn_Aceptar(idTipoEquipo, i).Enabled = True
            btn_Eliminar(idTipoEquipo, i).Enabled = True
        Next i
    End Sub

    ''' <summary>
    ''' Rebuilds placement from grid column 8. All rows are shown and the counter is set to the row
    ''' count. Each row's stored position is then mapped to a slot through GetPosicionCampo. A row
    ''' that maps to an empty slot is placed, hidden and subtracted from the counter.
    ''' </summary>
    Sub Colocar_Jugadores(idTipoEquipo As Int16, idSistema As Int16, dgv As DataGridView, txtTotal As TextBox)
        Dim iRowPlant As Int16
        Dim iPosCampo As Int16
        Dim i As Int16

        For i = 0 To dgv.RowCount - 1
            dgv.Rows(i).Visible = True
        Next

        txtTotal.Text = Trim(CStr(dgv.RowCount))

        For iRowPlant = 0 To dgv.RowCount - 1
            iPosCampo = GetPosicionCampo(idSistema, dgv.Item(8, iRowPlant).Value)

            If iPosCampo <> -1 Then
                ' If two rows map to the same slot, only the first is placed. The second row stays
                ' visible and counted, and validation will then reject the form.
                If ctrl_nbJugador(idTipoEquipo, iPosCampo).Text = "" Then
                    ctrl_nbJugador(idTipoEquipo, iPosCampo).Text = dgv.Item(2, iRowPlant).Value
                    ctrl_idJugador(idTipoEquipo, iPosCampo).Text = dgv.Item(4, iRowPlant).Value
                    dgv.Rows(iRowPlant).Visible = False

                    btn_Aceptar(idTipoEquipo, iPosCampo).Enabled = False
                    btn_Eliminar(idTipoEquipo, iPosCampo).Enabled = True

                    txtTotal.Text = Trim(CShort(txtTotal.Text) - 1)


                End If
                If Not ctrl_nbJugador(idTipoEquipo, iPosCampo).Visible Then
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Maps a system's position number to its pitch slot using the first matching
    ''' SistemasPosiciones row, or returns -1 when there is none.
    ''' </summary>
    Function GetPosicionCampo(idSistema As Int64, idPosicion As Int16) As Int16
        Dim rst As ADODB.Recordset

        sql = "SELECT * FROM SistemasPosiciones "
        sql = sql & " WHERE idSistema  = " & Trim(CStr(idSistema))
        sql = sql & "   AND idPosicion = " & Trim(CStr(idPosicion))

        rst = New ADODB.Recordset
        rst.Open(sql, bdMySQL)

        If Not rst.EOF Then
            GetPosicionCampo = rst.Fields("idPosicionCampo").Value
        Else
            GetPosicionCampo = -1
        End If
        rst.Close()

    End Function

    ''' <summary>
    ''' The order is fixed: validate, store both systems, store both teams' positions, then generate
    ''' the XML for the match's idCal with the directo chosen on frmPartidos. Nothing is saved if
    ''' validation fails.
    ''' </summary>
    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        If Not Chequear_Datos_Entrada() Then Exit Sub

        Grabar_Sistema(frmCompe.txt_idCompe.Text, frmPartidos.dgvPar.Item("idLoc", iRowPartido).Value, cb_Sistemas_Loc.SelectedItem.indice)
        Grabar_Sistema(frmCompe.txt_idCompe.Text, frmPartidos.dgvPar.Item("idVis", iRowPartido).Value, cb_Sistemas_Vis.SelectedItem.indice)

        Grabar_Posiciones(1, frmCompe.txt_idCompe.Text, frmPartidos.dgvPar.Item("idLoc", iRowPartido).Value)
        Grabar_Posiciones(2, frmCompe.txt_idCompe.Text, frmPartidos.dgvPar.Item("idVis", iRowPartido).Value)


        Generar_Xml_POP_PRF_MySQL(frmCompe.txt_idCompe.Text, frmPartidos.dgvPar.Item("idCal", iRowPartido).Value, frmPartidos.cbDirectos.SelectedItem.indice)

        MsgBox("XML GENERADOS EN " & Unidad_OnLine & DirectorioOnline)

        Me.Close()

    End Sub

    ''' <summary>
    ''' Stores the chosen system on the team's EquiposTemporadas row for this competition.
    ''' </summary>
    Sub Grabar_Sistema(iCom As Int32, iEqu As Int32, idSistema As Int32)
        sql = "UPDATE EquiposTemporadas"
        sql = sql & " SET idSistema = " & Trim(CStr(idSistema))
        sql = sql & " WHERE idCompe = " & Trim(CStr(iCom))
        sql = sql & "   AND idEquipo = " & Trim(CStr(iEqu))
        bdMySQL.Execute(sql)
    End Sub

    ''' <summary>
    ''' Writes JugadoresTemporadas.idPosicion for one team.
    ''' </summary>
    Sub Grabar_Posiciones(indEqu As Int16, iCom As Int32, iEqu As Int32)

        ' PASAR POR TODAS LAS POSICIONES DE JUGADOR Y GRABAR EL CAMPO 
        ' IDPOSICION

        Dim iJug As Int16
        Dim iPosicion As Int16 = 0

        ' LOS PONEMOS A 0 PARA CADA EQUIPO
        sql = "UPDATE JugadoresTemporadas"
        sql = sql & " SET idPosicion = 0"
        sql = sql & " WHERE idCompe = " & Trim(CStr(iCom))
        sql = sql & "   AND idEquipo = " & Trim(CStr(iEqu))
        bdMySQL.Execute(sql)

        ' DESPUES LOS PONEMOS A S'EQUIPO
        For iJug = 0 To 20
            If ctrl_nbJugador(indEqu, iJug).Visible Then
                iPosicion = iPosicion + 1

                sql = "UPDATE JugadoresTemporadas"
                sql = sql & " SET idPosicion = " & Trim(CStr(iPosicion))
                sql = sql & " WHERE idCompe = " & Trim(CStr(iCom))
                sql = sql & "   AND idEquipo = " & Trim(CStr(iEqu))
                ' The id text is converted to a number here, so every visible slot must hold an
                ' id; Chequear_Datos_Entrada checks that before this runs.
                sql = sql & "   AND idJugador = " & CStr(CLng(Trim(ctrl_idJugador(indEqu, iJug).Text)))
                bdMySQL.Execute(sql)
            End If
        Next iJug

    End Sub


    ''' <summary>
    ''' Returns True only when all checks pass, in this order: both systems are chosen, both
    ''' counters read exactly "0", every visible slot has a name, and no grid row is still visible.
    ''' It shows a message and stops at the first failure.
    ''' </summary>
    Function Chequear_Datos_Entrada() As Boolean
        Dim i As Int16
        Dim bOk As Boolean
        Chequear_Datos_Entrada = False
        If cb_Sistemas_Loc.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UN SISTEMA PARA EL EQUIPO LOCAL ", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        If cb_Sistemas_Vis.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UN SISTEMA PARA EL EQUIPO VISITANTE ", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        ' The comparison is on text, so the counter must read exactly "0", as the handlers write
        ' it after trimming.
        If txtTitulares_Loc.Text <> "0" Then
            MsgBox("DEBES DE COMPLETAR EL SISTEMA DEL EQUIPO LOCAL ", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        If txtTitulares_Vis.Text <> "0" Then
            MsgBox("DEBES DE COMPLETAR EL SISTEMA DEL EQUIPO VISITANTE ", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        bOk = True

        For i = 0 To 20
            If ctrl_nbJugador(1, i).Visible Then
                If Trim(ctrl_nbJugador(1, i).Text) = "" Then
                    bOk = False
                    Exit For
                End If
            End If
        Next i
        If Not bOk Then
            MsgBox("FALTAN RELLENAR POSICIONES DEL SISTEMA DEL EQUIPO LOCAL", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        bOk = True

        For i = 0 To 20
            If ctrl_nbJugador(2, i).Visible Then
                If Trim(ctrl_nbJugador(2, i).Text) = "" Then
                    bOk = False
                    Exit For
                End If
            End If
        Next i
        If Not bOk Then
            MsgBox("FALTAN RELLENAR POSICIONES DEL SISTEMA DEL EQUIPO VISITANTE", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        bOk = True

        ' A visible row means a player who is not placed. Because a duplicate mapping leaves a row
        ' visible, the message also mentions repeats.
        For i = 0 To dgvTitulares_Loc.RowCount - 1
            If dgvTitulares_Loc.Rows(i).Visible Then bOk = False
        Next
        If Not bOk Then
            MsgBox("TE FALTAN JUGADORES LOCALES POR COLOCAR EN EL SISTEMA. HAS REPETIDO ALGUNO!!!", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        bOk = True

        For i = 0 To dgvTitulares_Vis.RowCount - 1
            If dgvTitulares_Vis.Rows(i).Visible Then bOk = False
        Next
        If Not bOk Then
            MsgBox("TE FALTAN JUGADORES VISITANTES POR COLOCAR EN EL SISTEMA. HAS REPETIDO ALGUNO!!!", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If

        Chequear_Datos_Entrada = True
    End Function

    Sub Grabar_Sistemas_Partido()

    End Sub

    ''' <summary>
    ''' Records the clicked row for btn_Aceptar_Click. Header clicks give RowIndex -1 and are
    ''' ignored.
    ''' </summary>
    Private Sub dgvTitulares_Loc_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTitulares_Loc.CellClick
        If e.RowIndex < 0 Then Exit Sub
        iRowJugador_Loc = e.RowIndex
    End Sub

    Private Sub dgvTitulares_Loc_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTitulares_Loc.CellContentClick

    End Sub

    ''' <summary>
    ''' Same as the local grid, feeding iRowJugador_Vis.
    ''' </summary>
    Private Sub dgvTitulares_Vis_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTitulares_Vis.CellClick
        If e.RowIndex < 0 Then Exit Sub
        iRowJugador_Vis = e.RowIndex
    End Sub

    Private Sub dgvTitulares_Vis_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTitulares_Vis.CellContentClick

    End Sub

End Class

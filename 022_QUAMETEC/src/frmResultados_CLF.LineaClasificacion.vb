' Lets the user load a row of the classification grid dgvCLF into the edit fields, then write the
' fields back as a new row, overwrite that row, or delete it. A cell click copies cells into text
' boxes using column positions chosen by idDeporte and, for sports 9/109, by iTipoCompe. Aceptar
' and Modificar branch the same way and call a Formar_Linea_* routine that rebuilds the row from
' the fields, so the column layout each writer uses must match what the click handler reads.
' Modificar and Eliminar act on iRowCLF, which only a cell click sets, and every write path sets
' bCambiosCLF to True.
Partial Public Class frmResultados_CLF
    Inherits System.Windows.Forms.Form

    '---------------------------------------------------------------------------------------------------------------------------
    '--------  CLICK EN LA REJILLA DE CLASITIFICACIONES --------------------------------------------------------------------------
    '---------------------------------------------------------------------------------------------------------------------------
    Private Sub dgvCLF_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCLF.CellClick

        ' Clicks on the header give a RowIndex of -1 and are ignored, so iRowCLF only ever holds a
        ' data row.
        If e.RowIndex < 0 Then Exit Sub
        ' iRowCLF is form state: btnModificar and btnEliminar later act on whatever row it holds.
        iRowCLF = e.RowIndex

        Select Case idDeporte

            ' Sports 12/112 use a short layout: position, name, points and tournaments in columns
            ' 0-3 and the player id in column 9. Formar_Linea_Clasificacion_Tenis writes exactly
            ' this layout.
            Case 12, 112
                txt_Puesto.Text = Trim(dgvCLF.Item(0, iRowCLF).Value)
                txt_ncJugador.Text = Trim(dgvCLF.Item(1, iRowCLF).Value)
                txt_Puntos.Text = Trim(dgvCLF.Item(2, iRowCLF).Value)
                txt_Torneos.Text = Trim(dgvCLF.Item(3, iRowCLF).Value)
                txt_idJugador.Text = Trim(dgvCLF.Item(9, iRowCLF).Value)

            Case 9, 109
                Select Case iTipoCompe
                    ' Type 8 reuses the short layout without tournaments, so column 9 holds the
                    ' player id here rather than seconds.
                    Case 8

                        txt_Puesto.Text = Trim(dgvCLF.Item(0, iRowCLF).Value)
                        txt_ncJugador.Text = Trim(dgvCLF.Item(1, iRowCLF).Value)
                        txt_Puntos.Text = Trim(dgvCLF.Item(2, iRowCLF).Value)
                        txt_Torneos.Text = ""
                        txt_idJugador.Text = Trim(dgvCLF.Item(9, iRowCLF).Value)

                    ' Full layout written by Formar_Linea_Clasificacion: ids in 17/18, country in
                    ' 14, team abbreviation in 15, time parts in 7-10, laps in 12, abandon code in
                    ' 13 and fast-lap points in 22.
                    Case Else

                        txt_Puesto.Text = Trim(dgvCLF.Item(0, iRowCLF).Value)
                        txt_ncJugador.Text = Trim(dgvCLF.Item(1, iRowCLF).Value)
                        txt_idJugador.Text = Trim(dgvCLF.Item(17, iRowCLF).Value)
                        txt_Pais.Text = Trim(dgvCLF.Item(14, iRowCLF).Value)
                        txt_nbEquipo.Text = Trim(dgvCLF.Item(2, iRowCLF).Value)
                        txt_idEquipo.Text = Trim(dgvCLF.Item(18, iRowCLF).Value)
                        txt_abrEquipo.Text = Trim(dgvCLF.Item(15, iRowCLF).Value)

                        txt_Tiempo_Hor.Text = Trim(dgvCLF.Item(7, iRowCLF).Value)
                        txt_Tiempo_Min.Text = Trim(dgvCLF.Item(8, iRowCLF).Value)
                        txt_Tiempo_Seg.Text = Trim(dgvCLF.Item(9, iRowCLF).Value)
                        ' The fraction is padded according to the mark type: type 4 gives two
                        ' digits and type 5 gives three, so a stored 7 shows as "07" or "007".
                        ' Types 2 and 3 copy the value as it is, and any other type leaves
                        ' txt_Tiempo_Dec untouched.
                        Select Case cb_idMarca.SelectedItem.indice
                            Case 2, 3
                                txt_Tiempo_Dec.Text = Trim(dgvCLF.Item(10, iRowCLF).Value)
                            Case 4
                                txt_Tiempo_Dec.Text = String.Format("{0:00}", CShort(dgvCLF.Item(10, iRowCLF).Value))
                            Case 5
                                txt_Tiempo_Dec.Text = String.Format("{0:000}", CShort(dgvCLF.Item(10, iRowCLF).Value))
                        End Select

                        txt_Puntos.Text = Trim(dgvCLF.Item(4, iRowCLF).Value)
                        txt_Vueltas.Text = Trim(dgvCLF.Item(12, iRowCLF).Value)
                        txt_Etapa.Text = Trim(dgvCLF.Item(5, iRowCLF).Value)
                        chk_vRapida.Checked = False
                        ' Column 22 holds fast-lap points, so any value other than empty or "0"
                        ' means the box was ticked when the row was formed.
                        Dim sVr As String = Trim(dgvCLF.Item(22, iRowCLF).Value)
                        If sVr <> "" AndAlso sVr <> "0" Then chk_vRapida.Checked = True

                        ' Selects the abandonment entry whose indice equals column 13; if none
                        ' matches, the previous selection stays.
                        For iP As Short = 0 To cbAbandono.Items.Count - 1
                            If cbAbandono.Items.Item(iP).indice = dgvCLF.Item(13, iRowCLF).Value Then
                                cbAbandono.SelectedIndex = iP
                                Exit For
                            End If
                        Next

                        ' A row that is laps behind is shown as result type 4, otherwise as type
                        ' 0. CShort needs a number here, which the row builder provides by
                        ' defaulting column 12 to "0".
                        If CShort(dgvCLF.Item(12, iRowCLF).Value) > 0 Then
                            Call Seleccionar_Tipo_Resultado(4)
                        Else
                            Call Seleccionar_Tipo_Resultado(0)
                        End If

                End Select

            ' Same full-layout load as the non-ranking 9/109 branch; the two copies have to be
            ' changed together.
            Case Else
                txt_Puesto.Text = Trim(dgvCLF.Item(0, iRowCLF).Value)
                txt_ncJugador.Text = Trim(dgvCLF.Item(1, iRowCLF).Value)
                txt_idJugador.Text = Trim(dgvCLF.Item(17, iRowCLF).Value)
                txt_Pais.Text = Trim(dgvCLF.Item(14, iRowCLF).Value)
                txt_nbEquipo.Text = Trim(dgvCLF.Item(2, iRowCLF).Value)
                txt_idEquipo.Text = Trim(dgvCLF.Item(18, iRowCLF).Value)
                txt_abrEquipo.Text = Trim(dgvCLF.Item(15, iRowCLF).Value)

                txt_Tiempo_Hor.Text = Trim(dgvCLF.Item(7, iRowCLF).Value)
                txt_Tiempo_Min.Text = Trim(dgvCLF.Item(8, iRowCLF).Value)
                txt_Tiempo_Seg.Text = Trim(dgvCLF.Item(9, iRowCLF).Value)
                Select Case cb_idMarca.SelectedItem.indice
                    Case 2, 3
                        txt_Tiempo_Dec.Text = Trim(dgvCLF.Item(10, iRowCLF).Value)
                    Case 4
                        txt_Tiempo_Dec.Text = String.Format("{0:00}", CShort(dgvCLF.Item(10, iRowCLF).Value))
                    Case 5
                        txt_Tiempo_Dec.Text = String.Format("{0:000}", CShort(dgvCLF.Item(10, iRowCLF).Value))
                End Select

                txt_Puntos.Text = Trim(dgvCLF.Item(4, iRowCLF).Value)
                txt_Vueltas.Text = Trim(dgvCLF.Item(12, iRowCLF).Value)
                txt_Etapa.Text = Trim(dgvCLF.Item(5, iRowCLF).Value)
                chk_vRapida.Checked = False
                Dim sVr As String = Trim(dgvCLF.Item(22, iRowCLF).Value)
                If sVr <> "" AndAlso sVr <> "0" Then chk_vRapida.Checked = True

                For iP As Short = 0 To cbAbandono.Items.Count - 1
                    If cbAbandono.Items.Item(iP).indice = dgvCLF.Item(13, iRowCLF).Value Then
                        cbAbandono.SelectedIndex = iP
                        Exit For
                    End If
                Next

                If CShort(dgvCLF.Item(12, iRowCLF).Value) > 0 Then
                    Call Seleccionar_Tipo_Resultado(4)
                Else
                    Call Seleccionar_Tipo_Resultado(0)
                End If
        End Select

        Call Activar_Desactivar_Botones(False)

    End Sub
    Private Sub dgvCLF_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCLF.CellContentClick

    End Sub
    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click

        ' "A" requests the add-mode checks; btnModificar passes "M".
        If Chequear_Datos_Entrada("A") = False Then Exit Sub

        ' The Mid calls read both values as year (4 digits), month and day, so comparing the
        ' strings gives date order. The warning shows the date as day-month-year, and No is the
        ' default button.
        If sFecPrueba > sFechaHoy Then
            SiNo = MsgBox("¡¡ OJO !!  ESTA PRUEBA NO SE DISPUTA HOY. SE DISPUTA EL DÍA " & Mid(sFecPrueba, 7, 2) & "-" & Mid(sFecPrueba, 5, 2) & "-" & Mid(sFecPrueba, 1, 4) & vbCr & vbCr & "¿ DESEAS CONTINUAR ?", vbQuestion Or vbYesNo Or vbDefaultButton2)
            If SiNo = vbNo Then Exit Sub
        End If

        ' These branches mirror dgvCLF_CellClick, so each row is written in the layout the click
        ' handler reads back.
        Select Case idDeporte

            Case 12, 112
                Call Formar_Linea_Clasificacion_Tenis(True, 0)

            Case 9, 109
                Select Case iTipoCompe
                    Case 8
                        Call Formar_Linea_Clasificacion_Ciclismo_Ranking(True, 0)
                    Case Else
                        Call Formar_Linea_Clasificacion(True, 0)
                End Select

            Case Else
                Call Formar_Linea_Clasificacion(True, 0)
        End Select

        ' After an add, the prueba selector is locked, the row at iRowJUG is removed from dgvJUG
        ' and the fields are cleared.
        cb_idPrueba.Enabled = False
        Call Borrar_Fila_Datagrid(dgvJUG, iRowJUG)
        Call Limpiar_Campos(False)

    End Sub
    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Call Limpiar_Campos(False)
    End Sub
    Private Sub btnModificar_Click(sender As Object, e As EventArgs) Handles btnModificar.Click

        If Chequear_Datos_Entrada("M") = False Then Exit Sub

        Select Case idDeporte

            Case 12, 112
                ' Modify passes iRowCLF with bAñadir False, so the row is overwritten in place and
                ' none is appended.
                Call Formar_Linea_Clasificacion_Tenis(False, iRowCLF)

            Case 9, 109
                Select Case iTipoCompe
                    Case 8
                        Call Formar_Linea_Clasificacion_Ciclismo_Ranking(False, iRowCLF)
                    Case Else
                        Call Formar_Linea_Clasificacion(False, iRowCLF)
                End Select
            Case Else
                Call Formar_Linea_Clasificacion(False, iRowCLF)
        End Select

        cb_idPrueba.Enabled = False
        Call Limpiar_Campos(True)

    End Sub
    Private Sub btnEliminar_Click(sender As Object, e As EventArgs) Handles btnEliminar.Click

        bCambiosCLF = True
        ' Removes the row chosen by the last cell click; the grid is flagged as changed first.
        Call dgvCLF.Rows.RemoveAt(iRowCLF)

        cb_idPrueba.Enabled = False
        Call Limpiar_Campos(True)


    End Sub
#Region "Formar_Linea_Clasificacion"

    ''' <summary>
    ''' Builds one row of the full layout from the edit fields. With bAñadir True a row is appended
    ''' and iRow is ignored; otherwise the row at iRow is overwritten. Some sports and pruebas leave
    ''' the method early, after setting only part of their points columns.
    ''' </summary>
    Sub Formar_Linea_Clasificacion(bAñadir As Boolean, iRow As Short)

        Dim iR As Short = iRow
        If bAñadir Then
            Call dgvCLF.Rows.Add()
            iR = dgvCLF.RowCount - 1
        End If

        bCambiosCLF = True

        ' Numeric columns are reset to "0" first so that values from an overwritten row do not
        ' survive, and later CShort reads, such as of column 12 in the click handler, always find
        ' a number.
        dgvCLF.Item(20, iR).Value = "0"
        dgvCLF.Item(11, iR).Value = "0"
        dgvCLF.Item(4, iR).Value = "0"
        dgvCLF.Item(5, iR).Value = "0"
        dgvCLF.Item(6, iR).Value = "0"
        dgvCLF.Item(7, iR).Value = "0"
        dgvCLF.Item(8, iR).Value = "0"
        dgvCLF.Item(9, iR).Value = "0"
        dgvCLF.Item(10, iR).Value = "0"
        dgvCLF.Item(12, iR).Value = "0"
        dgvCLF.Item(13, iR).Value = "0"
        dgvCLF.Item(22, iR).Value = "0"
        dgvCLF.Item(21, iR).Value = "0"

        dgvCLF.Item(0, iR).Value = txt_Puesto.Text
        dgvCLF.Item(1, iR).Value = txt_ncJugador.Text
        dgvCLF.Item(2, iR).Value = txt_nbEquipo.Text
        dgvCLF.Item(14, iR).Value = txt_Pais.Text
        dgvCLF.Item(15, iR).Value = txt_abrEquipo.Text

        'MULTIRALLY  24
        dgvCLF.Item(24, iR).Value = ""

        ' Points are taken from txt_Puntos only for mark type 0. Column 4 keeps the text as typed
        ' and column 11 a scaled value: whole numbers are multiplied by 10 (12 gives 120), and
        ' decimal input has its separators stripped (12,5 gives 125).
        If cb_idMarca.SelectedItem.indice = 0 Then
            If InStr(txt_Puntos.Text, ".") = 0 And InStr(txt_Puntos.Text, ",") = 0 Then
                'El campo puntos no trae décimas, son todo enteros
                If Trim(txt_Puntos.Text) <> "" Then dgvCLF.Item(4, iR).Value = txt_Puntos.Text
                If Trim(txt_Puntos.Text) <> "" Then dgvCLF.Item(11, iR).Value = CDbl(txt_Puntos.Text) * 10

            Else
                'El campo puntos trae décimas
                If Trim(txt_Puntos.Text) <> "" Then dgvCLF.Item(4, iR).Value = txt_Puntos.Text

                If Trim(txt_Puntos.Text) <> "" Then
                    dgvCLF.Item(11, iR).Value = Replace(txt_Puntos.Text, ".", "", 1, -1)
                    dgvCLF.Item(11, iR).Value = Replace(dgvCLF.Item(11, iR).Value, ",", "", 1, -1)
                End If
            End If
        End If

        If Trim(txt_Etapa.Text) <> "" Then dgvCLF.Item(5, iR).Value = txt_Etapa.Text
        If Trim(txt_Tiempo_Seg.Text) <> "" Then dgvCLF.Item(6, iR).Value = txt_Tiempo_Seg.Text

        Dim sDif As String = ""
        ' With no laps behind, mark types 2, 3, 4, 5 and 8 get their time laid out by
        ' Formatear_Tiempo_HMSD. Otherwise column 3 shows the deficit instead; for example,
        ' txt_Vueltas "2" gives "+2 vueltas".
        Select Case txt_Vueltas.Text
            Case "0", ""
                Select Case cb_idMarca.SelectedItem.indice
                    Case 2, 3, 4, 5, 8
                        Call Formatear_Tiempo_HMSD(iR)
                    Case Else
                        'Campos ocultos en el dgv
                End Select

            Case Else
                sDif = sDif & "+" & Trim(txt_Vueltas.Text) & " vueltas"
                dgvCLF.Item(3, iR).Value = sDif

        End Select

        If Trim(txt_Vueltas.Text) <> "" Then dgvCLF.Item(12, iR).Value = txt_Vueltas.Text
        ' Abandonment and mark type are stored as their indice values; the click handler matches
        ' column 13 against cbAbandono items by indice.
        dgvCLF.Item(13, iR).Value = cbAbandono.SelectedItem.indice

        dgvCLF.Item(16, iR).Value = cb_idMarca.SelectedItem.indice
        dgvCLF.Item(17, iR).Value = txt_idJugador.Text
        dgvCLF.Item(18, iR).Value = txt_idEquipo.Text
        dgvCLF.Item(19, iR).Value = txt_idClf.Text

        ' For sports 10, 11 and 111 with a unique prueba id below 100, points come from tables
        ' indexed by txt_Puesto rather than from txt_Puntos, overwriting what was set above.
        Select Case idDeporte
            Case 10, 11, 111
                If CShort(txt_idPruebaUnico.Text) < 100 Then
                    Select Case CShort(txt_idPruebaUnico.Text)
                        Case 0
                            ' Prueba 0 with indice2(1) equal to 1 takes column 11 from
                            ' array_PUNTOS_TRAMOS and returns at once, so column 4 keeps its
                            ' earlier value.
                            If cb_idPrueba.SelectedItem.indice2(1) = 1 Then
                                'Regate, Suizo, Liga
                                dgvCLF.Item(11, iR).Value = array_PUNTOS_TRAMOS(CShort(txt_Puesto.Text))
                                Exit Sub
                            End If

                        Case 101, 104
                            'La prueba Regate no da puntos de Clasificación

                        Case 80 To 95
                            'Es Rally, de momento sólo probado para ir añadiendo pilotos
                            dgvCLF.Item(24, iR).Value = GetPilotosEquipoMr(iCompe_ACTIVA, CType(txt_idEquipo.Text, Integer))

                            ' Rally ids 80-95 only store the team's pilots from GetPilotosEquipoMr
                            ' in column 24 and return without table points.
                            Exit Sub
                        Case Else
                            ' Column 11 holds the table value and column 4 that value divided by
                            ' 10. For example, a table value of 250 gives 250 and 25; with
                            ' chkMitad ticked, both are halved to 125 and 12.5.
                            dgvCLF.Item(11, iR).Value = array_PUNTOS_PILOTO(CShort(txt_Puesto.Text))
                            sDif = Trim(array_PUNTOS_PILOTO(CShort(txt_Puesto.Text)))
                            dgvCLF.Item(4, iR).Value = Trim(array_PUNTOS_PILOTO(CShort(txt_Puesto.Text)) / 10)
                            If chkMitad.Checked = True Then
                                dgvCLF.Item(11, iR).Value = Trim(array_PUNTOS_PILOTO(CShort(txt_Puesto.Text)) / 2)
                                dgvCLF.Item(4, iR).Value = Trim(array_PUNTOS_PILOTO(CShort(txt_Puesto.Text)) / 20)
                            End If

                            ' Fast-lap points are written only when the box is both visible and
                            ' ticked. Column 22 gets the table value and column 21 that value
                            ' divided by 10; otherwise column 22 stays "0", which the click
                            ' handler reads as unticked.
                            If chk_vRapida.Visible = True Then
                                If chk_vRapida.Checked = True Then
                                    dgvCLF.Item(22, iR).Value = array_PUNTOS_VRAPIDA(CShort(txt_Puesto.Text))
                                    dgvCLF.Item(21, iR).Value = Trim(array_PUNTOS_VRAPIDA(CShort(txt_Puesto.Text)) / 10)
                                End If
                            End If
                            ' Only when a sprint race exists and the classification id is 1:
                            ' column 25 gets the player's points from GetPuntosPruebaPuesto for
                            ' prueba 12 and the current jornada, and column 26 gets that value
                            ' divided by 10.
                            If bExisteCarreraSprint = True And CShort(txt_idClf.Text) = 1 Then
                                dgvCLF.Item(25, iR).Value = Trim(GetPuntosPruebaPuesto(iCompe_ACTIVA, 12, CShort(txt_Jornada.Text), txt_idJugador.Text))
                                dgvCLF.Item(26, iR).Value = Trim(CShort(Trim(dgvCLF.Item(25, iR).Value)) / 10)
                            End If
                    End Select
                End If
        End Select

    End Sub
#End Region

#Region "Formar_Linea_Clasificacion_Tenis"
    ''' <summary>
    ''' Writes only columns 0-3 and 9, the short layout read back by the 12/112 branch of the click
    ''' handler. Unlike the full builder it resets no other columns and applies no points tables,
    ''' but it still flags the grid as changed.
    ''' </summary>
    Sub Formar_Linea_Clasificacion_Tenis(bAñadir As Boolean, iRow As Short)

        Dim iR As Short = iRow
        If bAñadir Then
            Call dgvCLF.Rows.Add()
            iR = dgvCLF.RowCount - 1
        End If

        bCambiosCLF = True

        dgvCLF.Item(2, iR).Value = txt_Puntos.Text
        dgvCLF.Item(3, iR).Value = txt_Torneos.Text
        dgvCLF.Item(0, iR).Value = txt_Puesto.Text
        dgvCLF.Item(1, iR).Value = txt_ncJugador.Text
        dgvCLF.Item(9, iR).Value = txt_idJugador.Text

    End Sub
#End Region



End Class

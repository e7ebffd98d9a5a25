' Handles the controls of the results-classification form and stores one team standing for a
' jornada. Calcular_Clasificacion_Jornada_Equipos_Rally_MySQL reads team totals from
' ClasificacionPruebas, subtracts each team's total from the previous jornada and writes the
' differences back as ranked rows. It then calls the tie check. The button handlers reorder and
' renumber dgvCLF rows, using column 30 as a zero-padded sort key, and refresh the candidate grid
' dgvJUG, optionally hiding entries already in dgvCLF. State is shared through form fields such as
' idDeporte and iCompe_ACTIVA, and through cb_idPrueba, whose items pair a stage id (indice) with
' an idPruebaUnico (indice2(0)).
Partial Public Class frmResultados_CLF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Source rows are always read with idClf 99 and idPruebaUnico 104, whatever value is passed
    ''' in. The rows written use idClf 4, the jornada in txt_Jornada, stage id_cs and the given
    ''' idPruebaUnico. txt_Jornada must hold a number in Short range.
    ''' </summary>
    Public Sub Calcular_Clasificacion_Jornada_Equipos_Rally_MySQL(ByVal idPruebaUnico As Short)
        Dim sqlTMP As String
        Dim DTclas As DataTable
        Dim i As Integer
        Dim Puesto As Short

        '// SACANDO EL PUNTO DE SALID CUANDO EXISTE UNA PRUEBA COMPUESTO 
        Dim id_cs As Integer
        ' The first combo item whose indice2(0) matches wins. With no match, id_cs keeps its
        ' Integer default of 0.
        For m As Short = 0 To cb_idPrueba.Items.Count - 1
            If cb_idPrueba.Items(m).indice2(0) = idPruebaUnico Then
                id_cs = CInt(cb_idPrueba.Items(m).indice)
                Exit For
            End If
        Next

        ' Runs before the query and the inserts, with the same competition, classification 4,
        ' jornada, stage and idPruebaUnico that the inserts use.
        Borrar_Clasificacion_MySQL(iCompe_ACTIVA, 4, CShort(txt_Jornada.Text), id_cs, idPruebaUnico)


        sqlTMP = "SELECT ETA.idEquipo as idEquipo"
        ' Worked example: a team with 30 points in this jornada and 18 in the previous one gets
        ' 12. A team with no row in the previous jornada gets no GRAL match, so IFNULL turns it
        ' into 0 and the team keeps all 30.
        sqlTMP &= ", (ETA.Puntos) - (IFNULL(GRAL.Puntos,0))    as Puntos"
        sqlTMP &= " FROM ClasificacionPruebas ETA"
        ' The join starts from the current jornada, so a team present only in the previous jornada
        ' yields no row. For jornada 1 the join looks at jornada 0.
        sqlTMP &= " LEFT OUTER JOIN ClasificacionPruebas GRAL ON GRAL.idCompe = ETA.idCompe"
        sqlTMP &= "                                          AND GRAL.idClf   = 99 "
        sqlTMP &= "                                          AND GRAL.idPruebaUnico= 104"
        sqlTMP &= "                                          AND GRAL.Jornada = " & Trim(CStr(CShort(txt_Jornada.Text) - 1))
        sqlTMP &= "                                          AND GRAL.idEquipo= ETA.idEquipo"

        sqlTMP &= " WHERE ETA.idCompe = " & Trim(CStr(iCompe_ACTIVA))
        sqlTMP &= "   AND ETA.idClf   = 99 "
        sqlTMP &= "   AND ETA.idPruebaUnico  = 104"
        sqlTMP &= "   AND ETA.Jornada = " & Trim(CStr(CShort(txt_Jornada.Text)))
        ' Ordering by the computed Puntos, descending, is what produces the ranking; the loop
        ' below only numbers rows in this order.
        sqlTMP &= " ORDER BY Puntos DESC"

        DTclas = New DataTable
        Try
            Dim ODTclas As New Odbc.OdbcDataAdapter(sqlTMP, odbcMysql)
            ODTclas.Fill(DTclas) : ODTclas.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTMP & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        ' Positions run 1, 2, 3 in row order, so teams with equal points still get different
        ' positions here. The tie check is called only after every insert has succeeded.
        Puesto = 0
        For i = 0 To DTclas.Rows.Count - 1

            Puesto += 1

            sqlTMP = "INSERT INTO ClasificacionPruebas ("
            sqlTMP &= "idCompe"
            sqlTMP &= ",idClf"
            sqlTMP &= ",Jornada"
            sqlTMP &= ",idPrueba"
            sqlTMP &= ",idPruebaUnico"
            sqlTMP &= ",Puesto"
            sqlTMP &= ",idJugador"
            sqlTMP &= ",idEquipo"
            sqlTMP &= ",Puntos"
            sqlTMP &= ",idMarca"
            sqlTMP &= ") VALUES ("
            sqlTMP &= Trim(CStr(iCompe_ACTIVA))
            sqlTMP &= ",4"
            sqlTMP &= "," & Trim(CStr(CShort(txt_Jornada.Text)))
            sqlTMP &= "," & Trim(CStr(id_cs))

            sqlTMP &= "," & Trim(CStr(idPruebaUnico))
            sqlTMP &= "," & Trim(CStr(Puesto))
            ' idJugador and idMarca are written as 0 because each row describes a team.
            sqlTMP &= ",0"
            sqlTMP &= "," & Trim(CStr((DTclas.Rows(i)("idEquipo"))))
            sqlTMP &= "," & Trim(CStr((DTclas.Rows(i)("Puntos"))))
            sqlTMP &= "," & Trim(CStr((0)))
            sqlTMP &= ")"

            Try
                Dim OdbcComm As New Odbc.OdbcCommand(sqlTMP, odbcMysql)
                OdbcComm.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sqlTMP) & ", Err: " & ex.ToString)
                ' Leaving here keeps the rows already inserted and skips the tie check.
                Exit Sub
            End Try


        Next i
        DTclas = Nothing

        '// COMPROBAR CLASIFICACION EMPATES
        Comprobar_Clasificacion_General_Empates(4, CShort(txt_Jornada.Text), id_cs, idPruebaUnico, True)
    End Sub

    ''' <summary>
    ''' Filters dgvJUG on column ncJugador with each keystroke.
    ''' </summary>
    Private Sub txtBuscar_TextChanged(sender As Object, e As EventArgs) Handles txtBuscar.TextChanged
        Buscar_en_Datagrid(dgvJUG, txtBuscar.Text, "ncJugador")
    End Sub

    Private Sub cbCat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCat.SelectedIndexChanged
        ' SelectedIndex is -1 when the list has been cleared, and then there is no item to read.
        If cbCat.SelectedIndex < 0 Then Exit Sub
        Sacar_Deportistas(dgvJUG, CShort(cbCat.SelectedItem.indice))

        If chkOcultar.Checked = True Then
            ' With chkOcultar checked, dgvJUG rows whose idJugador already appears in dgvCLF are
            ' removed, so txt_Total counts only what remains.
            Borrar_Filas_Iguales_dos_Datagrid_Name(dgvCLF, dgvJUG, "idJugador")
        End If
        txt_Total.Text = Trim(CStr(dgvJUG.RowCount))
    End Sub

    Private Sub chkMitad_CheckedChanged(sender As Object, e As EventArgs) Handles chkMitad.CheckedChanged
        ' Checked shows red text, unchecked shows black.
        chkMitad.ForeColor = Color.Black
        If chkMitad.Checked = True Then chkMitad.ForeColor = Color.Red
    End Sub

    Private Sub btnReordenar_Puestos_Click(sender As Object, e As EventArgs) Handles btnReordenar_Puestos.Click
        Dim ipos As Short = 0
        ' Both branches choose column 0, so the sort key is always the position column.
        Select Case idDeporte
            Case 12, 112 : ipos = 0
            Case Else : ipos = 0
        End Select
        For i As Short = 0 To dgvCLF.RowCount - 1
            ' Zero-padding to eight digits makes the text sort agree with numeric order: 7 becomes
            ' 00000007 and sorts before 00000012, whereas raw text would put 12 before 7. CInt
            ' throws on a cell that is not numeric.
            dgvCLF.Item(30, i).Value = String.Format("{0:00000000}", CInt(dgvCLF.Item(ipos, i).Value))
        Next
        dgvCLF.Sort(dgvCLF.Columns(30), System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    Private Sub btnReordenar_Puntos_Click(sender As Object, e As EventArgs) Handles btnReordenar_Puntos.Click
        Dim ipos As Short = 0
        Dim ipos2 As Short = 0
        ' Points are read from column 2 when idDeporte is 12 or 112, and from column 11 otherwise.
        ' Positions are always written to column 0.
        Select Case idDeporte
            Case 12, 112
                ipos = 2
                ipos2 = 0
            Case Else
                ipos = 11
                ipos2 = 0
        End Select

        ' The question is asked before sorting, but positions are rewritten only after the
        ' descending sort, so the highest score becomes position 1.
        SiNo = MsgBox("¿ Deseas cambiar los PUESTOS después de Ordenar los Puntos ? ", vbYesNo + vbQuestion + vbDefaultButton2)

        For i As Short = 0 To dgvCLF.RowCount - 1
            dgvCLF.Item(30, i).Value = String.Format("{0:00000000}", CInt(dgvCLF.Item(ipos, i).Value))
        Next
        dgvCLF.Sort(dgvCLF.Columns(30), System.ComponentModel.ListSortDirection.Descending)

        If SiNo = vbYes Then
            For i As Short = 0 To dgvCLF.RowCount - 1
                dgvCLF.Item(ipos2, i).Value = Trim(CStr(i + 1))
            Next
        End If


    End Sub

    Public Sub Cambiar_Estado_Calendario_Prueba(ByVal iCom As Integer, ByVal iJor As Short, ByVal iPru As Integer, _
                                                ByVal iPruUnico As Short, ByVal iEstado As Short)

        Cambiar_Estado_Calendario_Prueba_MySQL(iCom, iJor, iPru, iPruUnico, iEstado)
        ' The tasks grid on frmTAR is refreshed only when bDesdeTareas is set.
        If bDesdeTareas = True Then
            Rellenar_Grid_Tareas_Con_Estado(frmTAR.dgvPar, iPru)
        End If

        '//
        '// PONER DATOS DE LA JORNADA PARA ACTIVAR LA HOJA DE LA WEB
        '//
        For ix As Integer = 1 To UBound(Array_Xml)
            ' Array_Xml is scanned from index 1 up to UBound. The first slot whose iCom matches
            ' has its iNro counted up; otherwise the first slot with iCom 0 is claimed with iNro
            ' 1. Example: with slot 1 holding competition 5 and iNro 3 and slot 2 empty,
            ' competition 5 raises slot 1 to 4, while competition 7 claims slot 2.
            If Array_Xml(ix).iCom = iCom Then
                Array_Xml(ix).iNro = Array_Xml(ix).iNro + 1
                Exit For
            Else
                If Array_Xml(ix).iCom = 0 Then
                    Array_Xml(ix).iCom = iCom
                    Array_Xml(ix).iDep = idDeporte
                    Array_Xml(ix).iTipoCompe = iTipoCompe
                    Array_Xml(ix).iNro = 1
                    Exit For
                End If
            End If
        Next
        '//
        '// FIN DE DATOS PARA ACTIVAR LA HOJA DE LA WEB
        '//
        Cargar_Combo_Pruebas(cb_idPrueba, CShort(frmCLF.txt_Jornada.Text), "")

        ' bBuscar is held False while the previous stage is reselected by its idPruebaUnico, then
        ' set back to True, so code that reads the flag sees this reselection with it off. If no
        ' item matches, the selection stays as the reload left it.
        bBuscar = False
        For i As Short = 0 To cb_idPrueba.Items.Count - 1
            If cb_idPrueba.Items(i).indice2(0) = CShort(txt_idPruebaUnico.Text) Then
                cb_idPrueba.SelectedIndex = i
                Exit For
            End If
        Next
        bBuscar = True

    End Sub

    Public Sub Cambiar_Estado_Calendario_Jornada(ByVal iCom As Integer, ByVal iJor As Short)

        Cambiar_Estado_Calendario_Jornada_MySQL(iCom, iJor, 0, 7)

    End Sub

    Private Sub btnCambioEstado_Click(sender As Object, e As EventArgs) Handles btnCambioEstado.Click

        ' cbEstado must have a selected item, and every text box read here must hold a number.
        Cambiar_Estado_Calendario_Prueba(iCompe_ACTIVA, CShort(txt_Jornada.Text), CInt(txt_idPrueba.Text), CShort(txt_idPruebaUnico.Text), CShort(cbEstado.SelectedItem.indice))

    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only for controls attached with AddHandler. The sender
    ''' must be a TextBox.
    ''' </summary>
    Private Sub Resultados_Seleccionar_Contenido_Caja_de_Textos(ByVal sender As Object, ByVal e As EventArgs)

        Dim TB As TextBox = sender
        TB.SelectAll()

    End Sub

    Private Sub txt_Dorsal_LostFocus(sender As Object, e As EventArgs) Handles txt_Dorsal.LostFocus

        If Trim(txt_Dorsal.Text) = "" Then
            Exit Sub
        End If

        ' The first dgvJUG row whose Dorsal equals the trimmed text becomes iRowJUG and is shown.
        ' With no match, iRowJUG keeps its previous value.
        For i As Short = 0 To dgvJUG.RowCount - 1
            If Trim(txt_Dorsal.Text) = dgvJUG.Item("Dorsal", i).Value Then
                iRowJUG = i
                Mostrar_Datos_Jugador()
                Exit For
            End If
        Next

    End Sub

    Private Sub txt_Dorsal_TextChanged(sender As Object, e As EventArgs) Handles txt_Dorsal.TextChanged

    End Sub

    Private Sub btnTodasJOR_Click(sender As Object, e As EventArgs) Handles btnTodasJOR.Click
        Dim c As New frmResultados_CLF_JORNADAS
        c.ShowDialog()
        c.Dispose()
    End Sub

    Private Sub btnRefrescar_Click(sender As Object, e As EventArgs) Handles btnRefrescar.Click
        ' This is the key column used to hide already classified rows: idEquipo when teams are
        ' loaded, otherwise idJugador.
        Dim itmp As String = "idJugador"
        Select Case idDeporte
            Case 12, 112
                Sacar_Deportistas_Tenis(dgvJUG, iDivisionCompe)
            Case Else
                ' Teams are loaded for idPruebaUnico 104, and for 4 only when idDeporte is 9 or
                ' 109. Otherwise the athletes of the selected category are loaded, with -99 as the
                ' category when none is selected.
                Select Case CShort(txt_idPruebaUnico.Text)
                    Case 4
                        Select Case idDeporte
                            Case 9, 109
                                Sacar_Equipos(dgvJUG)
                                itmp = "idEquipo"
                            Case Else
                                Sacar_Deportistas(dgvJUG, CShort(If(cbCat.SelectedItem Is Nothing, "-99", cbCat.SelectedItem.indice)))
                        End Select

                    Case 104
                        Sacar_Equipos(dgvJUG)
                        itmp = "idEquipo"

                    Case Else
                        Sacar_Deportistas(dgvJUG, CShort(If(cbCat.SelectedItem Is Nothing, "-99", cbCat.SelectedItem.indice)))

                End Select

        End Select

        If chkOcultar.Checked = True Then
            Borrar_Filas_Iguales_dos_Datagrid_Name(dgvCLF, dgvJUG, itmp)
        End If
        txt_Total.Text = Trim(CStr(dgvJUG.RowCount))

    End Sub

    Private Sub chkOcultar_CheckedChanged(sender As Object, e As EventArgs) Handles chkOcultar.CheckedChanged

    End Sub

    Private Sub btn_Asignar_Puntos_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Asignar_Puntos.Click

        SiNo = MsgBox("SE VAN A ASIGNAR LOS PUNTOS POR CADA PUESTO Y VOLVER A GRABAR" & vbCr & vbCr & _
                     "NO SE RECALCULARÁ LA GENERAL" & vbCr & vbCr & _
                     "¿ DESEAS CONTINUAR ?", vbYesNo + vbQuestion + vbDefaultButton2)

        If SiNo = vbNo Then Exit Sub

        ' The order matters: the current rows are saved first, then the stage id is looked up (-1
        ' if no combo item matches), and then the team standing for the jornada is written.
        Grabar_Clasificaciones(False)

        Dim x As Integer = Sacar_idPrueba_Calendario(CInt(txt_idPruebaUnico.Text))

        Grabar_Clasificacion_Jornada_Equipos(CInt(txt_Jornada.Text), x, CInt(txt_idPruebaUnico.Text))

        MsgBox("PROCESO TERMINADO", vbInformation, "")

    End Sub

    ''' <summary>
    ''' Uses the same combo lookup as the start of the rally calculation, but returns -1 instead of
    ''' 0 when nothing matches.
    ''' </summary>
    Public Function Sacar_idPrueba_Calendario(ByVal idPruebaUnico As Integer) As Integer
        Dim id_Pru As Integer = -1
        For i As Short = 0 To cb_idPrueba.Items.Count - 1
            If cb_idPrueba.Items(i).indice2(0) = idPruebaUnico Then
                id_Pru = CInt(cb_idPrueba.Items(i).indice)
                Exit For
            End If
        Next
        Return id_Pru
    End Function

    Private Sub btnReasignar_Puestos_Click(sender As Object, e As EventArgs) Handles btnReasignar_Puestos.Click
        Dim ipos As Short = 0
        Select Case idDeporte
            Case 12, 112 : ipos = 0
            Case Else : ipos = 0
        End Select
        ' Renumbers positions 1 to n in the grid's current display order, without reading points.
        For i As Short = 0 To dgvCLF.RowCount - 1
            dgvCLF.Item(ipos, i).Value = Trim(CStr(i + 1))
        Next
        MsgBox("PROCESOR DE REASIGNACIÓN TERMINADO" & vbCr & vbCr & "Si la Calsificación es una CARRERA deberirías Asignar PUNTOS", vbInformation, "")
    End Sub

    Private Sub btnWeb_Click(sender As Object, e As EventArgs) Handles btnWeb.Click
        If cb_idPrueba.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR UNA PRUEBA", vbExclamation, "")
            Exit Sub
        End If

        ' The web dialog is modal, so the classification is reloaded only after it closes.
        frmWEB_MDI = New frmWEB : frmWEB_MDI.ShowDialog() : frmWEB_MDI.Dispose() : frmWEB_MDI = Nothing
        Select Case idDeporte
            Case 12, 112
                Sacar_Clasificacion_Detalle_Tenis(dgvCLF, iCompe_ACTIVA, CShort(txt_Jornada.Text), "0")
            Case Else
                Sacar_Clasificacion_Detalle(dgvCLF, iCompe_ACTIVA, CShort(txt_idClf.Text), CShort(txt_Jornada.Text), txt_idPrueba.Text, CShort(txt_idPruebaUnico.Text))
                ' txt_Puesto is prefilled with the next free position, one past the row count.
                txt_Puesto.Text = Trim(CStr(dgvCLF.RowCount + 1))
        End Select
    End Sub

    Private Sub btnMaxi_Click(sender As Object, e As EventArgs) Handles btnMaxi.Click
        Maximizar_Minimizar_GroupBox(True)
    End Sub



    ''' <summary>
    ''' Acts as a toggle when called with True: a narrow box widens to fill the form, and a wide one
    ''' shrinks back to 442.
    ''' </summary>
    Public Sub Maximizar_Minimizar_GroupBox(ByVal bMax As Boolean)

        GroupBoxCLF.BringToFront()
        dgvCLF.ScrollBars = ScrollBars.Vertical

        ' Example: a form width of 1200 and a box Left of 10 give iW 1180. A 442-wide box is below
        ' 1080, so True widens it to 1180 with both scrollbars. The next call finds 1180 not below
        ' 1080 and returns it to 442. With bMax False, a narrow box keeps its width and gets only
        ' vertical scrollbars.
        Dim iW As Short = Me.Width - (GroupBoxCLF.Left * 2)
        If GroupBoxCLF.Width < iW - 100 Then
            If bMax = True Then
                GroupBoxCLF.Width = Me.Width - (GroupBoxCLF.Left * 2)
                dgvCLF.ScrollBars = ScrollBars.Both
            End If
        Else
            GroupBoxCLF.Width = 442
        End If

        ' The box's Left value is reused as the margin on each side of the grid.
        dgvCLF.Width = GroupBoxCLF.Width - (GroupBoxCLF.Left * 2)

    End Sub


    Private Sub txt_Tiempo_Hor_MouseDown(sender As Object, e As MouseEventArgs) Handles txt_Tiempo_Hor.MouseDown
        Cambiar_Menu_Boton_Derecho(txt_Tiempo_Hor, 2, e)
    End Sub

    Private Sub txt_Tiempo_Hor_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_Tiempo_Hor.KeyDown
        If (e.Modifiers = Keys.Control And e.KeyCode = Keys.V) Or _
            (e.Modifiers = Keys.Shift And e.KeyCode = Keys.Insert) Then
            ' Ctrl+V and Shift+Insert pass the clipboard text to Comprobar_Paste_Tiempo with 1 for
            ' the hours box, 2 for minutes and 3 for seconds.
            Comprobar_Paste_Tiempo(Clipboard.GetText(), 1)
        End If
    End Sub

    Private Sub txt_Tiempo_Min_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_Tiempo_Min.KeyDown
        If (e.Modifiers = Keys.Control And e.KeyCode = Keys.V) Or _
            (e.Modifiers = Keys.Shift And e.KeyCode = Keys.Insert) Then
            Comprobar_Paste_Tiempo(Clipboard.GetText(), 2)
        End If
    End Sub

    Private Sub txt_Tiempo_Min_MouseDown(sender As Object, e As MouseEventArgs) Handles txt_Tiempo_Min.MouseDown
        Cambiar_Menu_Boton_Derecho(txt_Tiempo_Min, 2, e)
    End Sub

    Private Sub txt_Tiempo_Min_TextChanged(sender As Object, e As EventArgs) Handles txt_Tiempo_Min.TextChanged
        ' Typing the last allowed character moves focus from minutes to seconds, and from seconds
        ' to decimals, so a time can be entered without tabbing.
        If Len(txt_Tiempo_Min.Text) = txt_Tiempo_Min.MaxLength Then txt_Tiempo_Seg.Focus()
    End Sub

    Private Sub txt_Tiempo_Seg_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_Tiempo_Seg.KeyDown
        If (e.Modifiers = Keys.Control And e.KeyCode = Keys.V) Or _
            (e.Modifiers = Keys.Shift And e.KeyCode = Keys.Insert) Then
            Comprobar_Paste_Tiempo(Clipboard.GetText(), 3)
        End If
    End Sub

    Private Sub txt_Tiempo_Seg_MouseDown(sender As Object, e As MouseEventArgs) Handles txt_Tiempo_Seg.MouseDown
        Cambiar_Menu_Boton_Derecho(txt_Tiempo_Seg, 2, e)
    End Sub

    Private Sub txt_Tiempo_Seg_TextChanged(sender As Object, e As EventArgs) Handles txt_Tiempo_Seg.TextChanged
        If Len(txt_Tiempo_Seg.Text) = txt_Tiempo_Seg.MaxLength Then txt_Tiempo_Dec.Focus()

    End Sub


End Class

''' <summary>
''' Lists the pending calendar matches of the competition open in frmCompe and lets the user tick
''' matches to generate XML files for them. On load, the fase, jornada, grupo and fecha combos are
''' filled, and the first pending calendar row preselects them. Every selection then goes through
''' Cambiar_Fase_Jornada, which copies the chosen combo values into paramCAL and reloads dgvPar. The
''' flag bBuscar must be False while combos are set from code, so that their change events do not
''' reload the grid. The three buttons walk the ticked rows and call the XML generators or open
''' frmXml_Alineaciones with iRowPartido set to the row.
''' </summary>
Public Class frmXml_Compe_Partidos
    Private Sub frmXml_Compe_Partidos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left
        sFecIniCompe = frmCompe.txt_FecIni.Text
        sFecFinCompe = frmCompe.txt_FecFin.Text
        bCheckPar = False
        ' The competition id is padded to five digits, so id 42 gives a title starting "00042  -
        ' " followed by the trimmed name from row iRowCompe of the competitions grid.
        Me.Text = String.Format("{0:00000}", CInt(frmCompe.txt_idCompe.Text)) & "  -  " & Trim(frmCompe.dgvCom.Item(COL_COM_COM, iRowCompe).Value)
        '
        cbJornadas.Items.Clear()
        ' The combos are emptied before CAL_Cargar_Combos_Jornadas_Fases_Grupos refills them, so
        ' that reopening the form does not leave stale entries.
        cbFases.Items.Clear()
        cbGrupos.Items.Clear()
        cbFechaNBA.Items.Clear()
        '
        Call CAL_Cargar_Combos_Jornadas_Fases_Grupos(frmCompe.txt_idDeporte.Text, frmCompe.txt_idCompe.Text, cbJornadas, cbFases, cbGrupos, cbFechaNBA)
        '
        bBuscar = False
        ' bBuscar is False here, so checking this box does not trigger a reload through
        ' chkSinComenzar_CheckedChanged before the combos are positioned.
        chkSinComenzar.Checked = True
        '
        Call Sacar_Datos_Calendario()
        '
        bBuscar = True
        '
        ' Si es baloncesto NO sacar de momento 
        Select Case CInt(frmCompe.txt_idDeporte.Text)
            ' For these sport ids only the plain XML button stays usable.
            Case 12, 112, 212
                btnAuto.Enabled = False
                btnPRF.Enabled = False
            Case Else
        End Select
        '
        cbDirectos.Items.Clear()

        ' The indice of the selected entry (1 or 99) is passed to the POP generators; index 0
        ' makes the first entry the default.
        cbDirectos.Items.Add((New addLista("NO sacar POP si el Directo es 'SI ELVITRA'", 1, 0)))
        cbDirectos.Items.Add((New addLista("Sacar todos los POP", 99, 0)))
        cbDirectos.SelectedIndex = 0
        '
    End Sub
    ''' <summary>
    ''' Finds the first pending calendar row and preselects the combos from it; with no pending rows
    ''' nothing is selected and the grid is not loaded.
    ''' </summary>
    Sub Sacar_Datos_Calendario()
        Dim rs As ADODB.Recordset
        '
        bBuscar = False
        '
        sql = "SELECT * FROM Calendario"
        ' CInt rejects a non-numeric id before it reaches the SQL text, and CStr gives the number
        ' back without the surrounding spaces.
        sql = sql & " WHERE idCompe = " & CStr(CInt(Trim(frmCompe.txt_idCompe.Text)))
        sql = sql & "   AND idEstado = " & 0
        ' Sorting by CodFase DESC and then Jornada, Fecha, Hora makes the first row the earliest
        ' pending match of the highest phase code.
        sql = sql & " ORDER BY CodFase DESC,  Jornada, Fecha, Hora"
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)
        '
        If Not rs.EOF Then
            ' Only the first row is used, and the grupo is passed as an empty string, so the grupo
            ' combo is never preselected.
            Call Asignar_Combos_Jornadas_Fases_Grupos(iTipoCompe, rs.Fields("Jornada").Value, rs.Fields("CodFase").Value, "", rs.Fields("FechaNBA").Value)
        End If
        '
        rs.Close()
        rs = Nothing
    End Sub
    '
    Sub Asignar_Combos_Jornadas_Fases_Grupos(ByVal iTipoCompe As Short, ByVal iJor As Short, ByVal iFas As Short, ByVal sGru As String, ByVal sFec As String)
        Dim i As Short
        '
        Dim sFecha As String
        ' A value of the form yyyy-mm-dd hh:mm:ss is reduced to its first ten characters without
        ' hyphens, giving yyyymmdd to compare with the indice of the fecha combo items.
        sFecha = Replace(Mid(sFec, 1, 10), "-", "")
        '
        Select Case iTipoCompe
            ' Types 1 and 7 position only the jornada combo; types 2, 6 and 11 position fase and
            ' then jornada; type 4 positions only the fecha combo; any other type selects nothing.
            Case 1, 7
                For i = 0 To cbJornadas.Items.Count - 1
                    ' Each loop stops at the first item whose indice matches, and it leaves the
                    ' combo unchanged when none matches.
                    If cbJornadas.Items.Item(i).indice = iJor Then
                        cbJornadas.SelectedIndex = i
                        Exit For
                    End If
                Next
                '
            Case 2, 6, 11
                For i = 0 To cbFases.Items.Count - 1
                    If cbFases.Items.Item(i).indice = iFas Then
                        cbFases.SelectedIndex = i
                        Exit For
                    End If
                Next
                '
                For i = 0 To cbJornadas.Items.Count - 1
                    If cbJornadas.Items.Item(i).indice = iJor Then
                        cbJornadas.SelectedIndex = i
                        Exit For
                    End If
                Next
                '
            Case 4 ' BALONCESTO
                For i = 0 To cbFechaNBA.Items.Count - 1
                    If cbFechaNBA.Items.Item(i).indice = sFecha Then
                        cbFechaNBA.SelectedIndex = i
                        Exit For
                    End If
                Next
                '
        End Select
        '
        Call Cambiar_Fase_Jornada(True)
    End Sub
    ''' <summary>
    ''' paramCAL is first reset to its sentinels, so a combo with no selection sends -1 or an empty
    ''' string rather than a value left over from an earlier call.
    ''' </summary>
    Sub Cambiar_Fase_Jornada(bSacar As Boolean)
        '
        Call Inicializar_Param_Cal()
        '
        If cbFases.SelectedIndex >= 0 Then
            paramCAL.iFas = cbFases.SelectedItem.indice
        End If
        If cbJornadas.SelectedIndex >= 0 Then
            paramCAL.iJor = cbJornadas.SelectedItem.indice
        End If
        If cbGrupos.SelectedIndex >= 0 Then
            paramCAL.sGru = cbGrupos.SelectedItem.indice
        End If
        If cbFechaNBA.SelectedIndex >= 0 Then
            paramCAL.sFecNBA = cbFechaNBA.SelectedItem.indice
        End If
        '
        If bSacar Then
            ' The tick counter restarts at zero because the reload replaces every row, along with
            ' any ticks and colours.
            iNroCheckPar = 0
            txtChkPar.Text = Trim(iNroCheckPar)
            dgvPar.DataSource = Nothing
            Call Resultados_Sacar_Partidos_Calendario(dgvPar, CShort(frmCompe.txt_idDeporte.Text), frmCompe.txt_idCompe.Text, chkSinComenzar.Checked)
            ' bCheckPar is cleared only in Load, so the tick column is created once per opening of
            ' the form and not again on each reload.
            If bCheckPar = False Then
                bCheckPar = True
                Call Crear_CheckBoxColumn_Datagrid(dgvPar, "chkPar")
            End If
        End If
        '
    End Sub
    '
    Sub Inicializar_Param_Cal()
        ' Both -1 and the empty string mark a filter as not chosen; the date range is always
        ' cleared here and is never filled in this form.
        paramCAL.iFas = -1
        paramCAL.iJor = -1
        paramCAL.sGru = ""
        paramCAL.sFecNBA = ""
        paramCAL.sFecDesde = ""
        paramCAL.sFecHasta = ""
    End Sub
    '
    Private Sub cbFases_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFases.SelectedIndexChanged
        ' Setting SelectedIndex to -1 fires this event as well; the early exit keeps that from
        ' running a reload.
        If cbFases.SelectedIndex < 0 Then Exit Sub
        '
        cbJornadas.SelectedIndex = -1
        cbGrupos.SelectedIndex = -1
        Call CAL_Cargar_Combos_Jornadas_Fases_Grupos(frmCompe.txt_idDeporte.Text, frmCompe.txt_idCompe.Text, cbJornadas, cbFases, cbGrupos, cbFechaNBA)
        Call Cambiar_Fase_Jornada(bBuscar)
    End Sub
    Private Sub cbJornadas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbJornadas.SelectedIndexChanged
        ' bBuscar is passed through, so a selection made from code while bBuscar is False only
        ' updates paramCAL and leaves the grid alone.
        If cbJornadas.SelectedIndex < 0 Then Exit Sub
        Call Cambiar_Fase_Jornada(bBuscar)
    End Sub

    Private Sub cbGrupos_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbGrupos.SelectedIndexChanged
        If cbGrupos.SelectedIndex < 0 Then Exit Sub
        Call Cambiar_Fase_Jornada(bBuscar)
    End Sub
    '
    Private Sub cbFechaNBA_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFechaNBA.SelectedIndexChanged
        If cbFechaNBA.SelectedIndex < 0 Then Exit Sub
        Call Cambiar_Fase_Jornada(bBuscar)
    End Sub
    '
    Private Sub dgvPar_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPar.CellClick
        ' The tick column is toggled here by hand on every click in its cell, and the counter is
        ' kept in step with it.
        Dim iRow As Integer
        Dim iCol As Integer
        '
        iRow = e.RowIndex
        iCol = e.ColumnIndex
        '
        If iRow < 0 Or iCol < 0 Then Exit Sub
        '
        Select Case dgvPar.Columns(iCol).Name
            Case "chkPar"
                ' The counter moves against the old value: a tick being removed counts down, a new
                ' tick counts up. A blank cell toggles without changing the counter.
                If Trim(dgvPar.Item("chkPar", iRow).Value) <> "" Then
                    Select Case dgvPar.Item("chkPar", iRow).Value
                        Case True
                            iNroCheckPar -= 1
                        Case False
                            iNroCheckPar += 1
                    End Select
                End If
                ' Ticked cells are painted LimeGreen and unticked ones White. ClearSelection keeps
                ' the selection highlight from hiding that colour.
                dgvPar.Item(iCol, iRow).Style.BackColor = System.Drawing.Color.White
                dgvPar.Item(iCol, iRow).Value = Not dgvPar.Item(iCol, iRow).Value
                If dgvPar.Item(iCol, iRow).Value = True Then
                    dgvPar.Item(iCol, iRow).Style.BackColor = System.Drawing.Color.LimeGreen
                End If
                dgvPar.ClearSelection()
        End Select
        txtChkPar.Text = Trim(iNroCheckPar)
        '
    End Sub
    '
    Private Sub dgvPar_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPar.CellContentClick
        '
    End Sub
    '
    Private Sub chkMarcar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMarcar.CheckedChanged
        ' Sets every row to the box's state and then sets the counter directly: with 12 rows,
        ' ticking gives 12 and unticking gives 0.
        Dim f As Short
        For f = 0 To dgvPar.RowCount - 1
            dgvPar.Item("chkPar", f).Style.BackColor = System.Drawing.Color.White
            dgvPar.Item("chkPar", f).Value = chkMarcar.Checked
            If dgvPar.Item("chkPar", f).Value = True Then
                dgvPar.Item("chkPar", f).Style.BackColor = System.Drawing.Color.LimeGreen
            End If
        Next
        iNroCheckPar = If(chkMarcar.Checked, dgvPar.RowCount, 0)
        txtChkPar.Text = Trim(iNroCheckPar)
        '
    End Sub
    '
    Private Sub btnXml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXml.Click
        Dim f As Short
        Dim iNroXml As Short
        Dim frm As System.Windows.Forms.Form
        Dim sHoraPar As String
        '
        Dim bSacados As Boolean
        '
        bSacados = False
        '
        iNroXml = 0
        ' Ticked rows are counted first, so that nothing runs when none is ticked.
        For f = 0 To dgvPar.RowCount - 1
            If dgvPar.Item("chkPar", f).Value = True Then
                iNroXml += 1
            End If
        Next
        '
        If iNroXml = 0 Then
            MsgBox("NO HAS MARCADO NINGÚN PARTIDO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        '
        Select Case CInt(frmCompe.txt_idDeporte.Text)
            ' These sport ids skip the referee check; all others must confirm when a ticked row
            ' has no referee.
            Case 12, 112, 212
                ' Eurocopa
            Case Else
                If Comprobar_Si_Arbitros() = False Then
                    SiNo = MsgBox("Los Partidos marcados en ROJO no tinen el primer ÁRBITRO" & vbCr & vbCr & "¿ DESEAS CONTINUAR ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                    If SiNo = 7 Then
                        Exit Sub ' MsgBoxResult.No
                    End If
                End If
        End Select
        '
        For f = 0 To dgvPar.RowCount - 1
            If dgvPar.Item("chkPar", f).Value = True Then
                Select Case CInt(frmCompe.txt_idDeporte.Text)
                    Case 12, 112, 212 ' EUROCOPA
                        ' The POP generator receives the competition id, the idCal of row f in
                        ' frmPartidos.dgvPar, and the indice chosen in frmPartidos.cbDirectos.
                        Call Generar_Xml_POP_MySQL(CInt(frmCompe.txt_idCompe.Text), CInt(frmPartidos.dgvPar.Item("idCal", f).Value), frmPartidos.cbDirectos.SelectedItem.indice)
                        '
                    Case 3, 103
                        ' For sports 3 and 103, a row in state "7" with GSDirecto "0" is generated
                        ' directly; a row in state "7" with any other GSDirecto only gets a
                        ' message; rows in any other state open the lineup dialog.
                        If dgvPar.Item("idEstado", f).Value = "7" Then ' Directo
                            bSacados = True
                            If dgvPar.Item("GSDirecto", f).Value = "0" Then
                                Call Generar_Xml_POP_MySQL(CInt(frmCompe.txt_idCompe.Text), CInt(frmPartidos.dgvPar.Item("idCal", f).Value), frmPartidos.cbDirectos.SelectedItem.indice)
                            Else
                                sHoraPar = dgvPar.Item("Día", f).Value + " - " + dgvPar.Item("nbLoc", f).Value + " - " + dgvPar.Item("nbVis", f).Value
                                Call MsgBox("El partido " + sHoraPar + " ha sido narrado en directo y sus estadisticas (POB) hay que obtenerlas desde el programa en directo no desde aqui.", MsgBoxStyle.Critical, "Atención")
                            End If
                        Else
                            ' bSacados is overwritten on each ticked row, so the closing message
                            ' for sports 3 and 103 depends only on the last ticked row handled.
                            bSacados = False
                            iRowPartido = f
                            frm = New frmXml_Alineaciones
                            ' The dialog is modal, so rows are handled one at a time, and
                            ' iRowPartido holds the current row while it is open.
                            frm.ShowDialog()
                            frm = Nothing
                        End If
                        '
                    Case Else
                        iRowPartido = f
                        frm = New frmXml_Alineaciones
                        frm.ShowDialog()
                        frm = Nothing
                        '
                End Select
            End If
        Next
        '
        Select Case CInt(frmCompe.txt_idDeporte.Text)
            Case 12, 112, 212
                ' Sports 12, 112 and 212 always get the closing message; for 3 and 103 it depends
                ' on bSacados; other sports get none.
                MsgBox("XML GENERADOS EN " & Unidad_OnLine & DirectorioOnline)
            Case 103, 3
                If bSacados Then
                    MsgBox("XML GENERADOS EN " & Unidad_OnLine & DirectorioOnline)
                End If
        End Select
        '
    End Sub
    '
    Function Comprobar_Si_Arbitros() As Boolean
        Dim f As Short
        '
        Comprobar_Si_Arbitros = True
        For f = 0 To dgvPar.RowCount - 1
            If dgvPar.Item("chkPar", f).Value = True Then
                Select Case CInt(frmCompe.txt_idDeporte.Text)
                    ' For sport 1, an idArbitro of "0" fails on its own; for other sports it fails
                    ' only when GSDirecto is not "0", the same rule that dgvPar_CellFormatting
                    ' uses to paint the referee cell red.
                    Case 1
                        If dgvPar.Item("idArbitro", f).Value = "0" Then
                            Comprobar_Si_Arbitros = False
                            Exit Function
                        End If
                    Case Else
                        If dgvPar.Item("idArbitro", f).Value = "0" AndAlso dgvPar.Item("GSDirecto", f).Value <> "0" Then
                            Comprobar_Si_Arbitros = False
                            Exit Function
                        End If
                End Select
            End If
        Next
    End Function
    '
    Private Sub btnAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAuto.Click
        Dim f As Short
        Dim iNroErr, iNroXml As Short
        Dim frm As System.Windows.Forms.Form
        '
        iNroErr = 0
        iNroXml = 0
        '
        Select Case CInt(frmCompe.txt_idDeporte.Text)
            Case 12, 112, 212
                ' Eurocopa
            Case Else
                If Comprobar_Si_Arbitros() = False Then
                    SiNo = MsgBox("Los Partidos marcados en ROJO no tinen el primer ÁRBITRO" & vbCr & vbCr & "¿ DESEAS CONTINUAR ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                    If SiNo = 7 Then
                        Exit Sub ' MsgBoxResult.No
                    End If
                End If
        End Select
        '
        Me.Cursor = Cursors.WaitCursor
        ' Each ticked row ends up Red when a team lacks a full starting lineup, or Blue once its
        ' POP and PRF XML has been generated.
        For f = 0 To dgvPar.RowCount - 1
            If dgvPar.Item("chkPar", f).Value = True Then
                ' The visitor is checked only if the local team passes, so a row counts as one
                ' error even when both teams fail.
                If Sacar_Titulares_Equipo(frmCompe.txt_idCompe.Text, frmPartidos.dgvPar.Item("idLoc", f).Value) = False Then
                    dgvPar.Item("chkPar", f).Style.BackColor = System.Drawing.Color.Red
                    iNroErr += 1
                ElseIf Sacar_Titulares_Equipo(frmCompe.txt_idCompe.Text, frmPartidos.dgvPar.Item("idVis", f).Value) = False Then
                    dgvPar.Item("chkPar", f).Style.BackColor = System.Drawing.Color.Red
                    iNroErr += 1
                Else
                    txt_procesando.Text = "Procesando " & frmPartidos.dgvPar.Item("nbLoc", f).Value & "  -  " & frmPartidos.dgvPar.Item("nbVis", f).Value
                    ' Refresh repaints the form so that the status text shows while the
                    ' long-running generator works.
                    Me.Refresh()
                    iRowPartido = CInt(f)
                    '
                    ' LLAMAMOS A LA FUNCIÓN
                    '
                    Call Generar_Xml_POP_PRF_MySQL(CInt(frmCompe.txt_idCompe.Text), CInt(frmPartidos.dgvPar.Item("idCal", f).Value), cbDirectos.SelectedItem.indice)
                    '
                    dgvPar.Item("chkPar", f).Style.BackColor = System.Drawing.Color.Blue
                    iNroXml += 1
                End If

            End If
        Next
        Me.Cursor = Cursors.Default
        '
        If iNroXml > 0 Then
            MsgBox("XML GENERADOS (PARTIDOS EN AZUL) EN: " & vbCr & vbCr & Unidad_OnLine & DirectorioOnline)
            txt_procesando.Text = ""

        End If
        '
        If iNroErr > 0 Then
            SiNo = MsgBox("NO SE HAN GENERADO LOS PARTIDOS MARCADOS EN ROJO" & vbCr & vbCr & "¿ DESEAS HACERLO AHORA ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
            If SiNo = 7 Then
                Exit Sub ' MsgBoxResult.No
            End If
            ' The rows reopened here are the ones painted Red in the loop above; each opens the
            ' lineup dialog modally with iRowPartido set to it.
            For f = 0 To dgvPar.RowCount - 1
                If dgvPar.Item("chkPar", f).Value = True Then
                    If dgvPar.Item("chkPar", f).Style.BackColor = System.Drawing.Color.Red Then
                        iRowPartido = CInt(f)
                        frm = New frmXml_Alineaciones
                        frm.ShowDialog()
                        frm = Nothing
                    End If
                End If
            Next
        End If
    End Sub
    '
    Function Sacar_Titulares_Equipo(ByVal iCom As Integer, ByVal iEqu As Integer) As Object
        Dim rs As ADODB.Recordset
        '
        Sacar_Titulares_Equipo = False
        '
        bBuscar = False
        '
        sql = "SELECT Count(*) FROM JugadoresTemporadas"
        ' The competition id is taken from frmCompe, not from iCom.
        sql = sql & " WHERE idCompe = " & CStr(CInt(Trim(frmCompe.txt_idCompe.Text)))
        sql = sql & "   AND idEquipo = " & Trim(CStr(iEqu))
        sql = sql & "   AND idPuesto = " & 1
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)
        '
        If Not rs.EOF Then
            Select Case CInt(frmCompe.txt_idDeporte.Text)
                Case 1, 101
                    If rs.Fields(0).Value = 11 Then Sacar_Titulares_Equipo = True
                Case 3, 103
                    If rs.Fields(0).Value > 5 Then Sacar_Titulares_Equipo = True
                Case 4, 104
                    If rs.Fields(0).Value > 7 Then Sacar_Titulares_Equipo = True
                Case Else
            End Select
        End If
        '
        rs.Close()
        rs = Nothing
        ' bBuscar is set True on return whatever its value was before the call.
        bBuscar = True
    End Function
    '
    Private Sub btnPF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPRF.Click
        Dim f As Short
        Dim iNroXml As Short
        '
        iNroXml = 0
        '
        If Comprobar_Servicios_Previa(CInt(frmCompe.txt_idCompe.Text)) = False Then
            SiNo = MsgBox("ESTA COMPETICIÓN NO TIENE SERVICIOS DE PREVIA" & vbCr & vbCr & "¿ DESEAS SARCAR LOS XML ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
            If SiNo = 7 Then
                Exit Sub ' MsgBoxResult.No
            End If
        End If
        '
        Me.Cursor = Cursors.WaitCursor
        For f = 0 To dgvPar.RowCount - 1
            If dgvPar.Item("chkPar", f).Value = True Then
                txt_procesando.Text = "Procesando " & frmPartidos.dgvPar.Item("nbLoc", f).Value & "  -  " & frmPartidos.dgvPar.Item("nbVis", f).Value
                Me.Refresh()
                iRowPartido = CInt(f)
                ' Each ticked row is generated without any lineup check and is then painted Blue.
                Call Generar_Xml_PRF_MySQL(CInt(frmCompe.txt_idCompe.Text), CInt(frmPartidos.dgvPar.Item("idCal", f).Value))
                dgvPar.Item("chkPar", f).Style.BackColor = System.Drawing.Color.Blue
                iNroXml += 1
            End If
        Next
        Me.Cursor = Cursors.Default
        '
        If iNroXml > 0 Then
            MsgBox("XML GENERADOS (PARTIDOS EN AZUL) EN: " & vbCr & vbCr & Unidad_OnLine & DirectorioOnline)
            txt_procesando.Text = ""
        End If
        '
    End Sub
    '
    Private Sub dgvPar_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvPar.CellFormatting
        Dim sArbitro As String
        '
        If e.RowIndex < 0 Then Exit Sub
        sArbitro = Trim(dgvPar.Item("nbArbitro", e.RowIndex).Value)
        ' A blank referee name on a row whose GSDirecto is not "0" turns the nbArbitro cell Red;
        ' nothing here turns it back.
        If sArbitro = "" AndAlso Trim(dgvPar.Item("GSDirecto", e.RowIndex).Value) <> "0" Then
            dgvPar.Item("nbArbitro", e.RowIndex).Style.BackColor = Color.Red
        End If
        '
    End Sub
    '
    Private Sub chkMarcarDTO_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMarcarDTO.CheckedChanged
        Dim f As Short
        ' The counter is rebuilt from every row. With 10 rows, 4 of them with GSDirecto "0" and 2
        ' of those ticked, checking the box ticks the other 6 and the count becomes 8.
        iNroCheckPar = 0
        For f = 0 To dgvPar.RowCount - 1
            dgvPar.Item("chkPar", f).Style.BackColor = System.Drawing.Color.White
            ' Rows with GSDirecto "0" keep their tick as it is.
            If dgvPar.Item("GSDirecto", f).Value <> "0" Then
                dgvPar.Item("chkPar", f).Value = chkMarcarDTO.Checked
            End If
            If dgvPar.Item("chkPar", f).Value = True Then
                dgvPar.Item("chkPar", f).Style.BackColor = System.Drawing.Color.LimeGreen
                iNroCheckPar += 1
            End If
        Next
        txtChkPar.Text = Trim(iNroCheckPar)
        '
    End Sub
    '
    Private Sub chkSinComenzar_CheckedChanged(sender As Object, e As EventArgs) Handles chkSinComenzar.CheckedChanged
        ' The reload is skipped while bBuscar is False, as during Load, where the box is set from
        ' code; its state is passed to Resultados_Sacar_Partidos_Calendario as the last argument.
        If bBuscar Then
            Call Cambiar_Fase_Jornada(bBuscar)
        End If
    End Sub
    '
End Class

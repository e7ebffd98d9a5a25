' Lets the user place teams into the groups of a phase of the competition open in frmCompe, save
' that placement as the phase's round‑1 standings, and then generate the XML files. Choosing a
' phase in cbFas drives everything else. It loads the phase's group names into cbGru and fills
' cbEqu with candidate teams, taken from the whole competition or from the phase calendar. It then
' fills dgvClf from the stored standings or, when there are none, from the first-round calendar.
' Adding or removing a row moves the team between cbEqu and dgvClf, then re-sorts the grid on the
' GrupoPuesto key and renumbers Puesto. All queries go through the shared sql variable and the
' bdMySQL connection, and every one reads the competition id from frmCompe.txt_idCompe.
Option Explicit On

Public Class frmXml_Otras_Fases

    ''' <summary>
    ''' Set on each phase selection: True when the phase already has calendar rows, which decides
    ''' where the candidate teams come from.
    ''' </summary>
    Private bCal As Boolean

    Private Sub frmXml_Otras_Fases_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        ' Copies the competition's start and end dates into the shared variables sFecIniCompe and
        ' sFecFinCompe.
        sFecIniCompe = frmCompe.txt_FecIni.Text
        sFecFinCompe = frmCompe.txt_FecFin.Text

        bCheckPar = False

        ' Caption is the id padded to five digits plus the competition name from row iRowCompe of
        ' frmCompe.dgvCom; for example, id 42 gives "00042  -  " followed by the trimmed name.
        Me.Text = String.Format("{0:00000}", CInt(frmCompe.txt_idCompe.Text)) & "  -  " & Trim(frmCompe.dgvCom.Item(COL_COM_COM, iRowCompe).Value)

        ' Needs a phase selected in frmCompe.cbFases; otherwise SelectedItem is Nothing and
        ' reading its indice fails.
        Cargar_Fases_Competicion()

        ' The list just built is cleared and replaced with a copy of every phase in
        ' frmCompe.cbFases, keeping nombre, indice and indice2.
        cbFas.Items.Clear()

        For s As Int16 = 0 To frmCompe.cbFases.Items.Count - 1
            cbFas.Items.Add(New addLista(frmCompe.cbFases.Items(s).nombre, _
                                         frmCompe.cbFases.Items(s).indice, _
                                         frmCompe.cbFases.Items(s).indice2))
        Next s

    End Sub

    ''' <summary>
    ''' Lists this competition's phases with TFases 3, except the phase selected in frmCompe. The
    ''' text comes from Array_Titulos_Fases indexed by CodFase, indice holds CodFase and indice2
    ''' holds TFases.
    ''' </summary>
    Sub Cargar_Fases_Competicion()

        sql = "SELECT * FROM CompeticionesFases"
        sql = sql & " WHERE idCompe = " & CInt(frmCompe.txt_idCompe.Text)
        sql = sql & "   AND TFases  = " & Trim(3)
        sql = sql & "   AND codFase <> " & Trim(frmCompe.cbFases.SelectedItem.indice)

        Dim RsBase As ADODB.Recordset = New ADODB.Recordset
        Call RsBase.Open(sql, bdMySQL)

        cbFas.Items.Clear()

        While RsBase.EOF = False

            cbFas.Items.Add(New addLista(Trim(Array_Titulos_Fases(RsBase.Fields("CodFase").Value)), RsBase.Fields("CodFase").Value, RsBase.Fields("TFases").Value))

            RsBase.MoveNext()
        End While

        Call RsBase.Close()

        RsBase = Nothing

    End Sub

    Private Sub cbFas_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbFas.SelectedIndexChanged

        ' Clearing the combo raises this event with index -1; leaving here keeps SelectedItem from
        ' being read as Nothing.
        If cbFas.SelectedIndex < 0 Then Exit Sub

        ' Whether a calendar exists decides whether candidates come from the whole competition or
        ' only from the phase's calendar.
        bCal = Comprobar_Si_Existe_Calendario()

        Cargar_Fases_Grupos()

        Select Case bCal

            Case False

                ' With no calendar, every competition team is already offered, so the button that
                ' widens the list is hidden.
                Cargar_Equipos_Competicion()

                btnTodosEquipos.Visible = False

            Case True

                ' With a calendar, only calendar teams are offered; btnTodosEquipos lets the user
                ' widen the list to all competition teams.
                Cargar_Equipos_Calendario()

                btnTodosEquipos.Visible = True

            Case Else

        End Select

        Sacar_Clasificacion(dgvClf, _
                            CodigoDeporte, _
                            CInt(frmCompe.txt_idCompe.Text), _
                            cbFas.SelectedItem.indice, _
                            1, _
                            cbFas.SelectedItem.indice2)

        ' An empty grid means the phase has no stored standings, so it is built from round 1 of
        ' the calendar instead.
        If dgvClf.RowCount = 0 Then

            Call Sacar_Clasificacion_Calendario()

        End If

        ' Teams already in the grid are removed from cbEqu so a team cannot be placed twice.
        Borrar_Equipos_Clf()

        ' Editing is re-enabled here. The loop below locks it again if any team has played
        ' matches, because btnXml deletes and rewrites this phase's round-1 standings with zeroed
        ' counters.
        btnXml.Enabled = True
        dgvClf.Enabled = True
        btnEliminar.Enabled = False

        Dim s As Int16

        If dgvClf.RowCount > 0 Then

            For s = 0 To dgvClf.RowCount - 1 Step 1
                ' One row with played matches is enough to block the phase; Exit For shows the
                ' message only once.
                If CShort(dgvClf.Item("NPartidosJugados", s).Value) > 0 Then

                    btnXml.Enabled = False
                    dgvClf.Enabled = False

                    MsgBox("ESTA FASE YA TIENE PARTIDOS JUGADOS. NO SE PUEDE CREAR", vbCritical, "")

                    Exit For

                End If
            Next s

        End If


    End Sub

    ''' <summary>
    ''' Returns True when Calendario has at least one row for the competition and the selected
    ''' phase, in any round.
    ''' </summary>
    Public Function Comprobar_Si_Existe_Calendario() As Boolean

        Comprobar_Si_Existe_Calendario = False

        sql = "SELECT * FROM Calendario"
        sql = sql & " WHERE idCompe = " & CInt(frmCompe.txt_idCompe.Text)
        sql = sql & "   AND codFase = " & Trim(cbFas.SelectedItem.indice)

        Dim RsBase As ADODB.Recordset = New ADODB.Recordset
        Call RsBase.Open(sql, bdMySQL)

        If RsBase.EOF = False Then

            Comprobar_Si_Existe_Calendario = True

        End If

        Call RsBase.Close()

        RsBase = Nothing


    End Function

    Sub Cargar_Fases_Grupos()

        ' Filled below with 110 group names in slots 1–110; slot 0 is not used.
        Dim Tt_Gru(110) As String

        sql = "SELECT * FROM CompeticionesFases"
        sql = sql & " WHERE idCompe = " & CInt(frmCompe.txt_idCompe.Text)
        sql = sql & "   AND codFase = " & Trim(cbFas.SelectedItem.indice)

        Dim RsBase As ADODB.Recordset = New ADODB.Recordset
        Call RsBase.Open(sql, bdMySQL)

        cbGru.Items.Clear()

        While RsBase.EOF = False

            ' Only phases with groups fill the combo. When NGrupos is 0 the list stays empty and
            ' cbGru.Enabled keeps its previous value.
            If RsBase.Fields("NGrupos").Value > 0 Then

                cbGru.Enabled = True

                ' The items were just cleared, so nothing is selected and this branch always runs.
                If cbGru.SelectedIndex < 0 Then

                    Dim cnt As Int32
                    Dim cnt1 As Int32
                    Dim cnt2 As Int32

                    cbGru.Items.Clear()

                    cnt = 0

                    ' Each of the 11 letters yields a block of ten names: the letter alone, then
                    ' the letter plus 1 to 9. Slot 1 is T_LETRAS(1), slot 2 is T_LETRAS(1)&"1",
                    ' slot 11 is T_LETRAS(2), and slot 110 is T_LETRAS(11)&"9".
                    For cnt1 = 1 To 11 Step 1

                        cnt = cnt + 1
                        Tt_Gru(cnt) = T_LETRAS(cnt1)

                        For cnt2 = 1 To 9 Step 1
                            cnt = cnt + 1
                            Tt_Gru(cnt) = T_LETRAS(cnt1) + Trim(cnt2)
                        Next cnt2

                    Next cnt1

                    Dim iT As Object
                    ' Groups run from GrupoInicio to GrupoInicio+NGrupos-1; for example, a start
                    ' of 3 with 4 groups gives 3, 4, 5, 6.
                    For iT = CShort(RsBase.Fields("GrupoInicio").Value) To (CShort(RsBase.Fields("GrupoInicio").Value) + RsBase.Fields("NGrupos").Value) - 1 Step 1

                        '20111101
                        'Para que funcione la generacion de otras fases de las que no sean concentracion
                        Select Case RsBase.Fields("TGrupos").Value

                            ' TGrupos 1 names a group by T_LETRAS(iT), 2 by a two-digit number
                            ' such as "03", and 3 by the Tt_Gru name; any other value adds
                            ' nothing.
                            Case 1
                                cbGru.Items.Add(New addListaChar(Trim(T_LETRAS(iT)), Trim(T_LETRAS(iT))))

                            Case 2
                                cbGru.Items.Add(New addListaChar(String.Format("{0:00}", iT), String.Format("{0:00}", iT)))

                            Case 3
                                cbGru.Items.Add(New addListaChar(Trim(Tt_Gru(iT)), Trim(Tt_Gru(iT))))

                        End Select

                    Next iT

                End If

            End If

            RsBase.MoveNext()

        End While

        Call RsBase.Close()

        RsBase = Nothing

    End Sub

    ''' <summary>
    ''' Lists every team registered for the competition in EquiposTemporadas, with its name joined
    ''' from Equipos and sorted by name. indice is the team id and indice2 is 0.
    ''' </summary>
    Sub Cargar_Equipos_Competicion()

        sql = "SELECT nbEquipo, TEM.idEquipo"
        sql = sql & " FROM EquiposTemporadas TEM"
        sql = sql & " LEFT OUTER JOIN Equipos EQU ON EQU.idEquipo = TEM.idEquipo"
        sql = sql & " WHERE idCompe = " & CInt(frmCompe.txt_idCompe.Text)
        sql = sql & " ORDER BY nbEquipo"

        Dim RsBase As ADODB.Recordset = New ADODB.Recordset
        Call RsBase.Open(sql, bdMySQL)

        cbEqu.Items.Clear()

        While RsBase.EOF = False

            cbEqu.Items.Add(New addLista(Trim(RsBase.Fields("nbEquipo").Value), _
                                         RsBase.Fields("idEquipo").Value, 0))

            RsBase.MoveNext()
        End While

        Call RsBase.Close()

        RsBase = Nothing

    End Sub

    Sub Cargar_Equipos_Calendario()

        cbEqu.Items.Clear()

        ' Both branches add home teams first, then away teams. DISTINCT applies to each query
        ' separately, so a team that is both home and away is listed twice; Borrar_Equipo_Combo
        ' later removes all copies by id.
        Select Case iTipoCompe

            Case 11 '//DAVIS

                ' The Davis calendar is not filtered by round, so teams from every round of the
                ' phase are listed.
                sql = "SELECT DISTINCT idLoc, nbLoc FROM CalendarioDavis"
                sql = sql & " WHERE idCompe = " & CInt(frmCompe.txt_idCompe.Text)
                sql = sql & "   AND codFase = " & Trim(cbFas.SelectedItem.indice)
                sql = sql & "   AND idLoc > 0"

                Dim RsBase As ADODB.Recordset = New ADODB.Recordset
                Call RsBase.Open(sql, bdMySQL)

                While RsBase.EOF = False

                    cbEqu.Items.Add(New addLista(Trim(RsBase.Fields("nbLoc").Value), _
                                                 RsBase.Fields("idLoc").Value, _
                                                 0))

                    RsBase.MoveNext()
                End While

                Call RsBase.Close()

                RsBase = Nothing


                sql = "SELECT DISTINCT idVis, nbVis FROM CalendarioDavis"
                sql = sql & " WHERE idCompe = " & CInt(frmCompe.txt_idCompe.Text)
                sql = sql & "   AND codFase = " & Trim(cbFas.SelectedItem.indice)
                sql = sql & "   AND idVis > 0"

                RsBase = New ADODB.Recordset
                Call RsBase.Open(sql, bdMySQL)

                While RsBase.EOF = False

                    cbEqu.Items.Add(New addLista(Trim(RsBase.Fields("nbVis").Value), _
                                                 RsBase.Fields("idVis").Value, _
                                                 0))

                    RsBase.MoveNext()
                End While

                Call RsBase.Close()

                RsBase = Nothing

            Case Else

                ' Other competition types read only round 1; ids of 0 or less are skipped.
                sql = "SELECT DISTINCT idLoc, nbLoc FROM Calendario"
                sql = sql & " WHERE idCompe = " & CInt(frmCompe.txt_idCompe.Text)
                sql = sql & "   AND codFase = " & Trim(cbFas.SelectedItem.indice)
                sql = sql & "   AND Jornada = 1"
                sql = sql & "   AND idLoc > 0"

                Dim RsBase As ADODB.Recordset = New ADODB.Recordset
                Call RsBase.Open(sql, bdMySQL)

                While RsBase.EOF = False

                    cbEqu.Items.Add(New addLista(Trim(RsBase.Fields("nbLoc").Value), _
                                                 RsBase.Fields("idLoc").Value, _
                                                 0))

                    RsBase.MoveNext()
                End While

                Call RsBase.Close()

                RsBase = Nothing


                sql = "SELECT DISTINCT idVis, nbVis FROM Calendario"
                sql = sql & " WHERE idCompe = " & CInt(frmCompe.txt_idCompe.Text)
                sql = sql & "   AND codFase = " & Trim(cbFas.SelectedItem.indice)
                sql = sql & "   AND Jornada = 1"
                sql = sql & "   AND idVis > 0"

                RsBase = New ADODB.Recordset
                Call RsBase.Open(sql, bdMySQL)

                While RsBase.EOF = False

                    cbEqu.Items.Add(New addLista(Trim(RsBase.Fields("nbVis").Value), _
                                                 RsBase.Fields("idVis").Value, _
                                                 0))

                    RsBase.MoveNext()
                End While

                Call RsBase.Close()

                RsBase = Nothing


        End Select


    End Sub

    Private Sub dgvClf_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvClf.CellClick

        ' Kept in the shared iRowClf for btnEliminar. A header click stores -1 and leaves the
        ' button unchanged.
        iRowClf = e.RowIndex

        If iRowClf = -1 Then Exit Sub

        btnEliminar.Enabled = True

    End Sub

    Private Sub dgvClf_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvClf.CellContentClick

    End Sub

    Private Sub dgvClf_CellFormatting(sender As System.Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvClf.CellFormatting

        If e.RowIndex < 0 Then Exit Sub

        ' Only for iTipoXml 5: every cell of a row whose Puesto is 1 is shaded Gainsboro, and
        ' cells of all other rows are set to white.
        Select Case iTipoXml
            Case 5

                Dim s As Int16

                For s = 0 To dgvClf.ColumnCount - 1 Step 1

                    If dgvClf.Item("Puesto", e.RowIndex).Value = 1 Then
                        dgvClf.Item(s, e.RowIndex).Style.BackColor = Color.Gainsboro
                    Else
                        dgvClf.Item(s, e.RowIndex).Style.BackColor = Color.White
                    End If

                Next s

        End Select

    End Sub

    ''' <summary>
    ''' Builds the grid from the round-1 matches of the phase when no standings are stored.
    ''' </summary>
    Sub Sacar_Clasificacion_Calendario()

        Call Sacar_Clasificacion_Calendario_Cabeceras(dgvClf)

        sql = "SELECT * FROM Calendario"
        sql = sql & " WHERE idCompe = " & CInt(frmCompe.txt_idCompe.Text)
        sql = sql & "   AND codFase = " & Trim(cbFas.SelectedItem.indice)
        sql = sql & "   AND Jornada = 1"
        sql = sql & " ORDER BY Grupo"

        Dim RsBase As ADODB.Recordset = New ADODB.Recordset
        Call RsBase.Open(sql, bdMySQL)

        While RsBase.EOF = False

            ' Each match yields up to two rows, home and away, skipping ids of 0 or less; the
            ' match-count columns are left unset.
            If RsBase.Fields("idLoc").Value > 0 Then

                dgvClf.Rows.Add()

                dgvClf.Item("Grupo", dgvClf.RowCount - 1).Value = RsBase.Fields("Grupo").Value
                dgvClf.Item("nbEquipo", dgvClf.RowCount - 1).Value = RsBase.Fields("nbLoc").Value
                dgvClf.Item("idEquipo", dgvClf.RowCount - 1).Value = RsBase.Fields("idLoc").Value

                ' The key is "group-name", so sorting on it keeps each group together and orders
                ' its teams alphabetically.
                dgvClf.Item("GrupoPuesto", dgvClf.RowCount - 1).Value = RsBase.Fields("Grupo").Value + "-" + RsBase.Fields("nbLoc").Value

            End If

            If RsBase.Fields("idVis").Value > 0 Then

                dgvClf.Rows.Add()

                dgvClf.Item("Grupo", dgvClf.RowCount - 1).Value = RsBase.Fields("Grupo").Value
                dgvClf.Item("nbEquipo", dgvClf.RowCount - 1).Value = RsBase.Fields("nbVis").Value
                dgvClf.Item("idEquipo", dgvClf.RowCount - 1).Value = RsBase.Fields("idVis").Value

                dgvClf.Item("GrupoPuesto", dgvClf.RowCount - 1).Value = RsBase.Fields("Grupo").Value + "-" + RsBase.Fields("nbVis").Value

            End If

            RsBase.MoveNext()
        End While

        Call RsBase.Close()

        RsBase = Nothing

        ' Sorting must come before Poner_Puestos_Clf, which needs each group's rows to be
        ' contiguous. Keys "A-Alfa", "A-Beta", "B-Gamma" get Puesto 1, 2, 1.
        dgvClf.Sort(dgvClf.Columns("GrupoPuesto"), System.ComponentModel.ListSortDirection.Ascending)

        Poner_Puestos_Clf()

        dgvClf.ClearSelection()

    End Sub

    ''' <summary>
    ''' Replaces the grid's columns with a fixed set of twelve unbound text columns; the names given
    ''' here are the keys every other method uses to read and write cells.
    ''' </summary>
    Sub Sacar_Clasificacion_Calendario_Cabeceras(ByVal dataGrid As DataGridView)

        Dim I As Int16
        Dim Cols(11) As DataGridViewColumn

        ' Rows.Add cannot be used on a data-bound grid, so the data source is dropped first.
        dataGrid.DataSource = Nothing

        If dataGrid.ColumnCount > 0 Then
            ' Columns are removed from the last one backward, so RemoveAt never shifts a column
            ' that is still to be visited.
            For I = dataGrid.ColumnCount - 1 To 0 Step -1
                dataGrid.Columns.RemoveAt(I)
            Next
        End If

        ' Cols(11) holds twelve columns, indexes 0–11. They get placeholder names here and are
        ' renamed just below.
        For I = 0 To (UBound(Cols)) Step 1
            Cols(I) = New DataGridViewTextBoxColumn
            Cols(I).Name = "c" & Trim(I)
            Cols(I).Width = 100
        Next I

        dataGrid.Columns.AddRange(Cols)
        dataGrid.Columns(0).Name = "Grupo"
        dataGrid.Columns(1).Name = "Puesto"
        dataGrid.Columns(2).Name = "nbEquipo"
        dataGrid.Columns(3).Name = "NPuntos"
        dataGrid.Columns(4).Name = "NPartidosJugados"
        dataGrid.Columns(5).Name = "NPartidosGanados"
        dataGrid.Columns(6).Name = "NPartidosEmpatados"
        dataGrid.Columns(7).Name = "NPartidosPerdidos"
        dataGrid.Columns(8).Name = "NGolesAFavor"
        dataGrid.Columns(9).Name = "NGolesEnContra"
        dataGrid.Columns(10).Name = "idEquipo"
        dataGrid.Columns(11).Name = "GrupoPuesto"

        Call Configurar_Clasificacion_Cabeceras(dataGrid)

    End Sub

    Private Sub btnTodosEquipos_Click(sender As System.Object, e As System.EventArgs) Handles btnTodosEquipos.Click

        ' Replaces the candidates with all competition teams, then drops those already placed in
        ' the grid.
        Cargar_Equipos_Competicion()

        Borrar_Equipos_Clf()

    End Sub

    Private Sub btnEliminar_Click(sender As System.Object, e As System.EventArgs) Handles btnEliminar.Click

        ' Puts the clicked row's team back at the end of cbEqu. The button is enabled only after a
        ' data-row click and disabled after each add or removal, so iRowClf points at that row.
        cbEqu.Items.Add(New addLista(dgvClf.Item("nbEquipo", iRowClf).Value, dgvClf.Item("idEquipo", iRowClf).Value, 0))

        dgvClf.Rows.RemoveAt(iRowClf)

        btnEliminar.Enabled = False

        ' Re-sorting and renumbering keeps the positions consecutive after the removed row.
        dgvClf.Sort(dgvClf.Columns("GrupoPuesto"), System.ComponentModel.ListSortDirection.Ascending)

        Poner_Puestos_Clf()

        dgvClf.ClearSelection()

    End Sub

    Private Sub btnXml_Click(sender As System.Object, e As System.EventArgs) Handles btnXml.Click

        Dim s As Int16

        Dim RsBase As ADODB.Recordset

        ' Renumbering once more makes the saved Puesto values match the current grid order.
        Poner_Puestos_Clf()

        ' Existing round-1 rows for the phase are deleted first, so generating again replaces them
        ' instead of duplicating them.
        sql = "DELETE FROM Clasificacion"
        sql = sql & " WHERE idCompe = " & CInt(frmCompe.txt_idCompe.Text)
        sql = sql & "   AND codFase = " & Trim(cbFas.SelectedItem.indice)
        sql = sql & "   AND Jornada = 1"

        bdMySQL.Execute(sql)

        sql = "SELECT * FROM Clasificacion"
        sql = sql & " WHERE idCompe = " & CInt(frmCompe.txt_idCompe.Text)
        sql = sql & "   AND codFase = " & Trim(cbFas.SelectedItem.indice)
        sql = sql & "   AND Jornada = 1"

        RsBase = New ADODB.Recordset
        ' Opened on the selection that was just emptied, with an updatable cursor, only to append
        ' the new rows.
        Call RsBase.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


        For s = 0 To (dgvClf.RowCount - 1) Step 1

            RsBase.AddNew()

            Dim i As Int16

            ' Every field is zeroed first, so columns not set below are stored as 0.
            For i = 0 To (RsBase.Fields.Count - 1) Step 1

                RsBase.Fields(i).Value = 0

            Next i

            RsBase.Fields("idCompe").Value = Trim(frmCompe.txt_idCompe.Text)
            RsBase.Fields("idEquipo").Value = dgvClf.Item("idEquipo", s).Value
            RsBase.Fields("CodFase").Value = Trim(cbFas.SelectedItem.indice)
            RsBase.Fields("Jornada").Value = 1
            RsBase.Fields("Grupo").Value = dgvClf.Item("Grupo", s).Value
            RsBase.Fields("Puesto").Value = dgvClf.Item("Puesto", s).Value

            RsBase.Update()
        Next s


        Call RsBase.Close()

        RsBase = Nothing

        ' Creates the generator object in the shared dll_Xml_MySQL before Generar_Xml_CSF_MySQL
        ' runs with the competition id text, then releases it.
        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar
        Generar_Xml_CSF_MySQL(frmCompe.txt_idCompe.Text)

        dll_Xml_MySQL = Nothing

        MsgBox("FICHEROS GENERADOS")

    End Sub

    ''' <summary>
    ''' Numbers Puesto 1, 2, 3… within each run of equal Grupo values in the current row order,
    ''' restarting when Grupo differs from the previous row's. The "_" start value makes the first
    ''' row begin a group. Groups A, A, B give 1, 2, 1; an unsorted A, B, A gives 1, 1, 1.
    ''' </summary>
    Public Sub Poner_Puestos_Clf()

        Dim s As Int16
        Dim sBak As String
        Dim Puesto As Short

        sBak = ""
        Puesto = 0

        sBak = "_"

        For s = 0 To dgvClf.RowCount - 1 Step 1

            If sBak <> dgvClf.Item("Grupo", s).Value Then
                Puesto = 0
            End If

            Puesto = Puesto + 1

            dgvClf.Item("Puesto", s).Value = Puesto

            sBak = dgvClf.Item("Grupo", s).Value

        Next s

    End Sub

    Private Sub btnAñadir_Click(sender As System.Object, e As System.EventArgs) Handles btnAñadir.Click

        ' A group and a team must both be chosen before a row is added.
        If cbGru.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UN GRUPO", vbExclamation, "")
            Exit Sub
        End If

        If cbEqu.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UN EQUIPO", vbExclamation, "")
            Exit Sub
        End If

        dgvClf.Rows.Add()

        dgvClf.Item("Grupo", dgvClf.RowCount - 1).Value = cbGru.SelectedItem.nombre
        dgvClf.Item("nbEquipo", dgvClf.RowCount - 1).Value = cbEqu.SelectedItem.nombre
        dgvClf.Item("idEquipo", dgvClf.RowCount - 1).Value = cbEqu.SelectedItem.indice
        ' Uses the same key format as the calendar-built rows, so added rows sort into their group
        ' in name order.
        dgvClf.Item("GrupoPuesto", dgvClf.RowCount - 1).Value = cbGru.SelectedItem.nombre + "-" + cbEqu.SelectedItem.nombre

        ' After sorting, iRowClf may refer to a different row, so delete stays off until the next
        ' click.
        btnEliminar.Enabled = False

        dgvClf.Sort(dgvClf.Columns("GrupoPuesto"), System.ComponentModel.ListSortDirection.Ascending)

        Poner_Puestos_Clf()

        ' Removes every copy of the chosen team from cbEqu. SelectedItem still refers to that team
        ' here, because the combo is untouched until this call.
        Borrar_Equipo_Combo(cbEqu.SelectedItem.indice)

        dgvClf.ClearSelection()


    End Sub

    ''' <summary>
    ''' Removes from cbEqu each team already in the grid; called after any reload of the candidate
    ''' list.
    ''' </summary>
    Sub Borrar_Equipos_Clf()

        Dim s As Int16

        For s = 0 To dgvClf.RowCount - 1 Step 1

            Borrar_Equipo_Combo(dgvClf.Item("idEquipo", s).Value)

        Next s

    End Sub

    ''' <summary>
    ''' Removes every item with this id. The list is walked from the end, so RemoveAt only shifts
    ''' items that were already checked.
    ''' </summary>
    Sub Borrar_Equipo_Combo(ByVal iEqu As Integer)

        Dim s As Int16

        For s = cbEqu.Items.Count - 1 To 0 Step -1

            If cbEqu.Items(s).indice = iEqu Then

                cbEqu.Items.RemoveAt(s)

            End If

        Next s

    End Sub

End Class

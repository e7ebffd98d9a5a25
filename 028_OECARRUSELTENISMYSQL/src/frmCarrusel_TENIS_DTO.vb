' Shows the matches ticked in frmCarrusel_TENIS_CRR.dgvDoc as an editable live tennis scoreboard,
' checks what the operator types, and writes the results back to the Calendario table through the
' shared bdMySQL connection. TENIS_Sacar_Partidos_Directo rebuilds dgvDto from the database,
' putting each match on three grid rows: local, visitor and a thin separator. That is why every
' pass over the grid steps by 3, with the local row at iRow and the visitor at iRow + 1. The
' Actualizar button runs the Comprobar_ checks in a fixed order, and only when all of them pass
' does it call TENIS_Actualizar_Partidos and reload the grid. The state code after the '|' in
' column 0 (0 not started, 1 started, 7 finished, -99 abandonment) drives validation, saving and
' the CalendarioDavis recount. Array_Xml_Tenis is the shared list of competitions handed to
' Sacar_Ficheros_Xml_TENIS; it is cleared on every reload and filled by the update and XML
' buttons.
Imports ADODB
Imports OE_DLL_XML_MYSQL

Public Class frmCarrusel_TENIS_DTO


    ''' <summary>
    ''' Opens the form at the same screen position as frmCarrusel_TENIS and keeps the abandonment
    ''' panel hidden until a -99 state is chosen. It loads the grid before the abandonment combo is
    ''' filled, and both panels end up sharing one position on screen.
    ''' </summary>
    Private Sub frmCarrusel_DTO_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Top = frmCarrusel_TENIS.Top
        Me.Left = frmCarrusel_TENIS.Left

        GroupEstado.Visible = False

        TENIS_Sacar_Partidos_Directo()

        cbAbandono.Items.Clear()

        ' The three abandonment types. btnAbandono_Click later copies the selected item's indice
        ' into column 20, and TENIS_Actualizar_Partidos saves that as the Abandono field.
        cbAbandono.Items.Add(New addLista("Abandono", 1, 0))
        cbAbandono.Items.Add(New addLista("No presentado", 2, 0))
        cbAbandono.Items.Add(New addLista("Descalificado", 3, 0))

        ' The tie-break panel takes the abandonment panel's top, so whichever one is shown appears
        ' in the same place over the grid.
        GroupTieBreak.Top = GroupEstado.Top

    End Sub

    ''' <summary>
    ''' Rebuilds dgvDto from the database, so any edits not yet saved are lost. Each ticked row of
    ''' the source grid becomes one match of three rows. The transmitter list is reset at the end,
    ''' so a reload always starts with no competitions queued for XML output.
    ''' </summary>
    Public Sub TENIS_Sacar_Partidos_Directo()
        Dim iTransmisor As Integer
        Dim i As Short

        ' Columns are recreated before rows are cleared and added, because TENIS_Añadir_Partido
        ' relies on the 31 named columns being present.
        Sacar_Cabeceras_Datagrid_CRR(dgvDto)

        dgvDto.Rows.Clear()

        For i = 0 To frmCarrusel_TENIS_CRR.dgvDoc.RowCount - 1

            ' The trimmed column 0 text is converted implicitly to Boolean, so only rows whose
            ' value reads as true (for example "True" or a non-zero number) are loaded.
            If Trim(frmCarrusel_TENIS_CRR.dgvDoc(0, i).Value) Then

                TENIS_Añadir_Partido(i)

            End If

        Next

        ' Clears every slot from index 1 upward; the loops in this form that fill the array also
        ' start at 1.
        For iTransmisor = 1 To UBound(Array_Xml_Tenis)
            Array_Xml_Tenis(iTransmisor).iCom = 0
            Array_Xml_Tenis(iTransmisor).iEst = 0
        Next

    End Sub

    ''' <summary>
    ''' Reads one Calendario row, keyed by the source grid row iRow, and appends three rows to
    ''' dgvDto. The local row carries the state, names, serve, set totals, games, country, tie-break
    ''' points, keys and previous-result snapshot. The visitor row carries the same score fields,
    ''' but its key and state columns are left empty. The separator row is a 5-pixel grey spacer.
    ''' </summary>
    Public Sub TENIS_Añadir_Partido(ByVal iRow As Short)

        Dim dgvFila As DataGridViewRow
        Dim rs As ADODB.Recordset
        Dim Resultado As String
        Dim Servicio As String
        Dim Loc As String
        Dim ResLoc As String
        Dim Vis As String
        Dim ResVis As String
        Dim i As Short

        ' The match is found by the idCompe and idCal values held in columns 10 and 11 of the
        ' source grid row.
        sql = "SELECT * FROM Calendario"
        sql = sql & " WHERE idCompe = " & CLng(Trim(frmCarrusel_TENIS_CRR.dgvDoc(10, iRow).Value))
        sql = sql & "   AND idCal  = " & CLng(Trim(frmCarrusel_TENIS_CRR.dgvDoc(11, iRow).Value))

        rs = New ADODB.Recordset

        rs.Open(sql, bdMySQL)

        ' When the match is missing nothing is added, so the three-row rhythm of dgvDto is kept
        ' for the matches that are found.
        If rs.EOF Then
            MsgBox("NO ENCUENTRA EL PARTIDO " & Trim(frmCarrusel_TENIS_CRR.dgvDoc(2, iRow).Value) & " - " & Trim(frmCarrusel_TENIS_CRR.dgvDoc(3, iRow).Value) & " EN EL CALENDARIO", MsgBoxStyle.Critical, "")
        Else
            'metemos cada partido en dos filas, una por cada competidor
            dgvFila = New DataGridViewRow

            ' Cells are appended in order, so the order of these calls fixes each column: 0 state,
            ' 1 names, 2 serve, 3 sets won, 4-8 games per set, 9 country, 10-14 tie-break points,
            ' 15 idCompe, 16 idCal, 17 stored state, 18 GSDirecto, 19 previous result string, 20
            ' Abandono, 21 Clf, 22 update marker.
            Añadir_Celda_Datagrid(dgvFila, 2, 1, Trim(rs!idEstado))

            Loc = Trim(rs!nbLoc)
            ' For a doubles pair the second player is added after " # ", so column 1 shows both
            ' names for the side.
            If rs!idLoc2 > 0 Then
                Loc = Loc & " # " & Trim(rs!nbLoc2)
            End If
            Añadir_Celda_Datagrid(dgvFila, 1, 0, Loc)

            ' A stored Servicio of 1 means the local side serves. The visitor row tests for 2
            ' instead, so at most one of the two serve cells starts as "1".
            Select Case rs!Servicio
                Case 1
                    Servicio = "1"
                Case Else
                    Servicio = "0"

            End Select
            Añadir_Celda_Datagrid(dgvFila, 4, 0, Servicio)

            ' Column 3 holds the number of sets won. This value also starts the ResLoc snapshot
            ' string built below.
            Añadir_Celda_Datagrid(dgvFila, 1, 0, Trim(rs!ResLoc))

            ' ResLoc becomes a comma-joined snapshot of total, five sets and five tie-breaks,
            ' stored in column 19. For example, total 2, sets 6,4,7 and a tie-break of 7 in set 3
            ' gives "2,6,4,7,,,,,7,,". Comprobar_Si_Actualizo rebuilds the same string from the
            ' edited cells to detect changes.
            ResLoc = Trim(rs!ResLoc)
            For i = 1 To 5

                Resultado = ""
                ' A set stored as 0-0 on both sides is shown blank. The test reads both the RESL
                ' and the RESV field, so the local and visitor rows blank the same sets.
                If Not (rs("RESL" & Trim(i)).Value = "0" And rs("RESV" & Trim(i)).Value = "0") Then
                    Resultado = Trim(rs("RESL" & Trim(i)).Value)
                End If
                Añadir_Celda_Datagrid(dgvFila, 1, 0, Resultado)
                ResLoc = ResLoc & "," & Resultado

            Next i

            ' Countries of a doubles pair are joined with "#" and no spaces, unlike the names.
            Loc = Trim(rs!PaisLoc)
            If rs!idLoc2 > 0 Then
                Loc = Loc & "#" & Trim(rs!PaisLoc2)
            End If
            Añadir_Celda_Datagrid(dgvFila, 1, 0, Trim(Loc))


            ' Tie-break points follow the same rule as sets: a 0-0 pair in RTBL/RTBV is shown
            ' blank on both rows.
            For i = 1 To 5

                Resultado = ""
                If Not (rs("RTBL" & Trim(i)).Value = "0" And rs("RTBV" & Trim(i)).Value = "0") Then
                    Resultado = Trim(rs("RTBL" & Trim(i)).Value)
                End If
                Añadir_Celda_Datagrid(dgvFila, 1, 0, Resultado)
                ResLoc = ResLoc & "," & Resultado

            Next i

            ' The keys go only on the local row. Handlers tell which row of a pair was clicked by
            ' whether column 15 is empty.
            Añadir_Celda_Datagrid(dgvFila, 1, 0, Trim(rs!idCompe))
            Añadir_Celda_Datagrid(dgvFila, 1, 0, Trim(rs!idCal))
            ' Column 17 keeps the state as stored. Comprobar_Si_Actualizo compares it with the
            ' code chosen in column 0 to decide whether to save.
            Añadir_Celda_Datagrid(dgvFila, 1, 0, Trim(rs!idEstado))

            Añadir_Celda_Datagrid(dgvFila, 1, 0, Trim(rs!GSDirecto))
            Añadir_Celda_Datagrid(dgvFila, 1, 0, ResLoc)

            ' Abandono can be NULL in the database, so an empty string is used instead of trimming
            ' a DBNull.
            If Not IsDBNull(rs!Abandono) Then
                Añadir_Celda_Datagrid(dgvFila, 1, 0, Trim(rs!Abandono))
            Else
                Añadir_Celda_Datagrid(dgvFila, 1, 0, "")
            End If

            If Not IsDBNull(rs.Fields("Clf").Value) Then
                Añadir_Celda_Datagrid(dgvFila, 1, 0, Trim(rs.Fields("Clf").Value))
            Else
                Añadir_Celda_Datagrid(dgvFila, 1, 0, "")
            End If


            ' Column 22 starts empty; TENIS_Actualizar_Partidos writes "X" here on each match it
            ' selects for saving.
            Añadir_Celda_Datagrid(dgvFila, 1, 0, "")

            ' A match with GSDirecto above 0 is locked unless chkGS is ticked. The grey applied
            ' after the row is added is also the marker that Inicializar_Colores_Datagrid looks
            ' for.
            If rs!GSDirecto > 0 And Not chkGS.Checked Then
                dgvFila.ReadOnly = True
            End If

            ' Styles are set through dgvDto.Item on the last row, because the row only belongs to
            ' the grid after Add; Rows.Count - 1 is this row.
            dgvDto.Rows.Add(dgvFila)

            If rs!GSDirecto > 0 And Not chkGS.Checked Then
                For i = 0 To dgvDto.ColumnCount - 1
                    dgvDto.Item(i, dgvDto.Rows.Count - 1).Style.BackColor = Color.Gainsboro
                Next i
            End If
            ' Column 3 (sets won) is styled dark with bold white text on every player row.
            ' Inicializar_Colores_Datagrid restores this look after each check.
            dgvDto.Item(3, dgvDto.Rows.Count - 1).Style.BackColor = Color.DimGray
            dgvDto.Item(3, dgvDto.Rows.Count - 1).Style.ForeColor = Color.White
            dgvDto.Item(3, dgvDto.Rows.Count - 1).Style.Font = New Font(dgvDto.DefaultCellStyle.Font, FontStyle.Bold)


            ' The visitor row starts with an empty state cell, so only the local row carries the
            ' match state.
            dgvFila = New DataGridViewRow
            Añadir_Celda_Datagrid(dgvFila, 1, 0, "")
            Vis = Trim(rs!nbVis)
            If rs!idVis2 > 0 Then
                Vis = Vis & " # " & Trim(rs!nbVis2)
            End If
            Añadir_Celda_Datagrid(dgvFila, 1, 0, Trim(Vis))

            ' A stored Servicio of 2 marks the visitor as server. TENIS_Actualizar_Partidos writes
            ' back 1 or 2 the same way.
            Select Case rs!Servicio
                Case 2
                    Servicio = "1"
                Case Else
                    Servicio = "0"

            End Select
            Añadir_Celda_Datagrid(dgvFila, 4, 0, Servicio)

            Añadir_Celda_Datagrid(dgvFila, 1, 0, Trim(rs!ResVis))

            ResVis = Trim(rs!ResVis)
            For i = 1 To 5

                Resultado = ""
                ' The blank test again uses both the RESL and the RESV field, but the visitor's
                ' own value is shown.
                If Not (rs("RESL" & Trim(i)).Value = "0" And rs("RESV" & Trim(i)).Value = "0") Then
                    Resultado = Trim(rs("RESV" & Trim(i)).Value)
                End If
                Añadir_Celda_Datagrid(dgvFila, 1, 0, Resultado)
                ResVis = ResVis & "," & Resultado

            Next i

            Vis = Trim(rs!PaisVis)
            If rs!idVis2 > 0 Then
                Vis = Vis & "#" & Trim(rs!PaisVis2)
            End If
            Añadir_Celda_Datagrid(dgvFila, 1, 0, Trim(Vis))

            For i = 1 To 5

                Resultado = ""
                If Not (rs("RTBL" & Trim(i)).Value = "0" And rs("RTBV" & Trim(i)).Value = "0") Then
                    Resultado = Trim(rs("RTBV" & Trim(i)).Value)
                End If
                Añadir_Celda_Datagrid(dgvFila, 1, 0, Resultado)
                ResVis = ResVis & "," & Resultado

            Next i

            ' Columns 15 to 18 stay empty on the visitor row; an empty column 15 is how the
            ' handlers recognise it.
            Añadir_Celda_Datagrid(dgvFila, 1, 0, "")
            Añadir_Celda_Datagrid(dgvFila, 1, 0, "")
            Añadir_Celda_Datagrid(dgvFila, 1, 0, "")
            Añadir_Celda_Datagrid(dgvFila, 1, 0, "")
            ' The visitor snapshot goes to column 19 of the visitor row, which is where
            ' Comprobar_Si_Actualizo compares the rebuilt string against it.
            Añadir_Celda_Datagrid(dgvFila, 1, 0, ResVis)

            If rs!GSDirecto > 0 And Not chkGS.Checked Then
                dgvFila.ReadOnly = True
            End If

            dgvDto.Rows.Add(dgvFila)

            If rs!GSDirecto > 0 And Not chkGS.Checked Then
                For i = 0 To dgvDto.ColumnCount - 1
                    dgvDto.Item(i, dgvDto.Rows.Count - 1).Style.BackColor = Color.Gainsboro
                Next i
            End If
            dgvDto.Item(3, dgvDto.Rows.Count - 1).Style.BackColor = Color.DimGray
            dgvDto.Item(3, dgvDto.Rows.Count - 1).Style.ForeColor = Color.White
            dgvDto.Item(3, dgvDto.Rows.Count - 1).Style.Font = New Font(dgvDto.DefaultCellStyle.Font, FontStyle.Bold)

            ' Linea de la separación
            dgvFila = New DataGridViewRow
            ' The separator row is read-only, silver and 5 pixels high. It takes the third
            ' position of each match, which every Step 3 loop skips.
            dgvFila.ReadOnly = True
            dgvDto.Rows.Add(dgvFila)
            For i = 0 To dgvDto.ColumnCount - 1
                dgvDto.Item(i, dgvDto.Rows.Count - 1).Style.BackColor = Color.Silver
            Next i
            dgvDto.Rows(dgvDto.Rows.Count - 1).Height = 5

        End If

        ' Reached on both branches, so the recordset is closed whether or not the match was found.
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Replaces the grid's columns with 31 text columns named c0 to c30, fixed width, centred and
    ''' not sortable. Only the first 22 get header text. Column 22 holds the update marker, and the
    ''' rest stay blank.
    ''' </summary>
    Public Sub Sacar_Cabeceras_Datagrid_CRR(ByVal dataGrid As System.Windows.Forms.DataGridView)
        Dim dgvColum(30) As DataGridViewColumn
        Dim i, iColum As Short

        'borramos las columnas si existen o si cambia el documento directo.
        If (dataGrid.ColumnCount > 0) Then
            ' For-loop bounds are evaluated once, and columns are removed by name rather than by
            ' index, so the shrinking collection does not cause any column to be skipped.
            For iColum = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("c" & Trim(iColum))
            Next
        End If

        'ponemos las propiedades del datagrid
        dataGrid.RowHeadersVisible = False 'ocultamos la columna de registro seleccionado.
        dataGrid.AllowUserToAddRows = False 'ocultamos la ultima linea que se utiliza para añadir una nueva.
        dataGrid.AllowUserToDeleteRows = False 'no borramos filas
        dataGrid.AllowUserToOrderColumns = False 'no ordenamos las columnas
        ' The grid as a whole stays editable. Locking is done per row for GSDirecto matches and
        ' per column for the names.
        dataGrid.ReadOnly = False

        'añadimos las tipos de columnas
        For i = 0 To 30
            dgvColum(i) = New DataGridViewTextBoxColumn()
            dgvColum(i).Name = "c" & Trim(i)
            dgvColum(i).Width = 45
            dgvColum(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgvColum(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next i

        'añadimos las columnas
        dataGrid.Columns.AddRange(dgvColum)

        'añadimos el nombre de las columnas
        dataGrid.Columns(1).HeaderText = "Partido"
        ' Header texts follow the cell order used by TENIS_Añadir_Partido. Any change here must
        ' match the column indices used by every check and by the save routine.
        dataGrid.Columns(0).HeaderText = "Estado"
        dataGrid.Columns(2).HeaderText = "Saque"
        dataGrid.Columns(3).HeaderText = "Total"
        dataGrid.Columns(4).HeaderText = "SET 1"
        dataGrid.Columns(5).HeaderText = "SET 2"
        dataGrid.Columns(6).HeaderText = "SET 3"
        dataGrid.Columns(7).HeaderText = "SET 4"
        dataGrid.Columns(8).HeaderText = "SET 5"
        dataGrid.Columns(9).HeaderText = "Pais"
        dataGrid.Columns(10).HeaderText = "tb 1"
        dataGrid.Columns(11).HeaderText = "tb 2"
        dataGrid.Columns(12).HeaderText = "tb 3"
        dataGrid.Columns(13).HeaderText = "tb 4"
        dataGrid.Columns(14).HeaderText = "tb 5"
        dataGrid.Columns(15).HeaderText = "idCompe"
        dataGrid.Columns(16).HeaderText = "idCal"
        dataGrid.Columns(17).HeaderText = "idEstado"
        dataGrid.Columns(18).HeaderText = "GSDirecto"
        dataGrid.Columns(19).HeaderText = "Res Ant."
        dataGrid.Columns(20).HeaderText = "Abandono"
        dataGrid.Columns(21).HeaderText = "Ganador"

        ' Only the names, state and total columns get custom widths; the others keep 45.
        dataGrid.Columns(1).Width = 210
        dataGrid.Columns(0).Width = 100
        dataGrid.Columns(3).Width = 50

        dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dataGrid.Columns(1).ReadOnly = True
        ' A frozen column in a DataGridView also freezes the columns to its left, so state and
        ' names stay visible when scrolling sideways.
        dataGrid.Columns(1).Frozen = True

    End Sub

    ''' <summary>
    ''' Handles clicks on the serve column so that the serve moves between the two players of a
    ''' match. Clicks on the state and name columns are accepted but do nothing.
    ''' </summary>
    Private Sub dgvDto_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDto.CellClick

        Dim iRowPar, iRowImpar, iRowSeleccionada, iColSeleccionada As Short

        iRowSeleccionada = e.RowIndex
        ' A header click reports row -1, which has no cells to read.
        If iRowSeleccionada = -1 Then
            Exit Sub
        End If
        iColSeleccionada = e.ColumnIndex


        Select Case iColSeleccionada
            Case 2
                ' The local row has idCompe in column 15 and the visitor row does not. Clicking
                ' visitor row 4, for example, gives the pair 3 and 4.
                If (Trim(dgvDto.Item(15, iRowSeleccionada).Value) <> "") Then
                    iRowPar = iRowSeleccionada
                    iRowImpar = iRowSeleccionada + 1
                Else
                    iRowPar = iRowSeleccionada - 1
                    iRowImpar = iRowSeleccionada
                End If

                ' When both cells are equal (neither or both serving), only the clicked one flips.
                ' Otherwise both flip, which moves the serve: local true and visitor false becomes
                ' local false and visitor true, whichever of the two is clicked.
                If (dgvDto.Item(2, iRowPar).Value = dgvDto.Item(2, iRowImpar).Value) Then

                    Select Case iRowSeleccionada
                        Case iRowPar
                            dgvDto.Item(2, iRowPar).Value = Not (dgvDto.Item(2, iRowPar).Value)
                        Case iRowImpar
                            dgvDto.Item(2, iRowImpar).Value = Not (dgvDto.Item(2, iRowImpar).Value)
                    End Select
                Else
                    dgvDto.Item(2, iRowPar).Value = Not (dgvDto.Item(2, iRowPar).Value)
                    dgvDto.Item(2, iRowImpar).Value = Not (dgvDto.Item(2, iRowImpar).Value)
                End If

            Case 0

            Case 1

        End Select

    End Sub

    ''' <summary>
    ''' Committing at once makes CellValueChanged fire while the cell is still current. Without
    ''' this, a choice in a drop-down or check-box cell is only reported after the user leaves the
    ''' cell.
    ''' </summary>
    Private Sub dgvDto_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvDto.CurrentCellDirtyStateChanged

        If dgvDto.IsCurrentCellDirty Then
            dgvDto.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If

    End Sub

    ''' <summary>
    ''' Reacts to committed edits. A state change to -99 opens the abandonment panel, and a set
    ''' entered as 7-6 or 6-7 opens the tie-break panel pre-filled for that set. The row is
    ''' remembered in iRowDireto for btnAbandono_Click.
    ''' </summary>
    Private Sub dgvDto_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDto.CellValueChanged

        Dim iRowSeleccionada, iColSeleccionada As Short
        Dim iCol, iRowAnt, iRowAux As Short
        Dim iPosi As Short
        Dim iNumpar As Short

        iRowSeleccionada = e.RowIndex
        iColSeleccionada = e.ColumnIndex
        iRowAnt = 0

        If iRowSeleccionada = -1 Then
            Exit Sub
        End If

        ' Set on every change, so the abandonment panel applies to the last row edited.
        ' btnAbandono_Click's own writes to columns 20 and 21 fire this handler again for the same
        ' row, which leaves the value unchanged.
        iRowDireto = iRowSeleccionada


        Select Case iColSeleccionada


            Case 0 'seleccionamos un estado
                ' The state code is the text after the first "|". If there is no "|", InStr
                ' returns 0 and Mid starts at 1, so the whole value is converted.
                iPosi = InStr(dgvDto.Item(0, iRowSeleccionada).Value, "|")
                iNumpar = Mid(dgvDto.Item(0, iRowSeleccionada).Value, iPosi + 1)
                Select Case iNumpar
                    Case -99
                        GroupEstado.Visible = True
                End Select

            ' These are the SET 1 to SET 5 game columns; the tie-break points they refer to sit
            ' six columns to the right.
            Case 4, 5, 6, 7, 8 'tb1, tb2, tb3, tb4 o tb5

                iRowAux = iRowSeleccionada
                'buscamos el jugado de pareja
                If (Trim(dgvDto.Item(15, iRowSeleccionada).Value) = "") Then
                    ' If the visitor row was edited, the pair starts one row up, so iRowAux is
                    ' always the local row.
                    iRowAux = iRowSeleccionada - 1
                End If
                ' And binds tighter than Or, so the test is exactly a 7-6 or 6-7 score in that
                ' set.
                If Trim(dgvDto.Item(iColSeleccionada, iRowAux).Value) = "7" And Trim(dgvDto.Item(iColSeleccionada, iRowAux + 1).Value) = "6" Or _
                   Trim(dgvDto.Item(iColSeleccionada, iRowAux).Value) = "6" And Trim(dgvDto.Item(iColSeleccionada, iRowAux + 1).Value) = "7" Then

                    ' The tie-break column is six to the right: SET 1 in column 4 pairs with tb 1
                    ' in column 10.
                    iCol = iColSeleccionada + 6

                    lbTieBreakLoc.Text = Trim(dgvDto.Item(1, iRowAux).Value)
                    lbTieBreakVis.Text = Trim(dgvDto.Item(1, iRowAux + 1).Value)

                    txtTieBreakLoc.Text = Trim(dgvDto.Item(iCol, iRowAux).Value)
                    txtTieBreakVis.Text = Trim(dgvDto.Item(iCol, iRowAux + 1).Value)

                    txtSetLoc.Text = Trim(dgvDto.Item(iColSeleccionada, iRowAux).Value)
                    txtSetVis.Text = Trim(dgvDto.Item(iColSeleccionada, iRowAux + 1).Value)

                    ' Converts the column to a set number: column 4 gives "SET 1" and column 8
                    ' gives "SET 5".
                    lbSet.Text = "SET " & Trim(CShort(iColSeleccionada - 4) + 1)
                    ' The local row index and the set column are parked in text boxes, and
                    ' btnTieBreakAceptar_Click reads them back to know where to write.
                    txtRow.Text = Trim(iRowAux)
                    txtCol.Text = Trim(iColSeleccionada)

                    GroupTieBreak.Visible = True
                End If
        End Select

    End Sub

    Private Sub dgvDto_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDto.CellContentClick

    End Sub

    ''' <summary>
    ''' Validates the whole grid, then saves the changed matches and reloads. Each check first
    ''' resets the cell colours, so the red cells on screen come only from the check that failed.
    ''' The first failing check stops the process, leaving the grid as the user typed it.
    ''' </summary>
    Private Sub btnActualizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActualizar.Click

        ' A transmitter must be chosen on the main form before saving, because the save routine
        ' ends by generating the XML files.
        If frmCarrusel_TENIS.txtTransmisor.Text = "" Then
            MsgBox("DEBE DE ELEGIR UN TRANSMISOR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        Cursor = System.Windows.Forms.Cursors.WaitCursor


        If dgvDto.RowCount > 0 Then
            dgvDto.Item(0, 0).Selected = True 'para que se quede todo bien.
        End If

        '---------------------------------------
        'comprobamos que EL RESULTADO SEA NUMÉRICO
        StatusStripCAL3_TEXT.Text = "comprobando que los puntos y sets tengan un valor numérico ......."
        Refresh()
        ' The numeric check runs first so that the CShort conversions in the later checks meet
        ' only numbers in the non-empty cells.
        If Comprobar_Resultado_Numerico() = False Then
            Cursor = System.Windows.Forms.Cursors.Default 'cursor tipo normal
            Exit Sub
        End If

        '---------------------------------------
        'comprobamos que EL RESULTADO SEA NUMÉRICO
        StatusStripCAL3_TEXT.Text = "comprobando que cada pareja de resultados tengan un valor numérico ......."
        Refresh()
        ' Each side must be filled together with the other before totals and sets can be compared.
        If Comprobar_Parejas_Resultado() = False Then
            Cursor = System.Windows.Forms.Cursors.Default 'cursor tipo normal
            Exit Sub
        End If

        '---------------------------------------
        'comprobamos el saque
        StatusStripCAL3_TEXT.Text = "comprobando el saque ......."
        Refresh()
        ' For a started match, exactly one player must be serving.
        If Comprobar_Saque() = False Then
            Cursor = System.Windows.Forms.Cursors.Default 'cursor tipo normal
            Exit Sub
        End If
        StatusStripCAL3_TEXT.Text = ""
        Refresh()

        '---------------------------------------
        'comprobamos que La suma de Paciales, debe de ser igual al resultado 
        StatusStripCAL3_TEXT.Text = "comprobando los resultados ......."
        Refresh()
        ' The sets won in column 3 must match the winners counted from the played sets.
        If Comprobar_ResultadoTotal_con_SumaParciales() = False Then
            Cursor = System.Windows.Forms.Cursors.Default 'cursor tipo normal
            Exit Sub
        End If
        StatusStripCAL3_TEXT.Text = ""
        Refresh()

        '---------------------------------------
        'comprobamos Los resultados de los parciales introducidos tengan resultados que corresponden al numero de set terminado
        StatusStripCAL3_TEXT.Text = "comprobando los resultados ......."
        Refresh()
        ' Played sets must reach at least 6 games for one side and respect the two-game margin.
        If Comprobar_Resultado_Parciales_Finalizados() = False Then
            Cursor = System.Windows.Forms.Cursors.Default 'cursor tipo normal
            Exit Sub
        End If
        StatusStripCAL3_TEXT.Text = ""
        Refresh()

        '---------------------------------------
        'comprobamos El último resultado introducido debe de ser distinto de 0-0 el. no puede haber ningún resultado anterior incompleto.
        StatusStripCAL3_TEXT.Text = "comprobando los resultados ......."
        Refresh()
        ' Every set before the last one entered must be complete, and the totals must cover those
        ' sets.
        If Comprobar_Ultimo_Introducido_Anteriores_Finalizados() = False Then
            Cursor = System.Windows.Forms.Cursors.Default 'cursor tipo normal
            Exit Sub
        End If
        StatusStripCAL3_TEXT.Text = ""
        Refresh()

        '---------------------------------------
        'comprobamos Los resultados de los tie break que correspondan
        StatusStripCAL3_TEXT.Text = "comprobando los resultados ......."
        Refresh()
        ' Each 7-6 or 6-7 set needs a valid tie-break score.
        If Comprobar_Resultados_Tie_Break() = False Then
            Cursor = System.Windows.Forms.Cursors.Default 'cursor tipo normal
            Exit Sub
        End If
        StatusStripCAL3_TEXT.Text = ""
        Refresh()

        StatusStripCAL3_TEXT.Text = "actualizando resultados ......."
        Refresh()

        '---------------------------------------
        TENIS_Actualizar_Partidos()

        ' Reloading refreshes columns 17 and 19 from what was just saved, so the next save only
        ' sends newer changes; it also clears the transmitter list.
        TENIS_Sacar_Partidos_Directo()

        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Marks in red every non-empty total, set or tie-break cell that is not numeric, across all
    ''' matches, and then shows a single message.
    ''' </summary>
    Public Function Comprobar_Resultado_Numerico() As Boolean
        Dim bSigue As Boolean
        Dim ii, iRow, iCol As Short

        bSigue = True

        'inicializamos los colores de las celdas
        Inicializar_Colores_Datagrid()

        ' Checks the total, five set and five tie-break columns on both rows.
        For iRow = 0 To dgvDto.RowCount - 1 Step 3
            ' Covers the local and visitor rows; the separator at iRow + 2 is not checked.
            For ii = iRow To iRow + 1

                ' Column 9 is the country.
                For iCol = 3 To 14
                    ' Empty cells pass here; Comprobar_Parejas_Resultado deals with a value
                    ' missing on one side only.
                    If iCol <> 9 AndAlso (Trim(dgvDto.Item(iCol, ii).Value) <> "") Then
                        If (Not (IsNumeric(dgvDto.Item(iCol, ii).Value))) Then
                            bSigue = False
                            Marcar_Celda_Con_Error(iCol, ii)
                        End If
                    End If
                Next


            Next ii


        Next iRow

        If bSigue = False Then
            MsgBox("Las celdas en ROJO deben de tener un valor NUMÉRICO", MsgBoxStyle.Exclamation, "")
        End If

        ' Returns False if any cell was marked, after every match has been scanned.
        Return bSigue

    End Function

    ''' <summary>
    ''' For the total and the five set columns, flags a value present on one row of a pair but
    ''' missing on the other. The empty cell is the one marked red. Tie-break columns are not
    ''' scanned here.
    ''' </summary>
    Public Function Comprobar_Parejas_Resultado() As Boolean
        Dim bSigue As Boolean
        Dim iRow, iCol As Short

        bSigue = True

        'inicializamos los colores de las celdas
        Inicializar_Colores_Datagrid()

        For iRow = 0 To dgvDto.RowCount - 1 Step 3

            For iCol = 3 To 8

                If (Trim(dgvDto.Item(iCol, iRow).Value) <> "" And Trim(dgvDto.Item(iCol, iRow + 1).Value) = "") Then
                    bSigue = False
                    Marcar_Celda_Con_Error(iCol, iRow + 1)
                End If
                If (Trim(dgvDto.Item(iCol, iRow).Value) = "" And Trim(dgvDto.Item(iCol, iRow + 1).Value) <> "") Then
                    bSigue = False
                    Marcar_Celda_Con_Error(iCol, iRow)
                End If

            Next

        Next iRow

        If bSigue = False Then

            MsgBox("Las celdas en ROJO deben de tener un valor NUMÉRICO", MsgBoxStyle.Exclamation, "")

        End If

        Return bSigue

    End Function

    ''' <summary>
    ''' For each match, the played sets are read from the totals: total local plus total visitor.
    ''' Winners of those set columns are counted, and the counts must equal the totals. Matches in
    ''' state -99 are skipped.
    ''' </summary>
    Public Function Comprobar_ResultadoTotal_con_SumaParciales() As Boolean
        Dim bSigue As Boolean
        Dim iPosi, iRow, iCol As Short
        Dim iNumpar, iSetsLocal, iSetsVisit As Short
        Dim iSumal, iSumav, iSUma_total_sets As Short

        bSigue = True

        'inicializamos los colores de las celdas
        Inicializar_Colores_Datagrid()


        For iRow = 0 To dgvDto.Rows.Count - 1 Step 3

            iPosi = InStr(dgvDto.Item(0, iRow).Value, "|")
            iNumpar = Mid(dgvDto.Item(0, iRow).Value, iPosi + 1)
            ' An abandonment may stop a match at any score, so its totals are not compared.
            If iNumpar = -99 Then
                Continue For
            End If


            ' For example, totals 3 and 1 give 4 sets played, so columns 4 to 7 are checked.
            iSUma_total_sets = CShort(dgvDto.Item(3, iRow).Value) + CShort(dgvDto.Item(3, iRow + 1).Value)

            iSetsLocal = dgvDto.Item(3, iRow).Value
            iSetsVisit = dgvDto.Item(3, iRow + 1).Value

            'no puede haber más de 5
            If iSUma_total_sets > 5 Then
                Marcar_Celda_Con_Error(3, iRow)
                Marcar_Celda_Con_Error(3, iRow + 1)
                ' Stops at the first match with more than five sets, without checking the
                ' remaining matches.
                MsgBox("NO PUEDEN JUGARSE MÁS DE 5 SET's", MsgBoxStyle.Exclamation, "")
                Comprobar_ResultadoTotal_con_SumaParciales = False
                Exit Function
            End If

            ' With totals of 0-0 there are no played sets to check.
            If iSUma_total_sets <> 0 Then

                iSumal = 0
                iSumav = 0

                For iCol = 4 To 4 + (iSUma_total_sets - 1)

                    If Trim(dgvDto.Item(iCol, iRow).Value) <> "" And Trim(dgvDto.Item(iCol, iRow + 1).Value) <> "" Then

                        ' A set with equal games counts for neither player, so totals of 1-0 with
                        ' a single 5-5 set would fail below.
                        If CShort(dgvDto.Item(iCol, iRow).Value) > CShort(dgvDto.Item(iCol, iRow + 1).Value) Then
                            iSumal = iSumal + 1
                        ElseIf CShort(dgvDto.Item(iCol, iRow).Value) < CShort(dgvDto.Item(iCol, iRow + 1).Value) Then
                            iSumav = iSumav + 1
                        End If

                    Else

                        ' A played set with a blank side is flagged and not counted; the final
                        ' message still reports a mismatch.
                        bSigue = False
                        If Trim(dgvDto.Item(iCol, iRow).Value) = "" Then
                            Marcar_Celda_Con_Error(iCol, iRow)
                        End If
                        If Trim(dgvDto.Item(iCol, iRow + 1).Value) = "" Then
                            Marcar_Celda_Con_Error(iCol, iRow + 1)
                        End If

                    End If


                Next iCol


                ' For example, sets 6-4, 3-6, 6-2 and 7-5 count 3 for local and 1 for visitor, so
                ' totals must read 3 and 1.
                If iSetsLocal <> iSumal Then
                    bSigue = False
                    Marcar_Celda_Con_Error(3, iRow)
                End If
                If iSetsVisit <> iSumav Then
                    bSigue = False
                    Marcar_Celda_Con_Error(3, iRow + 1)
                End If


            End If


        Next iRow

        If bSigue = False Then
            MsgBox("Las celdas en ROJO indican que el resultado TOTAL no corresponde con la suma de los PARCIALES", MsgBoxStyle.Exclamation, "")
        End If

        Return bSigue

    End Function

    ''' <summary>
    ''' Checks the game scores of the sets the totals say were played, plus the one in progress. It
    ''' stops at the first failing set with a specific message. Matches in state -99 are skipped.
    ''' When no failure occurs, the function returns True.
    ''' </summary>
    Public Function Comprobar_Resultado_Parciales_Finalizados() As Boolean
        Dim bSigue As Boolean
        Dim bComprobar As Boolean
        Dim iPosi, iRow, iCol As Short
        Dim iNumpar, iSet As Short
        Dim iVueltas As Short
        Dim iRlocal, iRVisit, iSUma_total_sets As Short

        bSigue = True

        'inicializamos los colores de las celdas
        Inicializar_Colores_Datagrid()

        For iRow = 0 To dgvDto.Rows.Count - 1 Step 3

            iPosi = InStr(dgvDto.Item(0, iRow).Value, "|")
            iNumpar = Mid(dgvDto.Item(0, iRow).Value, iPosi + 1)
            If iNumpar = -99 Then Continue For

            iSUma_total_sets = CShort(dgvDto.Item(3, iRow).Value) + CShort(dgvDto.Item(3, iRow + 1).Value)

            iSet = iSUma_total_sets
            ' The loop runs to 4 + iSet, which includes one set past the completed ones. With five
            ' sets played, iSet drops to 4 so the loop still ends at column 8.
            If iSUma_total_sets = 5 Then

                iSet = iSet - 1
                'ultimo set en menor que 7 tiene que haber resulato en el tie break
            End If

            ' For example, totals 1-0 in a started match check column 4 as completed and column 5
            ' as the set in progress.
            For iCol = 4 To 4 + iSet

                If Trim(dgvDto.Item(iCol, iRow).Value) <> "" And Trim(dgvDto.Item(iCol, iRow + 1).Value) <> "" Then

                    iRlocal = dgvDto.Item(iCol, iRow).Value
                    iRVisit = dgvDto.Item(iCol, iRow + 1).Value
                    bComprobar = False

                    'comprobamos que si acaba por numero de sets, los parciales tiene que ser mayor que 5
                    If iNumpar = 7 Then
                        bComprobar = True
                    Else
                        If iCol <> 4 + iSUma_total_sets Then
                            bComprobar = True
                        End If
                    End If

                    If bComprobar = True Then
                        ' A completed set needs one side with 6 or more games, so 5-4 is rejected.
                        If iRlocal < 6 And iRVisit < 6 Then
                            Marcar_Celda_Con_Error(iCol, iRow)
                            Marcar_Celda_Con_Error(iCol, iRow + 1)
                            MsgBox("Las celdas en ROJO indican que el resultado del SET debe de ser mayor o igual a 6", MsgBoxStyle.Exclamation, "")
                            Comprobar_Resultado_Parciales_Finalizados = False
                            Exit Function
                        End If
                    End If

                    iVueltas = Math.Abs(iRlocal - iRVisit)

                    ' Above 7 games the set can only have gone on by two-game margins: 10-8
                    ' passes, 9-6 fails. Scores such as 6-2 are not tested here, because neither
                    ' side has more than 7.
                    If iRlocal > 7 Or iRVisit > 7 Then
                        If iVueltas > 2 Then
                            Marcar_Celda_Con_Error(iCol, iRow)
                            Marcar_Celda_Con_Error(iCol, iRow + 1)
                            MsgBox("LA DIFERENCIA DE JUEGOS NO PUEDE SER MAYOR DE 2", MsgBoxStyle.Exclamation, "")
                            Comprobar_Resultado_Parciales_Finalizados = False
                            Exit Function
                        End If
                    End If

                    'si han introducido cualquier resultado el estado debera de estar distinto de Pendiente 
                    If iNumpar = 0 Then
                        Marcar_Celda_Con_Error(iCol, iRow)
                        Marcar_Celda_Con_Error(iCol, iRow + 1)
                        MsgBox("SE HAN INTRODUCIDO RESULTADOS Y EL ESTADO DEL PARTIDO ES 'SIN COMENZAR'", MsgBoxStyle.Exclamation, "")
                        Comprobar_Resultado_Parciales_Finalizados = False
                        Exit Function
                    End If

                End If

            Next iCol

        Next iRow

        Return bSigue

    End Function

    ''' <summary>
    ''' Finds the last set with both sides filled and requires every earlier set to be filled and
    ''' finished. The earlier sets are counted as won, and each side's total must be at least its
    ''' count. The last set is not counted, because it may still be in progress. Matches in state
    ''' -99 are skipped.
    ''' </summary>
    Public Function Comprobar_Ultimo_Introducido_Anteriores_Finalizados() As Boolean
        Dim bSigue As Boolean
        Dim iPosi, iRow, iCol, iColaux As Short
        Dim iNumpar As Short
        Dim irLocSet, irVisSet, iRlocal, iRVisit As Short
        Dim iValidar As Boolean

        bSigue = True
        iValidar = True

        'inicializamos los colores de las celdas
        Inicializar_Colores_Datagrid()

        For iRow = 0 To dgvDto.Rows.Count - 1 Step 3

            iPosi = InStr(dgvDto.Item(0, iRow).Value, "|")
            iNumpar = Mid(dgvDto.Item(0, iRow).Value, iPosi + 1)
            If iNumpar = -99 Then Continue For

            irLocSet = 0
            irVisSet = 0

            'recorremos las columnas
            iRlocal = dgvDto.Item(3, iRow).Value
            iRVisit = dgvDto.Item(3, iRow + 1).Value
            ' Scans backwards from SET 5, so the first filled pair found is the latest set
            ' entered.
            For iCol = 8 To 4 Step -1

                If Trim(dgvDto.Item(iCol, iRow).Value) <> "" And Trim(dgvDto.Item(iCol, iRow + 1).Value) <> "" Then

                    'si está el set todo relleno sólo pueden ser mayor a 6 en el último set rellendo, los superiores a 6
                    For iColaux = 4 To iCol - 1

                        ' A gap before the last set entered marks both cells of the gap red.
                        If Trim(dgvDto.Item(iColaux, iRow).Value) <> "" And Trim(dgvDto.Item(iColaux, iRow + 1).Value) <> "" Then

                            ' Both sides under 6 means the earlier set never finished; the side
                            ' ahead is marked, or the visitor when the scores are level. For
                            ' example, 4-2 marks the local cell.
                            If CShort(dgvDto.Item(iColaux, iRow).Value) < 6 And CShort(dgvDto.Item(iColaux, iRow + 1).Value) < 6 Then
                                bSigue = False
                                If CShort(dgvDto.Item(iColaux, iRow).Value) > CShort(dgvDto.Item(iColaux, iRow + 1).Value) Then
                                    Marcar_Celda_Con_Error(iColaux, iRow)
                                Else
                                    Marcar_Celda_Con_Error(iColaux, iRow + 1)
                                End If

                            Else

                                ' Counts winners of the earlier finished sets only; a level score
                                ' counts for neither.
                                If CShort(dgvDto.Item(iColaux, iRow).Value) > CShort(dgvDto.Item(iColaux, iRow + 1).Value) Then
                                    irLocSet = irLocSet + 1
                                End If
                                If CShort(dgvDto.Item(iColaux, iRow).Value) < CShort(dgvDto.Item(iColaux, iRow + 1).Value) Then
                                    irVisSet = irVisSet + 1
                                End If


                            End If

                        Else

                            bSigue = False
                            Marcar_Celda_Con_Error(iColaux, iRow)
                            Marcar_Celda_Con_Error(iColaux, iRow + 1)

                        End If

                    Next iColaux

                    ' Leaves after the latest filled set. When no set is filled, the loop ends
                    ' normally and reaches salir with both counts at 0.
                    GoTo salir

                End If

            Next iCol

salir:
            If bSigue = True Then

                ' For example, sets 6-4, 6-3 and 2-1 in progress count 2 for local, so a local
                ' total of 1 is flagged while 2 or more passes.
                If iRlocal < irLocSet Then
                    bSigue = False
                    Marcar_Celda_Con_Error(3, iRow)
                End If

                If iRVisit < irVisSet Then
                    bSigue = False
                    Marcar_Celda_Con_Error(3, iRow + 1)
                End If

                If bSigue = False Then
                    MsgBox("Las celdas en ROJO indican que el resultado TOTAL no corresponde con la suma de los PARCIALES", MsgBoxStyle.Exclamation, "")
                    Comprobar_Ultimo_Introducido_Anteriores_Finalizados = bSigue
                    Exit Function
                End If

            Else

                ' An unfinished earlier set stops the whole check at this match.
                MsgBox("Las celdas en ROJO indican que el SET debería haber terminado", MsgBoxStyle.Exclamation, "")
                Comprobar_Ultimo_Introducido_Anteriores_Finalizados = bSigue
                Exit Function

            End If

        Next iRow

        Return bSigue

    End Function

    ''' <summary>
    ''' For every played set scored 7-6 or 6-7, the matching tie-break column must hold both points.
    ''' The difference must be at least 2, the set winner must also win the tie-break, and the
    ''' winner needs at least 7 points. A missing tie-break is marked and the scan continues; every
    ''' other failure stops at once with its own message.
    ''' </summary>
    Public Function Comprobar_Resultados_Tie_Break() As Boolean
        Dim bSigue As Boolean
        Dim iValidar As Boolean
        Dim iPosi, iRow, iCol, iColtb, iDiferencia As Short
        Dim iNumpar, iSUma_total_sets As Short
        Dim iCols As Short

        Inicializar_Colores_Datagrid()

        bSigue = True
        iValidar = True
        ' Offset from a set column to its tie-break column: column 4 (SET 1) pairs with column 10
        ' (tb 1).
        iCols = 6

        For iRow = 0 To dgvDto.Rows.Count - 1 Step 3

            iPosi = InStr(dgvDto.Item(0, iRow).Value, "|")
            iNumpar = Mid(dgvDto.Item(0, iRow).Value, iPosi + 1)
            If iNumpar = -99 Then Continue For

            'comprobamos el resultado del partido no puede ser superior a 5 set
            iSUma_total_sets = CShort(dgvDto.Item(3, iRow).Value) + CShort(dgvDto.Item(3, iRow + 1).Value)
            If iSUma_total_sets > 5 Then
                Marcar_Celda_Con_Error(3, iRow)
                Marcar_Celda_Con_Error(3, iRow + 1)
                MsgBox("NO PUEDEN JUGARSE MÁS DE 5 SET's", MsgBoxStyle.Exclamation, "")
                bSigue = False
                ' Exit Function leaves the function's own return value unassigned, and for a
                ' Boolean function that default is False.
                Exit Function
            End If

            'recorremos lols set's
            If iSUma_total_sets <> 0 Then


                'recorremos las columnas de set's para comprobar 
                For iCol = 4 To 4 + (iSUma_total_sets - 1)

                    'si la columna indicada es 7 o 6 es porque ha habido tie break, verificamos que los resultados no sean iguales, si lo son hubo error el estado lo indica las columnas de sets que 
                    If ((Trim(dgvDto.Item(iCol, iRow).Value) = "7" And Trim(dgvDto.Item(iCol, iRow + 1).Value) = "6") Or _
                        (Trim(dgvDto.Item(iCol, iRow).Value) = "6" And Trim(dgvDto.Item(iCol, iRow + 1).Value) = "7")) Then

                        ' Sets other than 7-6 or 6-7 are not required to have a tie-break, and
                        ' their tie-break cells are not read.
                        iColtb = iCol + iCols

                        'aqui hay tie break, seguro, recorremos la columna para verificar que no fata ninguno por introducir
                        If Trim(dgvDto.Item(iColtb, iRow).Value) <> "" And Trim(dgvDto.Item(iColtb, iRow + 1).Value) <> "" Then

                            'comprobamos que la diferencia de puntos no sea menor de 2
                            iDiferencia = Math.Abs(CShort(dgvDto.Item(iColtb, iRow).Value) - CShort(dgvDto.Item(iColtb, iRow + 1).Value))
                            ' For example, a tie-break of 8-7 fails here, while 9-7 passes.
                            If iDiferencia < 2 Then
                                Marcar_Celda_Con_Error(iColtb, iRow)
                                Marcar_Celda_Con_Error(iColtb, iRow + 1)
                                MsgBox("TIENE QUE HABER UNA DIFERENCIA DE AL MENOS 2 PUNTOS EN EL RESULTADO DEL TIE BREAK", MsgBoxStyle.Exclamation, "")
                                bSigue = False
                                Exit Function
                            End If
                            'verificamos que el set cocide con el tie break

                            If CShort(dgvDto.Item(iCol, iRow).Value) > Trim(dgvDto.Item(iCol, iRow + 1).Value) Then

                                'el set ha sido ganado por el local, el tie break también
                                If CShort(dgvDto.Item(iColtb, iRow).Value) < CShort(dgvDto.Item(iColtb, iRow + 1).Value) Then
                                    ' A 7-6 set for the local side with a 5-7 tie-break is
                                    ' rejected as a mismatch of winners.
                                    Marcar_Celda_Con_Error(iColtb, iRow)
                                    Marcar_Celda_Con_Error(iColtb, iRow + 1)
                                    MsgBox("El Ganador de Tie Break no corresponde con el Ganador del SET", MsgBoxStyle.Exclamation, "")
                                    bSigue = False
                                    Exit Function
                                End If

                                'comprobamos que tenga un mínimo de 7 tie break, no como en el tenis profesional en que es infinito, en aficionados lo limitan.
                                If CShort(dgvDto.Item(iColtb, iRow).Value) < 7 Then
                                    Marcar_Celda_Con_Error(iColtb, iRow)
                                    MsgBox("El Ganador de Tie Break debe de obtener al menos 7 PUNTOS", MsgBoxStyle.Exclamation, "")
                                    bSigue = False
                                    Exit Function
                                End If

                            End If

                            ' This is the mirror test for a set won by the visitor; there the
                            ' visitor's tie-break points must be higher and at least 7.
                            If CShort(dgvDto.Item(iCol, iRow).Value) < CShort(dgvDto.Item(iCol, iRow + 1).Value) Then

                                'el set ha sido ganado por el visitante, el tie break también
                                If CShort(dgvDto.Item(iColtb, iRow).Value) > CShort(dgvDto.Item(iColtb, iRow + 1).Value) Then
                                    Marcar_Celda_Con_Error(iColtb, iRow)
                                    Marcar_Celda_Con_Error(iColtb, iRow + 1)
                                    MsgBox("El Ganador de Tie Break no corresponde con el Ganador del SET", MsgBoxStyle.Exclamation, "")
                                    bSigue = False
                                    Exit Function
                                End If

                                'comprobamos que tenga un mínimo de 7 tie break, no como en el tenis profesional en que es infinito, en aficionados lo limitan.
                                If CShort(dgvDto.Item(iColtb, iRow + 1).Value) < 7 Then
                                    Marcar_Celda_Con_Error(iColtb, iRow + 1)
                                    MsgBox("El Ganador de Tie Break debe de obtener al menos 7 PUNTOS", MsgBoxStyle.Exclamation, "")
                                    bSigue = False
                                    Exit Function
                                End If

                            End If

                        Else

                            ' A missing tie-break marks both the set and the tie-break cells and
                            ' the scan continues. The summary message below is then shown.
                            bSigue = False
                            Marcar_Celda_Con_Error(iCol, iRow)
                            Marcar_Celda_Con_Error(iCol, iRow + 1)

                            Marcar_Celda_Con_Error(iColtb, iRow)
                            Marcar_Celda_Con_Error(iColtb, iRow + 1)

                        End If

                    End If

                Next iCol

            End If

        Next iRow

        If bSigue = False Then
            MsgBox("Las celdas en ROJO indican que el resultado del TIE BREAK de los SETs marcados son Incorrectos (corregir columnas tb1, tb2, tb3, tb4 o tb5)", MsgBoxStyle.Exclamation, "")
        End If

        Return bSigue

    End Function

    ''' <summary>
    ''' Only started matches (code 1) are checked: exactly one of the two serve cells must read
    ''' true. Both unset and both set are shown in red, with no separate error style.
    ''' </summary>
    Public Function Comprobar_Saque() As Boolean
        Dim bSigue As Boolean
        Dim iPosi, iRow As Short
        Dim iNumpar As Short

        bSigue = True

        'inicializamos los colores de las celdas
        Inicializar_Colores_Datagrid()

        For iRow = 0 To dgvDto.RowCount - 1 Step 3

            iPosi = InStr(dgvDto.Item(0, iRow).Value, "|")
            iNumpar = Mid(dgvDto.Item(0, iRow).Value, iPosi + 1)

            Select Case iNumpar
                Case 1 'Comenzado
                    ' CBool accepts the "1"/"0" strings loaded into column 2 as well as Boolean
                    ' values written by the click handler.
                    If (Not CBool(Trim(dgvDto.Item(2, iRow).Value)) And Not CBool(Trim(dgvDto.Item(2, iRow + 1).Value))) Then
                        bSigue = False
                        dgvDto.Item(2, iRow).Style.BackColor = Color.Red
                        dgvDto.Item(2, iRow + 1).Style.BackColor = Color.Red
                    End If
                    If (CBool(Trim(dgvDto.Item(2, iRow).Value)) And CBool(Trim(dgvDto.Item(2, iRow + 1).Value))) Then
                        bSigue = False
                        dgvDto.Item(2, iRow).Style.BackColor = Color.Red
                        dgvDto.Item(2, iRow + 1).Style.BackColor = Color.Red
                    End If

            End Select

        Next iRow

        If bSigue = False Then
            MsgBox("Los partidos marcados en ROJO deben de tener marcado quien está sacando", MsgBoxStyle.Exclamation, "")
        End If

        Return bSigue

    End Function

    ''' <summary>
    ''' Restores the default colours before a check, so red marks from an earlier check do not stay
    ''' on screen.
    ''' </summary>
    Public Sub Inicializar_Colores_Datagrid()

        Dim i, iRow, iCol As Short

        'inicializamos los colores de las celdas
        For iRow = 0 To dgvDto.Rows.Count - 1 Step 3

            'comprabamos que la línea no haya sido diactivada por tener ya marcado el GS
            If Not (dgvDto.Item(0, iRow).Style.BackColor = Color.Gainsboro) Then

                ' Only pairs whose local state cell is not Gainsboro are reset. That grey comes
                ' from loading a match locked by GSDirecto, so locked matches keep their look. The
                ' separator row at iRow + 2 is not touched.
                For i = iRow To iRow + 1
                    For iCol = 0 To dgvDto.ColumnCount - 1
                        dgvDto.Item(iCol, i).Style.BackColor = Color.White
                        dgvDto.Item(iCol, i).Style.ForeColor = Color.Black

                    Next iCol

                    ' Puts back the dark styling of the sets-won column that the white reset just
                    ' overwrote.
                    dgvDto.Item(3, i).Style.BackColor = Color.DimGray
                    dgvDto.Item(3, i).Style.ForeColor = Color.White

                Next i

            End If

        Next iRow

    End Sub

    ''' <summary>
    ''' Red background with white text is the error look that every check uses.
    ''' Inicializar_Colores_Datagrid undoes it.
    ''' </summary>
    Public Sub Marcar_Celda_Con_Error(ByVal iCol As Short, ByVal iRow As Short)

        dgvDto.Item(iCol, iRow).Style.BackColor = Color.Red
        dgvDto.Item(iCol, iRow).Style.ForeColor = Color.White


    End Sub

    ''' <summary>
    ''' Writes every changed match back to Calendario and stamps who changed it and when. For a
    ''' finished match it recounts the CalendarioDavis totals, and it queues the competition for XML
    ''' output. Afterwards it reports how many matches were saved out of how many were listed. It
    ''' returns True in every case.
    ''' </summary>
    Public Function TENIS_Actualizar_Partidos() As Boolean
        Dim rs As ADODB.Recordset
        Dim i, iLin, iposi As Short
        Dim iLinA, iEnc, iNumpar, iRow, iCol As Short
        Dim iServicio, iError As Short
        Dim sDavis As String
        Dim sMen, sHoraLOC, sFecha As String
        Dim iCod_biene_de_Davis As Integer
        Dim iCont As Integer = 0
        Dim iTransmisor As Integer


        iServicio = 0
        iError = 0
        iEnc = 0
        For iRow = 0 To dgvDto.Rows.Count - 1 Step 3

            ' iCont counts every match in the grid, saved or not, and is the "de" figure in the
            ' final message.
            iCont = iCont + 1
            iLin = iRow

            'comprobamos si el partido lo podemos ACTULIZAR
            iposi = InStr(dgvDto.Item(0, iRow).Value, "|")

            iNumpar = Mid(dgvDto.Item(0, iRow).Value, iposi + 1)

            ' Column 22 is cleared on every match so that only the matches saved in this run show
            ' "X".
            dgvDto.Item(22, iRow).Value = ""

            If Comprobar_Si_Actualizo(iRow) Then
                dgvDto.Item(22, iRow).Value = "X"

                sql = "SELECT * FROM Calendario"
                sql = sql & " WHERE idCompe = " & CLng(Trim(dgvDto.Item(15, iRow).Value))
                sql = sql & "   AND idCal    = " & CLng(Trim(dgvDto.Item(16, iRow).Value))

                rs = New ADODB.Recordset
                ' A dynamic cursor with pessimistic locking opens the row for editing so that
                ' Update can write it back.
                rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)

                If Not rs.EOF Then

                    'GANADOR LOCAL
                    iServicio = 0
                    iLinA = iLin
                    rs("ResLoc").Value = Trim(dgvDto.Item(3, iLinA).Value)
                    ' Serve is encoded as 0 for none, 1 for local and 2 for visitor. If both cells
                    ' are ticked, the visitor test runs later and wins.
                    If dgvDto.Item(2, iLinA).Value = True Then
                        iServicio = 1
                    End If

                    i = 0
                    ' Set columns 4 to 8 map to RESL1 to RESL5. A blank cell is stored as "0",
                    ' which the load step shows as blank again when both sides are 0.
                    For iCol = 4 To 4 + 4
                        i = i + 1
                        If Trim(dgvDto.Item(iCol, iLinA).Value) <> "" Then
                            'todav´a no se ha actualizado en base de datos
                            rs("RESL" & Trim(i)).Value = Trim(dgvDto.Item(iCol, iLinA).Value)
                        Else
                            rs("RESL" & Trim(i)).Value = "0"
                        End If

                    Next iCol


                    i = 0
                    ' Tie-break columns 10 to 14 map to RtbL1 to RtbL5, following the same
                    ' blank-to-"0" rule.
                    For iCol = 10 To 10 + 4
                        i = i + 1
                        If Trim(dgvDto.Item(iCol, iLinA).Value) <> "" Then
                            rs("RtbL" & Trim(i)).Value = Trim(dgvDto.Item(iCol, iLinA).Value)
                        Else
                            rs("RtbL" & Trim(i)).Value = "0"
                        End If

                    Next iCol

                    'GANADOR VISITANTE
                    iLinA = iLin + 1
                    ' The visitor values come from iLin + 1 and go into the RESV and RtbV fields.
                    rs("ResVis").Value = Trim(dgvDto.Item(3, iLinA).Value)
                    If dgvDto.Item(2, iLinA).Value = True Then
                        iServicio = 2
                    End If

                    i = 0
                    For iCol = 4 To 4 + 4
                        i = i + 1
                        If Trim(dgvDto.Item(iCol, iLinA).Value) <> "" Then
                            rs("RESV" & Trim(i)).Value = Trim(dgvDto.Item(iCol, iLinA).Value)
                        Else
                            rs("RESV" & Trim(i)).Value = "0"
                        End If

                    Next iCol

                    i = 0
                    For iCol = 10 To 10 + 4
                        i = i + 1
                        If Trim(dgvDto.Item(iCol, iLinA).Value) <> "" Then
                            rs("RtbV" & Trim(i)).Value = Trim(dgvDto.Item(iCol, iLinA).Value)
                        Else
                            rs("RtbV" & Trim(i)).Value = "0"
                        End If

                    Next iCol

                    ' Counts only matches found in Calendario and written; XML generation below
                    ' depends on it being above 0.
                    iEnc = iEnc + 1

                    'actualizamos el servicio
                    rs("Servicio").Value = iServicio

                    ' The date is built from the local clock as eight digits (year, month, day)
                    ' and the time as four digits (hour, minute). Both feed the audit stamp and
                    ' PonerFechaUTC.
                    sFecha = Format$(My.Computer.Clock.LocalTime.Year, "0000") _
                   & Format$(My.Computer.Clock.LocalTime.Month, "00") _
                   & Format$(My.Computer.Clock.LocalTime.Day, "00")

                    sHoraLOC = Format$(My.Computer.Clock.LocalTime.Hour, "00") & _
                    Format$(My.Computer.Clock.LocalTime.Minute, "00")

                    ' The code from the state cell decides what else is written besides the
                    ' scores.
                    Select Case iNumpar
                        Case 7
                            'ACABADO EL PARTIDO
                            If rs("ResLoc").Value > rs("Resvis").Value Then
                                ' The winner is taken from the set totals just written. Equal
                                ' totals leave Clf as stored.
                                rs("Clf").Value = "L"
                            End If
                            If rs("ResLoc").Value < rs("Resvis").Value Then
                                rs("Clf").Value = "V"
                            End If
                            rs("Servicio").Value = 0
                            ' The finish time is only set when the stored state was not already
                            ' finished, so a later correction keeps the first finish time.
                            If rs("idEstado").Value <> 7 Then
                                rs("FechaFinUTC").Value = PonerFechaUTC(sFecha, sHoraLOC)
                            End If
                            rs("idEstado").Value = iNumpar

                        ' An abandonment is saved as finished (7), with the type and winner that
                        ' btnAbandono_Click put in columns 20 and 21. No finish time is written on
                        ' this path.
                        Case -99
                            'ABANDONO
                            rs("Servicio").Value = 0
                            rs("idEstado").Value = 7
                            rs("Abandono").Value = Trim(dgvDto.Item(20, iRow).Value)
                            rs("Clf").Value = Trim(dgvDto.Item(21, iRow).Value)

                        Case Else
                            rs("idEstado").Value = iNumpar
                    End Select

                    ' Audit stamp in the form date-time-CRR-user-machine, built from the shared
                    ' Nid_Usuario and Maquina values.
                    rs("usrModifResul").Value = sFecha & "-" & sHoraLOC _
                    & "-CRR-" _
                    & Trim(Nid_Usuario) & "-" & Trim(Maquina)

                    ' idCalDavis is read before Update, while the row is still open, and a value
                    ' above 0 triggers the recount below.
                    iCod_biene_de_Davis = rs("idCalDavis").Value
                    rs.Update()

                    ' The recount runs only for grid code 7; the -99 path, though stored as 7,
                    ' does not reach it.
                    If iNumpar = 7 Then
                        'INSERTAR O ACTUALIZAR RESULTADO EN CalendarioDavis
                        If iCod_biene_de_Davis > 0 Then
                            Actualizar_Resultado_Davis(dgvDto.Item(16, iRow).Value, dgvDto.Item(15, iRow).Value)
                        End If
                    End If

                    ' PARA LOS TRANSMISORES 
                    For iTransmisor = 1 To UBound(Array_Xml_Tenis)

                        ' Each competition takes one slot. If its slot already exists, it is
                        ' marked 7 only when this match finished; otherwise the first empty slot
                        ' is claimed for it. Slots fill in the order the competitions first
                        ' appear, and a full array records nothing new.
                        If Array_Xml_Tenis(iTransmisor).iCom = CInt(dgvDto.Item(15, iRow).Value) Then
                            If iNumpar <> 7 Then
                                Exit For
                            End If

                            Array_Xml_Tenis(iTransmisor).iEst = iNumpar
                            Exit For
                        End If
                        If Array_Xml_Tenis(iTransmisor).iCom = 0 Then
                            Array_Xml_Tenis(iTransmisor).iCom = dgvDto.Item(15, iRow).Value
                            If iNumpar <> 7 Then
                                Exit For
                            End If
                            Array_Xml_Tenis(iTransmisor).iEst = iNumpar

                            Exit For
                        End If
                    Next iTransmisor
                End If

                ' Closed whether or not the Calendario row was found.
                rs.Close()
                rs = Nothing

            End If

        Next iRow

        sMen = ""

        ' XML files are only produced when at least one match was written in this run.
        If iEnc > 0 Then

            StatusStripCAL3_TEXT.Text = "generando ficheros xml ......."
            Refresh()

            sMen = Sacar_Ficheros_Xml_TENIS()

        End If

        ' For example, "PARTIDOS ACTUALIZADOS 2 de 5" when 2 of 5 listed matches were saved.
        sDavis = "PARTIDOS ACTUALIZADOS " & Trim(iEnc) & "  de  " & Trim(iCont)

        If sMen <> "" Then
            sDavis = sDavis & vbCr & vbCr & "FICHEROS GENERADOS:" & vbCr & sMen
        End If

        MsgBox(sDavis, MsgBoxStyle.Information)

        StatusStripCAL3_TEXT.Text = ""
        Refresh()

        Return True

    End Function

    ''' <summary>
    ''' Recomputes the CalendarioDavis row that groups the given match. It reads the group key from
    ''' Calendario, reads the group's local country, then tallies every match in the group by state
    ''' and winner. It writes the tallies and an overall state back with a locked update. Each
    ''' lookup that finds nothing shows a message and stops, leaving CalendarioDavis unchanged.
    ''' </summary>
    Public Sub Actualizar_Resultado_Davis(ByVal idCal As Integer, ByVal iCompe As Integer)

        Dim rs As ADODB.Recordset
        Dim iNum_competidores_en_calendario, iNum_partidos_Finalizados, iNum_partidos_pendientes As Integer
        Dim iCompe_pais_local As String
        Dim iResultado_Local, iResultado_Visitante As Integer
        Dim bTerminado_Partido As Boolean
        Dim idCalDavis As Long
        Dim sPais_ganador_local As String

        'cogemos el código del partido DAVIS
        sql = "SELECT * FROM Calendario"
        sql = sql & " WHERE idCal = " & Trim(idCal)
        sql = sql & "   AND idCompe = " & Trim(iCompe)

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        If rs.EOF Then
            MsgBox("ERROR. NO ENCUENTRA EN CALENDARIO EL PARTIDO CON ID " & Trim(idCal), MsgBoxStyle.Critical, "")
            rs.Close()
            Exit Sub
        End If

        ' The group key and local country of the saved match; only idCalDavis is used to select
        ' the other rows.
        idCalDavis = rs.Fields("idCalDavis").Value
        sPais_ganador_local = rs.Fields("PaisLoc").Value
        rs.Close()

        'comprobamos que exista el partido en CalendarioDavis
        sql = "SELECT * FROM CalendarioDavis"
        sql = sql & " WHERE idCal = " & Trim(idCalDavis)
        sql = sql & "   AND idCompe = " & Trim(iCompe)

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        If rs.EOF Then
            MsgBox("ERROR. NO ENCUENTRA EN CALENDARIO EL PARTIDO CON ID " & Trim(idCal), MsgBoxStyle.Critical, "")
            rs.Close()
            Exit Sub
        End If

        ' The group's local country is the reference for crediting each match to the group's local
        ' or visitor side.
        iCompe_pais_local = rs.Fields("PaisLoc").Value
        rs.Close()

        'cogemos todos los partidos del idCal Davis
        'si hay algún partido Finalizado o si todos los partidos son pendientes
        sql = "SELECT * FROM Calendario"
        sql = sql & " WHERE idCalDavis = " & Trim(idCalDavis)
        sql = sql & "   AND idCompe    = " & Trim(iCompe)

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        iResultado_Local = 0
        iResultado_Visitante = 0
        bTerminado_Partido = True
        iNum_competidores_en_calendario = 0
        iNum_partidos_Finalizados = 0
        iNum_partidos_pendientes = 0

        ' For example, five matches with three finished (two credited to local, one to visitor)
        ' and two pending give ResLoc 2, ResVis 1 and state 1.
        Do While rs.EOF = False

            iNum_competidores_en_calendario += 1

            ' States other than 7, 0 and 100 only add to the match count, so they prevent both the
            ' finished and the pending outcome.
            Select Case rs.Fields("idEstado").Value

                Case 7 'partido Finalizado
                    iNum_partidos_Finalizados += 1
                    ' The orientation is taken for each match, from its own local country compared
                    ' with the tie's local country. When they differ, an "L" result counts for the
                    ' tie visitor and a "V" for the tie local.
                    Select Case rs.Fields("PaisLoc").Value

                        Case iCompe_pais_local
                            Select Case rs.Fields("Clf").Value
                                Case "L"
                                    iResultado_Local = iResultado_Local + 1
                                Case "V"
                                    iResultado_Visitante = iResultado_Visitante + 1
                            End Select

                        Case Else
                            Select Case rs.Fields("Clf").Value
                                Case "V"
                                    iResultado_Local = iResultado_Local + 1
                                Case "L"
                                    iResultado_Visitante = iResultado_Visitante + 1
                            End Select
                    End Select


                Case 0 'Sin comenzar, pendientes
                    iNum_partidos_pendientes += 1

                ' A cancelled match counts as finished but gives no point to either side.
                Case 100 'cancelado
                    iNum_partidos_Finalizados += 1

            End Select

            rs.MoveNext()

        Loop
        rs.Close()

        'actualizamos el resultado
        sql = "SELECT * FROM CalendarioDavis"
        sql = sql & " WHERE idCal = " & Trim(idCalDavis)
        sql = sql & "   AND idCompe = " & Trim(iCompe)

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)

        If rs.EOF Then
            MsgBox("ERROR. NO ENCUENTRA EN 'CalendarioDAVIS' EL PARTIDO CON ID " & Trim(idCalDavis), MsgBoxStyle.Critical, "")
            rs.Close()
            Exit Sub
        End If

        ' The point totals are written whatever the state turns out to be.
        rs.Fields("ResLoc").Value = iResultado_Local
        rs.Fields("ResVis").Value = iResultado_Visitante

        ' Finalizado
        If iNum_competidores_en_calendario = iNum_partidos_Finalizados Then
            ' When every match is finished or cancelled the group is finished. A level score
            ' leaves Clf as it was.
            rs.Fields("idEstado").Value = 7
            If iResultado_Local > iResultado_Visitante Then
                rs.Fields("Clf").Value = "L"
            End If
            If iResultado_Local < iResultado_Visitante Then
                rs.Fields("Clf").Value = "V"
            End If
        Else
            'comprobamos Pendiente
            If iNum_competidores_en_calendario = iNum_partidos_pendientes Then
                ' Every match not started keeps the group at 0; any mix of states gives 1.
                rs.Fields("idEstado").Value = 0
            Else
                'no están todos los datos para que este finalizado totalmente pero alguno ya ha terminado
                rs.Fields("idEstado").Value = 1
            End If
        End If

        rs.Update()
        rs.Close()

    End Sub

    ''' <summary>
    ''' Copies the winner of one bracket match into the proper slot of the next round. The winner is
    ''' read from Clf, and the next phase is the highest CodFase below the current one. The target
    ''' match is orden \ 2 plus one for an odd orden. Odd orders fill the local slot and even orders
    ''' the visitor slot, and only a slot still holding a negative id is written.
    ''' </summary>
    Public Sub Pasar_Ganador_a_Siguiente_Ronda(ByVal iCompe As Long, ByVal idCal As Long, ByVal sTabla As String)
        Dim Local_o_visitante As String
        Dim idEq As Integer
        Dim iIdeq2 As Integer = 0
        Dim iCodFase As Integer
        Dim iNumOrde As Long
        Dim iCodFaseSiguiente As Integer
        Dim iNumOrdeSig As Long
        Dim rs As ADODB.Recordset
        Dim sNbEq As String
        Dim sPaisEq As String
        Dim nbEq2 As String = ""
        Dim paisEq2 As String = ""
        Dim resto_divisio As Integer

        sql = "SELECT * FROM " & sTabla
        sql = sql & " WHERE idCal = " & Trim(idCal)
        sql = sql & " AND idCompe    = " & Trim(iCompe)

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        If rs.EOF = True Then
            rs.Close()
            Exit Sub
        End If

        ' Only "L" or "V" has a winner to move forward; any other Clf leaves the next round
        ' unchanged.
        Select Case rs!Clf
            Case "L" ' gana el local
                idEq = rs("idLoc").Value
                sNbEq = rs("nbLoc").Value
                sPaisEq = rs("PaisLoc").Value
                ' The local winner's second player is always copied, while the visitor's is copied
                ' only when idVis2 is not 0; otherwise it stays at 0 and empty strings.
                iIdeq2 = rs("idLoc2").Value
                nbEq2 = rs("nbLoc2").Value
                paisEq2 = rs("PaisLoc2").Value

            Case "V" 'gana el visitante
                idEq = rs("idVis").Value
                sNbEq = rs("nbVis").Value
                sPaisEq = rs("PaisVis").Value
                If rs("idVis2").Value <> 0 Then
                    iIdeq2 = rs("idVis2").Value
                    nbEq2 = rs("nbVis2").Value
                    paisEq2 = rs("PaisVis2").Value
                End If
            Case Else
                rs.Close()
                Exit Sub
        End Select


        iNumOrde = rs.Fields("orden").Value
        iCodFase = rs.Fields("CodFase").Value
        rs.Close()


        ' Phase codes decrease toward the final, so ordering by CodFase descending below the
        ' current code gives the next round first.
        sql = "SELECT * FROM CompeticionesFases "
        sql = sql & " WHERE idCompe = " & Trim(iCompe)
        sql = sql & "   AND CodFase < " & Trim(iCodFase)
        sql = sql & " ORDER BY CodFase DESC"

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        ' Busco código de la siguiente fase
        If rs.EOF Then 'Se trata del último encuentro o partido, por tanto no hay siguiente encuentro o partido, se ha acabado la competicción.
            ' With no lower phase this was the final, and there is no next match to fill.
            rs.Close()
            Exit Sub
        End If

        iCodFaseSiguiente = rs.Fields("CodFase").Value

        rs.Close()

        ' Integer division pairs consecutive matches: orden 5 gives 2 + 1 = 3 as local, and orden
        ' 6 gives 3 as visitor, so both feed match 3.
        iNumOrdeSig = iNumOrde \ 2

        Local_o_visitante = "V"

        resto_divisio = iNumOrde Mod 2

        If resto_divisio <> 0 Then 'Impar, gana el local de la siguiente ronda es el de nombre más arriba.
            iNumOrdeSig = iNumOrdeSig + 1

            Local_o_visitante = "L"
        End If

        sql = "SELECT * FROM " & sTabla
        sql = sql & " WHERE Orden = " & Trim(iNumOrdeSig)
        sql = sql & "   AND CodFase = " & Trim(iCodFaseSiguiente)
        sql = sql & " AND idCompe    = " & Trim(iCompe)

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)

        ' If the next-round match does not exist, nothing is written.
        If rs.EOF = True Then
            rs.Close()
            Exit Sub
        End If

        'obtenemos el id de la pareja
        Select Case Local_o_visitante
            Case "L"
                ' A negative id marks an empty slot, so a competitor already placed there is not
                ' overwritten.
                If rs("idLoc").Value < 0 Then
                    rs("idLoc").Value = idEq
                    rs.Fields("nbLoc").Value = sNbEq
                    rs.Fields("PaisLoc").Value = sPaisEq
                    rs.Fields("idLoc2").Value = iIdeq2
                    rs.Fields("nbLoc2").Value = nbEq2
                    rs.Fields("PaisLoc2").Value = paisEq2
                    rs.Update()
                End If
            Case "V"
                If rs("idVis").Value < 0 Then
                    rs("idVis").Value = idEq
                    rs.Fields("nbVis").Value = sNbEq
                    rs.Fields("PaisVis").Value = sPaisEq
                    rs.Fields("idVis2").Value = iIdeq2
                    rs.Fields("nbVis2").Value = nbEq2
                    rs.Fields("PaisVis2").Value = paisEq2
                    rs.Update()
                End If
        End Select

        rs.Close()

    End Sub

    ''' <summary>
    ''' Decides whether a match needs saving. It does not for state 0, or when GSDirecto is set and
    ''' chkGS is not ticked. It does when the chosen state differs from the stored one in column 17,
    ''' or when either rebuilt result string differs from the snapshot in column 19.
    ''' </summary>
    Public Function Comprobar_Si_Actualizo(ByVal iRow As Short) As Boolean
        Dim bActualizar As Boolean
        Dim iPosi, iNumpar, iCol As Short
        Dim sResul As String

        bActualizar = False
        'no hay que actualizar

        iPosi = InStr(dgvDto.Item(0, iRow).Value, "|")
        ' A Short assignment converts the text after "|" implicitly, as in the other state reads.
        iNumpar = Mid(dgvDto.Item(0, iRow).Value, iPosi + 1)

        'si está en cero no sigue, sin comenzar, o con el estado en cero
        If iNumpar = 0 Then GoTo Salir

        'si el GSdirecto está marcado, no actualizamos
        If dgvDto.Item(18, iRow).Value <> "0" Then
            ' Ticking chkGS lets the operator save matches that GSDirecto would otherwise hold
            ' back.
            If chkGS.Checked = False Then GoTo Salir
        End If

        ' si el estado de la Fila de arriba es distinto del estado de la fila de abajo, no sigume 
        If iNumpar <> CShort(dgvDto.Item(17, iRow).Value) Then
            ' A state change alone is enough to save, without comparing scores.
            bActualizar = True
            GoTo Salir
        End If

        ' generamos la cadena el resultado LOCAL
        sResul = ""
        ' The rebuilt string uses the same layout as the snapshot from TENIS_Añadir_Partido as
        ' long as the total in column 3 is not empty; with that cell empty, the first comma is
        ' missing and the strings differ.
        For iCol = 3 To 8
            If sResul <> "" Then
                sResul = sResul & ","
            End If
            sResul = sResul + dgvDto.Item(iCol, iRow).Value
        Next iCol
        For iCol = 10 To 14
            If sResul <> "" Then
                sResul = sResul & ","
            End If
            sResul = sResul + dgvDto.Item(iCol, iRow).Value
        Next iCol

        ' si el resultado es distinto del resultado que tenemos, no sigume 
        If (sResul <> dgvDto.Item(19, iRow).Value) Then
            bActualizar = True
            GoTo Salir
        End If


        ' generamos la cadena el resultado visitante
        sResul = ""
        For iCol = 3 To 8
            If sResul <> "" Then
                sResul = sResul & ","
            End If
            sResul = sResul + dgvDto.Item(iCol, iRow + 1).Value
        Next iCol
        For iCol = 10 To 14
            If sResul <> "" Then
                sResul = sResul & ","
            End If
            sResul = sResul + dgvDto.Item(iCol, iRow + 1).Value
        Next iCol

        ' si el resultado es distinto del resultado que tenemos, no sigume 
        If (sResul <> dgvDto.Item(19, iRow + 1).Value) Then
            bActualizar = True
            GoTo Salir
        End If

Salir:
        Return bActualizar

    End Function

    ''' <summary>
    ''' Stores the abandonment type and winner on the row remembered in iRowDireto, then hides the
    ''' panel. The values are only written to the database by the next successful Actualizar.
    ''' </summary>
    Private Sub btnAbandono_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbandono.Click
        Dim sAbandono As String = ""

        If cbAbandono.SelectedIndex < 0 Then
            MsgBox("DEBE DE INDICAR EL TIPO DE ABANDONO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If opcGanaLoc.Checked = False And opcGanaVis.Checked = False Then
            MsgBox("DEBE DE ELEGIR UN GANADOR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' Columns 20 and 21 of the local row are what TENIS_Actualizar_Partidos saves as Abandono
        ' and Clf for a -99 state.
        dgvDto.Item(20, iRowDireto).Value = Trim(cbAbandono.SelectedItem.indice) 'indice del estado abandono
        If opcGanaLoc.Checked Then
            sAbandono = "L"
        End If
        If opcGanaVis.Checked Then
            sAbandono = "V"
        End If
        dgvDto.Item(21, iRowDireto).Value = sAbandono

        GroupEstado.Visible = False

    End Sub

    ''' <summary>
    ''' Reloading is what applies the new lock setting. It also discards any unsaved edits and
    ''' clears the transmitter list.
    ''' </summary>
    Private Sub chkGS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGS.CheckedChanged
        TENIS_Sacar_Partidos_Directo()
    End Sub

    ''' <summary>
    ''' Checks the tie-break typed in the panel against the set score: the set winner must not have
    ''' fewer points, must reach 7, and must lead by at least 2. On success it writes both values
    ''' into the grid.
    ''' </summary>
    Private Sub btnTieBreakAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTieBreakAceptar.Click

        Dim iCol, iDiferencia As Short

        Dim iCols As Short
        iCols = 6

        ' The panel keeps the set column, so six is added to reach the matching tb column.
        iCol = CShort(txtCol.Text) + iCols

        If Trim(txtTieBreakLoc.Text) = "" Then
            MsgBox("Debe de introducir el resultado de " & UCase(lbTieBreakLoc.Text), MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If Trim(txtTieBreakVis.Text) = "" Then
            MsgBox("Debe de introducir el resultado de " & UCase(lbTieBreakVis.Text), MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        'comprobamos que el valor intriducido sea mayor de 6
        If CShort(txtSetLoc.Text) > CShort(txtSetVis.Text) Then  'el set ha sido ganado por el local, el tie break también

            ' For a set won by the local side, a tie-break that the visitor leads is refused.
            If CShort(txtTieBreakLoc.Text) < CShort(txtTieBreakVis.Text) Then
                MsgBox("Los puntos de " & UCase(lbTieBreakLoc.Text) & " deben ser mayores que los de " & UCase(lbTieBreakVis.Text), MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If

            'comprobamos que tenga un mínimo de 7 tie break, no como en el tenis profesional en que es infinito, en aficionados lo limitan.
            If UCase(txtTieBreakLoc.Text) < 7 Then
                MsgBox("El Ganador de Tie Break debe de obtener al menos 7 PUNTOS", MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If


        End If

        If CShort(txtSetLoc.Text) < CShort(txtSetVis.Text) Then  'el set ha sido ganado por el visitante, el tie break también

            ' The mirror check for a set won by the visitor.
            If CShort(txtTieBreakLoc.Text) > CShort(txtTieBreakVis.Text) Then
                MsgBox("Los puntos de " & UCase(lbTieBreakVis.Text) & " deben ser mayores que los de " & UCase(lbTieBreakLoc.Text), MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If

            'comprobamos que tenga un mínimo de 7 tie break, no como en el tenis profesional en que es infinito, en aficionados lo limitan.
            If UCase(txtTieBreakVis.Text) < 7 Then
                MsgBox("El Ganador de Tie Break debe de obtener al menos 7 PUNTOS", MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If

        End If

        'comprobamos que la diferencia de puntos no sea menor de 2
        iDiferencia = Math.Abs(CShort(txtTieBreakLoc.Text) - CShort(txtTieBreakVis.Text))
        ' For example, 7-6 is refused while 7-5 or 10-8 is accepted.
        If iDiferencia < 2 Then
            MsgBox("TIENE QUE HABER UNA DIFERENCIA DE AL MENOS 2 PUNTOS EN EL RESULTADO DEL TIE BREAK", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If


        ' txtRow holds the local row, so the visitor's points go one row below. Columns 10 to 14
        ' are not handled by CellValueChanged, so this write does not reopen the panel.
        dgvDto.Item(iCol, CShort(txtRow.Text)).Value = Trim(txtTieBreakLoc.Text)
        dgvDto.Item(iCol, CShort(txtRow.Text) + 1).Value = Trim(txtTieBreakVis.Text)

        GroupTieBreak.Visible = False


    End Sub

    Private Sub btnTiebreakCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTiebreakCancelar.Click
        ' Cancelling leaves the tie-break cells as they were; Comprobar_Resultados_Tie_Break will
        ' still flag a missing tie-break on save.
        GroupTieBreak.Visible = False
    End Sub

    Private Sub frmCarrusel_TENIS_DTO_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub

    ''' <summary>
    ''' Generates the XML files without saving anything. Every match whose GSDirecto is 0 is queued,
    ''' whether or not it changed. Slots filled earlier by a save stay in the list, since the array
    ''' is only cleared when the grid is reloaded.
    ''' </summary>
    Private Sub btnXml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXml.Click
        Dim iRow As Short

        Dim iPosi As Short
        Dim iNumpar As Short
        Dim iTransmisor As Integer
        Dim sMen As String


        If frmCarrusel_TENIS.txtTransmisor.Text = "" Then
            MsgBox("DEBE DE ELEGIR UN TRANSMISOR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If


        For iRow = 0 To dgvDto.Rows.Count - 1 Step 3

            ' Only matches with GSDirecto at "0" are queued, whatever the state of chkGS.
            If dgvDto.Item(18, iRow).Value = "0" Then 'comprobamos si el GS de cada partido está Desmarcado

                iPosi = InStr(dgvDto.Item(0, iRow).Value, "|")
                iNumpar = Mid(dgvDto.Item(0, iRow).Value, iPosi + 1)

                ' PARA LOS TRANSMISORES 
                For iTransmisor = 1 To UBound(Array_Xml_Tenis)

                    If Array_Xml_Tenis(iTransmisor).iCom = CInt(dgvDto.Item(15, iRow).Value) Then
                        If iNumpar <> 7 Then
                            Exit For
                        End If

                        Array_Xml_Tenis(iTransmisor).iEst = iNumpar
                        Exit For
                    End If
                    If Array_Xml_Tenis(iTransmisor).iCom = 0 Then
                        Array_Xml_Tenis(iTransmisor).iCom = dgvDto.Item(15, iRow).Value
                        If iNumpar <> 7 Then
                            Exit For
                        End If
                        Array_Xml_Tenis(iTransmisor).iEst = iNumpar

                        Exit For
                    End If
                Next iTransmisor
            End If
        Next iRow

        ' Files are generated even when no slot was filled; the message lists whatever
        ' Sacar_Ficheros_Xml_TENIS returns.
        sMen = Sacar_Ficheros_Xml_TENIS()

        MsgBox("FICHEROS GENERADOS: " & vbCr & vbCr & sMen, MsgBoxStyle.Information, "")

    End Sub
End Class

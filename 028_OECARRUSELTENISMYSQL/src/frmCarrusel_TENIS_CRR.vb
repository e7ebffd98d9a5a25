' Lets the user pick a tennis competition, lists that day's matches for it in dgvCal, and moves
' the checked matches into dgvDoc, the list of matches to document. Load builds both match grids
' with one shared column layout, so rows can be copied between them column by column by index.
' Clicking a competition row stores its index in iRowCompe, and
' Sacar_Partidos_Competicion_Por_Filas then reloads dgvCal from MySQL through ADODB, skipping
' matches already in dgvDoc. Davis ties appear as their sub-matches followed by the tie's own
' calendar row. The check column, and that shared iRowCompe, drive adding, returning and
' filtering.
Imports ADODB

Public Class frmCarrusel_TENIS_CRR
    Private Sub frmCarrusel_CRR_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0

        Label_Unidad.Text = Unidad_Servidor

        ' The state list is loaded before any grid is filled, since later loads show state text
        ' from Sacar_Estado_Array.
        Cargar_Array_Estados(DEP_TENIS_MAS)


        ' Both grids get the same columns: 0 check, 1 time or state, 2 and 3 players, 10 to 13
        ' competition id, calendar id, Davis id and competition type.
        Sacar_Cabeceras_Datagrid_CRR_Lineas(dgvCal)
        Sacar_Cabeceras_Datagrid_CRR_Lineas(dgvDoc)

    End Sub

    ''' <summary>
    ''' Empties the match grid first, so it never shows matches of a competition that may no longer
    ''' be listed, then refills dgvCom using chkCompe's state.
    ''' </summary>
    Public Sub Comenzar_Carrusel()

        dgvCal.Rows.Clear()

        '2º) SACAR COMPETICIONES
        Sacar_Competiciones_Seguimento(dgvCom, chkCompe.Checked)

    End Sub
    Private Sub dgvCal_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCal.CellContentClick
        Dim iRow As Integer
        Dim iColumn As Integer


        iRow = e.RowIndex
        iColumn = e.ColumnIndex

        ' A click on the header row gives -1 and is ignored.
        If iRow = -1 Then
            Exit Sub
        End If

        Select Case iColumn

            ' The grid is read-only, so the check box is toggled here by hand.
            Case 0 'CHEKC CAB FINAL LIGA
                ' For rows of competition type 11 whose Davis id, stored trimmed as text, is "0",
                ' the check is forced off and cannot be set; any other row simply flips.
                If dgvCal.Item(13, iRow).Value = 11 Then 'CAB FINAL LIGA
                    If dgvCal.Item(12, iRow).Value = "0" Then
                        dgvCal.Item(0, iRow).Value = False
                    Else
                        dgvCal.Item(0, iRow).Value = Not (dgvCal.Item(0, iRow).Value)
                    End If
                Else

                    dgvCal.Item(0, iRow).Value = Not (dgvCal.Item(0, iRow).Value)
                End If
        End Select

    End Sub

    Public Sub Añadir_a_Documentar(ByVal iRow As Int16)

    End Sub

    ''' <summary>
    ''' Fills dgvCal for the competition at iRowCompe on the date in sFechaCarrusel. It covers only
    ''' competition types 2 and 11 and matches with both sides set, and leaves out state 7 unless
    ''' chkPartidos is checked. Rows come ordered by Davis id so each tie's rows sit together.
    ''' </summary>
    Public Sub Sacar_Partidos_Competicion_Por_Filas()
        Dim iRow As Integer
        Dim rsCal As Recordset
        Dim rsBis As Recordset
        Dim iCont As Int16
        Dim iFilasAntes As Integer

        sql = "SELECT CAL.*"
        sql = sql + " FROM Calendario CAL"
        sql = sql + " LEFT OUTER JOIN Competiciones  COM  ON CAL.idCompe = COM.idCompe"
        ' The date is wrapped in double quotes built from Chr(34).
        sql = sql + " WHERE Fecha = " & Chr(34) & sFechaCarrusel & Chr(34)
        sql = sql + "   AND CAL.idCompe = " & Trim(dgvCom.Item(0, iRowCompe).Value)
        sql = sql + "   AND idTipoCompe IN (" & Trim(2) & "," & Trim(11) & ")"

        If chkPartidos.Checked = False Then
            sql = sql + " AND CAL.idEstado <> 7"
        End If

        sql = sql + " AND idLoc > 0"
        sql = sql + " AND idVis > 0"
        sql = sql + " ORDER BY idCalDavis, Hora, Orden "


        rsCal = New Recordset
        rsCal.Open(sql, bdMySQL)


        dgvCal.Rows.Clear()

        ' iRow holds the Davis id of the previous calendar row here, not a grid index.
        iRow = 0
        Do While Not rsCal.EOF

            ' Matches already moved to dgvDoc for this competition are not listed again.
            If Comprobar_Partido_Seleccionado(rsCal.Fields("idCal").Value) = False Then
                '#####################  davis  ################################################################
                If iRow <> rsCal.Fields("idCalDavis").Value AndAlso rsCal.Fields("idCalDavis").Value <> 0 Then

                    'DAVIS

                    sql = "SELECT * FROM CalendarioDavis"
                    sql = sql + " WHERE idCompe = " & Trim(dgvCom.Item(0, iRowCompe).Value)
                    sql = sql + "   AND idLoc > 0"
                    sql = sql + "   AND idVis > 0"
                    sql = sql + "   AND idCal = " & Trim(rsCal.Fields("idCalDavis").Value)
                    sql = sql + " ORDER BY Hora, Orden "


                    rsBis = New Recordset
                    rsBis.Open(sql, bdMySQL)
                    ' Remembering the row count tells whether the tie query added anything.
                    iFilasAntes = dgvCal.RowCount


                    Do While Not rsBis.EOF


                        dgvCal.Rows.Add()

                        ' State 0 shows the time unchecked, state 1 shows the state text checked,
                        ' and any other state shows the state text unchecked.
                        Select Case rsBis.Fields("idEstado").Value

                            Case 0
                                dgvCal.Item(0, dgvCal.RowCount - 1).Value = False
                                ' Hora is read as HHMM text, so "1830" is shown as "18:30".
                                dgvCal.Item(1, dgvCal.RowCount - 1).Value = Mid(rsBis.Fields("Hora").Value, 1, 2) & ":" & Mid(rsBis.Fields("Hora").Value, 3, 2)


                            Case 1
                                dgvCal.Item(0, dgvCal.RowCount - 1).Value = True
                                dgvCal.Item(1, dgvCal.RowCount - 1).Value = Trim(Sacar_Estado_Array(rsBis.Fields("idEstado").Value))

                            Case Else
                                dgvCal.Item(0, dgvCal.RowCount - 1).Value = False
                                dgvCal.Item(1, dgvCal.RowCount - 1).Value = Trim(Sacar_Estado_Array(rsBis.Fields("idEstado").Value))
                        End Select

                        dgvCal.Item(2, dgvCal.RowCount - 1).Value = Trim(rsBis.Fields("nbLoc").Value)
                        dgvCal.Item(3, dgvCal.RowCount - 1).Value = Trim(rsBis.Fields("nbVis").Value)

                        dgvCal.Item(10, dgvCal.RowCount - 1).Value = Trim(rsBis.Fields("idCompe").Value)
                        dgvCal.Item(11, dgvCal.RowCount - 1).Value = Trim(rsBis.Fields("idCal").Value)
                        dgvCal.Item(12, dgvCal.RowCount - 1).Value = Trim(rsBis.Fields("idCalDavis").Value)
                        dgvCal.Item(13, dgvCal.RowCount - 1).Value = Trim(dgvCom.Item(2, iRowCompe).Value)


                        rsBis.MoveNext()
                    Loop
                    rsBis.Close()
                    rsBis = Nothing

                    ' When the tie produced rows, the last one added has its check cleared, its
                    ' time text emptied and every cell painted silver.
                    If dgvCal.RowCount > iFilasAntes Then
                        dgvCal.Item(0, dgvCal.RowCount - 1).Value = False
                        dgvCal.Item(1, dgvCal.RowCount - 1).Value = ""

                        For iCont = 0 To dgvCal.ColumnCount - 1
                            dgvCal.Item(iCont, dgvCal.Rows.Count - 1).Style.BackColor = Color.Silver
                        Next
                    End If

                End If


                '#########################################################################################################

                dgvCal.Rows.Add()
                Select Case rsCal.Fields("idEstado").Value

                    Case 0
                        dgvCal.Item(0, dgvCal.RowCount - 1).Value = False
                        dgvCal.Item(1, dgvCal.RowCount - 1).Value = Mid(rsCal.Fields("Hora").Value, 1, 2) & ":" & Mid(rsCal.Fields("Hora").Value, 3, 2)


                    Case 1
                        dgvCal.Item(0, dgvCal.RowCount - 1).Value = True
                        dgvCal.Item(1, dgvCal.RowCount - 1).Value = Trim(Sacar_Estado_Array(rsCal.Fields("idEstado").Value))

                    Case Else
                        dgvCal.Item(0, dgvCal.RowCount - 1).Value = False
                        dgvCal.Item(1, dgvCal.RowCount - 1).Value = Trim(Sacar_Estado_Array(rsCal.Fields("idEstado").Value))
                End Select

                dgvCal.Item(2, dgvCal.RowCount - 1).Value = Trim(rsCal.Fields("nbLoc").Value)

                ' For doubles the second player is appended, giving for example "Name A # Name B".
                If rsCal.Fields("idLoc2").Value > 0 Then
                    dgvCal.Item(2, dgvCal.RowCount - 1).Value = dgvCal.Item(2, dgvCal.RowCount - 1).Value + " # " + Trim(rsCal.Fields("nbLoc2").Value)
                End If

                dgvCal.Item(3, dgvCal.RowCount - 1).Value = Trim(rsCal.Fields("nbVis").Value)
                If rsCal.Fields("idVis2").Value > 0 Then
                    dgvCal.Item(3, dgvCal.RowCount - 1).Value = dgvCal.Item(3, dgvCal.RowCount - 1).Value + " # " + Trim(rsCal.Fields("nbVis2").Value)
                End If


                dgvCal.Item(10, dgvCal.RowCount - 1).Value = Trim(rsCal.Fields("idCompe").Value)
                dgvCal.Item(11, dgvCal.RowCount - 1).Value = Trim(rsCal.Fields("idCal").Value)
                dgvCal.Item(12, dgvCal.RowCount - 1).Value = Trim(rsCal.Fields("idCalDavis").Value)
                dgvCal.Item(13, dgvCal.RowCount - 1).Value = Trim(dgvCom.Item(2, iRowCompe).Value)

                Select Case CShort(dgvCom.Item(2, iRowCompe).Value)

                    Case 11 'liga


                End Select

            End If ' If Comprobar_Partido_Seleccionado(rsCal.Fields("idCal").Value) = False Then

            ' Taken after the skip check so that tie grouping follows the query order, not the
            ' shown rows.
            iRow = rsCal.Fields("idCalDavis").Value
            rsCal.MoveNext()
        Loop

        ' Clears the default selection of the first cell after filling.
        If dgvCal.Rows.Count > 0 Then
            dgvCal.Item(0, 0).Selected = False
        End If

        rsCal.Close()
        rsCal = Nothing

    End Sub
    ''' <summary>
    ''' Linear search of dgvDoc for a row with the current competition id in column 10 and the given
    ''' calendar id in column 11. The id is compared as trimmed text because the grids store trimmed
    ''' values. Returns False when dgvDoc is empty.
    ''' </summary>
    Public Function Comprobar_Partido_Seleccionado(ByVal idCal As Int32) As Boolean
        Dim iCont As Int16
        Dim bEnc As Boolean

        bEnc = False
        For iCont = 0 To dgvDoc.RowCount - 1

            If dgvDoc.Item(10, iCont).Value = dgvCom.Item(0, iRowCompe).Value Then
                If dgvDoc.Item(11, iCont).Value = Trim(idCal) Then
                    bEnc = True
                    Exit For
                End If
            End If
        Next

        Return bEnc

    End Function

    Public Sub Sacar_Cabeceras_Datagrid_CRR_Lineas(ByVal dataGrid As DataGridView)
        Dim aColumnas(50) As DataGridViewColumn
        Dim iCont As Int16

        ' Existing columns are removed by name, so this relies on every column having been named
        ' "c" plus its index by an earlier call; it makes the routine safe to call again on the
        ' same grid.
        If dataGrid.ColumnCount > 0 Then
            For iCont = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("c" & Trim(iCont))
            Next
        End If

        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True

        ' The array bound of 50 gives 51 columns, indices 0 to 50, of which only 0 to 3 and 10 to
        ' 13 carry headers.
        For iCont = 0 To UBound(aColumnas)

            Select Case iCont

                Case 0 'CHK Documentar CAB CAB FINAL LIGA

                    aColumnas(iCont) = New DataGridViewCheckBoxColumn


                Case Else
                    '   ◦1=Hora
                    '   ◦2=Nombre_Local
                    '   ◦12=Nombre_Visitante

                    aColumnas(iCont) = New DataGridViewTextBoxColumn
            End Select

            aColumnas(iCont).Name = "c" & Trim(iCont)
            aColumnas(iCont).Width = 40
            aColumnas(iCont).SortMode = DataGridViewColumnSortMode.NotSortable
            aColumnas(iCont).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter


        Next

        dataGrid.Columns.AddRange(aColumnas)

        dataGrid.Columns(0).HeaderText = "Documentar"
        dataGrid.Columns(1).HeaderText = "Hora/Estado"
        dataGrid.Columns(2).HeaderText = "Jugador (1)"
        dataGrid.Columns(3).HeaderText = "Jugador (2)"
        dataGrid.Columns(10).HeaderText = "idCompe"
        dataGrid.Columns(11).HeaderText = "idCal"
        dataGrid.Columns(12).HeaderText = "idCalDavis"
        dataGrid.Columns(13).HeaderText = "TipoCompe"

        ' The grid's name picks the widths, compared in upper case; any other grid keeps 40 for
        ' every column.
        Select Case UCase(dataGrid.Name)

            Case "DGVCAL"
                dataGrid.Columns(0).Width = 80
                dataGrid.Columns(1).Width = 80
                dataGrid.Columns(2).Width = 200
                dataGrid.Columns(3).Width = 200

            Case "DGVDOC"
                dataGrid.Columns(0).Width = 100
                dataGrid.Columns(1).Width = 100
                dataGrid.Columns(2).Width = 300
                dataGrid.Columns(3).Width = 300
        End Select

        dataGrid.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dataGrid.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft


    End Sub

    ''' <summary>
    ''' Each pass moves the first checked row of dgvCal into dgvDoc and removes it, then starts
    ''' over. Removing a row shifts the indices under the running For loop, so the scan restarts
    ''' until a pass moves nothing. Both grids were built with the same columns, so dgvCal's column
    ''' count is valid for dgvDoc.
    ''' </summary>
    Private Sub btnAñadir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAñadir.Click
        Dim iRow As Int16
        Dim bSalir As Boolean
        Dim iContCol As Int16
        Dim iGrab As Int16

        bSalir = False

        Do While bSalir = False

            iGrab = 0
            For iRow = 0 To dgvCal.RowCount - 1

                If dgvCal.Item(0, iRow).Value = True Then
                    dgvDoc.Rows.Add()
                    'RECORRER TODAS LAS COLUMNAS
                    For iContCol = 0 To dgvCal.ColumnCount - 1
                        dgvDoc.Item(iContCol, dgvDoc.Rows.Count - 1).Value = dgvCal.Item(iContCol, iRow).Value
                    Next

                    dgvCal.Rows.RemoveAt(iRow)
                    iGrab += 1

                    Exit For

                End If ' If dgvCal.Item(0, iRow).Value = True Then
            Next

            If iGrab = 0 Then
                bSalir = True
            End If

        Loop

    End Sub

    ''' <summary>
    ''' Same hand toggle of the check column as in dgvCal, with no type rule.
    ''' </summary>
    Private Sub dgvDoc_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDoc.CellContentClick
        Dim iRow As Integer
        Dim iColumn As Integer

        iRow = e.RowIndex
        iColumn = e.ColumnIndex

        If iRow = -1 Then
            Exit Sub
        End If

        Select Case iColumn

            Case 0 'CHEKC
                dgvDoc.Item(0, iRow).Value = Not (dgvDoc.Item(0, iRow).Value)
        End Select
    End Sub

    Private Sub btnCarrusel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCarrusel.Click


        ' Going live requires a transmitter chosen on frmCarrusel_TENIS; otherwise the user is
        ' warned and nothing changes.
        If frmCarrusel_TENIS.txtTransmisor.Text = "" Then

            MsgBox("DEBE DE ELEGIR UN TRANSMISOR", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")

            Exit Sub

        End If


        ' Loads the live matches into frmCarrusel_TENIS_DTO before the forms are rearranged around
        ' it.
        frmCarrusel_TENIS_DTO.TENIS_Sacar_Partidos_Directo()

        Me.Text = "TENIS. DIRECTO"

        frmCarrusel_TENIS.Reorganizar_Formularios(frmCarrusel_TENIS_DTO, "btnDirecto")

    End Sub

    Private Sub dgvCom_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCom.CellClick
        Dim iRow As Integer

        iRow = e.RowIndex

        If iRow = -1 Then
            Exit Sub
        End If

        ' iRowCompe is shared state: the match load, the duplicate check and btnBorrar all read
        ' the competition from this row of dgvCom.
        iRowCompe = iRow

        Me.Cursor = Cursors.WaitCursor

        Call Sacar_Partidos_Competicion_Por_Filas()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub dgvCom_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCom.CellContentClick

    End Sub

    ''' <summary>
    ''' Copies back into dgvCal only the dgvDoc rows of the current competition, appended at the
    ''' end, then empties dgvDoc completely. Rows of other competitions are therefore not copied
    ''' back and are cleared with the rest.
    ''' </summary>
    Private Sub btnBorrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBorrar.Click
        Dim i As Int16
        Dim ii As Int16

        For i = 0 To dgvDoc.RowCount - 1

            If dgvDoc.Item(10, i).Value = dgvCom.Item(0, iRowCompe).Value Then
                dgvCal.Rows.Add()
                'RECORRER TODAS LAS COLUMNAS
                For ii = 0 To dgvDoc.ColumnCount - 1
                    dgvCal.Item(ii, dgvCal.Rows.Count - 1).Value = dgvDoc.Item(ii, i).Value
                Next
            End If
        Next

        dgvDoc.Rows.Clear()

    End Sub
    ''' <summary>
    ''' Reloads the competition list and empties the match grid whenever the competition filter
    ''' changes.
    ''' </summary>
    Private Sub chkCompe_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCompe.CheckedChanged
        Comenzar_Carrusel()
    End Sub

    ''' <summary>
    ''' Reloads the matches of the current competition so that state 7 is shown or hidden at once.
    ''' </summary>
    Private Sub chkPartidos_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPartidos.CheckedChanged
        Me.Cursor = Cursors.WaitCursor

        Call Sacar_Partidos_Competicion_Por_Filas()

        Me.Cursor = Cursors.Default
    End Sub

End Class

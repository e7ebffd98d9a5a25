''' <summary>
''' Prepares the nine-column score grids of the carousel and looks up a sport state's description by
''' its numeric id. The header routine sets layout and titles from the grid's Name, and the lookup
''' walks the shared Array_Estados_Deporte table.
''' </summary>
Module Modulos_TENIS_Carrusel
    Public Sub Sacar_Cabeceras_Datagrid_CRR(ByVal dataGrid As DataGridView)
        'si ya hay cabeceras las borramos....
        '------------------------------------
        If dataGrid.ColumnCount > 0 Then
            For i As Int16 = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("C" & Trim(CStr(i)))
            Next
        End If
        With dataGrid
            .RowHeadersVisible = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .ReadOnly = True
        End With

        ' Nine columns, c0 to c8, are created; column 8 and any column not titled below keep their
        ' internal name as header text.
        For i As Int16 = 0 To 8
            dataGrid.Columns.Add("c" & Trim(CStr(i)), "c" & Trim(CStr(i)))
            dataGrid.Columns(i).Width = 40
            dataGrid.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            dataGrid.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next

        dataGrid.Columns(0).HeaderText = "M/F"
        dataGrid.Columns(1).HeaderText = "Partido"
        ' Titles depend on the control name: dgvDTO and dgvFIN get a total plus five sets in
        ' columns 2 to 7, and dgvSC gets only the time in column 2.
        Select Case dataGrid.Name
            Case "dgvDTO", "dgvFIN"
                dataGrid.Columns(2).HeaderText = "Total"
                dataGrid.Columns(3).HeaderText = "Set1"
                dataGrid.Columns(4).HeaderText = "Set2"
                dataGrid.Columns(5).HeaderText = "Set3"
                dataGrid.Columns(6).HeaderText = "Set4"
                dataGrid.Columns(7).HeaderText = "Set5"
            Case "dgvSC"
                dataGrid.Columns(2).HeaderText = "Hora"
        End Select

        dataGrid.Columns(2).DefaultCellStyle.BackColor = Color.Black
        dataGrid.Columns(2).DefaultCellStyle.ForeColor = Color.White

        dataGrid.Columns(0).Width = 20
        dataGrid.Columns(1).Width = 150
        dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
    End Sub
    Public Function Sacar_Estado_Array(ByVal iEst As Int16) As String
        Dim sDes As String

        sDes = ""

        ' Linear search: entries with a blank description are skipped, the id is compared as
        ' trimmed text against iEst, and the first match wins; with no match the result stays an
        ' empty string.
        For i As Int16 = 0 To UBound(Array_Estados_Deporte) - 1
            If Trim(Array_Estados_Deporte(i).sDes) <> "" Then
                If Trim(CStr(Array_Estados_Deporte(i).iId)) = iEst Then
                    sDes = Trim(Array_Estados_Deporte(i).sDes)

                    Exit For
                End If
            End If
        Next

        Sacar_Estado_Array = sDes
    End Function
End Module

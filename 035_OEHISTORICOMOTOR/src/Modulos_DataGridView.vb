''' <summary>
''' Provides helper routines for DataGridView controls. They move rows from one grid to another,
''' remove rows from one grid whose key value also appears in another, scroll to the first row whose
''' text starts with a search string, and add checkbox or button columns at a chosen display
''' position. The copy and compare routines address cells by the same index or name in both grids,
''' so the two grids must share that column layout.
''' </summary>
Module Modulos_DataGridView
    Public Sub Pasar_Datos_de_Grid_a_Grid(ByVal dgvOri As DataGridView, ByVal dgvDes As DataGridView _
                                          , ByVal iRow As Int16, ByVal iColBtn As Int16, ByVal sTextoBoton As String)

        Dim i As Int16 'Para recorrer las filas
        Dim j As Int16 'Para recorrer las columnas
        Dim k As Int16 'Para recorrer las columnas
        ' An iRow of -1 moves every row. Any other value moves only the row at that index.
        Select Case iRow
            Case -1 'TODOS LOS REGISTROS
                For i = 0 To dgvOri.RowCount - 1
                    dgvDes.Rows.Add()
                    For j = 0 To dgvOri.ColumnCount - 1
                        ' Cells are copied by column index, so the destination needs at least as
                        ' many columns as the origin.
                        dgvDes.Item(j, dgvDes.RowCount - 1).Value = dgvOri.Item(j, i).Value
                    Next
                Next
                ' The origin is emptied only after every row has been copied.
                dgvOri.Rows.Clear()
            Case Else
                dgvDes.Rows.Add()

                For k = 0 To dgvOri.ColumnCount - 1
                    dgvDes.Item(k, dgvDes.RowCount - 1).Value = dgvOri.Item(k, iRow).Value
                Next
                dgvOri.Rows.RemoveAt(iRow)
                ' The button text overwrites whatever was copied into that column. The move-all
                ' branch does not set it.
                dgvDes.Item(iColBtn, dgvDes.RowCount - 1).Value = sTextoBoton

        End Select
    End Sub
    Public Sub Borrar_Filas_Iguales_dos_Datagrid(ByVal dgvOri As DataGridView, ByVal dgvBorrar As DataGridView, ByVal iColIndex As Int16)

        Dim i As Int16 'Para recorrer las filas
        Dim j As Integer 'Para recorrer las columnas

        For i = 0 To dgvOri.RowCount - 1
            For j = 0 To dgvBorrar.RowCount - 1
                ' For each origin row, only the first matching row in dgvBorrar is removed.
                ' Leaving the inner loop right after the removal stops j from stepping past the
                ' shrunken row count.
                If dgvOri.Item(iColIndex, i).Value = dgvBorrar.Item(iColIndex, j).Value Then
                    dgvBorrar.Rows.RemoveAt(j)
                    Exit For
                End If

            Next
        Next
    End Sub
    Public Sub Borrar_Filas_Iguales_dos_Datagrid_Name(ByVal dgvOri As DataGridView, ByVal dgvBorrar As DataGridView, ByVal sName As String)

        Dim i As Int16 'Para recorrer las filas
        Dim j As Integer 'Para recorrer las columnas

        For i = 0 To dgvOri.RowCount - 1
            For j = 0 To dgvBorrar.RowCount - 1
                ' This works the same way as the index-based version, but the compared column is
                ' chosen by name.
                If dgvOri.Item(sName, i).Value = dgvBorrar.Item(sName, j).Value Then
                    dgvBorrar.Rows.RemoveAt(j)
                    Exit For
                End If

            Next
        Next
    End Sub

    Public Sub Buscar_en_Datagrid(ByVal dgv As DataGridView, ByVal sBuscar As String, ByVal nbColumn As String)
        Dim iLen As Integer, i As Integer
        iLen = Len(Trim(sBuscar))
        For i = 0 To dgv.Rows.Count - 1
            ' The match is a case-insensitive prefix match, so "mon" matches "Monza". An empty
            ' search has length 0, so the first row matches.
            If UCase(Mid(dgv.Rows(i).Cells(nbColumn).Value.ToString, 1, iLen)) = UCase(Trim(sBuscar)) Then
                Try
                    ' If scrolling to this row throws, the search moves on to the next matching
                    ' row instead of stopping.
                    dgv.FirstDisplayedScrollingRowIndex = i
                Catch
                    Continue For
                End Try
                Exit For
            End If
        Next i
    End Sub
    Public Sub Crear_CheckBoxColumn_Datagrid(ByVal dgv As DataGridView, ByVal sNombreCol As String)
        Dim Col1 As DataGridViewColumn = New DataGridViewCheckBoxColumn
        With Col1
            .HeaderText = ""
            .Name = sNombreCol
        End With
        dgv.Columns.Add(Col1)
        ' The new column is appended last but is shown first, at a fixed width of 40.
        dgv.Columns(dgv.ColumnCount - 1).DisplayIndex = 0
        dgv.Columns(dgv.ColumnCount - 1).Width = 40
    End Sub


    Public Sub Crear_ButtomColumn_Datagrid(ByVal dgv As DataGridView, ByVal sNombreCol As String, ByVal iNumeroCol As Int16, ByVal iWidth As Int16)
        Dim Col1 As DataGridViewColumn = New DataGridViewButtonColumn
        With Col1
            .HeaderText = ""
            .Name = sNombreCol
        End With
        dgv.Columns.Add(Col1)
        ' The column keeps its last index but is shown at the display position given by
        ' iNumeroCol.
        dgv.Columns(dgv.ColumnCount - 1).DisplayIndex = iNumeroCol
        dgv.Columns(dgv.ColumnCount - 1).Width = iWidth
    End Sub

End Module

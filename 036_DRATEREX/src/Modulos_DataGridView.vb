Imports System.Windows.Forms.DataGridView

Module Modulos_DataGridView

    ' ********************************************************************************************
    ' Pasar los datos de un Grid al otro, y borrar la línea del grid original.
    ' Los grids pueden ser tipo Datagrid o Datagridview como las columnas sean iguales
    '
    Public Sub Pasar_Datos_de_Grid_a_Grid(ByVal dgvOri As DataGridView, ByVal dgvDes As DataGridView, ByVal iRow As Short, ByVal iColBtn As Short, ByVal sTextoBoton As String)

        Dim i As Short
        Dim c As Short

        ' iRow = -1 moves every row and empties dgvOri. Any other value moves just that row and
        ' also sets the button text, which the -1 path leaves unset.
        i = iRow

        If i = -1 Then 'TODOS
            For j As Short = 0 To CShort(dgvOri.RowCount - 1)
                dgvDes.Rows.Add()
                ' Values are copied by column index, so dgvDes needs at least as many columns as
                ' dgvOri, in the same order.
                For c = 0 To CShort(dgvOri.ColumnCount - 1)
                    dgvDes.Item(c, dgvDes.RowCount - 1).Value = dgvOri.Item(c, j).Value
                Next c
            Next
            dgvOri.Rows.Clear()
        Else
            dgvDes.Rows.Add()
            For c = 0 To CShort(dgvOri.ColumnCount - 1)
                dgvDes.Item(c, dgvDes.RowCount - 1).Value = dgvOri.Item(c, iRow).Value
            Next c
            ' The row is copied before it is removed. Removing it first would make iRow point at
            ' the next row.
            dgvOri.Rows.RemoveAt(iRow)
            dgvDes.Item(iColBtn, dgvDes.RowCount - 1).Value = sTextoBoton
        End If

    End Sub

    '*********************************************************************************************
    ' Borra de DgvBorrar las filas que tengan el mismo código que dgvOri
    '
    Public Sub Borrar_Filas_Iguales_dos_Datagrid(ByVal dgvOri As DataGridView, ByVal dgvBorrar As DataGridView, ByVal iColIndex As Short)

        Dim i As Short, j As Integer

        For i = 0 To CShort(dgvOri.RowCount - 1)
            For j = 0 To dgvBorrar.RowCount - 1
                ' Exit For after RemoveAt is required because the inner bound was fixed when the
                ' loop started, and going on would index past the shrunken grid. Only the first
                ' match per origin row is removed.
                If dgvOri.Item(iColIndex, i).Value = dgvBorrar.Item(iColIndex, j).Value Then dgvBorrar.Rows.RemoveAt(j) : Exit For
            Next
        Next

    End Sub
    ''' <summary>Removes row iFila of dgv; a bound grid's row goes through its data, as Rows.RemoveAt does on Windows
    ''' (Mono's drops only the grid row, leaving the grid out of step with its DataView).</summary>
    Public Sub Borrar_Fila_Datagrid(ByVal dgv As DataGridView, ByVal iFila As Integer)
        If dgv.DataSource Is Nothing Then dgv.Rows.RemoveAt(iFila) Else CType(dgv.BindingContext(dgv.DataSource, dgv.DataMember), CurrencyManager).RemoveAt(iFila)
    End Sub

    Public Sub Borrar_Filas_Iguales_dos_Datagrid_Name(ByVal dgvOri As DataGridView, ByVal dgvBorrar As DataGridView, ByVal sName As String)

        Dim i As Short, j As Integer

        For i = 0 To CShort(dgvOri.RowCount - 1)
            For j = 0 To dgvBorrar.RowCount - 1
                If dgvOri.Item(sName, i).Value = dgvBorrar.Item(sName, j).Value Then Borrar_Fila_Datagrid(dgvBorrar, j) : Exit For
            Next
        Next

    End Sub

    ' ********************************************************************************************
    ' Buscar en el Grid a partir de la letra que le indiquemos
    ' 
    Public Sub Buscar_en_Datagrid(ByVal dgv As DataGridView, ByVal sBuscar As String, ByVal nbColumn As String)

        Dim i As Integer
        Dim iLen As Integer

        iLen = Len(Trim(sBuscar))
        For i = 0 To dgv.Rows.Count - 1
            ' This is a case-insensitive prefix match. With an empty sBuscar every row matches, so
            ' the first row is shown.
            If UCase(Mid(dgv.Rows(i).Cells(nbColumn).Value.ToString, 1, iLen)) = UCase(Trim(sBuscar)) Then
                Try
                    ' If setting the scroll index throws, the search moves on to the next matching
                    ' row.
                    dgv.FirstDisplayedScrollingRowIndex = i
                Catch
                    Continue For
                End Try
                Exit For
            End If
        Next

    End Sub
    ' ********************************************************************************************
    ' Crear el Columnchek al principio de un Grid
    ' 
    Public Sub Crear_CheckBoxColumn_Datagrid(ByVal dgv As DataGridView, ByVal sNombreCol As String)

        Dim sCol As DataGridViewColumn

        sCol = CType(New DataGridViewCheckBoxColumn(), DataGridViewColumn)
        sCol.HeaderText = ""
        sCol.Name = sNombreCol
        ' The column goes to the end of the collection, so existing column indexes stay valid.
        ' Only its display position moves to the front.
        dgv.Columns.Add(sCol)
        dgv.Columns(dgv.ColumnCount - 1).DisplayIndex = 0
        dgv.Columns(dgv.ColumnCount - 1).Width = 40

    End Sub
    Public Sub Crear_ButtomColumn_Datagrid(ByVal dgv As DataGridView, ByVal sNombreCol As String, ByVal iNumeroCol As Short, ByVal iWidth As Short)

        Dim sCol As DataGridViewColumn

        sCol = CType(New DataGridViewButtonColumn(), DataGridViewColumn)
        sCol.HeaderText = ""
        sCol.Name = sNombreCol
        dgv.Columns.Add(sCol)
        ' DisplayIndex must be below the column count, or the setter throws.
        dgv.Columns(dgv.ColumnCount - 1).DisplayIndex = iNumeroCol
        dgv.Columns(dgv.ColumnCount - 1).Width = iWidth

    End Sub
    Public Sub Crear_TextColumn_Datagrid(ByVal dgv As DataGridView, ByVal sNombreCol As String, ByVal iNumeroCol As Short, ByVal iWidth As Short)

        Dim sCol As DataGridViewColumn

        sCol = CType(New DataGridViewTextBoxColumn(), DataGridViewColumn)
        sCol.HeaderText = ""
        sCol.Name = sNombreCol
        dgv.Columns.Add(sCol)
        dgv.Columns(dgv.ColumnCount - 1).DisplayIndex = iNumeroCol
        dgv.Columns(dgv.ColumnCount - 1).Width = iWidth

    End Sub

End Module

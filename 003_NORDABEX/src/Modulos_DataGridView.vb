Module Modulos_DataGridView

    ''' <summary>
    ''' Columns are copied by index, so the destination needs at least as many columns as the
    ''' origin, in the same order. iRow = -1 moves every row.
    ''' </summary>
    Public Sub Pasar_Datos_de_Grid_a_Grid(ByVal dgvOri As DataGridView, _
                                          ByVal dgvDes As DataGridView, _
                                          ByVal iRow As Short, _
                                          ByVal iColBtn As Short, _
                                          ByVal sTextoBoton As String)

        ' iRow = -1 si hay que pasar todas las filas del origen al destino

        ' Ejemplo de llamadas a esta función:

        'pasar_datos_de_Grid_a_Grid(dgvCompForzadas, dgvCompFaseLiga, 0 ,10 , "SI")
        ' siendo: dtvCompForzadas  ------> el DataGridView desde donde pasamos los datos
        '         dgvCompFaseLiga  ------> el DataGridView hacia donde pasamos los datos


        Dim G, C, I As Short

        If iRow = -1 Then
            ' Pasamos todas las filas del Origen al Destino
            For G = 0 To dgvOri.RowCount - 1

                dgvDes.Rows.Add()
                For C = 0 To dgvOri.ColumnCount - 1
                    dgvDes.Item(C, dgvDes.RowCount - 1).Value = dgvOri.Item(C, G).Value
                Next

            Next
            ' Ahora borramos de Origen todas las filas
            dgvOri.Rows.Clear()

        Else

            ' Pasamos la fila concreta al destino
            dgvDes.Rows.Add()
            For I = 0 To dgvOri.ColumnCount - 1

                dgvDes.Item(I, dgvDes.RowCount - 1).Value = dgvOri.Item(I, iRow).Value

            Next

            ' Ahora borramos la fila en el origen
            dgvOri.Rows.RemoveAt(iRow)

            ' The button text is only written when a single row is moved. iColBtn must be a valid
            ' column index in the destination.
            dgvDes.Item(iColBtn, dgvDes.RowCount - 1).Value = sTextoBoton

        End If

    End Sub
    ''' <summary>
    ''' For each origin row, only the first equal row in dgvBorrar is removed.
    ''' </summary>
    Public Sub Borrar_Filas_Iguales_dos_Datagrid(ByVal dgvOri As DataGridView, _
                                                 ByVal dgvBorrar As DataGridView, _
                                                 ByVal iColIndex As Short)
        '--------------------------------------------------------------------------------
        '-- Esta función compara dos dataGrids y donde el valor de una Columna sea igual 
        '-- lo eliminamos en el dataGrid de destino.
        '-- Ej. Borrar_Filas_Iguales_dos_Datagrid(dgvCompForzadas,dgvCompFaseLiga,1)
        '--------------------------------------------------------------------------------

        Dim G As Short
        Dim D As Integer

        For G = 0 To dgvOri.RowCount - 1
            For D = 0 To dgvBorrar.RowCount - 1

                If dgvOri.Item(iColIndex, G).Value = dgvBorrar.Item(iColIndex, D).Value Then
                    ' The loop bound was fixed when the loop started, so Exit For is required
                    ' here. Without it, the loop would read past the end of the shortened grid.
                    dgvBorrar.Rows.RemoveAt(D)
                    Exit For
                End If
            Next
        Next

    End Sub


    ''' <summary>
    ''' Works the same as the method above, but compares by column name instead of index.
    ''' </summary>
    Public Sub Borrar_Filas_Iguales_dos_Datagrid_Name(ByVal dgvOri As DataGridView, _
                                                 ByVal dgvBorrar As DataGridView, _
                                                 ByVal sName As String)
        '--------------------------------------------------------------------------------
        '-- Esta función compara dos dataGrids y donde el valor de una Columna sea igual 
        '-- lo eliminamos en el dataGrid de destino.
        '-- Ej. Borrar_Filas_Iguales_dos_Datagrid_Name(dgvCompForzadas,dgvCompFaseLiga,"CompName")
        '--------------------------------------------------------------------------------

        Dim G As Short
        Dim D As Integer

        For G = 0 To dgvOri.RowCount - 1
            For D = 0 To dgvBorrar.RowCount - 1

                If dgvOri.Item(sName, G).Value = dgvBorrar.Item(sName, D).Value Then
                    dgvBorrar.Rows.RemoveAt(D)
                    Exit For
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Scrolls to the first row whose column starts with the search text, ignoring case. An empty
    ''' search matches the first row.
    ''' </summary>
    Public Sub Buscar_en_Datagrid(ByVal dgv As DataGridView, _
                                  ByVal sBuscar As String, _
                                  ByVal nbColumn As String)

        Dim longitud As Integer
        longitud = Len(Trim(sBuscar))

        Dim i As Integer
        For i = 0 To dgv.Rows.Count - 1
            If UCase(Mid(Convert.ToString(dgv.Rows(i).Cells(nbColumn).Value), 1, longitud)) = UCase(Trim(sBuscar)) Then
                ' If scrolling to a matching row throws, the search goes on to later rows.
                Try
                    dgv.FirstDisplayedScrollingRowIndex = i
                Catch
                    Continue For
                End Try

                Exit For
            End If
        Next

    End Sub

    Public Sub Crear_CheckBoxColumn_Datagrid(ByVal dgv As DataGridView, ByVal sNombreCol As String)

        Dim a_chk_Column As DataGridViewColumn
        a_chk_Column = New DataGridViewCheckBoxColumn()

        a_chk_Column.HeaderText = ""
        a_chk_Column.Name = sNombreCol
        dgv.Columns.Add(a_chk_Column)
        ' The checkbox column keeps the last Index but is shown first. Index-based code still sees
        ' it at the end.
        dgv.Columns(dgv.ColumnCount - 1).DisplayIndex = 0
        dgv.Columns(dgv.ColumnCount - 1).Width = 40

    End Sub
    Public Sub Crear_ButtomColumn_Datagrid(ByVal dgv As DataGridView, _
                                           ByVal sNombreCol As String, _
                                           ByVal iNumeroCol As Short, _
                                           ByVal iWidth As Short)

        Dim a_chk_Column As DataGridViewColumn
        a_chk_Column = New DataGridViewButtonColumn()

        a_chk_Column.HeaderText = ""
        a_chk_Column.Name = sNombreCol
        dgv.Columns.Add(a_chk_Column)
        ' iNumeroCol must be between 0 and ColumnCount - 1, or setting DisplayIndex throws.
        dgv.Columns(dgv.ColumnCount - 1).DisplayIndex = iNumeroCol
        dgv.Columns(dgv.ColumnCount - 1).Width = iWidth

    End Sub


End Module

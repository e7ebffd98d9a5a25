''' <summary>
''' Sets up and drives a test grid, `dgv`, with fifty-one text columns, which is filled either from
''' the clipboard through `Pegar_del_Clipboard` or with generated "row - column" values. A
''' right-click on a data cell records its row in `indice` and attaches a fresh context menu whose
''' delete item removes that row. The fields `indice` and `menu2` carry state from the mouse-down
''' handler to the menu handlers, so a row can only be deleted after it has been right-clicked. A
''' text box also gets its own right-click menu, stored in the shared
''' `varibles_Publices.MenuStripTXT`.
''' </summary>
Public Class Form2

    Private Sub btnPegar_Click(sender As Object, e As EventArgs) Handles btnPegar.Click
        Sacar_Cabeceras_Datagrid(dgv)
        Pegar_del_Clipboard(dgv, False, 0)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim cad As String = ""
        Dim PuestoJugador As String = ""
        ' Every value is prefixed with ",'", so rows holding A and B in column 0 give ",'A','B'",
        ' with a leading comma.
        For i As Int16 = 0 To dgv.RowCount - 1
            cad = cad + ",'" + dgv(0, i).Value + "'"
            PuestoJugador = PuestoJugador + ",'" + dgv(2, i).Value + "'"
        Next

        MsgBox("fin")
    End Sub


    ''' <summary>
    ''' Clears the grid's named columns and rebuilds the fixed layout that the paste and fill
    ''' routines write into.
    ''' </summary>
    Public Sub Sacar_Cabeceras_Datagrid(ByVal dataGrid As DataGridView)
        ' The upper bound is 50, so 51 columns are created, indexed 0 to 50.
        Dim cols(50) As DataGridViewColumn
        If dataGrid.ColumnCount > 0 Then
            For i As Int16 = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("C" + Trim(CStr(i)))
            Next
        End If
        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = False
        For i As Int16 = 0 To UBound(cols)
            cols(i) = New DataGridViewTextBoxColumn
            cols(i).Name = "c" + Trim(CStr(i))
            cols(i).Width = 100
        Next
        dataGrid.Columns.AddRange(cols)
        For i As Int16 = 0 To UBound(cols)
            ' Headers default to the column index; columns 7 to 11 are then relabelled below.
            dataGrid.Columns(i).HeaderText = Trim(CStr(i))
            dataGrid.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Next
        dataGrid.Columns(7).HeaderText = ""
        dataGrid.Columns(8).HeaderText = ""
        dataGrid.Columns(9).HeaderText = "ID Jugador"
        dataGrid.Columns(10).HeaderText = "Puesto"
        dataGrid.Columns(11).HeaderText = "Pais"
    End Sub

    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load


    End Sub

    ' Para detectar cuando se pulsa en el grid
    Private Sub dgv_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgv.CellContentClick

    End Sub

    ' Para detectar cuando se pulsa en el grid
    Private Sub dgv_MouseDown(sender As Object, e As MouseEventArgs) Handles dgv.MouseDown

    End Sub

    ' Para detectar cuando se pulsa en el grid
    Private Sub dgv_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgv.CellMouseDown
        ' pulsa con el boton derecho
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' `e.X` and `e.Y` are relative to the cell, so adding the cell's display rectangle
            ' turns them into grid coordinates for `HitTest`.
            Dim rc = dgv.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
            Dim hti = dgv.HitTest(rc.X + e.X, rc.Y + e.Y)
            If hti.Type = DataGridViewHitTestType.Cell Then
                If hti.RowIndex >= 0 Then
                    MsgBox("de tipo celda")
                End If
            End If

            ' A row index of -1 means the column header, where the menu is removed so no row menu
            ' appears.
            If (e.RowIndex >= 0) Then
                indice = e.RowIndex
                dgv.CurrentCell = dgv.Rows(e.RowIndex).Cells(e.ColumnIndex)
                dgv.Item(e.ColumnIndex, e.RowIndex).Selected = True
                ' The previous menu is disposed before its replacement is built on each
                ' right-click.
                If menu2 IsNot Nothing Then menu2.Dispose()
                menu2 = New System.Windows.Forms.ContextMenuStrip()
                menu2.Items.Add("Eliminar fila  ", frmMenu.ImageList2.Images(0), AddressOf DGV_EliminarFila)
                menu2.Items.Add("Buscar Corredor", frmMenu.ImageList2.Images(1), AddressOf DGV_BuscarJugador)
                dgv.ContextMenuStrip = menu2
            Else
                dgv.ContextMenuStrip = Nothing
            End If
        End If
    End Sub

    Private Sub dgv_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgv.CellMouseClick


    End Sub

    ''' <summary>
    ''' Set on right-click and read by `DGV_EliminarFila`, so it names the last row right-clicked,
    ''' not the current selection.
    ''' </summary>
    Dim indice As Int32
    Dim menu2 As ContextMenuStrip
    Private Sub DGV_EliminarFila()
        dgv.Rows.RemoveAt(indice)
    End Sub
    Private Sub DGV_BuscarJugador()
        MsgBox("me voy a buscar jugador")
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Sacar_Cabeceras_Datagrid(dgv)
        ' This adds 41 rows; the cell at row 3, column 12 gets the text "3 - 12".
        For j As Int16 = 0 To 40
            dgv.Rows.Add()
            For k As Int16 = 0 To (dgv.ColumnCount) - 1

                dgv(k, j).Value = Trim(CStr(j)) + " - " + Trim(CStr(k))
            Next
        Next

    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' `Modifiers` must equal a single key, so Ctrl+Shift+V does not match.
        If e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.V Then
            TextBox1.Text = "CONTROL+V"
        End If
        If e.Modifiers = Keys.Shift AndAlso e.KeyCode = Keys.Insert Then
            TextBox1.Text = "Shift+INSERT"
        End If

    End Sub

#Region "TextBox"
    Private Sub TextBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles TextBox1.MouseDown


        If e.Button = Windows.Forms.MouseButtons.Right Then

            ' The old menu is disposed before a new one is stored in the shared
            ' `varibles_Publices` holder and attached.
            If TextBox1.ContextMenuStrip IsNot Nothing Then TextBox1.ContextMenuStrip.Dispose()
            varibles_Publices.MenuStripTXT = New System.Windows.Forms.ContextMenuStrip()
            varibles_Publices.MenuStripTXT.Items.Add("Pegar", frmMenu.ImageList2.Images(2), AddressOf EliminarFila)
            TextBox1.ContextMenuStrip = varibles_Publices.MenuStripTXT
        End If
    End Sub

    Sub EliminarFila()

    End Sub

#End Region

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub
End Class

''' <summary>
''' Copies the contents of a fixed list of grids on frmPagCom2024 into the same-named grids on this
''' form, so the two forms show the same values side by side. Load places the form, turns on
''' scrolling, hides FramePOR and clears bActivate. The first Paint then runs the whole copy once,
''' reusing dgvTmp as a pointer to each source grid in turn. Only each cell's Value is read: header
''' text, formatting, column names and later edits to the source grids do not reach this form.
''' Button1 reveals FramePOR and BtnSalir closes the form.
''' </summary>
Public Class FrmElraNex2024_DatosLigaX

    ''' <summary>
    ''' Points at whichever frmPagCom2024 grid is being copied at the moment. Each block in Paint
    ''' reassigns it, so it has no meaning outside that method.
    ''' </summary>
    Dim dgvTmp As DataGridView
    ''' <summary>
    ''' One-time guard for the copy in Paint. Load sets it False and the first Paint sets it True,
    ''' so the many later Paint events (resizing, scrolling, uncovering the form) do not append the
    ''' rows a second time.
    ''' </summary>
    Dim bActivate As Boolean

    ''' <summary>
    ''' Runs before the first Paint, so clearing bActivate here arms the copy for this instance.
    ''' </summary>
    Private Sub FrmElraNex2024_DatosLigaX_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        bActivate = False
        Me.Top = 0
        Me.Left = 0

        ' The grids can extend past the form's client area; AutoScroll adds scroll bars so they
        ' can still be reached.
        Me.AutoScroll = True

        ' FramePOR stays hidden until Button1 is clicked.
        FramePOR.Visible = False

    End Sub

    Private Sub FrmElraNex2024_DatosLigaX_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        If bActivate = False Then
            ' The flag is set before any copying starts. Every later Paint skips the block,
            ' including those caused by the rows added below. If an exception outside the POR Try
            ' stops the copy partway, the grids after that point are never filled for this
            ' instance.
            bActivate = True

            ' The source grids are read once, so they must already hold their data on
            ' frmPagCom2024 when this form first paints.
            dgvTmp = frmPagCom2024.dgvRes_ALE

            ' Setting ColumnCount adds or removes plain text columns on the target so that column
            ' i here matches column i of the source. For example, a source with 6 columns and 20
            ' rows gives a target with 6 columns and 20 appended rows.
            dgvRes_ALE.ColumnCount = dgvTmp.ColumnCount

            ' Int16 counters limit a grid to 32767 rows or columns. With 0 source rows the upper
            ' bound is -1, so the loop does not run and the target keeps only its columns. If the
            ' source allows user-added rows, RowCount includes its empty new row, and that row is
            ' copied too.
            For rows As Int16 = 0 To dgvTmp.RowCount - 1

                ' The row is built by hand with no template, so it gets exactly one text box cell
                ' per source column, added in column order.
                Dim row As New DataGridViewRow

                For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                    Dim cell As New DataGridViewTextBoxCell
                    ' DataGridView.Item takes the column index first and the row index second.
                    cell.Value = dgvTmp.Item(cols, rows).Value
                    row.Cells.Add(cell)

                Next
                ' Appends after any rows the target already has. The bActivate guard is the only
                ' thing that keeps this from doubling.
                dgvRes_ALE.Rows.Add(row)
            Next

            ' Every block from here on repeats the same steps: point dgvTmp at a source, match the
            ' column count, then rebuild each row cell by cell.
            dgvTmp = frmPagCom2024.dgvPRO_ALE

            dgvPRO_ALE.ColumnCount = dgvTmp.ColumnCount

            For rows As Int16 = 0 To dgvTmp.RowCount - 1

                Dim row As New DataGridViewRow

                For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                    Dim cell As New DataGridViewTextBoxCell
                    cell.Value = dgvTmp.Item(cols, rows).Value
                    row.Cells.Add(cell)

                Next
                dgvPRO_ALE.Rows.Add(row)
            Next

            dgvTmp = frmPagCom2024.dgvCLF_ALE

            dgvCLF_ALE.ColumnCount = dgvTmp.ColumnCount

            For rows As Int16 = 0 To dgvTmp.RowCount - 1

                Dim row As New DataGridViewRow

                For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                    Dim cell As New DataGridViewTextBoxCell
                    cell.Value = dgvTmp.Item(cols, rows).Value
                    row.Cells.Add(cell)

                Next
                dgvCLF_ALE.Rows.Add(row)
            Next

            dgvTmp = frmPagCom2024.dgvRes_ITA

            dgvRes_ITA.ColumnCount = dgvTmp.ColumnCount

            For rows As Int16 = 0 To dgvTmp.RowCount - 1

                Dim row As New DataGridViewRow

                For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                    Dim cell As New DataGridViewTextBoxCell
                    cell.Value = dgvTmp.Item(cols, rows).Value
                    row.Cells.Add(cell)

                Next
                dgvRes_ITA.Rows.Add(row)
            Next

            ' Visual Basic names are not case sensitive, so dgvPro_ITA below is the same
            ' identifier as any dgvPRO_ITA spelling.
            dgvTmp = frmPagCom2024.dgvPRO_ITA

            dgvPro_ITA.ColumnCount = dgvTmp.ColumnCount

            For rows As Int16 = 0 To dgvTmp.RowCount - 1

                Dim row As New DataGridViewRow

                For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                    Dim cell As New DataGridViewTextBoxCell
                    cell.Value = dgvTmp.Item(cols, rows).Value
                    row.Cells.Add(cell)

                Next
                dgvPro_ITA.Rows.Add(row)
            Next

            dgvTmp = frmPagCom2024.dgvCLF_ITA

            dgvClf_ITA.ColumnCount = dgvTmp.ColumnCount

            For rows As Int16 = 0 To dgvTmp.RowCount - 1

                Dim row As New DataGridViewRow

                For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                    Dim cell As New DataGridViewTextBoxCell
                    cell.Value = dgvTmp.Item(cols, rows).Value
                    row.Cells.Add(cell)

                Next
                dgvClf_ITA.Rows.Add(row)
            Next

            ' The blocks run strictly in sequence. A block that throws outside the Try below ends
            ' Paint there, and every grid that follows stays empty.
            dgvTmp = frmPagCom2024.dgvRes_ING

            dgvRes_ING.ColumnCount = dgvTmp.ColumnCount

            For rows As Int16 = 0 To dgvTmp.RowCount - 1

                Dim row As New DataGridViewRow

                For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                    Dim cell As New DataGridViewTextBoxCell
                    cell.Value = dgvTmp.Item(cols, rows).Value
                    row.Cells.Add(cell)

                Next
                dgvRes_ING.Rows.Add(row)
            Next

            dgvTmp = frmPagCom2024.dgvPRO_ING

            dgvPro_ING.ColumnCount = dgvTmp.ColumnCount

            For rows As Int16 = 0 To dgvTmp.RowCount - 1

                Dim row As New DataGridViewRow

                For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                    Dim cell As New DataGridViewTextBoxCell
                    cell.Value = dgvTmp.Item(cols, rows).Value
                    row.Cells.Add(cell)

                Next
                dgvPro_ING.Rows.Add(row)
            Next

            dgvTmp = frmPagCom2024.dgvCLF_ING

            dgvClf_ING.ColumnCount = dgvTmp.ColumnCount

            For rows As Int16 = 0 To dgvTmp.RowCount - 1

                Dim row As New DataGridViewRow

                For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                    Dim cell As New DataGridViewTextBoxCell
                    cell.Value = dgvTmp.Item(cols, rows).Value
                    row.Cells.Add(cell)

                Next
                dgvClf_ING.Rows.Add(row)
            Next

            dgvTmp = frmPagCom2024.dgvRes_FRA

            dgvRes_FRA.ColumnCount = dgvTmp.ColumnCount

            For rows As Int16 = 0 To dgvTmp.RowCount - 1

                Dim row As New DataGridViewRow

                For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                    Dim cell As New DataGridViewTextBoxCell
                    cell.Value = dgvTmp.Item(cols, rows).Value
                    row.Cells.Add(cell)

                Next
                dgvRes_FRA.Rows.Add(row)
            Next

            dgvTmp = frmPagCom2024.dgvPRO_FRA

            dgvPro_FRA.ColumnCount = dgvTmp.ColumnCount

            For rows As Int16 = 0 To dgvTmp.RowCount - 1

                Dim row As New DataGridViewRow

                For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                    Dim cell As New DataGridViewTextBoxCell
                    cell.Value = dgvTmp.Item(cols, rows).Value
                    row.Cells.Add(cell)

                Next
                dgvPro_FRA.Rows.Add(row)
            Next

            dgvTmp = frmPagCom2024.dgvCLF_FRA

            dgvClf_FRA.ColumnCount = dgvTmp.ColumnCount

            For rows As Int16 = 0 To dgvTmp.RowCount - 1

                Dim row As New DataGridViewRow

                For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                    Dim cell As New DataGridViewTextBoxCell
                    cell.Value = dgvTmp.Item(cols, rows).Value
                    row.Cells.Add(cell)

                Next
                dgvClf_FRA.Rows.Add(row)
            Next

            ' Any exception in the three POR copies is caught and ignored. Rows already added stay
            ' in place, the rest of the POR grids are skipped, and execution carries on with the
            ' LFE block. For example, if the dgvPro_POR copy throws after two rows, dgvRes_POR is
            ' complete, dgvPro_POR holds two rows and dgvClf_POR stays empty.
            Try

                dgvTmp = frmPagCom2024.dgvRes_POR

                dgvRes_POR.ColumnCount = dgvTmp.ColumnCount

                For rows As Int16 = 0 To dgvTmp.RowCount - 1

                    Dim row As New DataGridViewRow

                    For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                        Dim cell As New DataGridViewTextBoxCell
                        cell.Value = dgvTmp.Item(cols, rows).Value
                        row.Cells.Add(cell)

                    Next
                    dgvRes_POR.Rows.Add(row)
                Next

                'dgvPRO_POR
                dgvTmp = frmPagCom2024.dgvPRO_POR

                ' This block sits inside the Try, so the column count set here stays even if a
                ' later row fails.
                dgvPro_POR.ColumnCount = dgvTmp.ColumnCount

                For rows As Int16 = 0 To dgvTmp.RowCount - 1

                    Dim row As New DataGridViewRow

                    For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                        Dim cell As New DataGridViewTextBoxCell
                        cell.Value = dgvTmp.Item(cols, rows).Value
                        row.Cells.Add(cell)

                    Next
                    dgvPro_POR.Rows.Add(row)
                Next


                'dgvCLF_POR
                dgvTmp = frmPagCom2024.dgvCLF_POR

                dgvClf_POR.ColumnCount = dgvTmp.ColumnCount

                For rows As Int16 = 0 To dgvTmp.RowCount - 1

                    Dim row As New DataGridViewRow

                    For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                        Dim cell As New DataGridViewTextBoxCell
                        cell.Value = dgvTmp.Item(cols, rows).Value
                        row.Cells.Add(cell)

                    Next
                    dgvClf_POR.Rows.Add(row)
                Next


            Catch ex As Exception

            End Try

            ' From here on the copies are outside the Try again, so an exception in any of them
            ' leaves Paint with the remaining grids unfilled.
            dgvTmp = frmPagCom2024.dgvRes_LFE

            dgvRes_LFE.ColumnCount = dgvTmp.ColumnCount

            For rows As Int16 = 0 To dgvTmp.RowCount - 1

                Dim row As New DataGridViewRow

                For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                    Dim cell As New DataGridViewTextBoxCell
                    cell.Value = dgvTmp.Item(cols, rows).Value
                    row.Cells.Add(cell)

                Next
                dgvRes_LFE.Rows.Add(row)
            Next

            dgvTmp = frmPagCom2024.dgvPRO_LFE

            dgvPro_LFE.ColumnCount = dgvTmp.ColumnCount

            For rows As Int16 = 0 To dgvTmp.RowCount - 1

                Dim row As New DataGridViewRow

                For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                    Dim cell As New DataGridViewTextBoxCell
                    cell.Value = dgvTmp.Item(cols, rows).Value
                    row.Cells.Add(cell)

                Next
                dgvPro_LFE.Rows.Add(row)
            Next

            dgvTmp = frmPagCom2024.dgvCLF_LFE

            dgvClf_LFE.ColumnCount = dgvTmp.ColumnCount

            For rows As Int16 = 0 To dgvTmp.RowCount - 1

                Dim row As New DataGridViewRow

                For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                    Dim cell As New DataGridViewTextBoxCell
                    cell.Value = dgvTmp.Item(cols, rows).Value
                    row.Cells.Add(cell)

                Next
                dgvClf_LFE.Rows.Add(row)
            Next

            dgvTmp = frmPagCom2024.dgvRes_CHA

            dgvRes_CHA.ColumnCount = dgvTmp.ColumnCount

            For rows As Int16 = 0 To dgvTmp.RowCount - 1

                Dim row As New DataGridViewRow

                For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                    Dim cell As New DataGridViewTextBoxCell
                    cell.Value = dgvTmp.Item(cols, rows).Value
                    row.Cells.Add(cell)

                Next
                dgvRes_CHA.Rows.Add(row)
            Next

            ' The CHA group and the LEU group each copy only the Res and PRO grids. Neither has a
            ' CLF copy.
            dgvTmp = frmPagCom2024.dgvPRO_CHA

            dgvPro_CHA.ColumnCount = dgvTmp.ColumnCount

            For rows As Int16 = 0 To dgvTmp.RowCount - 1

                Dim row As New DataGridViewRow

                For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                    Dim cell As New DataGridViewTextBoxCell
                    cell.Value = dgvTmp.Item(cols, rows).Value
                    row.Cells.Add(cell)

                Next
                dgvPro_CHA.Rows.Add(row)
            Next

            dgvTmp = frmPagCom2024.dgvRes_LEU

            dgvRes_LEU.ColumnCount = dgvTmp.ColumnCount

            For rows As Int16 = 0 To dgvTmp.RowCount - 1

                Dim row As New DataGridViewRow

                For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                    Dim cell As New DataGridViewTextBoxCell
                    cell.Value = dgvTmp.Item(cols, rows).Value
                    row.Cells.Add(cell)

                Next
                dgvRes_LEU.Rows.Add(row)
            Next

            dgvTmp = frmPagCom2024.dgvPRO_LEU

            dgvPro_LEU.ColumnCount = dgvTmp.ColumnCount

            For rows As Int16 = 0 To dgvTmp.RowCount - 1

                Dim row As New DataGridViewRow

                For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                    Dim cell As New DataGridViewTextBoxCell
                    cell.Value = dgvTmp.Item(cols, rows).Value
                    row.Cells.Add(cell)

                Next
                dgvPro_LEU.Rows.Add(row)
            Next

            ' The source name dgvRES_con works because Visual Basic matches identifiers regardless
            ' of case.
            dgvTmp = frmPagCom2024.dgvRES_con

            dgvRes_CON.ColumnCount = dgvTmp.ColumnCount

            For rows As Int16 = 0 To dgvTmp.RowCount - 1

                Dim row As New DataGridViewRow

                For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                    Dim cell As New DataGridViewTextBoxCell
                    cell.Value = dgvTmp.Item(cols, rows).Value
                    row.Cells.Add(cell)

                Next
                dgvRes_CON.Rows.Add(row)
            Next

            ' This is the last copy. After it, bActivate stays True for the life of the form, so
            ' the grids are never refreshed from frmPagCom2024 again.
            dgvTmp = frmPagCom2024.dgvPRO_CON

            dgvPro_CON.ColumnCount = dgvTmp.ColumnCount

            For rows As Int16 = 0 To dgvTmp.RowCount - 1

                Dim row As New DataGridViewRow

                For cols As Int16 = 0 To dgvTmp.ColumnCount - 1

                    Dim cell As New DataGridViewTextBoxCell
                    cell.Value = dgvTmp.Item(cols, rows).Value
                    row.Cells.Add(cell)

                Next
                dgvPro_CON.Rows.Add(row)
            Next



        End If
    End Sub

    ''' <summary>
    ''' Closing ends this instance. A newly created instance runs Load again, which clears
    ''' bActivate, so its first Paint copies fresh values from frmPagCom2024.
    ''' </summary>
    Private Sub BtnSalir_Click(sender As Object, e As EventArgs) Handles BtnSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' This handler only sets FramePOR visible. Nothing in this form hides it again, so it stays
    ''' shown until the form closes.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        FramePOR.Visible = True
    End Sub
End Class

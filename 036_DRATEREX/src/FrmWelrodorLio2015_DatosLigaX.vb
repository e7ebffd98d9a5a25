''' <summary>
''' Fills its own grids with copies of grids on frmPagCom2015 the first time the form paints, then
''' lets the user view them, reveal FramePOR, or close. Load clears bActivate, pins the form to the
''' top-left corner and hides FramePOR. The first Paint sets bActivate and copies each source grid
''' into the local grid with the same name: it sets the column count, then builds new rows of text
''' box cells from the source cell values. Every later Paint returns at once. The source grids are
''' only read, never changed, so the copy is a snapshot taken when the form first paints.
''' </summary>
Public Class FrmWelrodorLio2015_DatosLigaX
    ''' <summary>
    ''' Holds whichever source grid is being copied and is reassigned before each block. After Paint
    ''' it still refers to the last source read, frmPagCom2015.dgvPRO_CON.
    ''' </summary>
    Private dgvTmp As DataGridView
    ''' <summary>
    ''' Once-only guard for the copy in Paint. Load sets it to False, and the first Paint sets it to
    ''' True before any copying starts.
    ''' </summary>
    Private bActivate As Boolean


    Private Sub FrmWelrodorLio2015_DatosLigaX_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Reset here so each newly loaded instance copies the source grids once on its first
        ' paint.
        bActivate = False
        Me.Top = 0
        Me.Left = 0
        ' Lets the form scroll when its grids and frames extend past the visible client area.
        Me.AutoScroll = True
        ' Stays hidden until Button1 is clicked.
        Me.FramePOR.Visible = False


    End Sub

    ''' <summary>
    ''' Paint can fire many times for resizes, scrolling or overlapping windows, so the bActivate
    ''' check limits the copying to the first call.
    ''' </summary>
    Private Sub FrmWelrodorLio2015_DatosLigaX_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Int16 counters cap each loop bound at 32767. If a source grid had 32769 rows, RowCount -
        ' 1 = 32768 would not fit, and the For statement would throw an overflow before copying
        ' that grid.
        Dim iI, iJ As Int16
        Dim oRow As DataGridViewRow
        Dim oCell As DataGridViewCell
        If bActivate = True Then Exit Sub
        ' The flag is set before copying begins. Repaints caused by adding rows return
        ' immediately, and if a block outside the Try throws, later paints do not retry, so the
        ' grids after the failing one stay empty.
        bActivate = True
        dgvTmp = frmPagCom2015.dgvRes_ALE
        ' The columns must exist before rows are added: a row with more cells than the grid has
        ' columns is rejected by Rows.Add. If the target already had more columns than the source,
        ' the extra ones are removed.
        dgvRes_ALE.ColumnCount = dgvTmp.ColumnCount
        ' RowCount includes the source's blank new-row line when that grid allows adding rows. For
        ' example, 3 data rows plus that line give RowCount 4, so rows 0 to 3 are copied, the last
        ' one with empty values. An empty source gives 0 To -1, so the loop does not run and the
        ' target gets columns but no rows.
        For iI = 0 To dgvTmp.RowCount - 1
            oRow = New DataGridViewRow
            For iJ = 0 To dgvTmp.ColumnCount - 1
                ' Every copied cell is a text box cell, whatever type the source column uses.
                oCell = New DataGridViewTextBoxCell
                ' Item takes the column index first and the row index second, so iJ comes before
                ' iI here.
                oCell.Value = dgvTmp.Item(iJ, iI).Value
                oRow.Cells.Add(oCell)
            Next iJ
            ' A new row object is built on each pass because a row that already belongs to a grid
            ' cannot be added again.
            dgvRes_ALE.Rows.Add(oRow)
        Next iI

        '*********************
        dgvTmp = frmPagCom2015.dgvPRO_ALE
        dgvPRO_ALE.ColumnCount = dgvTmp.ColumnCount
        For iI = 0 To dgvTmp.RowCount - 1
            oRow = New DataGridViewRow
            For iJ = 0 To dgvTmp.ColumnCount - 1
                oCell = New DataGridViewTextBoxCell
                oCell.Value = dgvTmp.Item(iJ, iI).Value
                oRow.Cells.Add(oCell)
            Next iJ
            dgvPRO_ALE.Rows.Add(oRow)
        Next iI
        '*********************
        dgvTmp = frmPagCom2015.dgvCLF_ALE
        dgvCLF_ALE.ColumnCount = dgvTmp.ColumnCount
        For iI = 0 To dgvTmp.RowCount - 1
            oRow = New DataGridViewRow
            For iJ = 0 To dgvTmp.ColumnCount - 1
                oCell = New DataGridViewTextBoxCell
                oCell.Value = dgvTmp.Item(iJ, iI).Value
                oRow.Cells.Add(oCell)
            Next iJ
            dgvCLF_ALE.Rows.Add(oRow)
        Next iI

        '-----------------------------------------------
        '*********************
        dgvTmp = frmPagCom2015.dgvRes_ITA
        dgvRes_ITA.ColumnCount = dgvTmp.ColumnCount
        For iI = 0 To dgvTmp.RowCount - 1
            oRow = New DataGridViewRow
            For iJ = 0 To dgvTmp.ColumnCount - 1
                oCell = New DataGridViewTextBoxCell
                oCell.Value = dgvTmp.Item(iJ, iI).Value
                oRow.Cells.Add(oCell)
            Next iJ
            dgvRes_ITA.Rows.Add(oRow)
        Next iI

        '*********************
        dgvTmp = frmPagCom2015.dgvPRO_ITA
        ' dgvPro_ITA and dgvPRO_ITA differ only in case. Visual Basic identifiers are
        ' case-insensitive, so both spellings resolve by name regardless of casing.
        dgvPro_ITA.ColumnCount = dgvTmp.ColumnCount
        For iI = 0 To dgvTmp.RowCount - 1
            oRow = New DataGridViewRow
            For iJ = 0 To dgvTmp.ColumnCount - 1
                oCell = New DataGridViewTextBoxCell
                oCell.Value = dgvTmp.Item(iJ, iI).Value
                oRow.Cells.Add(oCell)
            Next iJ
            dgvPro_ITA.Rows.Add(oRow)
        Next iI
        '*********************
        dgvTmp = frmPagCom2015.dgvCLF_ITA
        dgvClf_ITA.ColumnCount = dgvTmp.ColumnCount
        For iI = 0 To dgvTmp.RowCount - 1
            oRow = New DataGridViewRow
            For iJ = 0 To dgvTmp.ColumnCount - 1
                oCell = New DataGridViewTextBoxCell
                oCell.Value = dgvTmp.Item(iJ, iI).Value
                oRow.Cells.Add(oCell)
            Next iJ
            dgvClf_ITA.Rows.Add(oRow)
        Next iI

        '-----------------------------------------------
        '*********************
        dgvTmp = frmPagCom2015.dgvRes_ING
        dgvRes_ING.ColumnCount = dgvTmp.ColumnCount
        For iI = 0 To dgvTmp.RowCount - 1
            oRow = New DataGridViewRow
            For iJ = 0 To dgvTmp.ColumnCount - 1
                oCell = New DataGridViewTextBoxCell
                oCell.Value = dgvTmp.Item(iJ, iI).Value
                oRow.Cells.Add(oCell)
            Next iJ
            dgvRes_ING.Rows.Add(oRow)
        Next iI

        '*********************
        dgvTmp = frmPagCom2015.dgvPRO_ING
        dgvPro_ING.ColumnCount = dgvTmp.ColumnCount
        For iI = 0 To dgvTmp.RowCount - 1
            oRow = New DataGridViewRow
            For iJ = 0 To dgvTmp.ColumnCount - 1
                oCell = New DataGridViewTextBoxCell
                oCell.Value = dgvTmp.Item(iJ, iI).Value
                oRow.Cells.Add(oCell)
            Next iJ
            dgvPro_ING.Rows.Add(oRow)
        Next iI
        '*********************
        dgvTmp = frmPagCom2015.dgvCLF_ING
        dgvClf_ING.ColumnCount = dgvTmp.ColumnCount
        For iI = 0 To dgvTmp.RowCount - 1
            oRow = New DataGridViewRow
            For iJ = 0 To dgvTmp.ColumnCount - 1
                oCell = New DataGridViewTextBoxCell
                oCell.Value = dgvTmp.Item(iJ, iI).Value
                oRow.Cells.Add(oCell)
            Next iJ
            dgvClf_ING.Rows.Add(oRow)
        Next iI

        '------------------------------------------------------------------
        '*********************
        dgvTmp = frmPagCom2015.dgvRes_FRA
        dgvRes_FRA.ColumnCount = dgvTmp.ColumnCount
        For iI = 0 To dgvTmp.RowCount - 1
            oRow = New DataGridViewRow
            For iJ = 0 To dgvTmp.ColumnCount - 1
                oCell = New DataGridViewTextBoxCell
                oCell.Value = dgvTmp.Item(iJ, iI).Value
                oRow.Cells.Add(oCell)
            Next iJ
            dgvRes_FRA.Rows.Add(oRow)
        Next iI

        '*********************
        dgvTmp = frmPagCom2015.dgvPRO_FRA
        dgvPro_FRA.ColumnCount = dgvTmp.ColumnCount
        For iI = 0 To dgvTmp.RowCount - 1
            oRow = New DataGridViewRow
            For iJ = 0 To dgvTmp.ColumnCount - 1
                oCell = New DataGridViewTextBoxCell
                oCell.Value = dgvTmp.Item(iJ, iI).Value
                oRow.Cells.Add(oCell)
            Next iJ
            dgvPro_FRA.Rows.Add(oRow)
        Next iI
        '*********************
        dgvTmp = frmPagCom2015.dgvCLF_FRA
        dgvClf_FRA.ColumnCount = dgvTmp.ColumnCount
        For iI = 0 To dgvTmp.RowCount - 1
            oRow = New DataGridViewRow
            For iJ = 0 To dgvTmp.ColumnCount - 1
                oCell = New DataGridViewTextBoxCell
                oCell.Value = dgvTmp.Item(iJ, iI).Value
                oRow.Cells.Add(oCell)
            Next iJ
            dgvClf_FRA.Rows.Add(oRow)
        Next iI
        '------------------------------------------------------------------------
        '*********************
        Try

            ' Only the POR group is wrapped in Try. Any exception in it is swallowed: the rest of
            ' the POR copying is skipped, possibly leaving a grid partly filled, and the LFE group
            ' and later groups still run.
            dgvTmp = frmPagCom2015.dgvRes_POR
            dgvRes_POR.ColumnCount = dgvTmp.ColumnCount
            For iI = 0 To dgvTmp.RowCount - 1
                oRow = New DataGridViewRow
                For iJ = 0 To dgvTmp.ColumnCount - 1
                    oCell = New DataGridViewTextBoxCell
                    oCell.Value = dgvTmp.Item(iJ, iI).Value
                    oRow.Cells.Add(oCell)
                Next iJ
                dgvRes_POR.Rows.Add(oRow)
            Next iI

            '*********************
            dgvTmp = frmPagCom2015.dgvPRO_POR
            dgvPro_POR.ColumnCount = dgvTmp.ColumnCount
            For iI = 0 To dgvTmp.RowCount - 1
                oRow = New DataGridViewRow
                For iJ = 0 To dgvTmp.ColumnCount - 1
                    oCell = New DataGridViewTextBoxCell
                    oCell.Value = dgvTmp.Item(iJ, iI).Value
                    oRow.Cells.Add(oCell)
                Next iJ
                dgvPro_POR.Rows.Add(oRow)
            Next iI
            '*********************
            dgvTmp = frmPagCom2015.dgvCLF_POR
            dgvClf_POR.ColumnCount = dgvTmp.ColumnCount
            For iI = 0 To dgvTmp.RowCount - 1
                oRow = New DataGridViewRow
                For iJ = 0 To dgvTmp.ColumnCount - 1
                    oCell = New DataGridViewTextBoxCell
                    oCell.Value = dgvTmp.Item(iJ, iI).Value
                    oRow.Cells.Add(oCell)
                Next iJ
                dgvClf_POR.Rows.Add(oRow)
            Next iI
        Catch ex As Exception

        End Try

        '-------------------------------------------------------
        dgvTmp = frmPagCom2015.dgvRes_LFE
        ' Outside the Try again, so an exception from here on ends Paint and leaves the remaining
        ' grids empty for this instance.
        dgvRes_LFE.ColumnCount = dgvTmp.ColumnCount
        For iI = 0 To dgvTmp.RowCount - 1
            oRow = New DataGridViewRow
            For iJ = 0 To dgvTmp.ColumnCount - 1
                oCell = New DataGridViewTextBoxCell
                oCell.Value = dgvTmp.Item(iJ, iI).Value
                oRow.Cells.Add(oCell)
            Next iJ
            dgvRes_LFE.Rows.Add(oRow)
        Next iI

        '*********************
        dgvTmp = frmPagCom2015.dgvPRO_LFE
        dgvPro_LFE.ColumnCount = dgvTmp.ColumnCount
        For iI = 0 To dgvTmp.RowCount - 1
            oRow = New DataGridViewRow
            For iJ = 0 To dgvTmp.ColumnCount - 1
                oCell = New DataGridViewTextBoxCell
                oCell.Value = dgvTmp.Item(iJ, iI).Value
                oRow.Cells.Add(oCell)
            Next iJ
            dgvPro_LFE.Rows.Add(oRow)
        Next iI
        '*********************
        dgvTmp = frmPagCom2015.dgvCLF_LFE
        dgvClf_LFE.ColumnCount = dgvTmp.ColumnCount
        For iI = 0 To dgvTmp.RowCount - 1
            oRow = New DataGridViewRow
            For iJ = 0 To dgvTmp.ColumnCount - 1
                oCell = New DataGridViewTextBoxCell
                oCell.Value = dgvTmp.Item(iJ, iI).Value
                oRow.Cells.Add(oCell)
            Next iJ
            dgvClf_LFE.Rows.Add(oRow)
        Next iI

        '-------------------------------------------------------
        dgvTmp = frmPagCom2015.dgvRes_CHA
        dgvRes_CHA.ColumnCount = dgvTmp.ColumnCount
        For iI = 0 To dgvTmp.RowCount - 1
            oRow = New DataGridViewRow
            For iJ = 0 To dgvTmp.ColumnCount - 1
                oCell = New DataGridViewTextBoxCell
                oCell.Value = dgvTmp.Item(iJ, iI).Value
                oRow.Cells.Add(oCell)
            Next iJ
            dgvRes_CHA.Rows.Add(oRow)
        Next iI

        '*********************
        dgvTmp = frmPagCom2015.dgvPRO_CHA
        ' The CHA, LEU and CON groups copy only their Res and PRO grids; no CLF grid is filled for
        ' them.
        dgvPro_CHA.ColumnCount = dgvTmp.ColumnCount
        For iI = 0 To dgvTmp.RowCount - 1
            oRow = New DataGridViewRow
            For iJ = 0 To dgvTmp.ColumnCount - 1
                oCell = New DataGridViewTextBoxCell
                oCell.Value = dgvTmp.Item(iJ, iI).Value
                oRow.Cells.Add(oCell)
            Next iJ
            dgvPro_CHA.Rows.Add(oRow)
        Next iI
        '*********************

        '-------------------------------------------------------
        dgvTmp = frmPagCom2015.dgvRes_LEU
        dgvRes_LEU.ColumnCount = dgvTmp.ColumnCount
        For iI = 0 To dgvTmp.RowCount - 1
            oRow = New DataGridViewRow
            For iJ = 0 To dgvTmp.ColumnCount - 1
                oCell = New DataGridViewTextBoxCell
                oCell.Value = dgvTmp.Item(iJ, iI).Value
                oRow.Cells.Add(oCell)
            Next iJ
            dgvRes_LEU.Rows.Add(oRow)
        Next iI

        '*********************
        dgvTmp = frmPagCom2015.dgvPRO_LEU
        dgvPro_LEU.ColumnCount = dgvTmp.ColumnCount
        For iI = 0 To dgvTmp.RowCount - 1
            oRow = New DataGridViewRow
            For iJ = 0 To dgvTmp.ColumnCount - 1
                oCell = New DataGridViewTextBoxCell
                oCell.Value = dgvTmp.Item(iJ, iI).Value
                oRow.Cells.Add(oCell)
            Next iJ
            dgvPro_LEU.Rows.Add(oRow)
        Next iI
        '*********************

        '-------------------------------------------------------
        dgvTmp = frmPagCom2015.dgvRES_con
        ' The source is spelled dgvRES_con, which is the same member as dgvRes_CON under
        ' case-insensitive names. This is the last Res copy before the final PRO block.
        dgvRes_CON.ColumnCount = dgvTmp.ColumnCount
        For iI = 0 To dgvTmp.RowCount - 1
            oRow = New DataGridViewRow
            For iJ = 0 To dgvTmp.ColumnCount - 1
                oCell = New DataGridViewTextBoxCell
                oCell.Value = dgvTmp.Item(iJ, iI).Value
                oRow.Cells.Add(oCell)
            Next iJ
            dgvRes_CON.Rows.Add(oRow)
        Next iI

        '*********************
        dgvTmp = frmPagCom2015.dgvPRO_CON
        dgvPro_CON.ColumnCount = dgvTmp.ColumnCount
        For iI = 0 To dgvTmp.RowCount - 1
            oRow = New DataGridViewRow
            For iJ = 0 To dgvTmp.ColumnCount - 1
                oCell = New DataGridViewTextBoxCell
                oCell.Value = dgvTmp.Item(iJ, iI).Value
                oRow.Cells.Add(oCell)
            Next iJ
            dgvPro_CON.Rows.Add(oRow)
        Next iI
        '*********************


    End Sub

    ''' <summary>
    ''' Closes only this form. The source grids on frmPagCom2015 keep their data.
    ''' </summary>
    Private Sub BtnSalir_Click(sender As Object, e As EventArgs) Handles BtnSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The only code shown that makes FramePOR visible after Load hides it, and nothing here hides
    ''' it again while the form stays open.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.FramePOR.Visible = True
    End Sub
End Class

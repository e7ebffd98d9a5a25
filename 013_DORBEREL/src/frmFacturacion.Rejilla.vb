' Drives the billing grid dgvFac. Picking a mode in cbFacturacion fills cbTiposFAC with sub-types
' and stores the mode in iOpcion_Facturacion, and those two values then steer cell colouring,
' header scrolling and the Excel export. Cell formatting flags rows by reading status columns for
' each sub-type. Excel_Facturacion_Servicios writes grid rows from row 1 onward into a worksheet
' between the Excel_Comenzar and Excel_Terminar calls, and marks subtotal rows.
Imports System.Math
Imports System.Data.OleDb

Imports ADODB
Partial Public Class frmFacturacion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This runs for each cell as it is formatted, so these checks repeat per row. It reads both
    ''' iOpcion_Facturacion and the indice of the selected sub-type, which
    ''' cbFacturacion_SelectedIndexChanged sets.
    ''' </summary>
    Private Sub dgvFac_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvFac.CellFormatting
        Select Case iOpcion_Facturacion
            Case 4
                Select Case cbTiposFAC.SelectedItem.indice
                    Case 202
                        ' For sub-type 202, a "*" in column 15 puts the checked image into column
                        ' 5.
                        If dgvFac.Item(15, e.RowIndex).Value = "*" Then
                            dgvFac.Item(5, e.RowIndex).Value = PictureBoxChecked.Image
                        End If
                    Case 201, 206, 205
                        'importe a pagar
                        If dgvFac.Item(4, e.RowIndex).Value = "NO PAGAR" Then
                            dgvFac.Item(0, e.RowIndex).Style.ForeColor = Color.Blue
                            dgvFac.Item(4, e.RowIndex).Style.ForeColor = Color.Blue
                        End If
                        ' A blank column 4 turns the row's text red, except on row 0, which these
                        ' checks and the export both leave aside.
                        If Trim(dgvFac.Item(4, e.RowIndex).Value) = "" Then
                            If e.RowIndex <> 0 Then
                                dgvFac.Item(0, e.RowIndex).Style.ForeColor = Color.Red
                                dgvFac.Item(4, e.RowIndex).Style.ForeColor = Color.Red
                            End If
                        End If

                    Case 190
                        If e.RowIndex > 0 Then
                            If Trim(dgvFac.Item(30, e.RowIndex).Value) = "" Then
                                dgvFac.Item(30, e.RowIndex).Style.BackColor = Color.Red
                            End If
                            ' Column 14 counts as empty when it is blank, "0" or "00000". For
                            ' example, "00000" gives it a red background.
                            If Trim(dgvFac.Item(14, e.RowIndex).Value) = "" Or Trim(dgvFac.Item(14, e.RowIndex).Value) = "0" Or Trim(dgvFac.Item(14, e.RowIndex).Value) = "00000" Then
                                dgvFac.Item(14, e.RowIndex).Style.BackColor = Color.Red
                            End If
                            ' These three tests share one outcome: a blank or "." in column 31, 32
                            ' or 33 shades column 0, and one match is enough.
                            If Trim(dgvFac.Item(31, e.RowIndex).Value) = "" Or Trim(dgvFac.Item(31, e.RowIndex).Value) = "." Then

                                dgvFac.Item(0, e.RowIndex).Style.BackColor = Color.WhiteSmoke

                            End If
                            If Trim(dgvFac.Item(32, e.RowIndex).Value) = "" Or Trim(dgvFac.Item(32, e.RowIndex).Value) = "." Then

                                dgvFac.Item(0, e.RowIndex).Style.BackColor = Color.WhiteSmoke

                            End If
                            If Trim(dgvFac.Item(33, e.RowIndex).Value) = "" Or Trim(dgvFac.Item(33, e.RowIndex).Value) = "." Then

                                dgvFac.Item(0, e.RowIndex).Style.BackColor = Color.WhiteSmoke

                            End If

                        End If

                    Case 5, 6


                End Select


            Case 5 'FACTURACION DE SERVICIOS DE CLIENTES
                Select Case cbTiposFAC.SelectedItem.indice
                    Case 1

                    Case 2

                End Select

        End Select
    End Sub

    Private Sub dgvFac_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgvFac.CellPainting

    End Sub

    Private Sub cbFacturacion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFacturacion.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is selected, and exiting here avoids reading indice
        ' from no item.
        If cbFacturacion.SelectedIndex < 0 Then Exit Sub
        ' Clearing first keeps sub-types from an earlier mode from piling up in the list.
        cbTiposFAC.Items.Clear()

        ' The mode is kept for the formatting and export code, which branch on it.
        iOpcion_Facturacion = cbFacturacion.SelectedItem.indice
        Select Case cbFacturacion.SelectedItem.indice
            Case 5  'Facturación de servicios de clientes
                cbTiposFAC.Items.Add(New addLista("Facturación", 1, 0))
                cbTiposFAC.Items.Add(New addLista("Productos", 2, 0))
                cbTiposFAC.SelectedIndex = 0
            Case 4  'Facturación de servicios de colaboradores
                cbTiposFAC.Items.Add(New addLista("Facturación Servicios", 202, 0))
                cbTiposFAC.Items.Add(New addLista("Facturación Resumida", 201, 0))
                cbTiposFAC.Items.Add(New addLista("Facturación BANKINTER", 206, 0))
                cbTiposFAC.Items.Add(New addLista("Facturación por Meses", 205, 0))
                cbTiposFAC.Items.Add(New addLista("IRPF Modelo 190", 190, 0))
                ' For collaborators, the second entry (201) is preselected, not the first.
                cbTiposFAC.SelectedIndex = 1
                cbTiposFAC.Enabled = True
        End Select

        ' Every mode change disables the three output buttons. Nothing in this code enables them
        ' again.
        btn_Excel.Enabled = False
        btn_Cartas.Enabled = False
        btn_modelo190.Enabled = False

    End Sub

    Private Sub cbFacturacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbFacturacion.Click

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The month text gets day 01 prepended and dashes turned into slashes. It is then parsed
        ' with the current culture's short date pattern ("d" with no provider), so the day-month
        ' order must match that culture.
        Dim FechaDesde As Date = Date.ParseExact(Replace("01/" & txt_FechaDesde.Text, "-", "/"), "d", Nothing)
        ' Day 28 exists in every month, so the end month always parses.
        Dim FechaHasta As Date = Date.ParseExact(Replace("28/" & txt_FechaHasta.Text, "-", "/"), "d", Nothing)
        Dim NumeroMeses As Long
        ' DateDiff counts month boundaries, so the +1 below makes the count inclusive. For
        ' example, months 1 to 3 give 2 + 1 = 3. That figure is shown next to the count from
        ' Rellenar_Array_Facturacion_Meses.
        NumeroMeses = DateDiff(DateInterval.Month, FechaDesde, FechaHasta)
        MsgBox("numero de meses = " & Trim(NumeroMeses + 1))
        NumeroMeses = Rellenar_Array_Facturacion_Meses()
        MsgBox("numero de meses = " & Trim(NumeroMeses))


    End Sub

    Private Sub dgvFac_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles dgvFac.Scroll
        Select Case cbTiposFAC.SelectedItem.indice
            Case 205
                ' Sub-type 205 has a separate header grid, dgvFacCAB. Copying the horizontal
                ' offset keeps its columns lined up with the data.
                If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then dgvFacCAB.HorizontalScrollingOffset = e.NewValue
        End Select
    End Sub

    Public Sub Excel_Facturacion_Servicios(ByVal FicheroExcel As String)
        Dim ccs As Integer
        Dim totales As Short
        Dim x1, y1, x2, y2, columnasExcel As Short
        Dim destinoCelda, Literal As String

        Call Excel_Comenzar()
        ' ccs is the worksheet row being written. Headers go on row 3, and row 1 takes the title.
        ccs = 3
        columnasExcel = 1
        For x1 = 0 To 4
            If dgvFac.Columns(x1).Visible = True Then
                ' With columnasExcel = 1, grid column x1 lands in sheet column x1 + 1. A hidden
                ' column leaves its sheet column empty and does not shift the others.
                xlsExcel.Range(T_LETRAS(x1 + columnasExcel) + Trim(ccs)).Select()
                xlsExcel.ActiveCell.FormulaR1C1 = Trim(dgvFac.Columns(x1).HeaderText)
            End If
        Next
        ccs = ccs + 1
        ' totales holds the first row of the current block, which is framed when its subtotal row
        ' arrives.
        totales = ccs

        For x2 = 1 To dgvFac.RowCount - 1
            For y2 = 0 To 4
                If dgvFac.Columns(y2).Visible = True Then
                    xlsExcel.Range(T_LETRAS(y2 + columnasExcel) + Trim(ccs)).Select()
                    xlsExcel.ActiveCell.FormulaR1C1 = Trim(dgvFac.Item(y2, x2).Value)
                End If

            Next

            ' A blank column 3 marks a subtotal row. Its amount cell is bolded and shaded, the
            ' block from totales down to here is framed, and one row is left as a gap. For
            ' example, a subtotal on row 10 makes ccs 11 and totales 12, and the loop then moves
            ' ccs to 12.
            If Trim(dgvFac.Item(3, x2).Value) = "" Then
                destinoCelda = T_LETRAS(4 + columnasExcel) + Trim(ccs)
                Call Excel_Tipo_Letra_Celdas(destinoCelda, -1, True, 2, "")
                Call Excel_Color_Fondo(destinoCelda, 23)
                destinoCelda = "A" + Trim(totales) + ":" + T_LETRAS(4 + columnasExcel) + Trim(ccs)
                Call Excel_Poner_Marcos_Celdas(destinoCelda, 23, 34)
                ccs = ccs + 1
                totales = ccs + 1
            Else
                ' On other rows, a blank column 15 sends the amount cell through the same font
                ' call, with 15 in place of 2.
                If Trim(dgvFac.Item(15, x2).Value) = "" Then
                    destinoCelda = T_LETRAS(4 + columnasExcel) + Trim(ccs)
                    xlsExcel.Range(T_LETRAS(4 + columnasExcel) + Trim(ccs)).Select()
                    Call Excel_Tipo_Letra_Celdas(destinoCelda, -1, True, 15, "")
                End If
            End If
            ccs = ccs + 1
        Next

        Call Excel_Ajustar_Tamaño_Celdas("A:" + T_LETRAS(4 + columnasExcel))

        Select Case iOpcion_Facturacion
            Case 4

            Case 5 'FACTURACION DE SERVICIOS DE CLIENTES
                Select Case cbTiposFAC.SelectedItem.indice
                    Case 2 'productos
                        ' For client products, the header row and data rows 4 to ccs-1 are framed.
                        ' Columns B:C are then deleted with the shift-left constant -4159, so the
                        ' later columns move left.
                        Call Excel_Poner_Marcos_Celdas("A3:" + T_LETRAS(4 + columnasExcel) + "3", 23, 34)
                        Call Excel_Poner_Marcos_Celdas("A4:" + T_LETRAS(4 + columnasExcel) + Trim(ccs - 1), 23, 34)
                        xlsExcel.Columns("B:C").Select()
                        xlsExcel.Selection.Delete(Shift:=-4159)
                End Select
        End Select

        Select Case iOpcion_Facturacion
            Case 4
                xlsExcel.Cells(1, 1) = "Lumaro - FACTURACIÓN DE SERVICIOS DE COLABORADORES"
            Case 5
                xlsExcel.Cells(1, 1) = "Lumaro - FACTURACIÓN DE SERVICIOS DE CLIENTES"
        End Select

        Call Excel_Tipo_Letra_Celdas("A1", 12, True, -4105, "")

        ' Called last, once every cell write is done, with the target file name.
        Call Excel_Terminar(FicheroExcel)
    End Sub

End Class

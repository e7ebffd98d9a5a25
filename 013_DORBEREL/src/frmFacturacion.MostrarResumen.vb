' Fills the billing grid dgvFac with one row per collaborator plus a totals row, shaped by the
' billing type chosen in cbTiposFAC (indice 190, 201, 205 or 206). Each summary method first
' resets the form-level running totals and per-month arrays, then walks the collaborator arrays
' and passes each selected entry to a detail method. The detail method adds a grid row and adds
' into those totals. The status bar, the sort and the totals row are written only after every
' detail call has run, because they read the finished totals. Type 205 adds four per-month columns
' from column 11 on, and type 206 hides columns 5 and 6.
Partial Public Class frmFacturacion
    Inherits System.Windows.Forms.Form

#Region "Mostrar"

    ''' <summary>
    ''' Uses datos_Facturacion_GRAL and datos_Facturacion_FAC with the same index for one
    ''' collaborator, and iNroMeses as the count of per-month columns used by type 205.
    ''' </summary>
    Public Sub Mostrar_Facturacion_Colaboradores_Resumen(ByVal iNroMeses As Short)
        Dim bSiCobrar As Boolean
        Dim iPeriodoInicial As Short
        Dim iPeriodoFinal As Short

        Dim Incluir As Boolean = True

        Dim iFila As Integer

        ' ReDim without Preserve zeroes the arrays and gives indexes 0 to iNroMeses. Months use 1
        ' to iNroMeses; the detail method also adds cross-month base and gastos into index 0.
        ReDim T_iTotalBase(iNroMeses)
        ReDim T_iTotalIRPF(iNroMeses)
        ReDim T_iTotalGastos(iNroMeses)
        ReDim T_iTotalPagar(iNroMeses)

        ' These are reset here because the detail method only ever adds to them, so a second call
        ' would otherwise double the figures.
        iTotalNoPagar = 0
        iTotalBase = 0
        iTotalIRPF = 0
        iTotalGastos = 0
        iTotalPagar = 0


        dgvFac.Rows.Clear()
        ' Row 0 is kept for the grand totals. It is taken out for the sort and put back first
        ' (Mono sorts empty cells last). Written earlier, "TOTAL" would sort among the names.
        dgvFac.Rows.Add()

        ' On the two-dimensional FAC array, UBound returns the upper bound of the first dimension,
        ' so iFila runs over collaborators from 1 and index 0 is never shown.
        For iFila = 1 To UBound(datos_Facturacion_FAC)
            If datos_Facturacion_GRAL(iFila).idColab <> 0 Then
                ' An entry passes when NoPagar or SiPagar is True; entries with both flags False
                ' get no row.
                If Not ((datos_Facturacion_GRAL(iFila).NoPagar = False) And datos_Facturacion_GRAL(iFila).SiPagar = False) Then

                    bSiCobrar = False
                    ' Sets the period range for this entry: period 0 makes a "NO PAGAR" row and
                    ' period 1 a row with bank data and amounts.
                    Select Case cbTiposFAC.SelectedItem.indice
                        ' FACTURACIÓN MENSUAL
                        Case 190
                            '1.- Si el mes a cobrar pendiente viene como pendiente de cobro, se pone que no se va a cobrar
                            ' Los meses a NO pagar, se verán por encima en la rejilla el resto del año

                            If datos_Facturacion_GRAL(iFila).SiPagar Then
                                ' For monthly billing only SiPagar entries get a row; an entry
                                ' flagged only NoPagar leaves bSiCobrar False and is skipped.
                                bSiCobrar = True
                                iPeriodoInicial = 1
                                iPeriodoFinal = 1
                            End If

                            ' FACTURACIÓN ANUAL, BIENIO, TRIENIO
                        Case 201, 206, 205

                            ' Incluir is never changed in this method, so "Case Incluir" matches
                            ' True. An entry with SiPagar False still gets a row, with period 0.
                            Select Case datos_Facturacion_GRAL(iFila).SiPagar
                                Case False
                                    iPeriodoInicial = 0
                                    iPeriodoFinal = 0
                                    bSiCobrar = True
                                Case Incluir
                                    iPeriodoInicial = 1
                                    iPeriodoFinal = 1
                                    bSiCobrar = True
                                    Exit Select
                                Case Else

                            End Select
                    End Select

                    ' Start and end are always equal here, so the loop calls the detail method
                    ' once per selected entry.
                    If bSiCobrar Then
                        '2.- Recuperamos los meses, (si es bieno o doble) pagados o no pagados que todavía están pendientes de facturar.
                        For iMes1 As Short = iPeriodoInicial To iPeriodoFinal
                            Mostrar_Facturacion_Colaboradores_Resumen_Detalle(iFila, iMes1, iNroMeses)
                        Next
                    End If
                End If
            End If
        Next

        ' Trim on a number returns its text with default formatting, unlike the two-decimal format
        ' used in the grid.
        StatusStrip_BASE.Text = "Base: " & Trim(iTotalBase)
        StatusStrip_IRPF.Text = "IRPF: " & Trim(iTotalIRPF)
        StatusStrip_GASTOS.Text = "Gastos: " & Trim(iTotalGastos)
        StatusStrip_PAGAR.Text = "A Pagar: " & Trim(iTotalPagar)
        ' This count leaves out the totals row at index 0 and every "NO PAGAR" row.
        StatusStrip_COL.Text = "Colaboradores: " & Trim(dgvFac.RowCount - 1 - iTotalNoPagar)
        ' iTotalNoPagar counts the period-0 rows added by the detail method.
        StatusStrip_NO.Text = "No Cobran: " & Trim(iTotalNoPagar)

        ' ordenamos por la cuenta
        dgvFac.Rows.RemoveAt(0)
        ' Sorts ascending on column 0, which holds the collaborator name, so rows end up
        ' alphabetical.
        dgvFac.Sort(dgvFac.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        ' Inserts one empty row at the top to hold the totals after the sort.
        dgvFac.Rows.Insert(0, 1)

        ' totales
        dgvFac.Item(0, 0).Value = "TOTAL"
        ' Columns 7 to 10 match the detail row layout: base, IRPF, gastos and amount to pay.
        dgvFac.Item(7, 0).Value = String.Format("{0:0.00}", iTotalBase)
        dgvFac.Item(8, 0).Value = String.Format("{0:0.00}", iTotalIRPF)
        dgvFac.Item(9, 0).Value = String.Format("{0:0.00}", iTotalGastos)
        dgvFac.Item(10, 0).Value = String.Format("{0:0.00}", iTotalPagar)
        ' iFila is reused here as a column index, so that columns 0 to 10 of the totals row get
        ' the highlight style.
        For iFila = 0 To 10
            dgvFac.Item(iFila, 0).Style.BackColor = Color.CornflowerBlue
            dgvFac.Item(iFila, 0).Style.ForeColor = Color.White
            dgvFac.Item(iFila, 0).Style.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        Next

        With dgvFac
            Select Case cbTiposFAC.SelectedItem.indice
                Case 205
                    ' Uses the detail method's layout of four columns per month, with month m
                    ' starting at 11 + 4(m-1). For example, iNroMeses = 3 fills columns 11 to 22
                    ' with base, IRPF, gastos and to-pay for each month.
                    iFila = 11
                    For iMes1 As Integer = 1 To iNroMeses
                        ' Base
                        .Item(iFila, 0).Value = String.Format("{0:0.00}", T_iTotalBase(iMes1))
                        .Item(iFila, 0).Style.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
                        iFila = iFila + 1
                        ' IRPF
                        .Item(iFila, 0).Value = String.Format("{0:0.00}", T_iTotalIRPF(iMes1))
                        .Item(iFila, 0).Style.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
                        iFila = iFila + 1
                        ' Gastos
                        .Item(iFila, 0).Value = String.Format("{0:0.00}", T_iTotalGastos(iMes1))
                        .Item(iFila, 0).Style.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
                        iFila = iFila + 1
                        ' Total pagar
                        .Item(iFila, 0).Value = String.Format("{0:0.00}", T_iTotalPagar(iMes1))
                        .Item(iFila, 0).Style.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
                        iFila = iFila + 1

                    Next
            End Select

            Select Case cbTiposFAC.SelectedItem.indice
                Case 206
                    ' For type 206 the IBAN and BIC columns filled by the detail method are
                    ' hidden.
                    dgvFac.Columns(5).Visible = False
                    dgvFac.Columns(6).Visible = False
            End Select

        End With

        ' Clearing the selection stops the first cell, which is the TOTAL row, from showing as
        ' selected.
        dgvFac.ClearSelection()
    End Sub

    ''' <summary>
    ''' Builds the same grid and totals from datos_Facturacion_FAC_2013, choosing entries by account
    ''' text instead of the NoPagar/SiPagar flags, and hands each one to
    ''' Mostrar_Facturacion_Colaboradores_Resumen_Detalle_2013 with no period argument.
    ''' </summary>
    Public Sub Mostrar_Facturacion_Colaboradores_Resumen_2013(ByVal iNroMeses As Short)

        Dim Incluir As Boolean = True
        Dim iFila As Integer

        ReDim T_iTotalBase(iNroMeses)
        ReDim T_iTotalIRPF(iNroMeses)
        ReDim T_iTotalGastos(iNroMeses)
        ReDim T_iTotalPagar(iNroMeses)

        iTotalNoPagar = 0
        iTotalBase = 0
        iTotalIRPF = 0
        iTotalGastos = 0
        iTotalPagar = 0

        dgvFac.Rows.Clear()
        dgvFac.Rows.Add()

        For iFila = 1 To UBound(datos_Facturacion_FAC_2013)
            ' Incluir is reset for each entry, so an entry is shown only if one of the cases below
            ' sets it.
            Incluir = False
            If datos_Facturacion_GRAL(iFila).idColab <> 0 Then
                Select Case cbTiposFAC.SelectedItem.indice
                    Case 201, 206, 205
                        Incluir = True
                    Case 190
                        ' For monthly billing, entries whose trimmed Cuenta is exactly "NO PAGAR"
                        ' are left out; the other types include every entry with a non-zero
                        ' idColab.
                        If Not Trim(datos_Facturacion_GRAL(iFila).Cuenta) = "NO PAGAR" Then
                            Incluir = True
                        End If
                End Select
            End If
            If Incluir Then
                Mostrar_Facturacion_Colaboradores_Resumen_Detalle_2013(iFila, iNroMeses)
            End If
        Next

        StatusStrip_BASE.Text = "Base: " & Trim(iTotalBase)
        StatusStrip_IRPF.Text = "IRPF: " & Trim(iTotalIRPF)
        StatusStrip_GASTOS.Text = "Gastos: " & Trim(iTotalGastos)
        StatusStrip_PAGAR.Text = "A Pagar: " & Trim(iTotalPagar)
        ' Here the count is the full RowCount, with nothing subtracted for row 0 or for no-pay
        ' entries.
        StatusStrip_COL.Text = "Colaboradores: " & Trim(dgvFac.RowCount)
        StatusStrip_NO.Text = "No Cobran: " & Trim(iTotalNoPagar)

        ' ordenamos por la cuenta
        dgvFac.Sort(dgvFac.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

        ' totales
        dgvFac.Item(0, 0).Value = "TOTAL"
        ' The totals columns 7 to 10 and the style loop follow the same layout as the first
        ' summary method.
        dgvFac.Item(7, 0).Value = String.Format("{0:0.00}", iTotalBase)
        dgvFac.Item(8, 0).Value = String.Format("{0:0.00}", iTotalIRPF)
        dgvFac.Item(9, 0).Value = String.Format("{0:0.00}", iTotalGastos)
        dgvFac.Item(10, 0).Value = String.Format("{0:0.00}", iTotalPagar)
        For iFila = 0 To 10
            dgvFac.Item(iFila, 0).Style.BackColor = Color.CornflowerBlue
            dgvFac.Item(iFila, 0).Style.ForeColor = Color.White
            dgvFac.Item(iFila, 0).Style.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        Next

        With dgvFac
            Select Case cbTiposFAC.SelectedItem.indice
                Case 205
                    ' Per-month totals use the four-columns-per-month layout from column 11, as in
                    ' the first summary method.
                    iFila = 11
                    For iMes1 As Integer = 1 To iNroMeses
                        ' Base
                        .Item(iFila, 0).Value = String.Format("{0:0.00}", T_iTotalBase(iMes1))
                        .Item(iFila, 0).Style.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
                        iFila = iFila + 1
                        ' IRPF
                        .Item(iFila, 0).Value = String.Format("{0:0.00}", T_iTotalIRPF(iMes1))
                        .Item(iFila, 0).Style.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
                        iFila = iFila + 1
                        ' Gastos
                        .Item(iFila, 0).Value = String.Format("{0:0.00}", T_iTotalGastos(iMes1))
                        .Item(iFila, 0).Style.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
                        iFila = iFila + 1
                        ' Total pagar
                        .Item(iFila, 0).Value = String.Format("{0:0.00}", T_iTotalPagar(iMes1))
                        .Item(iFila, 0).Style.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
                        iFila = iFila + 1

                    Next
            End Select

            Select Case cbTiposFAC.SelectedItem.indice
                Case 206
                    dgvFac.Columns(5).Visible = False
                    dgvFac.Columns(6).Visible = False
            End Select

        End With

        dgvFac.ClearSelection()
    End Sub

    ''' <summary>
    ''' Adds one grid row for collaborator i. Period j is 0 for a row that only shows "NO PAGAR", or
    ''' 1 for a full row with bank details and amounts, which are also added into the form totals.
    ''' </summary>
    Public Sub Mostrar_Facturacion_Colaboradores_Resumen_Detalle(ByVal i As Integer, ByVal j As Short, ByVal iNroMeses As Short)
        Dim iColumna As Short

        Dim iIRPF As Decimal
        Dim iAPagar As Decimal

        Dim iMes As Integer

        Dim iIRPF_ENT As Integer
        Dim cIRPF As String

        ' The new row is always the last one, so RowCount - 1 addresses it in every write below.
        dgvFac.Rows.Add()

        dgvFac.Item(0, dgvFac.RowCount - 1).Value = datos_Facturacion_GRAL(i).nbColab

        Select Case j
            Case 0
                ' Counted for the "No Cobran" status text, and subtracted from the collaborator
                ' count in the first summary method.
                iTotalNoPagar = iTotalNoPagar + 1
                dgvFac.Item(4, dgvFac.RowCount - 1).Value = "NO PAGAR"
                Exit Select

            Case 1
                ' Mid is 1-based. The account is cut into characters 1-4, 6-9, 11-12 and 14 to the
                ' end, so the characters at positions 5, 10 and 13 are dropped as separators.
                dgvFac.Item(1, dgvFac.RowCount - 1).Value = Mid(datos_Facturacion_GRAL(i).Cuenta, 1, 4)
                dgvFac.Item(2, dgvFac.RowCount - 1).Value = Mid(datos_Facturacion_GRAL(i).Cuenta, 6, 4)
                dgvFac.Item(3, dgvFac.RowCount - 1).Value = Mid(datos_Facturacion_GRAL(i).Cuenta, 11, 2)
                dgvFac.Item(4, dgvFac.RowCount - 1).Value = Mid(datos_Facturacion_GRAL(i).Cuenta, 14)

                dgvFac.Item(5, dgvFac.RowCount - 1).Value = ""
                dgvFac.Item(5, dgvFac.RowCount - 1).Value = Trim(datos_Facturacion_GRAL(i).IBAN)
                dgvFac.Item(6, dgvFac.RowCount - 1).Value = Trim(datos_Facturacion_GRAL(i).BIC_SWIFT)

                ' Amounts are written and totalled only when the base is positive. Otherwise the
                ' row keeps its name and bank data, and its amount cells stay empty.
                If datos_Facturacion_FAC(i, j).ImporteColab > 0 Then


                    dgvFac.Item(7, dgvFac.RowCount - 1).Value = String.Format("{0:0.00}", datos_Facturacion_FAC(i, j).ImporteColab)

                    iIRPF = datos_Facturacion_FAC(i, j).ImporteIRPF
                    dgvFac.Item(8, dgvFac.RowCount - 1).Value = String.Format("{0:0.00}", iIRPF)
                    ' Turns the formatted IRPF into whole cents. For example, 75 formats as
                    ' "75.00" or "75,00" depending on culture, and stripping dots and commas gives
                    ' "7500" either way. The "0.00" format emits no group separators, so no digits
                    ' are lost. Column 20 keeps this cents text.
                    cIRPF = Replace(dgvFac.Item(8, dgvFac.RowCount - 1).Value, ".", "")
                    cIRPF = Replace(cIRPF, ",", "")
                    iIRPF_ENT = Trim(cIRPF)
                    dgvFac.Item(20, dgvFac.RowCount - 1).Value = cIRPF
                    If datos_Facturacion_FAC(i, j).ImporteKms > 0 Then
                        dgvFac.Item(9, dgvFac.RowCount - 1).Value = String.Format("{0:0.00}", datos_Facturacion_FAC(i, j).ImporteKms)
                    End If

                    ' Uses the cents value divided by 100, so IRPF is rounded to two decimals. For
                    ' example, base 500, IRPF 75 ("7500" → 75) and kms 20 give 445.00.
                    iAPagar = datos_Facturacion_FAC(i, j).ImporteColab - iIRPF_ENT / 100 + datos_Facturacion_FAC(i, j).ImporteKms

                    dgvFac.Item(10, dgvFac.RowCount - 1).Value = String.Format("{0:0.00}", iAPagar)

                    iTotalBase = iTotalBase + datos_Facturacion_FAC(i, j).ImporteColab
                    ' The IRPF total adds the same rounded value used in the row, so it matches
                    ' the sum of column 8.
                    iTotalIRPF = iTotalIRPF + iIRPF_ENT / 100
                    iTotalGastos = iTotalGastos + datos_Facturacion_FAC(i, j).ImporteKms

                    iTotalPagar = iTotalPagar + iAPagar
                End If


                Select Case cbTiposFAC.SelectedItem.indice
                    Case 205 ' trienio
                        ' Each month takes four columns (base, IRPF, kms, to pay). The running
                        ' column index therefore has to advance by exactly four per month.
                        If datos_Facturacion_FAC(i, j).ImporteColab > 0 Then
                            iColumna = 11
                            For iMes = 1 To iNroMeses
                                If datos_Facturacion_FAC(i, j).ImporteColab_Mes(iMes) > 0 Then
                                    dgvFac.Item(iColumna, dgvFac.RowCount - 1).Value = String.Format("{0:0.00}", datos_Facturacion_FAC(i, j).ImporteColab_Mes(iMes))
                                    iColumna = iColumna + 1

                                    iIRPF = datos_Facturacion_FAC(i, j).ImporteIRPF_Mes(iMes)

                                    dgvFac.Item(iColumna, dgvFac.RowCount - 1).Value = String.Format("{0:0.00}", iIRPF)
                                    iColumna = iColumna + 1
                                    ' The kms cell is left empty when zero, but the column index
                                    ' still advances so the to-pay cell lands in the right place.
                                    If datos_Facturacion_FAC(i, j).ImporteKms_Mes(iMes) > 0 Then
                                        dgvFac.Item(iColumna, dgvFac.RowCount - 1).Value = String.Format("{0:0.00}", datos_Facturacion_FAC(i, j).ImporteKms_Mes(iMes))
                                    End If
                                    iColumna = iColumna + 1

                                    ' Unlike the whole-row figure, the monthly IRPF is used as
                                    ' stored, without rounding it to cents first.
                                    iAPagar = datos_Facturacion_FAC(i, j).ImporteColab_Mes(iMes) - iIRPF + datos_Facturacion_FAC(i, j).ImporteKms_Mes(iMes)

                                    dgvFac.Item(iColumna, dgvFac.RowCount - 1).Value = String.Format("{0:0.00}", iAPagar)

                                    T_iTotalBase(iMes) = T_iTotalBase(iMes) + datos_Facturacion_FAC(i, j).ImporteColab_Mes(iMes)
                                    T_iTotalIRPF(iMes) = T_iTotalIRPF(iMes) + iIRPF
                                    T_iTotalGastos(iMes) = T_iTotalGastos(iMes) + datos_Facturacion_FAC(i, j).ImporteKms_Mes(iMes)
                                    T_iTotalPagar(iMes) = T_iTotalPagar(iMes) + iAPagar

                                    iColumna = iColumna + 1

                                    ' Index 0 of the per-month arrays collects base and gastos
                                    ' across all months; IRPF and to-pay are not added there.
                                    T_iTotalBase(0) = T_iTotalBase(0) + datos_Facturacion_FAC(i, j).ImporteColab_Mes(iMes)
                                    T_iTotalGastos(0) = T_iTotalGastos(0) + datos_Facturacion_FAC(i, j).ImporteKms_Mes(iMes)
                                Else
                                    ' A month with no base is skipped as a block of four columns,
                                    ' so later months stay aligned. For example, an empty month 1
                                    ' still leaves month 2 starting at column 15.
                                    iColumna = iColumna + 4
                                End If
                            Next
                        End If
                    Case Else
                        ' For all types except 205, column 16 keeps idColab and columns 11 to 15
                        ' hold text and address instead of monthly amounts.
                        dgvFac.Item(16, dgvFac.RowCount - 1).Value = datos_Facturacion_GRAL(i).idColab

                        Select Case cbTiposFAC.SelectedItem.indice
                            Case 201, 206, 205

                                ' The month name comes from T_MESES, indexed by the first two
                                ' characters of txt_FechaDesde converted with CShort. If those
                                ' characters are not numeric, the conversion throws.
                                dgvFac.Item(11, dgvFac.RowCount - 1).Value = "Elvitra. Crónicas del mes de " + T_MESES(CShort(Mid(txt_FechaDesde.Text, 1, 2)))

                                dgvFac.Item(30, dgvFac.RowCount - 1).Value = Trim(datos_Facturacion_GRAL(i).NIF)
                            Case 190
                                ' Monthly billing also stores the name parts in columns 31 to 33,
                                ' next to the NIF.
                                dgvFac.Item(30, dgvFac.RowCount - 1).Value = Trim(datos_Facturacion_GRAL(i).NIF)
                                dgvFac.Item(31, dgvFac.RowCount - 1).Value = datos_Facturacion_GRAL(i).Nombre
                                dgvFac.Item(32, dgvFac.RowCount - 1).Value = datos_Facturacion_GRAL(i).Apellido1
                                dgvFac.Item(33, dgvFac.RowCount - 1).Value = datos_Facturacion_GRAL(i).Apellido2
                        End Select

                        ' Address fields go to columns 12 to 15 for every type handled in this
                        ' branch.
                        dgvFac.Item(12, dgvFac.RowCount - 1).Value = Trim(datos_Facturacion_GRAL(i).Direccion)
                        dgvFac.Item(13, dgvFac.RowCount - 1).Value = Trim(datos_Facturacion_GRAL(i).Localidad)
                        dgvFac.Item(14, dgvFac.RowCount - 1).Value = Trim(datos_Facturacion_GRAL(i).CP)
                        dgvFac.Item(15, dgvFac.RowCount - 1).Value = Trim(datos_Facturacion_GRAL(i).Provincia)
                End Select

                Exit Select
        End Select

    End Sub
#End Region

End Class

' Builds collaborator payment summaries for the invoicing form, in two separate steps. The
' accumulation routine reads paid planning rows for the selected payment period and groups them by
' payer, date, competition and calendar. It counts at most one row per group whose price matches a
' fresh lookup, and adds fees, mileage and withholding into per-collaborator totals and monthly
' slots. The display routine writes one grid row per collaborator from datos_Facturacion_GRAL and
' datos_Facturacion_FAC_2013, adding to the shared running totals as it goes. The totals should be
' reset by the caller before a new run, because both routines only ever add to them.
Imports ADODB

Partial Public Class frmFacturacion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds one grid row for collaborator i and adds its amounts to the form-level totals.
    ''' iNroMeses is the number of month slots to expand when the detailed report type is selected.
    ''' </summary>
    Public Sub Mostrar_Facturacion_Colaboradores_Resumen_Detalle_2013(i As Integer _
                                                                    , iNroMeses As Short)
        Dim j As Short
        Dim iColum As Short
        Dim decImporteIrpf_Encia As Decimal
        Dim decImportePorPagar As Decimal
        Dim iValorIrpf As Integer
        Dim sValorIrpf As String
        Dim mesAux As Integer

        dgvFac.Rows.Add()
        dgvFac.Item(0, dgvFac.RowCount - 1).Value = datos_Facturacion_GRAL(i).nbColab
        ' Unpayable collaborators only get counted and labelled; no amounts, bank data or totals
        ' are touched for them.
        If Trim(datos_Facturacion_GRAL(i).Cuenta) = "NO PAGAR" Then
            iTotalNoPagar += 1
            dgvFac.Item(4, dgvFac.RowCount - 1).Value = datos_Facturacion_GRAL(i).Cuenta

        Else

            ' Splits the formatted account by fixed positions and skips the separator characters
            ' at positions 5, 10 and 13; for example, "1111-2222-33-4444444444" yields "1111",
            ' "2222", "33" and "4444444444".
            dgvFac.Item(1, dgvFac.RowCount - 1).Value = Mid(datos_Facturacion_GRAL(i).Cuenta, 1, 4)
            dgvFac.Item(2, dgvFac.RowCount - 1).Value = Mid(datos_Facturacion_GRAL(i).Cuenta, 6, 4)
            dgvFac.Item(3, dgvFac.RowCount - 1).Value = Mid(datos_Facturacion_GRAL(i).Cuenta, 11, 2)
            dgvFac.Item(4, dgvFac.RowCount - 1).Value = Mid(datos_Facturacion_GRAL(i).Cuenta, 14)

            dgvFac.Item(5, dgvFac.RowCount - 1).Value = ""
            ' Regroups the IBAN into blocks of four, each preceded by a space, so the resulting
            ' cell starts with a blank; a 24-character IBAN gives six blocks.
            For j = 1 To Len(Trim(datos_Facturacion_GRAL(i).IBAN)) Step 4
                dgvFac.Item(5, dgvFac.RowCount - 1).Value = dgvFac.Item(5, dgvFac.RowCount - 1).Value + " " + Mid(datos_Facturacion_GRAL(i).IBAN, j, 4)
            Next j

            dgvFac.Item(6, dgvFac.RowCount - 1).Value = Trim(datos_Facturacion_GRAL(i).BIC_SWIFT)

            If datos_Facturacion_FAC_2013(i).ImporteColab > 0 Then
                dgvFac.Item(7, dgvFac.RowCount - 1).Value = String.Format("{0:0.00}", datos_Facturacion_FAC_2013(i).ImporteColab)
                ' Withholding here is a fixed 15% of the base, whatever percentage was stored per
                ' row during accumulation.
                decImporteIrpf_Encia = (datos_Facturacion_FAC_2013(i).ImporteColab * 15) / 100
                dgvFac.Item(8, dgvFac.RowCount - 1).Value = String.Format("{0:0.00}", decImporteIrpf_Encia)

                ' Removes both possible decimal separators from the two-decimal text so the value
                ' becomes whole cents; for example, a base of 100.50 gives 15.075, shown as
                ' "15.08", giving "1508". Column 20 receives that digit string.
                sValorIrpf = Replace(dgvFac.Item(8, dgvFac.RowCount - 1).Value, ".", "")
                sValorIrpf = Replace(sValorIrpf, ",", "")
                iValorIrpf = Trim(sValorIrpf)

                dgvFac.Item(20, dgvFac.RowCount - 1).Value = sValorIrpf
                If datos_Facturacion_FAC_2013(i).ImporteKms > 0 Then
                    dgvFac.Item(9, dgvFac.RowCount - 1).Value = String.Format("{0:0.00}", datos_Facturacion_FAC_2013(i).ImporteKms)
                End If

                ' The net amount uses the unrounded withholding, while the IRPF total below uses
                ' the displayed, rounded cents.
                decImportePorPagar = datos_Facturacion_FAC_2013(i).ImporteColab - decImporteIrpf_Encia + datos_Facturacion_FAC_2013(i).ImporteKms
                dgvFac.Item(10, dgvFac.RowCount - 1).Value = String.Format("{0:0.00}", decImportePorPagar)

                iTotalBase += datos_Facturacion_FAC_2013(i).ImporteColab
                ' Converts the cent count back to currency, so 1508 adds 15.08 to the total.
                iTotalIRPF += iValorIrpf / 100
                iTotalGastos += datos_Facturacion_FAC_2013(i).ImporteKms
                iTotalPagar += decImportePorPagar
            End If

            ' Report type 205 expands the row into monthly blocks; every other type fills
            ' identification and address columns instead, so columns from 11 onward mean different
            ' things per type.
            Select Case cbTiposFAC.SelectedItem.indice
                Case 205 'COLABO DETALLE
                    If datos_Facturacion_FAC_2013(i).ImporteColab > 0 Then
                        iColum = 11
                        ' Each month owns a fixed block of four columns starting at 11 (base,
                        ' withholding, mileage, net), so month m uses columns 7+4m to 10+4m; month
                        ' 2, for instance, lands in 15–18.
                        For mesAux = 1 To iNroMeses

                            If datos_Facturacion_FAC_2013(i).ImporteColab_Mes(mesAux) > 0 Then
                                dgvFac.Item(iColum, dgvFac.RowCount - 1).Value = String.Format("{0:0.00}", datos_Facturacion_FAC_2013(i).ImporteColab_Mes(mesAux))
                                iColum += 1

                                ' Monthly withholding is rounded to cents before it is shown,
                                ' netted and totalled.
                                decImporteIrpf_Encia = datos_Facturacion_FAC_2013(i).ImporteColab_Mes(mesAux) * 15 / 100
                                decImporteIrpf_Encia = Math.Round(decImporteIrpf_Encia, 2)
                                dgvFac.Item(iColum, dgvFac.RowCount - 1).Value = String.Format("{0:0.00}", decImporteIrpf_Encia)

                                iColum += 1
                                If datos_Facturacion_FAC_2013(i).ImporteKms_Mes(mesAux) > 0 Then
                                    dgvFac.Item(iColum, dgvFac.RowCount - 1).Value = String.Format("{0:0.00}", datos_Facturacion_FAC_2013(i).ImporteKms_Mes(mesAux))
                                End If

                                iColum += 1
                                decImportePorPagar = datos_Facturacion_FAC_2013(i).ImporteColab_Mes(mesAux) - decImporteIrpf_Encia + datos_Facturacion_FAC_2013(i).ImporteKms_Mes(mesAux)
                                dgvFac.Item(iColum, dgvFac.RowCount - 1).Value = String.Format("{0:0.00}", decImportePorPagar)

                                ' Per-month totals are indexed by month number; slot 0 gathers
                                ' overall base and mileage only, never withholding or net.
                                T_iTotalBase(mesAux) += datos_Facturacion_FAC_2013(i).ImporteColab_Mes(mesAux)
                                T_iTotalIRPF(mesAux) += decImporteIrpf_Encia
                                T_iTotalGastos(mesAux) += datos_Facturacion_FAC_2013(i).ImporteKms_Mes(mesAux)
                                T_iTotalPagar(mesAux) += decImportePorPagar

                                iColum += 1

                                T_iTotalBase(0) += datos_Facturacion_FAC_2013(i).ImporteColab_Mes(mesAux)
                                T_iTotalGastos(0) += datos_Facturacion_FAC_2013(i).ImporteKms_Mes(mesAux)

                            Else
                                ' A month without base still consumes its four columns so later
                                ' months stay aligned.
                                iColum += 4
                            End If
                        Next
                    End If
                Case Else
                    dgvFac.Item(16, dgvFac.RowCount - 1).Value = datos_Facturacion_GRAL(i).idColab
                    Select Case cbTiposFAC.SelectedItem.indice
                        Case 201, 206, 205
                            ' The month name comes from the first two characters of the start
                            ' date, so that text must begin with a valid month number within
                            ' T_MESES.
                            dgvFac.Item(11, dgvFac.RowCount - 1).Value = "Elvitra. Crónicas del mes de " + T_MESES(CShort(Mid(txt_FechaDesde.Text, 1, 2)))
                        Case 190 'Promotoras
                            dgvFac.Item(30, dgvFac.RowCount - 1).Value = Trim(datos_Facturacion_GRAL(i).NIF)
                            dgvFac.Item(31, dgvFac.RowCount - 1).Value = datos_Facturacion_GRAL(i).Nombre
                            dgvFac.Item(32, dgvFac.RowCount - 1).Value = datos_Facturacion_GRAL(i).Apellido1
                            dgvFac.Item(33, dgvFac.RowCount - 1).Value = datos_Facturacion_GRAL(i).Apellido2
                    End Select

                    dgvFac.Item(12, dgvFac.RowCount - 1).Value = Trim(datos_Facturacion_GRAL(i).Direccion)
                    dgvFac.Item(13, dgvFac.RowCount - 1).Value = Trim(datos_Facturacion_GRAL(i).Localidad)
                    dgvFac.Item(14, dgvFac.RowCount - 1).Value = Trim(datos_Facturacion_GRAL(i).CP)
                    dgvFac.Item(15, dgvFac.RowCount - 1).Value = Trim(datos_Facturacion_GRAL(i).Provincia)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Fills datos_Facturacion_GRAL and datos_Facturacion_FAC from product-type-1 planning rows in
    ''' state 7 whose payment date lies in the selected range. Row order drives the grouping, so the
    ''' ORDER BY must match the change checks in the loop.
    ''' </summary>
    Public Sub Facturacion_Colaboradores_Resumen_Cronicas()
        Dim T_FacturacionInsertOK As Boolean
        Dim Primero As Boolean
        Dim NuevoGrupo As Boolean

        Dim decPrecioColab As Decimal
        Dim IdColabo_Old As Integer
        Dim idCompe_Old As Integer
        Dim Cal_Old As Integer
        Dim FechaVisita_Old As String

        Dim iColabo_IRPF As Short
        Dim datImportePartes As Decimal
        Dim iMesNum As Short
        Dim iControl As Integer
        Dim RSFac08 As ADODB.Recordset

        sql = " SELECT DISTINCT idColaborador"
        sql += "         , idColaboradorPago"
        sql += "         , Fecha"
        sql += "         , idCompe"
        sql += "         , idCal"
        sql += "         , idTipoProducto"
        sql += "         , chkPagar"
        sql += "         , PrecioColab"
        sql += "         , FechaPago"
        sql += "         , ImporteKm"
        sql += "         , chkPagarKm"
        sql += "         , porIRPF"
        sql += " FROM Agencia_Planificacion"
        ' Only the first six characters of each bound are compared, with backslashes and single
        ' quotes escaped for the literal.
        sql += " WHERE FechaPago BETWEEN '" + Replace(Replace(Mid(sDesdeFAC, 1, 6), "\", "\\"), "'", "''") + "' AND '" + Replace(Replace(Mid(sHastaFAC, 1, 6), "\", "\\"), "'", "''") + "'"
        sql += "   AND idTipoProducto IN(" + Trim(CStr(1)) + ")"
        sql += "   AND idEstado = 7"
        sql += " ORDER BY idColaboradorPago, Fecha, idCompe, idCal"

        RSFac08 = New ADODB.Recordset
        RSFac08.Open(sql, bdMySQL)

        IdColabo_Old = 0
        idCompe_Old = 0
        Cal_Old = 0
        FechaVisita_Old = ""

        While Not RSFac08.EOF

            ' A new payer or a new date starts a fresh group and clears the remembered competition
            ' and calendar, forcing a new price lookup below.
            If IdColabo_Old <> RSFac08!idColaboradorPago Then
                FechaVisita_Old = ""
                idCompe_Old = 0
                Cal_Old = 0
                Primero = True
                NuevoGrupo = True
            End If

            If FechaVisita_Old <> RSFac08!Fecha Then
                idCompe_Old = 0
                Cal_Old = 0
                Primero = True
                NuevoGrupo = True
            End If

            ' The price is looked up once per group of payer, date, competition and calendar,
            ' using the row's own collaborator rather than the payer.
            If NuevoGrupo OrElse Not (idCompe_Old = RSFac08!idCompe And Cal_Old = RSFac08!idCal) Then
                decPrecioColab = Buscar_Precio_Colaborador(RSFac08!idColaborador, RSFac08!Fecha,
                                           RSFac08!idCompe, RSFac08!idCal, RSFac08!idTipoProducto)
                Primero = True
                NuevoGrupo = False
            End If

            If RSFac08!idColaborador = 610 Then
                iControl = 0
            End If

            T_FacturacionInsertOK = False
            If RSFac08!chkPagar = 1 Then
                If RSFac08!PrecioColab = decPrecioColab Then
                    ' Only the first row in a group that is payable and matches the looked-up
                    ' price is counted; later duplicates in the same group are skipped. Primero
                    ' stays true until such a row appears, so a non-matching first row does not
                    ' block a later matching one.
                    If Primero Then
                        T_FacturacionInsertOK = True
                        Primero = False
                    End If
                End If
            End If

            ' Loads the payer's data into datos_Colaborador; its idColab then becomes the array
            ' slot for all accumulation in this row.
            Sacar_Colaborador(RSFac08!idColaboradorPago, True)
            ' chkPagar doubles as the second index of datos_Facturacion_FAC; counted rows always
            ' have chkPagar = 1, so they all land in slot 1.
            iColabo_IRPF = RSFac08!chkPagar
            iControl = datos_Colaborador.idColab
            Select Case RSFac08!chkPagar
                Case 0
                    ' The flags are only ever set, never cleared, so one collaborator can end up
                    ' with both NoPagar and SiPagar true.
                    datos_Facturacion_GRAL(iControl).NoPagar = True
                Case 1
                    If RSFac08!idColaborador = 610 Then
                        iMesNum = 0
                    End If
                    datos_Facturacion_GRAL(iControl).SiPagar = True
            End Select


            ' Personal data is copied for every row, paid or not, so the slot is filled even when
            ' nothing is counted.
            datos_Facturacion_GRAL(iControl).idColab = datos_Colaborador.idColab
            datos_Facturacion_GRAL(iControl).nbColab = datos_Colaborador.nbColab
            datos_Facturacion_GRAL(iControl).Nombre = datos_Colaborador.Nombre
            datos_Facturacion_GRAL(iControl).Apellido1 = datos_Colaborador.Apellido1
            datos_Facturacion_GRAL(iControl).Apellido2 = datos_Colaborador.Apellido2
            datos_Facturacion_GRAL(iControl).Direccion = datos_Colaborador.Direccion
            datos_Facturacion_GRAL(iControl).Localidad = datos_Colaborador.Localidad
            datos_Facturacion_GRAL(iControl).Provincia = datos_Colaborador.Provincia
            datos_Facturacion_GRAL(iControl).CP = datos_Colaborador.CP
            datos_Facturacion_GRAL(iControl).NIF = datos_Colaborador.NIF

            ' Maps the payment date to the month slot used by the per-month arrays.
            iMesNum = Sacar_Indice_Array_Facturacion_Meses(RSFac08!FechaPago)

            If RSFac08!chkPagar = 1 Then
                If T_FacturacionInsertOK = True Then

                    ' Mileage is added only when it is positive and flagged for payment.
                    If RSFac08!ImporteKm > 0 And RSFac08!chkPagarKm = 1 Then
                        datos_Facturacion_FAC(iControl, iColabo_IRPF).ImporteKms += RSFac08!ImporteKm
                        datos_Facturacion_FAC(iControl, iColabo_IRPF).ImporteKms_Mes(iMesNum) += RSFac08!ImporteKm
                    End If


                    datos_Facturacion_FAC(iControl, iColabo_IRPF).ImporteColab += RSFac08!PrecioColab
                    datos_Facturacion_FAC(iControl, iColabo_IRPF).ImporteColab_Mes(iMesNum) += RSFac08!PrecioColab

                    ' The shared porcen_IRPF is overwritten per row; a stored 0 falls back to 15,
                    ' so a price of 40 gives 6.00 of withholding.
                    porcen_IRPF = RSFac08!PorIRPF

                    If porcen_IRPF = 0 Then
                        porcen_IRPF = 15
                    End If

                    datImportePartes = (RSFac08!PrecioColab * porcen_IRPF) / 100
                    datos_Facturacion_FAC(iControl, iColabo_IRPF).ImporteIRPF += datImportePartes
                    datos_Facturacion_FAC(iControl, iColabo_IRPF).ImporteIRPF_Mes(iMesNum) += datImportePartes

                    ' Bank details are copied only for counted rows, so collaborators with nothing
                    ' payable keep whatever values the slot already held.
                    datos_Facturacion_GRAL(iControl).Cuenta = datos_Colaborador.Cuenta
                    datos_Facturacion_GRAL(iControl).IBAN = datos_Colaborador.IBAN
                    datos_Facturacion_GRAL(iControl).BIC_SWIFT = datos_Colaborador.BIC_SWIFT
                End If

            End If

            ' These remembered keys feed the group checks on the next row and must be updated
            ' before MoveNext.
            IdColabo_Old = RSFac08!idColaboradorPago
            idCompe_Old = RSFac08!idCompe
            Cal_Old = RSFac08!idCal
            FechaVisita_Old = RSFac08!Fecha
            RSFac08.MoveNext()
        End While
        RSFac08.Close()
        RSFac08 = Nothing
    End Sub

End Class

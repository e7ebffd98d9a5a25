' Builds the billing screen's grid headers, exports its results to Excel, opens the letters dialog
' and looks up a collaborator's price. The export handler and the header builders branch on the
' same pair of values: iOpcion_Facturacion (4 for collaborators, 5 for clients) and the indice of
' the item selected in cbTiposFAC. The header builders name every column "c" plus its position, so
' a later rebuild can remove the previous columns by name before adding new ones.
' Buscar_Precio_Colaborador stands apart: it reads planning rows through the shared connection
' bdMySQL and returns one decimal.
Partial Public Class frmFacturacion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds an output path from the report type and the date range, then calls the matching Excel
    ''' generator. For example, option 5 with type 1 and different dates gives
    ''' "c:\Drasara\Doc\AGE_Fac_Clientes_DET_&lt;desde&gt;_&lt;hasta&gt;.xls".
    ''' </summary>
    Private Sub btn_Excel_Click(sender As Object, e As EventArgs) Handles btn_Excel.Click
        Dim sSufFechas As String
        Dim sRutaFich As String
        Dim bGenerado As Boolean = False

        sSufFechas = txt_FechaDesde.Text
        ' The end date is added only when it differs from the start date, so a single-day range
        ' gives a single date in the name.
        If txt_FechaDesde.Text <> txt_FechaHasta.Text Then sSufFechas = sSufFechas & "_" & txt_FechaHasta.Text

        ' This default name stays when no case below matches, for example option 4 with type 204.
        sRutaFich = "c:\Drasara\Doc\AGE_General"

        Select Case iOpcion_Facturacion
            Case 4 '*** COLABORADORES
                SELECT CASE  cbTiposFAC.SelectedItem.indice
                    Case 202 : sRutaFich = "c:\Drasara\Doc\AGE_Fac_Colaboradores_DET"
                    Case 201 : sRutaFich = "c:\Drasara\Doc\AGE_Fac_Colaboradores_RES"
                    Case 190 : sRutaFich = "c:\Drasara\Doc\AGE_Fac_Colaboradores_MOD190"
                    Case 206 : sRutaFich = "c:\Drasara\Doc\AGE_Fac_Colaboradores_BANKINTER"
                    Case 205 : sRutaFich = "c:\Drasara\Doc\AGE_Fac_Colaboradores_MES"
                End SELECT
            Case 5 '*** CLIENTES
                SELECT CASE  cbTiposFAC.SelectedItem.indice
                    Case 1 : sRutaFich = "c:\Drasara\Doc\AGE_Fac_Clientes_DET"
                    Case 2 : sRutaFich = "c:\Drasara\Doc\AGE_Fac_Clientes_RES"
                End SELECT
        End Select
        ' The suffix and extension are added after the name is chosen, so every branch, including
        ' the default, gets the same "_dates.xls" ending.
        sRutaFich = sRutaFich & "_" & sSufFechas & ".xls"

        ' This second dispatch picks the generator. Collaborator detail (202) and both client
        ' types share Excel_Facturacion_Servicios, and 201, 206, 205 and 190 share the summary
        ' generator.
        Select Case iOpcion_Facturacion
            Case 4
                SELECT CASE  cbTiposFAC.SelectedItem.indice
                    Case 202 : Excel_Facturacion_Servicios(sRutaFich) : bGenerado = True
                    Case 201, 206, 205, 190
                        Excel_Facturacion_Colaboradores_Resumen(sRutaFich)
                        bGenerado = True
                    ' Types 204, 5 and 6 call nothing, so bGenerado stays False and no message is
                    ' shown.
                    Case 204 ' Acumulado
                    Case 5, 6 ' *** Fichero Bancario
                End SELECT
            Case 5
                SELECT CASE  cbTiposFAC.SelectedItem.indice
                    Case 1 : Excel_Facturacion_Servicios(sRutaFich) : bGenerado = True
                    Case 2 : Excel_Facturacion_Servicios(sRutaFich) : bGenerado = True
                End SELECT
        End Select

        ' The message depends only on a generator having been called, not on a check that the file
        ' exists.
        If bGenerado Then MsgBox("FICHERO GENERADO" & vbCr & vbCr & sRutaFich, MsgBoxStyle.Information, "")
    End Sub

    Private Sub btn_Cartas_Click(sender As Object, e As EventArgs) Handles btn_Cartas.Click
        ' The shared flag is set before the dialog is created, so it already holds 2 for the whole
        ' modal session.
        iProcedenciaCARTAS = 2
        Dim frm As Form = New frmCartas()
        ' ShowDialog blocks this handler until the letters form closes.
        frm.ShowDialog()
        frm = Nothing
    End Sub

    ''' <summary>
    ''' Returns the highest PrecioColab among planning rows that match the collaborator, idCompe,
    ''' idCal, date, product type and state 7. It returns 0 when no row matches or when every price
    ''' is zero or less.
    ''' </summary>
    Public Function Buscar_Precio_Colaborador(iColab As Integer, sFecha As String, idCompe As Integer, idCal As Integer, iTipo As Int16) As Decimal
        Dim Tabla As ADODB.Recordset
        Dim curPrecioColab As Decimal

        ' sql is a shared variable declared outside this method, and it is overwritten here.
        sql = "SELECT * FROM Agencia_Planificacion"
        ' The IN list holds the single type passed in, so it acts as an equality test.
        sql = sql & " WHERE idTipoProducto IN(" & Trim(CStr(iTipo)) & ")"
        sql = sql & "   AND idColaborador = " & Trim(CStr(iColab))
        sql = sql & "   AND idCompe       = " & Trim(CStr(idCompe))
        sql = sql & "   AND idCal         = " & Trim(CStr(idCal))
        ' Backslashes are doubled before quotes, because MySQL treats a backslash inside a string
        ' literal as an escape. For example, a date text of  x'y  becomes 'x''y'.
        sql = sql & "   AND Fecha         ='" & Replace(Replace(Trim(sFecha), "\", "\\"), "'", "''") & "'"
        sql = sql & "   AND idEstado      = 7"
        ' With descending order the first row already holds the maximum, but the loop below still
        ' compares every row, so the result does not depend on the order.
        sql = sql & " ORDER BY PrecioColab DESC"
        Tabla = New ADODB.Recordset
        Tabla.Open(sql, bdMySQL)

        ' Starting at 0 means zero or negative prices never replace it.
        curPrecioColab = 0
        Do While Not Tabla.EOF
            If Tabla.Fields("PrecioColab").Value > curPrecioColab Then curPrecioColab = Tabla.Fields("PrecioColab").Value

            Tabla.MoveNext()
        Loop
        ' The recordset is closed once all rows are read, before the result is returned.
        Tabla.Close()
        Tabla = Nothing

        Buscar_Precio_Colaborador = curPrecioColab
    End Function

    ''' <summary>
    ''' Rebuilds dataGrid with 51 text columns named c0 to c50, then sets header texts, widths and
    ''' alignment for the selected option and type. Columns not set keep a width of 80 and an empty
    ''' header.
    ''' </summary>
    Public Sub Cargar_Facturacion_DataGrid_Cabeceras(dataGrid As DataGridView)
        Dim i As Int16
        Dim iNumCOL As Integer = 50
        Dim NewColumn(iNumCOL) As DataGridViewColumn
        Dim x As Int16

        '*** CABECERAS
        If dataGrid.ColumnCount > 0 Then
            ' The For bound is read once at the start, so removing columns inside the loop does
            ' not shorten it. Removal by name assumes the existing columns follow the c-number
            ' naming used below.
            For i = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("c" & Trim(CStr(i)))
            Next
        End If
        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True

        ' NewColumn was declared with an upper bound of 50, so UBound returns 50 and the loop
        ' creates 51 columns.
        For i = 0 To UBound(NewColumn, 1)
            NewColumn(i) = New DataGridViewTextBoxColumn()
            ' Column 5 becomes an image column only for collaborators with type 202, where it is
            ' headed "OK". Every other column, and column 5 in every other case, stays text.
            Select Case i
                Case 5
                    SELECT CASE iOpcion_Facturacion
                        Case 4 '*** COLABORADORES
                           SELECT CASE  cbTiposFAC.SelectedItem.indice
                               Case 202 : NewColumn(i) = New DataGridViewImageColumn()
                           End SELECT
                    End SELECT
            End Select
            ' Names must match the "c" plus index pattern that the removal loop above expects on
            ' the next rebuild.
            NewColumn(i).Name = "c" & Trim(CStr(i))
            NewColumn(i).Width = 80
            NewColumn(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        dataGrid.Columns.AddRange(NewColumn)

        Select Case iOpcion_Facturacion
            Case 4 '*** COLABORADORES
                SELECT CASE  cbTiposFAC.SelectedItem.indice
                    Case 202
                        dataGrid.Columns(0).HeaderText = "Colaborador"
                        dataGrid.Columns(1).HeaderText = "Fecha"
                        dataGrid.Columns(2).HeaderText = "Partido"
                        dataGrid.Columns(3).HeaderText = "Producto"
                        dataGrid.Columns(5).HeaderText = "OK"
                        dataGrid.Columns(4).HeaderText = "Importe"
                        dataGrid.Columns(6).HeaderText = "Colaborador Servicio"

                        dataGrid.Columns(0).Frozen = True
                        dataGrid.Columns(0).Width = 230
                        dataGrid.Columns(1).Width = 80
                        dataGrid.Columns(2).Width = 230
                        dataGrid.Columns(3).Width = 200
                        dataGrid.Columns(4).Width = 100
                        dataGrid.Columns(5).Width = 30
                        dataGrid.Columns(6).Width = 200

                        dataGrid.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        dataGrid.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dataGrid.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dataGrid.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                    ' Types 201, 206 and 190 share one layout: bank details in columns 0 to 6,
                    ' amounts in 7 to 10, address in 11 to 15, the id in 16 and the NIF in 30.
                    Case 201, 206, 190
                        dataGrid.Columns(0).HeaderText = "Colaborador"
                        dataGrid.Columns(1).HeaderText = "Banco"
                        dataGrid.Columns(2).HeaderText = "Oficina"
                        dataGrid.Columns(3).HeaderText = "DC"
                        dataGrid.Columns(4).HeaderText = "Cuenta"
                        dataGrid.Columns(7).HeaderText = "Base"
                        ' The header reads "15% IRPF", built from the constant 15.
                        dataGrid.Columns(8).HeaderText = Trim(CStr(15)) & "% IRPF"
                        dataGrid.Columns(9).HeaderText = "Gastos"
                        dataGrid.Columns(10).HeaderText = "A Pagar"
                        dataGrid.Columns(11).HeaderText = "Observaciones"
                        dataGrid.Columns(12).HeaderText = "Dirección"
                        dataGrid.Columns(13).HeaderText = "Localidad"
                        dataGrid.Columns(14).HeaderText = "C.P."
                        dataGrid.Columns(15).HeaderText = "Provincia"
                        dataGrid.Columns(16).HeaderText = "idColaborador"

                        dataGrid.Columns(5).HeaderText = "IBAN"
                        dataGrid.Columns(6).HeaderText = "BIC / SWIFT"
                        ' Column 30 gets its NIF header for all three types, but it gets its width
                        ' and alignment only for type 190, below.
                        dataGrid.Columns(30).HeaderText = "NIF"

                        dataGrid.Columns(0).Frozen = True
                        dataGrid.Columns(0).Width = 250
                        dataGrid.Columns(3).Width = 40
                        dataGrid.Columns(4).Width = 100
                        dataGrid.Columns(8).Width = 80
                        dataGrid.Columns(11).Width = 200
                        dataGrid.Columns(12).Width = 200
                        dataGrid.Columns(13).Width = 200
                        dataGrid.Columns(15).Width = 200

                        dataGrid.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        dataGrid.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        dataGrid.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        dataGrid.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        dataGrid.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        dataGrid.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        dataGrid.Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        dataGrid.Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                        If cbTiposFAC.SelectedItem.indice = 190 Then
                            dataGrid.Columns(30).HeaderText = "NIF"
                            dataGrid.Columns(30).Width = 100
                            dataGrid.Columns(30).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        End if
                    ' Type 205 and types 5 and 6 leave all columns unlabelled at the default
                    ' width.
                    Case 205, 5, 6 ' *** Fichero Bancario

                End SELECT
            Case 5 '*** CLIENTES
                SELECT CASE  cbTiposFAC.SelectedItem.indice
                    Case 1
                        dataGrid.Columns(0).HeaderText = "Cliente"
                        dataGrid.Columns(1).HeaderText = "Fecha"
                        dataGrid.Columns(2).HeaderText = "Partido"
                        dataGrid.Columns(3).HeaderText = "Producto"
                        dataGrid.Columns(4).HeaderText = "Importe"
                        dataGrid.Columns(5).HeaderText = "Descripción"
                        dataGrid.Columns(14).HeaderText = "idCliente"
                        dataGrid.Columns(15).HeaderText = "Cobrar"

                        dataGrid.Columns(0).Frozen = True
                        dataGrid.Columns(0).Width = 230
                        dataGrid.Columns(1).Width = 100
                        dataGrid.Columns(2).Width = 230
                        dataGrid.Columns(3).Width = 230
                        dataGrid.Columns(5).Width = 400

                        dataGrid.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        dataGrid.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dataGrid.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dataGrid.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        dataGrid.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Case 2
                        ' The client summary hides columns 1, 2 and every column from 5 on,
                        ' leaving only columns 0, 3 and 4 visible.
                        dataGrid.Columns(1).Visible = False
                        dataGrid.Columns(2).Visible = False

                        dataGrid.Columns(0).HeaderText = "Cliente"
                        dataGrid.Columns(3).HeaderText = "Producto"
                        dataGrid.Columns(4).HeaderText = "Número"

                        dataGrid.Columns(0).Frozen = True
                        dataGrid.Columns(0).Width = 340
                        dataGrid.Columns(3).Width = 450

                        dataGrid.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dataGrid.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        dataGrid.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        For x = 5 To dataGrid.ColumnCount - 1
                            dataGrid.Columns(x).Visible = False
                        Next
                End SELECT
        End Select
    End Sub
    ''' <summary>
    ''' Builds two grids of 301 columns each. dgv holds the data: columns 0 to 6 hold account
    ''' details, 7 to 10 the totals, and from 11 on there are four columns per month. dgvCAB is a
    ''' header band in which column 7 ("TOTAL") and one column per month are 320 wide, which equals
    ''' four data columns of 80. For example, with 3 months the months sit in dgv columns 11-14,
    ''' 15-18 and 19-22, their titles in dgvCAB columns 8 to 10, and dgv columns from 23 on are
    ''' hidden.
    ''' </summary>
    Public Sub Cargar_Facturacion_DataGrid_Cabeceras_Meses(dgv As DataGridView, dgvCAB As DataGridView, iNroMeses As Int16)
        Dim x As Int16
        Dim y As Integer
        Dim z As Integer
        Dim i As Integer
        Dim j As Int16
        Dim k As Integer
        Dim iNumCOL As Integer = 300
        Dim NCME1(iNumCOL) As DataGridViewColumn
        Dim NewColumn(iNumCOL) As DataGridViewColumn
        Dim PrimeraCol As Boolean
        Dim zz As Int16


        '*** CABECERAS
        If dgv.ColumnCount > 0 Then
            ' Removal follows dgv's column count, and the same names are removed from dgvCAB only
            ' when it has columns. This expects both grids to have been built together by an
            ' earlier call.
            For x = 0 To dgv.ColumnCount - 1
                dgv.Columns.Remove("c" & Trim(CStr(x)))
                If dgvCAB.ColumnCount > 0 Then dgvCAB.Columns.Remove("c" & Trim(CStr(x)))
            Next
        End If
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True
        ' iNumCOL is 300, so each array, and each grid, gets 301 columns.
        For x = 0 To UBound(NewColumn, 1)
            NewColumn(x) = New DataGridViewTextBoxColumn()
            NewColumn(x).Name = "c" & Trim(CStr(x))
            NewColumn(x).Width = 80
            NewColumn(x).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        dgv.Columns.AddRange(NewColumn)
        '*** CABECERAS DESGLOCE DETALLE
        dgvCAB.RowHeadersVisible = False
        dgvCAB.AllowUserToAddRows = False
        dgvCAB.AllowUserToDeleteRows = False
        dgvCAB.AllowUserToOrderColumns = False
        dgvCAB.ReadOnly = True
        For x = 0 To UBound(NCME1, 1)
            NCME1(x) = New DataGridViewTextBoxColumn()
            NCME1(x).Name = "c" & Trim(CStr(x))
            NCME1(x).Width = 80
            NCME1(x).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        dgvCAB.Columns.AddRange(NCME1)

        dgv.Columns(0).HeaderText = "Colaborador"
        dgv.Columns(1).HeaderText = "Banco"
        dgv.Columns(2).HeaderText = "Oficina"
        dgv.Columns(3).HeaderText = "DC"
        dgv.Columns(4).HeaderText = "Cuenta"
        dgv.Columns(5).HeaderText = "IBAN"
        dgv.Columns(6).HeaderText = "BIC/SWIFT"
        dgv.Columns(7).HeaderText = "Base"
        dgv.Columns(8).HeaderText = Trim(CStr(15)) & "% IRPF"
        dgv.Columns(9).HeaderText = "Gastos"
        dgv.Columns(10).HeaderText = "A Pagar"

        dgv.Columns(0).Frozen = True
        dgv.Columns(0).Width = 250
        dgv.Columns(3).Width = 40
        dgv.Columns(4).Width = 100
        dgv.Columns(7).Width = 80
        dgv.Columns(8).Width = 80
        dgv.Columns(9).Width = 80
        dgv.Columns(10).Width = 80

        dgv.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        ' The total columns are shaded so they stand apart from the first month block, which the
        ' alternation below leaves unshaded.
        For x = 7 To 10
            dgv.Columns(x).DefaultCellStyle.BackColor = Color.WhiteSmoke
        Next
        ' dgvCAB columns 0 to 6 copy the data widths (250, 80, 80, 40, 100, 80, 80), so TOTAL
        ' begins exactly above data column 7.
        For x = 0 To 6
            dgvCAB.Columns(x).HeaderText = ""
            dgvCAB.Columns(x).Width = dgv.Columns(x).Width
        Next
        dgvCAB.Columns(7).HeaderText = "TOTAL"
        dgvCAB.Columns(7).Width = 320

        j = 8
        For y = 1 To iNroMeses
            ' Array_Facturacion_Meses is read from position 1. Its value picks the entry of
            ' T_MESES, which is shown in capitals.
            dgvCAB.Columns(j).HeaderText = UCase(T_MESES(Array_Facturacion_Meses(y)))
            dgvCAB.Columns(j).Width = 320
            j += 1
        Next
        ' Each month fills four consecutive headers, so month y starts at column 11 + 4*(y-1).
        ' More than 72 months would index past column 300.
        j = 11
        For y = 1 To iNroMeses
            dgv.Columns(j).HeaderText = "Base "
            j += 1
            dgv.Columns(j).HeaderText = Trim(CStr(15)) & "% IRPF"
            j += 1
            dgv.Columns(j).HeaderText = "Gastos"
            j += 1
            dgv.Columns(j).HeaderText = "A Pagar "
            j += 1
        Next
        ' PrimeraCol starts False, so the first month takes the unshaded branch. After that,
        ' months alternate between plain and WhiteSmoke.
        PrimeraCol = False
        j = 11
        For y = 1 To iNroMeses
            If PrimeraCol Then
                For z = j To j + 3
                    dgv.Columns(z).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    dgv.Columns(z).DefaultCellStyle.BackColor = Color.WhiteSmoke
                Next
                PrimeraCol = False
            Else
                For z = j To j + 3
                    dgv.Columns(z).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Next
                PrimeraCol = True
            End If
            ' After the loop, j equals 11 + 4*iNroMeses, the first column after the last month
            ' block.
            j = j + 4
        Next
        ' Only dgv's unused columns are hidden. zz is Int16, which is enough for indexes up to
        ' 300.
        For zz = j To dgv.ColumnCount - 1
            dgv.Columns(zz).Visible = False
        Next
    End Sub

    Private Sub dgvFac_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvFac.CellContentClick
    End Sub

End Class

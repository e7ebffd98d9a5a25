' Lets the user pick clients or collaborators, a billing type and a month-year range, then fills
' the dgvFac grid with the matching billing. The Load handler presets the choices and the period
' from shared variables. The search button validates through Chequear_Datos_Entrada, which also
' leaves yyyyMMdd bounds in sDesdeFAC and sHastaFAC, and then routes on iOpcion_Facturacion and
' the type's indice to a report routine. The collaborator services report builds its rows in
' dgvAUX first and copies them into dgvFac with per-collaborator subtotals and a leading TOTAL
' row. For type 190, a later check counts rows with blank identity or province fields.
Partial Public Class frmFacturacion
    Inherits System.Windows.Forms.Form

    Private Sub frmFacturacion_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'LOCALIZACION
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left
        'TIPOS DE FACTURACION

        cbFacturacion.Items.Clear()
        ' Each item carries a display text and a number; 5 and 4 are the values btnBuscar tests in
        ' iOpcion_Facturacion for clients and collaborators.
        cbFacturacion.Items.Add(New addLista("Clientes", 5, 0)) '20181018

        cbFacturacion.Items.Add(New addLista("Colaboradores", 4, 0)) '20181018

        ' Index 1 is the second item added, so the form opens on Colaboradores.
        cbFacturacion.SelectedIndex = 1 '20181018

        ' On a local C: server drive the start period is forced to a fixed month, which also skips
        ' the default built below.
        If UCase(Unidad_Servidor) = "C:" Then
            sDesdeF = "05-2014"

        End If

        ' sDesdeF is shared and keeps the period of the last search, so the form reopens on it;
        ' only when it is empty is a default built, taking characters 5-6 of sFechaHoy as month
        ' and 1-4 as year to give the MM-yyyy form the date boxes use.
        If sDesdeF = "" Then
            sDesdeF = Mid(sFechaHoy, 5, 2) & "-" & Mid(sFechaHoy, 1, 4) '20180526 VERSION 9

            sHastaF = sDesdeF '(c) 20180526 VERSION 9
        End If


        txt_FechaDesde.Text = sDesdeF
        ' The Hasta box starts blank even though sHastaF is set; a blank Hasta is later read as
        ' the same month as Desde.
        txt_FechaHasta.Text = ""
        StatusStrip_MYSQL.Text = User_MySQL
        StatusStrip_BASE.Text = "Base: 0"
        StatusStrip_IRPF.Text = "IRPF: 0"
        StatusStrip_GASTOS.Text = "Gastos: 0"
        StatusStrip_PAGAR.Text = "A Pagar: 0 "
        StatusStrip_COL.Text = "Colaboradores: 0"
        StatusStrip_NO.Text = "No cobran: 0"

    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click

        ' Validation also fills a blank Hasta and computes sDesdeFAC and sHastaFAC, so nothing
        ' below runs with a rejected range.
        If Chequear_Datos_Entrada() = False Then Exit Sub

        If Trim(txt_FechaHasta.Text) = "" Then
            txt_FechaHasta.Text = txt_FechaDesde.Text
        End If

        ' Writing the boxes back to the shared period makes the next opening of the form show this
        ' range.
        sDesdeF = txt_FechaDesde.Text 'IDEM PARA FACTURAR
        sHastaF = txt_FechaHasta.Text 'IDEM PARA FACTURAR

        Me.Cursor = Cursors.WaitCursor

        ' Both grids get the same headers, which the services report relies on when it copies
        ' dgvAUX cell by cell into dgvFac.
        Cargar_Facturacion_DataGrid_Cabeceras(dgvFac)

        'Cargar las cabeceras del Datagrid

        Cargar_Facturacion_DataGrid_Cabeceras(dgvAUX)

        Select Case iOpcion_Facturacion  '' MENU DE OPCION = 4

            Case 4  'OPCIONES DE COLABORADORES 

                ' indice is read late-bound from the selected item; a code not listed here leaves
                ' the grids with headers only.
                Select Case cbTiposFAC.SelectedItem.indice 'opciones de presupuestos-pedidos-REALES-DEFINITIVOS

                    Case 202

                        Facturacion_Colaboradores_Servicios()

                    Case 201, 206, 205, 190

                        Facturacion_Colaboradores_Resumen()

                    Case 204

                        Facturacion_Colaboradores_Desglose()

                    Case 5, 6

                        Facturacion_Colaboradores_Comprobar_Errores()

                End Select

            Case 5 'OPCIONES DE CLIENTES

                Select Case cbTiposFAC.SelectedItem.indice 'opciones de presupuestos-pedidos-REALES-DEFINITIVOS

                    Case 1
                        Facturacion_Clientes_Resumen()
                    Case 2
                        Facturacion_Clientes_Productos()

                End Select

        End Select
        Me.Cursor = Cursors.Default

        'SI SE TRATA DE PODER EXPORTAR AL EXCEL
        btn_Excel.Enabled = False
        ' Excel is switched off on each search and on again only when rows came back; btn_Cartas
        ' and btn_modelo190 are only ever enabled here.
        If dgvFac.RowCount > 0 Then
            btn_Excel.Enabled = True

            Select Case cbTiposFAC.SelectedItem.indice
                Case 190
                    btn_Cartas.Enabled = True
                    btn_modelo190.Enabled = True
                    Chequear_Valores_Modelo_190()

            End Select

        End If
    End Sub

    ''' <summary>
    ''' Counts dgvFac rows whose NIF (column 30), province (14), name (31) or surnames (32, 33) look
    ''' empty and shows one information box listing the nonzero counts; the loop starts at 1, so row
    ''' 0 is not checked.
    ''' </summary>
    Sub Chequear_Valores_Modelo_190()
        Dim iCOUNT_NIF As Int16 = 0
        Dim iCOUNT_PRO As Int16 = 0
        Dim iCOUNT_N1 As Int16 = 0
        Dim iCOUNT_A1 As Int16 = 0
        Dim iCOUNT_A2 As Int16 = 0
        Dim SSs As String

        For i As Int16 = 1 To dgvFac.RowCount - 1
            If Trim(dgvFac.Item(30, i).Value) = "" Then iCOUNT_NIF += 1


            ' A province counts as missing when blank or written as 0 or 00000.
            If Trim(dgvFac.Item(14, i).Value) = "" Or _
                Trim(dgvFac.Item(14, i).Value) = "0" Or _
                Trim(dgvFac.Item(14, i).Value) = "00000" Then
                iCOUNT_PRO += 1

            End If

            If Trim(dgvFac.Item(31, i).Value) = "" Or Trim(dgvFac.Item(31, i).Value) = "." Then iCOUNT_N1 += 1
            If Trim(dgvFac.Item(32, i).Value) = "" Or Trim(dgvFac.Item(32, i).Value) = "." Then iCOUNT_A1 += 1
            If Trim(dgvFac.Item(33, i).Value) = "" Or Trim(dgvFac.Item(33, i).Value) = "." Then iCOUNT_A2 += 1


        Next


        SSs = ""
        If iCOUNT_NIF > 0 Then
            SSs &= "Número de NIF incorrectos: " & Trim(iCOUNT_NIF) & vbCr & vbCr
        End If
        If iCOUNT_PRO > 0 Then
            SSs &= "Número de Provincias incorrectas: " & Trim(iCOUNT_PRO) & vbCr & vbCr
        End If

        If iCOUNT_N1 > 0 Then
            SSs &= "Número de Nombres incorrectos: " & Trim(iCOUNT_N1) & vbCr & vbCr
        End If

        If iCOUNT_A1 > 0 Then
            SSs &= "Número de Apellido 1 incorrectos: " & Trim(iCOUNT_A1) & vbCr & vbCr
        End If

        If iCOUNT_A2 > 0 Then
            SSs &= "Número de Apellido 2 incorrectos: " & Trim(iCOUNT_A2) & vbCr & vbCr
        End If

        ' No box appears when every count is zero; style 64 shows the information icon.
        If Trim(SSs) <> "" Then
            MsgBox("INCIDENCIAS: " & vbCr & vbCr & SSs, 64, "")
        End If

    End Sub
    ''' <summary>
    ''' Returns True only when every check passes; each failure shows a message, focuses the box
    ''' where relevant and exits with bival still False.
    ''' </summary>
    Function Chequear_Datos_Entrada() As Boolean
        Dim bival As Boolean = False
        'CHEQUEAR EL MES-AÑO Y COMPROBAR QUE NO SE PASE DEL DIA FINAL DE MES

        If cbFacturacion.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELIGIR SI DESEA CONSULTAR LA FACTURACIÓN DE CLIENTES o COLABORADORES", 48, "")
            Exit Function
        End If
        If cbTiposFAC.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELIGIR EL TIPO DE FACTURACIÓN", 48, "")
            Exit Function
        End If

        If Fecha_Correcta(False, "MES-AÑO DESDE", txt_FechaDesde.Text, "MA", 7, "-", True) = False Then
            txt_FechaDesde.Focus()
            Exit Function
        Else
            ' A blank Hasta becomes a one-month range equal to Desde and is then not validated on
            ' its own.
            If Trim(txt_FechaHasta.Text) = "" Then '(c) 20180526 VERSION 9

                txt_FechaHasta.Text = txt_FechaDesde.Text '(c) 20180526 VERSION 9

            Else
                If Fecha_Correcta(False, "MES-AÑO HASTA", txt_FechaHasta.Text, "MA", 7, "-", True) = False Then
                    txt_FechaHasta.Focus()
                    Exit Function
                End If
            End If

            Select Case iOpcion_Facturacion  '' MENU DE OPCION = 4

                '(c) 20171027 VERSION 8
                Case 4
                    Select Case cbTiposFAC.SelectedItem.indice 'opciones de presupuestos-pedidos-REALES-DEFINITIVOS

                        Case 204
                            ' Both boxes are MM-yyyy, so characters 4 to 7 are the year; type 204
                            ' requires both ends in one year.
                            If Mid(txt_FechaDesde.Text, 4, 4) <> Mid(txt_FechaHasta.Text, 4, 4) Then
                                MsgBox("SÓLO SE PUEDE SACAR LA FACTURACIÓN TRIMESTRAL DEL MISMO AÑO", 48, "")
                                Exit Function
                            End If

                    End Select
            End Select

            ' Reordering MM-yyyy into yyyyMM makes plain string comparison follow calendar order
            ' because the year digits compare first, so a December start before a January end of
            ' the next year is accepted.
            sDesdeFAC = Mid(txt_FechaDesde.Text, 4, 4) & Mid(txt_FechaDesde.Text, 1, 2)
            sHastaFAC = Mid(txt_FechaHasta.Text, 4, 4) & Mid(txt_FechaHasta.Text, 1, 2)

            If sDesdeFAC > sHastaFAC Then
                MsgBox("MES-AÑO DESDE MAYOR QUE MES-AÑO HASTA ", 16, "")
                txt_FechaDesde.Focus()
                Exit Function
            End If

            ' Day 01 and day 31 turn the months into yyyyMMdd bounds; 31 is used for every month
            ' since as a text bound it is at or above any real day of that month.
            sDesdeFAC = sDesdeFAC & "01" 'Añadir un día por defecto
            sHastaFAC = sHastaFAC & "31" 'Añadir un día por defecto

            bival = True
        End If

        Chequear_Datos_Entrada = bival
    End Function

    ''' <summary>
    ''' Row 0 becomes the TOTAL, each collaborator's service rows follow, and each group ends with a
    ''' sky blue subtotal row; only rows marked * in column 15 add to the subtotal and the total.
    ''' </summary>
    Sub Facturacion_Colaboradores_Servicios()
        ' Collaborator id of the previous row, read from column 14; 0 means no row seen yet.
        Dim iParaCOMPARAR_COL As Integer = 0
        Dim importe_col As Decimal
        Dim sNOMBRE_COL_ANT = ""
        Dim sAPELLIDO_COL_ANT = ""

        ' datos_Totales is shared, so it is zeroed before the sums start.
        datos_Totales.iTotalNoPagar = 0

        datos_Totales.iTotalBase = 0
        datos_Totales.iTotalIRPF = 0
        datos_Totales.iTotalGastos = 0
        datos_Totales.iTotalPagar = 0
        datos_Totales.iTotalColab = 0

        Facturacion_Colaboradores_Servicios_Cronicas() 'anadir servicio de cronicas de hoteles a array de servicios  para que salgan en la factura del colaborador
        Facturacion_Colaboradores_Servicios_Fotos()

        ' The grouping below needs each collaborator's rows adjacent and relies on this ascending
        ' sort on column 50 for that; otherwise a collaborator would get several groups and be
        ' counted more than once.
        dgvAUX.Sort(dgvAUX.Columns(50), System.ComponentModel.ListSortDirection.Ascending) 'COL_AUX

        importe_col = 0
        ' Placeholder for the TOTAL row, filled after the loop once the grand total is known.
        dgvFac.Rows.Add()
        For i As Int16 = 0 To dgvAUX.RowCount - 1

            ' A new id closes the previous group; on the first row the previous id is 0 so no
            ' subtotal is written, and a first id of 0 would neither start a group nor be counted.
            If iParaCOMPARAR_COL <> CInt(dgvAUX.Item(14, i).Value) Then
                If iParaCOMPARAR_COL Then
                    dgvFac.Rows.Add()
                    dgvFac.Item(0, dgvFac.RowCount - 1).Value = "" '20181018
                    dgvFac.Item(5, dgvFac.RowCount - 1).Value = PictureBoxUnChecked.Image '20181018

                    dgvFac.Item(4, dgvFac.RowCount - 1).Value = Trim(importe_col) 'IMPORTE COL '20181018
                    dgvFac.Item(4, dgvFac.RowCount - 1).Style.BackColor = Color.SkyBlue '20181018
                    dgvFac.Item(4, dgvFac.RowCount - 1).Style.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold) '20181018

                End If
                datos_Totales.iTotalColab += 1
                importe_col = 0
            End If

            dgvFac.Rows.Add()

            ' Copies every dgvAUX column by index, so dgvFac needs at least as many columns.
            For ii As Int16 = 0 To dgvAUX.ColumnCount - 1 'QUE QUEPA LO M{AXIMO POSIBLE
                dgvFac.Item(ii, dgvFac.RowCount - 1).Value = dgvAUX.Item(ii, i).Value

            Next

            ' Repeat rows of a collaborator blank column 0, and column 1 when the name matches the
            ' previous row, so the identity shows once per group.
            If iParaCOMPARAR_COL = CInt(dgvAUX.Item(14, i).Value) Then '20181018

                dgvFac.Item(0, dgvFac.RowCount - 1).Value = "" '20181018

                If sNOMBRE_COL_ANT = Trim(dgvAUX.Item(1, i).Value) Then '20181018
                    dgvFac.Item(1, dgvFac.RowCount - 1).Value = ""
                    If sAPELLIDO_COL_ANT = Trim(dgvAUX.Item(2, i).Value) Then '20181018

                    End If
                End If

            End If
            ' Example: rows of one collaborator with 100, 50 and 30 in column 4, where only the
            ' first two carry *, give a subtotal of 150 and add 150 to the total.
            If Trim(dgvAUX.Item(15, i).Value) = "*" Then '20181021

                importe_col += Convert.ToDecimal(dgvAUX.Item(4, i).Value) '20181018
                datos_Totales.iTotalPagar += Convert.ToDecimal(dgvAUX.Item(4, i).Value) '20181018

            End If

            ' Stored after the sums so the next row compares against this one.
            iParaCOMPARAR_COL = dgvAUX.Item(14, i).Value '20181018
            sNOMBRE_COL_ANT = dgvAUX.Item(1, i).Value '20181018

            sAPELLIDO_COL_ANT = dgvAUX.Item(2, i).Value '20181018
        Next


        'IMPORTE COL
        dgvFac.Rows.Add()

        ' The last group has no following id change, so its subtotal is written here; with an
        ' empty dgvAUX this still adds a 0 subtotal row after TOTAL.
        dgvFac.Item(0, dgvFac.RowCount - 1).Value = "" '20181018
        dgvFac.Item(5, dgvFac.RowCount - 1).Value = PictureBoxUnChecked.Image '20181018

        dgvFac.Item(4, dgvFac.RowCount - 1).Style.BackColor = Color.SkyBlue '20181018
        dgvFac.Item(4, dgvFac.RowCount - 1).Style.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold) '20181018

        dgvFac.Item(4, dgvFac.RowCount - 1).Value = Trim(importe_col) 'IMPORTE COL'20181018


        'DAR UN IROR AL "TOTAL" 20180721
        dgvFac.Item(0, 0).Value = "TOTAL" '(c) 20171026 VERSION 8
        dgvFac.Item(5, 0).Value = PictureBoxUnChecked.Image '20181018

        ' Columns 0 to 4 of the TOTAL row get the header colour and bold font.
        For i As Int16 = 0 To 4
            dgvFac.Item(i, 0).Style.BackColor = Color.CornflowerBlue
            dgvFac.Item(i, 0).Style.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        Next

        dgvFac.Item(4, 0).Value = Trim(datos_Totales.iTotalPagar) 'IMPORTE TOTAL PAGAR '20181018

        dgvFac.ClearSelection()

        ' dgvAUX holds the service rows alone, without the TOTAL row and the subtotal rows.
        StatusStrip_BASE.Text = "Servicios: " & Trim(dgvAUX.RowCount)
        StatusStrip_IRPF.Text = "Colaboradores: " & Trim(datos_Totales.iTotalColab)

        StatusStrip_GASTOS.Text = "TOTAL: " & Trim(datos_Totales.iTotalPagar)

        StatusStrip_PAGAR.Text = ""
        StatusStrip_COL.Text = ""
        StatusStrip_NO.Text = ""
    End Sub

End Class

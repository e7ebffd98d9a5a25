' Builds the collaborator billing views on the form. Two routines read planning rows in state 7
' whose FechaPago falls in the selected range and add one row per job to dgvAUX. Two summary
' routines size the per-collaborator arrays, run their chronicle and photo passes, then show and
' arrange dgvFac. Both summaries call Rellenar_Array_Facturacion_Meses first, because its month
' count sizes the header load and every per-month array, and Sacar_Indice_Array_Facturacion_Meses
' maps a year-month string onto those same month slots. The shared sql string and the bdMySQL
' connection carry each query, and datos_Colaborador is read right after each Sacar_Colaborador
' call.
Partial Public Class frmFacturacion
    Inherits System.Windows.Forms.Form

#Region "Procedimientos... "

#Region "GENERALES..."

#End Region

#Region "Movimientos..."
    ''' <summary>
    ''' Lists product type 1 jobs grouped by paid collaborator and date. The "*" in column 15 goes
    ''' only on the first row after each price lookup whose chkPagar is 1 and whose PrecioColab
    ''' equals the looked-up price.
    ''' </summary>
    Public Sub Facturacion_Colaboradores_Servicios_Cronicas()
        Dim ImporteColab As Decimal
        Dim Repetido As Boolean
        Dim NuevoGrupo As Boolean

        ' ********************************************
        ' *****  MONTAR SQL FACTURACIÓN CRONICAS *****
        ' *****        DE LOS COLABORADORES      *****
        ' ********************************************
        sql = "SELECT PLA.*"
        sql += ", IFNULL(CONCAT(Apellido1 ,' ', Apellido2 ,', ', Nombre),'') as nbColaborador"
        sql += ", nbProducto"
        sql += " FROM Agencia_Planificacion PLA"
        sql += " LEFT OUTER JOIN Agencia_Productos PRO ON PRO.SiglasProducto = PLA.SiglasProducto"
        sql += " LEFT OUTER JOIN Agencia_Colaboradores COL ON COL.idColaborador = PLA.idColaboradorPago"

        ' FechaPago is compared as text against the first six characters of each bound. The ORDER
        ' BY must begin with idColaboradorPago and Fecha, because the loop detects a group change
        ' only between consecutive rows.
        sql += " WHERE FechaPago BETWEEN '" & Mid(sDesdeFAC, 1, 6) & "' AND '" & Mid(sHastaFAC, 1, 6) & "'"
        sql += "   AND PLA.idTipoProducto IN(" & Trim(CStr(1)) & ")"
        sql += "   AND idEstado = 7"
        sql += " ORDER BY PLA.idColaboradorPago, Fecha, idLoc, idVis"

        Dim miRs As New ADODB.Recordset
        miRs.Open(sql, bdMySQL)
        ' These trackers hold the previous row's payer, idCompe, idCal and date. Starting at 0 and
        ' an empty date makes the first row open a group whenever its Fecha is not empty.
        Dim IDColaborador As Integer = 0
        Dim IDCompe As Integer = 0
        Dim IDCal As Integer = 0
        Dim Fecha_Guardada As String = ""
        Do While Not miRs.EOF
            ' A payer change also clears the date tracker, so the date test below fires for this
            ' same row as well.
            If IDColaborador <> miRs("idColaboradorPago").Value Then
                Fecha_Guardada = ""
                IDCompe = 0
                IDCal = 0
                Repetido = True
                NuevoGrupo = True
            End If
            ' The stored ids are reset on a new date, and the price is always looked up again for
            ' that row.
            If Fecha_Guardada <> miRs("Fecha").Value Then
                IDCompe = 0
                IDCal = 0
                Repetido = True
                NuevoGrupo = True
            End If

            ' A price lookup happens only when a new group starts or the idCompe/idCal pair
            ' changes. It uses idColaborador, the collaborator who did the job, while grouping uses
            ' idColaboradorPago, the one who is paid.
            If NuevoGrupo OrElse Not (IDCompe = miRs("idCompe").Value And IDCal = miRs("idCal").Value) Then
                ImporteColab = Buscar_Precio_Colaborador(miRs("idColaborador").Value, miRs("Fecha").Value, miRs("idCompe").Value, miRs("idCal").Value, miRs("idTipoProducto").Value)
                Repetido = True
                NuevoGrupo = False
            End If

            ' Example: after a lookup returns 12.50, rows with chkPagar 1 priced 10.00, 12.50 and
            ' 12.50 get no mark, a mark and no mark, because only the first match clears Repetido.
            Dim ConPicture As Boolean = False
            If miRs("chkPagar").Value = 1 AndAlso miRs("PrecioColab").Value = ImporteColab Then
                If Repetido Then
                    ConPicture = True
                    Repetido = False
                End If
            End If

            ' The lookup is for the payer, so columns 0 and 14 describe idColaboradorPago here,
            ' not the collaborator who did the job.
            Call Sacar_Colaborador(miRs("idColaboradorPago").Value, True)
            dgvAUX.Rows.Add()
            dgvAUX.Item(0, dgvAUX.RowCount - 1).Value = datos_Colaborador.nbColab
            dgvAUX.Item(1, dgvAUX.RowCount - 1).Value = Formatear_Fechas(miRs("Fecha").Value, "AMD", "D-M-A")
            dgvAUX.Item(2, dgvAUX.RowCount - 1).Value = Trim(miRs("nbLoc").Value) & " - " & Trim(miRs("nbVis").Value)
            dgvAUX.Item(3, dgvAUX.RowCount - 1).Value = Trim(miRs("nbProducto").Value)
            dgvAUX.Item(5, dgvAUX.RowCount - 1).Value = PictureBoxUnChecked.Image
            dgvAUX.Item(4, dgvAUX.RowCount - 1).Value = String.Format("{0:0.00}", miRs("PrecioColab").Value)
            ' Column 6 stays empty unless the row already has a payment id. Its name comes from
            ' the join on idColaboradorPago.
            If miRs("idPago").Value > 0 Then
                dgvAUX.Item(6, dgvAUX.RowCount - 1).Value = miRs("nbColaborador").Value
            End If
            dgvAUX.Item(14, dgvAUX.RowCount - 1).Value = datos_Colaborador.idColab
            dgvAUX.Item(15, dgvAUX.RowCount - 1).Value = ""
            If ConPicture Then
                dgvAUX.Item(15, dgvAUX.RowCount - 1).Value = "*"
            End If

            ' Column 50 holds a name_date_location key built from the displayed name, the raw
            ' Fecha and nbLoc.
            dgvAUX.Item(50, dgvAUX.RowCount - 1).Value = datos_Colaborador.nbColab & "_" & Trim(miRs("Fecha").Value) & "_" & Trim(miRs("nbLoc").Value)

            ' The trackers are updated only after the row is written, so the next iteration
            ' compares against this row.
            IDColaborador = miRs("idColaboradorPago").Value
            IDCompe = miRs("idCompe").Value
            IDCal = miRs("idCal").Value
            Fecha_Guardada = miRs("Fecha").Value
            miRs.MoveNext()
        Loop
        miRs.Close()
        miRs = Nothing

    End Sub
    ''' <summary>
    ''' Lists product type 2 jobs with the same columns as the chronicle pass. It groups and names
    ''' rows by idColaborador and marks column 15 whenever chkPagar is above zero, with no price
    ''' lookup.
    ''' </summary>
    Public Sub Facturacion_Colaboradores_Servicios_Fotos()

        ' ********************************************
        ' *****  MONTAR SQL FACTURACIÓN FOTOS    *****
        ' *****        DE LOS COLABORADORES      *****
        ' ********************************************
        sql = "SELECT PLA.* "
        sql += ", IFNULL(CONCAT(Apellido1 ,' ', Apellido2 ,', ', Nombre),'') as nbColaborador"
        sql += ", nbProducto"
        sql += " FROM Agencia_Planificacion PLA"
        sql += " LEFT OUTER JOIN Agencia_Productos PRO ON PRO.SiglasProducto = PLA.SiglasProducto"
        ' This join uses idColaborador, matching the ORDER BY and the Sacar_Colaborador call, so a
        ' job is listed under the collaborator who did it even when another one is paid.
        sql += " LEFT OUTER JOIN Agencia_Colaboradores COL ON COL.idColaborador = PLA.idColaborador"

        sql += " WHERE FechaPago BETWEEN '" & Mid(sDesdeFAC, 1, 6) & "' AND '" & Mid(sHastaFAC, 1, 6) & "'"
        sql += "   AND PLA.idTipoProducto IN(" & Trim(CStr(2)) & ")"
        sql += "   AND idEstado = 7"
        sql += " ORDER BY idColaborador, Fecha, idLoc, idVis"

        Dim miRs As New ADODB.Recordset
        miRs.Open(sql, bdMySQL)
        Dim IDColaborador As Integer = 0
        Dim IDCompe As Integer = 0
        Dim IDCal As Integer = 0
        Dim Fecha_Guardada As String = ""
        Do While Not miRs.EOF
            Call Sacar_Colaborador(miRs("idColaborador").Value, True)
            dgvAUX.Rows.Add()
            dgvAUX.Item(0, dgvAUX.RowCount - 1).Value = datos_Colaborador.nbColab
            dgvAUX.Item(1, dgvAUX.RowCount - 1).Value = Formatear_Fechas(miRs("Fecha").Value, "AMD", "D-M-A")
            dgvAUX.Item(2, dgvAUX.RowCount - 1).Value = Trim(miRs("nbLoc").Value) & " - " & Trim(miRs("nbVis").Value)
            dgvAUX.Item(3, dgvAUX.RowCount - 1).Value = Trim(miRs("nbProducto").Value)
            dgvAUX.Item(5, dgvAUX.RowCount - 1).Value = PictureBoxUnChecked.Image
            dgvAUX.Item(4, dgvAUX.RowCount - 1).Value = String.Format("{0:0.00}", miRs("PrecioColab").Value)
            If miRs("idPago").Value > 0 Then
                dgvAUX.Item(6, dgvAUX.RowCount - 1).Value = miRs("nbColaborador").Value
            End If
            dgvAUX.Item(14, dgvAUX.RowCount - 1).Value = datos_Colaborador.idColab
            dgvAUX.Item(15, dgvAUX.RowCount - 1).Value = ""
            If miRs("chkPagar").Value > 0 Then
                dgvAUX.Item(15, dgvAUX.RowCount - 1).Value = "*"
            End If

            dgvAUX.Item(50, dgvAUX.RowCount - 1).Value = datos_Colaborador.nbColab & "_" & Trim(miRs("Fecha").Value) & "_" & Trim(miRs("nbLoc").Value)

            miRs.MoveNext()
        Loop
        miRs.Close()
        miRs = Nothing

    End Sub
    Public Sub Facturacion_Colaboradores_Resumen()
        Dim idMaximo As Integer
        Dim idMaximoPago As Integer

        ' Both id columns are scanned because the arrays below are indexed directly by
        ' collaborator id. For example, maxima of 40 and 57 give indexes 0 to 57.
        idMaximo = Sacar_Maximo_id_Tabla("Agencia_Planificacion", "idColaborador", "")
        idMaximoPago = Sacar_Maximo_id_Tabla("Agencia_Planificacion", "idColaboradorPago", "")
        If idMaximoPago > idMaximo Then idMaximo = idMaximoPago

        ' ReDim takes upper bounds, so the second dimension has indexes 0 to 2, and the loop below
        ' prepares 0 and 1.
        ReDim Variables_publices.datos_Facturacion_FAC(idMaximo, 2)
        ReDim datos_Facturacion_GRAL(idMaximo)

        ' tMes must be known before the header load and the per-month ReDims. Those give indexes 0
        ' to tMes, so slots 1 to tMes line up with Array_Facturacion_Meses.
        Dim tMes As Short = Rellenar_Array_Facturacion_Meses()

        ' ****************************
        ' *****  CARGAR DATAGRID *****
        ' ****************************
        If cbTiposFAC.SelectedItem.indice = 205 Then Call Cargar_Facturacion_DataGrid_Cabeceras_Meses(Me.dgvFac, Me.dgvFacCAB, tMes)

        ' ******************************************************
        ' *****  INICIALIZAR ARRAY FACTURACION COLABORADOR *****
        ' ******************************************************
        Dim i As Short
        Dim idTF As Integer
        For i = 0 To idMaximo
            datos_Facturacion_GRAL(i).idColab = 0
            datos_Facturacion_GRAL(i).Cuenta = ""
            datos_Facturacion_GRAL(i).NoPagar = False
            datos_Facturacion_GRAL(i).SiPagar = False
            For idTF = 0 To 1
                datos_Facturacion_FAC(i, idTF).ImporteColab = 0
                datos_Facturacion_FAC(i, idTF).ImporteKms = 0
                datos_Facturacion_FAC(i, idTF).ImporteIRPF = 0

                ' ReDim without Preserve replaces each per-month array with a zeroed one,
                ' discarding totals from any earlier run.
                ReDim datos_Facturacion_FAC(i, idTF).Kms_Mes(tMes)
                ReDim datos_Facturacion_FAC(i, idTF).ImporteKms_Mes(tMes)
                ReDim datos_Facturacion_FAC(i, idTF).ImporteColab_Mes(tMes)
                ReDim datos_Facturacion_FAC(i, idTF).ImporteIRPF_Mes(tMes)
            Next
        Next

        ' ****************************************************************************************************
        ' *****                                  P R O C E S O                                           *****
        ' ****************************************************************************************************
        Facturacion_Colaboradores_Resumen_Cronicas()
        Facturacion_Colaboradores_Resumen_Fotos()

        ' ****************************************************************************************************
        ' *****                           - Mostrar TODO de la Facturación -                             *****
        ' ****************************************************************************************************
        Call Mostrar_Facturacion_Colaboradores_Resumen(tMes)

        ' Setting Frozen on a DataGridView column also freezes every column displayed to its left.
        ' So column 0 is unfrozen while column 30 moves to the first position, and refreezing it
        ' then freezes column 30 too.
        If cbTiposFAC.SelectedItem.indice = 190 Then
            dgvFac.Columns(0).Frozen = False
            dgvFac.Columns(30).DisplayIndex = 0
            dgvFac.Columns(14).DisplayIndex = 13
            dgvFac.Columns(0).Frozen = True

            dgvFac.Columns(11).Visible = False
            For i = 1 To 6
                dgvFac.Columns(i).Visible = False
            Next
            For i = 9 To 10
                dgvFac.Columns(i).Visible = False
            Next
        End If
    End Sub
    ''' <summary>
    ''' Same sequence as Facturacion_Colaboradores_Resumen, but with a single slot per collaborator
    ''' and no IRPF totals or NoPagar/SiPagar flags, followed by the _2013 passes and display.
    ''' </summary>
    Public Sub Facturacion_Colaboradores_Resumen_2013()
        Dim idMaximo As Integer
        Dim idMaximoPago As Integer

        idMaximo = Sacar_Maximo_id_Tabla("Agencia_Planificacion", "idColaborador", "")
        idMaximoPago = Sacar_Maximo_id_Tabla("Agencia_Planificacion", "idColaboradorPago", "")
        If idMaximoPago > idMaximo Then idMaximo = idMaximoPago

        ReDim Variables_publices.datos_Facturacion_FAC_2013(idMaximo)
        ReDim datos_Facturacion_GRAL(idMaximo)

        Dim tMes As Short = Rellenar_Array_Facturacion_Meses()

        ' ****************************
        ' *****  CARGAR DATAGRID *****
        ' ****************************
        If cbTiposFAC.SelectedItem.indice = 205 Then Call Cargar_Facturacion_DataGrid_Cabeceras_Meses(Me.dgvFac, Me.dgvFacCAB, tMes)

        ' *********************************************************************************************************************************
        ' *****                                         I N I C I A L I Z A R   A R R A Y S                                           *****
        ' *********************************************************************************************************************************
        Dim i As Short

        ' ******************************************************
        ' *****  INICIALIZAR ARRAY FACTURACION COLABORADOR *****
        ' ******************************************************
        For i = 0 To idMaximo
            ' Only idColab and Cuenta are reset in datos_Facturacion_GRAL on this path.
            datos_Facturacion_GRAL(i).idColab = 0
            datos_Facturacion_GRAL(i).Cuenta = ""
            datos_Facturacion_FAC_2013(i).ImporteColab = 0
            datos_Facturacion_FAC_2013(i).ImporteKms = 0
            ReDim datos_Facturacion_FAC_2013(i).Kms_Mes(tMes)
            ReDim datos_Facturacion_FAC_2013(i).ImporteKms_Mes(tMes)
            ReDim datos_Facturacion_FAC_2013(i).ImporteColab_Mes(tMes)
        Next

        ' ****************************************************************************************************
        ' *****                                  P R O C E S O                                           *****
        ' ****************************************************************************************************
        Facturacion_Colaboradores_Resumen_Cronicas_2013()
        Facturacion_Colaboradores_Resumen_Fotos_2013()

        ' ****************************************************************************************************
        ' *****                           - Mostrar TODO de la Facturación -                             *****
        ' ****************************************************************************************************
        Call Mostrar_Facturacion_Colaboradores_Resumen_2013(tMes)

        ' Same column rearrangement as the other summary for indice 190, with the same freeze
        ' order.
        If cbTiposFAC.SelectedItem.indice = 190 Then
            dgvFac.Columns(0).Frozen = False
            dgvFac.Columns(30).DisplayIndex = 0
            dgvFac.Columns(14).DisplayIndex = 13
            dgvFac.Columns(0).Frozen = True

            dgvFac.Columns(11).Visible = False
            For i = 1 To 6
                dgvFac.Columns(i).Visible = False
            Next
            For i = 9 To 10
                dgvFac.Columns(i).Visible = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Reads the month from characters 1-2 and the year from characters 4-7 of the range boxes. It
    ''' fills Array_Facturacion_Meses and Array_Facturacion_Años from index 1, leaves index 0 unused
    ''' and returns the month count.
    ''' </summary>
    Public Function Rellenar_Array_Facturacion_Meses() As Short
        Dim Mes As Short = CShort(Mid(txt_FechaDesde.Text, 1, 2))
        Dim Año As Short = CShort(Mid(txt_FechaDesde.Text, 4, 4))
        ' Both strings are parsed with the current culture's short date pattern, so a string such
        ' as "01/11/2012" must fit it or ParseExact throws. The end date uses day 28, which exists
        ' in every month.
        Dim d As Date = DateTime.ParseExact(Replace("01/" & txt_FechaDesde.Text, "-", "/"), "d", Nothing)
        Dim s As Date = DateTime.ParseExact(Replace("28/" & txt_FechaHasta.Text, "-", "/"), "d", Nothing)

        ' Example: 11-2012 to 02-2013 crosses 3 month boundaries, so iMeses is 4 and slots 1 to 4
        ' hold 11/2012, 12/2012, 1/2013 and 2/2013.
        Dim iMeses As Short = DateDiff(DateInterval.Month, d, s) + 1

        ReDim Array_Facturacion_Meses(iMeses)
        ReDim Array_Facturacion_Años(iMeses)

        Dim i As Short
        ' The counter starts one month early because the loop increments before storing. For
        ' January, 0 becomes December of the previous year, so the first step wraps back to
        ' January of the entered year.
        Dim idMes As Short = Mes - 1
        Dim idAño As Short = Año

        If idMes = 0 Then
            idMes = 12
            idAño = idAño - 1
        End If

        For i = 1 To iMeses
            idMes = idMes + 1

            If idMes > 12 Then
                idMes = 1
                idAño = idAño + 1
            End If

            Array_Facturacion_Meses(i) = idMes
            Array_Facturacion_Años(i) = idAño
        Next

        Return iMeses
    End Function
    ''' <summary>
    ''' Expects the year in characters 1-4 and the month in 5-6, e.g. "201212", which returns 2 with
    ''' the range above. It returns -1 when the month lies outside the filled range, so callers must
    ''' check before indexing.
    ''' </summary>
    Public Function Sacar_Indice_Array_Facturacion_Meses(ByVal sMesAño As String) As Short
        Dim Mes As Short = Mid(sMesAño, 5, 2)
        Dim Año As Short = Mid(sMesAño, 1, 4)

        Dim i As Short
        Dim idMes As Short = -1

        For i = 1 To UBound(Array_Facturacion_Meses)
            If Array_Facturacion_Meses(i) = Mes AndAlso Array_Facturacion_Años(i) = Año Then
                idMes = i
                Exit For
            End If
        Next

        Return idMes
    End Function
#End Region

#End Region

End Class

''' <summary>
''' Rebuilds two status grids from shared module-level arrays, one row per service or per client.
''' Both routines scan the arrTransmisiones matrix, indexed by client and service, and count state 1
''' as pending and any other positive state as accumulated. The service check also frees named
''' service slots that have no transmission for any client, and it updates NumeroServiciosActivos.
''' The client check updates NumeroClientesActivos and NumeroClientesConArchivosPendientes, and it
''' can hide clients that have nothing pending. Each routine clears its grid first, so repeated
''' calls rebuild the grid rather than append to it.
''' </summary>
Module MdlChequeos

    ''' <summary>
    ''' Lists each named service with its pending and accumulated counts across all clients, and
    ''' recycles services that have no transmissions left.
    ''' </summary>
    Sub CheckServiciosTransmitiendose(ByVal dg As DataGridView)
        Dim uRow As System.Windows.Forms.DataGridViewRow
        Dim cell As DataGridViewCell
        Dim idClte As Short
        Dim idSrvcio As Short
        Dim numAcumulado As Short
        Dim numPendientes As Short
        Dim bSinArchivos As Boolean

        dg.Rows.Clear()
        NumeroServiciosActivos = 0

        For idSrvcio = 0 To NumeroMaximoServicios - 1
            bSinArchivos = True
            ' An empty name marks a free slot, which is neither shown nor counted.
            If arrServicios(idSrvcio).nbServicio <> "" Then
                numPendientes = 0

                numAcumulado = 0
                For idClte = 0 To NumeroMaximoClientes - 1
                    If idClte = 20 Then idClte = 20
                    ' A state of zero or less means no transmission. For example, states 1, 3 and
                    ' 0 across three clients give 1 pending and 1 accumulated.
                    If arrTransmisiones(idClte, idSrvcio).idEstadoTrs > 0 Then
                        If arrTransmisiones(idClte, idSrvcio).idEstadoTrs = 1 Then
                            numPendientes = numPendientes + 1
                            If idClte = 20 Then idClte = 20
                        Else
                            numAcumulado = numAcumulado + 1
                            If idClte = 20 Then idClte = 20
                        End If
                        bSinArchivos = False
                    End If
                Next
                ' No client had a positive state for this service, so its entry and its whole
                ' column of transmissions are reset, making the slot reusable.
                If bSinArchivos Then
                    'Se resetea la variable
                    ResetElementoArrayServicios(idSrvcio)
                    InicializarArrayTransmisiones(0, NumeroMaximoClientes - 1, idSrvcio, idSrvcio)
                Else
                    NumeroServiciosActivos = NumeroServiciosActivos + 1
                    uRow = New System.Windows.Forms.DataGridViewRow

                    cell = New DataGridViewTextBoxCell
                    cell.Value = arrServicios(idSrvcio).nbServicio
                    uRow.Cells.Add(cell)

                    cell = New DataGridViewTextBoxCell
                    ' Trim turns the Short count into text for the cell.
                    cell.Value = Trim(numPendientes)
                    uRow.Cells.Add(cell)

                    cell = New DataGridViewTextBoxCell
                    cell.Value = Trim(numAcumulado)
                    uRow.Cells.Add(cell)

                    dg.Rows.Add(uRow)
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Lists each client whose idCliente is above zero, with its status text and its pending and
    ''' accumulated counts over all services.
    ''' </summary>
    Sub CheckClientesExistentes(ByVal dg As DataGridView)
        Dim uRow As System.Windows.Forms.DataGridViewRow
        Dim cell As DataGridViewCell
        Dim idClte As Short
        Dim idSrvcio As Short
        Dim numAcumulado As Short
        Dim numPendientes As Short
        Dim bSinArchivos As Boolean

        dg.Rows.Clear()
        NumeroClientesActivos = 0
        NumeroClientesConArchivosPendientes = 0

        For idClte = 0 To NumeroMaximoClientes - 1

            If arrClientes(idClte).idCliente > 0 Then
                numPendientes = 0
                numAcumulado = 0
                For idSrvcio = 0 To NumeroMaximoServicios - 1
                    If arrTransmisiones(idClte, idSrvcio).idEstadoTrs > 0 Then
                        If arrTransmisiones(idClte, idSrvcio).idEstadoTrs = 1 Then
                            numPendientes = numPendientes + 1
                        Else
                            numAcumulado = numAcumulado + 1
                        End If
                        bSinArchivos = False
                    End If

                Next

                ' Counted even when the row below is hidden by the filter.
                If numAcumulado + numPendientes > 0 Then
                    NumeroClientesConArchivosPendientes = NumeroClientesConArchivosPendientes + 1
                End If

                NumeroClientesActivos = NumeroClientesActivos + 1

                ' When bSoloClientesConPendientes is False every active client gets a row; when it
                ' is True, only clients with at least one transmission get a row.
                If Not bSoloClientesConPendientes Or numAcumulado + numPendientes > 0 Then
                    uRow = New System.Windows.Forms.DataGridViewRow

                    cell = New DataGridViewTextBoxCell
                    cell.Value = arrClientes(idClte).Cliente
                    uRow.Cells.Add(cell)

                    cell = New DataGridViewTextBoxCell
                    ' Estado 1 shows as waiting, and any other value shows as transmitting.
                    If arrClientes(idClte).Estado = 1 Then
                        cell.Value = "En Espera"
                    Else
                        cell.Value = "Transmitiendo"
                    End If
                    uRow.Cells.Add(cell)

                    cell = New DataGridViewTextBoxCell
                    cell.Value = Trim(numPendientes)
                    uRow.Cells.Add(cell)

                    cell = New DataGridViewTextBoxCell
                    cell.Value = Trim(numAcumulado)
                    uRow.Cells.Add(cell)

                    dg.Rows.Add(uRow)
                End If
            End If

        Next
    End Sub


End Module

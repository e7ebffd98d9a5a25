''' <summary>
''' Tallies, from the shared arrTransmisiones table indexed by client then service, how many
''' transmissions each service and each client has pending (state ESTADO_TRS_A_ENVIAR) and how many
''' are in any other positive state. The grid versions rebuild a DataGridView from scratch, while
''' the _NA versions only refresh the shared counters NumeroServiciosActivos, NumeroClientesActivos
''' and NumeroClientesConArchivosPendientes, so each pair must stay in step. The service checks also
''' hand services with no transmissions to the reset routines, so calling them changes the arrays,
''' not just the counts. PararLasTransmisiones stops each active client's thread and raises
''' bPararTransmisiones.
''' </summary>
Module Mdl_Chequeos

    ' Revision
    Public Sub CheckServiciosTransmitiendose(ByVal dg As DataGridView)

        Dim i As Int16
        Dim j As Int16
        Dim bVacio As Boolean
        Dim iNumeroTrsPendientes As Int16
        Dim iNumeroTrsTransmitiendo As Int16

        Dim dgr As DataGridViewRow
        Dim dgc As DataGridViewCell

        ' Rows and the counter are cleared first because the whole view is rebuilt on every call;
        ' without this, rows would pile up and NumeroServiciosActivos would keep growing.
        dg.Rows.Clear()
        NumeroServiciosActivos = 0

        For i = 0 To NumeroMaximoServicios - 1
            bVacio = True

            ' A slot with an empty nbServicio is unused and is skipped without being counted or
            ' reset.
            If arrServicios(i).nbServicio <> "" Then  ' Existe servicio.Pinta

                iNumeroTrsPendientes = 0
                iNumeroTrsTransmitiendo = 0

                For j = 0 To NumeroMaximoClientes - 1
                    ' Zero or below means this client has no transmission for this service. For
                    ' example, states ESTADO_TRS_A_ENVIAR, 0 and any other positive value across
                    ' three clients give pending 1 and transmitting 1.
                    If arrTransmisiones(j, i).idEstadoTrs > 0 Then
                        If arrTransmisiones(j, i).idEstadoTrs = ESTADO_TRS_A_ENVIAR Then
                            iNumeroTrsPendientes = iNumeroTrsPendientes + 1
                        Else
                            iNumeroTrsTransmitiendo = iNumeroTrsTransmitiendo + 1
                        End If
                        bVacio = False
                    End If
                Next

                ' A named service with no transmissions from any client is passed to the reset
                ' calls here, so refreshing the grid also tidies arrServicios and
                ' arrTransmisiones.
                If bVacio Then
                    ' No hay transmisiones, no hace falta ni mostrarlas
                    ResetElementoArrayServicios(i)
                    InicializarArrayTransmisiones(0, NumeroMaximoClientes - 1, i, i)

                Else
                    NumeroServiciosActivos = NumeroServiciosActivos + 1

                    ' Cells are added in the order name, pending, transmitting, which must match
                    ' the grid's column order.
                    dgr = New DataGridViewRow

                    dgc = New DataGridViewTextBoxCell
                    dgc.Value = arrServicios(i).nbServicio
                    dgr.Cells.Add(dgc)
                    dgc = New DataGridViewTextBoxCell
                    dgc.Value = Trim(CStr(iNumeroTrsPendientes))
                    dgr.Cells.Add(dgc)
                    dgc = New DataGridViewTextBoxCell
                    dgc.Value = Trim(CStr(iNumeroTrsTransmitiendo))
                    dgr.Cells.Add(dgc)
                    dg.Rows.Add(dgr)
                End If
            End If
        Next
    End Sub
    ' Revision
    Public Sub CheckServiciosTransmitiendose_NA()

        Dim i As Int16
        Dim j As Int16
        Dim bVacio As Boolean
        Dim iNumeroTrsPendientes As Int16
        Dim iNumeroTrsTransmitiendo As Int16

        ' Runs the same counting and cleanup as CheckServiciosTransmitiendose but touches no grid,
        ' for callers that only need NumeroServiciosActivos; a change to one loop belongs in the
        ' other too.
        NumeroServiciosActivos = 0

        For i = 0 To NumeroMaximoServicios - 1
            bVacio = True

            If arrServicios(i).nbServicio <> "" Then  ' Existe servicio.Pinta

                iNumeroTrsPendientes = 0
                iNumeroTrsTransmitiendo = 0

                For j = 0 To NumeroMaximoClientes - 1
                    If arrTransmisiones(j, i).idEstadoTrs > 0 Then
                        If arrTransmisiones(j, i).idEstadoTrs = ESTADO_TRS_A_ENVIAR Then
                            iNumeroTrsPendientes = iNumeroTrsPendientes + 1
                        Else
                            iNumeroTrsTransmitiendo = iNumeroTrsTransmitiendo + 1
                        End If
                        bVacio = False
                    End If
                Next

                If bVacio Then
                    ' No hay transmisiones, no hace falta ni mostrarlas
                    ResetElementoArrayServicios(i)
                    InicializarArrayTransmisiones(0, NumeroMaximoClientes - 1, i, i)
                Else
                    NumeroServiciosActivos = NumeroServiciosActivos + 1
                End If
            End If
        Next

    End Sub

    'Pinta los clientes conectados al servidor
    ' Revision
    Public Sub CheckClientesExistentes(ByVal dg As DataGridView)

        Dim i As Int16
        Dim j As Int16
        Dim iNumeroTrsPendientes As Int16
        Dim iNumeroTrsTransmitiendo As Int16

        Dim dgr As DataGridViewRow
        Dim dgc As DataGridViewCell

        dg.Rows.Clear()
        ' Both counters restart at zero because they are recomputed across all client slots on
        ' each call.
        NumeroClientesActivos = 0
        NumeroClientesConArchivosPendientes = 0

        For i = 0 To NumeroMaximoClientes - 1

            ' A slot holds a client only when idCliente is positive. Here the first index of
            ' arrTransmisiones is the client and the second the service, the reverse of the loop
            ' in the service check.
            If arrClientes(i).idCliente > 0 Then
                iNumeroTrsPendientes = 0
                iNumeroTrsTransmitiendo = 0
                For j = 0 To NumeroMaximoServicios - 1
                    If arrTransmisiones(i, j).idEstadoTrs > 0 Then
                        If arrTransmisiones(i, j).idEstadoTrs = ESTADO_TRS_A_ENVIAR Then
                            iNumeroTrsPendientes = iNumeroTrsPendientes + 1
                        Else
                            iNumeroTrsTransmitiendo = iNumeroTrsTransmitiendo + 1

                        End If
                    End If
                Next
                ' A client with any transmission, pending or in progress, counts as having files
                ' pending.
                If iNumeroTrsTransmitiendo + iNumeroTrsPendientes > 0 Then
                    NumeroClientesConArchivosPendientes = NumeroClientesConArchivosPendientes + 1
                End If
                ' Every connected client is counted as active, even when the filter below keeps it
                ' off the grid.
                NumeroClientesActivos = NumeroClientesActivos + 1
                ' With bSoloClientesConPendientes set, clients with no transmissions get no row;
                ' otherwise every connected client is shown.
                If bSoloClientesConPendientes = False Or iNumeroTrsTransmitiendo + iNumeroTrsPendientes > 0 Then
                    dgr = New DataGridViewRow

                    dgc = New DataGridViewTextBoxCell
                    dgc.Value = arrClientes(i).Cliente
                    dgr.Cells.Add(dgc)
                    dgc = New DataGridViewTextBoxCell
                    ' Estado 1 shows as waiting; any other value, including 0, shows as
                    ' transmitting.
                    If arrClientes(i).Estado = 1 Then
                        dgc.Value = "En Espera"
                    Else
                        dgc.Value = "Transmitiendo"
                    End If
                    dgr.Cells.Add(dgc)
                    dgc = New DataGridViewTextBoxCell
                    dgc.Value = Trim(CStr(iNumeroTrsPendientes))
                    dgr.Cells.Add(dgc)
                    dgc = New DataGridViewTextBoxCell
                    dgc.Value = Trim(CStr(iNumeroTrsTransmitiendo))
                    dgr.Cells.Add(dgc)
                    dg.Rows.Add(dgr)
                End If

            End If

        Next

    End Sub
    ' Revision
    Public Sub CheckClientesExistentes_NA()

        Dim i As Int16
        Dim j As Int16
        Dim iNumeroTrsPendientes As Int16
        Dim iNumeroTrsTransmitiendo As Int16

        ' Computes the same counters as CheckClientesExistentes without building rows, so the
        ' bSoloClientesConPendientes filter plays no part.
        NumeroClientesActivos = 0
        NumeroClientesConArchivosPendientes = 0

        For i = 0 To NumeroMaximoClientes - 1

            If arrClientes(i).idCliente > 0 Then
                iNumeroTrsPendientes = 0
                iNumeroTrsTransmitiendo = 0
                For j = 0 To NumeroMaximoServicios - 1
                    If arrTransmisiones(i, j).idEstadoTrs > 0 Then
                        If arrTransmisiones(i, j).idEstadoTrs = ESTADO_TRS_A_ENVIAR Then
                            iNumeroTrsPendientes = iNumeroTrsPendientes + 1
                        Else
                            iNumeroTrsTransmitiendo = iNumeroTrsTransmitiendo + 1
                        End If
                    End If
                Next
                If iNumeroTrsTransmitiendo + iNumeroTrsPendientes > 0 Then
                    NumeroClientesConArchivosPendientes = NumeroClientesConArchivosPendientes + 1
                End If
                NumeroClientesActivos = NumeroClientesActivos + 1
            End If
        Next

    End Sub

    ' Revision
    Public Sub PararLasTransmisiones()

        WriteLog("PararLasTransmisiones, Parar las transmisiones - El Admin ha dado orden de parar transmisor y se para todos los thread.", 0)

        Try


            For i As Int16 = 0 To NumeroMaximoClientes - 1
                If arrClientes(i).idCliente > 0 Then
                    ' Each thread is stopped inside its own Try, so a failure on one client is
                    ' logged and the remaining clients are still stopped.
                    Try
                        arrClientes(i).Thread.Stopt()
                    Catch ex As Exception
                        WriteLog("PararLasTransmisiones, Err: " + ex.ToString, 0)
                    End Try
                End If
            Next

            ' The flag is raised only after the loop finishes; an exception escaping the loop
            ' jumps to the outer handler and leaves it unset.
            bPararTransmisiones = True

        Catch ex As Exception
            WriteLog("PararLasTransmisiones, Err: " + ex.ToString, 0)
        End Try
    End Sub

End Module

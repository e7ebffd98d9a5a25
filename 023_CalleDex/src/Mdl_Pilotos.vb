''' <summary>
''' Keeps an in-memory race dataset (DsBaseDatos) in step with the narration. It fills list and
''' combo controls from the Pilotos, Pruebas and FrasesMenu tables, and it maintains the
''' Clasificacion rows of the current test, identified by strPrueba.IdClf and strPrueba.IdSubPrb.
''' Placing or removing a driver goes through IncluirEnClf or QuitarPilotoEnClf, which write that
''' driver's row and then call ReordenarClf to shift the others and recompute VAR as old place minus
''' new place. Time helpers convert text times to thousandths in TotalMilesimas, derive totals from
''' each row's Diferencia and TipoDif, and reorder by total time. GrabarJugada appends events to
''' Pelicula, while GuardarEstado and SalvarEvolucion persist lap and standings state. Most methods
''' read shared globals such as strPrueba, CodEstadoCarrera, TipoNombre and DeporteElegido, so those
''' must be set before any call.
''' </summary>
Module Mdl_Pilotos
    ''' <summary>
    ''' Fills the list with one entry per non-deleted pilot, sorted by CodEstado then Dorsal. Each
    ''' entry is labelled with the dorsal and the name column chosen by TipoNombre, and the count is
    ''' stored in NumeroPilotos. The list is cleared first, so repeated calls do not accumulate
    ''' entries.
    ''' </summary>
    Public Sub CargarPilotosDeBaseCarrera(ByVal LstControl As ListBox)
        Dim szFiltro As String, szOrden As String, szDato As String
        Dim szNomb As String
        Dim i As Short, iPilos As Short
        Dim TablaPilotos As DataTable
        Dim RowPilotos() As DataRow

        TablaPilotos = DsBaseDatos.Tables("Pilotos")

        szFiltro = ""
        szOrden = ""
        szDato = ""

        szNomb = ""

        LstControl.Items.Clear()

        ' TipoNombre chooses the name column: 1 is Jugador, 2 is Apellido and 3 is Abreviatura.
        ' Any other value leaves the filter, order and column empty. Select then returns every
        ' row, and reading the empty column name raises an exception, which the Catch reports in a
        ' message box.
        Select Case TipoNombre
            Case 1
                szFiltro = "Borrado = 0"
                szOrden = "CodEstado, Dorsal"
                szNomb = "Jugador"
            Case 2
                szFiltro = "Borrado = 0"
                szOrden = "CodEstado, Dorsal"
                szNomb = "Apellido"
            Case 3
                szFiltro = "Borrado = 0"
                szOrden = "CodEstado, Dorsal"
                szNomb = "Abreviatura"
        End Select

        Try
            ' Select with a sort string returns the matching rows as an array in that order. An
            ' empty result gives UBound -1, so the loop body never runs and NumeroPilotos becomes
            ' 0.
            RowPilotos = TablaPilotos.Select(szFiltro, szOrden)
            iPilos = 0

            For i = 0 To UBound(RowPilotos)
                ' The dorsal is zero-padded to two digits and joined to the trimmed name, so
                ' dorsal 7 with name N gives "07-N".
                szDato = String.Format("{0:00}", RowPilotos(i).Item("Dorsal")) & "-" & _
                         Trim(RowPilotos(i).Item(szNomb))

                ' CodEstado values 2 to 8 each append a fixed tag after "--", so the example above
                ' with CodEstado 3 becomes "07-N--(RDC)". Code 1 and any other value add nothing.
                Select Case RowPilotos(i)("CodEstado")
                    Case 2 : szDato = szDato & "--" & "(DES)"
                    Case 3 : szDato = szDato & "--" & "(RDC)"
                    Case 4 : szDato = szDato & "--" & "(RAV)"
                    Case 5 : szDato = szDato & "--" & "(RCA)"
                    Case 6 : szDato = szDato & "--" & "(RSP)"
                    Case 7 : szDato = szDato & "--" & "(RSS)"
                    Case 8 : szDato = szDato & "--" & "(NOP)"
                    Case Else
                End Select

                LstControl.Items.Add(New ELista(szDato, RowPilotos(i).Item("NIDJugador"), ""))
                iPilos = iPilos + 1
            Next i
            ' NumeroPilotos is written only after the whole loop succeeds. If a row raises midway,
            ' the list keeps the entries added so far and NumeroPilotos keeps its previous value.
            NumeroPilotos = iPilos
        Catch ex As System.Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the trimmed text of column szCol from the first row of table szTabla whose ColId
    ''' equals lId. It returns "-1" when no row matches, the value is DBNull, or the lookup raises,
    ''' for example on an unknown column. Callers such as IncluirEnClf pass the result through CInt
    ''' or CShort, so a missing pilot becomes the number -1.
    ''' </summary>
    Public Function GetColFromTabla(ByVal szTabla As String, ByVal szCol As String, ByVal ColId As String, ByVal lId As Integer) As String
        Dim RowPilos() As DataRow
        Dim TablaPilotos As DataTable
        Dim szNomF As String

        TablaPilotos = DsBaseDatos.Tables(szTabla)
        Try
            ' The filter is built as text, so ColId "NIDJugador" and lId 42 give "NIDJugador =
            ' 42".
            szNomF = ColId & " = " & Trim(lId)
            RowPilos = TablaPilotos.Select(szNomF)
            If RowPilos.Count > 0 Then
                If Not (IsDBNull(RowPilos(0).Item(szCol))) Then
                    GetColFromTabla = Trim(RowPilos(0).Item(szCol))
                Else
                    GetColFromTabla = "-1"
                End If
            Else
                GetColFromTabla = "-1"
            End If
        Catch ex As Exception
            GetColFromTabla = "-1"
        End Try
    End Function

    ''' <summary>
    ''' Performs the same lookup as GetColFromTabla, but with a caller-supplied filter expression.
    ''' It returns "0" for no match, DBNull or an error, so CogerPilotosDeClasificacion displays "0"
    ''' for an unknown driver.
    ''' </summary>
    Public Function GetColDeTabla(ByVal szTabla As String, ByVal szCol As String, ByVal sWhere As String) As String
        Dim RowPilos() As DataRow
        Dim TablaPilotos As DataTable
        Dim szNomF As String

        TablaPilotos = DsBaseDatos.Tables(szTabla)
        Try
            szNomF = sWhere
            RowPilos = TablaPilotos.Select(szNomF)
            If RowPilos.Count > 0 Then
                If Not (IsDBNull(RowPilos(0).Item(szCol))) Then
                    GetColDeTabla = Trim(RowPilos(0).Item(szCol))
                Else
                    GetColDeTabla = "0"
                End If
            Else
                GetColDeTabla = "0"
            End If
        Catch ex As Exception
            GetColDeTabla = "0"
        End Try
    End Function

    ''' <summary>
    ''' Writes sValue into column szCol of the first row whose ColId equals lId and returns 0, or
    ''' returns 1 when nothing matches. An empty ColId makes the filter empty, so Select returns all
    ''' rows and only the first one is changed. iTipo 1 stores the trimmed text. Any other iTipo
    ''' stores CInt(sValue), which raises on non-numeric text; with no Try here, that exception
    ''' reaches the caller.
    ''' </summary>
    Public Function SetColInTabla(ByVal szTabla As String, ByVal szCol As String, ByVal ColId As String, ByVal lId As Integer, ByVal sValue As String, ByVal iTipo As Short) As Short
        Dim RowPilos() As DataRow
        Dim TablaPilotos As DataTable
        Dim szNomF As String

        TablaPilotos = DsBaseDatos.Tables(szTabla)

        If ColId <> "" Then
            szNomF = ColId & " = " & Trim(lId)
        Else
            szNomF = ""
        End If

        RowPilos = TablaPilotos.Select(szNomF)

        If RowPilos.Count > 0 Then
            If iTipo = 1 Then
                RowPilos(0).Item(szCol) = Trim(sValue)
            Else
                RowPilos(0).Item(szCol) = CInt(sValue)
            End If
            SetColInTabla = 0
        Else
            SetColInTabla = 1
        End If
    End Function

    ''' <summary>
    ''' Saves lap and race status into the dataset, and only when TipoNarracion is 2. For any other
    ''' value the method does nothing.
    ''' </summary>
    Public Sub GuardarEstado()
        ' Graba es estado actual de la carrera (Cuando se esta jugando un partido, simulando, lo que sea)
        Dim TDatosGenerales As DataTable
        Dim RowDatosGenerales() As DataRow

        Dim TPruebas As DataTable
        Dim RowPruebas() As DataRow

        Dim szOrden As String
        Dim szCampos As String
        Dim szWhere As String

        TDatosGenerales = DsBaseDatos.Tables("DatosGenerales")
        If TipoNarracion = 2 Then
            ' Only the first DatosGenerales row with IdDeporte > 0 is updated; later matches are
            ' ignored.
            szWhere = "IdDeporte > 0"
            RowDatosGenerales = TDatosGenerales.Select(szWhere)
            If RowDatosGenerales.Count > 0 Then
                'Grabar vuelta restante
                Try
                    RowDatosGenerales(0).Item("NVueltas") = Vueltas
                    RowDatosGenerales(0).Item("VActual") = VueltaActual

                    ' The two assignments and the GuardarVueltaActual call share this Try. It
                    ' catches only EvaluateException and logs it, so other exception types reach
                    ' the caller.
                    Call GuardarVueltaActual(strPrueba.IdClf, strPrueba.VueltaActual)
                Catch exp As EvaluateException
                    WriteLog("El valor de Vueltas o Nº de vueltas no esta bien" & exp.InnerException.Message)
                End Try
                ' CodCarrera is copied only for tests 1 and 95. For other tests the status is
                ' written only to Pruebas below.
                If strPrueba.IdClf = 1 Or strPrueba.IdClf = 95 Then
                    RowDatosGenerales(0).Item("CodCarrera") = CodEstadoCarrera
                End If
            End If

            TPruebas = DsBaseDatos.Tables("Pruebas")
            ' The Pruebas row is matched on PrbIdClf, the column that AsignarPrbIdPruebas fills.
            ' Its Estado is the value ListarPruebas checks for 7.
            szWhere = "PrbIdClf = " & Trim(strPrueba.IdClf)
            RowPruebas = TPruebas.Select(szWhere)
            If RowPruebas.Count > 0 Then
                RowPruebas(0).Item("Estado") = CodEstadoCarrera
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inserts or updates the driver's row for the current test with place, difference, pit
    ''' entries, tyre and elimination data, then calls ReordenarClf to shift the other drivers. The
    ''' row's PuestoNuevo is set to the new place, so ReordenarClf's PuestoNuevo = 0 filters skip it
    ''' while moving the rest. ReordenarClf then resets PuestoNuevo to 0 on every row. Errors are
    ''' shown in a message box, and the table may be left partly changed.
    ''' </summary>
    Public Sub IncluirEnClf(ByVal lNidP As Integer, ByVal NbPiloto As String, ByVal iPuesto As Short,
                            ByVal sDiff As String, ByVal TipoDiff As Short, ByVal sTextoDiferencia As String,
                            ByVal iNPBoxes As Short, ByVal iTipoNeumatico As Short, ByVal sEliminado As String)
        Dim szFiltro As String
        Dim Tclasificacion As DataTable
        Dim RowFilas() As DataRow
        Dim newRow As DataRow
        Dim iPuestoAnt As Short
        Dim lTTotalAnt As Integer, lTTotal As Integer
        Dim iTipoDAnt As Short
        'Se mete un piloto en Clasificación
        Dim iPuestoNuevo As Short

        Tclasificacion = DsBaseDatos.Tables("Clasificacion")

        Try
            ' A driver's row in the current test is keyed by NIDJugador, IdPrb (strPrueba.IdClf)
            ' and IdSubPrb; only the first match is updated.
            szFiltro = "NIDJugador = " & Trim(lNidP) & " AND IdPrb = " & Trim(strPrueba.IdClf) & " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)
            RowFilas = Tclasificacion.Select(szFiltro)
            If RowFilas.Count > 0 Then
                'Update
                iPuestoAnt = RowFilas(0).Item("Puesto")
                ' Mode 3 tells ReordenarClf that this is a move within the standings. For example,
                ' in a move from place 5 to place 2, only the drivers between the two places
                ' shift.
                iPuestoNuevo = 3

                ' VAR is old place minus new place, so a move from 5 to 2 stores "3" and a move
                ' from 2 to 5 stores "-3".
                RowFilas(0).Item("VAR") = GetVARClf(iPuesto, iPuestoAnt)
                RowFilas(0).Item("Puesto") = iPuesto
                RowFilas(0).Item("PuestoNuevo") = iPuesto
                '
                'Aquí se ponen las diferencias de la clasificación
                '
                If TipoDiff > 1 And TipoDiff < 5 Then
                    ' For difference types 2 to 4, a zero difference is stored as blank text with
                    ' TipoDif 6. CInt raises on non-numeric sDiff, and that exception lands in the
                    ' Catch. Types outside 2 to 4 are stored exactly as given.
                    If CInt(sDiff) <> 0 Then
                        RowFilas(0).Item("Diferencia") = sDiff
                        RowFilas(0).Item("TextoDiferencia") = sTextoDiferencia
                        RowFilas(0).Item("TipoDif") = TipoDiff
                    Else
                        RowFilas(0).Item("Diferencia") = ""
                        RowFilas(0).Item("TextoDiferencia") = ""
                        RowFilas(0).Item("TipoDif") = 6
                    End If
                Else
                    RowFilas(0).Item("Diferencia") = sDiff
                    RowFilas(0).Item("TextoDiferencia") = sTextoDiferencia
                    RowFilas(0).Item("TipoDif") = TipoDiff
                End If
                ' An iNPBoxes of -1 keeps the stored pit-entry count.
                If iNPBoxes <> -1 Then RowFilas(0).Item("NEntradasBoxes") = iNPBoxes

                ' Type 7 carries the total time itself in sDiff, so the value is also parsed into
                ' thousandths; "1:23.456" gives 83456.
                If TipoDiff = 7 Then
                    RowFilas(0).Item("TotalTiempo") = sDiff
                    RowFilas(0).Item("TotalMilesimas") = ConvertirAMilesimas(sDiff)
                End If

                RowFilas(0).Item("TipoNeumatico") = iTipoNeumatico
                RowFilas(0).Item("Eliminado") = sEliminado
            Else
                'Insert
                newRow = Tclasificacion.NewRow()

                newRow.Item("NIDJugador") = lNidP
                newRow.Item("Jugador") = NbPiloto
                iPuestoAnt = 0  'No entra en juego ninguno
                ' Mode 1 treats the insert as an entry at iPuesto. Every unmarked driver at or
                ' behind that place is pushed down until a gap absorbs the shift.
                iPuestoNuevo = 1

                ' Team, country, dorsal and PaCoi are copied from Pilotos. If the pilot is not
                ' there, GetColFromTabla returns "-1", so CodigoEquipo and Dorsal become -1 and
                ' the text columns hold "-1".
                newRow.Item("NombreEquipo") = GetColFromTabla("Pilotos", "NombreEquipo", "NIDJugador", lNidP)
                newRow.Item("CodigoEquipo") = CInt(GetColFromTabla("Pilotos", "CodigoEquipo", "NIDJugador", lNidP))
                newRow.Item("Pais") = GetColFromTabla("Pilotos", "Pais", "NIDJugador", lNidP)
                newRow.Item("Dorsal") = CShort(GetColFromTabla("Pilotos", "Dorsal", "NIDJugador", lNidP))
                newRow.Item("PaCoi") = GetColFromTabla("Pilotos", "PaCoi", "NIDJugador", lNidP)

                If strPrueba.IdClf = 5 Then strPrueba.IdClf = 5

                newRow.Item("IdPrb") = strPrueba.IdClf
                ' Tests 1 and 12 always store sub-test 0. The lookup at the top filters on
                ' strPrueba.IdSubPrb, so a later call finds this row again only while IdSubPrb is
                ' 0.
                If strPrueba.IdClf = 1 Or strPrueba.IdClf = 12 Then
                    newRow.Item("IdSubPrb") = 0
                Else
                    newRow.Item("IdSubPrb") = strPrueba.IdSubPrb
                End If

                ' With iPuestoAnt set to 0, GetVARClf returns an empty VAR for a newly entered
                ' driver.
                newRow.Item("VAR") = GetVARClf(iPuesto, iPuestoAnt)
                newRow.Item("Puesto") = iPuesto
                newRow.Item("PuestoNuevo") = iPuesto
                '
                'Aquí se ponen las diferencias de la clasificación
                '
                If TipoDiff > 1 And TipoDiff < 5 Then
                    If CInt(sDiff) <> 0 Then
                        newRow.Item("Diferencia") = sDiff
                        newRow.Item("TextoDiferencia") = sTextoDiferencia
                        newRow.Item("TipoDif") = TipoDiff
                    Else
                        newRow.Item("Diferencia") = ""
                        newRow.Item("TextoDiferencia") = ""
                        newRow.Item("TipoDif") = 6
                    End If
                Else
                    newRow.Item("Diferencia") = sDiff
                    newRow.Item("TextoDiferencia") = sTextoDiferencia
                    newRow.Item("TipoDif") = TipoDiff
                End If
                If iNPBoxes <> -1 Then newRow.Item("NEntradasBoxes") = iNPBoxes

                If TipoDiff = 7 Then
                    newRow.Item("TotalTiempo") = sDiff
                    newRow.Item("TotalMilesimas") = ConvertirAMilesimas(sDiff)
                End If

                newRow.Item("TipoNeumatico") = iTipoNeumatico
                newRow.Item("Eliminado") = sEliminado

                ' The row is added only after every column is set, so an exception while filling
                ' it leaves no partial row in the table.
                Tclasificacion.Rows.Add(newRow)
            End If

            ' Reordering runs after both branches, using the mode chosen above. For an insert the
            ' old place 0 is ignored; for an update the old place bounds the range that shifts.
            ReordenarClf(iPuestoNuevo, iPuesto, iPuestoAnt)

            If strPrueba.IdClf = 5 Or strPrueba.IdClf = 11 Then
            End If

        Catch ex As Exception
            MsgBox("Error introduciendo piloto en clasificación, ERROR: " & ex.ToString, MsgBoxStyle.Critical, MensajesMotor(14))
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the driver's row in the current test and closes the gap by moving every driver
    ''' behind the removed place up one. Nothing happens when the driver has no row.
    ''' </summary>
    Public Sub QuitarPilotoEnClf(ByVal lNidP As Integer)
        Dim szFiltro As String
        Dim Tclasificacion As DataTable
        Dim RowFilas() As DataRow
        Dim iPuestoOrig As Short

        Tclasificacion = DsBaseDatos.Tables("Clasificacion")

        szFiltro = "NIDJugador = " & Trim(lNidP) & " AND IdPrb = " & Trim(strPrueba.IdClf) & " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)
        RowFilas = Tclasificacion.Select(szFiltro)
        If RowFilas.Count > 0 Then
            iPuestoOrig = RowFilas(0).Item("Puesto")

            ' The place is read before Delete because the current values of a deleted row can no
            ' longer be read. After deletion, the default Select in ReordenarClf no longer returns
            ' this row.
            RowFilas(0).Delete()

            ' Mode 2 uses the removed place. Removing place 3, for example, turns places 4, 5 and
            ' 6 into 3, 4 and 5, with VAR "1" on each.
            Call ReordenarClf(2, iPuestoOrig, 0)
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Shifts the other drivers of the current test after one driver's place changes, then
    ''' normalises all rows. TipoOrdenacion 1 is an entry at PNuevo, 2 is a removal from PNuevo, and
    ''' 3 is a move from PViejo to PNuevo. Other values skip straight to the normalising pass, which
    ''' blanks the leader's difference, clears PuestoNuevo and, for sport 11, mirrors places into
    ''' Pilotos.
    ''' </summary>
    Public Sub ReordenarClf(ByVal TipoOrdenacion As Short, ByVal PNuevo As Short, ByVal PViejo As Short)
        Dim szFiltro As String
        Dim szOrden As String
        Dim i As Short
        Dim Tclasificacion As DataTable
        Dim RowFilas() As DataRow, RowFilas2() As DataRow
        Dim PActual As Short
        Dim TPilotos As DataTable
        Dim RowPilo() As DataRow
        Try
            'Cuando el piloto paases a tener un puesto mejor
            'entonces los pilotos desde el nuevo hasta el puesto
            'anterior pasan a estar todos uno puesto mas abajo

            Tclasificacion = DsBaseDatos.Tables("Clasificacion")
            Select Case TipoOrdenacion
                Case 1
                    'El piloto pasa a ocupar un puesto mejor
                    szFiltro = "Puesto >= " & Trim(PNuevo) & " AND PuestoNuevo = 0 " &
                               " AND IdPrb = " & Trim(strPrueba.IdClf) &
                               " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)

                    szOrden = "Puesto"
                    ' Only unmarked rows (PuestoNuevo = 0) are shifted. The driver just placed by
                    ' IncluirEnClf therefore keeps its place, even though it matches Puesto >=
                    ' PNuevo.
                    RowFilas = Tclasificacion.Select(szFiltro, szOrden)

                    PActual = PNuevo

                    ' PActual tracks the place the next row must vacate, and a row is pushed to
                    ' PActual + 1 only if it sits at or before PActual. With PNuevo 3 and rows at
                    ' 3 and 6, the first row goes to 4. The row at 6 stays because 6 > 4, so a gap
                    ' stops the cascade.
                    For i = 0 To UBound(RowFilas)
                        If RowFilas(i).Item("Puesto") <= PActual Then
                            ' VAR for a pushed row is old minus new, so a move from 3 to 4 gives
                            ' "-1".
                            RowFilas(i).Item("VAR") = GetVARClf(PActual + 1, RowFilas(i).Item("Puesto"))
                            RowFilas(i).Item("Puesto") = PActual + 1
                        End If
                        PActual = PActual + 1
                    Next i

                    'El piloto pasa a ocupar un puesto peor
                Case 2
                    ' Removal mode has no PuestoNuevo filter. Every row behind PNuevo moves up one
                    ' place, and each gets VAR "1".
                    szFiltro = "Puesto > " & Trim(PNuevo) & " AND IdPrb = " & Trim(strPrueba.IdClf) & " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)
                    szOrden = "Puesto"
                    RowFilas = Tclasificacion.Select(szFiltro, szOrden)
                    For i = 0 To UBound(RowFilas)
                        RowFilas(i).Item("VAR") = GetVARClf(RowFilas(i).Item("Puesto") - 1, RowFilas(i).Item("Puesto"))
                        RowFilas(i).Item("Puesto") = RowFilas(i).Item("Puesto") - 1
                    Next i

                Case 3    'Cambio de puesto dentro de la clasificación
                    ' Moving to a worse place, for example from 2 to 5, moves the unmarked rows at
                    ' 3, 4 and 5 up to 2, 3 and 4, each with VAR "1".
                    If PNuevo > PViejo Then
                        'El piloto pasa a un puesto peor
                        szFiltro = "Puesto > " & Trim(PViejo) & " AND Puesto <= " & Trim(PNuevo) &
                                   " AND PuestoNuevo = 0 AND IdPrb = " & Trim(strPrueba.IdClf) & " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)
                        szOrden = "Puesto"
                        RowFilas = Tclasificacion.Select(szFiltro, szOrden)
                        For i = 0 To UBound(RowFilas)
                            RowFilas(i).Item("VAR") = GetVARClf(RowFilas(i).Item("Puesto") - 1, RowFilas(i).Item("Puesto"))
                            RowFilas(i).Item("Puesto") = RowFilas(i).Item("Puesto") - 1
                        Next i
                    Else
                        'El piloto pasa a un puesto mejor
                        szFiltro = "Puesto < " & Trim(PViejo) &
                                   " AND Puesto >= " & Trim(PNuevo) &
                                   " AND PuestoNuevo = 0 AND IdPrb = " & Trim(strPrueba.IdClf) & " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)

                        ' Moving to a better place, for example from 5 to 2, pushes the unmarked
                        ' rows at 2, 3 and 4 to 3, 4 and 5. It uses the same gap-absorbing cascade
                        ' as mode 1, and each row gets VAR "-1".
                        szOrden = "Puesto"
                        RowFilas = Tclasificacion.Select(szFiltro, szOrden)

                        PActual = PNuevo

                        For i = 0 To UBound(RowFilas)
                            If RowFilas(i).Item("Puesto") <= PActual Then
                                RowFilas(i).Item("VAR") = GetVARClf(PActual + 1, RowFilas(i).Item("Puesto"))
                                RowFilas(i).Item("Puesto") = PActual + 1
                            End If
                            PActual = PActual + 1
                        Next i

                    End If
            End Select

            'Cuando el piloto pasa a tener un puesto peor

            szFiltro = "IdPrb = " & Trim(strPrueba.IdClf) & " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)
            szOrden = "Puesto"
            ' The normalising pass covers every row of the current test sorted by place, including
            ' the rows just shifted.
            RowFilas = Tclasificacion.Select(szFiltro, szOrden)

            For i = 0 To UBound(RowFilas)
                ' The leader has no gap to anyone, so its difference text is blanked and TipoDif
                ' is set to 1. Type 7 is the exception: its text becomes the total time followed
                ' by message 150.
                If RowFilas(i).Item("Puesto") = 1 Then
                    RowFilas(i).Item("Diferencia") = ""
                    RowFilas(i).Item("TextoDiferencia") = ""
                    If RowFilas(i).Item("TipoDif") <> 7 Then
                        RowFilas(i).Item("TipoDif") = 1
                    Else
                        RowFilas(i).Item("TextoDiferencia") = RowFilas(i).Item("TotalTiempo") + " " + MensajesMotor(150)
                    End If
                End If
                ' Clearing PuestoNuevo on all rows re-arms the PuestoNuevo = 0 filters for the
                ' next call.
                RowFilas(i).Item("PuestoNuevo") = 0
                ' For sport 11 in tests 5 and 11, the place is also copied to the Pilotos column
                ' named PtoT plus the sub-test; sub-test 2, for example, writes PtoT2.
                If DeporteElegido = 11 And (strPrueba.IdClf = 5 Or strPrueba.IdClf = 11) Then
                    TPilotos = DsBaseDatos.Tables("Pilotos")
                    szFiltro = "NIDJugador = " & Trim(RowFilas(i).Item("NIDJugador"))
                    RowPilo = TPilotos.Select(szFiltro)
                    If RowPilo.Count > 0 Then
                        RowPilo(0).Item("PtoT" & Trim(strPrueba.IdSubPrb)) = RowFilas(i).Item("Puesto")
                    End If
                End If
            Next i

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try
    End Sub

    ''' <summary>
    ''' Adds each team once to the combo, taken from pilots with CodigoEquipo &gt; 0 and sorted by
    ''' NombreEquipo. Items are appended without clearing the combo first.
    ''' </summary>
    Public Sub ListarEquipos(ByVal LstControl As ComboBox)
        Dim szFiltro As String
        Dim szOrden As String
        Dim TablaPilotos As DataTable
        Dim RowPilotos() As DataRow
        Dim i As Short, iPilos As Short
        Dim iCodEq As Integer

        TablaPilotos = DsBaseDatos.Tables("Pilotos")

        szFiltro = "CodigoEquipo > 0"
        szOrden = "NombreEquipo"

        RowPilotos = TablaPilotos.Select(szFiltro, szOrden)
        iPilos = 0
        iCodEq = -1
        For i = 0 To UBound(RowPilotos)
            ' Duplicates are dropped only when they are consecutive, because iCodEq holds the
            ' previous row's code. Rows sorted as A (code 4), A (4), B (9) add A and B. The start
            ' value -1 never equals a selected code, since the filter keeps only codes above 0.
            If iCodEq <> RowPilotos(i).Item("CodigoEquipo") Then
                iCodEq = RowPilotos(i).Item("CodigoEquipo")
                LstControl.Items.Add(New ELista(Trim(RowPilotos(i).Item("NombreEquipo")), RowPilotos(i).Item("CodigoEquipo"), ""))
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Produces the same team listing as ListarEquipos but fills a ListBox; it also appends without
    ''' clearing.
    ''' </summary>
    Public Sub ListarEquiposLista(ByVal LstControl As ListBox)
        Dim szFiltro As String
        Dim szOrden As String
        Dim TablaPilotos As DataTable
        Dim RowPilotos() As DataRow
        Dim i As Short, iPilos As Short
        Dim iCodEq As Integer

        TablaPilotos = DsBaseDatos.Tables("Pilotos")

        szFiltro = "CodigoEquipo > 0"
        szOrden = "NombreEquipo"

        RowPilotos = TablaPilotos.Select(szFiltro, szOrden)
        iPilos = 0
        iCodEq = -1
        For i = 0 To UBound(RowPilotos)
            If iCodEq <> RowPilotos(i).Item("CodigoEquipo") Then
                iCodEq = RowPilotos(i).Item("CodigoEquipo")
                LstControl.Items.Add(New ELista(Trim(RowPilotos(i).Item("NombreEquipo")), RowPilotos(i).Item("CodigoEquipo"), ""))
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Returns the highest Puesto in the given test and sub-test by sorting descending and taking
    ''' the first row. It returns 0 when the sub-test is empty or the query fails. Rows with Puesto
    ''' -1 from IncluirCorredoresEnClf also count, so a table holding only those returns -1.
    ''' </summary>
    Public Function GetUltimoPuestoEnClasificacion(ByVal idPru As Short, ByVal idSubPrb As Short) As Short
        Dim szFiltro As String
        Dim szOrden As String
        Dim TClf As DataTable
        Dim RowClf() As DataRow

        TClf = DsBaseDatos.Tables("Clasificacion")
        Try
            szFiltro = "idPrb = " & Trim(idPru) & " AND idSubPrb = " & Trim(idSubPrb)
            szOrden = "Puesto DESC"
            RowClf = TClf.Select(szFiltro, szOrden)
            If RowClf.Count > 0 Then
                GetUltimoPuestoEnClasificacion = RowClf(0).Item("Puesto")
            Else
                GetUltimoPuestoEnClasificacion = 0
            End If
        Catch ex As Exception
            WriteLog("Error accediendo Base datos: " & ex.ToString)
            GetUltimoPuestoEnClasificacion = 0
        End Try
    End Function

    ''' <summary>
    ''' Appends the current event sJugada to Pelicula with a new ID, lap data and timestamps. When
    ''' TipoNarracion is 1 it also sends the event to the MySQL store. It finishes by calling
    ''' SalvarCopiaPartido. Errors are logged and shown, and in that case the row is not added.
    ''' </summary>
    Public Sub GrabarJugada()
        Try
            Dim szFiltro As String, szOrden As String
            Dim TablaPeli As DataTable
            Dim newRow As DataRow
            Dim RowPeli() As DataRow
            Dim iID As Integer

            TablaPeli = DsBaseDatos.Tables("Pelicula")
            ' An event with Hch 10 and C1 14 is stored at most once. If one already exists the
            ' method returns at once, and Exit Sub also skips the SalvarCopiaPartido call after
            ' the Try.
            If sJugada.Hch = 10 And sJugada.C1 = 14 Then
                szFiltro = "IDEvento = 10 AND C1 = 14"
                RowPeli = TablaPeli.Select(szFiltro)
                If RowPeli.Count > 0 Then Exit Sub
            End If
            ' The new ID is the largest existing ID plus one, so 41 gives 42; an empty table
            ' starts at 1.
            szFiltro = "ID > 0"
            szOrden = "ID DESC"
            RowPeli = TablaPeli.Select(szFiltro, szOrden)
            If RowPeli.Count > 0 Then
                ' Coger el último ID
                iID = CInt(RowPeli(0).Item("ID") + 1)
            Else
                iID = 1
            End If
            newRow = TablaPeli.NewRow()
            ' InicializarRowDS runs before the explicit assignments, so any value it sets for the
            ' columns below is overwritten.
            Call InicializarRowDS(newRow)

            'GRabado del número de vuelta
            If CodEstadoCarrera = 0 Then sJugada.Vuelta = -1
            ' When CodEstadoCarrera is 0, the shared sJugada.Vuelta has just been set to -1. That
            ' change stays in sJugada after this call, not only in the row.
            newRow.Item("ID") = iID
            newRow.Item("Vuelta") = sJugada.Vuelta
            ' For tests 1, 95 and 12, lap -1 stores VueltasFaltan as is. Under status 7,
            ' VueltasFaltan becomes 0 and Vuelta becomes 99999 when sJugada.Vuelta is 86400,
            ' otherwise 9999. Other tests store 0 remaining laps, and set Vuelta to 9999 only
            ' under status 7.
            If strPrueba.IdClf = 1 Or strPrueba.IdClf = 95 Or strPrueba.IdClf = 12 Then

                'Grabado del numero de vuelta actual
                If sJugada.Vuelta = -1 Then
                    newRow.Item("VueltasFaltan") = VueltasFaltan
                Else
                    If CodEstadoCarrera = 7 Then
                        If sJugada.Vuelta = 86400 Then
                            newRow.Item("VueltasFaltan") = 0
                            newRow.Item("Vuelta") = 99999
                        Else
                            newRow.Item("VueltasFaltan") = 0
                            newRow.Item("Vuelta") = 9999
                        End If
                    Else
                        newRow.Item("VueltasFaltan") = VueltasFaltan
                    End If
                End If
            Else
                If CodEstadoCarrera = 7 Then
                    newRow.Item("VueltasFaltan") = 0
                    newRow.Item("Vuelta") = 9999
                Else
                    newRow.Item("VueltasFaltan") = 0
                End If
            End If

            newRow.Item("IDEvento") = sJugada.Hch
            newRow.Item("C1") = sJugada.C1
            newRow.Item("C2") = sJugada.C2
            newRow.Item("C3") = sJugada.C3
            newRow.Item("C4") = sJugada.C4
            newRow.Item("C5") = sJugada.C5
            newRow.Item("Jg") = sJugada.Jg
            newRow.Item("JA1") = sJugada.JA1
            newRow.Item("JA2") = sJugada.JA2
            newRow.Item("JA3") = sJugada.JA3
            newRow.Item("NIDJg") = sJugada.NIDJg
            newRow.Item("NIDJA1") = sJugada.NIDJA1
            newRow.Item("NIDJA2") = sJugada.NIDJA2
            newRow.Item("NIDJA3") = sJugada.NIDJA3
            newRow.Item("CodEq") = sJugada.CodEq
            newRow.Item("CodEqA1") = sJugada.CodEqA1
            newRow.Item("CodEqA2") = sJugada.CodEqA2
            newRow.Item("CodEqA3") = sJugada.CodEqA3
            newRow.Item("Eq") = sJugada.Eq
            newRow.Item("EqA1") = sJugada.EqA1
            newRow.Item("EqA2") = sJugada.EqA2
            newRow.Item("EqA3") = sJugada.EqA3
            newRow.Item("Comentario") = sJugada.Coment
            newRow.Item("CodigoIdioma") = sJugada.idIdioma
            newRow.Item("IdPrueba") = strPrueba.IdClf
            newRow.Item("Borrado") = 0
            ' With TipoNarracion 1, every column is serialised as name===value and the pairs are
            ' joined by ###, for example "ID===42###Vuelta===3###...". This happens before UTC and
            ' UTCOffset are set below, so those entries carry whatever InicializarRowDS left.
            If TipoNarracion = 1 Then
                Dim szCampos As String
                Dim i As Short
                szCampos = ""
                For i = 0 To newRow.Table.Columns.Count - 1
                    If szCampos = "" Then
                        szCampos = newRow.Table.Columns.Item(i).ColumnName & "===" & Trim(newRow(i))
                    Else
                        szCampos = szCampos & "###" & newRow.Table.Columns.Item(i).ColumnName & "===" & Trim(newRow(i))
                    End If
                Next
                ' The remote call's return value is kept in idMysql. SalvaPartidoEnLaBase follows
                ' only when bEntornoPruebas is 0.
                newRow.Item("idMysql") = AnadirComentarioBdMysql(CodigoCompeticion, Jornada, strPrueba.IdClf, _
                                                "99", Trim(sJugada.Vuelta), szCampos)
                If bEntornoPruebas = 0 Then SalvaPartidoEnLaBase()
            End If
            ' Sports 9 and 109 force idMysql to 0 after any remote call, overriding the value just
            ' stored.
            If DeporteElegido = 9 Or DeporteElegido = 109 Then newRow.Item("idMysql") = 0
            ' UTC time is stored as text in year-month-day, T, hour:minute:second form. UTCOffset
            ' holds the local offset in signed hours from the zz specifier.
            newRow.Item("UTC") = Date.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss")
            Dim offset As String = DateTime.Now.ToString("zz")
            newRow.Item("UTCOffset") = offset
            ' Adding the row is the last step, so a failure earlier leaves Pelicula unchanged. A
            ' remote call made before the failure is not undone.
            TablaPeli.Rows.Add(newRow)
        Catch ex As Exception
            WriteLog("ERROR, Grabarjugada" & ex.ToString)
            MsgBox("Error: No se ha guardado comentario/jugada. Error: " & ex.ToString)
        End Try
        ' This call runs after both success and a caught failure, but not after the early return
        ' for a repeated 10/14 event.
        Call SalvarCopiaPartido()
    End Sub

    ''' <summary>
    ''' Lists the current test's drivers in place order, each labelled with the Pilotos name column
    ''' chosen by TipoNombre. A TipoNombre outside 1 to 3 leaves szName empty, so GetColDeTabla
    ''' fails internally and every label reads "0".
    ''' </summary>
    Public Sub CogerPilotosDeClasificacion(ByVal LstControl As ListBox)
        Dim szFiltro As String
        Dim szOrden As String
        Dim TablaClasificacion As DataTable
        Dim szName As String = ""
        Dim RowClas() As DataRow
        Dim szNom As String
        Dim i As Short

        TablaClasificacion = DsBaseDatos.Tables("Clasificacion")

        szFiltro = "IdPrb = " & Trim(strPrueba.IdClf) & " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)
        szOrden = "Puesto"

        Select Case TipoNombre
            Case 1
                szName = "Jugador"
            Case 2
                szName = "Apellido"
            Case 3
                szName = "Abreviatura"
        End Select

        RowClas = TablaClasificacion.Select(szFiltro, szOrden)
        LstControl.Items.Clear()
        For i = 0 To UBound(RowClas)
            ' The name comes from Pilotos, not from the Jugador column of Clasificacion, so a
            ' driver missing from Pilotos shows "0".
            szNom = GetColDeTabla("Pilotos", szName, "NIDJugador = " & Trim(RowClas(i).Item("NIDJUgador")))
            LstControl.Items.Add(New ELista(szNom, RowClas(i).Item("NidJugador"), ""))
        Next i
    End Sub

    ''' <summary>
    ''' Loads the grid standings through the MySQL routine for CodigoCompeticion, ignoring
    ''' szFileCGF, and then overwrites dorsals from Pilotos. The order matters because the dorsal
    ''' refresh only touches rows that already exist.
    ''' </summary>
    Public Sub CargarClasificacionDeParrilla(ByVal szFileCGF As String, ByVal iJor As Short, ByVal iTClf As Short)

        Call CargarClasificacionDeParrillaMysql(CodigoCompeticion, iJor, iTClf)

        Call ActualizarDorsalesEnClasificacionDesdePilotos()

    End Sub

    ''' <summary>
    ''' Copies each pilot's current Dorsal from Pilotos into the current test's classification rows.
    ''' Rows with no matching pilot keep their dorsal.
    ''' </summary>
    Public Sub ActualizarDorsalesEnClasificacionDesdePilotos()
        Dim Tclas As DataTable
        Dim rowClas() As DataRow
        Dim szFiltro As String
        Dim i As Short
        Dim TPil As DataTable
        Dim RowPil() As DataRow

        Tclas = DsBaseDatos.Tables("Clasificacion")
        TPil = DsBaseDatos.Tables("Pilotos")

        szFiltro = "IdPrb = " & Trim(strPrueba.IdClf) & _
                   " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)
        rowClas = Tclas.Select(szFiltro)

        For i = 0 To UBound(rowClas)
            szFiltro = "NIDJugador = " & Trim(rowClas(i).Item("NIDJugador"))
            RowPil = TPil.Select(szFiltro)
            If RowPil.Count > 0 Then
                rowClas(i).Item("Dorsal") = RowPil(0).Item("Dorsal")
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Returns up to nPilo comma-separated Jugador names starting at place iPIni; iPIni 4 and nPilo
    ''' 3 give the first three rows from place 4 on. The counter is checked after each name is
    ''' added, so nPilo 0 or less still returns one name. An empty standing gives "".
    ''' </summary>
    Public Function GetPuestosDeClasificacion(ByVal iPIni As Short, ByVal nPilo As Short) As String
        Dim szFiltro As String
        Dim szOrden As String
        Dim TClas As DataTable
        Dim RowClas() As DataRow
        Dim szNom As String
        Dim i As Short
        Dim iNPilos As Short

        TClas = DsBaseDatos.Tables("Clasificacion")

        szFiltro = "Puesto >= " & Trim(iPIni) & " AND IdPrb = " & Trim(strPrueba.IdClf) & " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)
        szOrden = "Puesto"

        RowClas = TClas.Select(szFiltro, szOrden)

        szNom = ""
        iNPilos = 1
        For i = 0 To UBound(RowClas)
            If iNPilos = 1 Then
                szNom = Trim(RowClas(i).Item("Jugador"))
            Else
                szNom = szNom & ", " & Trim(RowClas(i).Item("Jugador"))
            End If
            iNPilos = iNPilos + 1
            If iNPilos > nPilo Then Exit For
        Next i

        GetPuestosDeClasificacion = szNom
    End Function

    ''' <summary>
    ''' Returns the NidJugador at the given place in the current test, or 0 when the place is empty.
    ''' </summary>
    Public Function GetIdPilotoPuestoDeClasificacion(ByVal iPuesto As Short) As Integer
        Dim TClas As DataTable
        Dim RowClas() As DataRow
        Dim szFiltro As String

        TClas = DsBaseDatos.Tables("Clasificacion")

        szFiltro = "Puesto = " & Trim(iPuesto) & " AND IdPrb = " & Trim(strPrueba.IdClf) & " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)
        RowClas = TClas.Select(szFiltro)

        If RowClas.Count > 0 Then
            GetIdPilotoPuestoDeClasificacion = RowClas(0).Item("NidJugador")
        Else
            GetIdPilotoPuestoDeClasificacion = 0
        End If
    End Function

    ''' <summary>
    ''' Loads pilots from the season data for CodigoCompeticion and iDem; the file name argument is
    ''' not used.
    ''' </summary>
    Public Sub CargarPilotosDeCMP(ByVal sFicheroCMP As String, ByVal iDem As Short)

        CargarPilotosDeJugadoresTemporadas(CodigoCompeticion, iDem)

    End Sub

    ''' <summary>
    ''' Fills the list from the MySQL classification for CodigoCompeticion and iTClf; szFileCGF is
    ''' not used.
    ''' </summary>
    Public Sub CargarPilotosDeCGF(ByVal szFileCGF As String, ByVal LstControl As ListBox, ByVal iTClf As Short)

        CargarPilotosDeClasificacionMySql(CodigoCompeticion, LstControl, iTClf)

    End Sub


    ''' <summary>
    ''' Refills the combo with the tests that have IdPrb &gt; 0, in Orden order, each valued by its
    ''' Orden. Tests whose Estado is 7, as written by GuardarEstado, are added only when iTip is 0.
    ''' </summary>
    Public Sub ListarPruebas(ByVal CbList As ComboBox, ByVal iTip As Short)
        'Se introducende las pruebas en el combo de las mismas
        Dim szFiltro As String
        Dim szOrden As String
        Dim TablaPruebas As DataTable
        Dim RowPruebas() As DataRow
        Dim i As Short

        TablaPruebas = DsBaseDatos.Tables("Pruebas")

        CbList.Items.Clear()
        szFiltro = "IdPrb > 0"
        szOrden = "Orden"
        RowPruebas = TablaPruebas.Select(szFiltro, szOrden)

        For i = 0 To UBound(RowPruebas)
            Select Case RowPruebas(i).Item("Estado")
                Case 7
                    If iTip = 0 Then
                        CbList.Items.Add(New ELista(Trim(RowPruebas(i).Item("Prueba")), CInt(RowPruebas(i).Item("Orden")), ""))
                    End If
                Case Else
                    CbList.Items.Add(New ELista(Trim(RowPruebas(i).Item("Prueba")), CInt(RowPruebas(i).Item("Orden")), ""))
            End Select
        Next i
    End Sub

    Public Sub AsignarPrbIdPruebas()
        'Los asignamos de forma manual
        Dim TPruebas As DataTable
        Dim szFiltro As String
        Dim szOrden As String
        Dim RowPrueba() As DataRow
        Dim i As Short
        ' Declared with upper bound 4, the array has five slots; slot 4 is never set and stays 0.
        Dim VecCod(4) As Short
        Dim iCont As Short

        'Asignamos los códigos estándar de las pruebas
        VecCod(0) = 1   'Carrera clasificada
        VecCod(1) = 5   'Clasificación de carrera clasificada
        VecCod(2) = 6   'Clasificación de Test libre carrera clasificada
        VecCod(3) = 7   'Clasificación de Test con neumáticos obligatorios carrera clasificada
        'No habiendo más pruebas no se meten más códigos

        TPruebas = DsBaseDatos.Tables("Pruebas")

        szFiltro = "IdPrb > 0"
        szOrden = "ORDEN"
        RowPrueba = TPruebas.Select(szFiltro, szOrden)
        iCont = 0
        ' Codes are handed out by position in Orden order: 1, 5, 6 and 7, then 0 for a fifth test.
        ' A sixth test would index past the array and raise, and nothing here catches it.
        For i = 0 To UBound(RowPrueba)
            RowPrueba(i).Item("PrbIdClf") = VecCod(iCont)
            iCont = iCont + 1
        Next i
        'Las pruebas partiendo de la carrear clasificada vienen de golpe
    End Sub

    ''' <summary>
    ''' Returns the driver's NEntradasBoxes in the current test, or 0 for DBNull or a missing row.
    ''' </summary>
    Public Function GetNPBoxes(ByVal lNidP As Integer) As Short
        Dim TClas As DataTable
        Dim RowClas() As DataRow
        Dim szFiltro As String
        TClas = DsBaseDatos.Tables("Clasificacion")

        szFiltro = "NidJugador = " & Trim(lNidP) & " AND IdPrb = " & Trim(strPrueba.IdClf) & " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)

        RowClas = TClas.Select(szFiltro)
        If RowClas.Count > 0 Then
            If Not IsDBNull(RowClas(0).Item("NEntradasBoxes")) Then
                GetNPBoxes = RowClas(0).Item("NEntradasBoxes")
            Else
                GetNPBoxes = 0
            End If
        Else
            GetNPBoxes = 0
        End If
    End Function

    ''' <summary>
    ''' Adds lInc to the driver's pit-entry count, treating DBNull as 0, and returns the new total;
    ''' 2 plus 1 returns 3. With no row nothing changes, and the function returns Integer's default
    ''' of 0.
    ''' </summary>
    Public Function IncrementarEntradasBoxes(ByVal lNidP As Integer, ByVal lInc As Integer) As Integer
        Dim TClas As DataTable
        Dim RowClas() As DataRow
        Dim szFiltro As String
        TClas = DsBaseDatos.Tables("Clasificacion")

        szFiltro = "NidJugador = " & Trim(lNidP) & " AND IdPrb = " & Trim(strPrueba.IdClf) & " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)

        RowClas = TClas.Select(szFiltro)
        If RowClas.Count > 0 Then
            If Not IsDBNull(RowClas(0).Item("NEntradasBoxes")) Then
                RowClas(0).Item("NEntradasBoxes") = RowClas(0).Item("NEntradasBoxes") + lInc
            Else
                RowClas(0).Item("NEntradasBoxes") = lInc
            End If
            IncrementarEntradasBoxes = RowClas(0).Item("NEntradasBoxes")
        End If
    End Function

    ''' <summary>
    ''' For each pilot with ID &gt; 0 that has no classification row at all, inserts a placeholder
    ''' row in the current test. The row has Puesto -1, sub-test 0, zero pit entries and cleared
    ''' differences.
    ''' </summary>
    Public Sub IncluirCorredoresEnClf()
        'Estando en la pantalla de selección de pilotos situamos los pilotos en 
        'la tabla de clasificación aunque estos no vayan a ser considerados en la
        'tabla de pilotos
        Dim szFiltro As String
        Dim szOrden As String
        Dim TPilos As DataTable
        Dim TClf As DataTable
        Dim RowPilos() As DataRow
        Dim RowClf() As DataRow
        Dim newRow As DataRow
        Dim i As Short

        TPilos = DsBaseDatos.Tables("Pilotos")
        TClf = DsBaseDatos.Tables("Clasificacion")

        szFiltro = "SELECT * FROM Pilotos"
        szFiltro = "ID > 0"
        RowPilos = TPilos.Select(szFiltro)
        For i = 0 To UBound(RowPilos)
            szFiltro = "NidJugador = " & Trim(RowPilos(i).Item("NidJugador"))
            ' The lookup has no test filter, so a pilot already present in any test's standings is
            ' skipped.
            RowClf = TClf.Select(szFiltro)
            If RowClf.Count = 0 Then
                'Se crea en la clasificación
                newRow = TClf.NewRow
                Call InicializarRowDS(newRow)
                newRow.Item("NidJugador") = RowPilos(i).Item("NidJugador")
                newRow.Item("Jugador") = Trim(RowPilos(i).Item("Jugador"))
                newRow.Item("Pais") = Trim(RowPilos(i).Item("Pais"))
                newRow.Item("PaCoi") = Trim(RowPilos(i).Item("PaCoi"))
                ' Puesto -1 keeps the row out of filters such as Puesto = 1 or Puesto > n for
                ' positive n, but it sorts first in ascending place order.
                newRow.Item("Puesto") = -1
                newRow.Item("TipoDif") = 0
                newRow.Item("Diferencia") = ""
                newRow.Item("TextoDiferencia") = ""
                newRow.Item("PuestoNuevo") = 0
                newRow.Item("CodigoEquipo") = RowPilos(i).Item("CodigoEquipo")
                newRow.Item("NombreEquipo") = Trim(RowPilos(i).Item("NombreEquipo"))
                newRow.Item("NEntradasBoxes") = 0
                If strPrueba.IdClf = 5 Then strPrueba.IdClf = 5
                newRow.Item("IdPrb") = strPrueba.IdClf
                newRow.Item("IdSubPrb") = 0
                newRow.Item("Eliminado") = ""
                TClf.Rows.Add(newRow)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Returns the driver's place in the current test, or -1 if absent. Tests 1 and 12 ignore the
    ''' sub-test. Tests 5 and 11 use CodEstadoCarrera as the sub-test when it is 1 to 3, and 3
    ''' otherwise. Other tests use CodEstadoCarrera. For example, test 5 with status 7 searches
    ''' sub-test 3.
    ''' </summary>
    Public Function GetPuestoPiloto(ByVal lNidJ As Integer) As Integer
        'FUNCION: Pasándole el Nidj del jugador devuelve su puesto
        Dim TClf As DataTable
        Dim RowClf() As DataRow
        Dim szFiltro As String

        TClf = DsBaseDatos.Tables("Clasificacion")

        Select Case strPrueba.IdClf
            Case 1, 12
                szFiltro = "NIDJugador = " & Trim(lNidJ) & " AND IdPrb = " & Trim(strPrueba.IdClf)
            Case 5, 11
                Select Case CodEstadoCarrera
                    Case 1, 2, 3
                        szFiltro = "NIDJugador = " & Trim(lNidJ) & " AND IdPrb = " & Trim(strPrueba.IdClf) & " AND IdSubPrb = " & Trim(CodEstadoCarrera)
                    Case Else
                        szFiltro = "NIDJugador = " & Trim(lNidJ) & " AND IdPrb = " & Trim(strPrueba.IdClf) & " AND IdSubPrb = " & 3
                End Select
            Case Else
                'OTRAS CLASIFICACIONES
                szFiltro = "NIDJugador = " & Trim(lNidJ) & " AND IdPrb = " & Trim(strPrueba.IdClf) & " AND IdSubPrb = " & Trim(CodEstadoCarrera)
        End Select

        RowClf = TClf.Select(szFiltro)

        If RowClf.Count > 0 Then
            GetPuestoPiloto = RowClf(0).Item("Puesto")
        Else
            GetPuestoPiloto = -1
        End If

    End Function


    ''' <summary>
    ''' Replaces the Evolucion snapshot for lap iVuelta of test idPrb with a copy of that test's
    ''' classification. Existing rows for the lap are deleted first, so saving the same lap twice
    ''' leaves one copy. Any exception ends the work without a message, and rows already added stay.
    ''' </summary>
    Public Sub SalvarEvolucion(ByVal iVuelta As Short, ByVal idPrb As Integer)
        'GUARDAR EN EVOLUCION
        Dim TEvo As DataTable, TClf As DataTable
        Dim szFiltro As String
        Dim newRow As DataRow
        Dim i As Short
        Dim RowEvo() As DataRow
        Dim RowClf() As DataRow

        TEvo = DsBaseDatos.Tables("Evolucion")
        TClf = DsBaseDatos.Tables("Clasificacion")
        Try

            szFiltro = "NVuelta = " & Trim(iVuelta) & " AND IdPrb =  " & Trim(idPrb)

            RowEvo = TEvo.Select(szFiltro)

            'Borrar la vuelta en evolución
            For i = 0 To UBound(RowEvo)
                RowEvo(i).Delete()
            Next i

            ' Only sub-test 0 of the test is copied into the snapshot.
            szFiltro = "IdPrb = " & Trim(idPrb) & " AND IdSubPrb = " & 0
            RowClf = TClf.Select(szFiltro)
            For i = 0 To UBound(RowClf)
                newRow = TEvo.NewRow()
                newRow.Item("NVuelta") = iVuelta
                newRow.Item("NIDJugador") = RowClf(i).Item("NIDJugador")
                newRow.Item("Jugador") = Trim(RowClf(i).Item("Jugador"))

                newRow.Item("Puesto") = RowClf(i).Item("Puesto")

                newRow.Item("TipoDif") = Trim(RowClf(i).Item("TipoDif"))

                ' When Diferencia is DBNull, the difference is left unset and TipoDif is forced to
                ' 6, the code other methods here use for a blank difference.
                If Not (IsDBNull(RowClf(i).Item("Diferencia"))) Then
                    newRow.Item("Diferencia") = Trim(RowClf(i).Item("Diferencia"))
                Else
                    newRow.Item("TipoDif") = 6
                End If

                newRow.Item("TextoDiferencia") = Trim(RowClf(i).Item("TextoDiferencia"))


                newRow.Item("CodigoEquipo") = RowClf(i).Item("CodigoEquipo")

                newRow.Item("NombreEquipo") = Trim(RowClf(i).Item("NombreEquipo"))

                newRow.Item("NEntradasBoxes") = RowClf(i).Item("NEntradasBoxes")

                newRow.Item("IdPrb") = idPrb
                TEvo.Rows.Add(newRow)
            Next i
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the trimmed text after the first space, or the whole string if there is no space;
    ''' "First Second Third" gives "Second Third".
    ''' </summary>
    Public Function GetApellido(ByVal strNombre As String) As String
        Dim sPos As Short

        sPos = InStr(strNombre, " ")
        If sPos <> 0 Then
            GetApellido = Trim(Mid(strNombre, sPos + 1))
        Else
            GetApellido = strNombre
        End If
    End Function

    ''' <summary>
    ''' Parses m:ss.fff text into thousandths: "1:23.456" gives 60000 + 23000 + 456 = 83456. The
    ''' digits after the point are added as a plain integer, so "23.4" gives 23004 while "23.400"
    ''' gives 23400. Without a point only the minutes count, so "1:23" gives 60000.
    ''' </summary>
    Public Function ConvertirAMilesimas(ByRef szTiempo As String) As Integer
        Dim szMin As String
        Dim szSegu As String
        Dim szDeci As String
        Dim sPos As Short
        Dim sPosPunto As Short
        Dim szText As String

        szMin = ""
        szSegu = ""
        szDeci = ""
        sPos = InStr(szTiempo, ":")
        szText = ""
        ' Without a colon the minute part is 0. Because sPos stays 0, the seconds start at the
        ' first character.
        If sPos <> 0 Then     'Pasamos a milesimas los minutos
            szMin = Mid(szTiempo, 1, sPos - 1)
            If szMin <> "" And IsNumeric(szMin) Then
                ConvertirAMilesimas = CInt(szMin) * 60000
            End If
        Else
            ConvertirAMilesimas = 0
        End If

        sPosPunto = InStr(szTiempo, ".")
        If sPosPunto <> 0 Then
            ' Seconds are the characters between the colon and the point. With "1:23.456", sPos is
            ' 2 and sPosPunto is 5, so Mid takes 2 characters from position 3 and gets "23".
            szSegu = Mid(szTiempo, sPos + 1, (sPosPunto - sPos) - 1)
            If szSegu <> "" And IsNumeric(szSegu) Then
                ConvertirAMilesimas = ConvertirAMilesimas + (CInt(szSegu) * 1000)
            End If

            szDeci = Mid(szTiempo, sPosPunto + 1)
            If szDeci <> "" And IsNumeric(szDeci) Then
                ConvertirAMilesimas = ConvertirAMilesimas + CInt(szDeci)
            End If

        End If
    End Function

    ''' <summary>
    ''' Returns the TotalMilesimas of the first row in place order plus lTDiff, or -1 when the
    ''' sub-test has no rows. A leader at 83456 plus 1500 gives 84956.
    ''' </summary>
    Public Function GetTiempoTotal(ByVal iPrb As Short, ByVal iSubPrb As Short, ByVal lTDiff As Integer) As Integer
        'Si es la de hasta el primer puesto de reparstp, no puede no tener el primero en reparto
        'ya que siempre existe primero y tiene tiempo totral 
        Dim TClf As DataTable
        Dim RowClf() As DataRow
        Dim szFiltro As String, szOrden As String

        TClf = DsBaseDatos.Tables("Clasificacion")
        szFiltro = "IdPrb = " & Trim(iPrb) & " AND IdSubPrb = " & Trim(iSubPrb)
        szOrden = "Puesto"
        RowClf = TClf.Select(szFiltro, szOrden)
        If RowClf.Count > 0 Then
            GetTiempoTotal = RowClf(0).Item("TotalMilesimas") + lTDiff
        Else
            GetTiempoTotal = -1     'Nunca debe pasar de ser llamado y no tener a nadie puesto en el previo
        End If

    End Function

    ''' <summary>
    ''' If CheckIfTiempoOK accepts the place, stores lTTotal and its text form in the driver's row
    ''' and returns "". A missing row is created with TipoDif 2. Otherwise it returns message 325
    ''' and changes nothing. Other drivers' places are not shifted here.
    ''' </summary>
    Public Function CheckTiempoTotal(ByVal iPrb As Short, ByVal iSubPrb As Short, ByVal lNidP As Integer, _
                               ByVal iPuesto As Short, ByVal lTTotal As Integer) As String
        'FUNCION: Comprueba si es posible poner el piloto en el puesto indicado con el tiempo total indicado
        Dim TClf As DataTable
        Dim RowClf() As DataRow
        Dim szFiltro As String, szOrden As String
        Dim newRow As DataRow
        Dim lRest As Integer

        TClf = DsBaseDatos.Tables("Clasificacion")

        CheckTiempoTotal = ""
        If CheckIfTiempoOK(iPrb, iSubPrb, iPuesto, lTTotal) Then
            'Todo correcto, lo podemos poner... Lo metemos en la tabla
            szFiltro = "IdPrb = " & Trim(iPrb) & " AND IdSubPrb = " & Trim(iSubPrb) & _
                        " AND NIDJugador = " & Trim(lNidP)
            RowClf = TClf.Select(szFiltro)
            If RowClf.Count = 0 Then
                'Se mete en la Tabla de clasificación
                newRow = TClf.NewRow()
                Call InicializarRowDS(newRow)
                newRow.Item("NIDJugador") = lNidP
                newRow.Item("Jugador") = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", lNidP)
                newRow.Item("NombreEquipo") = GetColFromTabla("Pilotos", "NombreEquipo", "NIDJugador", lNidP)
                newRow.Item("CodigoEquipo") = CInt(GetColFromTabla("Pilotos", "CodigoEquipo", "NIDJugador", lNidP))
                newRow.Item("Pais") = GetColFromTabla("Pilotos", "Pais", "NIDJugador", lNidP)
                newRow.Item("PaCoi") = GetColFromTabla("Pilotos", "PaCoi", "NIDJugador", lNidP)
                newRow.Item("Puesto") = iPuesto
                newRow.Item("PuestoNuevo") = 0

                If iPrb = 5 Then iPrb = 5
                newRow.Item("IdPrb") = iPrb
                newRow.Item("IdSubPrb") = iSubPrb
                newRow.Item("TipoDif") = 2
                newRow.Item("VAR") = ""
                newRow.Item("TotalMilesimas") = lTTotal
                ' Minutes are not padded here: 83456 gives "1:23.456" and 605004 gives
                ' "10:05.004".
                lRest = lTTotal - (lTTotal \ 60000) * 60000
                newRow.Item("TotalTiempo") = Trim(lTTotal \ 60000) & ":" & _
                                             String.Format("{0:00}", lRest \ 1000) & "." & _
                                             String.Format("{0:000}", lRest Mod 1000)

                ' For place 1, a negative Diferencia is clamped to 0. The difference text then
                ' shows the total time.
                If iPuesto = 1 And newRow.Item("Diferencia") < 0 Then newRow.Item("Diferencia") = 0
                newRow.Item("TextoDiferencia") = newRow.Item("TotalTiempo")

                TClf.Rows.Add(newRow)
            Else
                ' An existing row keeps its place and TipoDif; only the total-time columns, the
                ' leader clamp and the text change.
                RowClf(0).Item("TotalMilesimas") = lTTotal
                lRest = lTTotal - (lTTotal \ 60000) * 60000
                RowClf(0).Item("TotalTiempo") = Trim(lTTotal \ 60000) & ":" & _
                                             String.Format("{0:00}", lRest \ 1000) & "." & _
                                             String.Format("{0:000}", lRest Mod 1000)
                If iPuesto = 1 And RowClf(0).Item("Diferencia") < 0 Then RowClf(0).Item("Diferencia") = 0
                RowClf(0).Item("TextoDiferencia") = RowClf(0).Item("TotalTiempo")
            End If
            CheckTiempoTotal = ""
        Else
            CheckTiempoTotal = MensajesMotor(325)
        End If

    End Function

    ''' <summary>
    ''' Looks for rows in the sub-test at or ahead of iPuesto whose TotalMilesimas is at most
    ''' lTTotal. For place 1 the result is True only if such a row exists; for any other place it is
    ''' True only if none exists. For example, place 3 with 90000 and a place-1 row at 85000 gives
    ''' False.
    ''' </summary>
    Public Function CheckIfTiempoOK(ByVal iPrb As Short, ByVal iSubPrb As Short, ByVal iPuesto As Short, ByVal lTTotal As Integer) As Boolean
        'FUNCION: Devuelve verdadero si el puesto esta dado de forma correcta con el tiempo total
        Dim TClf As DataTable
        Dim RowClf() As DataRow
        Dim szFiltro As String

        TClf = DsBaseDatos.Tables("Clasificacion")
        szFiltro = "IdPrb = " & Trim(iPrb) & " AND IdSubPrb = " & Trim(iSubPrb) & _
                   " AND TotalMilesimas  <= " & Trim(lTTotal) & _
                   " AND Puesto <= " & Trim(iPuesto)

        RowClf = TClf.Select(szFiltro)
        If RowClf.Count > 0 Then
            If iPuesto = 1 Then             'El puesto indicado es el primero
                CheckIfTiempoOK = True      'Los tiempos son correctos
            Else
                CheckIfTiempoOK = False     'No OK
            End If
        Else
            If iPuesto = 1 Then             'El puesto indicado es el primero
                CheckIfTiempoOK = False     'No OK
            Else
                CheckIfTiempoOK = True      'Los tiempos son correctos
            End If

        End If
    End Function

    ''' <summary>
    ''' Returns the TotalMilesimas of the place-1 row, or 0 when there is none.
    ''' </summary>
    Public Function GetTiempoPrimero(ByVal iPrb As Short, ByVal iSubPrb As Short) As Integer
        'Retornamos el tiempo del primer clasificado, que NO puede tener ninguna diferencia
        ' OJO: Es el TOTAL DE MILESIMAS
        Dim TClf As DataTable
        Dim RowClf() As DataRow
        Dim szFiltro As String

        TClf = DsBaseDatos.Tables("Clasificacion")

        szFiltro = "IdPrb = " & Trim(iPrb) & " AND IdSubPrb = " & Trim(iSubPrb) & _
                   " AND Puesto = 1"

        RowClf = TClf.Select(szFiltro)

        If RowClf.Count = 0 Then
            GetTiempoPrimero = 0
        Else
            GetTiempoPrimero = RowClf(0).Item("TotalMilesimas")
        End If

    End Function

    ''' <summary>
    ''' Sorts the sub-test by TotalMilesimas ascending, renumbers places from 1, clears VAR and
    ''' stores each driver's gap to the leader as text. Totals 83456, 84000 and 85100 give places 1,
    ''' 2 and 3 with Diferencia "0", "544" and "1644". For sport 11 in tests 5 and 11 it also
    ''' mirrors places into the Pilotos PtoT column, as ReordenarClf does.
    ''' </summary>
    Public Sub ReordenarPorTimepoTotal(ByVal iPrb As Short, ByVal iSubPrb As Short)
        Dim TClf As DataTable, TPil As DataTable
        Dim RowClf() As DataRow, RowPilo() As DataRow
        Dim szFiltro As String, szOrden As String
        Dim i As Short
        Dim c As Short
        Dim lMasTiempo As Integer
        Dim lDifere As Integer
        Dim sTT As String
        Dim lMin As Integer
        Dim lRestp As Integer

        TClf = DsBaseDatos.Tables("Clasificacion")
        TPil = DsBaseDatos.Tables("Pilotos")

        szFiltro = "IdPrb = " & Trim(iPrb) & " AND IdSubPrb = " & Trim(iSubPrb)
        szOrden = "TotalMilesimas"

        RowClf = TClf.Select(szFiltro, szOrden)
        i = 1

        For c = 0 To UBound(RowClf)
            RowClf(c).Item("Puesto") = i
            RowClf(c).Item("VAR") = ""
            ' lMasTiempo is captured once, from the first row, and serves as the reference for all
            ' following rows.
            If i = 1 Then
                lMasTiempo = RowClf(c).Item("TotalMilesimas")
            End If

            RowClf(c).Item("Diferencia") = Trim(RowClf(c).Item("TotalMilesimas") - lMasTiempo)

            i = i + 1
            If DeporteElegido = 11 And (strPrueba.IdClf = 5 Or strPrueba.IdClf = 11) Then
                szFiltro = "NIDJugador = " & Trim(RowClf(c).Item("NIDJugador"))
                RowPilo = TPil.Select(szFiltro)
                If RowPilo.Count > 0 Then
                    RowPilo(0).Item("PtoT" & Trim(strPrueba.IdSubPrb)) = RowClf(c).Item("Puesto")
                End If
            End If
        Next c
    End Sub

    ''' <summary>
    ''' Overwrites the driver's difference columns in the current test without touching places or
    ''' other rows.
    ''' </summary>
    Public Sub ModificarDiferenciaClf(ByVal lNidJ As Integer, ByVal iTipoDiff As Short, ByVal sDiff As String, _
                                      ByVal sTextoDiff As String)
        'Entrar aquí implica que se ha modificado en puesto en Clasificación y la diferencia
        Dim TClf As DataTable
        Dim szFiltro As String
        Dim RowClf() As DataRow

        TClf = DsBaseDatos.Tables("Clasificacion")

        szFiltro = "IdPrb = " & Trim(strPrueba.IdClf) & " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb) & _
                   " AND NIDJugador =" & Trim(lNidJ)
        RowClf = TClf.Select(szFiltro)

        If RowClf.Count > 0 Then
            RowClf(0).Item("TipoDif") = iTipoDiff
            RowClf(0).Item("Diferencia") = sDiff
            RowClf(0).Item("TextoDiferencia") = sTextoDiff
        End If
    End Sub

    ''' <summary>
    ''' Fills TotalMilesimas and TotalTiempo for every row of the current test from the leader's
    ''' total and each row's difference type. It runs only when the first row by place has Puesto 1,
    ''' TipoDif 7 and a TotalMilesimas value; otherwise it returns without changes.
    ''' </summary>
    Public Sub CalcularTiempoTotalTodos()
        Dim TClf As DataTable
        Dim szFiltro As String, szOrden As String
        Dim RowClf() As DataRow
        Dim lTTT As Integer, lTTT2 As Integer
        Dim iCont As Short                              'Para controlar el número de pilotos que han participado
        Dim iMinutos As Integer
        Dim Uvuel As Integer
        Dim szT As String

        TClf = DsBaseDatos.Tables("Clasificacion")
        'Debe estar previamente ordenado por puesto
        szFiltro = "IdPrb = " & Trim(strPrueba.IdClf) & " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)
        szOrden = "Puesto"
        RowClf = TClf.Select(szFiltro, szOrden)
        If RowClf.Count > 0 Then
            '
            ' Se modifica a este nuevo código para que se detecte un valor en 
            'TotalMilesimas
            '
            If RowClf(0).Item("Puesto") = 1 Then
                If RowClf(0).Item("TipoDif") = 7 And Not (IsDBNull(RowClf(0).Item("TotalMilesimas"))) Then
                    lTTT = RowClf(0).Item("TotalMilesimas")
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
            'Siempre calcula para el primero el tiempo total en Milesimas de segundo
            'Continuar para los restantes
            For iCont = 0 To UBound(RowClf)
                ' Each TipoDif uses its own scale: 1 copies the leader's total, 2 adds Diferencia
                ' as is, 3 adds it times 100, 4 times 1000 and 5 times 60000. Type 7 and any other
                ' value leave the row unchanged. With a leader at 83456, type 3 and Diferencia 5
                ' give 83956, shown as "01:23.956".
                Select Case RowClf(iCont).Item("TipoDif")
                    Case 1      'Vueltas no hace nada porque queda el último tiempo en milesimas
                        RowClf(iCont).Item("TotalMilesimas") = lTTT
                        iMinutos = CInt(Trim(RowClf(iCont).Item("TotalMilesimas"))) \ 60000
                        Uvuel = Trim(RowClf(iCont).Item("TotalMilesimas")) - (iMinutos * 60000)

                        ' The text is mm:ss.fff with two-digit minutes, unlike CheckTiempoTotal's
                        ' unpadded minutes; 143456 gives "02:23.456".
                        szT = String.Format("{0:00}", iMinutos) & ":" & _
                              String.Format("{0:00}", Uvuel \ 1000) & "." & _
                              String.Format("{0:000}", CInt(Trim(RowClf(iCont).Item("TotalMilesimas"))) Mod 1000)
                        RowClf(iCont).Item("TotalTiempo") = szT
                    Case 2      'Segundos
                        RowClf(iCont).Item("TotalMilesimas") = lTTT + RowClf(iCont).Item("Diferencia")
                        iMinutos = CInt(Trim(RowClf(iCont).Item("TotalMilesimas"))) \ 60000
                        Uvuel = Trim(RowClf(iCont).Item("TotalMilesimas")) - (iMinutos * 60000)

                        szT = String.Format("{0:00}", iMinutos) & ":" & _
                                  String.Format("{0:00}", Uvuel \ 1000) & "." & _
                                  String.Format("{0:000}", CInt(Trim(RowClf(iCont).Item("TotalMilesimas"))) Mod 1000)

                        RowClf(iCont).Item("TotalTiempo") = szT
                    Case 3      'Décimas
                        RowClf(iCont).Item("TotalMilesimas") = lTTT + (RowClf(iCont).Item("Diferencia") * 100)
                        iMinutos = CInt(Trim(RowClf(iCont).Item("TotalMilesimas"))) \ 60000
                        Uvuel = Trim(RowClf(iCont).Item("TotalMilesimas")) - (iMinutos * 60000)

                        szT = String.Format("{0:00}", iMinutos) & ":" & _
                                  String.Format("{0:00}", Uvuel \ 1000) & "." & _
                                  String.Format("{0:000}", CInt(Trim(RowClf(iCont).Item("TotalMilesimas"))) Mod 1000)

                        RowClf(iCont).Item("TotalTiempo") = szT
                    Case 4      'Centésimas
                        RowClf(iCont).Item("TotalMilesimas") = lTTT + (RowClf(iCont).Item("Diferencia") * 1000)
                        iMinutos = CInt(Trim(RowClf(iCont).Item("TotalMilesimas"))) \ 60000
                        Uvuel = Trim(RowClf(iCont).Item("TotalMilesimas")) - (iMinutos * 60000)

                        szT = String.Format("{0:00}", iMinutos) & ":" & _
                                  String.Format("{0:00}", Uvuel \ 1000) & "." & _
                                  String.Format("{0:000}", CInt(Trim(RowClf(iCont).Item("TotalMilesimas"))) Mod 1000)

                        RowClf(iCont).Item("TotalTiempo") = szT
                    Case 5      'Minutos
                        RowClf(iCont).Item("TotalMilesimas") = lTTT + (RowClf(iCont).Item("Diferencia") * 60000)
                        iMinutos = CInt(Trim(RowClf(iCont).Item("TotalMilesimas"))) \ 60000
                        Uvuel = Trim(RowClf(iCont).Item("TotalMilesimas")) - (iMinutos * 60000)

                        szT = String.Format("{0:00}", iMinutos) & ":" & _
                                  String.Format("{0:00}", Uvuel \ 1000) & "." & _
                                  String.Format("{0:000}", CInt(Trim(RowClf(iCont).Item("TotalMilesimas"))) Mod 1000)

                        RowClf(iCont).Item("TotalTiempo") = szT
                    Case 7      'ES el que viene directamente, ni diferencia, ni tiempo Total. Solo para el primero
                End Select
            Next
        End If
    End Sub

    ''' <summary>
    ''' Refreshes pilot dorsals from MySQL for CodigoCompeticion; the file argument is not used.
    ''' </summary>
    Public Sub ActualizarDorsalesDeCMP(ByVal sFicheroCMP As String)

        Call ActualizarDorsalesDeMySql(CodigoCompeticion)

    End Sub

    ''' <summary>
    ''' Loads the final general standings through the MySQL routine, ignoring the file argument, and
    ''' then refreshes dorsals from Pilotos.
    ''' </summary>
    Public Sub CargarClasificacionGeneralFinal(ByVal szFileCGF As String, ByVal iJor As Short, ByVal iTClf As Short)
        Call CargarClasificacionGeneralFinalMysl(CodigoCompeticion, iJor, iTClf)

        Call ActualizarDorsalesEnClasificacionDesdePilotos()
    End Sub

    ''' <summary>
    ''' Refills the list with the phrases of menu idMenu that apply to every sport (IdDeporte 0) or
    ''' to DeporteElegido, ordered by IdEvento then C1. Each item carries the text, C1 and IdEvento
    ''' as text.
    ''' </summary>
    Public Sub CargarFrasesEnMenu(ByVal lstCarga As ListBox, ByVal idMenu As Short)
        Dim TFrases As DataTable
        Dim szFiltro As String
        Dim szOrden As String
        Dim RowFrases() As DataRow
        Dim i As Short


        TFrases = DsBaseDatos.Tables("FrasesMenu")
        szFiltro = "SELECT * FROM FrasesMenu WHERE IdMenu = " & Trim(idMenu) & " AND (IdDeporte = 0 OR IdDeporte = " & Trim(DeporteElegido) & ")" & _
                   " ORDER BY IdEvento, C1"

        szFiltro = "IdMenu = " & Trim(idMenu) & " AND (IdDeporte = 0 OR IdDeporte = " & Trim(DeporteElegido) & ")"
        szOrden = "IdEvento, C1"

        RowFrases = TFrases.Select(szFiltro, szOrden)
        lstCarga.Items.Clear()
        For i = 0 To UBound(RowFrases)
            lstCarga.Items.Add(New ELista(Trim(RowFrases(i).Item("Texto")), RowFrases(i).Item("C1"), Trim(RowFrases(i).Item("IdEvento"))))
        Next i
    End Sub

    ''' <summary>
    ''' Blanks the difference of every row of test 1, sub-test 0, whatever the current test is. It
    ''' uses TipoDif 6, as other methods here do for an empty difference.
    ''' </summary>
    Public Sub ResetearDiferenciasEnClf()
        Dim Tclasificacion As DataTable
        Dim RowClas() As DataRow
        Dim szFiltro As String
        Dim i As Short

        Tclasificacion = DsBaseDatos.Tables("Clasificacion")

        szFiltro = "IdPrb = 1 AND IdSubPrb = 0"

        RowClas = Tclasificacion.Select(szFiltro)

        For i = 0 To UBound(RowClas)
            RowClas(i).Item("Diferencia") = ""
            RowClas(i).Item("TextoDiferencia") = ""
            RowClas(i).Item("TipoDif") = 6
        Next i
    End Sub

    ''' <summary>
    ''' Returns the driver's place in an explicit test and sub-test, or 0 when absent or on error.
    ''' GetPuestoPiloto differs: it derives the sub-test and returns -1.
    ''' </summary>
    Public Function GetPuestoPilotoEnClasificacion(ByVal idPru As Short, ByVal idSubPrb As Short, ByVal lNidP As Integer) As Short
        Dim TClf As DataTable
        Dim szFiltro As String
        Dim RowClf() As DataRow

        TClf = DsBaseDatos.Tables("Clasificacion")
        Try
            szFiltro = "idPrb = " & Trim(idPru) & " AND idSubPrb = " & Trim(idSubPrb) & _
                        " AND NIDJugador = " & Trim(lNidP)

            RowClf = TClf.Select(szFiltro)
            If RowClf.Count > 0 Then
                GetPuestoPilotoEnClasificacion = RowClf(0).Item("Puesto")
            Else
                GetPuestoPilotoEnClasificacion = 0
            End If
        Catch ex As Exception
            WriteLog("Error accediendo Base datos: " & ex.ToString)
            GetPuestoPilotoEnClasificacion = 0
        End Try
    End Function


    ''' <summary>
    ''' Works like SetColInTabla but updates every matching row and returns nothing. An empty ColId
    ''' updates every row of the table. A non-numeric sValue with iTipo other than 1 raises at the
    ''' first row, before any row changes.
    ''' </summary>
    Public Sub ActColInTabla(ByVal szTabla As String, ByVal szCol As String, ByVal ColId As String, ByVal lId As Integer, _
                           ByVal sValue As String, ByVal iTipo As Short)
        Dim TPilotos As DataTable
        Dim RowPilos() As DataRow
        Dim szNomF As String
        Dim i As Short
        '
        ' ESTA RUTINA ES NUEVA SUSTITUYE A LA EXISTENTE LLAMADA SetColInTabla
        'Que era una función
        '
        TPilotos = DsBaseDatos.Tables(szTabla)

        If ColId <> "" Then
            szNomF = ColId & " = " & Trim(lId)
        Else
            szNomF = ""
        End If
        RowPilos = TPilotos.Select(szNomF)
        For i = 0 To UBound(RowPilos)
            If iTipo = 1 Then
                RowPilos(i).Item(szCol) = Trim(sValue)
            Else
                RowPilos(i).Item(szCol) = CInt(sValue)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Sets the tyre type on the driver's row in the current test; nothing happens when there is no
    ''' row.
    ''' </summary>
    Public Sub ActualizarTipoNeumaticoEnClf(ByVal lNidP As Integer, ByVal iTipoNeumatico As Short)
        Dim TClf As DataTable
        Dim RowClf() As DataRow
        Dim szFiltro As String

        TClf = DsBaseDatos.Tables("Clasificacion")

        szFiltro = "NIDJugador = " & Trim(lNidP) & " AND IdPrb = " & Trim(strPrueba.IdClf) & " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)
        RowClf = TClf.Select(szFiltro)
        If RowClf.Count > 0 Then
            RowClf(0).Item("TipoNeumatico") = iTipoNeumatico
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the sub-test has no rows, and also when the query fails.
    ''' </summary>
    Public Function CheckIfClfVacia(ByVal idPru As Short, ByVal idSubPrb As Short) As Boolean
        'Esta función devuelve verdadero si la clasificación no tiene ningún piloroa copada
        Dim TClf As DataTable
        Dim szFiltro As String, szOrden As String
        Dim RowClf() As DataRow

        TClf = DsBaseDatos.Tables("Clasificacion")
        Try
            szFiltro = "idPrb = " & Trim(idPru) & " AND idSubPrb = " & Trim(idSubPrb)
            szOrden = "Puesto"
            RowClf = TClf.Select(szFiltro, szOrden)
            If RowClf.Count > 0 Then
                CheckIfClfVacia = False
            Else
                CheckIfClfVacia = True
            End If
        Catch ex As Exception
            WriteLog("Error accediendo Base datos: " & ex.ToString)
            CheckIfClfVacia = True
        End Try
    End Function

    ''' <summary>
    ''' Runs only for tests 1 and 12. It gives the drivers behind iPuestoIni, up to iPuestoFin or to
    ''' the last place when iPuestoFin is 0, evenly stepped differences that start from the
    ''' difference at iPuestoIni. Each step adds iDiff plus iDiff Mod the driver's dorsal, and the
    ''' text follows iTipoDiff.
    ''' </summary>
    Public Sub PonerMismaDifereciaDesdeUnPuestoHastaOtroPuesto(ByVal iPuestoIni As Short, ByVal iPuestoFin As Short, _
                                                               ByVal iDiff As Integer, ByVal iTipoDiff As Short)
        Dim Tclasificacion As DataTable
        Dim RowClas() As DataRow
        Dim szFiltro As String
        Dim szOrden As String
        Dim i As Short
        Dim iDifMilis As Integer, iTiempoBase As Integer
        Dim iCont As Short
        Dim szText As String

        Tclasificacion = DsBaseDatos.Tables("Clasificacion")

        If strPrueba.IdClf <> 1 And strPrueba.IdClf <> 12 Then Exit Sub

        'Creamos el texto que va a ir...
        szText = ""

        If iPuestoIni = 1 Then  'El primero
            iTiempoBase = 0
        Else
            ' The base always comes from test 1, sub-test 0, whatever strPrueba.IdSubPrb is. A
            ' result of -1 means the start place is empty or its TipoDif is outside 1 to 4, and
            ' the method stops.
            iTiempoBase = GetTiempoPuesto(1, 0, iPuestoIni)
            If iTiempoBase = -1 Then
                'NO se puede continuar
                MsgBox("No se pueden poner diferencias porque el la diferencia de tiempo del " & Trim(iPuestoIni) & " no se lepuede sumar ninguna cantidad", MsgBoxStyle.Critical, MensajesMotor(14))
                Exit Sub
            End If
        End If

        Try

            szFiltro = "idPrb = " & Trim(strPrueba.IdClf)
            szFiltro = szFiltro & " AND idSubPrb = " & Trim(strPrueba.IdSubPrb)
            szFiltro = szFiltro & " AND Puesto > " & Trim(iPuestoIni)
            If iPuestoFin >= 1 Then     'si esta a cero es que ha elegido hasta el último
                szFiltro = szFiltro & " AND Puesto <= " & Trim(iPuestoFin)
            End If
            szOrden = "Puesto"
            RowClas = Tclasificacion.Select(szFiltro, szOrden)
            iCont = 1
            For i = 0 To UBound(RowClas)
                Try
                    ' With base 0, iDiff 500 and dorsals 7 and 12, the first row gets 500 + 3 =
                    ' 503 and the second 1000 + 8 = 1008. A dorsal of 0 or DBNull makes the Mod
                    ' raise, and the inner Catch drops that term.
                    iDifMilis = iTiempoBase + (iCont * iDiff) + (iDiff Mod RowClas(i).Item("Dorsal"))
                Catch ex As Exception
                    'Ponemos cero al resto del número
                    iDifMilis = iTiempoBase + (iCont * iDiff)
                End Try

                ' Types 2 to 6 strip every comma and point from the whole text, message included,
                ' while type 7 keeps them. Any other type leaves szText as it was for the previous
                ' row, or empty for the first row.
                Select Case iTipoDiff
                    Case 1 : szText = MensajesMotor(144)
                    Case 2 : szText = Trim(iDifMilis) & " " & MensajesMotor(145)
                        szText = Replace(szText, ",", "")
                        szText = Replace(szText, ".", "")
                    Case 3 : szText = Trim(iDifMilis) & " " & MensajesMotor(146)
                        szText = Replace(szText, ",", "")
                        szText = Replace(szText, ".", "")
                    Case 4 : szText = Trim(iDifMilis) & " " & MensajesMotor(147)
                        szText = Replace(szText, ",", "")
                        szText = Replace(szText, ".", "")
                    Case 5 : szText = Trim(iDifMilis) & " " & MensajesMotor(148)
                        szText = Replace(szText, ",", "")
                        szText = Replace(szText, ".", "")
                    Case 6 : szText = MensajesMotor(149)
                        szText = Replace(szText, ",", "")
                        szText = Replace(szText, ".", "")
                    Case 7 : szText = Trim(Trim(iDifMilis)) & " " & MensajesMotor(150)
                End Select

                RowClas(i).Item("Diferencia") = Trim(iDifMilis)
                RowClas(i).Item("TipoDif") = iTipoDiff
                RowClas(i).Item("TextoDiferencia") = szText
                iCont = iCont + 1
            Next i
        Catch ex As Exception
            WriteLog("Error accediendo Base datos: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Converts the difference stored at a place into thousandths: TipoDif 1 gives 0, 2 the value
    ''' as is, 3 the value times 100 and 4 times 1000. Other types give -1, and so does an empty
    ''' place. For example, TipoDif 3 with Diferencia "7" gives 700.
    ''' </summary>
    Public Function GetTiempoPuesto(ByVal iPrb As Short, ByVal iSubPrb As Short, ByVal iPuesto As Short) As Integer
        'Característica especial porque tenemos que dar en todos los casos milesimas
        'Cuando la diferencia es vueltas se dará el tiempo total del primero, caso especial en este momento

        Dim Tclasificacion As DataTable
        Dim RowClas() As DataRow
        Dim szFiltro As String
        '
        ' Suponemos que ya viene convertido a milesimas
        '
        Dim iTimpoAAc As Integer

        Tclasificacion = DsBaseDatos.Tables("Clasificacion")

        szFiltro = "IdPrb = " & Trim(iPrb) & " AND IdSubPrb = " & Trim(iSubPrb) & _
                   " AND Puesto = " & Trim(iPuesto)

        RowClas = Tclasificacion.Select(szFiltro)
        If RowClas.Count = 0 Then
            GetTiempoPuesto = -1
            Exit Function
        Else
            'Buscamos el tipo de diferencia que tiene el jugador
            'Obtenemos la diferencia en milesimas que hay con el
            'piloto elegido.

            Select Case RowClas(0).Item("TipoDif")
                Case 1      'Vueltas
                    iTimpoAAc = 0
                Case 2      'Segundos
                    iTimpoAAc = Trim(RowClas(0).Item("Diferencia"))
                Case 3      'Décimas
                    iTimpoAAc = CInt(Trim(RowClas(0).Item("Diferencia"))) * 100
                Case 4      'centésimas
                    iTimpoAAc = CInt(Trim(RowClas(0).Item("Diferencia"))) * 1000
                Case Else
                    iTimpoAAc = -1
            End Select
            GetTiempoPuesto = iTimpoAAc
        End If
    End Function

    ''' <summary>
    ''' Suggests a difference for a driver placed at iPuesto, using the rows at iPuesto - 1 (ahead)
    ''' and iPuesto + 1 (behind) in the current test. It returns the value and sets iTipoDif and
    ''' sDifTxt through the ByRef arguments. Missing neighbours, an ahead row of type 5, or a
    ''' failure give early results; otherwise the value lies between the two neighbours'
    ''' differences.
    ''' </summary>
    Public Function CalculoTiempoEntreDosPuestos(ByVal iPuesto As Short, ByRef iTipoDif As Short, _
                                                 ByRef sDifTxt As String) As String
        Dim Tclasificacion As DataTable
        Dim RowClas() As DataRow
        Dim szFiltro As String
        Dim sDifPuesto As String, sDifPext As String
        Dim sTextoPuesto As String, sTextoP As String
        Dim iDifPuesto As Integer, iDifPext As Integer
        Dim iTipoPuesto As Integer, iTipoPext As Integer
        Dim MenorDif As Integer
        Dim ContDiff As Integer

        Tclasificacion = DsBaseDatos.Tables("Clasificacion")
        Try
            CalculoTiempoEntreDosPuestos = ""
            'buscamos los datos con respecto al que ocupa un puesto anterior
            szFiltro = "Puesto = " & Trim(iPuesto + 1)
            szFiltro = szFiltro & " AND IdPrb = " & Trim(strPrueba.IdClf)
            szFiltro = szFiltro & " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)

            ' The row at iPuesto + 1 fills the Puesto variables; when that row is absent, type -1
            ' flags it.
            RowClas = Tclasificacion.Select(szFiltro)
            If RowClas.Count > 0 Then
                sDifPuesto = Trim(RowClas(0).Item("Diferencia"))
                iTipoPuesto = RowClas(0).Item("TipoDif")
                sTextoP = Trim(RowClas(0).Item("TextoDiferencia"))
            Else
                sDifPuesto = ""
                iTipoPuesto = -1
                sTextoP = ""
            End If

            'buscamos los datos con respecto al que ocupa un puesto mejor
            szFiltro = "Puesto = " & Trim(iPuesto - 1)
            szFiltro = szFiltro & " AND IdPrb = " & Trim(strPrueba.IdClf)
            szFiltro = szFiltro & " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)

            ' The row at iPuesto - 1 fills the Pext variables, and its text is the one passed on
            ' whenever its difference is copied.
            RowClas = Tclasificacion.Select(szFiltro)
            If RowClas.Count > 0 Then
                sDifPext = Trim(RowClas(0).Item("Diferencia"))
                sTextoPuesto = Trim(RowClas(0).Item("TextoDiferencia"))
                iTipoPext = RowClas(0).Item("TipoDif")
            Else
                sDifPext = ""
                iTipoPext = -1
                sTextoPuesto = ""
            End If
            ' When both neighbours are missing, or only the ahead row is missing, the result is ""
            ' with type -1. When only the behind row is missing, the ahead row's difference, type
            ' and text are copied.
            If iTipoPuesto = -1 And iTipoPext = -1 Then
                CalculoTiempoEntreDosPuestos = ""
                iTipoDif = -1
                sDifTxt = ""
                Exit Function
            End If
            If iTipoPuesto = -1 Then        'No asttá el actual
                CalculoTiempoEntreDosPuestos = sDifPext
                iTipoDif = iTipoPext
                sDifTxt = sTextoPuesto
                Exit Function
            End If
            If iTipoPext = -1 Then          'No está el primero
                CalculoTiempoEntreDosPuestos = ""
                iTipoDif = -1
                sDifTxt = ""
                Exit Function
            End If
            ' An ahead row of type 5 is copied unchanged.
            If iTipoPext = 5 Then
                CalculoTiempoEntreDosPuestos = sDifPext
                iTipoDif = 5
                sDifTxt = sTextoPuesto
                Exit Function
            End If
            'Se entra aquí cuando las dos diferencias están rellenas
            Select Case iTipoPext
                Case 1      'Vueltas
                    MenorDif = 0
                Case 2      'Segundos
                    MenorDif = CInt(sDifPext)
                Case 3      'Décimas
                    MenorDif = CInt(sDifPext) * 100
                Case 4      'centésimas
                    MenorDif = CInt(sDifPext) * 1000
            End Select

            'comparamos con la menor diferencia
            If iTipoPuesto = 5 Then
                ' When the behind row has type 5, the result is the ahead value in thousandths
                ' plus a fixed 173; ahead type 2 "1200" gives "1373". Types 3 and 4 divide back by
                ' 100 or 1000, and iTipoDif is set to 2 for types 2 to 4. Ahead types outside 1 to
                ' 4 leave the result "" and the ByRef values untouched.
                ContDiff = MenorDif + 173    'A 173 sales 
                Select Case iTipoPext
                    Case 1
                        CalculoTiempoEntreDosPuestos = ""
                        iTipoDif = iTipoPext
                        sDifTxt = ""
                    Case 2
                        CalculoTiempoEntreDosPuestos = Trim(ContDiff)
                        iTipoDif = 2
                        sDifTxt = Trim(ContDiff) & " " & MensajesMotor(145)
                    Case 3
                        CalculoTiempoEntreDosPuestos = Trim(ContDiff \ 100)
                        iTipoDif = 2
                        sDifTxt = Trim(ContDiff \ 100) & " " & MensajesMotor(146)
                    Case 4
                        CalculoTiempoEntreDosPuestos = Trim(ContDiff \ 1000)
                        iTipoDif = 2
                        sDifTxt = Trim(ContDiff \ 1000) & " " & MensajesMotor(147)
                End Select
                Exit Function
            Else
                Select Case iTipoPext
                    Case 1      'Vueltas
                        MenorDif = 0
                    Case 2      'Segundos
                        MenorDif = CInt(sDifPext)
                    Case 3      'Décimas
                        MenorDif = CInt(sDifPext) * 100
                    Case 4      'centésimas
                        MenorDif = CInt(sDifPext) * 1000
                End Select

                'comparamos con respecto al que esta delante
                Select Case iTipoPuesto
                    Case 1      'Vueltas
                        iDifPuesto = 0
                    Case 2      'Segundos
                        iDifPuesto = CInt(sDifPuesto)
                    Case 3      'Décimas
                        iDifPuesto = CInt(sDifPuesto) * 100
                    Case 4      'centésimas
                        iDifPuesto = CInt(sDifPuesto) * 1000
                End Select
                '
                'Comprobamos si es menor la del puesto anterior, hay que sumarle la mas pequeña
                '
                If MenorDif > iDifPuesto Then
                    ' When the ahead gap is larger than the behind gap, the ahead value is used as
                    ' is.
                    ContDiff = MenorDif
                    Select Case iTipoPext
                        Case 1
                            CalculoTiempoEntreDosPuestos = ""
                            iTipoDif = iTipoPext
                            sDifTxt = ""
                        Case 2
                            CalculoTiempoEntreDosPuestos = Trim(ContDiff)
                            iTipoDif = 2
                            sDifTxt = Trim(ContDiff) & " " & MensajesMotor(145)
                        Case 3
                            CalculoTiempoEntreDosPuestos = Trim(ContDiff \ 100)
                            iTipoDif = 2
                            sDifTxt = Trim(ContDiff \ 100) & " " & MensajesMotor(146)
                        Case 4
                            CalculoTiempoEntreDosPuestos = Trim(ContDiff \ 1000)
                            iTipoDif = 2
                            sDifTxt = Trim(ContDiff \ 1000) & " " & MensajesMotor(147)
                    End Select
                    Exit Function
                Else
                    'Lo ponemos en pleno medio
                    ContDiff = MenorDif + ((iDifPuesto - MenorDif) \ 2)
                    ' Otherwise the value is the midpoint. Ahead type 2 "1200" and behind type 2
                    ' "2000" give 1200 + 800 \ 2 = 1600, returned as "1600" with text "1600 " plus
                    ' message 145. With type 3 values "12" and "20", the same 1600 is returned as
                    ' "16".
                    Select Case iTipoPext
                        Case 1      'Vueltas
                            CalculoTiempoEntreDosPuestos = ""
                            iTipoDif = iTipoPext
                            sDifTxt = ""
                        Case 2
                            CalculoTiempoEntreDosPuestos = Trim(ContDiff)
                            iTipoDif = 2
                            sDifTxt = Trim(ContDiff) & " " & MensajesMotor(145)
                        Case 3
                            CalculoTiempoEntreDosPuestos = Trim(ContDiff \ 100)
                            iTipoDif = 2
                            sDifTxt = Trim(ContDiff \ 100) & " " & MensajesMotor(146)
                        Case 4
                            CalculoTiempoEntreDosPuestos = Trim(ContDiff \ 1000)
                            iTipoDif = 2
                            sDifTxt = Trim(ContDiff \ 1000) & " " & MensajesMotor(147)
                    End Select
                End If
            End If
        Catch ex As Exception
            ' Any failure, such as non-numeric difference text reaching CInt, yields "" and type
            ' -1.
            CalculoTiempoEntreDosPuestos = ""
            iTipoDif = -1
            sDifTxt = ""
        End Try
    End Function

    ''' <summary>
    ''' Returns old place minus new place as text, so a move from 5 to 2 gives "3". A 0 on either
    ''' side, as IncluirEnClf passes for a new entry, gives "".
    ''' </summary>
    Public Function GetVARClf(ByVal iPuestoNuevo As Short, ByVal iPuestoAntiguo As Short) As String
        Try
            If iPuestoAntiguo = 0 Or iPuestoNuevo = 0 Then
                GetVARClf = ""
            Else
                GetVARClf = Trim(iPuestoAntiguo - iPuestoNuevo)
            End If
        Catch ex As Exception
            GetVARClf = ""
        End Try
    End Function

End Module

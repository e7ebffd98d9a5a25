''' <summary>
''' Keeps live match statistics in the in-memory tables of DsBaseDatos (Alineacion, Equipos,
''' Cambios, Peliculas, Canastas, EvolucionMarcador, Sets) and in module-level state such as
''' sJugada, Parte, TParte and sEquipos. A play is assembled in the global sJugada, cleared between
''' plays by ResetAccion. GrabarJugada or BM_GrabarJugada then appends a Peliculas row and fans out
''' to the statistics, basket, score-history and substitution routines. Undo works from a stored
''' Peliculas row: RestarEstadisticas subtracts what GrabarEstadistica added, the Eliminar and
''' DeshacerCambio routines soft-delete or reopen linked rows, and RehacerEvolucionMarcador rebuilds
''' the score history from Canastas. New rows take the highest existing positive ID plus one, and
''' linked rows carry the Peliculas ID as IDPelicula so undo can find them.
''' </summary>
Module Mdl_Baloncesto

    ''' <summary>
    ''' iEq 1 selects the first team (index 0 of strEquipos). Any other value, 0 included, selects
    ''' the second team (index 1). Both iEquipoPosesion and iEquipoActivo are set, so a later
    ''' CambiarPosesion moves only the active team and leaves the possession owner as given here.
    ''' </summary>
    Public Sub DarPosesion(ByVal iEq As Short)

        If iEq = 1 Then
            iEquipoPosesion = 1
            iEquipoActivo = 1

            ' ColorTranslator.FromOle reads the constant as an OLE colour. This constant marks
            ' team 1 and the one in the Else branch marks team 2. CambiarPosesion uses the same
            ' pair, so a colour change must be made in both routines to keep the frame consistent.
            FrmMainFlow.FrameEquipoPosesion.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFC0)
            FrmMainFlow.TextEquipoPosesion.Text = strEquipos(0).Nombre

        Else
            iEquipoPosesion = 2
            iEquipoActivo = 2

            FrmMainFlow.FrameEquipoPosesion.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)
            FrmMainFlow.TextEquipoPosesion.Text = strEquipos(1).Nombre

        End If

    End Sub

    ''' <summary>
    ''' Toggles only iEquipoActivo and never touches iEquipoPosesion. The current value is tested
    ''' against 1, so 2 and any unset value (0 before DarPosesion has run) both switch to team 1,
    ''' and 1 switches to team 2. The frame colour and team name are refreshed to match.
    ''' </summary>
    Public Sub CambiarPosesion()

        If iEquipoActivo = 1 Then
            iEquipoActivo = 2

            FrmMainFlow.FrameEquipoPosesion.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)
            FrmMainFlow.TextEquipoPosesion.Text = strEquipos(1).Nombre

        Else
            iEquipoActivo = 1

            FrmMainFlow.FrameEquipoPosesion.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFC0)
            FrmMainFlow.TextEquipoPosesion.Text = strEquipos(0).Nombre

        End If

    End Sub

    ''' <summary>
    ''' Applies the same Cambios code to every player in ListLocal and ListVisitante with IDPelicula 0.
    ''' Each item must expose an indice member, which is late-bound.
    ''' </summary>
    Public Sub ActualizarTiempoJugadores(ByVal iCod As Short)

        Dim I As Short

        For I = 0 To FrmMainFlow.ListLocal.Items.Count - 1
            ActulizarTiempoEntradaSalida(FrmMainFlow.ListLocal.Items.Item(I).indice, iCod, 0)

        Next

        ' Same pass over the second list. A player present in both lists would be processed twice,
        ' and with code 1 would get two open Cambios entries.
        For I = 0 To FrmMainFlow.ListVisitante.Items.Count - 1
            ActulizarTiempoEntradaSalida(FrmMainFlow.ListVisitante.Items.Item(I).indice, iCod, 0)

        Next

    End Sub

    ''' <summary>
    ''' Maintains one Cambios row per stint on court. Code 1 inserts a row with Clave 1. Code 2
    ''' closes the first matching Clave-1 row, sets Clave 2 and computes the seconds played. Code 10
    ''' re-tags the first Clave-1 row as 10. Any other code does nothing.
    ''' </summary>
    Public Sub ActulizarTiempoEntradaSalida(ByVal lNidJugador As Integer, ByVal iCod As Short, ByVal iIDPelicula As Short)

        Dim sSql As String, sSorting As String
        Dim iTiempoJugado As Short
        Dim lIDMax As Integer
        Dim DTBTemp As DataTable
        Dim aWRow() As DataRow

        ' ActualizarCambio passes 1 when a player's CodPuesto becomes 1 and 2 for every other
        ' CodPuesto. Code 10 reaches this routine only through callers that pass it explicitly,
        ' such as ActualizarTiempoJugadores.
        Select Case iCod
            Case 1
                DTBTemp = DsBaseDatos.Tables("Cambios")
                ' New IDs come from the highest ID above zero plus one. For example, existing IDs
                ' 3, 7 and 5 sort as 7, 5, 3, giving 8. An empty table gives 1. Rows with ID 0 or
                ' below are ignored. GrabarEvolucionMarcador, GrabarCanasta, GrabarJugada,
                ' BM_GrabarJugada and RehacerEvolucionMarcador repeat the same scheme.
                sSql = "ID > 0"
                sSorting = "ID DESC"
                aWRow = DTBTemp.Select(sSql, sSorting)
                If aWRow.Count > 0 Then
                    lIDMax = aWRow(0).Item("ID") + 1
                Else
                    lIDMax = 1
                End If

                Dim wRow As DataRow = DTBTemp.NewRow()

                ' InicializarRowDS runs before the explicit assignments below, so every column set
                ' afterwards overrides whatever it put in the new row.
                InicializarRowDS(wRow)

                wRow.Item("ID") = lIDMax
                wRow.Item("NidJugador") = lNidJugador
                wRow.Item("Clave") = CShort(1)
                ' The entry is stamped with the current part and TParte, the clock inside that
                ' part in seconds (TParte \ 60 is stored as minutes elsewhere in this module). The
                ' exit columns stay at 0 until code 2 closes the row.
                wRow.Item("ParteEntra") = Parte
                wRow.Item("TiempoEntra") = TParte
                wRow.Item("ParteSale") = 0
                wRow.Item("TiempoSale") = 0
                wRow.Item("NSgJugados") = 0
                ' The IDPelicula stamped here lets DeshacerCambio find this row later by the ID of
                ' the Peliculas row that caused the substitution.
                wRow.Item("IDPelicula") = iIDPelicula
                wRow.Item("Borrado") = 0
                DTBTemp.Rows.Add(wRow)

            Case 2
                DTBTemp = DsBaseDatos.Tables("Cambios")
                ' Matches only open (Clave 1), non-deleted entries of this player. Trim turns the
                ' integer ID into text for the DataTable filter expression. Only the first
                ' returned row is closed.
                sSql = "Borrado = 0 AND NIDJugador = " & Trim(lNidJugador) & " AND Clave = " & Trim(1)
                aWRow = DTBTemp.Select(sSql)
                If aWRow.Count > 0 Then
                    aWRow(0).Item("Clave") = CShort(2)
                    aWRow(0).Item("ParteSale") = 0
                    aWRow(0).Item("TiempoSale") = TParte
                    ' The result is the seconds between entry and exit, both measured on TParte.
                    ' For example, entering at 120 and leaving at 300 gives 180. ParteEntra is not
                    ' compared with the current part, so a leave time below the entry time can
                    ' produce a negative difference.
                    iTiempoJugado = aWRow(0).Item("TiempoSale") - aWRow(0).Item("TiempoEntra")
                    ' Clamps a negative difference to 0. For example, entry 300 and exit 120 gives
                    ' -180, which is stored as 0.
                    If iTiempoJugado < 0 Then iTiempoJugado = 0
                    aWRow(0).Item("NSgJugados") = iTiempoJugado
                    aWRow(0).Item("IDPelicula") = iIDPelicula
                Else
                    'Si es -1 passtb el archivo de cambios es prolblo no existe
                End If

            Case 10
                DTBTemp = DsBaseDatos.Tables("Cambios")
                ' Unlike code 2, this filter does not test Borrado, so soft-deleted Clave-1 rows
                ' can also match. Only Clave changes: the entry time and exit columns stay as they
                ' were.
                sSql = "NIDJugador = " & Trim(lNidJugador) & " AND Clave = " & Trim(1)
                aWRow = DTBTemp.Select(sSql)
                If aWRow.Count > 0 Then
                    aWRow(0).Item("Clave") = CShort(10)

                Else
                    'Si es -1 passtb el archivode cambiosn es prolblo no existe
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Generic single-value lookup: returns szCol of the first row whose ColId equals lId, or -1
    ''' when none matches. The result is implicitly converted to Short, so a DBNull, non-numeric or
    ''' out-of-range value throws. A stored -1 cannot be told apart from "not found".
    ''' </summary>
    Public Function GetColFromTabla(ByVal szTabla As String, ByVal szCol As String, ByVal ColId As String, ByVal lId As Integer) As Short
        Dim DTBTemp As DataTable
        Dim sSql As String
        Dim aWRow() As DataRow


        DTBTemp = DsBaseDatos.Tables(szTabla)
        ' ColId is pasted into a DataTable filter expression, so it must be a valid column name
        ' there. lId is numeric and needs no quoting.
        sSql = ColId & " = " & Trim(lId)
        aWRow = DTBTemp.Select(sSql)

        If aWRow.Count > 0 Then
            GetColFromTabla = aWRow(0).Item(szCol)
        Else
            GetColFromTabla = -1
        End If

    End Function

    ''' <summary>
    ''' iTipo 1 stores the trimmed text, and any other value stores CInt(sValue). Returns 0 when a
    ''' row was found and written, 1 when no row matched or the value could not be written.
    ''' </summary>
    Public Function SetColInTabla(ByVal szTabla As String, ByVal szCol As String, ByVal ColId As String, ByVal lId As Integer, ByVal sValue As String, ByVal iTipo As Short) As Short

        Dim DTBTemp As DataTable, sSql As String
        Dim aWRow() As DataRow, I As Integer

        ' The table lookup sits outside the Try. An unknown table name leaves DTBTemp as Nothing,
        ' and the Select inside the Try then throws; that exception is caught, logged, and the
        ' function returns 1.
        DTBTemp = DsBaseDatos.Tables(szTabla)
        Try
            sSql = ColId & " = " & Trim(lId)
            aWRow = DTBTemp.Select(sSql)
            If aWRow.Count > 0 Then
                If iTipo = 1 Then
                    aWRow(0).Item(szCol) = Trim(sValue)
                Else
                    ' CInt of non-numeric text, or a value the column rejects, throws into the
                    ' Catch below. The function then reports 1 the same way as when no row was
                    ' found.
                    aWRow(0).Item(szCol) = CInt(sValue)
                End If
                SetColInTabla = 0
            Else
                SetColInTabla = 1
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            SetColInTabla = 1
        End Try

    End Function

    ''' <summary>
    ''' Turns the play held in sJugada into counter increments. Hch picks the event, and C1, C3 and
    ''' C4 refine it. Every update finds the player's Alineacion row by NIDJugador and the team's
    ''' Equipos row by CodigoEquipo, and silently skips a missing row. RestarEstadisticas mirrors
    ''' every branch with subtraction, so any change here must be repeated there.
    ''' </summary>
    Public Sub GrabarEstadistica()
        Dim sFiltro As String
        Dim szCampo As String
        Dim DTBTemp As DataTable, DTBJug As DataTable
        Dim aWRowJugada() As DataRow, aWRowJugEq() As DataRow

        ' For Hch 1, C1 is both the branch and the number of points added to NP. For example, C1 3
        ' gives NP +3, NL3 +1 and NC3 +1 for both player and team. A C1 outside 1 to 3 changes
        ' nothing.
        Select Case sJugada.Hch
            Case 1
                ' C1 1 has no C4 branch. Only C1 2 and C1 3 credit NA to a second participant.
                Select Case sJugada.C1
                    Case 1
                        DTBTemp = DsBaseDatos.Tables("Alineacion")
                        sFiltro = "NIDJugador = " & Trim(sJugada.NIDJg)
                        aWRowJugada = DTBTemp.Select(sFiltro)
                        If aWRowJugada.Count > 0 Then
                            aWRowJugada(0).Item("NP") = aWRowJugada(0).Item("NP") + 1
                            aWRowJugada(0).Item("NL1") = aWRowJugada(0).Item("NL1") + 1
                            aWRowJugada(0).Item("NC1") = aWRowJugada(0).Item("NC1") + 1
                        End If

                        ' Some filters write "CodigoEquipo=" without a space before the equals
                        ' sign. The DataTable expression parser accepts both spellings.
                        DTBTemp = DsBaseDatos.Tables("Equipos")
                        sFiltro = "CodigoEquipo= " & Trim(sJugada.CodEq)
                        aWRowJugEq = DTBTemp.Select(sFiltro)
                        If aWRowJugEq.Count > 0 Then
                            aWRowJugEq(0).Item("NP") = aWRowJugEq(0).Item("NP") + 1
                            aWRowJugEq(0).Item("NL1") = aWRowJugEq(0).Item("NL1") + 1
                            aWRowJugEq(0).Item("NC1") = aWRowJugEq(0).Item("NC1") + 1
                        End If
                    Case 2
                        DTBTemp = DsBaseDatos.Tables("Alineacion")
                        sFiltro = "NIDJugador = " & Trim(sJugada.NIDJg)
                        aWRowJugada = DTBTemp.Select(sFiltro)
                        If aWRowJugada.Count > 0 Then
                            aWRowJugada(0).Item("NP") = aWRowJugada(0).Item("NP") + 2
                            aWRowJugada(0).Item("NL2") = aWRowJugada(0).Item("NL2") + 1
                            aWRowJugada(0).Item("NC2") = aWRowJugada(0).Item("NC2") + 1
                        End If

                        DTBTemp = DsBaseDatos.Tables("Equipos")
                        sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEq)
                        aWRowJugEq = DTBTemp.Select(sFiltro)
                        If aWRowJugEq.Count > 0 Then
                            aWRowJugEq(0).Item("NP") = aWRowJugEq(0).Item("NP") + 2
                            aWRowJugEq(0).Item("NL2") = aWRowJugEq(0).Item("NL2") + 1
                            aWRowJugEq(0).Item("NC2") = aWRowJugEq(0).Item("NC2") + 1
                        End If

                        'La Bilateral
                        If sJugada.C4 = 2 Then
                            ' With C4 2, the NIDJA1 player and the CodEqA1 team each get NA +1.
                            ' These may be different from the scorer and the scorer's team.
                            DTBTemp = DsBaseDatos.Tables("Alineacion")
                            sFiltro = "NIDJugador = " & Trim(sJugada.NIDJA1)
                            aWRowJugada = DTBTemp.Select(sFiltro)
                            If aWRowJugada.Count > 0 Then
                                aWRowJugada(0).Item("NA") = aWRowJugada(0).Item("NA") + 1
                            End If

                            DTBTemp = DsBaseDatos.Tables("Equipos")
                            sFiltro = "CodigoEquipo= " & Trim(sJugada.CodEqA1)
                            aWRowJugEq = DTBTemp.Select(sFiltro)
                            If aWRowJugEq.Count > 0 Then
                                aWRowJugEq(0).Item("NA") = aWRowJugEq(0).Item("NA") + 1
                            End If
                        End If
                    Case 3
                        DTBTemp = DsBaseDatos.Tables("Alineacion")
                        sFiltro = "NIDJugador = " & Trim(sJugada.NIDJg)
                        aWRowJugada = DTBTemp.Select(sFiltro)
                        If aWRowJugada.Count > 0 Then
                            aWRowJugada(0).Item("NP") = aWRowJugada(0).Item("NP") + 3
                            aWRowJugada(0).Item("NL3") = aWRowJugada(0).Item("NL3") + 1
                            aWRowJugada(0).Item("NC3") = aWRowJugada(0).Item("NC3") + 1
                        End If

                        DTBTemp = DsBaseDatos.Tables("Equipos")
                        sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEq)
                        aWRowJugEq = DTBTemp.Select(sFiltro)
                        If aWRowJugEq.Count > 0 Then
                            aWRowJugEq(0).Item("NP") = aWRowJugEq(0).Item("NP") + 3
                            aWRowJugEq(0).Item("NL3") = aWRowJugEq(0).Item("NL3") + 1
                            aWRowJugEq(0).Item("NC3") = aWRowJugEq(0).Item("NC3") + 1
                        End If

                        'La Bilateral
                        If sJugada.C4 = 2 Then
                            DTBTemp = DsBaseDatos.Tables("Alineacion")
                            sFiltro = "NIDJugador = " & Trim(sJugada.NIDJA1)
                            aWRowJugada = DTBTemp.Select(sFiltro)
                            If aWRowJugada.Count > 0 Then
                                aWRowJugada(0).Item("NA") = aWRowJugada(0).Item("NA") + 1
                            End If

                            DTBTemp = DsBaseDatos.Tables("Equipos")
                            sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEqA1)
                            aWRowJugEq = DTBTemp.Select(sFiltro)
                            If aWRowJugEq.Count > 0 Then
                                aWRowJugEq(0).Item("NA") = aWRowJugEq(0).Item("NA") + 1
                            End If
                        End If
                End Select

            ' Hch 2 counts an NLx attempt for NIDJg and CodEq without touching NP or NCx. C3 then
            ' decides what else is credited: 1 adds NTA to NIDJA1 and NTR to NIDJg; 2 adds NR plus
            ' NRO or NRD to NIDJA1; 4 gives NIDJA1 two points. Any other C3 adds nothing further.
            Case 2
                Select Case sJugada.C1
                    Case 1
                        DTBTemp = DsBaseDatos.Tables("Alineacion")
                        sFiltro = "NIDJugador = " & Trim(sJugada.NIDJg)
                        aWRowJugada = DTBTemp.Select(sFiltro)
                        If aWRowJugada.Count > 0 Then
                            aWRowJugada(0).Item("NL1") = aWRowJugada(0).Item("NL1") + 1
                        End If

                        DTBTemp = DsBaseDatos.Tables("Equipos")
                        sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEq)
                        aWRowJugEq = DTBTemp.Select(sFiltro)
                        If aWRowJugEq.Count > 0 Then
                            aWRowJugEq(0).Item("NL1") = aWRowJugEq(0).Item("NL1") + 1
                        End If

                        ' C1 1, 2 and 3 each repeat the same C3 cases. Only the NL1, NL2 or NL3
                        ' column counted just before them differs.
                        Select Case sJugada.C3
                            Case 1
                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                sFiltro = "NIDJugador = " & Trim(sJugada.NIDJA1)
                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NTA") = aWRowJugada(0).Item("NTA") + 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEqA1)
                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NTA") = aWRowJugEq(0).Item("NTA") + 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                sFiltro = "NIDJugador = " & Trim(sJugada.NIDJg)
                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NTR") = aWRowJugada(0).Item("NTR") + 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEq)
                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NTR") = aWRowJugEq(0).Item("NTR") + 1
                                End If

                            Case 2
                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                ' Both branches build the same filter. C4 only decides whether NRO
                                ' (C4 1) or NRD (any other value) is incremented alongside NR.
                                If sJugada.C4 = 1 Then
                                    sFiltro = "NIDJugador = " & Trim(sJugada.NIDJA1)
                                Else
                                    sFiltro = "NIDJugador = " & Trim(sJugada.NIDJA1)
                                End If

                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    If sJugada.C4 = 1 Then
                                        aWRowJugada(0).Item("NR") = aWRowJugada(0).Item("NR") + 1
                                        aWRowJugada(0).Item("NRO") = aWRowJugada(0).Item("NRO") + 1
                                    Else
                                        aWRowJugada(0).Item("NR") = aWRowJugada(0).Item("NR") + 1
                                        aWRowJugada(0).Item("NRD") = aWRowJugada(0).Item("NRD") + 1
                                    End If
                                End If

                                ' The team update follows the same C4 rule: 1 goes to NRO,
                                ' anything else to NRD, both on the CodEqA1 team.
                                If sJugada.C4 = 1 Then
                                    sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEqA1)
                                Else
                                    sFiltro = "CodigoEquipo= " & Trim(sJugada.CodEqA1)
                                End If
                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    If sJugada.C4 = 1 Then
                                        aWRowJugEq(0).Item("NR") = aWRowJugEq(0).Item("NR") + 1
                                        aWRowJugEq(0).Item("NRO") = aWRowJugEq(0).Item("NRO") + 1
                                    Else
                                        aWRowJugEq(0).Item("NR") = aWRowJugEq(0).Item("NR") + 1
                                        aWRowJugEq(0).Item("NRD") = aWRowJugEq(0).Item("NRD") + 1
                                    End If
                                End If

                            ' C3 4 credits NIDJA1 and CodEqA1 with a two-point score (NP +2, NL2
                            ' +1, NC2 +1), whatever C1 was. GrabarJugada also writes a Canastas
                            ' row and a score snapshot for Hch 2 with C3 4.
                            Case 4
                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                sFiltro = "NIDJugador = " & Trim(sJugada.NIDJA1)
                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NP") = aWRowJugada(0).Item("NP") + 2
                                    aWRowJugada(0).Item("NL2") = aWRowJugada(0).Item("NL2") + 1
                                    aWRowJugada(0).Item("NC2") = aWRowJugada(0).Item("NC2") + 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEqA1)
                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NP") = aWRowJugEq(0).Item("NP") + 2
                                    aWRowJugEq(0).Item("NL2") = aWRowJugEq(0).Item("NL2") + 1
                                    aWRowJugEq(0).Item("NC2") = aWRowJugEq(0).Item("NC2") + 1
                                End If

                        End Select
                    ' C1 2 repeats the C1 1 structure with NL2 as the attempt counter. The C3 2
                    ' branch picks the column name into szCampo instead of duplicating the
                    ' increments.
                    Case 2
                        DTBTemp = DsBaseDatos.Tables("Alineacion")
                        sFiltro = "NIDJugador = " & Trim(sJugada.NIDJg)

                        aWRowJugada = DTBTemp.Select(sFiltro)
                        If aWRowJugada.Count > 0 Then
                            aWRowJugada(0).Item("NL2") = aWRowJugada(0).Item("NL2") + 1
                        End If

                        DTBTemp = DsBaseDatos.Tables("Equipos")
                        sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEq)
                        aWRowJugEq = DTBTemp.Select(sFiltro)
                        If aWRowJugEq.Count > 0 Then
                            aWRowJugEq(0).Item("NL2") = aWRowJugEq(0).Item("NL2") + 1
                        End If

                        ' These C3 cases credit the same columns as under C1 1, so C1 only changes
                        ' which attempt counter was bumped above.
                        Select Case sJugada.C3
                            Case 1
                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                sFiltro = "NIDJugador = " & Trim(sJugada.NIDJA1)

                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NTA") = aWRowJugada(0).Item("NTA") + 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEqA1)
                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NTA") = aWRowJugEq(0).Item("NTA") + 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                sFiltro = "NIDJugador = " & Trim(sJugada.NIDJg)
                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NTR") = aWRowJugada(0).Item("NTR") + 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEq)
                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NTR") = aWRowJugEq(0).Item("NTR") + 1
                                End If

                            ' szCampo is set in each branch before use, so the NR increment and
                            ' the NRO/NRD increment always hit the same row.
                            Case 2
                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                If sJugada.C4 = 1 Then
                                    sFiltro = "NIDJugador = " & Trim(sJugada.NIDJA1)
                                    szCampo = "NRO"
                                Else
                                    sFiltro = "NIDJugador = " & Trim(sJugada.NIDJA1)
                                    szCampo = "NRD"
                                End If

                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NR") = aWRowJugada(0).Item("NR") + 1
                                    aWRowJugada(0).Item(szCampo) = aWRowJugada(0).Item(szCampo) + 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                If sJugada.C4 = 1 Then
                                    sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEqA1)
                                    szCampo = "NRO"
                                Else
                                    sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEqA1)
                                    szCampo = "NRD"
                                End If

                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NR") = aWRowJugEq(0).Item("NR") + 1
                                    aWRowJugEq(0).Item(szCampo) = aWRowJugEq(0).Item(szCampo) + 1
                                End If

                            Case 4
                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                sFiltro = "NIDJugador = " & Trim(sJugada.NIDJA1)
                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NP") = aWRowJugada(0).Item("NP") + 2
                                    aWRowJugada(0).Item("NL2") = aWRowJugada(0).Item("NL2") + 1
                                    aWRowJugada(0).Item("NC2") = aWRowJugada(0).Item("NC2") + 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEqA1)
                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NP") = aWRowJugEq(0).Item("NP") + 2
                                    aWRowJugEq(0).Item("NL2") = aWRowJugEq(0).Item("NL2") + 1
                                    aWRowJugEq(0).Item("NC2") = aWRowJugEq(0).Item("NC2") + 1
                                End If
                        End Select

                    ' C1 3 follows the same pattern with NL3 as the attempt counter.
                    Case 3
                        DTBTemp = DsBaseDatos.Tables("Alineacion")
                        sFiltro = "NIDJugador = " & Trim(sJugada.NIDJg)
                        aWRowJugada = DTBTemp.Select(sFiltro)
                        If aWRowJugada.Count > 0 Then
                            aWRowJugada(0).Item("NL3") = aWRowJugada(0).Item("NL3") + 1
                        End If

                        DTBTemp = DsBaseDatos.Tables("Equipos")
                        sFiltro = "CodigoEquipo= " & Trim(sJugada.CodEq)
                        aWRowJugEq = DTBTemp.Select(sFiltro)
                        If aWRowJugEq.Count > 0 Then
                            aWRowJugEq(0).Item("NL3") = aWRowJugEq(0).Item("NL3") + 1
                        End If

                        Select Case sJugada.C3
                            Case 1
                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                sFiltro = "NIDJugador = " & Trim(sJugada.NIDJA1)
                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NTA") = aWRowJugada(0).Item("NTA") + 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEqA1)
                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NTA") = aWRowJugEq(0).Item("NTA") + 1
                                End If


                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                sFiltro = "NIDJugador = " & Trim(sJugada.NIDJg)
                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NTR") = aWRowJugada(0).Item("NTR") + 1
                                End If


                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEq)
                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NTR") = aWRowJugEq(0).Item("NTR") + 1
                                End If

                            Case 2
                                DTBTemp = DsBaseDatos.Tables("Alineacion")

                                If sJugada.C4 = 1 Then
                                    sFiltro = "NIDJugador = " & Trim(sJugada.NIDJA1)
                                    szCampo = "NRO"
                                Else
                                    sFiltro = "NIDJugador = " & Trim(sJugada.NIDJA1)
                                    szCampo = "NRD"
                                End If

                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NR") = aWRowJugada(0).Item("NR") + 1
                                    aWRowJugada(0).Item(szCampo) = aWRowJugada(0).Item(szCampo) + 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Equipos")

                                If sJugada.C4 = 1 Then
                                    sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEqA1)
                                    szCampo = "NRO"
                                Else
                                    sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEqA1)
                                    szCampo = "NRD"
                                End If

                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NR") = aWRowJugEq(0).Item("NR") + 1
                                    aWRowJugEq(0).Item(szCampo) = aWRowJugEq(0).Item(szCampo) + 1
                                End If

                            Case 4
                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                sFiltro = "NIDJugador = " & Trim(sJugada.NIDJA1)
                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NP") = aWRowJugada(0).Item("NP") + 2
                                    aWRowJugada(0).Item("NL2") = aWRowJugada(0).Item("NL2") + 1
                                    aWRowJugada(0).Item("NC2") = aWRowJugada(0).Item("NC2") + 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEqA1)
                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NP") = aWRowJugEq(0).Item("NP") + 2
                                    aWRowJugEq(0).Item("NL2") = aWRowJugEq(0).Item("NL2") + 1
                                    aWRowJugEq(0).Item("NC2") = aWRowJugEq(0).Item("NC2") + 1
                                End If

                        End Select
                End Select
            ' Hch 3 updates fouls. The committing player's NFC is counted only when C2 is below 2,
            ' but the team's NFC always goes up. For example, C2 2 raises the team total while the
            ' player's count stays put.
            Case 3
                If sJugada.C2 < 2 Then
                    DTBTemp = DsBaseDatos.Tables("Alineacion")
                    sFiltro = "NIDJugador = " & Trim(sJugada.NIDJg)
                    aWRowJugada = DTBTemp.Select(sFiltro)
                    If aWRowJugada.Count > 0 Then
                        aWRowJugada(0).Item("NFC") = aWRowJugada(0).Item("NFC") + 1
                    End If

                End If

                ' The team count runs even when the player count above was skipped, so the team
                ' NFC can exceed the sum of its players' NFC.
                DTBTemp = DsBaseDatos.Tables("Equipos")
                sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEq)
                aWRowJugEq = DTBTemp.Select(sFiltro)
                If aWRowJugEq.Count > 0 Then
                    aWRowJugEq(0).Item("NFC") = aWRowJugEq(0).Item("NFC") + 1
                End If

                ' NFR for the NIDJA1 player and the CodEqA1 team is recorded only when C1 is below
                ' 9. For example, C1 9 records the foul without any NFR.
                If sJugada.C1 < 9 Then
                    DTBTemp = DsBaseDatos.Tables("Alineacion")
                    sFiltro = "NIDJugador = " & Trim(sJugada.NIDJA1)
                    aWRowJugada = DTBTemp.Select(sFiltro)
                    If aWRowJugada.Count > 0 Then
                        aWRowJugada(0).Item("NFR") = aWRowJugada(0).Item("NFR") + 1
                    End If

                    DTBTemp = DsBaseDatos.Tables("Equipos")
                    sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEqA1)
                    aWRowJugEq = DTBTemp.Select(sFiltro)
                    If aWRowJugEq.Count > 0 Then
                        aWRowJugEq(0).Item("NFR") = aWRowJugEq(0).Item("NFR") + 1
                    End If

                End If

            ' Hch 4 adds one NBP to the acting player and that player's team.
            Case 4
                DTBTemp = DsBaseDatos.Tables("Alineacion")
                sFiltro = "NIDJugador = " & Trim(sJugada.NIDJg)
                aWRowJugada = DTBTemp.Select(sFiltro)
                If aWRowJugada.Count > 0 Then
                    aWRowJugada(0).Item("NBP") = aWRowJugada(0).Item("NBP") + 1
                End If

                DTBTemp = DsBaseDatos.Tables("Equipos")
                sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEq)
                aWRowJugEq = DTBTemp.Select(sFiltro)
                If aWRowJugEq.Count > 0 Then
                    aWRowJugEq(0).Item("NBP") = aWRowJugEq(0).Item("NBP") + 1
                End If

            ' Hch 5 updates two sides at once: NBR for NIDJg and CodEq, then NBP for NIDJA1 and
            ' CodEqA1.
            Case 5
                DTBTemp = DsBaseDatos.Tables("Alineacion")
                sFiltro = "NIDJugador = " & Trim(sJugada.NIDJg)
                aWRowJugada = DTBTemp.Select(sFiltro)
                If aWRowJugada.Count > 0 Then
                    aWRowJugada(0).Item("NBR") = aWRowJugada(0).Item("NBR") + 1
                End If

                DTBTemp = DsBaseDatos.Tables("Equipos")
                sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEq)
                aWRowJugEq = DTBTemp.Select(sFiltro)
                If aWRowJugEq.Count > 0 Then
                    aWRowJugEq(0).Item("NBR") = aWRowJugEq(0).Item("NBR") + 1
                End If

                ' This half of Hch 5 uses the same NBP column that Hch 4 and Hch 6 increment.
                DTBTemp = DsBaseDatos.Tables("Alineacion")
                sFiltro = "NIDJugador = " & Trim(sJugada.NIDJA1)
                aWRowJugada = DTBTemp.Select(sFiltro)
                If aWRowJugada.Count > 0 Then
                    aWRowJugada(0).Item("NBP") = aWRowJugada(0).Item("NBP") + 1
                End If

                DTBTemp = DsBaseDatos.Tables("Equipos")
                sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEqA1)
                aWRowJugEq = DTBTemp.Select(sFiltro)
                If aWRowJugEq.Count > 0 Then
                    aWRowJugEq(0).Item("NBP") = aWRowJugEq(0).Item("NBP") + 1
                End If

            ' Hch 6 changes NBP only when C1 is 1. Any other C1 records the play without touching
            ' counters.
            Case 6
                'Perdidas de balon For 5+2 y para hockey
                If sJugada.C1 = 1 Then
                    DTBTemp = DsBaseDatos.Tables("Alineacion")
                    sFiltro = "NIDJugador = " & Trim(sJugada.NIDJg)
                    aWRowJugada = DTBTemp.Select(sFiltro)
                    If aWRowJugada.Count > 0 Then
                        aWRowJugada(0).Item("NBP") = aWRowJugada(0).Item("NBP") + 1
                    End If

                    DTBTemp = DsBaseDatos.Tables("Equipos")
                    sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEq)
                    aWRowJugEq = DTBTemp.Select(sFiltro)
                    If aWRowJugEq.Count > 0 Then
                        aWRowJugEq(0).Item("NBP") = aWRowJugEq(0).Item("NBP") + 1
                    End If

                End If

            ' Hch 7 only bumps the team's NCB. GrabarJugada separately handles Hch 7 as a
            ' substitution through ActualizarCambio.
            Case 7
                DTBTemp = DsBaseDatos.Tables("Equipos")
                sFiltro = "CodigoEquipo= " & Trim(sJugada.CodEq)
                aWRowJugEq = DTBTemp.Select(sFiltro)
                If aWRowJugEq.Count > 0 Then
                    aWRowJugEq(0).Item("NCB") = aWRowJugEq(0).Item("NCB") + 1
                End If

            ' Hch 8 updates the team's NTM only. No player row is touched.
            Case 8
                DTBTemp = DsBaseDatos.Tables("Equipos")
                sFiltro = "CodigoEquipo= " & Trim(sJugada.CodEq)
                aWRowJugEq = DTBTemp.Select(sFiltro)
                If aWRowJugEq.Count > 0 Then
                    aWRowJugEq(0).Item("NTM") = aWRowJugEq(0).Item("NTM") + 1
                End If

            ' Hch 9, and any Hch not listed, changes no counter.
            Case 9

        End Select

    End Sub

    ''' <summary>
    ''' Adds the clock time elapsed since the last call to TJ of every Alineacion row whose
    ''' CodPuesto is 1. TJ is capped at the total game time and floored at 0, then
    ''' TiempoUltimaActualizacion is moved to TParte. A second call with an unchanged TParte
    ''' therefore adds nothing.
    ''' </summary>
    Public Sub ActualizarTiemposJuego()

        Dim sSQL As String
        Dim myDTB As DataTable, aWRow() As DataRow
        Dim I As Short
        Dim iDif As Short
        Dim iTotJuego As Integer

        myDTB = DsBaseDatos.Tables("Alineacion")

        ' The delta is in seconds of TParte. For example, a last update at 100 and TParte 130
        ' gives +30. iDif is negative when TParte has fallen below the stored baseline.
        iDif = TParte - TiempoUltimaActualizacion
        ' The cap comes from GetTiempoTotalJuego, the elapsed game time in seconds over all parts.
        ' For example, TJ 590 plus 30 with a total of 600 is cut to 600.
        iTotJuego = GetTiempoTotalJuego()

        sSQL = "CodPuesto = " & Trim(1)
        aWRow = myDTB.Select(sSQL)
        ' An empty Select result has UBound -1, so no row is touched. The baseline below still
        ' advances.
        For I = 0 To UBound(aWRow)
            aWRow(I).Item("TJ") = aWRow(I).Item("TJ") + iDif

            If iTotJuego < aWRow(I).Item("TJ") Then
                aWRow(I).Item("TJ") = iTotJuego
            End If

            ' Keeps TJ non-negative when a negative iDif would push it below zero.
            If aWRow(I).Item("TJ") < 0 Then aWRow(I).Item("TJ") = 0
        Next I

        TiempoUltimaActualizacion = TParte

    End Sub

    ''' <summary>
    ''' Sets the player's CodPuesto and records the stint in Cambios: CodPuesto 1 opens an entry
    ''' (code 1), and any other CodPuesto closes the open one (code 2). GrabarJugada passes 10 for
    ''' the player leaving and 1 for the one entering. Nothing is written to Cambios when the player
    ''' has no Alineacion row.
    ''' </summary>
    Public Sub ActualizarCambio(ByVal lNIDJ As Integer, ByVal iCodPuesto As Short, ByVal iIDPelicula As Short)
        Dim sSQL As String
        Dim myDTB As DataTable, aWRow() As DataRow
        Dim I As Short, iDif As Short


        myDTB = DsBaseDatos.Tables("Alineacion")
        sSQL = "NIDJugador = " & Trim(lNIDJ)
        aWRow = myDTB.Select(sSQL)
        If aWRow.Count > 0 Then
            aWRow(0).Item("CodPuesto") = iCodPuesto

            If iCodPuesto = 1 Then
                ActulizarTiempoEntradaSalida(lNIDJ, 1, iIDPelicula)
            Else
                ActulizarTiempoEntradaSalida(lNIDJ, 2, iIDPelicula)
            End If


        End If

    End Sub

    ''' <summary>
    ''' Removes each "(R)", "(X)", "(P)" and "(T)" tag anywhere in the name, then drops a leading
    ''' numeric token and the first space. For example, "12 ABC (R)" becomes "12 ABC " after the tag
    ''' is removed, and then "ABC" after the number is dropped.
    ''' </summary>
    Public Function QuitarDorsal(ByVal sNombreConDorsal As String) As String
        Dim iPos As Short, sNA As String
        Dim iValS As Short, sNumero As String
        ' This early assignment is overwritten on every path below. The function always returns
        ' either the name after the dorsal or the tag-stripped text.
        QuitarDorsal = Trim(sNombreConDorsal)

        sNA = Trim(sNombreConDorsal)

        ' InStr returns 0 when the tag is absent, which If treats as False. Replace removes every
        ' occurrence, not just the first.
        If InStr(sNA, "(R)") Then
            sNA = Replace(sNA, "(R)", "")
        End If

        If InStr(sNA, "(X)") Then
            sNA = Replace(sNA, "(X)", "")
        End If

        If InStr(sNA, "(P)") Then
            sNA = Replace(sNA, "(P)", "")
        End If

        If InStr(sNA, "(T)") Then
            sNA = Replace(sNA, "(T)", "")
        End If

        ' Only the text before the first space is checked. "ABC DEF" keeps its whole name because
        ' "ABC" is not numeric. IsNumeric also accepts forms such as "1.5".
        iPos = InStr(sNA, " ")
        If iPos Then

            sNumero = Trim(Mid(sNA, 1, iPos - 1))
            If IsNumeric(sNumero) Then
                QuitarDorsal = Trim(Mid(sNA, iPos + 1))
                Exit Function
            End If
        End If

        ' Without a numeric prefix, the tag-stripped text is returned without a second trim. For
        ' example, "ABC (R)" comes back as "ABC " with the space that stood before the tag.
        QuitarDorsal = sNA
    End Function

    ''' <summary>
    ''' Reports whether the player's CodPuesto is 10 or 20. A 10 is promoted to 20 on the first
    ''' call, so repeated calls keep returning True without changing the row again. Any other
    ''' CodPuesto, or a player missing from Alineacion, returns False.
    ''' </summary>
    Public Function ComprobarSiPendienteDeCambio(ByVal sNombreConDorsal As String, ByVal lNIDJ As Integer) As Boolean
        Dim sSQL As String
        Dim myDTB As DataTable, aWRow() As DataRow


        myDTB = DsBaseDatos.Tables("Alineacion")
        ComprobarSiPendienteDeCambio = False
        sSQL = "NIDJugador = " & Trim(lNIDJ)
        aWRow = myDTB.Select(sSQL)
        If aWRow.Count > 0 Then
            ' Comparing the Object column with 10 uses late-bound numeric comparison, so a DBNull
            ' CodPuesto would throw here rather than return False.
            If aWRow(0).Item("CodPuesto") = 10 Then
                aWRow(0).Item("CodPuesto") = CShort(20)
                ComprobarSiPendienteDeCambio = True
            Else
                If aWRow(0).Item("CodPuesto") = 20 Then
                    ComprobarSiPendienteDeCambio = True

                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Appends a score snapshot: both teams' totals (ML, MV) and part points (MLC, MVC) from
    ''' sEquipos, the current part and clock, and the Peliculas ID that caused it. ObtenerResultado
    ''' reads these rows, and RehacerEvolucionMarcador replaces them.
    ''' </summary>
    Public Sub GrabarEvolucionMarcador(ByVal iIdPel As Integer)
        Dim sSql As String, sSorting As String
        Dim lIDMax As Integer
        Dim DTBTemp As DataTable
        Dim aWRow() As DataRow

        DTBTemp = DsBaseDatos.Tables("EvolucionMarcador")
        sSql = "ID > 0"
        sSorting = "ID DESC"
        aWRow = DTBTemp.Select(sSql, sSorting)
        If aWRow.Count > 0 Then
            lIDMax = aWRow(0).Item("ID") + 1
        Else
            lIDMax = 1
        End If

        Dim wRow As DataRow = DTBTemp.NewRow()

        InicializarRowDS(wRow)

        wRow.Item("ID") = lIDMax
        ' Minute and second come from integer division and remainder of TParte. For example,
        ' TParte 437 gives Minuto 7 and Segundo 17.
        wRow.Item("Minuto") = TParte \ 60
        wRow.Item("Segundo") = TParte Mod 60

        wRow.Item("Parte") = Parte
        wRow.Item("IDpelicula") = iIdPel
        wRow.Item("ML") = sEquipos(0).NPuntos
        wRow.Item("MV") = sEquipos(1).NPuntos
        wRow.Item("MLC") = sEquipos(0).NPuntosCuarto
        wRow.Item("MVC") = sEquipos(1).NPuntosCuarto
        wRow.Item("Borrado") = 0
        ' MinutoAbsoluto is the rounded-up minute across all parts, computed by GetMinutoAbsoluto
        ' from Parte and TParte at call time.
        wRow.Item("MinutoAbsoluto") = GetMinutoAbsoluto()

        DTBTemp.Rows.Add(wRow)

    End Sub

    ''' <summary>
    ''' Appends a Canastas row for the current play, tied to the Peliculas ID passed in. TC stores
    ''' sJugada.C1, which RehacerEvolucionMarcador later sums as points per team.
    ''' </summary>
    Public Sub GrabarCanasta(ByVal iIdPel As Integer)
        Dim sSql As String, sSorting As String
        Dim lIDMax As Integer
        Dim DTBTemp As DataTable
        Dim aWRow() As DataRow
        Dim iX As Short, iY As Short

        DTBTemp = DsBaseDatos.Tables("Canastas")
        sSql = "ID > 0"
        sSorting = "ID DESC"
        aWRow = DTBTemp.Select(sSql, sSorting)
        If aWRow.Count > 0 Then
            lIDMax = aWRow(0).Item("ID") + 1
        Else
            lIDMax = 1
        End If

        Dim wRow As DataRow = DTBTemp.NewRow()

        InicializarRowDS(wRow)

        wRow.Item("ID") = lIDMax
        wRow.Item("Minuto") = TParte \ 60
        wRow.Item("Segundo") = TParte Mod 60

        wRow.Item("Parte") = Parte

        ' Hch 2 with C3 4 is stored as if it were an Hch 1 basket by NIDJA1, at the fixed
        ' coordinates written below instead of the play's own coordinates.
        If (sJugada.Hch = 2 And sJugada.C3 = 4) Then
            ' This overwrites the global sJugada.NIDJg. GrabarJugada has already written the
            ' Peliculas row and run GrabarEstadistica by this point, so those used the original
            ' value. Anything that reads sJugada.NIDJg after this call sees NIDJA1.
            sJugada.NIDJg = sJugada.NIDJA1
            wRow.Item("CX") = 9440
            wRow.Item("CY") = 2679
            wRow.Item("Hch") = 1

        Else
            ' Both coordinates go through CXY with the play's direction. A negative coordinate, or
            ' a Direccion other than 0 or 1, is stored as -1.
            wRow.Item("CX") = CXY(sJugada.CX, sJugada.Direccion, 0)
            wRow.Item("CY") = CXY(sJugada.CY, sJugada.Direccion, 1)
            wRow.Item("Hch") = sJugada.Hch

        End If

        wRow.Item("IdPelicula") = iIdPel
        wRow.Item("NIDJugador") = sJugada.NIDJg
        wRow.Item("CodigoEquipo") = sJugada.CodEq
        wRow.Item("TC") = sJugada.C1
        wRow.Item("Borrado") = 0

        DTBTemp.Rows.Add(wRow)

    End Sub

    ''' <summary>
    ''' Returns a part number and fills the five ByRef outputs from the latest non-deleted
    ''' EvolucionMarcador row. With a non-zero iCuarto, only that part's rows are searched and all
    ''' five outputs are filled. With iCuarto 0, the latest row overall supplies totals only, and
    ''' the part and time outputs are zeroed.
    ''' </summary>
    Public Function ObtenerResultado(ByVal iCuarto As Short, ByRef iMl As Short, _
                                     ByRef iMv As Short, ByRef iMlC As Short, _
                                     ByRef iMvC As Short, ByRef iTiempo As Short) As Short
        Dim sSql As String, sSorting As String
        Dim aWRow() As DataRow
        Dim DTBTemp As DataTable

        DTBTemp = DsBaseDatos.Tables("EvolucionMarcador")
        sSql = "ID > 0"

        ' A numeric value in an If is treated as True when non-zero. Negative part numbers
        ' therefore take this branch as well.
        If iCuarto Then
            sSql = "Borrado = 0 AND Parte = " & Trim(iCuarto)
            ' Sorting by minute, second and then ID picks the latest snapshot. The ID breaks ties
            ' between several snapshots in the same second.
            sSorting = "Minuto DESC, Segundo DESC, ID DESC"

            aWRow = DTBTemp.Select(sSql, sSorting)
            If aWRow.Count > 0 Then
                iMl = aWRow(0).Item("ML")
                iMv = aWRow(0).Item("MV")
                iMlC = aWRow(0).Item("MLC")
                iMvC = aWRow(0).Item("MVC")
                ' Rebuilds seconds within the part. For example, Minuto 7 and Segundo 17 give 437.
                iTiempo = aWRow(0).Item("Minuto") * 60 + aWRow(0).Item("Segundo")
                Return aWRow(0).Item("Parte")

            Else
                ' Reached when the requested part has no snapshot. If other parts do have rows,
                ' the function returns 0 with iMlC, iMvC and iTiempo set to 0, and iMl and iMv
                ' keep the values the caller passed in.
                sSql = "Borrado = 0"
                sSorting = "Parte Desc, Minuto DESC, Segundo DESC, ID DESC"
                aWRow = DTBTemp.Select(sSql, sSorting)
                If aWRow.Count > 0 Then
                    iMlC = aWRow(0).Item("MLC")
                    iMvC = aWRow(0).Item("MVC")
                    iMlC = 0
                    iMvC = 0
                    iTiempo = 0
                    Return 0

                Else
                    iMl = 0
                    iMv = 0
                    iMlC = 0
                    iMvC = 0
                    iTiempo = 0
                    Return 0

                End If

            End If
        Else
            ' Part is sorted first, so the highest part wins even when a lower part has a later
            ' clock value.
            sSql = "Borrado = 0"
            sSorting = "Parte Desc, Minuto DESC, Segundo DESC, ID DESC"

            aWRow = DTBTemp.Select(sSql, sSorting)
            If aWRow.Count > 0 Then
                iMl = aWRow(0).Item("ML")
                iMv = aWRow(0).Item("MV")
                iMlC = 0
                iMvC = 0
                iTiempo = 0
                Return aWRow(0).Item("Parte")

            Else
                iMl = 0
                iMv = 0
                iMlC = 0
                iMvC = 0
                iTiempo = 0
                Return 0

            End If

        End If


    End Function

    ''' <summary>
    ''' Records the play held in sJugada. The steps run in order: append a Peliculas row, apply
    ''' GrabarEstadistica, then for scoring plays add a Canastas row and a score snapshot, and for
    ''' Hch 7 update the line-up and Cambios. The new Peliculas ID is passed to every linked row, so
    ''' undo routines can find them by IDPelicula.
    ''' </summary>
    Public Sub GrabarJugada()
        Dim sSQL As String
        Dim sSorting As String
        Dim lIDMax As Integer
        Dim DTBTemp As DataTable
        Dim aWRow() As DataRow
        Dim iIDCanasta As Short


        DTBTemp = DsBaseDatos.Tables("Peliculas")
        sSQL = "ID > 0"
        sSorting = "ID DESC"
        aWRow = DTBTemp.Select(sSQL, sSorting)
        If aWRow.Count > 0 Then
            lIDMax = aWRow(0).Item("ID") + 1
        Else
            lIDMax = 1
        End If

        Dim wRow As DataRow = DTBTemp.NewRow()

        InicializarRowDS(wRow)

        wRow.Item("ID") = lIDMax
        wRow.Item("Minuto") = TParte \ 60
        wRow.Item("Segundo") = TParte Mod 60

        wRow.Item("Parte") = Parte
        ' For DeporteElegido 5, 18, 105 and 118, PL and PV hold the current part's points, or -1
        ' when CodEstadoPartido is 2. Every other sport stores the match totals.
        Select Case DeporteElegido
            Case 5, 18, 105, 118 'Baloncesto e indoor
                If CodEstadoPartido = 2 Then
                    wRow.Item("PL") = -1
                    wRow.Item("PV") = -1

                Else
                    wRow.Item("PL") = sEquipos(0).NPuntosCuarto
                    wRow.Item("PV") = sEquipos(1).NPuntosCuarto

                End If

            Case Else
                wRow.Item("PL") = sEquipos(0).NPuntos
                wRow.Item("PV") = sEquipos(1).NPuntos

        End Select

        ' IDEvento, C1 to C4, NIDJg, NIDJA1, CodEq and CodEqA1 stored here are exactly what
        ' RestarEstadisticas and DeshacerCambio read back to undo the play.
        wRow.Item("IDEvento") = sJugada.Hch

        wRow.Item("C1") = sJugada.C1
        wRow.Item("C2") = sJugada.C2
        wRow.Item("C3") = sJugada.C3
        wRow.Item("C4") = sJugada.C4
        wRow.Item("C5") = sJugada.C5

        ' Direccion -1 is the value ResetAccion leaves when no court position was chosen. In that
        ' case -1 is stored for both coordinates instead of running CXY.
        If sJugada.Direccion <> -1 Then
            wRow.Item("CX") = CXY(sJugada.CX, sJugada.Direccion, 0)
            wRow.Item("CY") = CXY(sJugada.CY, sJugada.Direccion, 1)
        Else
            wRow.Item("CX") = -1
            wRow.Item("CY") = -1
        End If
        wRow.Item("Jg") = sJugada.Jg
        wRow.Item("JA1") = sJugada.JA1
        wRow.Item("JA2") = sJugada.JA2

        wRow.Item("NIDJg") = sJugada.NIDJg
        wRow.Item("NIDJA1") = sJugada.NIDJA1
        wRow.Item("NIDJA2") = sJugada.NIDJA2

        wRow.Item("CodEq") = sJugada.CodEq
        wRow.Item("CodEqA1") = sJugada.CodEqA1
        wRow.Item("CodEqA2") = sJugada.CodEqA2

        wRow.Item("Eq") = sJugada.Eq
        wRow.Item("EqA1") = sJugada.EqA1
        wRow.Item("EqA2") = sJugada.EqA2

        ' A play flagged bNoPelicula is still stored, but with Borrado 2 rather than 0. Its
        ' statistics, basket and substitution effects below are still applied.
        If sJugada.bNoPelicula = True Then
            wRow.Item("Borrado") = 2

        Else
            wRow.Item("Borrado") = 0

        End If


        ' The ID is narrowed to Short, so a Peliculas ID above 32767 would overflow here.
        iIDCanasta = wRow.Item("ID")
        wRow.Item("Comentario") = sJugada.Comentario

        wRow.Item("UTC") = sJugada.UTC
        wRow.Item("UTCOffset") = sJugada.Offset

        DTBTemp.Rows.Add(wRow)

        ' Must run before GrabarCanasta. In the Hch 2 and C3 4 case that routine overwrites
        ' sJugada.NIDJg, which these statistics read.
        GrabarEstadistica()


        ' Same condition as GrabarCanasta's special case. The snapshot takes sEquipos points as
        ' they stand, because nothing in this routine changes them.
        If sJugada.Hch = 1 Or (sJugada.Hch = 2 And sJugada.C3 = 4) Then

            'INSERTAR UNA CANASTA
            GrabarCanasta(iIDCanasta)

            'Evolucionmarcador
            GrabarEvolucionMarcador(iIDCanasta)

        End If

        ' Hch 7 is a substitution: NIDJg gets CodPuesto 10 and its open Cambios entry is closed,
        ' then NIDJA1 gets CodPuesto 1 and a new entry is opened. Both Cambios rows carry this
        ' Peliculas ID, which DeshacerCambio uses to reverse them.
        If sJugada.Hch = 7 Then
            'Buscar el que entra y el que sale y change en la alineacion
            ActualizarCambio(sJugada.NIDJg, 10, iIDCanasta)
            ' The entering player is processed second, so their new Cambios row gets the next ID
            ' after any row created for the first call.
            ActualizarCambio(sJugada.NIDJA1, 1, iIDCanasta)
        End If

    End Sub

    ''' <summary>
    ''' iOperacion 1 stops the clock and any other value resumes it. In states 1, 3 to 5 and above
    ''' 9, the clock label's colours also change, and a resume from a stopped clock records
    ''' NSgInicioJugada. In every other state, only stopping has an effect.
    ''' </summary>
    Public Sub ManejarReloj(ByVal iOperacion As Short)
        Select Case CodEstadoPartido
            ' The Case list covers 1, 3, 4, 5 and anything above 9. States 0, 2 and 6 to 9 fall to
            ' Case Else.
            Case 1, 3 To 5, Is > 9
                If iOperacion = 1 Then
                    JuegoParado = True

                    'Cambiar el color de la label
                    FrmMainFlow._LabelT_0.BackColor = System.Drawing.Color.Yellow
                    FrmMainFlow._LabelT_0.ForeColor = System.Drawing.Color.Red

                Else
                    ' The resume is guarded by JuegoParado, so a repeated resume does not re-stamp
                    ' NSgInicioJugada or repaint the label.
                    If JuegoParado = True Then
                        'Cambiar el color de la label
                        FrmMainFlow._LabelT_0.BackColor = System.Drawing.Color.White
                        FrmMainFlow._LabelT_0.ForeColor = System.Drawing.Color.Blue
                        JuegoParado = False
                        NSgInicioJugada = GetSegundosDia()
                    End If
                End If
            ' In these states a resume request is ignored: JuegoParado can only be set True here,
            ' not cleared.
            Case Else
                'Iniciar la accion de empezar a Jugar
                If iOperacion = 1 Then
                    JuegoParado = True
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Returns sJugada to its empty state. Codes, IDs and coordinates become -1, C1 to C5 and Zona
    ''' become 0, texts become empty and bNoPelicula becomes False. The timestamp of the next play
    ''' is taken here.
    ''' </summary>
    Public Sub ResetAccion()

        Select Case DeporteElegido
            ' Only DeporteElegido 4 and 104 also call BM_Reset_Definido before the common fields
            ' are cleared.
            Case 4, 104
                BM_Reset_Definido()
        End Select

        sJugada.iEqSel = -1
        sJugada.C1 = 0
        sJugada.C2 = 0
        sJugada.C3 = 0
        sJugada.C4 = 0
        sJugada.C5 = 0
        sJugada.iEqSel = -1
        sJugada.CodEq = -1
        sJugada.CodEqA1 = -1
        sJugada.CodEqA2 = -1
        sJugada.CX = -1
        sJugada.CY = -1
        sJugada.Hch = -1
        sJugada.NIDJA1 = -1
        sJugada.NIDJA2 = -1
        sJugada.NIDJg = -1
        sJugada.Jg = ""
        sJugada.JA1 = ""
        sJugada.JA2 = ""
        sJugada.Eq = ""
        sJugada.EqA1 = ""
        sJugada.EqA2 = ""
        sJugada.Direccion = -1
        sJugada.bNoPelicula = False
        sJugada.Comentario = ""
        sJugada.Zona = 0
        sJugada.nCY = -1
        sJugada.nCX = -1

        sJugada.PX = -1
        sJugada.PY = -1
        sJugada.PZ = -1

        ' The UTC stamp is taken at reset time, and GrabarJugada and BM_GrabarJugada store it as
        ' it stands. The literal T in the format string is copied as-is.
        sJugada.UTC = DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss")
        ' The "zz" format gives only the signed two-digit hour part of the local offset. Minutes
        ' in an offset are not kept.
        sJugada.Offset = DateTime.Now.ToString("zz")

    End Sub

    ''' <summary>
    ''' Reverses GrabarEstadistica for a stored Peliculas row. It reads IDEvento and C1 to C4 from
    ''' the row instead of sJugada, so it works after sJugada has been reset. Each branch subtracts
    ''' exactly what the matching branch there adds, and no counter is floored, so undoing a play
    ''' twice drives counts below zero.
    ''' </summary>
    Public Sub RestarEstadisticas(ByVal wRow As DataRow)

        Dim sFiltro As String
        Dim DTBTemp As DataTable, DTBJug As DataTable
        Dim aWRowJugada() As DataRow, aWRowJugEq() As DataRow
        Dim sCampo As String

        ' Row values are Objects, so Select Case compares them with late-bound numeric conversion.
        ' A DBNull IDEvento would throw.
        Select Case wRow.Item("IDEvento")
            Case 1
                Select Case wRow.Item("C1")
                    Case 1
                        DTBTemp = DsBaseDatos.Tables("Alineacion")
                        ' The NIDJg stored in Peliculas is the value before GrabarCanasta
                        ' overwrites sJugada.NIDJg. The player whose counters are reversed
                        ' therefore matches the one credited when the play was recorded.
                        sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJg"))
                        aWRowJugada = DTBTemp.Select(sFiltro)
                        If aWRowJugada.Count > 0 Then
                            aWRowJugada(0).Item("NP") = aWRowJugada(0).Item("NP") - 1
                            aWRowJugada(0).Item("NL1") = aWRowJugada(0).Item("NL1") - 1
                            aWRowJugada(0).Item("NC1") = aWRowJugada(0).Item("NC1") - 1
                        End If

                        DTBTemp = DsBaseDatos.Tables("Equipos")
                        sFiltro = "CodigoEquipo= " & Trim(wRow.Item("CodEq"))
                        aWRowJugEq = DTBTemp.Select(sFiltro)
                        If aWRowJugEq.Count > 0 Then
                            aWRowJugEq(0).Item("NP") = aWRowJugEq(0).Item("NP") - 1
                            aWRowJugEq(0).Item("NL1") = aWRowJugEq(0).Item("NL1") - 1
                            aWRowJugEq(0).Item("NC1") = aWRowJugEq(0).Item("NC1") - 1
                        End If
                    Case 2
                        DTBTemp = DsBaseDatos.Tables("Alineacion")
                        sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJg"))
                        aWRowJugada = DTBTemp.Select(sFiltro)
                        If aWRowJugada.Count > 0 Then
                            aWRowJugada(0).Item("NP") = aWRowJugada(0).Item("NP") - 2
                            aWRowJugada(0).Item("NL2") = aWRowJugada(0).Item("NL2") - 1
                            aWRowJugada(0).Item("NC2") = aWRowJugada(0).Item("NC2") - 1
                        End If

                        DTBTemp = DsBaseDatos.Tables("Equipos")
                        sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEq"))
                        aWRowJugEq = DTBTemp.Select(sFiltro)
                        If aWRowJugEq.Count > 0 Then
                            aWRowJugEq(0).Item("NP") = aWRowJugEq(0).Item("NP") - 2
                            aWRowJugEq(0).Item("NL2") = aWRowJugEq(0).Item("NL2") - 1
                            aWRowJugEq(0).Item("NC2") = aWRowJugEq(0).Item("NC2") - 1
                        End If

                        'La Bilateral
                        If wRow.Item("C4") = 2 Then
                            ' Mirrors the C4 2 credit: the NIDJA1 player and the CodEqA1 team each
                            ' lose one NA.
                            DTBTemp = DsBaseDatos.Tables("Alineacion")
                            sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJA1"))
                            aWRowJugada = DTBTemp.Select(sFiltro)
                            If aWRowJugada.Count > 0 Then
                                aWRowJugada(0).Item("NA") = aWRowJugada(0).Item("NA") - 1
                            End If

                            DTBTemp = DsBaseDatos.Tables("Equipos")
                            sFiltro = "CodigoEquipo= " & Trim(wRow.Item("CodEqA1"))
                            aWRowJugEq = DTBTemp.Select(sFiltro)
                            If aWRowJugEq.Count > 0 Then
                                aWRowJugEq(0).Item("NA") = aWRowJugEq(0).Item("NA") - 1
                            End If
                        End If
                    Case 3
                        DTBTemp = DsBaseDatos.Tables("Alineacion")
                        sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJg"))
                        aWRowJugada = DTBTemp.Select(sFiltro)
                        If aWRowJugada.Count > 0 Then
                            aWRowJugada(0).Item("NP") = aWRowJugada(0).Item("NP") - 3
                            aWRowJugada(0).Item("NL3") = aWRowJugada(0).Item("NL3") - 1
                            aWRowJugada(0).Item("NC3") = aWRowJugada(0).Item("NC3") - 1
                        End If

                        DTBTemp = DsBaseDatos.Tables("Equipos")
                        sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEq"))
                        aWRowJugEq = DTBTemp.Select(sFiltro)
                        If aWRowJugEq.Count > 0 Then
                            aWRowJugEq(0).Item("NP") = aWRowJugEq(0).Item("NP") - 3
                            aWRowJugEq(0).Item("NL3") = aWRowJugEq(0).Item("NL3") - 1
                            aWRowJugEq(0).Item("NC3") = aWRowJugEq(0).Item("NC3") - 1
                        End If

                        'La Bilateral
                        If wRow.Item("C4") = 2 Then
                            DTBTemp = DsBaseDatos.Tables("Alineacion")
                            sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJA1"))
                            aWRowJugada = DTBTemp.Select(sFiltro)
                            If aWRowJugada.Count > 0 Then
                                aWRowJugada(0).Item("NA") = aWRowJugada(0).Item("NA") - 1
                            End If

                            DTBTemp = DsBaseDatos.Tables("Equipos")
                            sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEqA1"))
                            aWRowJugEq = DTBTemp.Select(sFiltro)
                            If aWRowJugEq.Count > 0 Then
                                aWRowJugEq(0).Item("NA") = aWRowJugEq(0).Item("NA") - 1
                            End If
                        End If
                End Select

            ' Hch 2 undo: the NLx attempt comes off NIDJg and CodEq, then C3 removes the NTA/NTR,
            ' NR plus NRO/NRD, or two-point credit that was given.
            Case 2
                Select Case wRow.Item("C1")
                    Case 1
                        DTBTemp = DsBaseDatos.Tables("Alineacion")
                        sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJg"))
                        aWRowJugada = DTBTemp.Select(sFiltro)
                        If aWRowJugada.Count > 0 Then
                            aWRowJugada(0).Item("NL1") = aWRowJugada(0).Item("NL1") - 1
                        End If

                        DTBTemp = DsBaseDatos.Tables("Equipos")
                        sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEq"))
                        aWRowJugEq = DTBTemp.Select(sFiltro)
                        If aWRowJugEq.Count > 0 Then
                            aWRowJugEq(0).Item("NL1") = aWRowJugEq(0).Item("NL1") - 1
                        End If

                        Select Case wRow.Item("C3")
                            Case 1
                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJA1"))
                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NTA") = aWRowJugada(0).Item("NTA") - 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEqA1"))
                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NTA") = aWRowJugEq(0).Item("NTA") - 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJg"))
                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NTR") = aWRowJugada(0).Item("NTR") - 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEq"))
                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NTR") = aWRowJugEq(0).Item("NTR") - 1
                                End If

                            ' C4 1 selects NRO and any other value NRD, as when the play was
                            ' recorded, so the right column is decremented.
                            Case 2
                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                If wRow.Item("C4") = 1 Then
                                    sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJA1"))
                                    sCampo = "NRO"
                                Else
                                    sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJA1"))
                                    sCampo = "NRD"
                                End If

                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NR") = aWRowJugada(0).Item("NR") - 1
                                    aWRowJugada(0).Item(sCampo) = aWRowJugada(0).Item(sCampo) - 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                If wRow.Item("C4") = 1 Then
                                    sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEqA1"))
                                    sCampo = "NRO"
                                Else
                                    sFiltro = "CodigoEquipo= " & Trim(wRow.Item("CodEqA1"))
                                    sCampo = "NRD"
                                End If

                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NR") = aWRowJugEq(0).Item("NR") - 1
                                    aWRowJugEq(0).Item(sCampo) = aWRowJugEq(0).Item(sCampo) - 1
                                End If


                            Case 4
                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJA1"))
                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NP") = aWRowJugada(0).Item("NP") - 2
                                    aWRowJugada(0).Item("NL2") = aWRowJugada(0).Item("NL2") - 1
                                    aWRowJugada(0).Item("NC2") = aWRowJugada(0).Item("NC2") - 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEqA1"))
                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NP") = aWRowJugEq(0).Item("NP") - 2
                                    aWRowJugEq(0).Item("NL2") = aWRowJugEq(0).Item("NL2") - 1
                                    aWRowJugEq(0).Item("NC2") = aWRowJugEq(0).Item("NC2") - 1
                                End If

                        End Select

                    Case 2
                        DTBTemp = DsBaseDatos.Tables("Alineacion")
                        sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJg"))

                        aWRowJugada = DTBTemp.Select(sFiltro)
                        If aWRowJugada.Count > 0 Then
                            aWRowJugada(0).Item("NL2") = aWRowJugada(0).Item("NL2") - 1
                        End If

                        DTBTemp = DsBaseDatos.Tables("Equipos")
                        sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEq"))
                        aWRowJugEq = DTBTemp.Select(sFiltro)
                        If aWRowJugEq.Count > 0 Then
                            aWRowJugEq(0).Item("NL2") = aWRowJugEq(0).Item("NL2") - 1
                        End If

                        Select Case wRow.Item("C3")
                            Case 1
                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJA1"))

                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NTA") = aWRowJugada(0).Item("NTA") - 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEqA1"))
                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NTA") = aWRowJugEq(0).Item("NTA") - 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJg"))
                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NTR") = aWRowJugada(0).Item("NTR") - 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEq"))
                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NTR") = aWRowJugEq(0).Item("NTR") - 1
                                End If

                            Case 2
                                DTBTemp = DsBaseDatos.Tables("Alineacion")

                                If wRow.Item("C4") = 1 Then
                                    sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJA1"))
                                    sCampo = "NRO"
                                Else
                                    sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJA1"))
                                    sCampo = "NRD"
                                End If

                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NR") = aWRowJugada(0).Item("NR") - 1
                                    aWRowJugada(0).Item(sCampo) = aWRowJugada(0).Item(sCampo) - 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Equipos")

                                If wRow.Item("C4") = 1 Then
                                    sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEqA1"))
                                    sCampo = "NRO"
                                Else
                                    sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEqA1"))
                                    sCampo = "NRD"
                                End If

                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NR") = aWRowJugEq(0).Item("NR") - 1
                                    aWRowJugEq(0).Item(sCampo) = aWRowJugEq(0).Item(sCampo) - 1
                                End If

                            Case 4
                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJA1"))
                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NP") = aWRowJugada(0).Item("NP") - 2
                                    aWRowJugada(0).Item("NL2") = aWRowJugada(0).Item("NL2") - 1
                                    aWRowJugada(0).Item("NC2") = aWRowJugada(0).Item("NC2") - 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEqA1"))
                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NP") = aWRowJugEq(0).Item("NP") - 2
                                    aWRowJugEq(0).Item("NL2") = aWRowJugEq(0).Item("NL2") - 1
                                    aWRowJugEq(0).Item("NC2") = aWRowJugEq(0).Item("NC2") - 1
                                End If
                        End Select

                    Case 3
                        DTBTemp = DsBaseDatos.Tables("Alineacion")
                        sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJg"))
                        aWRowJugada = DTBTemp.Select(sFiltro)
                        If aWRowJugada.Count > 0 Then
                            aWRowJugada(0).Item("NL3") = aWRowJugada(0).Item("NL3") - 1
                        End If
                        DTBTemp = DsBaseDatos.Tables("Equipos")
                        sFiltro = "CodigoEquipo= " & Trim(wRow.Item("CodEq"))
                        aWRowJugEq = DTBTemp.Select(sFiltro)
                        If aWRowJugEq.Count > 0 Then
                            aWRowJugEq(0).Item("NL3") = aWRowJugEq(0).Item("NL3") - 1
                        End If

                        Select Case wRow.Item("C3")
                            Case 1
                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJA1"))
                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NTA") = aWRowJugada(0).Item("NTA") - 1
                                End If
                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEqA1"))
                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NTA") = aWRowJugEq(0).Item("NTA") - 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJg"))
                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NTR") = aWRowJugada(0).Item("NTR") - 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEq"))
                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NTR") = aWRowJugEq(0).Item("NTR") - 1
                                End If

                            Case 2
                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                If wRow.Item("C4") = 1 Then
                                    sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJA1"))
                                    sCampo = "NRO"
                                Else
                                    sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJA1"))
                                    sCampo = "NRD"
                                End If

                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NR") = aWRowJugada(0).Item("NR") - 1
                                    aWRowJugada(0).Item(sCampo) = aWRowJugada(0).Item(sCampo) - 1
                                End If

                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                If wRow.Item("C4") = 1 Then
                                    sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEqA1"))
                                    sCampo = "NRO"
                                Else
                                    sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEqA1"))
                                    sCampo = "NRD"
                                End If

                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NR") = aWRowJugEq(0).Item("NR") - 1
                                    aWRowJugEq(0).Item(sCampo) = aWRowJugEq(0).Item(sCampo) - 1
                                End If

                            Case 4
                                DTBTemp = DsBaseDatos.Tables("Alineacion")
                                sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJA1"))
                                aWRowJugada = DTBTemp.Select(sFiltro)
                                If aWRowJugada.Count > 0 Then
                                    aWRowJugada(0).Item("NP") = aWRowJugada(0).Item("NP") - 2
                                    aWRowJugada(0).Item("NL2") = aWRowJugada(0).Item("NL2") - 1
                                    aWRowJugada(0).Item("NC2") = aWRowJugada(0).Item("NC2") - 1
                                End If
                                DTBTemp = DsBaseDatos.Tables("Equipos")
                                sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEqA1"))
                                aWRowJugEq = DTBTemp.Select(sFiltro)
                                If aWRowJugEq.Count > 0 Then
                                    aWRowJugEq(0).Item("NP") = aWRowJugEq(0).Item("NP") - 2
                                    aWRowJugEq(0).Item("NL2") = aWRowJugEq(0).Item("NL2") - 1
                                    aWRowJugEq(0).Item("NC2") = aWRowJugEq(0).Item("NC2") - 1
                                End If

                        End Select

                End Select
            Case 3 'Faltas
                ' C2 below 2 is the same test GrabarEstadistica used, so the player's NFC is
                ' decremented only if it was incremented.
                If wRow.Item("C2") < 2 Then
                    'En principio solo faltas personales
                    DTBTemp = DsBaseDatos.Tables("Alineacion")
                    sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJg"))
                    aWRowJugada = DTBTemp.Select(sFiltro)
                    If aWRowJugada.Count > 0 Then
                        aWRowJugada(0).Item("NFC") = aWRowJugada(0).Item("NFC") - 1
                    End If

                End If

                DTBTemp = DsBaseDatos.Tables("Equipos")
                sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEq"))
                aWRowJugEq = DTBTemp.Select(sFiltro)
                If aWRowJugEq.Count > 0 Then
                    aWRowJugEq(0).Item("NFC") = aWRowJugEq(0).Item("NFC") - 1
                End If

                ' Mirrors the C1 below 9 test for NFR, on the NIDJA1 player and the CodEqA1 team.
                If wRow.Item("C1") < 9 Then
                    DTBTemp = DsBaseDatos.Tables("Alineacion")
                    sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJA1"))
                    aWRowJugada = DTBTemp.Select(sFiltro)
                    If aWRowJugada.Count > 0 Then
                        aWRowJugada(0).Item("NFR") = aWRowJugada(0).Item("NFR") - 1
                    End If

                    DTBTemp = DsBaseDatos.Tables("Equipos")
                    sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEqA1"))
                    aWRowJugEq = DTBTemp.Select(sFiltro)
                    If aWRowJugEq.Count > 0 Then
                        aWRowJugEq(0).Item("NFR") = aWRowJugEq(0).Item("NFR") - 1
                    End If

                End If

            Case 4 'Fuera de banda
                DTBTemp = DsBaseDatos.Tables("Alineacion")
                sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJg"))

                aWRowJugada = DTBTemp.Select(sFiltro)
                If aWRowJugada.Count > 0 Then
                    aWRowJugada(0).Item("NBP") = aWRowJugada(0).Item("NBP") - 1
                End If

                DTBTemp = DsBaseDatos.Tables("Equipos")
                sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEq"))
                aWRowJugEq = DTBTemp.Select(sFiltro)
                If aWRowJugEq.Count > 0 Then
                    aWRowJugEq(0).Item("NBP") = aWRowJugEq(0).Item("NBP") - 1
                End If

            ' Both halves of Hch 5 are reversed: NBR on the acting side and NBP on the NIDJA1
            ' side.
            Case 5 'Recuperacion de balon
                DTBTemp = DsBaseDatos.Tables("Alineacion")
                sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJg"))
                aWRowJugada = DTBTemp.Select(sFiltro)
                If aWRowJugada.Count > 0 Then
                    aWRowJugada(0).Item("NBR") = aWRowJugada(0).Item("NBR") - 1
                End If

                DTBTemp = DsBaseDatos.Tables("Equipos")
                sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEq"))
                aWRowJugEq = DTBTemp.Select(sFiltro)
                If aWRowJugEq.Count > 0 Then
                    aWRowJugEq(0).Item("NBR") = aWRowJugEq(0).Item("NBR") - 1
                End If

                ' NIDJA1 and CodEqA1 are read from the stored row, the same fields that received
                ' NBP when the play was recorded.
                DTBTemp = DsBaseDatos.Tables("Alineacion")
                sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJA1"))
                aWRowJugada = DTBTemp.Select(sFiltro)
                If aWRowJugada.Count > 0 Then
                    aWRowJugada(0).Item("NBP") = aWRowJugada(0).Item("NBP") - 1
                End If

                DTBTemp = DsBaseDatos.Tables("Equipos")
                sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEqA1"))
                aWRowJugEq = DTBTemp.Select(sFiltro)
                If aWRowJugEq.Count > 0 Then
                    aWRowJugEq(0).Item("NBP") = aWRowJugEq(0).Item("NBP") - 1
                End If

            Case 6 'Perdida de balon
                If wRow.Item("C1") = 1 Then
                    DTBTemp = DsBaseDatos.Tables("Alineacion")
                    sFiltro = "NIDJugador = " & Trim(wRow.Item("NIDJg"))
                    aWRowJugada = DTBTemp.Select(sFiltro)
                    If aWRowJugada.Count > 0 Then
                        aWRowJugada(0).Item("NBP") = aWRowJugada(0).Item("NBP") - 1
                    End If

                    DTBTemp = DsBaseDatos.Tables("Equipos")
                    sFiltro = "CodigoEquipo = " & Trim(wRow.Item("CodEq"))
                    aWRowJugEq = DTBTemp.Select(sFiltro)
                    If aWRowJugEq.Count > 0 Then
                        aWRowJugEq(0).Item("NBP") = aWRowJugEq(0).Item("NBP") - 1
                    End If

                End If

            ' Hch 7 undo touches only the team's NCB. Line-up and Cambios changes are reversed
            ' separately by DeshacerCambio.
            Case 7
                DTBTemp = DsBaseDatos.Tables("Equipos")
                sFiltro = "CodigoEquipo= " & Trim(wRow.Item("CodEq"))
                aWRowJugEq = DTBTemp.Select(sFiltro)
                If aWRowJugEq.Count > 0 Then
                    aWRowJugEq(0).Item("NCB") = aWRowJugEq(0).Item("NCB") - 1
                End If

            Case 8 'Tiros a meta
                DTBTemp = DsBaseDatos.Tables("Equipos")
                sFiltro = "CodigoEquipo= " & Trim(wRow.Item("CodEq"))
                aWRowJugEq = DTBTemp.Select(sFiltro)
                If aWRowJugEq.Count > 0 Then
                    aWRowJugEq(0).Item("NTM") = aWRowJugEq(0).Item("NTM") - 1
                End If

            ' Hch 9 had no counters, so there is nothing to subtract.
            Case 9

        End Select

    End Sub

    ''' <summary>
    ''' Soft-deletes the snapshot linked to a Peliculas ID by setting Borrado 1. Only the first
    ''' matching row is marked. When none matches, a critical message box is shown and nothing
    ''' changes.
    ''' </summary>
    Public Sub EliminarDeEvolucionMarcador(ByVal lIDPel As Integer)

        Dim sSQL As String
        Dim iTiempoAbs As Short
        Dim myDTB As DataTable, aWRow() As DataRow


        myDTB = DsBaseDatos.Tables("EvolucionMarcador")
        sSQL = "IDPelicula = " & Trim(lIDPel)
        aWRow = myDTB.Select(sSQL)
        ' ObtenerResultado filters on Borrado = 0, so a marked snapshot no longer affects the
        ' reported score.
        If aWRow.Count > 0 Then
            aWRow(0).Item("Borrado") = 1
        Else
            'El registro que se quiere borrar no existe
            MsgBox("No existe El IDPeicula en Evolucion Marcador que se quiere borrar!!!!", MsgBoxStyle.Critical, "ATENCION")
        End If

    End Sub

    ''' <summary>
    ''' Soft-deletes the basket linked to a Peliculas ID. RehacerEvolucionMarcador replays only
    ''' Canastas rows with Borrado 0, so marking a basket here removes its points from the next
    ''' rebuild.
    ''' </summary>
    Public Sub EliminarDeCanastas(ByVal lIDPel As Integer)

        Dim sSQL As String
        Dim iTiempoAbs As Short
        Dim myDTB As DataTable, aWRow() As DataRow


        myDTB = DsBaseDatos.Tables("Canastas")
        sSQL = "IDPelicula = " & Trim(lIDPel)
        aWRow = myDTB.Select(sSQL)
        If aWRow.Count > 0 Then
            aWRow(0).Item("Borrado") = 1
        Else
            'El registro que se quiere borrar no existe
            MsgBox("No existe El IDPelicula en Canastas que se quiere borrar!!!!", MsgBoxStyle.Critical, "ATENCION")
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the whole score history from baskets. It marks every live EvolucionMarcador row
    ''' deleted, replays the live Canastas rows in game order while accumulating TC per team, and
    ''' writes one new snapshot per basket. It then stores the final totals in sEquipos and calls
    ''' GuardarEstado.
    ''' </summary>
    Public Sub RehacerEvolucionMarcador()

        Dim sSql As String, sSorting As String
        Dim DTBTemp As DataTable
        Dim DTBCanastas As DataTable
        Dim aWRow() As DataRow
        Dim aWRowCasta() As DataRow
        Dim lIDMax As Integer, Nml As Short, NmlC As Short, I As Short
        Dim Nmv As Short, NmvC As Short, iParte As Short, iPartex As Short

        DTBTemp = DsBaseDatos.Tables("EvolucionMarcador")
        sSql = "Borrado = 0"
        aWRow = DTBTemp.Select(sSql)

        ' Old snapshots are soft-deleted, not removed, so the ID scan below still sees them. The
        ' new rows therefore get IDs above every old one.
        For I = 0 To UBound(aWRow)
            aWRow(I).Item("Borrado") = 1
        Next

        DTBTemp = DsBaseDatos.Tables("EvolucionMarcador")
        sSql = "ID > 0"
        sSorting = "ID DESC"
        aWRow = DTBTemp.Select(sSql, sSorting)
        If aWRow.Count > 0 Then
            lIDMax = aWRow(0).Item("ID") + 1
        Else
            lIDMax = 1
        End If

        Nml = 0
        Nmv = 0
        iPartex = 0

        ' Sorting by part, minute, second and ID replays baskets in game order. The ID keeps
        ' baskets in the same second in insertion order.
        sSql = "Borrado = 0"
        sSorting = "Parte, Minuto, Segundo, ID"

        DTBCanastas = DsBaseDatos.Tables("Canastas")
        aWRowCasta = DTBCanastas.Select(sSql, sSorting)
        Dim wRow As DataRow

        For I = 0 To UBound(aWRowCasta)


            wRow = DTBTemp.NewRow()

            InicializarRowDS(wRow)

            wRow.Item("ID") = lIDMax

            ' iPartex starts at 0, so the first basket always resets the part counters. Later
            ' baskets reset them only when the part changes.
            If iPartex <> aWRowCasta(I).Item("Parte") Then
                NmlC = 0
                NmvC = 0
                iPartex = aWRowCasta(I).Item("Parte")
            End If

            ' A basket counts for the first team only when its CodigoEquipo equals
            ' sEquipos(0).iNidEq. Any other code, unknown ones included, adds to the second team.
            If aWRowCasta(I).Item("CodigoEquipo") = sEquipos(0).iNidEq Then
                Nml = Nml + aWRowCasta(I).Item("TC")
                NmlC = NmlC + aWRowCasta(I).Item("TC")
            Else
                Nmv = Nmv + aWRowCasta(I).Item("TC")
                NmvC = NmvC + aWRowCasta(I).Item("TC")
            End If


            wRow.Item("Parte") = aWRowCasta(I).Item("Parte")

            wRow.Item("Minuto") = aWRowCasta(I).Item("Minuto")
            wRow.Item("Segundo") = aWRowCasta(I).Item("Segundo")

            ' Worked example. Baskets (part 1, first team, 2), (part 1, second team, 3), (part 2,
            ' first team, 1) produce ML/MV/MLC/MVC of 2/0/2/0, then 2/3/2/3, then 3/3/1/0.
            wRow.Item("ML") = Nml
            wRow.Item("MV") = Nmv
            wRow.Item("MLC") = NmlC
            wRow.Item("MVC") = NmvC
            wRow.Item("IDPelicula") = aWRowCasta(I).Item("IDPelicula")
            wRow.Item("Borrado") = 0

            DTBTemp.Rows.Add(wRow)
            ' The ID is advanced per inserted row, because the descending-ID scan was done only
            ' once before the loop.
            lIDMax = lIDMax + 1

        Next I

        ' With no live baskets, all four sEquipos values become 0. With baskets, the part points
        ' are those of the last part that had a basket.
        sEquipos(0).NPuntos = Nml
        sEquipos(1).NPuntos = Nmv
        sEquipos(0).NPuntosCuarto = NmlC
        sEquipos(1).NPuntosCuarto = NmvC

        GuardarEstado()

    End Sub

    ''' <summary>
    ''' Reverses a substitution recorded by GrabarJugada. NIDJg, who left, goes back to CodPuesto 1
    ''' and loses the time elapsed since the change from TJ. NIDJA1 goes back to CodPuesto 10. The
    ''' Cambios rows tagged with this Peliculas ID are then soft-deleted or reopened.
    ''' </summary>
    Public Sub DeshacerCambio(ByVal wRow As DataRow, ByVal iIDPelicula As Short)
        Dim sSQL As String, sOrden As String
        Dim myDTB As DataTable, aWRow() As DataRow, I As Short
        Dim iDif As Short

        'Actualizar Alineacion
        myDTB = DsBaseDatos.Tables("Alineacion")
        sSQL = "NIDJugador = " & Trim(wRow.Item("NIDJg"))
        aWRow = myDTB.Select(sSQL)

        If aWRow.Count > 0 Then
            aWRow(0).Item("CodPuesto") = CShort(1)
            ' In the same part, the time removed is TParte minus the change time. For example, a
            ' change at 5:00 (300) with TParte 420 gives 120. In a later part, the whole current
            ' TParte is removed.
            If Parte = wRow.Item("Parte") Then
                iDif = TParte - (wRow.Item("Minuto") * 60 + wRow.Item("Segundo"))
                If iDif < 0 Then iDif = 0
            Else
                iDif = TParte
            End If

            ' TJ is floored at 0 after the subtraction, so it never goes negative.
            aWRow(0).Item("TJ") = aWRow(0).Item("TJ") - iDif
            If aWRow(0).Item("TJ") < 0 Then aWRow(0).Item("TJ") = 0


        End If

        ' NIDJA1, who entered, gets CodPuesto 10 back. The same value is given to a player who
        ' leaves through GrabarJugada.
        sSQL = "NIDJugador = " & Trim(wRow.Item("NIDJA1"))
        aWRow = myDTB.Select(sSQL)
        If aWRow.Count > 0 Then
            aWRow(0).Item("CodPuesto") = CShort(10)
        End If

        'Actualizar Tabla Cambios
        myDTB = DsBaseDatos.Tables("Cambios")
        sSQL = "Borrado = 0 AND IDPelicula = " & Trim(iIDPelicula)

        ' The rows come from a single Select, so each is visited once. A row changed here from
        ' Clave 2 to 1 is not revisited and deleted by the Clave 1 branch.
        sOrden = "Clave DESC"

        aWRow = myDTB.Select(sSQL, sOrden)
        For I = 0 To UBound(aWRow)
            ' A Clave 1 row tagged with this ID is the stint opened by the substitution, so it is
            ' soft-deleted.
            If aWRow(I).Item("Clave") = 1 Then
                aWRow(I).Item("Borrado") = 1
            Else
                ' Other rows are stints that the substitution closed. Clave 2 is reopened as 1,
                ' any other Clave is left unchanged, and in both cases the exit data is cleared.
                If aWRow(I).Item("Clave") = 2 Then aWRow(I).Item("Clave") = CShort(1)
                aWRow(I).Item("ParteSale") = 0
                aWRow(I).Item("TiempoSale") = 0

                aWRow(I).Item("NSgJugados") = 0
                ' IDPelicula -1 unlinks the reopened row, so a later undo for the same Peliculas
                ' ID does not find it again.
                aWRow(I).Item("IDPelicula") = -1

            End If
        Next I

    End Sub

    ''' <summary>
    ''' Normalises a court coordinate by attack direction. D 0 mirrors X as 10000 minus c and Y as
    ''' 5358 minus c, and D 1 keeps c. For example, c 2500 with D 0 gives X 7500. A negative c, or
    ''' any D other than 0 or 1, returns -1. The ByRef arguments are not modified.
    ''' </summary>
    Public Function CXY(ByRef c As Short, ByRef D As Short, ByRef TipoCoordenada As Short) As Object
        CXY = -1 'Para que no casque quando se actualiza una estadistica


        If c < 0 Then

        Else
            If D = 0 Or D = 1 Then
                '0 ataca izq 1 ataca Der
                If TipoCoordenada = 0 Then
                    'Si Es X
                    If D = 0 Then
                        '10000 a la izquierda es -1

                        CXY = 10000 - c

                    Else
                        CXY = c
                    End If

                Else
                    'Si Es Y
                    If D = 0 Then
                        '5358 abajo
                        CXY = 5358 - c
                    Else
                        CXY = c
                    End If

                End If

            End If
        End If

    End Function

    ''' <summary>
    ''' Team 1 maps to 2. Any other value, 0 or 3 included, maps to 1.
    ''' </summary>
    Public Function EquipoContrario(ByVal icEq As Short) As Short
        If icEq = 1 Then
            EquipoContrario = 2
        Else
            EquipoContrario = 1
        End If
    End Function

    ''' <summary>
    ''' A code equal to the first team's iNidEq gives the second team's. Any other code, unknown
    ''' ones included, gives the first team's.
    ''' </summary>
    Public Function CodigoEquipoContrario(ByVal iCodEq As Integer) As Integer
        If iCodEq = sEquipos(0).iNidEq Then
            CodigoEquipoContrario = sEquipos(1).iNidEq
        Else
            CodigoEquipoContrario = sEquipos(0).iNidEq
        End If

    End Function

    ''' <summary>
    ''' Direction 1 maps to 0. Any other value, -1 included, maps to 1.
    ''' </summary>
    Public Function DirInversa(ByVal iDir As Short) As Short
        If iDir = 1 Then
            DirInversa = 0
        Else
            DirInversa = 1
        End If
    End Function

    ''' <summary>
    ''' Mirrors both axes in place within a 720 by 360 range when iDir is 0. For example, (100, 50)
    ''' becomes (620, 310). Any other iDir leaves the point unchanged. Unlike CXY, there is no -1
    ''' result for negative input.
    ''' </summary>
    Public Sub CXY_Balonmano(ByVal iDir As Short, ByRef iCoorX As Integer, ByRef iCoorY As Integer)
        Dim iPX As Integer, iPY As Integer
        Const iMaxX As Integer = 720
        Const iMaxY As Integer = 360

        If iDir = 0 Then
            iPX = iMaxX - iCoorX
            iPY = iMaxY - iCoorY

        Else
            iPX = iCoorX
            iPY = iCoorY

        End If

        iCoorX = iPX
        iCoorY = iPY

    End Sub

    ''' <summary>
    ''' Records a play for the BM_ path. It writes the same Peliculas columns as GrabarJugada plus
    ''' NCX, NCY, PZ, PX and PY, and always uses total points. It then applies BM_GrabarEstadistica
    ''' for Hch 1, 2, 3, 5 and 7. Only Hch 1 adds a score snapshot; no Canastas row is written.
    ''' </summary>
    Public Sub BM_GrabarJugada()
        Dim sSQL As String
        Dim sSorting As String
        Dim lIDMax As Short
        Dim DTBTemp As DataTable
        Dim aWRow() As DataRow
        Dim iIDCanasta As Short


        DTBTemp = DsBaseDatos.Tables("Peliculas")
        sSQL = "ID > 0"
        sSorting = "ID DESC"
        aWRow = DTBTemp.Select(sSQL, sSorting)
        If aWRow.Count > 0 Then
            lIDMax = aWRow(0).Item("ID") + 1
        Else
            lIDMax = 1
        End If

        Dim wRow As DataRow = DTBTemp.NewRow()

        InicializarRowDS(wRow)

        wRow.Item("ID") = lIDMax
        wRow.Item("Minuto") = TParte \ 60
        wRow.Item("Segundo") = TParte Mod 60

        wRow.Item("Parte") = Parte

        wRow.Item("PL") = sEquipos(0).NPuntos
        wRow.Item("PV") = sEquipos(1).NPuntos

        wRow.Item("IDEvento") = sJugada.Hch

        wRow.Item("C1") = sJugada.C1
        wRow.Item("C2") = sJugada.C2
        wRow.Item("C3") = sJugada.C3
        wRow.Item("C4") = sJugada.C4
        wRow.Item("C5") = sJugada.C5

        ' The raw coordinates are stored without CXY, and copied into NCX and NCY as well.
        ' Direccion -1 stores -1 in all four columns.
        If sJugada.Direccion <> -1 Then
            wRow.Item("CX") = sJugada.CX
            wRow.Item("CY") = sJugada.CY
            wRow.Item("NCX") = sJugada.CX
            wRow.Item("NCY") = sJugada.CY
        Else
            wRow.Item("CX") = -1
            wRow.Item("CY") = -1
            wRow.Item("NCX") = -1
            wRow.Item("NCY") = -1
        End If

        ' PZ, PX and PY are copied as they are. PZ also selects the zone columns in
        ' BM_GrabarEstadistica.
        wRow.Item("PZ") = sJugada.PZ
        wRow.Item("PX") = sJugada.PX
        wRow.Item("PY") = sJugada.PY


        wRow.Item("Jg") = sJugada.Jg
        wRow.Item("JA1") = sJugada.JA1
        wRow.Item("JA2") = sJugada.JA2

        wRow.Item("NIDJg") = sJugada.NIDJg
        wRow.Item("NIDJA1") = sJugada.NIDJA1
        wRow.Item("NIDJA2") = sJugada.NIDJA2

        wRow.Item("CodEq") = sJugada.CodEq
        wRow.Item("CodEqA1") = sJugada.CodEqA1
        wRow.Item("CodEqA2") = sJugada.CodEqA2

        wRow.Item("Eq") = sJugada.Eq
        wRow.Item("EqA1") = sJugada.EqA1
        wRow.Item("EqA2") = sJugada.EqA2

        If sJugada.bNoPelicula = True Then
            wRow.Item("Borrado") = 2

        Else
            wRow.Item("Borrado") = 0

        End If

        iIDCanasta = wRow.Item("ID")
        wRow.Item("Comentario") = sJugada.Comentario

        ' For Hch 15, the PL and PV written above are replaced with the teams' nGolesP values.
        If sJugada.Hch = 15 Then
            'El comentario sera la actualizacion de goles
            wRow.Item("PL") = sEquipos(0).nGolesP
            wRow.Item("PV") = sEquipos(1).nGolesP

        End If

        wRow.Item("UTC") = sJugada.UTC
        wRow.Item("UTCOffset") = sJugada.Offset

        DTBTemp.Rows.Add(wRow)

        'GrabarEstadistica
        Select Case sJugada.Hch
            ' The delta 1 adds to every counter BM_GrabarEstadistica touches. Hch values outside
            ' this list store only the Peliculas row.
            Case 1, 2, 3, 5, 7
                BM_GrabarEstadistica(1)
        End Select

        ' GrabarEvolucionMarcador is shared with GrabarJugada, so these snapshots go into the same
        ' EvolucionMarcador table.
        If sJugada.Hch = 1 Then
            'EVOLUCION MARCADOR
            GrabarEvolucionMarcador(iIDCanasta)
        End If

    End Sub

    ''' <summary>
    ''' Applies iSum_Rest to the counters named C followed by a number. The Equipos row of
    ''' sJugada.CodEq is updated directly, and so is the row of the opposing team from
    ''' CodigoEquipoContrario. In parallel, comma lists of the same player columns are built, and
    ''' BM_GrabarEstadisticaJugador applies them to NIDJg, NIDJA1 or NIDJA2. Passing -1 with the
    ''' same sJugada reverses a recording, except that player counters are floored at 0.
    ''' </summary>
    Public Sub BM_GrabarEstadistica(ByVal iSum_Rest As Short)


        Dim sFiltro As String
        Dim DTBTemp As DataTable
        Dim aWRowJugada() As DataRow, aWRowJugEq() As DataRow
        Dim aWRowJugAtac() As DataRow
        Dim sSetJugf As String, sSetJuga As String, sSet_JugAtac As String
        Dim iNVarJf As Short, iNVarJa As Short, iNVarAtac As Short


        ' Both team rows are indexed with (0) without a Count check. A missing team row throws
        ' IndexOutOfRangeException, which this routine does not catch.
        DTBTemp = DsBaseDatos.Tables("Equipos")
        iNVarJf = 0
        iNVarJa = 0
        iNVarAtac = 0

        sFiltro = "CodigoEquipo = " & Trim(sJugada.CodEq)
        aWRowJugEq = DTBTemp.Select(sFiltro)

        sFiltro = "CodigoEquipo = " & Trim(CodigoEquipoContrario(sJugada.CodEq))
        aWRowJugAtac = DTBTemp.Select(sFiltro)

        ' Each list must begin with "NIDJugador" when it is used. BM_GrabarEstadisticaJugador
        ' skips element 0, so that leading entry is never incremented.
        sSetJugf = ""
        sSetJuga = ""
        sSet_JugAtac = ""


        Select Case sJugada.Hch
            ' Hch 1 always adds C1, C10 and C28 to the acting team and C2 and C11 to the opponent.
            ' C1 and C3 then add shot-type and zone columns, and PZ adds position columns. The
            ' acting list goes to NIDJg, the opponent list to NIDJA2, and C30 to NIDJA1 when one
            ' is set.
            Case 1
                aWRowJugEq(0).Item("C1") = aWRowJugEq(0).Item("C1") + iSum_Rest
                aWRowJugAtac(0).Item("C2") = aWRowJugAtac(0).Item("C2") + iSum_Rest
                aWRowJugEq(0).Item("C10") = aWRowJugEq(0).Item("C10") + iSum_Rest
                aWRowJugAtac(0).Item("C11") = aWRowJugAtac(0).Item("C11") + iSum_Rest
                aWRowJugEq(0).Item("C28") = aWRowJugEq(0).Item("C28") + iSum_Rest

                sSetJugf = sSetJugf & "NIDJugador, C1, C10, C28"
                iNVarJf = 3

                sSet_JugAtac = sSet_JugAtac & "NIDJugador, C2, C11"
                iNVarAtac = 2

                ' C1 3, 4 and 2 each add one pair of columns to each side. Any other C1 adds none
                ' here.
                Select Case sJugada.C1
                    Case 3
                        aWRowJugEq(0).Item("C3") = aWRowJugEq(0).Item("C3") + iSum_Rest
                        aWRowJugEq(0).Item("C12") = aWRowJugEq(0).Item("C12") + iSum_Rest
                        aWRowJugAtac(0).Item("C58") = aWRowJugAtac(0).Item("C58") + iSum_Rest
                        aWRowJugAtac(0).Item("C64") = aWRowJugAtac(0).Item("C64") + iSum_Rest

                        sSetJugf = sSetJugf & ", C3, C12"
                        iNVarJf = iNVarJf + 2
                        sSet_JugAtac = sSet_JugAtac & ", C58, C64"
                        iNVarAtac = iNVarAtac + 2
                    Case 4
                        aWRowJugEq(0).Item("C4") = aWRowJugEq(0).Item("C4") + iSum_Rest
                        aWRowJugEq(0).Item("C13") = aWRowJugEq(0).Item("C13") + iSum_Rest
                        sSetJugf = sSetJugf & ", C4, C13"
                        iNVarJf = iNVarJf + 2
                        aWRowJugAtac(0).Item("C59") = aWRowJugAtac(0).Item("C59") + iSum_Rest
                        aWRowJugAtac(0).Item("C65") = aWRowJugAtac(0).Item("C65") + iSum_Rest

                        sSet_JugAtac = sSet_JugAtac & ", C59, C65"
                        iNVarAtac = iNVarAtac + 2
                    Case 2
                        aWRowJugEq(0).Item("C32") = aWRowJugEq(0).Item("C32") + iSum_Rest
                        aWRowJugEq(0).Item("C33") = aWRowJugEq(0).Item("C33") + iSum_Rest
                        sSetJugf = sSetJugf & ", C32, C33"
                        iNVarJf = iNVarJf + 2
                        aWRowJugAtac(0).Item("C91") = aWRowJugAtac(0).Item("C91") + iSum_Rest
                        aWRowJugAtac(0).Item("C98") = aWRowJugAtac(0).Item("C98") + iSum_Rest
                        sSet_JugAtac = sSet_JugAtac & ", C91, C98"
                        iNVarAtac = iNVarAtac + 2
                End Select

                ' The C3 columns are skipped when C1 is 3, so that play is counted only by the C1
                ' 3 columns above.
                If sJugada.C1 <> 3 Then
                    Select Case sJugada.C3
                        Case 1, 3
                            aWRowJugEq(0).Item("C8") = aWRowJugEq(0).Item("C8") + iSum_Rest
                            aWRowJugEq(0).Item("C17") = aWRowJugEq(0).Item("C17") + iSum_Rest
                            aWRowJugAtac(0).Item("C63") = aWRowJugAtac(0).Item("C63") + iSum_Rest
                            aWRowJugAtac(0).Item("C69") = aWRowJugAtac(0).Item("C69") + iSum_Rest
                            sSetJugf = sSetJugf & ", C8, C17"
                            iNVarJf = iNVarJf + 2
                            sSet_JugAtac = sSet_JugAtac & ", C63, C69"
                            iNVarAtac = iNVarAtac + 2
                        Case 2
                            aWRowJugEq(0).Item("C9") = aWRowJugEq(0).Item("C9") + iSum_Rest
                            aWRowJugEq(0).Item("C18") = aWRowJugEq(0).Item("C18") + iSum_Rest
                            aWRowJugEq(0).Item("C34") = aWRowJugEq(0).Item("C34") + iSum_Rest
                            aWRowJugEq(0).Item("C36") = aWRowJugEq(0).Item("C36") + iSum_Rest
                            aWRowJugAtac(0).Item("C89") = aWRowJugAtac(0).Item("C89") + iSum_Rest
                            aWRowJugAtac(0).Item("C90") = aWRowJugAtac(0).Item("C90") + iSum_Rest
                            sSetJugf = sSetJugf & ", C9, C18, C34, C36"
                            iNVarJf = iNVarJf + 4
                            sSet_JugAtac = sSet_JugAtac & ", C89, C90"
                            iNVarAtac = iNVarAtac + 2
                        Case 4
                            aWRowJugEq(0).Item("C7") = aWRowJugEq(0).Item("C7") + iSum_Rest
                            aWRowJugEq(0).Item("C16") = aWRowJugEq(0).Item("C16") + iSum_Rest
                            aWRowJugAtac(0).Item("C62") = aWRowJugAtac(0).Item("C62") + iSum_Rest
                            aWRowJugAtac(0).Item("C68") = aWRowJugAtac(0).Item("C68") + iSum_Rest
                            sSetJugf = sSetJugf & ", C7, C16"
                            iNVarJf = iNVarJf + 2
                            sSet_JugAtac = sSet_JugAtac & ", C62, C68"
                            iNVarAtac = iNVarAtac + 2
                        Case 5
                            aWRowJugEq(0).Item("C6") = aWRowJugEq(0).Item("C6") + iSum_Rest
                            aWRowJugEq(0).Item("C15") = aWRowJugEq(0).Item("C15") + iSum_Rest
                            aWRowJugAtac(0).Item("C61") = aWRowJugAtac(0).Item("C61") + iSum_Rest
                            aWRowJugAtac(0).Item("C67") = aWRowJugAtac(0).Item("C67") + iSum_Rest
                            sSetJugf = sSetJugf & ", C6, C15"
                            iNVarJf = iNVarJf + 2
                            sSet_JugAtac = sSet_JugAtac & ", C61, C67"
                            iNVarAtac = iNVarAtac + 2
                        Case 6
                            aWRowJugEq(0).Item("C5") = aWRowJugEq(0).Item("C5") + iSum_Rest
                            aWRowJugEq(0).Item("C14") = aWRowJugEq(0).Item("C14") + iSum_Rest
                            aWRowJugAtac(0).Item("C60") = aWRowJugAtac(0).Item("C60") + iSum_Rest
                            aWRowJugAtac(0).Item("C66") = aWRowJugAtac(0).Item("C66") + iSum_Rest
                            sSetJugf = sSetJugf & ", C5, C14"
                            iNVarJf = iNVarJf + 2
                            sSet_JugAtac = sSet_JugAtac & ", C60, C66"
                            iNVarAtac = iNVarAtac + 2
                        Case 7
                            aWRowJugEq(0).Item("C9") = aWRowJugEq(0).Item("C9") + iSum_Rest
                            aWRowJugEq(0).Item("C18") = aWRowJugEq(0).Item("C18") + iSum_Rest
                            aWRowJugEq(0).Item("C35") = aWRowJugEq(0).Item("C35") + iSum_Rest
                            aWRowJugEq(0).Item("C37") = aWRowJugEq(0).Item("C37") + iSum_Rest
                            aWRowJugAtac(0).Item("C89") = aWRowJugAtac(0).Item("C89") + iSum_Rest
                            aWRowJugAtac(0).Item("C90") = aWRowJugAtac(0).Item("C90") + iSum_Rest
                            sSetJugf = sSetJugf & ", C9, C18, C35, C37"
                            iNVarJf = iNVarJf + 4
                            sSet_JugAtac = sSet_JugAtac & ", C89, C90"
                            iNVarAtac = iNVarAtac + 2
                    End Select
                End If

                ' The columns are computed from PZ. For example, PZ 3 gives C42 and C51 on the
                ' acting team and C72 on the opponent. PZ must give column names that exist, or
                ' the row indexer throws.
                aWRowJugEq(0).Item("C" & Trim(39 + sJugada.PZ)) = aWRowJugEq(0).Item("C" & Trim(39 + sJugada.PZ)) + iSum_Rest
                aWRowJugEq(0).Item("C" & Trim(48 + sJugada.PZ)) = aWRowJugEq(0).Item("C" & Trim(48 + sJugada.PZ)) + iSum_Rest
                aWRowJugAtac(0).Item("C" & Trim(69 + sJugada.PZ)) = aWRowJugAtac(0).Item("C" & Trim(69 + sJugada.PZ)) + iSum_Rest
                sSetJugf = sSetJugf & ", C" & Trim(39 + sJugada.PZ) & ", C" & Trim(48 + sJugada.PZ)
                iNVarJf = iNVarJf + 2
                sSet_JugAtac = sSet_JugAtac & ", C" & Trim(69 + sJugada.PZ)
                iNVarAtac = iNVarAtac + 1

                ' NIDJA1 -1 is ResetAccion's "none" value. When NIDJA1 is set, the team's C30 and
                ' that player's C30 move together.
                If sJugada.NIDJA1 <> -1 Then
                    aWRowJugEq(0).Item("C30") = aWRowJugEq(0).Item("C30") + iSum_Rest
                    sSetJuga = sSetJuga & "NIDJugador, C30"
                    iNVarJa = 1
                End If

                ' Each list is applied only when it is non-empty. The opponent's player counters
                ' go to NIDJA2, whose Alineacion row is looked up by that ID.
                If sSetJugf <> "" Then
                    BM_GrabarEstadisticaJugador(sJugada.NIDJg, sSetJugf, iNVarJf, iSum_Rest)
                End If
                If sSet_JugAtac <> "" Then
                    BM_GrabarEstadisticaJugador(sJugada.NIDJA2, sSet_JugAtac, iNVarAtac, iSum_Rest)
                End If
                If sSetJuga <> "" Then
                    BM_GrabarEstadisticaJugador(sJugada.NIDJA1, sSetJuga, iNVarJa, iSum_Rest)
                End If

            ' Hch 2 always adds C10 to the acting team and C11 to the opponent. sSetJuga starts as
            ' the placeholder alone, so NIDJA1 gets a counter only if C4 4 later appends C88.
            Case 2
                aWRowJugEq(0).Item("C10") = aWRowJugEq(0).Item("C10") + iSum_Rest
                aWRowJugAtac(0).Item("C11") = aWRowJugAtac(0).Item("C11") + iSum_Rest
                sSetJugf = sSetJugf & "NIDJugador, C10"
                iNVarJf = 1
                sSet_JugAtac = sSet_JugAtac & "NIDJugador, C11"
                iNVarAtac = 1
                sSetJuga = sSetJuga & "NIDJugador"
                iNVarJa = 0

                Select Case sJugada.C1
                    Case 3
                        aWRowJugEq(0).Item("C12") = aWRowJugEq(0).Item("C12") + iSum_Rest
                        sSetJugf = sSetJugf & ", C12"
                        iNVarJf = iNVarJf + 1
                        Select Case sJugada.C4
                            Case 1
                                aWRowJugEq(0).Item("C25") = aWRowJugEq(0).Item("C25") + iSum_Rest
                                sSetJugf = sSetJugf & ", C25"
                                iNVarJf = iNVarJf + 1
                            Case 2
                                aWRowJugEq(0).Item("C24") = aWRowJugEq(0).Item("C24") + iSum_Rest
                                sSetJugf = sSetJugf & ", C24"
                                iNVarJf = iNVarJf + 1
                            Case 3
                                aWRowJugEq(0).Item("C28") = aWRowJugEq(0).Item("C28") + iSum_Rest
                                aWRowJugAtac(0).Item("C19") = aWRowJugAtac(0).Item("C19") + iSum_Rest
                                aWRowJugAtac(0).Item("C23") = aWRowJugAtac(0).Item("C23") + iSum_Rest
                                aWRowJugAtac(0).Item("C64") = aWRowJugAtac(0).Item("C64") + iSum_Rest
                                sSetJugf = sSetJugf & ", C28"
                                iNVarJf = iNVarJf + 1
                                sSet_JugAtac = sSet_JugAtac & ", C19, C23, C64"
                                iNVarAtac = iNVarAtac + 3
                            Case 4
                                aWRowJugEq(0).Item("C27") = aWRowJugEq(0).Item("C27") + iSum_Rest
                                sSetJugf = sSetJugf & ", C27"
                                iNVarJf = iNVarJf + 1
                        End Select

                    Case 4
                        aWRowJugEq(0).Item("C13") = aWRowJugEq(0).Item("C13") + iSum_Rest
                        sSetJugf = sSetJugf & ", C13"
                        iNVarJf = iNVarJf + 1
                        aWRowJugAtac(0).Item("C65") = aWRowJugAtac(0).Item("C65") + iSum_Rest
                        sSet_JugAtac = sSet_JugAtac & ", C65"
                        iNVarAtac = iNVarAtac + 1

                    Case 2
                        aWRowJugEq(0).Item("C33") = aWRowJugEq(0).Item("C33") + iSum_Rest
                        sSetJugf = sSetJugf & ", C33"
                        iNVarJf = iNVarJf + 1
                        aWRowJugAtac(0).Item("C98") = aWRowJugAtac(0).Item("C98") + iSum_Rest
                        sSet_JugAtac = sSet_JugAtac & ", C98"
                        iNVarAtac = iNVarAtac + 1

                End Select

                ' Zone columns for Hch 2 follow the same C3 mapping as Hch 1, but add only the
                ' second column of each pair.
                If sJugada.C1 <> 3 Then
                    Select Case sJugada.C3
                        Case 1, 3
                            aWRowJugEq(0).Item("C17") = aWRowJugEq(0).Item("C17") + iSum_Rest
                            aWRowJugAtac(0).Item("C69") = aWRowJugAtac(0).Item("C69") + iSum_Rest
                            sSetJugf = sSetJugf & ", C17"
                            iNVarJf = iNVarJf + 1
                            sSet_JugAtac = sSet_JugAtac & ", C69"
                            iNVarAtac = iNVarAtac + 1
                        Case 2
                            aWRowJugEq(0).Item("C18") = aWRowJugEq(0).Item("C18") + iSum_Rest
                            aWRowJugEq(0).Item("C36") = aWRowJugEq(0).Item("C36") + iSum_Rest
                            aWRowJugAtac(0).Item("C90") = aWRowJugAtac(0).Item("C90") + iSum_Rest
                            sSetJugf = sSetJugf & ", C18, C36"
                            iNVarJf = iNVarJf + 2
                            sSet_JugAtac = sSet_JugAtac & ", C90"
                            iNVarAtac = iNVarAtac + 1
                        Case 4
                            aWRowJugEq(0).Item("C16") = aWRowJugEq(0).Item("C16") + iSum_Rest
                            aWRowJugAtac(0).Item("C68") = aWRowJugAtac(0).Item("C68") + iSum_Rest
                            sSetJugf = sSetJugf & ", C16"
                            iNVarJf = iNVarJf + 1
                            sSet_JugAtac = sSet_JugAtac & ", C68"
                            iNVarAtac = iNVarAtac + 1
                        Case 5
                            aWRowJugEq(0).Item("C15") = aWRowJugEq(0).Item("C15") + iSum_Rest
                            aWRowJugAtac(0).Item("C67") = aWRowJugAtac(0).Item("C67") + iSum_Rest
                            sSetJugf = sSetJugf & ", C15"
                            iNVarJf = iNVarJf + 1
                            sSet_JugAtac = sSet_JugAtac & ", C67"
                            iNVarAtac = iNVarAtac + 1
                        Case 6
                            aWRowJugEq(0).Item("C14") = aWRowJugEq(0).Item("C14") + iSum_Rest
                            aWRowJugAtac(0).Item("C66") = aWRowJugAtac(0).Item("C66") + iSum_Rest
                            sSetJugf = sSetJugf & ", C14"
                            iNVarJf = iNVarJf + 1
                            sSet_JugAtac = sSet_JugAtac & ", C66"
                            iNVarAtac = iNVarAtac + 1
                        Case 7
                            aWRowJugEq(0).Item("C18") = aWRowJugEq(0).Item("C18") + iSum_Rest
                            aWRowJugEq(0).Item("C37") = aWRowJugEq(0).Item("C37") + iSum_Rest
                            aWRowJugAtac(0).Item("C90") = aWRowJugAtac(0).Item("C90") + iSum_Rest
                            sSetJugf = sSetJugf & ", C18, C37"
                            iNVarJf = iNVarJf + 2
                            sSet_JugAtac = sSet_JugAtac & ", C90"
                            iNVarAtac = iNVarAtac + 1
                    End Select
                End If

                ' C4 3 also applies the PZ-based columns C(48+PZ) and C(78+PZ), plus one opponent
                ' column chosen by C3.
                Select Case sJugada.C4 'Portero rival
                    Case 1
                        aWRowJugEq(0).Item("C25") = aWRowJugEq(0).Item("C25") + iSum_Rest
                        sSetJugf = sSetJugf & ", C25"
                        iNVarJf = iNVarJf + 1
                    Case 2
                        aWRowJugEq(0).Item("C24") = aWRowJugEq(0).Item("C24") + iSum_Rest
                        sSetJugf = sSetJugf & ", C24"
                        iNVarJf = iNVarJf + 1
                    Case 3
                        aWRowJugEq(0).Item("C28") = aWRowJugEq(0).Item("C28") + iSum_Rest
                        aWRowJugAtac(0).Item("C23") = aWRowJugAtac(0).Item("C23") + iSum_Rest
                        sSetJugf = sSetJugf & ", C28"
                        iNVarJf = iNVarJf + 1
                        sSet_JugAtac = sSet_JugAtac & ", C23"
                        iNVarAtac = iNVarAtac + 1

                        ' For example, PZ 3 selects C51 on the acting team and C81 on the
                        ' opponent.
                        aWRowJugEq(0).Item("C" & Trim(48 + sJugada.PZ)) = aWRowJugEq(0).Item("C" & Trim(48 + sJugada.PZ)) + iSum_Rest
                        aWRowJugAtac(0).Item("C" & Trim(78 + sJugada.PZ)) = aWRowJugAtac(0).Item("C" & Trim(78 + sJugada.PZ)) + iSum_Rest
                        sSetJugf = sSetJugf & ", C" & Trim(48 + sJugada.PZ)
                        iNVarJf = iNVarJf + 1
                        sSet_JugAtac = sSet_JugAtac & ", C" & Trim(78 + sJugada.PZ)
                        iNVarAtac = iNVarAtac + 1

                        Select Case sJugada.C3
                            Case 1, 3
                                aWRowJugAtac(0).Item("C95") = aWRowJugAtac(0).Item("C95") + iSum_Rest
                                sSet_JugAtac = sSet_JugAtac & ", C95"
                                iNVarAtac = iNVarAtac + 1
                            Case 2, 7
                                aWRowJugAtac(0).Item("C96") = aWRowJugAtac(0).Item("C96") + iSum_Rest
                                sSet_JugAtac = sSet_JugAtac & ", C96"
                                iNVarAtac = iNVarAtac + 1
                            Case 4
                                aWRowJugAtac(0).Item("C94") = aWRowJugAtac(0).Item("C94") + iSum_Rest
                                sSet_JugAtac = sSet_JugAtac & ", C94"
                                iNVarAtac = iNVarAtac + 1
                            Case 5
                                aWRowJugAtac(0).Item("C93") = aWRowJugAtac(0).Item("C93") + iSum_Rest
                                sSet_JugAtac = sSet_JugAtac & ", C93"
                                iNVarAtac = iNVarAtac + 1
                            Case 6

                                aWRowJugAtac(0).Item("C92") = aWRowJugAtac(0).Item("C92") + iSum_Rest
                                sSet_JugAtac = sSet_JugAtac & ", C92"
                                iNVarAtac = iNVarAtac + 1
                        End Select

                    Case 4
                        aWRowJugEq(0).Item("C27") = aWRowJugEq(0).Item("C27") + iSum_Rest
                        aWRowJugAtac(0).Item("C88") = aWRowJugAtac(0).Item("C88") + iSum_Rest
                        sSetJugf = sSetJugf & ", C27"
                        iNVarJf = iNVarJf + 1
                        sSetJuga = sSetJuga & ", C88"
                        iNVarJa = iNVarJa + 1
                End Select

                ' When NIDJA1 is set, the team's C29 is raised and the lists for NIDJg and (if it
                ' holds counters) NIDJA1 are applied. The opponent list for NIDJA2 is applied only
                ' in the Else branch.
                If sJugada.NIDJA1 <> -1 Then
                    aWRowJugEq(0).Item("C29") = aWRowJugEq(0).Item("C29") + iSum_Rest
                    If sSetJugf <> "" Then
                        BM_GrabarEstadisticaJugador(sJugada.NIDJg, sSetJugf, iNVarJf, iSum_Rest)
                    End If

                    ' iNVarJa rises above 0 only when C4 4 appended C88. Otherwise NIDJA1's list
                    ' holds just the placeholder and is skipped.
                    If iNVarJa > 0 Then
                        BM_GrabarEstadisticaJugador(sJugada.NIDJA1, sSetJuga, iNVarJa, iSum_Rest)
                    End If

                Else
                    ' Without an NIDJA1, the acting list goes to NIDJg and the opponent list to
                    ' NIDJA2.
                    If sSetJugf <> "" Then
                        BM_GrabarEstadisticaJugador(sJugada.NIDJg, sSetJugf, iNVarJf, iSum_Rest)
                    End If
                    If sSet_JugAtac <> "" Then
                        BM_GrabarEstadisticaJugador(sJugada.NIDJA2, sSet_JugAtac, iNVarAtac, iSum_Rest)
                    End If
                End If

            ' Hch 7 always adds C21. C1 then picks the second column: 7 gives C38 plus C22 on the
            ' opponent, 1 to 4 give C39, and 5, 6 and 8 give C38. Any other C1 adds only C21.
            Case 7
                'Rebote
                aWRowJugEq(0).Item("C21") = aWRowJugEq(0).Item("C21") + iSum_Rest
                'Set_Jug
                sSetJugf = sSetJugf & "NIDJugador, C21"
                iNVarJf = 1

                ' For C1 7, the opponent team's C22 is applied to the NIDJA1 player through
                ' sSetJuga, so NIDJA1 is expected to belong to the opposing team.
                Select Case sJugada.C1
                    Case 7
                        'Rebote en defensa contraria
                        aWRowJugAtac(0).Item("C22") = aWRowJugAtac(0).Item("C22") + iSum_Rest
                        'Para grabar
                        sSetJuga = sSetJuga & "NIDJugador, C22"

                        iNVarJa = 1

                        'Buscar el porque del rebote
                        aWRowJugEq(0).Item("C38") = aWRowJugEq(0).Item("C38") + iSum_Rest
                        sSetJugf = sSetJugf & ", C38"
                        iNVarJf = iNVarJf + 1
                    Case 1, 2, 3, 4
                        'Rebote personal
                        aWRowJugEq(0).Item("C39") = aWRowJugEq(0).Item("C39") + iSum_Rest
                        sSetJugf = sSetJugf & ", C39"
                        iNVarJf = iNVarJf + 1
                    Case 5, 6, 8
                        aWRowJugEq(0).Item("C38") = aWRowJugEq(0).Item("C38") + iSum_Rest
                        sSetJugf = sSetJugf & ", C38"
                        iNVarJf = iNVarJf + 1
                End Select

                ' NIDJg always has at least C21 here. NIDJA1 is updated only when C1 was 7.
                If sSetJugf <> "" Then
                    BM_GrabarEstadisticaJugador(sJugada.NIDJg, sSetJugf, iNVarJf, iSum_Rest)
                End If

                If sSetJuga <> "" Then
                    BM_GrabarEstadisticaJugador(sJugada.NIDJA1, sSetJuga, iNVarJa, iSum_Rest)
                End If

            ' Hch 5 raises C29 for the acting team and NIDJg, and C31 for the opposing team and
            ' NIDJA1.
            Case 5
                'Recuperacion de balon
                aWRowJugEq(0).Item("C29") = aWRowJugEq(0).Item("C29") + iSum_Rest
                'Set_Jug
                sSetJugf = sSetJugf & "NIDJugador, C29"
                iNVarJf = 1

                'Perdida balon rival
                aWRowJugAtac(0).Item("C31") = aWRowJugAtac(0).Item("C31") + iSum_Rest
                sSet_JugAtac = sSet_JugAtac & "NIDJugador, C31"
                iNVarAtac = 1

                If sSetJugf <> "" Then
                    BM_GrabarEstadisticaJugador(sJugada.NIDJg, sSetJugf, iNVarJf, iSum_Rest)
                End If
                If sSet_JugAtac <> "" Then
                    BM_GrabarEstadisticaJugador(sJugada.NIDJA1, sSet_JugAtac, iNVarAtac, iSum_Rest)
                End If

            Case 3
                'Mate
                If sJugada.C1 = 1 And sJugada.C2 = 2 Then
                    ' Hch 3 changes anything only when C1 is 1 and C2 is 2. Otherwise both lists
                    ' stay empty and no player is touched.
                    aWRowJugEq(0).Item("C20") = aWRowJugEq(0).Item("C20") + iSum_Rest
                    sSetJugf = sSetJugf & "NIDJugador, C20"
                    iNVarJf = 1

                End If
                If sSetJugf <> "" Then
                    BM_GrabarEstadisticaJugador(sJugada.NIDJg, sSetJugf, iNVarJf, iSum_Rest)
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Adds iValue to each column named in the comma list for one Alineacion player, and floors
    ''' each result at 0. For example, "NIDJugador, C21, C38" with 1 raises C21 and C38 by one. A
    ''' player with no Alineacion row is left unchanged.
    ''' </summary>
    Public Sub BM_GrabarEstadisticaJugador(ByVal lNidJ As Integer, ByVal sSet As String, ByVal nVariables As Short, ByVal iValue As Short)

        ' The outer Catch is empty, so a failure outside the per-column loop ends the routine
        ' without logging.
        Try
            Dim DTBTemp As DataTable
            Dim sFiltro As String
            Dim iIx As Short
            Dim aWRowJugada() As DataRow
            Dim aSets() As String

            DTBTemp = DsBaseDatos.Tables("Alineacion")
            ' Split on commas keeps the spaces after each comma, so every name is trimmed before
            ' use.
            aSets = Split(sSet, ",")

            sFiltro = "NIDJugador = " & Trim(lNidJ)
            aWRowJugada = DTBTemp.Select(sFiltro)
            If aWRowJugada.Count > 0 Then
                ' Starting at 1 skips element 0, the "NIDJugador" placeholder every caller puts
                ' first. A list holding only that placeholder updates nothing.
                For iIx = 1 To UBound(aSets)
                    Try
                        aWRowJugada(0).Item(Trim(aSets(iIx))) = aWRowJugada(0).Item(Trim(aSets(iIx))) + iValue
                        ' The floor applies only to player rows. The team counters in
                        ' BM_GrabarEstadistica are not floored.
                        If aWRowJugada(0).Item(Trim(aSets(iIx))) < 0 Then aWRowJugada(0).Item(Trim(aSets(iIx))) = 0


                    Catch ex As Exception
                        ' A bad column name or value is logged and the loop continues, so the
                        ' other columns in the list are still applied.
                        WriteLog(ex.ToString)
                    End Try
                Next
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Converts elapsed game time to a whole minute, rounding up. Parts up to iNPar count
    ''' TiempoParte each. Parts after that count TiempoProrroga each, plus TParte of the current
    ''' part.
    ''' </summary>
    Public Function GetMinutoAbsoluto() As Short
        Dim iTAbs As Integer
        Dim iNPar As Integer, iTiempoJuego As Integer
        ' DeporteElegido 4 and 104 use 2 regular parts, 3 and 103 use 4, and every other sport
        ' uses NumeroPartes. GetTiempoTotalJuego repeats this choice and must stay in step with
        ' it.
        Select Case DeporteElegido
            Case 4, 104
                iNPar = 2
            Case 3, 103
                iNPar = 4
            Case Else
                iNPar = NumeroPartes
        End Select

        ' Example: TiempoParte 600, iNPar 4, Parte 3 and TParte 125 give 1200 + 125 = 1325
        ' seconds.
        If Parte <= iNPar Then
            iTiempoJuego = TiempoParte * (Parte - 1) + TParte
        Else
            ' Example: iNPar 4, Parte 5, TiempoProrroga 300 and TParte 61 give 2400 + 0 + 61 =
            ' 2461 seconds. The first extra part adds no TiempoProrroga because (Parte - iNPar) -
            ' 1 is 0.
            iTiempoJuego = TiempoParte * iNPar + TiempoProrroga * ((Parte - iNPar) - 1) + TParte
        End If

        ' Integer division plus one for any remainder rounds up. For example, 1325 gives 23, 2461
        ' gives 42, 120 gives exactly 2 and 0 gives 0.
        iTAbs = iTiempoJuego \ 60
        If iTiempoJuego Mod 60 Then
            iTAbs = iTAbs + 1
        End If

        Return iTAbs

    End Function

    ''' <summary>
    ''' Recomputes current-part points as match totals minus the points of every Sets row with
    ''' Estado 7. For example, totals 80 and 75 with such rows of 20/18 and 22/19 give 38 and 38.
    ''' With no such rows, part points equal the totals.
    ''' </summary>
    Public Sub ArreglarMarcadorCuartos()

        Dim sSQL As String
        Dim iML As Short, iMV As Short
        Dim myDTB As DataTable, aWRow() As DataRow
        Dim I As Short

        myDTB = DsBaseDatos.Tables("Sets")
        iML = 0
        iMV = 0
        ' Estado 7 selects which Sets rows are subtracted. The sums are held in Short, so they
        ' must stay within its range.
        sSQL = "Estado = 7"
        aWRow = myDTB.Select(sSQL)

        For I = 0 To UBound(aWRow)
            iML = iML + aWRow(I).Item("ML")
            iMV = iMV + aWRow(I).Item("MV")
        Next

        sEquipos(0).NPuntosCuarto = sEquipos(0).NPuntos - iML
        sEquipos(1).NPuntosCuarto = sEquipos(1).NPuntos - iMV

    End Sub

    ''' <summary>
    ''' Returns elapsed game time in seconds with the same part rules as GetMinutoAbsoluto but
    ''' without rounding. ActualizarTiemposJuego uses it as the upper limit for TJ.
    ''' </summary>
    Public Function GetTiempoTotalJuego() As Integer
        Dim iNPar As Integer, iTiempoJuego As Integer

        Select Case DeporteElegido
            Case 4, 104
                iNPar = 2
            Case 3, 103
                iNPar = 4
            Case Else
                iNPar = NumeroPartes
        End Select


        ' Example: TiempoParte 600, Parte 2 and TParte 30 within the regular parts give 600 + 30 =
        ' 630 seconds.
        If Parte <= iNPar Then
            iTiempoJuego = TiempoParte * (Parte - 1) + TParte
        Else
            iTiempoJuego = TiempoParte * iNPar + TiempoProrroga * ((Parte - iNPar) - 1) + TParte
        End If

        Return iTiempoJuego

    End Function

End Module

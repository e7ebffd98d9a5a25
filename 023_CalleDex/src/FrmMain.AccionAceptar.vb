' Turns the operator's choices on the action panel into one recorded race event when the accept
' button is clicked. The handler branches on iFormatoProcedencia and validates the selections each
' branch needs in the lstPil lists and other inputs. After ResetAccion it fills the shared sJugada
' record (Hch, C1, Vuelta, driver and team fields, JA1/JA2), and some branches also write to the
' Clasificacion or DatosGenerales tables through helpers such as IncluirEnClf,
' ModificarDiferenciaClf and SetColInTabla. Each branch that records an event calls GrabarJugada
' and then SalvarCopiaPartido. A failed validation leaves through Exit Sub before GrabarJugada and
' before the closing panel reset, so the form stays as the operator left it. Otherwise the handler
' restores the frames, re-lists the classification and raises bGenerarClf and bGenerarPelicula.
Option Strict Off
Option Explicit On

Partial Friend Class FrmMain
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' With Option Strict Off, this handler reads indice and indicealfa from late-bound list items
	''' and assigns text box strings to sJugada fields such as C2 and C3, which are later compared
	''' with numbers. Each such text assignment is first guarded by IsNumeric.
	''' </summary>
	Private Sub _CmdAccion_0_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _CmdAccion_0.Click
		
		
		' UpPilVu carries either a classification position or the value returned by
		' IncrementarEntradasBoxes into IncluirEnClf.
		Dim UpPilVu As Short
		Dim I As Short
		' UpSql has two roles: a 1-based count of selected rows seen so far in the multi-select
		' loops, and a holder for what SetColInTabla returns.
		Dim UpSql As Short
        Dim SSQL As String
        Dim sSQl1 As String
        ' STNuevo1 is the tyre type handed to IncluirEnClf or ActualizarTipoNeumaticoEnClf.
        Dim STNuevo1 As Short
        Dim TipoDif2 As Short
		Dim Dif2 As String
		' Passed as an empty string to every IncluirEnClf call in this handler.
		Dim NoMostrarBulon As String = ""

        ' Values of iFormatoProcedencia not listed here record nothing, but they still fall
        ' through to the panel reset and classification refresh at the end.
        Select Case iFormatoProcedencia
            Case 300  'CLF - Rodada
                ' A driver must be chosen in lstPil(0). Otherwise the MensajesMotor(79) error box
                ' is shown and Exit Sub leaves sJugada and the panel untouched.
                If lstPil(0).SelectedIndex < 0 Then
                    MsgBox(MensajesMotor(79), MsgBoxStyle.Critical, MensajesMotor(14))
                    Exit Sub
                Else
                    ResetAccion()

                    sJugada.Hch = 2
                    ' For IdClf 1 or 12 the lap comes from the UpVuelta spinner. Every other test
                    ' stores its sub-test number IdSubPrb as the lap. The same rule repeats in
                    ' most branches below.
                    If strPrueba.IdClf = 1 Or strPrueba.IdClf = 12 Then
                        sJugada.Vuelta = UpVuelta.Value
                    Else
                        sJugada.Vuelta = strPrueba.IdSubPrb
                    End If
                    ' C1 starts at 1 and is recomputed further down from C2 and C3 once those two
                    ' optional values are known.
                    sJugada.C1 = 1
                    ' The selected item's indice is the driver id, used as NIDJugador in every
                    ' Pilotos lookup.
                    sJugada.NIDJg = lstPil(0).SelectedItem.indice
                    ' Name, team code and team name are looked up in Pilotos by driver id. The
                    ' other single-driver branches below use the same three lookups.
                    sJugada.Jg = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", sJugada.NIDJg)
                    sJugada.CodEq = GetColFromTabla("Pilotos", "CodigoEquipo", "NIDJugador", sJugada.NIDJg)
                    sJugada.Eq = GetColFromTabla("Pilotos", "NombreEquipo", "NIDJugador", sJugada.NIDJg)


                    If DeporteElegido = 11 Then
                        ' C2, C3 and the classification are touched only when DeporteElegido is
                        ' 11. The return of IncrementarEntradasBoxes is kept in UpPilVu and later
                        ' passed to IncluirEnClf.
                        UpPilVu = IncrementarEntradasBoxes(sJugada.NIDJg, 1)
                        If IsNumeric(Txt88(0).Text) Then
                            sJugada.C2 = Txt88(0).Text
                        End If
                        ' If this driver currently holds position 1 in the classification,
                        ' ResetearDiferenciasEnClf runs before the driver is inserted again below.
                        If GetPuestoPilotoEnClasificacion(1, 0, sJugada.NIDJg) = 1 Then
                            ResetearDiferenciasEnClf()
                        End If

                        ' For the tyre type, the CbTN2 choice wins. With nothing chosen, the
                        ' driver's current TipoNeumatico is read back so the insertion keeps it.
                        If CbTN2.SelectedIndex > -1 Then
                            STNuevo1 = CbTN2.SelectedItem.indice
                        Else
                            ' The filter selects this driver's Clasificacion row for the current
                            ' test and sub-test, and Trim turns the numbers into text. For
                            ' example, driver 7, test 1, sub-test 2 gives "NIDJugador = 7 AND
                            ' IdPrb= 1 AND IdSubPrb = 2".
                            SSQL = "NIDJugador = " & Trim(sJugada.NIDJg) & _
                                 " AND IdPrb= " & Trim(strPrueba.IdClf) & _
                                 " AND IdSubPrb = " & Trim(Trim(strPrueba.IdSubPrb))
                            STNuevo1 = GetColDeTabla("Clasificacion", "TipoNeumatico", SSQL)
                        End If
                        If IsNumeric(Txt88(1).Text) Then
                            sJugada.C3 = Txt88(1).Text
                            ' A zero C3 skips the insertion. A nonzero C3 is passed to
                            ' IncluirEnClf as its third argument, along with the driver's stored
                            ' Diferencia, TipoDif and TextoDiferencia, which are read back so they
                            ' carry over.
                            If sJugada.C3 <> 0 Then
                                SSQL = "NIDJugador = " & Trim(sJugada.NIDJg) & _
                                    " AND IdPrb= " & Trim(strPrueba.IdClf) & _
                                    " AND IdSubPrb = " & Trim(Trim(strPrueba.IdSubPrb))
                                IncluirEnClf(sJugada.NIDJg, sJugada.Jg, sJugada.C3, GetColDeTabla("Clasificacion", "Diferencia", SSQL),
                                              GetColDeTabla("Clasificacion", "TipoDif", SSQL), GetColDeTabla("Clasificacion", "TextoDiferencia", SSQL), UpPilVu, STNuevo1, NoMostrarBulon)
                            End If
                        End If
                    End If
                    ' C1 is set from the two values: both positive gives 4 with JA1 and JA2, only
                    ' C2 gives 2 with JA1, only C3 gives 3 with JA2, and neither leaves 1. For
                    ' example, C2 = 45 and C3 = 0 records C1 = 2 with JA1 = "45". Outside sport
                    ' 11, C2 and C3 are not assigned in this branch.
                    If sJugada.C2 > 0 Then
                        If sJugada.C3 > 0 Then
                            sJugada.C1 = 4
                            sJugada.JA1 = Trim(sJugada.C2)
                            sJugada.JA2 = Trim(sJugada.C3)
                        Else
                            sJugada.C1 = 2
                            sJugada.JA1 = Trim(sJugada.C2)
                        End If
                    Else
                        If sJugada.C3 > 0 Then
                            sJugada.C1 = 3
                            sJugada.JA2 = Trim(sJugada.C3)
                        End If
                    End If
                    GrabarJugada()
                End If
                ' SalvarCopiaPartido sits after the If block, but the rejected path has already
                ' left through Exit Sub, so it runs only after GrabarJugada.
                SalvarCopiaPartido()

            Case 301   'CLF - Adelantamiento
                ' Both the overtaking driver in lstPil(0) and at least one overtaken driver in
                ' lstPil(1) are required.
                If lstPil(0).SelectedIndex < 0 Or lstPil(1).SelectedItems.Count = 0 Then
                    MsgBox(MensajesMotor(79), MsgBoxStyle.Critical, MensajesMotor(14))
                    Exit Sub
                Else
                    ResetAccion()
                    sJugada.Hch = 3
                    If strPrueba.IdClf = 1 Or strPrueba.IdClf = 12 Then
                        sJugada.Vuelta = UpVuelta.Value
                    Else
                        sJugada.Vuelta = strPrueba.IdSubPrb
                    End If
                    ' The overtaking driver comes from lstPil(0). The overtaken drivers come from
                    ' lstPil(1), which accepts several selections.
                    sJugada.NIDJg = lstPil(0).SelectedItem.indice
                    sJugada.Jg = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", sJugada.NIDJg)
                    sJugada.CodEq = GetColFromTabla("Pilotos", "CodigoEquipo", "NIDJugador", sJugada.NIDJg)
                    sJugada.Eq = GetColFromTabla("Pilotos", "NombreEquipo", "NIDJugador", sJugada.NIDJg)
                    ' UpSql counts selected rows of lstPil(1). The first selected row found (UpSql
                    ' = 1) drives the classification changes, and later ones are only added to JA1
                    ' and have their difference blanked.
                    UpSql = 1

                    For I = 0 To (lstPil(1).Items.Count - 1)
                        If lstPil(1).GetSelected(I) = True Then
                            If UpSql = 1 Then
                                sJugada.JA1 = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", lstPil(1).SelectedItem.indice)
                                ' UpPilVu becomes the classification position of the overtaken
                                ' driver, and IncluirEnClf places the overtaker at that position.
                                UpPilVu = GetPuestoPiloto(lstPil(1).Items(I).indice)
                                sJugada.NIDJA1 = lstPil(1).Items(I).indice
                                SSQL = "NIDJugador = " & Trim(sJugada.NIDJg) & _
                                            " AND IdPrb= " & Trim(strPrueba.IdClf) & _
                                            " AND IdSubPrb = " & Trim(Trim(strPrueba.IdSubPrb))
                                ' The tyre type is read from the overtaker's own row, while Dif2,
                                ' TipoDif2 and sSQl1 below come from the overtaken driver's row.
                                STNuevo1 = GetColDeTabla("Clasificacion", "TipoNeumatico", SSQL)

                                SSQL = "NIDJugador = " & Trim(sJugada.NIDJA1) & _
                                        " AND IdPrb= " & Trim(strPrueba.IdClf) & _
                                        " AND IdSubPrb = " & Trim(Trim(strPrueba.IdSubPrb))
                                Dif2 = GetColDeTabla("Clasificacion", "Diferencia", SSQL)
                                TipoDif2 = GetColDeTabla("Clasificacion", "TipoDif", SSQL)
                                sSQl1 = GetColDeTabla("Clasificacion", "TextoDiferencia", SSQL)

                                ' The outcome depends on where the first selected driver sits in
                                ' lstPil(1). At index 0, the overtaker takes the overtaken
                                ' driver's difference text with TipoDif forced to 1, and C1 = 2.
                                ' At any other index, the overtaken driver's TipoDif is kept, C1 =
                                ' 3, and JA2 holds the 1-based list position.
                                If I = 0 Then     'Si es el piloto que adelanta
                                    IncluirEnClf(sJugada.NIDJg, sJugada.Jg, UpPilVu, GetColDeTabla("Clasificacion", "Diferencia", SSQL),
                                                1, GetColDeTabla("Clasificacion", "TextoDiferencia", SSQL), -1, STNuevo1, NoMostrarBulon)

                                    sJugada.C1 = 2

                                    ' In sport 10 the overtaken driver's difference becomes type 2
                                    ' with value "3" and text "3 mls".
                                    If DeporteElegido = 10 Then
                                        ModificarDiferenciaClf(sJugada.NIDJA1, 2, "3", "3 mls")
                                    End If

                                Else
                                    IncluirEnClf(sJugada.NIDJg, sJugada.Jg, UpPilVu, Dif2, TipoDif2, sSQl1, -1, STNuevo1, NoMostrarBulon)
                                    sJugada.C1 = 3
                                    ' For example, when the first selected driver is the fifth
                                    ' row, I = 4 and JA2 = "5".
                                    sJugada.JA2 = Trim(I + 1)
                                End If

                                ' Outside sport 10, the overtaken driver's difference is blanked
                                ' to type 6 with display text "--". Each additional selected
                                ' driver gets the same treatment in the Else below.
                                If DeporteElegido <> 10 Then 'No quiero que hayan blancos en los tiempos por vuelta en ciclismo
                                    ModificarDiferenciaClf(sJugada.NIDJA1, 6, "", "--")
                                End If
                            Else
                                If DeporteElegido <> 10 Then 'No quitar el tiempo por vuelta en ciclismo
                                    ModificarDiferenciaClf(lstPil(1).Items(I).indice, 6, "", "--")
                                End If

                                ' Further overtaken drivers extend JA1 into a comma-separated list
                                ' such as "A, B, C".
                                sJugada.JA1 = sJugada.JA1 & ", " & GetColFromTabla("Pilotos", "Jugador", "NIDJugador", lstPil(1).Items(I).indice)
                            End If
                            UpSql = UpSql + 1
                        End If
                    Next
                    GrabarJugada()
                End If
                SalvarCopiaPartido()

            Case 302   'CLF - Otros
                ResetAccion()
                ' Records Hch 13 with C1 taken from OptionSelected. The option decides which list
                ' is read and which checks apply.
                sJugada.Hch = 13
                If strPrueba.IdClf = 1 Or strPrueba.IdClf = 12 Then
                    sJugada.Vuelta = UpVuelta.Value
                Else
                    sJugada.Vuelta = strPrueba.IdSubPrb
                End If
                sJugada.C1 = OptionSelected
                Select Case sJugada.C1
                    ' Options 5 and 15 take any number of drivers from lstPil(1) and join their
                    ' names into Jg without setting NIDJg. No selection is required; with none, Jg
                    ' is not assigned here and the event is still recorded.
                    Case 5, 15 'Entra o sale en Clasificación
                        Dim UpPilVu2 As Short
                        ' UpPilVu2 is a 1-based counter like UpSql, so that only the first name is
                        ' written without a leading comma.
                        UpPilVu2 = 1
                        For I = 0 To lstPil(1).Items.Count - 1
                            If lstPil(1).GetSelected(I) = True Then
                                If UpPilVu2 = 1 Then
                                    sJugada.Jg = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", lstPil(1).Items(I).indice)
                                Else
                                    sJugada.Jg = sJugada.Jg & ", " & GetColFromTabla("Pilotos", "Jugador", "NIDJugador", lstPil(1).Items(I).indice)
                                End If
                                UpPilVu2 = UpPilVu2 + 1
                            End If
                        Next
                    Case 1 'Entra pendiente de confirmar
                        If lstPil(1).SelectedIndex < 0 Then
                            MsgBox(MensajesMotor(79), MsgBoxStyle.Critical, MensajesMotor(14))
                            Exit Sub
                        Else
                            sJugada.NIDJg = lstPil(1).SelectedItem.indice
                            sJugada.Jg = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", lstPil(1).SelectedItem.indice)
                            sJugada.CodEq = GetColFromTabla("Pilotos", "CodigoEquipo", "NIDJugador", sJugada.NIDJg)
                            sJugada.Eq = GetColFromTabla("Pilotos", "NombreEquipo", "NIDJugador", sJugada.NIDJg)
                            ' The driver's pit entries are raised by one before the event is
                            ' recorded.
                            IncrementarEntradasBoxes(sJugada.NIDJg, 1)
                        End If
                    ' Option 23 needs both a driver and a tyre type in CbTN2 (error
                    ' MensajesMotor(473) when the tyre is missing). It writes the new tyre into
                    ' the driver's classification row before recording.
                    Case 23
                        If lstPil(1).SelectedIndex < 0 Then
                            MsgBox(MensajesMotor(79), MsgBoxStyle.Critical, MensajesMotor(14))
                            Exit Sub
                        End If
                        If CbTN2.SelectedIndex < 0 Then
                            MsgBox(MensajesMotor(473), MsgBoxStyle.Critical, MensajesMotor(14))
                            Exit Sub
                        End If
                        sJugada.NIDJg = lstPil(1).SelectedItem.indice
                        sJugada.Jg = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", lstPil(1).SelectedItem.indice)
                        sJugada.CodEq = GetColFromTabla("Pilotos", "CodigoEquipo", "NIDJugador", sJugada.NIDJg)
                        sJugada.Eq = GetColFromTabla("Pilotos", "NombreEquipo", "NIDJugador", sJugada.NIDJg)
                        STNuevo1 = CbTN2.SelectedItem.indice
                        ActualizarTipoNeumaticoEnClf(sJugada.NIDJg, STNuevo1)
                    ' Any other option records a single driver from lstPil(1) with no table
                    ' change.
                    Case Else
                        If lstPil(1).SelectedIndex < 0 Then
                            MsgBox(MensajesMotor(79), MsgBoxStyle.Critical, MensajesMotor(14))
                            Exit Sub
                        Else
                            sJugada.NIDJg = lstPil(1).SelectedItem.indice
                            sJugada.Jg = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", lstPil(1).SelectedItem.indice)
                            sJugada.CodEq = GetColFromTabla("Pilotos", "CodigoEquipo", "NIDJugador", sJugada.NIDJg)
                            sJugada.Eq = GetColFromTabla("Pilotos", "NombreEquipo", "NIDJugador", sJugada.NIDJg)
                        End If
                End Select
                GrabarJugada()
                SalvarCopiaPartido()

            Case 303  'CLF - Bandera
                ' For DeporteElegido 11, the flag is picked in lstPil(0) and its indice becomes C1
                ' under Hch 14. Other sports record Hch 5 for the drivers selected in lstPil(1)
                ' and remove each of them from the classification.
                If DeporteElegido = 11 Then
                    If lstPil(0).SelectedIndex < 0 Then
                        MsgBox(MensajesMotor(396), MsgBoxStyle.Critical, MensajesMotor(14))
                        Exit Sub
                    Else
                        ResetAccion()
                        sJugada.Hch = 14
                        sJugada.C1 = lstPil(0).SelectedItem.indice
                        If strPrueba.IdClf = 1 Or strPrueba.IdClf = 12 Then
                            sJugada.Vuelta = UpVuelta.Value
                        Else
                            sJugada.Vuelta = strPrueba.IdSubPrb
                        End If
                        ' Each flag value from 1 to 7 writes a code into DatosGenerales.INC for
                        ' the current Jornada and colours LbBandera; values 4 and 5 write the same
                        ' code and colour. A C1 outside 1–7 still records the event but leaves INC
                        ' and the label colour unchanged.
                        Select Case sJugada.C1
                            Case 1
                                UpSql = SetColInTabla("DatosGenerales", "INC", "Jornada", Jornada, Trim(5), 2)
                                LbBandera.BackColor = System.Drawing.Color.Yellow
                            Case 2
                                UpSql = SetColInTabla("DatosGenerales", "INC", "Jornada", Jornada, Trim(4), 2)
                                LbBandera.BackColor = System.Drawing.Color.Yellow
                            Case 3
                                UpSql = SetColInTabla("DatosGenerales", "INC", "Jornada", Jornada, Trim(6), 2)
                                LbBandera.BackColor = System.Drawing.Color.Red
                            Case 4
                                UpSql = SetColInTabla("DatosGenerales", "INC", "Jornada", Jornada, Trim(0), 2)
                                LbBandera.BackColor = System.Drawing.Color.Green
                            Case 5
                                UpSql = SetColInTabla("DatosGenerales", "INC", "Jornada", Jornada, Trim(0), 2)
                                LbBandera.BackColor = System.Drawing.Color.Green
                            Case 6
                                UpSql = SetColInTabla("DatosGenerales", "INC", "Jornada", Jornada, Trim(9), 2)
                                LbBandera.BackColor = System.Drawing.Color.White
                            Case 7
                                UpSql = SetColInTabla("DatosGenerales", "INC", "Jornada", Jornada, Trim(8), 2)
                                LbBandera.BackColor = System.Drawing.Color.Gray
                        End Select
                    End If
                Else
                    If lstPil(1).SelectedItems.Count = 0 Then
                        MsgBox(MensajesMotor(79), MsgBoxStyle.Critical, MensajesMotor(14))
                        Exit Sub
                    Else
                        ResetAccion()
                        sJugada.Hch = 5
                        If strPrueba.IdClf = 1 Or strPrueba.IdClf = 12 Then
                            sJugada.Vuelta = UpVuelta.Value
                        Else
                            sJugada.Vuelta = strPrueba.IdSubPrb
                        End If
                        UpSql = 1
                        For I = 0 To (lstPil(1).Items.Count - 1)
                            If lstPil(1).GetSelected(I) = True Then
                                If UpSql = 1 Then
                                    sJugada.Jg = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", lstPil(1).Items(I).indice)
                                Else
                                    sJugada.Jg = sJugada.Jg & ", " & GetColFromTabla("Pilotos", "Jugador", "NIDJugador", lstPil(1).Items(I).indice)
                                End If
                                ' QuitarPilotoEnClf runs once per selected driver, so a
                                ' multi-selection removes all of them. C1 is 1 whatever the count.
                                QuitarPilotoEnClf(lstPil(1).Items(I).indice)
                                sJugada.C1 = 1
                                UpSql = UpSql + 1
                            End If
                        Next
                    End If
                End If
                ' This recording serves both sport paths of the flag branch.
                GrabarJugada()
                SalvarCopiaPartido()

            Case 305  'CLF - Tiempo
                If lstPil(0).SelectedIndex < 0 Then
                    MsgBox(MensajesMotor(79), MsgBoxStyle.Critical, MensajesMotor(14))
                    Exit Sub
                Else
                    ResetAccion()
                    sJugada.Hch = 7
                    If strPrueba.IdClf = 1 Or strPrueba.IdClf = 12 Then
                        sJugada.Vuelta = UpVuelta.Value
                    Else
                        sJugada.Vuelta = strPrueba.IdSubPrb
                    End If
                    sJugada.NIDJg = lstPil(0).SelectedItem.indice
                    sJugada.Jg = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", sJugada.NIDJg)
                    sJugada.CodEq = GetColFromTabla("Pilotos", "CodigoEquipo", "NIDJugador", sJugada.NIDJg)
                    sJugada.Eq = GetColFromTabla("Pilotos", "NombreEquipo", "NIDJugador", sJugada.NIDJg)

                    'use para guardar msk como sting
                    Dim STiempo As String
                    ' The masked text is normalised before use, and blank positions become "0".
                    STiempo = Trim(mskVr.Text)
                    STiempo = Replace(STiempo, " ", "0")

                    'asegurarse que esta completo
                    If Len(STiempo) < 8 Then
                        ' Short input is padded with at most three zeros, because Mid of "000"
                        ' cannot return more. Anything still under 8 characters becomes
                        ' "0:00.000". For example, "1:23.4" (6 characters) becomes "1:23.400",
                        ' while "1:2" only grows to "1:2000" and is replaced by "0:00.000".
                        STiempo = STiempo & Mid("000", 1, 8 - Len(STiempo))
                        If Len(STiempo) < 8 Then
                            STiempo = "0:00.000"
                        End If
                    End If

                    ' Checked and indeterminate both count as set, since only Unchecked is
                    ' excluded. With the box set, C1 is 4 with the time or 3 without; cleared, C1
                    ' is 2 with the time or 1 without. "Without" means an empty mask or a time
                    ' equal to "0:00.000".
                    If Not ChkRecord.CheckState = CheckState.Unchecked Then
                        If Trim(mskVr.Text) <> "" And Trim(STiempo) <> "0:00.000" Then
                            sJugada.C1 = 4
                            sJugada.JA1 = Trim(STiempo)
                        Else
                            sJugada.C1 = 3
                        End If
                    Else
                        If Trim(mskVr.Text) <> "" And Trim(STiempo) <> "0:00.000" Then
                            sJugada.C1 = 2
                            sJugada.JA1 = Trim(STiempo)
                        Else
                            sJugada.C1 = 1
                        End If
                    End If
                    ' The time entry controls are hidden before the event is stored.
                    mskVr.Visible = False
                    Frame5.Visible = False
                    GrabarJugada()
                    SalvarCopiaPartido()
                End If

            Case 306
                If lstPil(0).SelectedIndex < 0 Then
                    MsgBox(MensajesMotor(79), MsgBoxStyle.Critical, MensajesMotor(14))
                    Exit Sub
                End If
                ResetAccion()
                ' Both codes come from the selected item: indicealfa gives Hch and indice gives
                ' C1.
                sJugada.Hch = lstPil(0).SelectedItem.indicealfa
                sJugada.C1 = lstPil(0).SelectedItem.indice
                If strPrueba.IdClf = 1 Or strPrueba.IdClf = 12 Then
                    sJugada.Vuelta = UpVuelta.Value
                Else
                    sJugada.Vuelta = strPrueba.IdSubPrb
                End If
                ' Only Hch 6, 8 and 17 reach GrabarJugada here. Any other Hch leaves the branch
                ' with nothing recorded, though the panel reset below still runs.
                Select Case sJugada.Hch
                    Case 6, 8
                        ' C1 is mapped to a TAtmos code in DatosGenerales for the current Jornada.
                        ' The pairs 1 and 4, and 5 and 6, each share a code, and unlisted values
                        ' leave TAtmos as it was.
                        Select Case sJugada.C1
                            Case 1, 4
                                UpSql = SetColInTabla("DatosGenerales", "TAtmos", "Jornada", Jornada, "1", 2)
                            Case 2
                                UpSql = SetColInTabla("DatosGenerales", "TAtmos", "Jornada", Jornada, "2", 2)
                            Case 3
                                UpSql = SetColInTabla("DatosGenerales", "TAtmos", "Jornada", Jornada, "3", 2)
                            Case 5, 6
                                UpSql = SetColInTabla("DatosGenerales", "TAtmos", "Jornada", Jornada, "6", 2)
                            Case 7
                                UpSql = SetColInTabla("DatosGenerales", "TAtmos", "Jornada", Jornada, "5", 2)
                            Case 8
                                UpSql = SetColInTabla("DatosGenerales", "TAtmos", "Jornada", Jornada, "8", 2)
                        End Select
                        GrabarJugada()
                        SalvarCopiaPartido()
                    Case 17
                        Select Case sJugada.C1
                            ' Only C1 = 7 is checked here: _Txt8_0 must be numeric (error
                            ' MensajesMotor(250) otherwise), and Jg is then taken from Txt88(0)
                            ' when that text is numeric. Other C1 values under Hch 17 are recorded
                            ' with no extra data.
                            Case 7
                                If Not IsNumeric(_Txt8_0.Text) Then
                                    MsgBox(MensajesMotor(250), MsgBoxStyle.Critical, MensajesMotor(14))
                                    Exit Sub
                                Else
                                    If IsNumeric(Txt88(0).Text) Then
                                        sJugada.Jg = Txt88(0).Text
                                    End If
                                End If
                        End Select
                        GrabarJugada()
                        SalvarCopiaPartido()
                End Select

            Case 307
                If lstPil(0).SelectedIndex < 0 Then
                    MsgBox(MensajesMotor(79), MsgBoxStyle.Critical, MensajesMotor(14))
                    Exit Sub
                Else
                    ResetAccion()
                    sJugada.Hch = 9
                    If strPrueba.IdClf = 1 Or strPrueba.IdClf = 12 Then
                        sJugada.Vuelta = UpVuelta.Value
                    Else
                        sJugada.Vuelta = strPrueba.IdSubPrb
                    End If
                    sJugada.C1 = lstPil(0).SelectedItem.indice
                    ' The selected item's indice goes into C1 and is mapped onto CodEstCircuito.
                    ' Values 5 and 11 share a code, as do 1, 2 and 4, and unlisted values leave
                    ' the column unchanged.
                    Select Case sJugada.C1
                        Case 5, 11
                            UpSql = SetColInTabla("DatosGenerales", "CodEstCircuito", "Jornada", Jornada, "1", 2)
                        Case 1, 2, 4
                            UpSql = SetColInTabla("DatosGenerales", "CodEstCircuito", "Jornada", Jornada, "2", 2)
                        Case 3
                            UpSql = SetColInTabla("DatosGenerales", "CodEstCircuito", "Jornada", Jornada, "4", 2)
                    End Select
                    GrabarJugada()
                    SalvarCopiaPartido()
                End If

            Case 308 'Hecho en carrera
                ResetAccion()
                sJugada.Hch = 10
                ' C1 comes from OptionSelected and also decides the lap. Above 3, the usual lap
                ' rule applies and the selected drivers' names are joined into Jg. Below 3, Vuelta
                ' is -1. Exactly 3 assigns neither Vuelta nor Jg here.
                sJugada.C1 = OptionSelected
                If OptionSelected > 3 Then
                    If strPrueba.IdClf = 1 Or strPrueba.IdClf = 12 Then
                        sJugada.Vuelta = UpVuelta.Value
                    Else
                        sJugada.Vuelta = strPrueba.IdSubPrb
                    End If
                    UpSql = 1
                    For I = 0 To (lstPil(1).Items.Count - 1)
                        If lstPil(1).GetSelected(I) = True Then
                            If UpSql = 1 Then
                                sJugada.Jg = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", lstPil(1).Items(I).indice)
                            Else
                                sJugada.Jg = sJugada.Jg & ", " & GetColFromTabla("Pilotos", "Jugador", "NIDJugador", lstPil(1).Items(I).indice)
                            End If
                            UpSql = UpSql + 1
                        End If
                    Next
                ElseIf OptionSelected < 3 Then
                    sJugada.Vuelta = -1
                End If

                ' Options 1 and 2 also write their own code into INC and turn LbBandera green;
                ' other options change neither.
                Select Case sJugada.C1
                    Case 1
                        UpSql = SetColInTabla("DatosGenerales", "INC", "Jornada", Jornada, Trim(1), 2)
                        LbBandera.BackColor = System.Drawing.Color.Green
                    Case 2
                        UpSql = SetColInTabla("DatosGenerales", "INC", "Jornada", Jornada, Trim(2), 2)
                        LbBandera.BackColor = System.Drawing.Color.Green
                End Select
                GrabarJugada()
                SalvarCopiaPartido()

            Case 309
                ResetAccion()
                sJugada.Hch = 11

                If strPrueba.IdClf = 1 Or strPrueba.IdClf = 12 Then
                    sJugada.Vuelta = UpVuelta.Value
                Else
                    sJugada.Vuelta = strPrueba.IdSubPrb
                End If
                sJugada.C1 = OptionSelected

                ' Options 0 to 5 record only the first selected driver of lstPil(1), stopping at
                ' the first match. Options 6 and 8 fill Jg from GetPuestosDeClasificacion(1, 3).
                ' Option 7 fills Jg from GetPuestosDeClasificacion(1, 1) and NIDJg from
                ' GetIdPilotoPuestoDeClasificacion(1). Other options record with no driver data.
                Select Case OptionSelected
                    Case 0, 1, 2, 3, 4, 5
                        UpSql = 1
                        For I = 0 To (lstPil(1).Items.Count - 1)
                            If lstPil(1).GetSelected(I) = True Then
                                sJugada.Jg = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", lstPil(1).Items(I).indice)
                                Exit For
                            End If
                        Next
                    Case 6
                        sJugada.Jg = GetPuestosDeClasificacion(1, 3)
                    Case 7
                        sJugada.Jg = GetPuestosDeClasificacion(1, 1)
                        sJugada.NIDJg = GetIdPilotoPuestoDeClasificacion(1)
                    Case 8
                        sJugada.Jg = GetPuestosDeClasificacion(1, 3)
                End Select
                GrabarJugada()
                SalvarCopiaPartido()

            Case 310
                ResetAccion()
                ' Hch and C1 are read from lstPil(0) before lstPil(2) and lstPil(1) are checked. A
                ' rejected input therefore exits with sJugada partly filled but nothing recorded.
                sJugada.Hch = lstPil(0).SelectedItem.indicealfa
                sJugada.C1 = lstPil(0).SelectedItem.indice
                If strPrueba.IdClf = 1 Or strPrueba.IdClf = 12 Then
                    sJugada.Vuelta = UpVuelta.Value
                Else
                    sJugada.Vuelta = strPrueba.IdSubPrb
                End If
                If lstPil(2).SelectedIndex < 0 Then
                    MsgBox(MensajesMotor(79), MsgBoxStyle.Critical, MensajesMotor(14))
                    Exit Sub
                End If
                If lstPil(1).SelectedIndex < 0 Then
                    MsgBox(MensajesMotor(79), MsgBoxStyle.Critical, MensajesMotor(14))
                    Exit Sub
                End If
                ' With OptionSelected above 0, Jg is the driver picked in lstPil(2). JA1 is the
                ' raw indice of lstPil(1) when C1 is 7, otherwise the name of the first selected
                ' driver in lstPil(1). At 0 or below the event is recorded without names.
                If OptionSelected > 0 Then
                    sJugada.Jg = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", lstPil(2).SelectedItem.indice)
                    If sJugada.C1 = 7 Then
                        sJugada.JA1 = Trim(lstPil(1).SelectedItem.indice)
                    Else
                        For I = 0 To (lstPil(1).Items.Count - 1)
                            If lstPil(1).GetSelected(I) = True Then
                                sJugada.JA1 = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", lstPil(1).Items(I).indice)
                                Exit For
                            End If
                        Next
                    End If
                End If
                GrabarJugada()
                SalvarCopiaPartido()
                ' Once the event is stored, lstPil(0) is shown again and lstPil(2) is hidden.
                lstPil(0).Visible = True
                lstPil(2).Visible = False

            Case 315 'Otras Penalizaciones
                If lstPil(0).SelectedIndex < 0 Then
                    MsgBox(MensajesMotor(292), MsgBoxStyle.Critical, MensajesMotor(14))
                    Exit Sub
                End If

                ' The penalty type's indice decides which inputs are required. Every group except
                ' the default copies indice to C1 and indicealfa to Hch.
                Select Case lstPil(0).SelectedItem.indice
                    ' Time penalties need no driver. In this whole penalty branch Vuelta, where
                    ' set, is the sub-test number regardless of IdClf.
                    Case 17, 22, 23, 25 'Tiempo
                        ResetAccion()
                        sJugada.C1 = lstPil(0).SelectedItem.indice
                        sJugada.Vuelta = strPrueba.IdSubPrb
                        sJugada.Hch = lstPil(0).SelectedItem.indicealfa
                        GrabarJugada()
                        SalvarCopiaPartido()
                        lstPil(0).Visible = True
                        lstPil(2).Visible = False

                    ' These types require a selection in lstPil(1), and Jg receives the name of
                    ' that selected driver.
                    Case 3, 4, 6, 7, 8, 9, 11, 13, 14, 18, 20, 21, 27, 28 '2 pilotos
                        If lstPil(1).SelectedIndex < 0 Then
                            MsgBox(MensajesMotor(79), MsgBoxStyle.Critical, MensajesMotor(14))
                            Exit Sub
                        End If
                        ResetAccion()
                        sJugada.C1 = lstPil(0).SelectedItem.indice
                        sJugada.Vuelta = strPrueba.IdSubPrb
                        sJugada.Hch = lstPil(0).SelectedItem.indicealfa
                        sJugada.Jg = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", lstPil(1).SelectedItem.indice)
                        GrabarJugada()
                        SalvarCopiaPartido()
                        lstPil(0).Visible = True
                        lstPil(2).Visible = False

                    ' These types accept any number of drivers from lstPil(1), joined with ", "
                    ' into Jg. No selection is required, so an empty selection records the event
                    ' with no names.
                    Case 1, 2, 15, 16 'Multiple
                        ResetAccion()
                        UpSql = 1
                        For I = 0 To (lstPil(1).Items.Count - 1)
                            If lstPil(1).GetSelected(I) = True Then
                                If UpSql = 1 Then
                                    sJugada.Jg = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", lstPil(1).Items(I).indice)
                                Else
                                    sJugada.Jg = sJugada.Jg & ", " & GetColFromTabla("Pilotos", "Jugador", "NIDJugador", lstPil(1).Items(I).indice)
                                End If
                                UpSql = UpSql + 1
                            End If
                        Next
                        sJugada.C1 = lstPil(0).SelectedItem.indice
                        sJugada.Vuelta = strPrueba.IdSubPrb
                        sJugada.Hch = lstPil(0).SelectedItem.indicealfa
                        GrabarJugada()
                        SalvarCopiaPartido()
                        lstPil(0).Visible = True
                        lstPil(2).Visible = False

                    ' Types 5, 12 and 24 share one shape: a driver in lstPil(1) and a numeric
                    ' _Txt8_0 are required, each failure with its own message. JA1 takes the
                    ' number in Txt88(0), Vuelta is not set, and lstPil(1) is moved back to
                    ' Lef_LstPil_1 afterwards.
                    Case 5 'Vuelta reverse
                        If lstPil(1).SelectedIndex < 0 Then
                            MsgBox(MensajesMotor(79), MsgBoxStyle.Critical, MensajesMotor(14))
                            Exit Sub
                        ElseIf Not IsNumeric(_Txt8_0.Text) Then
                            MsgBox(MensajesMotor(246), MsgBoxStyle.Critical, MensajesMotor(14))
                            Exit Sub
                        Else
                            ResetAccion()
                            sJugada.C1 = lstPil(0).SelectedItem.indice
                            sJugada.Hch = lstPil(0).SelectedItem.indicealfa
                            sJugada.NIDJg = lstPil(1).SelectedItem.indice
                            sJugada.Jg = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", sJugada.NIDJg)
                            sJugada.CodEq = GetColFromTabla("Pilotos", "CodigoEquipo", "NIDJugador", sJugada.NIDJg)
                            sJugada.Eq = GetColFromTabla("Pilotos", "NombreEquipo", "NIDJugador", sJugada.NIDJg)
                            If IsNumeric(Txt88(0).Text) Then
                                sJugada.JA1 = Txt88(0).Text
                            End If
                            GrabarJugada()
                            SalvarCopiaPartido()
                            lstPil(1).Left = Lef_LstPil_1
                        End If

                    Case 12 'Petición vuelta reverse
                        If lstPil(1).SelectedIndex < 0 Then
                            MsgBox(MensajesMotor(79), MsgBoxStyle.Critical, MensajesMotor(14))
                            Exit Sub
                        ElseIf Not IsNumeric(_Txt8_0.Text) Then
                            MsgBox(MensajesMotor(245), MsgBoxStyle.Critical, MensajesMotor(14))
                            Exit Sub
                        Else
                            ResetAccion()
                            sJugada.C1 = lstPil(0).SelectedItem.indice
                            sJugada.Hch = lstPil(0).SelectedItem.indicealfa
                            sJugada.NIDJg = lstPil(1).SelectedItem.indice
                            sJugada.Jg = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", sJugada.NIDJg)
                            sJugada.CodEq = GetColFromTabla("Pilotos", "CodigoEquipo", "NIDJugador", sJugada.NIDJg)
                            sJugada.Eq = GetColFromTabla("Pilotos", "NombreEquipo", "NIDJugador", sJugada.NIDJg)
                            If IsNumeric(Txt88(0).Text) Then
                                sJugada.JA1 = Txt88(0).Text
                            End If
                            GrabarJugada()
                            SalvarCopiaPartido()
                            lstPil(1).Left = Lef_LstPil_1
                        End If

                    ' This type stores a number from Txt88(0) in Jg instead of a driver name, and
                    ' no driver selection is needed.
                    Case 19 'Premio
                        If Not IsNumeric(_Txt8_0.Text) Then
                            MsgBox(MensajesMotor(249), MsgBoxStyle.Critical, MensajesMotor(14))
                            Exit Sub
                        Else
                            ResetAccion()
                            sJugada.C1 = lstPil(0).SelectedItem.indice
                            sJugada.Hch = lstPil(0).SelectedItem.indicealfa
                            If IsNumeric(Txt88(0).Text) Then
                                sJugada.Jg = Txt88(0).Text
                            End If
                            GrabarJugada()
                            SalvarCopiaPartido()
                        End If

                    Case 24
                        If lstPil(1).SelectedIndex < 0 Then
                            MsgBox(MensajesMotor(79), MsgBoxStyle.Critical, MensajesMotor(14))
                            Exit Sub
                        ElseIf Not IsNumeric(_Txt8_0.Text) Then
                            MsgBox(MensajesMotor(384), MsgBoxStyle.Critical, MensajesMotor(14))
                            Exit Sub
                        Else
                            ResetAccion()
                            sJugada.C1 = lstPil(0).SelectedItem.indice
                            sJugada.Hch = lstPil(0).SelectedItem.indicealfa
                            sJugada.NIDJg = lstPil(1).SelectedItem.indice
                            sJugada.Jg = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", sJugada.NIDJg)
                            sJugada.CodEq = GetColFromTabla("Pilotos", "CodigoEquipo", "NIDJugador", sJugada.NIDJg)
                            sJugada.Eq = GetColFromTabla("Pilotos", "NombreEquipo", "NIDJugador", sJugada.NIDJg)
                            If IsNumeric(Txt88(0).Text) Then
                                sJugada.JA1 = Txt88(0).Text
                            End If
                            GrabarJugada()
                            SalvarCopiaPartido()
                            lstPil(1).Left = Lef_LstPil_1
                        End If

                    ' Type 29 fills Jg and JA1 from GetPuestosDeClasificacion with arguments (1,
                    ' 1) and (2, 2), and needs no list selection.
                    Case 29
                        ResetAccion()
                        sJugada.C1 = lstPil(0).SelectedItem.indice
                        sJugada.Vuelta = strPrueba.IdSubPrb
                        sJugada.Hch = lstPil(0).SelectedItem.indicealfa
                        sJugada.Jg = GetPuestosDeClasificacion(1, 1)
                        sJugada.JA1 = GetPuestosDeClasificacion(2, 2)
                        GrabarJugada()
                        SalvarCopiaPartido()
                        lstPil(0).Visible = True
                        lstPil(2).Visible = False

                    ' Any other type records a fixed C1 = 10 with Hch = 16. The main driver is
                    ' taken from lstPil(0)'s indice and JA1 from the driver selected in lstPil(1).
                    Case Else
                        If lstPil(0).SelectedIndex < 0 Then
                            MsgBox(MensajesMotor(292), MsgBoxStyle.Critical, MensajesMotor(14))
                            Exit Sub
                        ElseIf lstPil(1).SelectedIndex < 0 Then
                            MsgBox(MensajesMotor(293), MsgBoxStyle.Critical, MensajesMotor(14))
                            Exit Sub
                        Else
                            ResetAccion()
                            sJugada.C1 = 10
                            sJugada.Hch = 16
                            sJugada.NIDJg = lstPil(0).SelectedItem.indice
                            sJugada.Jg = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", sJugada.NIDJg)
                            sJugada.CodEq = GetColFromTabla("Pilotos", "CodigoEquipo", "NIDJugador", sJugada.NIDJg)
                            sJugada.Eq = GetColFromTabla("Pilotos", "NombreEquipo", "NIDJugador", sJugada.NIDJg)
                            sJugada.JA1 = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", lstPil(1).SelectedItem.indice)
                            GrabarJugada()
                            SalvarCopiaPartido()
                        End If
                End Select

        End Select


        ' These closing steps are shared by every path that did not exit early: the action frame
        ' and driver list are hidden, and the status and main frames are shown again.
        Frame4.Visible = False
        lstPil(1).Visible = False
        FrameEstado.Visible = True
        Frame1.Visible = True
        Frame2.Visible = True

        ' For IdClf 5 or 11 on sub-test 0, the classification is listed as sub-test 1, then
        ' IdSubPrb is restored to 0 so later code still sees 0. For example, IdClf 5 with IdSubPrb
        ' 0 lists sub-test 1, while IdClf 5 with IdSubPrb 2 lists sub-test 2 directly.
        If (strPrueba.IdClf = 5 Or strPrueba.IdClf = 11) And strPrueba.IdSubPrb = 0 Then
            strPrueba.IdSubPrb = 1
            ListarClasificacion()
            strPrueba.IdSubPrb = 0
        Else
            ListarClasificacion()
        End If
        ' Both flags are raised after every completed pass through the handler, including paths
        ' that recorded nothing.
        bGenerarClf = True
        bGenerarPelicula = True

		' Frame1 and lstPilotos are re-enabled last, after the classification has been listed
		' again.
		Frame1.Enabled = True
		lstPilotos.Enabled = True
	End Sub
End Class

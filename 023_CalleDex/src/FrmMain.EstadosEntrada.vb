' Handles the main form's combo and button events for a race: moving the race through its states,
' setting a driver's state, and entering a driver's place and time. Race-state changes in
' CbCarrera update the shared strPrueba, sJugada and CodEstadoCarrera values, then persist through
' GrabarJugada, SalvarCopiaPartido, GuardarEstado and EnviarPartido. Driver-state changes in
' CbEstado write columns of the Pilotos row for lNidSel and may take that driver out of the
' classification. Each place where sJugada is filled and written calls ResetAccion first. CmdIntro
' reads the Frame9 entry panel and inserts the driver through IncluirEnClf.
Option Strict Off
Option Explicit On
Partial Friend Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
#End Region

    '-----------------------------------------------------------------------------------------------
    ' OJO. Aquí controlamos el estado que se envia a la BD para su visualización vía Web.
    ' Para forzar un # especial lo hacemos a través de IdSubPrb.
    '-----------------------------------------------------------------------------------------------
    Private Sub CbCarrera_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CbCarrera.SelectedIndexChanged
        ' CodBackup keeps the state before this selection, so a real change can be detected and a
        ' backward move can be undone.
        Dim CodBackup As Short
        Dim bIdSubest As Integer
        Dim i As Integer
        Dim MM As String
        ' NO MODIFICAR (para OTROS SI CAMBIA EN TURNO DURANTE CARRERA 
        '
        If (strPrueba.IdClf = 5 Or strPrueba.IdClf = 11) And strPrueba.Estado <> 0 Then
            ' When IdClf is 5 or 11 and Estado is nonzero, only Estado 7 lets the selection go
            ' through; otherwise the combo is put back on the item whose indice equals
            ' CodEstadoCarrera.
            If strPrueba.Estado <> 7 Then
                MsgBox(MensajesMotor(491), MsgBoxStyle.Critical, MensajesMotor(14))
                For i = 0 To CbCarrera.Items.Count - 1
                    If CbCarrera.Items(i).indice = CodEstadoCarrera Then
                        CbCarrera.SelectedIndex = i
                    End If
                Next
                Exit Sub
            End If
        End If
        CodBackup = CodEstadoCarrera
        ' The state code comes from the item's indice property, not from SelectedIndex, so it
        ' stays correct even if item order differs from code order.
        CodEstadoCarrera = CbCarrera.SelectedItem.indice
        If CodEstadoCarrera <> CodBackup Then
            ' Only TipoNarracion 2 runs the full flow; any other value just copies the new code
            ' into IdSubPrb and Estado.
            If TipoNarracion = 2 Then

                ' For IdClf 5 or 11 with states 0 to 3, the state may only move forward; a lower
                ' code shows a message and restores the CodBackup item.
                If (strPrueba.IdClf = 5 Or strPrueba.IdClf = 11) And (CodEstadoCarrera >= 0 And CodEstadoCarrera <= 3) Then
                    BtnFTurno.Enabled = True
                    If CodBackup > CodEstadoCarrera Then
                        MsgBox(MensajesMotor(455), MsgBoxStyle.Critical, MensajesMotor(14))
                        For i = 0 To CbCarrera.Items.Count - 1
                            If CbCarrera.Items(i).indice = CodBackup Then
                                CbCarrera.SelectedIndex = i
                            End If
                        Next
                        Exit Sub
                    Else

                        ' In this case the sub-stage number is the state code itself, while Estado
                        ' is forced to 1 whichever stage is chosen.
                        strPrueba.IdSubPrb = CodEstadoCarrera
                        strPrueba.Estado = 1 'Estado En Marcha

                        bIdSubest = CbCarrera.SelectedItem.indice
                        sJugada.Vuelta = CodEstadoCarrera

                        ' MM is the current time as HH:mm:ss with two-digit parts, so 9:05:03
                        ' gives "09:05:03".
                        MM = String.Format("{0:00}", TimeOfDay.Hour) & ":" & String.Format("{0:00}", TimeOfDay.Minute) & ":" & String.Format("{0:00}", TimeOfDay.Second)
                        ' State 0 writes no start time and no record; for state 2 the time goes to
                        ' column "HRI2" and sJugada.C1 becomes 7 + 2 = 9.
                        If bIdSubest > 0 Then
                            ActualizaHoraPrueba(strPrueba.IdClf, "HRI" & Trim(bIdSubest), MM)
                            ResetAccion()
                            sJugada.C1 = 7 + strPrueba.IdSubPrb
                            sJugada.Hch = 10
                            GrabarJugada()

                            SalvarCopiaPartido()

                        End If
                    End If
                Else

                    'Normal
                    strPrueba.Estado = CodEstadoCarrera
                    ' Only the move from 0 to 1 records the start; every other change in this
                    ' branch just sets Estado.
                    If CodBackup = 0 And CodEstadoCarrera = 1 Then

                        'Si actualizamos Hora de inicio
                        BtnFTurno.Enabled = True
                        UpVuelta.Value = 1

                        If TipoNarracion = 2 Then
                            If strPrueba.IdClf = 1 Or strPrueba.IdClf = 12 Then
                                If DeporteElegido = 11 Then
                                    ' For DeporteElegido 11 the INC column of the DatosGenerales
                                    ' row for Jornada is set to "0"; bIdSubest only receives the
                                    ' return value here.
                                    bIdSubest = SetColInTabla("DatosGenerales", "INC", "Jornada", Jornada, Trim(0), 2)
                                    LbBandera.Visible = True
                                    LbBandera.BackColor = Color.Green
                                End If

                                MM = String.Format("{0:00}", TimeOfDay.Hour) & ":" & String.Format("{0:00}", TimeOfDay.Minute) & ":" & String.Format("{0:00}", TimeOfDay.Second)
                                ' The race start time always goes into column HRI1 for IdClf 1 or
                                ' 12.
                                ActualizaHoraPrueba(strPrueba.IdClf, "HRI" & "1", MM)
                            End If

                            ResetAccion()
                            ' C1 14 marks the start record and C1 15 further down marks the finish
                            ' record; both use Hch 10.
                            sJugada.C1 = 14
                            sJugada.Hch = 10
                            SalvarEvolucion(0, strPrueba.IdClf)

                            GrabarJugada()

                            SalvarCopiaPartido()

                        End If
                    Else
                        ' Only entering state 7 from another state writes the finish record,
                        ' passing the current lap to SalvarEvolucion and zeroing the laps left.
                        If CodBackup <> 7 And CodEstadoCarrera = 7 Then
                            ResetAccion()
                            sJugada.C1 = 15
                            sJugada.Hch = 10
                            SalvarEvolucion(UpVuelta.Value, strPrueba.IdClf)
                            TxtVueltab(2).Text = "0"
                            VueltasFaltan = 0
                            GrabarJugada()

                            SalvarCopiaPartido()

                        End If
                    End If
                End If

                ' Reached for every accepted change under TipoNarracion 2, whichever branch above
                ' ran.
                GuardarEstado()
                ' States 8, 10 and 7 enable MnSalir; state 7 also stores the finish time in HF1
                ' for IdClf 1 or 12 and calls SalvaPartidoEnLaBase only when bEntornoPruebas is 0.
                Select Case CodEstadoCarrera

                    Case 8, 10
                        MnSalir.Enabled = True

                    Case 7
                        MM = String.Format("{0:00}", TimeOfDay.Hour) & ":" & String.Format("{0:00}", TimeOfDay.Minute) & ":" & String.Format("{0:00}", TimeOfDay.Second)
                        If strPrueba.IdClf = 1 Or strPrueba.IdClf = 12 Then
                            ActualizaHoraPrueba(strPrueba.IdClf, "HF1", MM)
                            MnClasificacion.Visible = True
                        End If
                        If bEntornoPruebas = 0 Then
                            SalvaPartidoEnLaBase()
                        End If
                        MnSalir.Enabled = True
                End Select
                ActivarMenusClfSegunDeportePrueba()
                ListarClasificacion()
                ' Both generation flags are raised before EnviarPartido when a race of IdClf 1 or
                ' 12 enters state 1.
                If (strPrueba.IdClf = 1 Or strPrueba.IdClf = 12) And CodEstadoCarrera = 1 Then
                    bGenerarClf = True
                    bGenerarPelicula = True
                End If

                EnviarPartido()
            Else
                strPrueba.IdSubPrb = CodEstadoCarrera
                strPrueba.Estado = CodEstadoCarrera
            End If
        Else
            ' Choosing the item that is already current changes nothing except re-enabling
            ' BtnFTurno.
            BtnFTurno.Enabled = True
        End If

    End Sub

    '-----------------------------------------------------------------------------------------------
    ' OJO. Aquí controlamos los estado que se reciben via leída fichero
    ' que estan situados en los Indice del Combo y se almacen en BD via campo CodEstado (S/N Número)
    '-----------------------------------------------------------------------------------------------
    Private Sub CbEstado_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CbEstado.SelectedIndexChanged

        Dim iRet, NBox As Short

        ' A negative SelectedIndex means no item is chosen, so only the driver list is re-enabled
        ' and nothing is written.
        If CbEstado.SelectedIndex < 0 Then
            'Caso Carrera

            LstPilotos.Enabled = True
            Exit Sub
        End If

        Frame3.Visible = False
        ' Code 0 skips all table writes but still hides the combo and reloads the list below.
        If CbEstado.SelectedItem.indice <> 0 Then
            ' The new state and the current lap from UpVuelta are stored in the Pilotos row of the
            ' selected driver.
            iRet = SetColInTabla("Pilotos", "CodEstado", "NIDJugador", lNidSel, Trim(CbEstado.SelectedItem.indice), 2)

            iRet = SetColInTabla("Pilotos", "Vuelta", "NIDJugador", lNidSel, Trim(UpVuelta.Value), 2)

            Dim Condicion As String

            ' With lNidSel 42, IdPrb 3 and IdSubPrb 1 the filter reads "NIDJugador = 42 AND IdPrb
            ' = 3 AND IdSubPrb = 1".
            Condicion = "NIDJugador = " & Trim(lNidSel) & " AND IdPrb = " & Trim(strPrueba.IdPrb) & " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)

            ' The box-entry count is read from Clasificacion for this driver and sub-stage, then
            ' copied into Pilotos.
            NBox = GetColDeTabla("Clasificacion", "NEntradasBoxes", Condicion)

            iRet = SetColInTabla("Pilotos", "NEntradasBoxes", "NIDJugador", lNidSel, Trim(NBox), 2)

            'Si es diferente a Salida puesto que antes tambien estaba fuera
            If CbEstado.SelectedItem.indice > 1 Then

                ' Codes above 1 take the driver out of the classification before any record is
                ' written.
                QuitarPilotoEnClf(lNidSel)

                ' Codes 2 to 7 write a driver record with Hch 1; codes 8 and above only set
                ' Borrado to "1" in Pilotos.
                If CbEstado.SelectedItem.indice < 8 Then
                    ResetAccion()
                    sJugada.C1 = CbEstado.SelectedItem.indice
                    If strPrueba.IdClf = 1 Or strPrueba.IdClf = 12 Then
                        ' IdClf 1 or 12 use the lap counter as Vuelta; other values use the
                        ' sub-stage number.
                        sJugada.Vuelta = UpVuelta.Value
                    Else
                        sJugada.Vuelta = strPrueba.IdSubPrb
                    End If
                    sJugada.Hch = 1

                    sJugada.NIDJg = lNidSel
                    ' Driver name, team code and team name are read from Pilotos so the record
                    ' carries them along with the id.
                    sJugada.Jg = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", sJugada.NIDJg)
                    sJugada.CodEq = GetColFromTabla("Pilotos", "CodigoEquipo", "NIDJugador", sJugada.NIDJg)
                    sJugada.Eq = GetColFromTabla("Pilotos", "NombreEquipo", "NIDJugador", sJugada.NIDJg)

                    If CbEstado.SelectedItem.indice = 7 Then
                        ' Code 7 overrides the lap chosen above with -1.
                        sJugada.Vuelta = -1
                    End If
                    GrabarJugada()
                    SalvarCopiaPartido()

                Else
                    iRet = SetColInTabla("Pilotos", "Borrado", "NIDJugador", lNidSel, "1", 2)
                End If
                ListarClasificacion()
            End If

        End If
        ' Whatever the code, the combo is hidden and the driver list is shown again, reloaded and
        ' the frame text refreshed.
        CbEstado.Visible = False
        LstPilotos.Enabled = True
        LstPilotos.Visible = True
        CargarPilotosDeBaseCarrera(LstPilotos)
        PonerTextoAFrame1()


    End Sub
    '-----------------------------------------------------------------------------
    ' Recogida entrada de cambio de control
    '-----------------------------------------------------------------------------
    Private Sub CbPuesto_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CbPuesto.SelectedIndexChanged
        ' Es por si con el cambio seleccionamos puesto dif. === 10 y cerrar
        SendKeys.Send("{HOME}")
        ' A HOME keystroke is queued, then focus moves to the time field and the first option is
        ' selected again.
        MskTiempo.Focus()
        Option1b(0).Checked = True
    End Sub
    Private Sub CbTipoDif_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CbTipoDif.SelectedIndexChanged
        ' Index 5 and any index other than 6 show the cleared place box; index 6 shows the masked
        ' total time preset to "0.00.000", with prompt and literal characters kept in Text.
        Select Case CbTipoDif.SelectedIndex
            Case 5
                MskTTotal.Visible = False
                TxtPuestb(1).Visible = True
                TxtPuestb(1).Text = ""

            Case 6
                TxtPuestb(1).Visible = False
                MskTTotal.Visible = True
                MskTTotal.TextMaskFormat = System.Windows.Forms.MaskFormat.IncludePromptAndLiterals

                MskTTotal.Text = "0.00.000"
            Case Else
                MskTTotal.Visible = False
                TxtPuestb(1).Visible = True
                TxtPuestb(1).Text = ""

        End Select
    End Sub
    Private Sub CmdCancel1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCancel1.Click
        ' Closes the entry panel without writing anything.
        LstPilotos.Enabled = True
        Frame9.Visible = False
    End Sub
    '--------------------------
    '  Insertar Comentario
    '--------------------------
    Private Sub CmdComentario_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdComentario.Click
        Dim fComents As FrmTexto2

        fComents = New FrmTexto2
        ' The comment dialog is modal; it is disposed afterwards and bGenerarPelicula is set
        ' whatever happened inside it.
        fComents.ShowDialog()
        fComents.Dispose()
        fComents = Nothing
        bGenerarPelicula = True

    End Sub
    Private Sub CmdEnviar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdEnviar.Click
        ' A local copy is saved and both generation flags raised before sending, then the counters
        ' in sEnvios are shown.
        SalvarCopiaPartido()

        bGenerarClf = True
        bGenerarPelicula = True
        EnviarPartido()
        EnviarFicheroComentariosMysql()
        FrmMainObj.Label3b(0).Text = MensajesMotor(217) & ": " & Trim(sEnvios.NEnviosOK)
        FrmMainObj.Label3b(1).Text = MensajesMotor(218) & ": " & Trim(sEnvios.NEnviosMal)
        FrmMainObj.Label3b(2).Text = MensajesMotor(219) & ": " & Trim(sEnvios.HoraUltimo)
        LbConectado.Text = "Conectado a BD de " & DataBaseSite & ". Nº de archivos de comentarios generados: " & Trim(sEnvios.NumeroEnviosMySql)
    End Sub
    Private Sub CmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdExit.Click

        Frame3.Visible = False
        ' With iFormatoProcedencia 200 the classification is not relisted; both paths hide Frame3
        ' and re-enable the list.
        If iFormatoProcedencia = 200 Then
            LstPilotos.Enabled = True

        Else
            Frame3.Visible = False
            ListarClasificacion()
            LstPilotos.Enabled = True

        End If


    End Sub
    Private Sub CmdIntro_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdIntro.Click
        Dim sTTotal As String = ""
        Dim NPuesto As Short
        Dim Ret As String
        Dim TTotal As Integer
        Dim sTTotalConf As String
        Dim NBoxesN As Short

        ' With no item selected the typed text must be numeric; it is then converted implicitly
        ' into NPuesto, since Option Strict is Off.
        If CbPuesto.SelectedIndex < 0 Then
            If Not IsNumeric(Trim(CbPuesto.Text)) Then
                MsgBox(MensajesMotor(151), MsgBoxStyle.Critical, MensajesMotor(14))
                Exit Sub
            End If
        End If

        If CbPuesto.SelectedIndex < 0 Then
            NPuesto = Trim(CbPuesto.Text)
        Else
            NPuesto = CbPuesto.SelectedItem.indice
        End If

        sTTotalConf = Trim(MskTiempo.Text)
        ' The typed time is turned into thousandths of a second before any check.
        TTotal = ConvertirAMilesimas(sTTotalConf)


        ' With the first option unchecked the time goes through GetTiempoTotal; a result of -1
        ' shows a message, resets the option and mask, and aborts the entry.
        If Not Option1b(0).Checked Then

            TTotal = GetTiempoTotal(strPrueba.IdClf, strPrueba.IdSubPrb, TTotal)
            If TTotal = -1 Then
                MsgBox(MensajesMotor(324), MsgBoxStyle.Critical, MensajesMotor(14))
                Option1b(0).Checked = True
                MskTiempo.Text = "0:00.000"
                Exit Sub
            End If
        End If

        If DeporteElegido = 11 Then
            ' The box count comes from CbTN only for DeporteElegido 11; other sports pass 0.
            NBoxesN = CbTN.SelectedItem.indice
        Else
            NBoxesN = 0
        End If


        IncluirEnClf(lNidSel, NBSel, NPuesto, "", 6, "0:00.000", -1, NBoxesN, sTTotal)
        ' A total time of 0 skips CheckTiempoTotal.
        If TTotal <> 0 Then Ret = CheckTiempoTotal(strPrueba.IdClf, strPrueba.IdSubPrb, lNidSel, NPuesto, TTotal)

        ' After the insert the classification is relisted and the entry panel closed.
        ListarClasificacion()
        LstPilotos.Enabled = True
        Frame9.Visible = False
    End Sub

End Class

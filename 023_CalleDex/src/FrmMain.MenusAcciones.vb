Partial Friend Class FrmMain
    Inherits System.Windows.Forms.Form

    '----- control de arrays----
    '----- fin control arrays

    '----- control de arrays----
    '----- fin control arrays
 
    '----- control de arrays----
    '----- fin control arrays

#Region "Menus"

    Private Sub MnClfQ1_Click(sender As Object, e As EventArgs) Handles MnClfQ1.Click
        ' QSel is set before the correction dialog opens, and this handler waits until the dialog
        ' closes.
        QSel = 1

        Dim Formulario As FrmCorregir = New FrmCorregir
        Formulario.ShowDialog()
        Formulario.Dispose()
        Formulario = Nothing

    End Sub

    Private Sub MnClfQ3_Click(sender As Object, e As EventArgs) Handles MnClfQ3.Click
        QSel = 3

        Dim Formulario As FrmCorregir = New FrmCorregir
        Formulario.ShowDialog()
        Formulario.Dispose()
        Formulario = Nothing
    End Sub

    Private Sub CmdEliminarPClf_Click(sender As Object, e As EventArgs) Handles CmdEliminarPClf.Click
        ' The standings are listed again after the removal, so the removed driver no longer shows.
        ' The driver list is re-enabled for the next pick.
        QuitarPilotoEnClf(lNidSel)
        LstPilotos.Enabled = True
        Frame9.Visible = False
        ListarClasificacion()
    End Sub

    Private Sub MnPreparado_Click(sender As Object, e As EventArgs) Handles MnPreparado.Click
        Dim Tn1 As Short
        Dim TnC As Short
        Dim strNomCol1 As String
        Dim strWhere1 As String

        ' The menu item is disabled at once, so this setup runs only one time. The state frame
        ' stays enabled after it.
        FrameEstado.Enabled = True
        MnPreparado.Enabled = False
        ' In narration type 2 the spectators dialog must be closed before the heats are prepared.
        If TipoNarracion = 2 Then
            Dim Formulario As FrmEspectadores = New FrmEspectadores
            Formulario.ShowDialog()
            Formulario.Dispose()
            Formulario = Nothing
        End If

        ' Only events 5 and 11 get heats seeded from the driver list here. Every other event skips
        ' straight to the save and refresh at the end.
        If (strPrueba.IdClf = 5) Or (strPrueba.IdClf = 11) Then

            ' This maps the race state to a heat number: states 0 and 1 give heat 1, state 2 gives
            ' heat 2, and states 3 and 7 give heat 3. Any other state falls back to heat 1.
            Select Case CodEstadoCarrera
                Case 0, 1 ' 1ª TANDA
                    strPrueba.IdSubPrb = 1

                Case 2 '2ªTANDA
                    strPrueba.IdSubPrb = 2

                Case 3, 7 '3ª TANDA
                    strPrueba.IdSubPrb = 3

                Case Else
                    strPrueba.IdSubPrb = 1
            End Select

            ' Drivers are added only when this heat has no standings yet, so running this again on
            ' a filled heat adds no duplicates.
            If CheckIfClfVacia(strPrueba.IdClf, strPrueba.IdSubPrb) = True Then


                ' The last place is read again on every pass, so each driver goes one place below
                ' the one added before it, in list order. For example, with the last place at 4,
                ' the first driver takes 5 and the next takes 6.
                For filax As Short = 0 To LstPilotos.Items.Count - 1
                    Tn1 = GetUltimoPuestoEnClasificacion(strPrueba.IdClf, strPrueba.IdSubPrb)

                    strNomCol1 = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", CInt(LstPilotos.Items(filax).indice))

                    strWhere1 = "NIDJugador = " & Trim(CStr(LstPilotos.Items(filax).indice)) & " AND IdPrb= " & Trim(CStr(strPrueba.IdClf)) & " AND IdSubPrb = " & Trim(Trim(CStr(strPrueba.IdSubPrb)))

                    ' The tyre type comes from the existing standings row for this driver, event
                    ' and heat. The filter uses the same IdClf and IdSubPrb that the heat check
                    ' above used.
                    TnC = CShort(GetColDeTabla("Clasificacion", "TipoNeumatico", strWhere1))

                    IncluirEnClf(CInt(LstPilotos.Items(filax).indice), strNomCol1, CShort(Tn1 + 1), "", 6, "", 0, TnC, "")

                Next filax
            End If

        End If
        SalvarCopiaPartido()
        ListarClasificacion()
        CargarPuntosPuestos()
    End Sub

    Private Sub MnBorrarDiferencias_Click(sender As Object, e As EventArgs) Handles MnBorrarDiferencias.Click

        ' For events other than 1 and 12 this does nothing and shows no message.
        If (strPrueba.IdClf = 1) Or (strPrueba.IdClf = 12) Then
            ResetearDiferenciasEnClf()
            SalvarCopiaPartido()
            ListarClasificacion()
        End If

    End Sub

    Private Sub MnTN_Click(sender As Object, e As EventArgs) Handles MnTN.Click

        ' The dialog is blocked only when the event is neither 1 nor 12 and the race state is
        ' still 0. Events 1 and 12 always pass, and any other event passes once the state has
        ' moved on.
        If Not (strPrueba.IdClf = 1) And Not (strPrueba.IdClf = 12) And CodEstadoCarrera = 0 Then


            MsgBox(MensajesMotor(489), MsgBoxStyle.Critical, MensajesMotor(14))


        Else

            Dim Formulario As FrmTipoNeumatico = New FrmTipoNeumatico
            Formulario.ShowDialog()
            Formulario.Dispose()
            Formulario = Nothing
            ListarClasificacion()
        End If

    End Sub

    Private Sub MnVueltas_Click(sender As Object, e As EventArgs) Handles MnVueltas.Click
        If (strPrueba.IdClf = 1) Or (strPrueba.IdClf = 12) Then

            Dim boBien As Boolean
            boBien = False

            ' This loop keeps asking until the text is numeric. Empty input, including a cancelled
            ' box, is stored as 0 and the question is asked again. CShort rounds a decimal such as
            ' 2.5 to 2 and throws when the value is outside the Short range.
            Do While boBien = False
                TxtVueltab(0).Text = InputBox(MensajesMotor(301), MensajesMotor(14), Trim(CStr(Vueltas)))
                If IsNumeric(Trim(TxtVueltab(0).Text)) = False Then
                    TxtVueltab(0).Text = "0"
                    Vueltas = 0
                Else
                    Vueltas = CShort(TxtVueltab(0).Text)
                    boBien = True
                End If
            Loop

            ' Both the total and the current lap are saved before the remaining count is worked
            ' out, so the stored pair matches what is shown.
            GuardarVueltasTotales(strPrueba.IdClf, Vueltas)


            GuardarVueltaActual(strPrueba.IdClf, VueltaActual)

            ' For example, 50 laps with the current lap at 12 gives 38. A total below the current
            ' lap gives a negative count.
            VueltasFaltan = Vueltas - VueltaActual


            TxtVueltab(2).Text = Trim(CStr(VueltasFaltan))

            GuardarEstado()

            Call SalvarCopiaPartido()
        End If
    End Sub

    Private Sub MnEditarClf_Click_1(sender As Object, e As EventArgs) Handles MnEditarClf.Click

        ' This uses the same gate as the tyre menu, so both refuse the same cases.
        If Not (strPrueba.IdClf = 1) And Not (strPrueba.IdClf = 12) And CodEstadoCarrera = 0 Then


            MsgBox(MensajesMotor(489), MsgBoxStyle.Critical, MensajesMotor(14))


        Else
            Dim Formulario As FrmClfGlobal = New FrmClfGlobal
            Formulario.ShowDialog()
            Formulario.Dispose()
            Formulario = Nothing
            ' The standings are refreshed before the match and the comments file are sent, so what
            ' is sent matches the corrected list.
            ListarClasificacion()
            EnviarPartido()
            EnviarFicheroComentariosMysql()


        End If

    End Sub

    Private Sub MnDifAut_Click_1(sender As Object, e As EventArgs) Handles MnDifAut.Click

        ' This uses the same gate as the tyre and edit menus.
        If Not (strPrueba.IdClf = 1) And Not (strPrueba.IdClf = 12) And CodEstadoCarrera = 0 Then
            MsgBox(MensajesMotor(489), MsgBoxStyle.Critical, MensajesMotor(14))
        Else
            Dim Formulario As FrmDifAut = New FrmDifAut
            Formulario.ShowDialog()
            Formulario.Dispose()
            Formulario = Nothing
            ListarClasificacion()
        End If

    End Sub
    Private Sub Mn_EnBoxex_Click(sender As Object, e As EventArgs) Handles Mn_EnBoxex.Click
        ' Every event menu starts by resetting the width to 150 and hiding Frame5, Frame8 and the
        ' second and third lists, so no part of the previously chosen menu stays on screen. Later
        ' width settings in the same handler override this one.
        LstPil(0).Width = 150
        ' esto es para cuando se pasa a algún menu con CON frames. ocultar frame específico del otro menu (con los TExtBox)
        Frame8.Visible = False

        Frame5.Visible = False
        LstPil(1).Visible = False
        LstPil(2).Visible = False

        If strPrueba.IdClf = 1 Or strPrueba.IdClf = 12 Then
            Frame4.Visible = True
            Frame4.Text = MensajesMotor(78)

            FrameEstado.Visible = False

            Frame1.Visible = False
            Frame2.Visible = False
            Frame3.Visible = False

            LstPil(0).Visible = True
            _CmdAccion_0.Text = MensajesMotor(9)
            _CmdAccion_1.Text = MensajesMotor(42)

            ' The action button starts disabled in this branch.
            _CmdAccion_0.Enabled = False

            LstPil(1).Visible = False

            ' Each event menu sets its own iFormatoProcedencia. Where phrases are loaded, the
            ' phrase group matches the last digits, for example 302 with group 2 and 315 with
            ' group 15.
            iFormatoProcedencia = 300

            CargarPilotosDeBaseCarrera(LstPil(0)) '<---- esto es para pasar la lista de pilotos
            ' While que le mete la lista de pilotos, es posible que al haber vacíos, desfase su lista.


            If DeporteElegido = 11 And (strPrueba.IdClf = 1 Or strPrueba.IdClf = 12) Then ' DUAKL

                ' Frame8 is moved onto Frame5's position, so it fills the same spot that Frame5
                ' uses in other menus.
                Frame8.Top = Frame5.Top
                Frame8.Left = Frame5.Left
                Frame8.Visible = True
                _Label8_0.Visible = True
                _Txt8_0.Visible = True
                _Label8_1.Visible = True
                _Txt8_1.Visible = True

                ' Both boxes are cleared so values from an earlier pick do not carry over.
                Txt88(0).Text = ""
                Txt88(1).Text = ""
                Frame8.Text = MensajesMotor(192)
                Label88(0).Text = MensajesMotor(193)
                Label88(1).Text = MensajesMotor(194)

                CbTN2.Items.Clear()
                FrameTipoN2.Visible = True
                FrameTipoN2.Text = MensajesMotor(471)
                ' This fills ten tyre entries, with values 0 to 9 and their texts taken from
                ' messages 456 to 465.
                For tn2 As Short = 0 To 9
                    CbTN2.Items.Add(New ELista(MensajesMotor(456 + tn2), tn2, ""))

                Next tn2
                ' No tyre is preselected, so the box starts empty.
                CbTN2.SelectedIndex = -1
                CbTN2.Text = ""

            End If


        Else ' embestida

            Frame4.Visible = True
            Frame4.Text = MensajesMotor(381)
            FrameEstado.Visible = False
            Frame1.Visible = False
            Frame2.Visible = False
            Frame3.Visible = False

            _CmdAccion_0.Text = MensajesMotor(9)
            _CmdAccion_1.Text = MensajesMotor(42)
            _CmdAccion_0.Enabled = True

            LstPil(0).Width = 150
            LstPil(0).Visible = True
            LstPil(0).Items.Clear()

            ' This branch shows a phrase list instead of drivers, and the button is enabled right
            ' away.
            iFormatoProcedencia = 315

            CargarFrasesEnMenu(LstPil(0), 15)
        End If


    End Sub

    Private Sub Mn_Adelantamientos_Click(sender As Object, e As EventArgs) Handles Mn_Adelantamientos.Click
        LstPil(0).Width = 150
        ' esto es para cuando se pasa a algún menu con CON frames. ocultar frame específico del otro menu (con los TExtBox)
        Frame8.Visible = False

        Frame5.Visible = False
        LstPil(1).Visible = False
        LstPil(2).Visible = False


        Frame4.Visible = True
        Frame4.Text = MensajesMotor(80)

        FrameEstado.Visible = False

        Frame1.Visible = False
        Frame2.Visible = False
        Frame3.Visible = False

        _CmdAccion_0.Text = MensajesMotor(9)
        _CmdAccion_1.Text = MensajesMotor(42)
        _CmdAccion_0.Enabled = False

        ' The button starts disabled, and both lists are shown before they are filled.
        iFormatoProcedencia = 301


        LstPil(0).Visible = True
        LstPil(1).Visible = True
        ' hay que hacerlo dos veces, una para el origen y otra para el destino, porque, en este caso, origen y 
        ' destino son el mismo y solo podemos meter uno por tener un solo array.


        CogerPilotosDeClasificacion(LstPil(0)) '<---- esto es para buscar los pilotos en la clasificación
        ' Cuando está en el tuyo, solo debe buscar los que NO ESTE ABANDONADO


        CogerPilotosDeClasificacion(LstPil(1)) '<---- esto es para buscar los pilotos en la clasificación
        ' Cuando está en el tuyo, solo debe buscar los que NO ESTE ABANDONADO

    End Sub

    Private Sub Mn_Spe_Click(sender As Object, e As EventArgs) Handles Mn_Spe.Click
        LstPil(0).Width = 150
        ' esto es para cuando se pasa a algún menu con CON frames. ocultar frame específico del otro menu (con los TExtBox)
        Frame8.Visible = False

        Frame5.Visible = False
        LstPil(1).Visible = False
        LstPil(2).Visible = False


        Frame4.Visible = True
        Frame4.Text = MensajesMotor(377)

        FrameEstado.Visible = False

        Frame1.Visible = False
        Frame2.Visible = False
        Frame3.Visible = False

        _CmdAccion_0.Text = MensajesMotor(9)
        ' _CmdAccion_0 is not set here, so it keeps whatever enabled state the previous menu left.
        _CmdAccion_1.Text = MensajesMotor(42)

        LstPil(0).Width = 300
        LstPil(0).Visible = True
        LstPil(0).Items.Clear()

        iFormatoProcedencia = 302


        CargarFrasesEnMenu(LstPil(0), 2)


    End Sub

    Private Sub Mn_CMs_Click(sender As Object, e As EventArgs) Handles Mn_CMs.Click


        LstPil(0).Width = 150
        ' esto es para cuando se pasa a algún menu con CON frames. ocultar frame específico del otro menu (con los TExtBox)
        Frame8.Visible = False

        Frame5.Visible = False
        LstPil(1).Visible = False
        LstPil(2).Visible = False

        If DeporteElegido = 11 Then
            Frame4.Visible = True
            Frame4.Text = MensajesMotor(385)
            FrameEstado.Visible = False

            Frame1.Visible = False
            Frame2.Visible = False
            Frame3.Visible = False

            _CmdAccion_0.Text = MensajesMotor(9)
            _CmdAccion_1.Text = MensajesMotor(42)
            _CmdAccion_0.Enabled = True
            LstPil(0).Width = 350
            LstPil(0).Visible = True
            LstPil(0).Items.Clear()

            ' Both branches use 303. The first loads phrases and the second loads drivers.
            iFormatoProcedencia = 303

            CargarFrasesEnMenu(LstPil(0), 3)
        Else
            Frame4.Visible = True

            Frame4.Text = MensajesMotor(82)
            FrameEstado.Visible = False

            Frame1.Visible = False
            Frame2.Visible = False
            Frame3.Visible = False

            _CmdAccion_0.Text = MensajesMotor(9)
            _CmdAccion_1.Text = MensajesMotor(42)
            _CmdAccion_0.Enabled = False

            iFormatoProcedencia = 303

            ' In this branch drivers go into the second list while the first stays hidden.
            LstPil(0).Visible = False
            LstPil(1).Visible = True

            CargarPilotosDeBaseCarrera(LstPil(1)) '<---- esto es para pasar la lista de pilotos
            ' The button is enabled again after the drivers are loaded, so this branch ends with
            ' it enabled.
            _CmdAccion_0.Enabled = True
        End If


    End Sub

    Private Sub Mn_CoM_Click(sender As Object, e As EventArgs)
        LstPil(0).Width = 150
        ' esto es para cuando se pasa a algún menu con CON frames. ocultar frame específico del otro menu (con los TExtBox)
        Frame8.Visible = False

        Frame5.Visible = False
        LstPil(1).Visible = False
        LstPil(2).Visible = False

        Dim Formulario As FrmTexto2 = New FrmTexto2
        Formulario.ShowDialog()
        Formulario.Dispose()
        Formulario = Nothing
        ' bGenerarPelicula is set only after the text dialog has closed.
        bGenerarPelicula = True

    End Sub

    Private Sub Mn_VRa_Click(sender As Object, e As EventArgs) Handles Mn_VRa.Click
        LstPil(0).Width = 150
        ' esto es para cuando se pasa a algún menu con CON frames. ocultar frame específico del otro menu (con los TExtBox)
        Frame8.Visible = False

        Frame5.Visible = False
        LstPil(1).Visible = False
        LstPil(2).Visible = False

        Frame4.Visible = True

        Frame4.Text = MensajesMotor(83)
        FrameEstado.Visible = False

        Frame1.Visible = False
        Frame2.Visible = False
        Frame3.Visible = False
        ' Frame5 was hidden by the shared reset above and is shown again for this menu only.
        Frame5.Visible = True
        Frame5.Text = MensajesMotor(118)
        ChkRecord.Text = MensajesMotor(116)
        _CmdAccion_0.Text = MensajesMotor(9)
        _CmdAccion_1.Text = MensajesMotor(42)
        _CmdAccion_1.Enabled = True
        LstPil(0).Visible = True

        LstPil(1).Visible = False
        MskVr.Visible = True
        ' The mask starts at a zero time and gets focus, so the lap time can be typed straight
        ' away.
        MskVr.Text = "0:00.000"
        MskVr.Focus()

        ' The record box starts unchecked for every new entry.
        ChkRecord.CheckState = CheckState.Unchecked
        iFormatoProcedencia = 305

        CargarPilotosDeBaseCarrera(LstPil(0)) '<---- esto es para pasar la lista de pilotos
        ' While que le mete la lista de pilotos, es posible que al haber vacíos, desfase su lista.


    End Sub

    Private Sub Mn_CTi_Click(sender As Object, e As EventArgs) Handles Mn_CTi.Click
        LstPil(0).Width = 150
        ' esto es para cuando se pasa a algún menu con CON frames. ocultar frame específico del otro menu (con los TExtBox)
        Frame8.Visible = False

        Frame5.Visible = False
        LstPil(1).Visible = False
        LstPil(2).Visible = False


        Frame4.Visible = True


        Frame4.Text = MensajesMotor(92)
        FrameEstado.Visible = False

        Frame1.Visible = False
        Frame2.Visible = False
        Frame3.Visible = False

        _CmdAccion_0.Text = MensajesMotor(9)
        _CmdAccion_1.Text = MensajesMotor(42)
        _CmdAccion_0.Enabled = True
        LstPil(0).Width = 350
        LstPil(0).Visible = True
        LstPil(0).Items.Clear()

        iFormatoProcedencia = 306


        CargarFrasesEnMenu(LstPil(0), 6)


    End Sub

    Private Sub Mn_ECi_Click(sender As Object, e As EventArgs) Handles Mn_ECi.Click
        LstPil(0).Width = 150
        ' esto es para cuando se pasa a algún menu con CON frames. ocultar frame específico del otro menu (con los TExtBox)
        Frame8.Visible = False

        Frame5.Visible = False
        LstPil(1).Visible = False
        LstPil(2).Visible = False
        Frame4.Visible = True
        Frame4.Text = MensajesMotor(93)
        FrameEstado.Visible = False
        Frame1.Visible = False
        Frame2.Visible = False
        Frame3.Visible = False

        _CmdAccion_0.Text = MensajesMotor(9)
        _CmdAccion_1.Text = MensajesMotor(42)
        _CmdAccion_0.Enabled = True

        LstPil(0).Width = 350
        LstPil(0).Visible = True
        LstPil(0).Items.Clear()

        iFormatoProcedencia = 307


        CargarFrasesEnMenu(LstPil(0), 7)
    End Sub

    Private Sub Mn_Isa_Click(sender As Object, e As EventArgs) Handles Mn_Isa.Click
        LstPil(0).Width = 150
        ' esto es para cuando se pasa a algún menu con CON frames. ocultar frame específico del otro menu (con los TExtBox)
        Frame8.Visible = False

        Frame5.Visible = False
        LstPil(1).Visible = False
        LstPil(2).Visible = False


        Frame4.Visible = True

        Frame4.Text = MensajesMotor(94)
        FrameEstado.Visible = False

        Frame1.Visible = False
        Frame2.Visible = False
        Frame3.Visible = False

        _CmdAccion_0.Text = MensajesMotor(9)
        _CmdAccion_1.Text = MensajesMotor(42)

        ' The phrase lists for this menu and the next one are widened to 500.
        LstPil(0).Width = 500
        LstPil(0).Visible = True
        LstPil(0).Items.Clear()

        iFormatoProcedencia = 308


        CargarFrasesEnMenu(LstPil(0), 8)


    End Sub

    Private Sub Mn_ICa_Click(sender As Object, e As EventArgs) Handles Mn_ICa.Click

        LstPil(0).Width = 150
        ' esto es para cuando se pasa a algún menu con CON frames. ocultar frame específico del otro menu (con los TExtBox)
        Frame8.Visible = False

        Frame5.Visible = False
        LstPil(1).Visible = False
        LstPil(2).Visible = False


        Frame4.Visible = True

        Frame4.Text = MensajesMotor(95)
        FrameEstado.Visible = False

        Frame1.Visible = False
        Frame2.Visible = False
        Frame3.Visible = False

        _CmdAccion_0.Text = MensajesMotor(9)
        _CmdAccion_1.Text = MensajesMotor(42)
        LstPil(0).Width = 500
        LstPil(0).Visible = True
        LstPil(0).Items.Clear()

        iFormatoProcedencia = 309


        CargarFrasesEnMenu(LstPil(0), 9)


    End Sub

    Private Sub Mn_IPi_Click(sender As Object, e As EventArgs) Handles Mn_IPi.Click
        LstPil(0).Width = 150
        ' esto es para cuando se pasa a algún menu con CON frames. ocultar frame específico del otro menu (con los TExtBox)
        Frame8.Visible = False

        Frame5.Visible = False
        LstPil(1).Visible = False
        LstPil(2).Visible = False


        Frame4.Visible = True

        ' This uses the same title text as the previous menu, with a narrower list of 300.
        Frame4.Text = MensajesMotor(95)
        FrameEstado.Visible = False

        Frame1.Visible = False
        Frame2.Visible = False
        Frame3.Visible = False

        _CmdAccion_0.Text = MensajesMotor(9)
        _CmdAccion_1.Text = MensajesMotor(42)
        LstPil(0).Width = 300
        LstPil(0).Visible = True
        LstPil(0).Items.Clear()

        iFormatoProcedencia = 310

        CargarFrasesEnMenu(LstPil(0), 10)

    End Sub

#End Region

End Class

' Sets up the sport-specific action panel on the main form and handles the handball action
' buttons. PonerTextosBotones chooses the panel from DeporteElegido, labels its buttons from
' Mensajes and sets which of them start enabled. Each action handler clears the current action
' with ResetAccion, sets iFormatoProcedencia and fields of the shared sJugada before opening a
' modal FrmDatos2, then redraws possession and both player lists; some handlers also hand
' possession to the other team. Balonmano13 starts or resumes a part and Balonmano14 ends one, so
' together they move CodEstadoPartido between states and switch which buttons can be pressed;
' MnPenaltis moves the match into state 6 for a penalty series.
Imports DalmeNex.Mdl_Globales
Imports DalmeNex.Mdl_FuncionesFlow
Imports DalmeNex.Mdl_Baloncesto
Imports DalmeNex.FuncJugadores

Partial Friend Class FrmMainFlow
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Frame3 is used for sports 3 and 103 and Frame10 for 4 and 104; for any other sport both
    ''' frames are hidden. Only the captions and the enabled state of the visible frame's buttons
    ''' are set here.
    ''' </summary>
    Public Sub PonerTextosBotones()
        Select Case DeporteElegido
            Case 3, 103
                Frame3.Visible = True
                Frame10.Visible = False
                CmdBasketB(0).Text = Mensajes(22)
                CmdBasketB(1).Text = Mensajes(23)
                CmdBasketB(2).Text = Mensajes(24)
                CmdBasketB(3).Text = Mensajes(25)
                CmdBasketB(4).Text = Mensajes(26)
                CmdBasketB(5).Text = Mensajes(27)
                CmdBasketB(6).Text = Mensajes(28)
                CmdBasketB(7).Text = Mensajes(29)
                CmdBasketB(8).Text = Mensajes(30)
                CmdBasketB(9).Text = Mensajes(31)
                CmdBasketB(10).Text = Mensajes(32)
                CmdBasketB(11).Text = Mensajes(33)
                CmdBasketB(12).Text = Mensajes(34)
                CmdBasketB(13).Text = Mensajes(35)
                CmdBasketB(14).Text = Mensajes(36)
                CmdBasketB(15).Text = Mensajes(37)
                ' Only buttons 8 and 15 are enabled here; every other CmdBasketB button keeps the
                ' Enabled state it already had, for example the state left by the end-of-part loop
                ' in Balonmano14_Click.
                CmdBasketB(8).Enabled = True
                CmdBasketB(15).Enabled = True

            Case 4, 104 'Balonmano

                Frame3.Visible = False
                Frame10.Visible = True
                ' Frame10 is moved onto Frame3's position, so whichever frame is visible appears
                ' in the same place on the form.
                Frame10.Top = Frame3.Top
                Frame10.Left = Frame3.Left
                'Deshabilitar menos el  tiro de 7 m
                Balonmano1.Text = Mensajes(523)
                Balonmano1.Enabled = False
                Balonmano2.Text = Mensajes(524)
                Balonmano2.Enabled = False
                Balonmano3.Text = Mensajes(525)
                Balonmano3.Enabled = False
                Balonmano4.Text = Mensajes(526)
                Balonmano4.Enabled = False
                Balonmano5.Text = Mensajes(535) 'linea
                Balonmano5.Enabled = False
                Balonmano6.Text = Mensajes(527)
                Balonmano6.Enabled = False
                Balonmano7.Text = Mensajes(529)
                Balonmano7.Enabled = False
                Balonmano8.Text = Mensajes(530)
                Balonmano8.Enabled = False
                Balonmano9.Text = Mensajes(531)
                Balonmano9.Enabled = False
                Balonmano10.Text = Mensajes(532)
                Balonmano10.Enabled = False
                Balonmano11.Text = Mensajes(536) 'contraataque
                Balonmano11.Enabled = False
                Balonmano12.Text = Mensajes(533)
                ' Balonmano12 is the only handball button left enabled at setup; the other action
                ' buttons stay disabled until Balonmano13_Click enables them when a part starts.
                Balonmano12.Enabled = True
                Balonmano13.Text = Mensajes(528)
                Balonmano13.Enabled = False
                Balonmano14.Text = Mensajes(534)
                Balonmano14.Enabled = False
            Case Else 'Micro/GolesPequeños
                Frame3.Visible = False
                Frame10.Visible = False
        End Select
    End Sub

    Private Sub Balonmano1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Balonmano1.Click
        Dim FDatos As FrmDatos2

        ResetAccion()
        iFormatoProcedencia = 3001

        'Hay que controlar si es fuera simultaneo, en tal caso
        'hay tb que marcar la acción de hacia dentro. Para ello se indica con Hch = 1 que es saque de banda.

        sJugada.Hch = 1
        ' The dialog is only constructed here; sJugada is set before ShowDialog, so the order of
        ' these two steps does not matter.
        FDatos = New FrmDatos2
        ' sEquipos is indexed with iEquipoActivo - 1, so iEquipoActivo must be 1 or 2; team 1 uses
        ' sEquipos(0).
        sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion

        FDatos.ShowDialog()
        FDatos = Nothing
        ' After the dialog closes, both scoreboard labels are rebuilt from sEquipos, local team
        ' first: label 0 shows total points and label 1 shows the current part's points.
        LabelMarcadorb(0).Text = Trim(sEquipos(0).NPuntos) & " - " & Trim(sEquipos(1).NPuntos)
        LabelMarcadorb(1).Text = Trim(sEquipos(0).NPuntosCuarto) & " - " & Trim(sEquipos(1).NPuntosCuarto)
        ' Possession passes to the opposing team, and DarPosesion redraws the display for the new
        ' holder.
        iEquipoActivo = EquipoContrario(iEquipoActivo)
        DarPosesion(iEquipoActivo)

    End Sub

    Private Sub Balonmano2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Balonmano2.Click
        Dim FDatos As FrmDatos2
        'Saque de portería
        ResetAccion()
        iFormatoProcedencia = 3002

        sJugada.Hch = 2
        sJugada.Direccion = sEquipos(iEquipoActivo - 1).Direccion
        FDatos = New FrmDatos2

        FDatos.ShowDialog()
        FDatos = Nothing
        ' Possession stays with the same team here; DarPosesion is only called to redraw the
        ' display.
        DarPosesion(iEquipoActivo)  'Para que se vean las porterias correctamente
        VisualizarJugadores(ListLocal, 1, 10)
        VisualizarJugadores(ListVisitante, 2, 10)
        TextEquipoPosesion.Focus()

    End Sub

    Private Sub Balonmano3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Balonmano3.Click
        Dim FDatos As FrmDatos2

        'Saque de lateral
        ResetAccion()
        iFormatoProcedencia = 3003
        sJugada.Hch = 3
        FDatos = New FrmDatos2

        FDatos.ShowDialog()
        FDatos = Nothing
        ' DarPosesion is called twice: first to redraw for the current team, and again after
        ' iEquipoActivo is switched, so what remains on screen is the opposing team in possession.
        DarPosesion(iEquipoActivo)
        VisualizarJugadores(ListLocal, 1, 10)
        VisualizarJugadores(ListVisitante, 2, 10)
        TextEquipoPosesion.Focus()
        iEquipoActivo = EquipoContrario(iEquipoActivo)
        DarPosesion(iEquipoActivo)

    End Sub

    Private Sub Balonmano4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Balonmano4.Click
        Dim FDatos As FrmDatos2
        'Falta cometida
        ResetAccion()
        iFormatoProcedencia = 3004
        sJugada.Hch = 4
        FDatos = New FrmDatos2
        FDatos.ShowDialog()
        FDatos = Nothing
        ' Unlike the lateral throw, this handler keeps possession with the same team after the
        ' dialog.
        DarPosesion(iEquipoActivo)
        VisualizarJugadores(ListLocal, 1, 10)
        VisualizarJugadores(ListVisitante, 2, 10)
        TextEquipoPosesion.Focus()

    End Sub

    Private Sub Balonmano5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Balonmano5.Click
        Dim FDatos As FrmDatos2

        'Linea
        ResetAccion()
        iFormatoProcedencia = 3005
        ' Balonmano5, Balonmano10 and Balonmano12 set the same format 3005, Hch 11, C1, C2 and
        ' Direccion values, so all three open the dialog in the same state.
        sJugada.Hch = 11 'Cambio 08/02/2013
        sJugada.C1 = 0
        sJugada.C2 = 0
        sJugada.Direccion = -1

        FDatos = New FrmDatos2
        FDatos.ShowDialog()
        FDatos = Nothing
        DarPosesion(iEquipoActivo)
        VisualizarJugadores(ListLocal, 1, 10)
        VisualizarJugadores(ListVisitante, 2, 10)
        TextEquipoPosesion.Focus()

    End Sub

    Private Sub Balonmano6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Balonmano6.Click
        Dim FDatos As FrmDatos2
        'NoProgramado
        ResetAccion()

        ' The format code and the Hch value do not match numerically here (3011 and 5), so each
        ' one must be changed on its own.
        iFormatoProcedencia = 3011
        sJugada.Hch = 5

        FDatos = New FrmDatos2
        FDatos.ShowDialog()
        FDatos = Nothing
        DarPosesion(iEquipoActivo)
        VisualizarJugadores(ListLocal, 1, 10)
        VisualizarJugadores(ListVisitante, 2, 10)
        ' After the dialog, possession goes to the opposing team, in the same way as in the
        ' lateral-throw and free-throw handlers.
        iEquipoActivo = EquipoContrario(iEquipoActivo)

        DarPosesion(iEquipoActivo)
        TextEquipoPosesion.Focus()


    End Sub

    Private Sub Balonmano7_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Balonmano7.Click
        Dim FDatos As FrmDatos2
        'Tiros libres
        ResetAccion()

        iFormatoProcedencia = 3007
        sJugada.Hch = 7

        FDatos = New FrmDatos2
        FDatos.ShowDialog()
        FDatos = Nothing
        DarPosesion(iEquipoActivo)
        VisualizarJugadores(ListLocal, 1, 10)
        VisualizarJugadores(ListVisitante, 2, 10)
        ' Possession switches to the opposing team once the dialog closes.
        iEquipoActivo = EquipoContrario(iEquipoActivo)

        DarPosesion(iEquipoActivo)
        TextEquipoPosesion.Focus()

    End Sub

    Private Sub Balonmano8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Balonmano8.Click
        Dim FDatos As FrmDatos2
        'Interior
        ResetAccion()
        iFormatoProcedencia = 3008
        sJugada.Hch = 8

        FDatos = New FrmDatos2
        FDatos.ShowDialog()
        FDatos = Nothing
        ' Possession is left unchanged after this action; only the display is refreshed.
        DarPosesion(iEquipoActivo)
        VisualizarJugadores(ListLocal, 1, 10)
        VisualizarJugadores(ListVisitante, 2, 10)
        TextEquipoPosesion.Focus()

    End Sub
    Private Sub Balonmano9_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Balonmano9.Click
        Dim FDatos As FrmDatos2
        ResetAccion()
        iFormatoProcedencia = 3009
        sJugada.Hch = 9

        FDatos = New FrmDatos2
        FDatos.ShowDialog()
        FDatos = Nothing
        ' Possession is left unchanged after this action; only the display is refreshed.
        DarPosesion(iEquipoActivo)
        VisualizarJugadores(ListLocal, 1, 10)
        VisualizarJugadores(ListVisitante, 2, 10)
        TextEquipoPosesion.Focus()

    End Sub

    Private Sub Balonmano10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Balonmano10.Click
        Dim FDatos As FrmDatos2
        'Pases
        ResetAccion()
        ' Uses the same format code and sJugada values as Balonmano5 and Balonmano12.
        iFormatoProcedencia = 3005
        sJugada.Hch = 11
        sJugada.C1 = 0
        sJugada.C2 = 0
        sJugada.Direccion = -1

        FDatos = New FrmDatos2
        FDatos.ShowDialog()
        FDatos = Nothing
        DarPosesion(iEquipoActivo)
        VisualizarJugadores(ListLocal, 1, 10)
        VisualizarJugadores(ListVisitante, 2, 10)
        TextEquipoPosesion.Focus()

    End Sub

    Private Sub Balonmano11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Balonmano11.Click
        Dim FDatos As FrmDatos2
        'Contraataque
        ResetAccion()
        ' Clears C1 and C2 and sets Direccion to -1 in the same way as Balonmano5, but with its
        ' own format 3014 and Hch 14.
        iFormatoProcedencia = 3014
        sJugada.Hch = 14
        sJugada.C1 = 0
        sJugada.C2 = 0
        sJugada.Direccion = -1

        FDatos = New FrmDatos2
        FDatos.ShowDialog()
        FDatos = Nothing
        DarPosesion(iEquipoActivo)
        VisualizarJugadores(ListLocal, 1, 10)
        VisualizarJugadores(ListVisitante, 2, 10)
        TextEquipoPosesion.Focus()
    End Sub

    ''' <summary>
    ''' Opens the same dialog state as Balonmano5 and Balonmano10, and is the only handball button
    ''' enabled right after PonerTextosBotones.
    ''' </summary>
    Private Sub Balonmano12_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Balonmano12.Click
        Dim FDatos As FrmDatos2
        ResetAccion()
        iFormatoProcedencia = 3005
        sJugada.Hch = 11
        sJugada.C1 = 0
        sJugada.C2 = 0
        sJugada.Direccion = -1

        FDatos = New FrmDatos2
        FDatos.ShowDialog()
        FDatos = Nothing
        DarPosesion(iEquipoActivo)
        VisualizarJugadores(ListLocal, 1, 10)
        VisualizarJugadores(ListVisitante, 2, 10)
        TextEquipoPosesion.Focus()

    End Sub
    ''' <summary>
    ''' Ends the current part after a Yes/No confirmation. It picks the next state from Parte and
    ''' the score, then disables the action buttons so Balonmano13 must be used to start the next
    ''' part. Answering No only refreshes the status label.
    ''' </summary>
    Private Sub Balonmano14_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Balonmano14.Click
        Dim Sol As String
        Dim loop1 As Short
        Dim mens As String

        ' The MsgBox result is held in a String, so it is compared with the text form of vbYes.
        Sol = MsgBox(Mensajes(28) & " " & Mensajes(39), MsgBoxStyle.YesNo, Mensajes(14))
        If Sol = CStr(vbYes) Then
            ResetAccion()

            ' The clock is handled before any state change, and ManejarReloj(1) is called again
            ' after the new state is set.
            ManejarReloj(1)


            ' This branch runs only while a part is in progress: state 1, states 3 to 5, or any
            ' state above 9. States 0, 2 and 6 to 9 go to the Else branch.
            If (CodEstadoPartido = 1) Or (CodEstadoPartido > 2 And CodEstadoPartido < 6) Or CodEstadoPartido > 9 Then
                iFormatoProcedencia = 211

                sJugada.Hch = 12
                ' Parte 1 always goes to the break state 2. Parte 2 and 3 finish the match when
                ' the scores differ, and otherwise ask whether to play extra time. Parte 4 and any
                ' other value finish on a difference, and otherwise go to state 2 with the
                ' penalties menu shown, without asking.
                Select Case Parte
                    Case 1
                        CodEstadoPartido = 2
                        Select Case DeporteElegido
                            Case 3, 103
                                mens = Mensajes(324) & " " & Trim(Parte) & " " & Mensajes(348)
                            Case Else
                                mens = Mensajes(324) & " " & Trim(Parte) & " " & Mensajes(51)
                        End Select
                        PeliculaInicioFinPartes(2)
                        GuardarEstado()
                        TParte = TiempoParte
                    Case 2
                        ' Example: Parte 2 at 25-25 asks with Mensajes(93). Yes gives state 2 with
                        ' TParte = TiempoProrroga; No gives state 7. At 26-25 the match goes
                        ' straight to state 7.
                        If sEquipos(0).NPuntos <> sEquipos(1).NPuntos Then

                            CodEstadoPartido = 7 'Finalizado
                            PeliculaInicioFinPartes(3)
                            MnCargarestFinales.Visible = True

                            ' The message shown at the end is Mensajes(38) whenever the match
                            ' reaches state 7 in this Select.
                            mens = Mensajes(38)
                            MnCargarEst.Visible = True
                            MenuFin.Enabled = True
                        Else
                            Sol = MsgBox(Mensajes(93), MsgBoxStyle.YesNo, Mensajes(14))
                            If Sol = vbYes Then
                                CodEstadoPartido = 2
                                Select Case DeporteElegido
                                    Case 3, 103
                                        mens = Mensajes(324) & " " & Trim(Parte) & Mensajes(348)
                                    Case Else
                                        mens = Mensajes(324) & " " & Trim(Parte) & Mensajes(51)
                                End Select
                                PeliculaInicioFinPartes(2)
                                TParte = TiempoProrroga
                            Else
                                mens = Mensajes(47)
                                CodEstadoPartido = 7 'Finalizado
                                PeliculaInicioFinPartes(3)
                                MnCargarestFinales.Visible = True

                                mens = Mensajes(38)
                                MnCargarEst.Visible = True
                                MenuFin.Enabled = True
                            End If

                        End If
                        GuardarEstado()

                    Case 3
                        ' Inside Case 3, Parte is 3, so the first part of this test always holds
                        ' and the result depends only on whether the scores differ.
                        If Parte >= 2 And sEquipos(0).NPuntos <> sEquipos(1).NPuntos Then
                            mens = Mensajes(47)
                            CodEstadoPartido = 7 'Finalizado
                            PeliculaInicioFinPartes(3)
                            MnCargarestFinales.Visible = True

                            mens = Mensajes(38)
                            MnCargarEst.Visible = True
                            MenuFin.Enabled = True
                        Else
                            Sol = MsgBox(Mensajes(93), MsgBoxStyle.YesNo, Mensajes(14))
                            If (Sol = vbYes) Then
                                CodEstadoPartido = 2
                                Select Case DeporteElegido
                                    Case 3, 103
                                        mens = Mensajes(324) & " " & Trim(Parte) & Mensajes(348)
                                    Case Else
                                        mens = Mensajes(324) & " " & Trim(Parte) & Mensajes(51)
                                End Select

                                PeliculaInicioFinPartes(2)
                                TParte = TiempoProrroga
                            Else
                                mens = Mensajes(47)
                                CodEstadoPartido = 7 'Finalizado
                                PeliculaInicioFinPartes(3)

                                MnCargarestFinales.Visible = True
                                MnCargarEst.Visible = True

                                mens = Mensajes(38)

                                MenuFin.Enabled = True
                            End If
                        End If
                        GuardarEstado()

                    Case 4
                        If sEquipos(0).NPuntos <> sEquipos(1).NPuntos Then

                            CodEstadoPartido = 7 'Finalizado
                            PeliculaInicioFinPartes(3)
                            MnCargarestFinales.Visible = True

                            ' In this case EnviarPartido runs here and again after the Select, so
                            ' the match is sent more than once.
                            EnviarPartido()

                            MnCargarEst.Visible = True
                            mens = Mensajes(38)
                            MenuFin.Enabled = True
                        Else

                            ' A tie after part 4 does not ask the user: the match goes to break
                            ' state 2 with extra-time length, and MnPenaltis is shown so a penalty
                            ' series can be started.
                            CodEstadoPartido = 2
                            mens = Mensajes(324) & " " & Trim(Parte) & Mensajes(349) & ". " & Mensajes(296)
                            PeliculaInicioFinPartes(2)
                            EnviarPartido()
                            TParte = TiempoProrroga
                            MnPenaltis.Visible = True
                            MenuFin.Enabled = True
                        End If
                    ' Reached for any Parte outside 1 to 4. It acts like Case 4 but does not call
                    ' EnviarPartido inside the branch.
                    Case Else
                        If sEquipos(0).NPuntos <> sEquipos(1).NPuntos Then
                            CodEstadoPartido = 7 'Finalizado
                            PeliculaInicioFinPartes(3)
                            MnCargarestFinales.Visible = True

                            mens = Mensajes(38)

                            MnCargarEst.Visible = True
                            MenuFin.Enabled = True
                        Else
                            TParte = TiempoProrroga
                            CodEstadoPartido = 2
                            mens = Mensajes(324) & " " & Trim(Parte) & Mensajes(349) & ". " & Mensajes(296)
                            PeliculaInicioFinPartes(2)
                            MnPenaltis.Visible = True
                            MenuFin.Enabled = True
                        End If
                End Select

                ' After the new state is known, player times are updated, the status label and
                ' clock are refreshed, the match is sent, and then the summary message is shown.
                ActualizarTiempoJugadores(2)
                PonerLabelEstado(CodEstadoPartido)
                ManejarReloj(1)
                Call EnviarPartido()

                MsgBox(mens, MsgBoxStyle.Information, Mensajes(14))

                ' Disables CmdBasketB 0 to 14 and then re-enables only 12; button 15 is not
                ' touched by this loop. A finished match also enables MenuFin and disables
                ' MenuDetener.
                For loop1 = 0 To 14
                    CmdBasketB(loop1).Enabled = False
                Next loop1

                If CodEstadoPartido <> 7 Then
                    CmdBasketB(12).Enabled = True
                Else
                    MenuFin.Enabled = True
                    MenuDetener.Enabled = False
                    CmdBasketB(12).Enabled = True
                End If
            Else
                ' Outside a running part, only state 6 (penalties) moves to finished here: both
                ' closing sequences 5 and 3 run and the match is sent. Any other state only
                ' enables MenuFin.
                If CodEstadoPartido = 6 Then
                    CodEstadoPartido = 7 'Finalizado

                    PeliculaInicioFinPartes(5)

                    PeliculaInicioFinPartes(3)
                    EnviarPartido()

                    MnCargarEst.Visible = True
                    MsgBox(Mensajes(38), MsgBoxStyle.Information, Mensajes(14))


                    MenuFin.Enabled = True
                Else

                    MenuFin.Enabled = True
                End If
            End If


            ' Once the match has left states 0 and 1, the lineup menu caption changes to
            ' Mensajes(84).
            If CodEstadoPartido > 1 Then
                MenuAlineacion.Text = Mensajes(84)
            End If

            ' Whatever the outcome, all action buttons are disabled except Balonmano12.
            ' Balonmano13 stays available to start the next part unless the match is finished
            ' (state 7), and Balonmano14 is disabled until a part starts again.
            Balonmano1.Enabled = False
            Balonmano2.Enabled = False
            Balonmano3.Enabled = False
            Balonmano4.Enabled = False
            Balonmano5.Enabled = False
            Balonmano6.Enabled = False
            Balonmano7.Enabled = False
            Balonmano8.Enabled = False
            Balonmano9.Enabled = False
            Balonmano10.Enabled = False
            Balonmano11.Enabled = False
            Balonmano12.Enabled = True
            If CodEstadoPartido <> 7 Then
                Balonmano13.Enabled = True
            Else
                Balonmano13.Enabled = False
                MnCargarestFinales.Visible = True
            End If
            Balonmano14.Enabled = False
        Else

        End If
        ' Runs even when the confirmation is declined, so the label always matches
        ' CodEstadoPartido.
        PonerLabelEstado(CodEstadoPartido)
    End Sub

    ''' <summary>
    ''' Starts a new part from state 0 or 2, or resumes from states 1, 3, 4, 5 or 8 by setting the
    ''' clock's starting time. It ends by starting the clock with ManejarReloj(2) and redrawing
    ''' possession and both player lists.
    ''' </summary>
    Private Sub Balonmano13_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Balonmano13.Click

        ResetAccion()

        ' With TipoNarracion 0, every action button and the end-part button are enabled and this
        ' start button is disabled. With any other value, only Balonmano14 is enabled and this
        ' button stays enabled.
        If TipoNarracion = 0 Then

            Balonmano1.Enabled = True
            Balonmano2.Enabled = True
            Balonmano3.Enabled = True
            Balonmano4.Enabled = True
            Balonmano5.Enabled = True
            Balonmano6.Enabled = True
            Balonmano7.Enabled = True
            Balonmano8.Enabled = True
            Balonmano9.Enabled = True
            Balonmano10.Enabled = True
            Balonmano11.Enabled = True
            Balonmano12.Enabled = True
            Balonmano13.Enabled = False
            Balonmano14.Enabled = True

        Else
            Balonmano14.Enabled = True
        End If
        Dim salida As Short

        Select Case CodEstadoPartido
            ' From state 0 (not started), the UTC time and offset from sJugada are stored in
            ' DatosGenerales for the current competition before part 1. From state 2 (break), the
            ' teams are rotated before Parte is increased.
            Case 0, 2
                If CodEstadoPartido = 0 Then
                    salida = SetColInTabla("DatosGenerales", "HRI", "CodCompeticion", CodigoCompeticion, sJugada.UTC, 1)
                    salida = SetColInTabla("DatosGenerales", "HRIOffset", "CodCompeticion", CodigoCompeticion, sJugada.Offset, 1)
                End If

                If CodEstadoPartido = 2 Then

                    BM_RotarEquipos()

                End If

                ' Maps the new part to a state: 1 goes to 1, 2 to 3, 3 to 4 and 4 to 5. Example:
                ' after the first half ends (state 2, Parte 1), a click gives Parte 2 and state 3.
                ' If Parte becomes 5 or more, no case matches and CodEstadoPartido stays 2.
                Parte = Parte + 1

                TParte = 0
                Select Case Parte
                    Case 1
                        CodEstadoPartido = 1
                    Case 2
                        CodEstadoPartido = 3
                    Case 3

                        CodEstadoPartido = 4

                    Case 4

                        CodEstadoPartido = 5
                End Select
                ' Parts 1 and 2 started from state 0 or 2 get 1800, and extra-time parts 3 and 4
                ' get 600, the same values used when resuming in state 4 or 5, or from state 8.
                If Parte = 3 Or Parte = 4 Then
                    TiempoInicial = 600
                Else
                    TiempoInicial = 1800
                End If
                ' Per-part points restart at zero for both teams whenever a new part begins.
                sEquipos(0).NPuntosCuarto = 0
                sEquipos(1).NPuntosCuarto = 0

                PeliculaInicioFinPartes(1)

            ' A part already in progress keeps its Parte and state; only the starting time is set
            ' again, 1800 for regular parts and 600 for extra time.
            Case 1, 3
                TiempoInicial = 1800
            Case 4, 5
                TiempoInicial = 600
            ' During penalties (state 6), this Select changes no state and no time.
            Case 6

            ' Resuming from state 8 gives back the running state for the stored Parte: 1 goes to
            ' 1, and 2 to 4 become Parte + 1, for example Parte 3 becomes state 4 with 600. Any
            ' other Parte leaves state 8 unchanged.
            Case 8
                Select Case Parte
                    Case 1
                        CodEstadoPartido = 1
                        TiempoInicial = 1800
                    Case 2

                        CodEstadoPartido = Parte + 1
                        TiempoInicial = 1800
                    Case 3, 4

                        CodEstadoPartido = Parte + 1
                        TiempoInicial = 600
                End Select


        End Select
        ' ResetAccion runs again after the state changes, before the clock starts and the display
        ' is redrawn.
        ResetAccion()
        TxtParte.Text = Trim(Parte)
        ManejarReloj(2)
        DarPosesion(iEquipoActivo)
        VisualizarJugadores(ListLocal, 1, 10)
        VisualizarJugadores(ListVisitante, 2, 10)

        TextEquipoPosesion.Focus()
        PonerLabelEstado(CodEstadoPartido)

    End Sub
    ''' <summary>
    ''' Puts the match into the penalty state 6 and shows the penalty-goal tally in scoreboard label
    ''' 1, both before and after the modal dialog with format 3018. It sends the match before and
    ''' after the dialog, and uses the shared FrmDatosTmp field rather than a local variable.
    ''' </summary>
    Private Sub MnPenaltis_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnPenaltis.Click
        CodEstadoPartido = 6
        LabelMarcadorb(1).Visible = True
        LabelMarcadorb(1).Text = Trim(sEquipos(0).nGolesP) & " - " & Trim(sEquipos(1).nGolesP)
        PeliculaInicioFinPartes(4)
        EnviarPartido()
        iFormatoProcedencia = 3018
        FrmDatosTmp = New FrmDatos2
        FrmDatosTmp.ShowDialog()

        FrmDatosTmp = Nothing
        LabelMarcadorb(1).Visible = True
        LabelMarcadorb(1).Text = Trim(sEquipos(0).nGolesP) & " - " & Trim(sEquipos(1).nGolesP)
        EnviarPartido()


        ' Balonmano14 is enabled again with the Mensajes(113) caption. Because the state is now 6,
        ' its next click takes the branch that finishes the match as state 7.
        Balonmano14.Enabled = True
        Balonmano14.Text = Mensajes(113)


    End Sub


End Class

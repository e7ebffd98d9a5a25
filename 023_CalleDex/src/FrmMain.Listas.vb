' Drives the event-entry screen: every LstPil list box reports its selection changes to
' ListPilClick, which reacts according to which list was clicked and to the current
' iFormatoProcedencia. Depending on those, it shows, hides or moves the lists, fills them with
' drivers, opens Frame8, FrameTipoN2 or Frame4, and enables _CmdAccion_0 once enough has been
' chosen. OptionSelected carries the choice made in list 0 over to the later click in list 1, so
' list 0 must be answered first. ActivarMenusClfSegunDeportePrueba sets the classification menus
' from DeporteElegido, strPrueba.IdClf and strPrueba.Estado, and MnClf_Click produces the final
' classification after the user confirms it.
Option Strict Off
Option Explicit On

Imports System.Xml
Partial Friend Class FrmMain
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows FrameEstado, Frame1 and Frame2 again and hides Frame4 and the third list, leaving the
    ''' layout that the indice 10 branch of ListPilClick sets up.
    ''' </summary>
    Private Sub _CmdAccion_1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _CmdAccion_1.Click
        LstPil.Item(2).Visible = False
        Frame4.Visible = False

        FrameEstado.Visible = True
        Frame1.Visible = True
        Frame2.Visible = True
    End Sub

    ''' <summary>
    ''' Not bound with Handles; ListBoxAsignarEventos attaches it to every LstPil list, so it runs
    ''' on each SelectedIndexChanged, including changes made from code.
    ''' </summary>
    Sub ListPilClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Contador As Short
        Dim Texto As String

        Dim Aux As ListBox
        ' Option Strict Off allows this implicit cast from Object, which fails at run time if the
        ' sender is not a ListBox.
        Aux = sender

        ' LstPil.Index gives the list's position in the control array: 0 is the option list and 1
        ' is the driver list. Only those two are handled here, so a selection in list 2 does
        ' nothing.
        Select Case LstPil.Index(Aux)
            Case 0
                Select Case iFormatoProcedencia
                    ' Deporte 11.
                    Case 300, 301
                        ' The stored tyre is only looked up for sport 11, and only when the format
                        ' is 300.
                        If DeporteElegido = 11 Then
                            ' Selección de Neumáticos en la Clasificación.
                            If iFormatoProcedencia = 300 Then
                                ' Builds the filter from the selected driver, the test's IdClf and
                                ' IdSubPrb. For example, driver 14, IdClf 5 and IdSubPrb 2 give
                                ' "NIDJugador = 14 AND IdPrb= 5 AND IdSubPrb = 2".
                                Texto = "NIDJugador = " & Trim(CStr(LstPil.Item(0).SelectedItem.indice)) & " AND IdPrb= " & Trim(CStr(strPrueba.IdClf)) & " AND IdSubPrb = " & Trim(Trim(CStr(strPrueba.IdSubPrb)))

                                Dim Neu As Short

                                ' Reads the TipoNeumatico column of Clasificacion for that filter.
                                ' Option Strict Off converts the result implicitly to Short.
                                Neu = GetColDeTabla("Clasificacion", "TipoNeumatico", Texto)

                                ' Looks through the ten tyre entries for the one whose indice
                                ' equals Neu. If none matches, the combo keeps its current
                                ' selection. CbTN2 must already hold at least ten items, as the
                                ' format 302 branch builds them.
                                For Contador = 0 To 9
                                    If Neu = CbTN2.Items.Item(Contador).indice Then
                                        CbTN2.SelectedIndex = Contador
                                        Exit For
                                    End If
                                Next Contador

                            End If
                        End If

                        ' In formats 300 and 301, any selection in list 0 is enough to enable the
                        ' action button.
                        _CmdAccion_0.Enabled = True

                    Case 306
                        With sJugada

                            ' The selected item's indice becomes the play's C1 and its indicealfa
                            ' becomes Hch. Hch is then compared with the number 17 under late
                            ' binding.
                            .C1 = LstPil.Item(0).SelectedItem.indice
                            .Hch = LstPil.Item(0).SelectedItem.indicealfa

                            Select Case .Hch
                                Case 17 'Pasar
                                    Select Case .C1
                                        Case 7 'Salida
                                            ' The pass-out case needs no driver: it hides both
                                            ' lists and asks for a single value in _Txt8_0.
                                            LstPil.Item(0).Visible = False
                                            LstPil.Item(1).Visible = False

                                            Frame8.Visible = True

                                            Frame8.Text = MensajesMotor(251)
                                            _Label8_0.Text = MensajesMotor(252)

                                            _Label8_1.Visible = False

                                            _Txt8_0.Visible = True
                                            _Txt8_0.Text = ""

                                            _Txt8_1.Visible = False

                                            FrameTipoN2.Visible = False

                                            _CmdAccion_0.Enabled = True

                                    End Select

                            End Select

                        End With

                        ' In format 306 the action button is enabled whatever was chosen, not only
                        ' in the pass-out case.
                        _CmdAccion_0.Enabled = True

                    Case 302
                        ' Hay que seleccionar los pilotos.
                        LstPil.Item(1).Visible = True
                        ' Kept in OptionSelected so that the list 1 branch for format 302 knows
                        ' whether a tyre is needed.
                        OptionSelected = LstPil.Item(0).SelectedItem.indice
                        CargarPilotosDeBaseCarrera(LstPil.Item(1))

                        If OptionSelected = 23 Then
                            ' Seleccionar el Tipo de Neumático con el que se va a salir a pista
                            Frame8.Visible = True
                            Frame8.Text = MensajesMotor(471)

                            ' Frame8 is placed 5 pixels to the right of list 0's left edge.
                            Frame8.Left = LstPil.Item(0).Left + 5

                            FrameTipoN2.Visible = True
                            CbTN2.Items.Clear()
                            'inicializar ComboBox Tipo Neumático
                            For Contador = 0 To 9
                                ' Each tyre type takes its text from message 456 + Contador and
                                ' its indice from Contador. For example, Contador 3 gives message
                                ' 459 with indice 3, which is the value compared with
                                ' TipoNeumatico later.
                                CbTN2.Items.Add(New Mdl_ClasesGs.ELista(MensajesMotor(456 + Contador), Contador, ""))
                            Next Contador

                            ' Starts with no tyre selected, so nothing is shown until a driver is
                            ' clicked in list 1.
                            CbTN2.SelectedIndex = -1
                            CbTN2.Text = ""
                            _Txt8_0.Visible = False
                            _Txt8_1.Visible = False

                            _Label8_0.Visible = False
                            _Label8_1.Visible = False
                        End If

                    Case 308
                        ' Tipo de movimiento del piloto
                        Select Case LstPil.Item(0).SelectedItem.indice
                            ' Movement types 1 to 3 need no driver, so the action button is
                            ' enabled at once. Every other type waits for a driver to be chosen in
                            ' list 1.
                            Case 1, 2, 3
                                _CmdAccion_0.Enabled = True

                                OptionSelected = LstPil.Item(0).SelectedItem.indice
                            Case Else
                                LstPil.Item(1).Visible = True

                                OptionSelected = LstPil.Item(0).SelectedItem.indice
                                CargarPilotosDeBaseCarrera(LstPil.Item(1))
                        End Select

                    Case 309
                        LstPil.Item(1).Visible = True

                        OptionSelected = LstPil.Item(0).SelectedItem.indice

                        ' Only options 0 to 5 take a driver. For any other option the list shown
                        ' just above is hidden again.
                        Select Case OptionSelected
                            Case 0 To 5
                                CargarPilotosDeBaseCarrera(LstPil.Item(1))
                            Case Else
                                ' Que oculte la lista de Pilotos
                                LstPil.Item(1).Visible = False
                        End Select

                    Case 310
                        ' Reclutamiento, Retirada de Moto y Nombramiento de Relevo.
                        LstPil.Item(1).Visible = True
                        LstPil.Item(2).Visible = True
                        ' List 2 takes list 0's place on screen, and list 0 is hidden. From then
                        ' on, drivers for this action are picked from list 2.
                        LstPil.Item(2).Top = LstPil.Item(0).Top
                        LstPil.Item(2).Left = LstPil.Item(0).Left

                        OptionSelected = LstPil.Item(0).SelectedItem.indice
                        LstPil.Item(0).Visible = False
                        CargarPilotosDeBaseCarrera(LstPil.Item(2))

                        If OptionSelected = 7 Then ' Si es un reclutamiento, usar todos los pilotos, ya que puede ser nuevo
                            LstPil.Item(1).Items.Clear()

                            ' A recruit may not be in the race yet, so list 1 gets the plain
                            ' numbers 1 to 50 instead of the race drivers. The text matches the
                            ' indice, for example "12" with indice 12.
                            For Contador = 1 To 50
                                LstPil.Item(1).Items.Add(New Mdl_ClasesGs.ELista(Trim(CStr(Contador)), Contador, ""))
                            Next Contador
                        Else
                            CargarPilotosDeBaseCarrera(LstPil.Item(1))
                        End If

                    Case 315

                        Select Case LstPil.Item(0).SelectedItem.indice
                            ' These event types need no driver and enable the button directly.
                            Case 17, 22, 23, 29
                                _CmdAccion_0.Enabled = True
                            ' These event types need a driver, and the button is only enabled by
                            ' the list 1 branch below once one is clicked.
                            Case 1, 2, 3, 4, 6, 7, 8, 9, 11, 13, 14, 15, 16, 18, 20, 21, 27, 28
                                LstPil.Item(1).Visible = True
                                OptionSelected = LstPil.Item(0).SelectedItem.indice
                                CargarPilotosDeBaseCarrera(LstPil.Item(1))
                                LstPil.Item(1).Visible = True
                            Case 5 'Abandono.
                                ' Abandon, Start and Injury change all follow the same pattern:
                                ' list 0 is hidden, the driver list is moved into its place, and
                                ' Frame8 asks for one value with its own heading and label
                                ' messages.
                                LstPil.Item(0).Visible = False
                                LstPil.Item(1).Visible = True
                                LstPil.Item(1).Left = LstPil.Item(0).Left
                                CargarPilotosDeBaseCarrera(LstPil.Item(1))

                                Frame8.Visible = True
                                Frame8.Text = MensajesMotor(247)
                                _Label8_0.Text = MensajesMotor(248)

                                _Label8_1.Visible = False

                                _Txt8_0.Visible = True
                                _Txt8_0.Text = ""

                                _Txt8_1.Visible = False

                                FrameTipoN2.Visible = False

                                _CmdAccion_0.Enabled = True
                            Case 10
                                ' Switches to the layout where the classification is entered and
                                ' recorded. The status frame and Frame1 to Frame3 are hidden, both
                                ' action buttons get new captions, and _CmdAccion_0 stays disabled
                                ' until a driver is chosen in list 1.
                                Frame4.Visible = True
                                Frame4.Text = MensajesMotor(291)

                                ' Deshabilitar acciones hasta grabar.
                                FrameEstado.Visible = False
                                Frame1.Visible = False
                                Frame2.Visible = False
                                Frame3.Visible = False

                                _CmdAccion_0.Text = MensajesMotor(9)
                                _CmdAccion_1.Text = MensajesMotor(42)
                                _CmdAccion_0.Enabled = False

                                iFormatoProcedencia = 315

                                LstPil.Item(0).Visible = True
                                LstPil.Item(1).Visible = True

                                ' In this mode both lists are filled from the classification
                                ' instead of from the race drivers.
                                CogerPilotosDeClasificacion(LstPil.Item(0))
                                CogerPilotosDeClasificacion(LstPil.Item(1))
                            Case 12  'Inicio.

                                LstPil.Item(0).Visible = False
                                LstPil.Item(1).Visible = True

                                LstPil.Item(1).Left = LstPil.Item(0).Left
                                CargarPilotosDeBaseCarrera(LstPil.Item(1))

                                Frame8.Visible = True
                                Frame8.Text = MensajesMotor(243)

                                _Label8_0.Text = MensajesMotor(244)

                                _Label8_1.Visible = False

                                _Txt8_0.Visible = True
                                _Txt8_0.Text = ""
                                _Txt8_1.Visible = False

                                _CmdAccion_0.Enabled = True


                            Case 19 'Vuelta de reconocimiento.

                                ' The reconnaissance lap concerns no single driver, so both lists
                                ' are hidden and only a value is asked for.
                                LstPil.Item(0).Visible = False
                                LstPil.Item(1).Visible = False

                                Frame8.Visible = True
                                Frame8.Text = MensajesMotor(366)
                                _Label8_0.Text = MensajesMotor(383)

                                _Label8_1.Visible = False

                                _Txt8_0.Visible = True
                                _Txt8_0.Text = ""
                                _Txt8_1.Visible = False

                                _CmdAccion_0.Enabled = True

                            Case 24 'Cambio por Lesión.

                                LstPil.Item(0).Visible = False
                                LstPil.Item(1).Visible = True

                                LstPil.Item(1).Left = LstPil.Item(0).Left
                                CargarPilotosDeBaseCarrera(LstPil.Item(1))

                                Frame8.Visible = True
                                Frame8.Text = MensajesMotor(289)

                                _Label8_0.Text = MensajesMotor(290)

                                _Label8_1.Visible = False

                                _Txt8_0.Visible = True
                                _Txt8_0.Text = ""
                                _Txt8_1.Visible = False

                                _CmdAccion_0.Enabled = True

                        End Select

                    ' For formats 303, 304, 305 and 307 a choice in list 0 has no effect here.
                    Case 303

                    Case 304

                    Case 305

                    Case 307

                End Select

            ' List 1 holds the drivers. Its click completes the choice started in list 0.
            Case 1
                Select Case iFormatoProcedencia

                    Case 302
                        If OptionSelected = 23 Then 'Este es el único que requiere tipo de neumático
                            ' Clears the tyre left by a previous driver and looks up the one stored
                            ' for the driver just clicked.
                            CbTN2.SelectedIndex = -1
                            If CbTN2.SelectedIndex < 0 Then
                                ' Same filter as the format 300 branch, but it uses the driver
                                ' selected in list 1.
                                Texto = "NIDJugador = " & Trim(CStr(LstPil.Item(1).SelectedItem.indice)) & " AND IdPrb= " & Trim(CStr(strPrueba.IdClf)) & " AND IdSubPrb = " & Trim(Trim(CStr(strPrueba.IdSubPrb)))

                                Dim Neu As Short

                                Neu = GetColDeTabla("Clasificacion", "TipoNeumatico", Texto)

                                For Contador = 0 To 9
                                    If Neu = CbTN2.Items.Item(Contador).indice Then
                                        CbTN2.SelectedIndex = Contador
                                        Exit For
                                    End If
                                Next Contador
                            End If
                        End If

                        ' The button is enabled for format 302 even when no stored tyre was found.
                        _CmdAccion_0.Enabled = True

                    ' For these formats, choosing the driver is the last step, so the action
                    ' button becomes available.
                    Case 303, 305, 308, 309, 310, 315

                        _CmdAccion_0.Enabled = True
                    Case 304
                    Case 306
                    Case 307
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Must run once while the form is being set up. Each further call attaches ListPilClick again,
    ''' and it would then run once more for every selection change.
    ''' </summary>
    Private Sub ListBoxAsignarEventos()

        ' Eventos para las listas
        Dim Lista As ListBox
        For Each Lista In LstPil
            AddHandler Lista.SelectedIndexChanged, AddressOf ListPilClick
        Next Lista

    End Sub

    Private Sub MskVr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MskVr.Click
        ' Every click puts the caret at the start of the mask, with nothing selected, so typing
        ' begins at the first position.
        MskVr.SelectionStart = 0
        MskVr.SelectionLength = 0
    End Sub

    Private Sub MnClf_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnClf.Click
        Dim Tmp As String
        Dim Rpta As Microsoft.VisualBasic.MsgBoxResult
        Dim Correcto As Boolean

        ' The name is the five-digit, zero-padded competition code, so code 42 gives
        ' "CGF_00042.Xml".
        Tmp = "CGF_" & String.Format("{0:00000}", CodigoCompeticion) & ".Xml"

        Rpta = MsgBox(MensajesMotor(414), MsgBoxStyle.YesNo, MensajesMotor(14))

        ' Answering No leaves everything unchanged.
        If Rpta = MsgBoxResult.No Then Exit Sub

        Correcto = True

        ' SE EMPIEZAN A CARGAR LOS DATOS DE LA CLASIFICACION GENERAL 
        ' QUE SERVIRA PARA CARGAR LA RENTABILIDAD EN LA LISTA DE PILOTOS
        CargarClasificacionGeneralFinal(ArchivoCGF, Jornada, 1)
        ' Adds one more difference type each time it runs. The menu is disabled further down, so
        ' it cannot be run twice from the menu.
        CbTipoDif.Items.Add(New Mdl_ClasesGs.ELista(MensajesMotor(142), 8, ""))
        ListarClasificacion()

        ' The flag is set before EnviarPartido is called, so it is already true during that call.
        bGenerarClf = True
        EnviarPartido()
        ' Once the final classification has been generated, the menu, the grid, Frame3 and the
        ' driver lists are locked so the classification cannot be generated or edited again.
        MnClf.Enabled = False
        FlexClf1.Enabled = False
        Frame3.Visible = False
        _LstP_0.Enabled = False
        LstPilotos.Enabled = False

        MsgBox(MensajesMotor(413), MsgBoxStyle.Information, MensajesMotor(14))
    End Sub

    Private Sub CorregirQ2ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MnClfQ2.Click
        ' QSel is set to 2 before FrmCorregir opens as a modal dialog, and the dialog is disposed
        ' as soon as it closes.
        QSel = 2

        Dim fo As New FrmCorregir
        fo.ShowDialog()
        fo.Dispose()
        fo = Nothing
    End Sub

    ''' <summary>
    ''' Only sports 10 and 11 are handled; for any other sport no menu is changed. Each branch sets
    ''' only some properties, so the ones it leaves alone keep the values from the previous call.
    ''' </summary>
    Sub ActivarMenusClfSegunDeportePrueba()
        ' Menú.
        ' Sólo obtener la de las pruebas que tienen clasificación.

        Select Case DeporteElegido

            Case 10

                Select Case strPrueba.IdClf

                    Case 1, 5, 12
                        ' In sport 10, the final classification menu only appears when Estado is
                        ' 7. In any other state the MnAut menu is shown instead and the
                        ' classification menu is hidden.
                        Select Case strPrueba.Estado
                            Case 7
                                MnAut.Visible = False

                                MnClasificacion.Visible = True    ' Visualizar Mn de clasificación
                                MnClf.Visible = True
                                MnClasificacion.Enabled = True
                                MnClf.Enabled = True
                                MnClfQ1.Visible = False
                                MnClfQ2.Visible = False
                                MnClfQ3.Visible = False

                            Case Else
                                MnAut.Visible = True

                                MnClasificacion.Visible = False

                        End Select

                    Case Else
                        MnClasificacion.Visible = False

                End Select

            Case 11

                Select Case strPrueba.IdClf

                    Case 5, 11
                        ' The qualifying sessions unlock one by one as Estado advances. States 0
                        ' and 1 show Q1 to Q3 disabled, 2 enables Q1, 3 enables Q1 and Q2, and 7
                        ' enables all three.
                        Select Case strPrueba.Estado
                            Case 0, 1
                                MnClasificacion.Visible = True
                                MnClf.Visible = False
                                MnClfQ1.Visible = True
                                MnClfQ2.Visible = True
                                MnClfQ3.Visible = True
                                MnClfQ1.Enabled = False
                                MnClfQ2.Enabled = False
                                MnClfQ3.Enabled = False
                            Case 2
                                MnClasificacion.Visible = True
                                MnClf.Visible = False
                                MnClfQ1.Visible = True
                                MnClfQ2.Visible = True
                                MnClfQ3.Visible = True
                                MnClfQ1.Enabled = True
                                MnClfQ2.Enabled = False
                                MnClfQ3.Enabled = False
                            Case 3
                                MnClasificacion.Visible = True
                                MnClf.Visible = False
                                MnClfQ1.Visible = True
                                MnClfQ2.Visible = True
                                MnClfQ3.Visible = True
                                MnClfQ1.Enabled = True
                                MnClfQ2.Enabled = True
                                MnClfQ3.Enabled = False
                            Case 7
                                MnClasificacion.Visible = True
                                MnClf.Visible = False
                                MnClasificacion.Enabled = True
                                MnClf.Enabled = False
                                MnClfQ1.Visible = True
                                MnClfQ2.Visible = True
                                MnClfQ3.Visible = True
                                MnClfQ1.Enabled = True
                                MnClfQ2.Enabled = True
                                MnClfQ3.Enabled = True
                            Case Else
                                MnClasificacion.Visible = False
                        End Select

                    Case 1
                        ' For IdClf 1, Q1 to Q3 are always available. The final classification
                        ' menu only appears when Estado is 7, and MnAut is hidden in that state.
                        Select Case strPrueba.Estado
                            Case 7
                                MnAut.Visible = False

                                MnClasificacion.Visible = True    ' Visualizar Mn de clasificación
                                MnClf.Visible = True
                                MnClasificacion.Enabled = True
                                MnClf.Enabled = True

                                MnClfQ1.Visible = True
                                MnClfQ2.Visible = True
                                MnClfQ3.Visible = True
                                MnClfQ1.Enabled = True
                                MnClfQ2.Enabled = True
                                MnClfQ3.Enabled = True

                            Case Else
                                MnAut.Visible = True

                                MnClasificacion.Visible = True
                                MnClf.Visible = False
                                MnClasificacion.Enabled = True
                                MnClf.Enabled = False

                                ' Clasificaciones
                                MnClfQ1.Visible = True
                                MnClfQ2.Visible = True
                                MnClfQ3.Visible = True
                                MnClfQ1.Enabled = True
                                MnClfQ2.Enabled = True
                                MnClfQ3.Enabled = True
                        End Select

                    Case 12
                        ' Like IdClf 1, except that at Estado 7 the sprint menu is offered instead
                        ' of MnClf, which stays hidden in both states.
                        Select Case strPrueba.Estado
                            Case 7
                                MnAut.Visible = False

                                MnClasificacion.Visible = True    ' Visualizar Mn de clasificación
                                mnClfSprint.Visible = True
                                MnClf.Visible = False
                                MnClasificacion.Enabled = True
                                mnClfSprint.Enabled = True

                                MnClfQ1.Visible = True
                                MnClfQ2.Visible = True
                                MnClfQ3.Visible = True
                                MnClfQ1.Enabled = True
                                MnClfQ2.Enabled = True
                                MnClfQ3.Enabled = True

                            Case Else

                                MnAut.Visible = True

                                MnClasificacion.Visible = True
                                MnClf.Visible = False
                                mnClfSprint.Visible = False
                                MnClasificacion.Enabled = True
                                MnClf.Enabled = False

                                ' Clasificaciones
                                MnClfQ1.Visible = True
                                MnClfQ2.Visible = True
                                MnClfQ3.Visible = True
                                MnClfQ1.Enabled = True
                                MnClfQ2.Enabled = True
                                MnClfQ3.Enabled = True

                        End Select

                    Case Else
                        MnClasificacion.Visible = False

                End Select

        End Select
    End Sub

    Public Sub PonerTextoAFrame1()
        ' Appends the number of drivers in parentheses to heading message 47, so 22 drivers give
        ' the heading followed by " (22)". Option Strict Off lets Trim turn the count into text.
        Frame1.Text = MensajesMotor(47) & " (" & Trim(LstPilotos.Items.Count) & ")"

    End Sub

End Class

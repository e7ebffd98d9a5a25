' Builds a dialog that collects the details of one play into the shared sJugada record and saves
' it. The global DeporteElegido picks between two families of event codes (3/103 and 4/104), and
' iFormatoProcedencia picks which play is being entered. On first paint a team radio group is
' created. Checking a team fills a player list and loads a first option group; each checked option
' stores its 1-based Tag in sJugada, clears the levels beneath it and loads the next group or
' list, so data flows down Frame2(0), Frame2(1), Frame4 and Frame5. Accept saves through
' GrabarJugada or, for 4/104, through BM_Aceptar; Cancel and Exit empty the frames and close.
Option Strict Off
Option Explicit On
Public Class FrmDatos2
	Inherits System.Windows.Forms.Form
	'Definición de Constantes
	Const SEPARACION_RADIO_BUTTON As Short = 20 'DistanciaDelTextoLibre_FHU
	''' <summary>
	''' Layout for the run-time radio buttons. The first button sits at (INI_X, INI_Y) inside its
	''' frame and each further one ESPACIO_POR_RADIO_BUTTON lower, so a frame with n buttons gets
	''' height n * 20 + 15; for three buttons that is 75, with rows at y = 15, 35 and 55.
	''' </summary>
	Const INI_X As Short = 15 'Inicio en el eje X de los RadioButtons
	Const INI_Y As Short = 15 'Inicio en el eje Y de los RadioButtons
	Const ANCHO_RADIO_BUTTON As Short = 160 'Ancho de los RadioButtons
	Const ALTO_RADIO_BUTTON As Short = 17 ' Alto de cada RadioButton
	Const ESPACIO_POR_RADIO_BUTTON As Short = 20 'Espacio ocupado por RadioButon
	''' <summary>
	''' Gap used by LoadOption2 and LoadOption4 when they stack Frame2(1) below Frame2(0) and Frame4
	''' below Frame2(1).
	''' </summary>
	Const SEPARACION_ENTRE_FRAMES As Short = 10 'Espacio entre frames
	'Variables de Módulo
	Dim bActivate As Boolean
	''' <summary>
	''' Counts of buttons last created by LoadOption1, LoadOption2 and LoadOption5.
	''' ComienzaEventoBalonmano checks them so that a default from sBMDef is applied only when that
	''' group exists. Load sets all of them to zero.
	''' </summary>
	Dim iLoaded1 As Short
	Dim iLoaded2 As Short
	Dim iLoaded3 As Short
	Dim iLoaded4 As Short
	Dim iLoaded5 As Short
	''' <summary>
	''' Team buttons created by LoadFrameEquipos. Slots 0 and 1 carry Tags "1" and "2". Slot 2 is
	''' created only for 4/104 with format 3008, and it carries Tag "0".
	''' </summary>
	Dim OptionEquipos() As RadioButton
    ''' <summary>
    ''' Indexable aliases for the designer frames and player lists, filled in Load. Code addresses
    ''' list 0, which feeds NIDJg and Jg, and list 1, which feeds NIDJA1 and JA1, by number.
    ''' </summary>
    Dim Frame1(2) As GroupBox
    Dim LstJugadores(2) As ListBox
    ''' <summary>
    ''' Run-time button groups, one per level: Option1 lives in Frame2(0), Option2 in Frame2(1),
    ''' Option4 in Frame4 and Option5 in Frame5. Each array is ReDimmed with one more slot than the
    ''' buttons created, and slot i holds the button whose Tag is i + 1.
    ''' </summary>
    Dim Option1() As RadioButton
    Dim Option2() As RadioButton
    Dim Option4() As RadioButton
    Dim Option5() As RadioButton
    ''' <summary>
    ''' Slots 0 and 1 are the designer frames, slot 2 is Frame4 and slot 3 is Frame5 (set in Load).
    ''' LoadOption4 and LoadOption5 add their buttons through these slots, so VaciarFrame(2) and
    ''' VaciarFrame(3) empty Frame4 and Frame5.
    ''' </summary>
    Dim Frame2(4) As GroupBox
	
	
	''' <summary>
	''' Function keys act on the match without closing the dialog. F1 and F4 call ManejarReloj with
	''' 1 and 2, and F12 calls CambiarPosesion. F5 and F6 give possession to a team chosen from
	''' sEquipos(0).Direccion. F2 and F3 are matched but do nothing.
	''' </summary>
	Private Sub FrmDatos2_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
		
        Dim keyCode As Short = e.KeyCode
        Dim Shift As Short = e.KeyData \ &H10000

        Select Case keyCode
            Case System.Windows.Forms.Keys.F1
                ManejarReloj(1)
            Case System.Windows.Forms.Keys.F4
                ManejarReloj(2)
            Case System.Windows.Forms.Keys.F5
                ' F5 and F6 mirror each other. With sEquipos(0).Direccion = 1, F5 gives possession
                ' to team 1 and F6 to team 2. With Direccion = 0 the two keys swap. Any other
                ' Direccion value sends both keys to team 2.
                If sEquipos(0).Direccion = 1 Then DarPosesion(1) Else DarPosesion(2)
            Case System.Windows.Forms.Keys.F6
                If sEquipos(0).Direccion = 0 Then DarPosesion(1) Else DarPosesion(2)
            Case System.Windows.Forms.Keys.F12
                CambiarPosesion()
            Case System.Windows.Forms.Keys.F2
            Case System.Windows.Forms.Keys.F3
        End Select
		
		
		keyCode = 0
	End Sub
	
    ''' <summary>
    ''' Only centers the form, wires the index arrays to the designer controls and clears state.
    ''' Captions, visibility and the first selections are set later, on the first Paint.
    ''' </summary>
    Private Sub FrmDatos2_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.CenterToParent()

        bActivate = False
        Frame1(0) = _Frame1_0
        Frame1(1) = _Frame1_1
        LstJugadores(0) = _LstJugadores_0
        LstJugadores(1) = _LstJugadores_1
        Frame2(0) = _Frame2_0
        Frame2(1) = _Frame2_1
        Frame2(2) = Frame4
        Frame2(3) = Frame5
        ' The counters start at zero so that no sBMDef default is applied before its group has
        ' been built.
        iLoaded1 = 0
        iLoaded2 = 0
        iLoaded3 = 0
        iLoaded4 = 0
        iLoaded5 = 0

    End Sub
	
    ''' <summary>
    ''' bActivate turns this into one-time setup on the first paint. Captions come from Mensajes,
    ''' Accept starts disabled and every detail frame is hidden. The team group is then built,
    ''' except in format 602 of 3/103, where the dialog becomes free-text entry showing both teams'
    ''' player lists.
    ''' </summary>
    Private Sub FrmDatos2_Paint(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If Not bActivate Then
            bActivate = True
            CmdCancelar.Text = Mensajes(42) '"&Cancelar Jugada"
            CmdSalir.Text = Mensajes(8) 'Cancelar Partido
            CmdAceptar.Text = Mensajes(9) 'Aceptar
            ' Accept stays disabled until a handler reaches a complete play and enables it.
            ' ResetFrames and ResetFramesBalonmano disable it again whenever a higher level
            ' changes.
            CmdAceptar.Enabled = False
            CmdCancelar.Enabled = True
            FrameEquipos.Visible = True
            Frame1(0).Visible = False
            Frame1(1).Visible = False
            Frame2(0).Visible = False
            Frame2(1).Visible = False
            Frame5.Visible = False
            Frame6.Visible = False
            Select Case DeporteElegido
                Case 3, 103
                    Select Case iFormatoProcedencia
                        ' Format 602 skips team selection. The two player lists move into the
                        ' positions of the team frame and Frame5 and show team 1 and team 2.
                        ' Clicking a name appends it to TxtTexto through the list handlers.
                        ' Frame6's caption becomes sIdiomaElegido, and Accept is available at
                        ' once.
                        Case 602
                            Frame2(0).Visible = False
                            Frame2(1).Visible = False
                            FrameEquipos.Visible = False
                            Frame4.Visible = False
                            Frame5.Visible = False

                            Frame1(0).Top = FrameEquipos.Top
                            Frame1(1).Top = Frame5.Top
                            Frame1(0).Visible = True
                            Frame1(0).Text = ""
                            Frame1(1).Visible = True
                            Frame1(1).Text = ""

                            VisualizarJugadores(LstJugadores(0), 1, 10)
                            VisualizarJugadores(LstJugadores(1), 2, 10)

                            Frame6.Visible = True
                            Frame6.Text = sIdiomaElegido
                            CmdAceptar.Enabled = True
                        Case Else
                            ' LoadFrameEquipos creates the team buttons and, for most formats,
                            ' checks one of them. That runs OptionEquipos_CheckedChanged and
                            ' starts the cascade while still inside this paint.
                            LoadFrameEquipos()
                    End Select
                Case 4, 104
                    ' LoadFrameEquipos already calls ComienzaEventoBalonmano for sports 4 and 104.
                    LoadFrameEquipos()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Handles both CheckedChanged and Click of every team button. When a button becomes unchecked
    ''' the handler exits at once, so only the newly checked button does work. Its Tag ("1" or "2",
    ''' or "0" for the extra 3008 button) is converted to Index, the 1-based team number.
    ''' </summary>
    Private Sub OptionEquipos_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim I As Short
        Dim OptionEquipos As RadioButton = TryCast(eventSender, RadioButton)
        If OptionEquipos Is Nothing Then Return
        Dim Index As Short
        If OptionEquipos.Checked Then
            Index = OptionEquipos.Tag
        Else
            Exit Sub
        End If
        ' For 3/103 the chosen team becomes the active team. Its code and name are copied from
        ' sEquipos, which is 0-based, hence Index - 1.
        Select Case DeporteElegido
            Case 3, 103
                iEquipoActivo = Index
                sJugada.iEqSel = Index
                sJugada.CodEq = sEquipos(Index - 1).iNidEq
                sJugada.Eq = sEquipos(Index - 1).Equipo

                ' Frame2(0) is emptied and its counter cleared before any LoadOption1 below.
                ' Without this, reselecting a team would add a second set of buttons on top of the
                ' first.
                VaciarFrame(0)
                iLoaded1 = 0
                Select Case iFormatoProcedencia
                    ' Format 210 needs only the team, so every detail frame is hidden and Accept
                    ' is enabled straight away.
                    Case 210
                        Frame2(0).Visible = False
                        Frame2(1).Visible = False
                        Frame6.Visible = False
                        Frame1(0).Visible = False
                        Frame1(1).Visible = False
                        Frame5.Visible = False
                        CmdAceptar.Enabled = True
                    ' Format 213 shows three first-level options with no player list. The player
                    ' is asked for later, in list 1, by Option1_CheckedChanged.
                    Case 213
                        Frame2(0).Visible = True
                        Frame2(0).Text = Mensajes(267)
                        LoadOption1(3, 268)
                    ' Format 7 shows both lists for the same team. Accept is enabled only when
                    ' both lists have the same non-zero number of selected items, and
                    ' _LstJugadores_1_SelectedIndexChanged repeats this check on later clicks.
                    Case 7
                        Frame1(0).Visible = True
                        Frame1(0).Text = Mensajes(243) '"Seleccione jugador que crea la ocasión"
                        VisualizarJugadores(LstJugadores(0), Index, 10)
                        Frame1(1).Visible = True
                        Frame1(1).Text = Mensajes(244) '"Seleccione jugador que da la asistencia"
                        LstJugadores(1).Visible = True
                        VisualizarJugadores(LstJugadores(1), Index, 10)
                        If LstJugadores(0).SelectedItems.Count = LstJugadores(1).SelectedItems.Count And (LstJugadores(0).SelectedItems.Count <> 0) Then
                            CmdAceptar.Enabled = True
                        Else
                            CmdAceptar.Enabled = False
                        End If
                    Case 207 'Equipo Provoca Falta -> Selecc. Jugador que provoca la falta
                        Frame1(0).Visible = True
                        Frame1(0).Text = Mensajes(205) '"Seleccione Jugador que provoca la falta"
                        VisualizarJugadores(LstJugadores(0), Index, 10)
                        ' Direccion is copied from the selected team. iEqSel was just set to
                        ' Index, so this reads the same sEquipos entry as Index - 1.
                        sJugada.Direccion = sEquipos(sJugada.iEqSel - 1).Direccion
                        ' When a pending player id is set, the list-0 row whose indice matches is
                        ' selected. Setting SelectedIndex raises
                        ' _LstJugadores_0_SelectedIndexChanged, which fills NIDJg and Jg as if the
                        ' user had clicked that row. The loop stops at the first match and selects
                        ' nothing if no row matches.
                        If lNidJugadorPendiente Then
                            For I = 0 To LstJugadores(0).Items.Count - 1
                                If lNidJugadorPendiente = LstJugadores(0).Items.Item(I).indice Then
                                    LstJugadores(0).SelectedIndex = I
                                    Exit For
                                End If
                            Next
                        End If

                        Frame2(0).Text = Mensajes(259)
                        Frame2(0).Visible = True
                        ' First-level options use consecutive messages. LoadOption1(4, 198)
                        ' creates four buttons captioned Mensajes(198) to Mensajes(201), tagged
                        ' "1" to "4".
                        LoadOption1(4, 198)
                    Case 203
                        Frame1(0).Visible = True
                        Frame1(0).Text = Mensajes(205)
                        VisualizarJugadores(LstJugadores(0), Index, 10)
                        sJugada.Direccion = sEquipos(sJugada.iEqSel - 1).Direccion
                        If lNidJugadorPendiente Then
                            For I = 0 To LstJugadores(0).Items.Count - 1
                                If lNidJugadorPendiente = LstJugadores(0).Items.Item(I).indice Then
                                    LstJugadores(0).SelectedIndex = I
                                    Exit For
                                End If
                            Next
                        End If
                        ' Format 203 offers ten first-level options starting at Mensajes(246).
                        ' Option1_CheckedChanged treats option numbers below 9 differently from 9
                        ' and 10.
                        Frame2(0).Visible = True
                        Frame2(0).Text = Mensajes(245)
                        LoadOption1(10, 246)
                    Case 208
                        Frame1(0).Visible = True
                        Frame1(0).Text = Mensajes(205)
                        VisualizarJugadores(LstJugadores(0), Index, 10)
                        sJugada.Direccion = sEquipos(sJugada.iEqSel - 1).Direccion
                        If lNidJugadorPendiente Then
                            For I = 0 To LstJugadores(0).Items.Count - 1
                                If lNidJugadorPendiente = LstJugadores(0).Items.Item(I).indice Then
                                    LstJugadores(0).SelectedIndex = I
                                    Exit For
                                End If
                            Next
                        End If
                        Frame2(0).Visible = True
                        Frame2(0).Text = Mensajes(261)
                        LoadOption1(2, 262)


                    Case 202
                        Frame1(0).Visible = True
                        Frame1(0).Text = Mensajes(205)
                        VisualizarJugadores(LstJugadores(0), Index, 10)
                        sJugada.Direccion = sEquipos(sJugada.iEqSel - 1).Direccion
                        If lNidJugadorPendiente Then
                            For I = 0 To LstJugadores(0).Items.Count - 1
                                If lNidJugadorPendiente = LstJugadores(0).Items.Item(I).indice Then
                                    LstJugadores(0).SelectedIndex = I
                                    Exit For
                                End If
                            Next
                        End If
                        Frame2(0).Visible = True
                        Frame2(0).Text = Mensajes(261)
                        LoadOption1(9, 122)
                    Case 201
                        Frame1(0).Visible = True
                        Frame1(0).Text = Mensajes(205)
                        VisualizarJugadores(LstJugadores(0), Index, 10)
                        sJugada.Direccion = sEquipos(sJugada.iEqSel - 1).Direccion
                        If lNidJugadorPendiente Then
                            For I = 0 To LstJugadores(0).Items.Count - 1
                                If lNidJugadorPendiente = LstJugadores(0).Items.Item(I).indice Then
                                    LstJugadores(0).SelectedIndex = I
                                    Exit For
                                End If
                            Next
                        End If
                        Frame2(0).Visible = True
                        Frame2(0).Text = Mensajes(206)
                        ' Formats 201 and 205 load the same three options from Mensajes(78) under
                        ' different frame captions. Option1_CheckedChanged then branches on 1, 2
                        ' and 3 for both formats.
                        LoadOption1(3, 78)
                    Case 205 'Equipo Tira Falta
                        Frame1(0).Visible = True
                        Frame1(0).Text = Mensajes(205) 'Selecione jugador que tira la falta
                        VisualizarJugadores(LstJugadores(0), Index, 10)
                        sJugada.Direccion = sEquipos(sJugada.iEqSel - 1).Direccion
                        If lNidJugadorPendiente Then
                            For I = 0 To LstJugadores(0).Items.Count - 1
                                If lNidJugadorPendiente = LstJugadores(0).Items.Item(I).indice Then
                                    LstJugadores(0).SelectedIndex = I
                                    Exit For
                                End If
                            Next
                        End If
                        Frame2(0).Visible = True
                        Frame2(0).Text = Mensajes(208) '"Selecc. Tipo de Tiro Libre"
                        LoadOption1(3, 78)
                    ' Any other format only shows list 0 for the chosen team, with the pending
                    ' player preselected as above.
                    Case Else
                        Frame1(0).Visible = True
                        Frame1(0).Text = Mensajes(205)
                        VisualizarJugadores(LstJugadores(0), Index, 10)
                        sJugada.Direccion = sEquipos(sJugada.iEqSel - 1).Direccion
                        If lNidJugadorPendiente Then
                            For I = 0 To LstJugadores(0).Items.Count - 1
                                If lNidJugadorPendiente = LstJugadores(0).Items.Item(I).indice Then
                                    LstJugadores(0).SelectedIndex = I
                                    Exit For
                                End If
                            Next
                        End If
                End Select
                ' Re-checks the first-level option stored in sJugada.C1 from an earlier pass. This
                ' in turn restores the lower levels one by one (see
                ' ActivarLoPredefinidoAPartirDe).
                ActivarLoPredefinidoAPartirDe(1)
            Case 4, 104
                ' For 4/104 all of the work is left to BM_Equipo_Seleccionado, including a team
                ' Index of 0 from the extra 3008 button.
                BM_Equipo_Seleccionado(Index)
        End Select
    End Sub
	
    ''' <summary>
    ''' Runs for each first-level button that becomes checked, and also on Click for 3/103. Index is
    ''' the button's 1-based Tag and is stored in sJugada.C1. Lower frames and second-player fields
    ''' are cleared before the next level is built. Any exception in this chain is caught and
    ''' discarded, so a failure leaves the dialog as far as it got.
    ''' </summary>
    Private Sub Option1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim Option1 As RadioButton = TryCast(eventSender, RadioButton)
        If Option1 Is Nothing Then Return
        Dim Index As Short
        If Option1.Checked Then
            Index = Option1.Tag
        Else
            Exit Sub
        End If

        Try
            Select Case DeporteElegido
                Case 3, 103
                    ' ResetFrames(2) hides Frame2(1), Frame4, Frame5 and Frame6, clears both
                    ' secondary players and the pending team and player, and disables Accept.
                    ' VaciarFrame(1) then removes the old Option2 buttons.
                    ResetFrames(2)
                    VaciarFrame(1)
                    sJugada.C1 = Index
                    Select Case iFormatoProcedencia
                        Case 201, 205
                            ' Index 1 loads four Option2 buttons from Mensajes(343), index 2 loads
                            ' eight from Mensajes(134) and index 3 loads three from Mensajes(172).
                            ' Other Index values load nothing.
                            Select Case Index
                                Case 1 'Gol
                                    Frame2(1).Visible = True
                                    Frame2(1).Text = Mensajes(342)
                                    LoadOption2(4, 343)
                                Case 2 'Tiro
                                    Frame2(1).Visible = True
                                    Frame2(1).Text = Mensajes(207)
                                    LoadOption2(8, 134)
                                Case 3 ' Falta
                                    Frame2(1).Text = Mensajes(207)
                                    Frame2(1).Visible = True
                                    LoadOption2(3, 172)
                            End Select
                        Case 203 'Equipo Recibe Falta
                            ' Options 1 to 8 ask for the player of the opposing team in list 1.
                            ' Options 9 and up need no second player, so Accept is enabled
                            ' directly.
                            If sJugada.C1 < 9 Then
                                ' El jugador que ha cometido la falta es de su equipo
                                Frame1(1).Visible = True
                                Frame1(1).Text = Mensajes(260)
                                LstJugadores(1).Visible = True
                                VisualizarJugadores(LstJugadores(1), EquipoContrario(sJugada.iEqSel), 10)
                            Else
                                CmdAceptar.Enabled = True
                            End If
                        Case 202 ' Equipo Paso
                            CmdAceptar.Enabled = True
                        Case 208 'Equipo pierde el balón
                            Frame1(1).Visible = True
                            Frame1(1).Text = Mensajes(266)
                            LstJugadores(1).Visible = True
                            VisualizarJugadores(LstJugadores(1), EquipoContrario(iEquipoActivo), 10)
                        ' Format 213 moves the chosen option into C2 and forces C1 to 9. Only
                        ' option 1 then asks for a player of the active team in list 1; every
                        ' other option completes the play.
                        Case 213
                            sJugada.C2 = sJugada.C1
                            sJugada.C1 = 9
                            Select Case sJugada.C2
                                Case 1
                                    Frame1(1).Visible = True
                                    Frame1(1).Text = Mensajes(210) '"Selecc. jugador que comete la falta"
                                    LstJugadores(1).Visible = True
                                    VisualizarJugadores(LstJugadores(1), iEquipoActivo, 10)
                                Case Else
                                    CmdAceptar.Enabled = True
                            End Select
                        Case Else
                            CmdAceptar.Enabled = True
                    End Select

                    ' Restores the stored second-level choice if Frame2(1) was just made visible,
                    ' which continues the cascade.
                    ActivarLoPredefinidoAPartirDe(2)
                ' For 4/104 C1 is stored here and again in BM_Option1_Checked, after that method
                ' has cleared the lower levels.
                Case 4, 104
                    sJugada.C1 = Index
                    BM_Option1_Checked(Index)
            End Select
        Catch ex As Exception

        End Try
    End Sub
	
    ''' <summary>
    ''' Second-level handler. ResetFrames(6) hides Frame4, Frame5 and list frame 1 and clears the
    ''' secondary players. VaciarFrame(2) removes the old Option4 buttons from Frame4, and Index is
    ''' then stored in sJugada.C2.
    ''' </summary>
    Private Sub Option2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim Option2 As RadioButton = TryCast(eventSender, RadioButton)
        If Option2 Is Nothing Then Return
        Dim Index As Short
        If Option2.Checked Then
            Index = Option2.Tag
        Else
            Exit Sub
        End If
        Select Case DeporteElegido
            Case 3, 103
                ResetFrames(6)
                VaciarFrame(2)
                sJugada.C2 = Index
                Select Case iFormatoProcedencia
                    Case 201
                        ' In format 201, C1 = 1 completes the play at this level. Any other
                        ' first-level choice goes on to two Option4 buttons from Mensajes(177).
                        If sJugada.C1 = 1 Then 'Gol
                            CmdAceptar.Enabled = True
                        Else
                            Frame4.Visible = True
                            Frame4.Text = Mensajes(180) '"Seleccione lugar donde se comete la falta"
                            LoadOption4(2, 177)
                        End If
                    ' Six direction buttons are loaded but only five are shown. With C1 = 1 the
                    ' first is hidden and the sixth moves up into its place; otherwise the sixth
                    ' is hidden. Accept is enabled here, before a direction is chosen. Checking a
                    ' direction later runs ResetFrames(4), which disables Accept again until that
                    ' branch re-enables it.
                    Case 205
                        ' Angulo del tiro libre o falta
                        ' El angulo del tiro libre se pide siempre
                        ' El de la falta solo en caso de que haya generado expulsion
                        CmdAceptar.Enabled = True
                        Frame4.Visible = True
                        Frame4.Text = Mensajes(121) '"Direccion del tiro"
                        LoadOption4(6, 227)
                        If sJugada.C1 = 1 Then
                            Option4(0).Visible = False
                            Option4(5).Top = Option4(0).Top
                        Else
                            Option4(5).Visible = False
                        End If
                End Select
                ' Re-checks a stored C3 in Frame4 if that frame is now visible.
                ActivarLoPredefinidoAPartirDe(3)
            Case 4, 104
                BM_Option2_Checked(Index)
        End Select
    End Sub
	
    ''' <summary>
    ''' Fourth-level handler. Index is stored in sJugada.C4. ResetFrames(5) then hides list frame 1
    ''' and clears both secondary players before the branch below may show the list again.
    ''' </summary>
    Private Sub Option5_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim I As Short
        Dim Option5 As RadioButton = TryCast(eventSender, RadioButton)
        If Option5 Is Nothing Then Return
        Dim Index As Short
        If Option5.Checked Then
            Index = Option5.Tag
        Else
            Exit Sub
        End If
        Select Case DeporteElegido
            Case 3, 103
                sJugada.C4 = Index
                ResetFrames(5)
                Select Case iFormatoProcedencia
                    Case 201
                        ' Options 1 and 3 complete the play. Option 2 asks for a player of the
                        ' selecting team in list 1.
                        Select Case Index
                            Case 1
                                CmdAceptar.Enabled = True
                            Case 2
                                Frame1(1).Visible = True
                                Frame1(1).Text = Mensajes(192)
                                LstJugadores(1).Visible = True
                                VisualizarJugadores(LstJugadores(1), sJugada.iEqSel, 10)

                                'Eliminamos al provocador de falta de la lista para que no le puedan marcar asistencia
                                For I = 0 To LstJugadores(1).Items.Count - 1
                                    ' Removal compares indice values and stops after the first
                                    ' match. If nothing is selected in list 0, nothing is removed.
                                    ' Exit For also ends the loop before the shortened list could
                                    ' be indexed past its end.
                                    If LstJugadores(0).SelectedItems.Count Then
                                        If LstJugadores(1).Items.Item(I).indice = LstJugadores(0).SelectedItem.indice Then
                                            LstJugadores(1).Items.RemoveAt(I)
                                            Exit For
                                        End If
                                    End If
                                Next
                            Case 3
                                CmdAceptar.Enabled = True
                        End Select
                    Case 205
                        ' Option 1 asks for a player of the selecting team and option 2 for a
                        ' player of the opposing team; both use the same caption.
                        Select Case Index
                            Case 1
                                Frame1(1).Visible = True
                                Frame1(1).Text = Mensajes(238) '"Selecciona jugador que lanza el tiro libre o penalti"
                                LstJugadores(1).Visible = True
                                VisualizarJugadores(LstJugadores(1), sJugada.iEqSel, 10)
                            Case 2
                                Frame1(1).Visible = True
                                Frame1(1).Text = Mensajes(238)
                                LstJugadores(1).Visible = True
                                VisualizarJugadores(LstJugadores(1), EquipoContrario(sJugada.iEqSel), 10)
                        End Select
                End Select
            Case 4, 104
                BM_Option5_Checked(Index)
        End Select
    End Sub
	
	
	
    ''' <summary>
    ''' Creates the two team buttons in FrameEquipos, captioned from strEquipos and tagged "1" and
    ''' "2". It then sets the dialog and frame captions for the current format and checks a default
    ''' team. Handlers are attached before Checked is set, so that assignment runs
    ''' OptionEquipos_CheckedChanged at once and builds the lower levels.
    ''' </summary>
    Sub LoadFrameEquipos()
        Dim Optx As RadioButton
        Dim I, LXTemp, LYTemp As Short

        ReDim OptionEquipos(3)
        LXTemp = INI_X
        LYTemp = INI_Y

        For I = 0 To 1
            Optx = New System.Windows.Forms.RadioButton
            FrameEquipos.Controls.Add(Optx)
            OptionEquipos(I) = Optx
            OptionEquipos(I).Location = New System.Drawing.Point(LXTemp, LYTemp)
            OptionEquipos(I).Size = New System.Drawing.Size(ANCHO_RADIO_BUTTON, ALTO_RADIO_BUTTON)

            LYTemp = LYTemp + ESPACIO_POR_RADIO_BUTTON
            OptionEquipos(I).Text = strEquipos(I).Nombre
            ' Trim turns the Short I + 1 into the text "1" or "2". The handlers convert the Tag
            ' back to a Short, which gives the 1-based team number.
            OptionEquipos(I).Tag = Trim(I + 1)
            AddHandler OptionEquipos(I).CheckedChanged, AddressOf OptionEquipos_CheckedChanged
            ' Click is wired as well. Clicking a button that is already checked raises no
            ' CheckedChanged, but Click still reruns the handler.
            AddHandler OptionEquipos(I).Click, AddressOf OptionEquipos_CheckedChanged
        Next I

        'Evento Balonmano
        Select Case DeporteElegido
            Case 3, 103

                'Determinamos las acciones que se ejecutarán en el primer caso
                'y las que se realizará en el resto
                Select Case iFormatoProcedencia
                    Case 207 'Equipo Provoca Falta -> Selecc. equipo que provoca la falta
                        Me.Text = Mensajes(216) 'Equipo provoca Falta
                        FrameEquipos.Text = Mensajes(302) '"Seleccione equipo que provoca falta"
                        ' Formats 207, 213, 7, 210, 201 and 205 preselect the active team; 203,
                        ' 208 and 202 preselect the opposing team. EquipoContrario's result is
                        ' used as a 1-based team number, hence the - 1.
                        OptionEquipos(iEquipoActivo - 1).Checked = True
                    Case 203
                        Me.Text = Mensajes(217) 'Equipo Recibe Falta
                        FrameEquipos.Text = Mensajes(303) '"Seleccione Equipo que comete la falta"
                        OptionEquipos(EquipoContrario(iEquipoActivo) - 1).Checked = True
                    Case 213
                        Me.Text = Mensajes(217) 'Equipo Recibe Falta
                        FrameEquipos.Text = Mensajes(303) '"Seleccione Equipo que comete la falta"
                        OptionEquipos(iEquipoActivo - 1).Checked = True
                    Case 208
                        Me.Text = Mensajes(218) 'Equipo pierde el balón
                        FrameEquipos.Text = Mensajes(304) '"Seleccione equipo que pierde el balón"
                        OptionEquipos(EquipoContrario(iEquipoActivo) - 1).Checked = True
                    Case 202
                        Me.Text = Mensajes(219) 'Equipo Paso
                        FrameEquipos.Text = Mensajes(305) '"Seleccione equipo que ha pasado correctamente"
                        OptionEquipos(EquipoContrario(iEquipoActivo) - 1).Checked = True
                    Case 7
                        Me.Text = Mensajes(220) 'Equipo Lanza Tiro
                        FrameEquipos.Text = Mensajes(306)
                        OptionEquipos(iEquipoActivo - 1).Checked = True
                    Case 210
                        Me.Text = Mensajes(221) 'Posesion balon
                        FrameEquipos.Text = Mensajes(307)
                        OptionEquipos(iEquipoActivo - 1).Checked = True
                    Case 201
                        Me.Text = Mensajes(222) 'Ha habido un gol
                        FrameEquipos.Text = Mensajes(308)

                        ' With a pending event (iEventoPendiente = 10), the team is checked first,
                        ' which fills list 0 through the handler. Only then is the row matching
                        ' sJugada2.NIDJA1 selected. Reversing these steps would search an empty or
                        ' stale list.
                        If iEventoPendiente = 10 Then
                            OptionEquipos(iEquipoActivo - 1).Checked = True

                            For I = 0 To LstJugadores(0).Items.Count - 1
                                If sJugada2.NIDJA1 = LstJugadores(0).Items.Item(I).indice Then
                                    LstJugadores(0).SelectedIndex = I
                                    Exit For
                                End If
                            Next I
                        Else
                            OptionEquipos(iEquipoActivo - 1).Checked = True
                        End If
                    Case 205
                        Me.Text = Mensajes(223) 'Posesion Balon
                        FrameEquipos.Text = Mensajes(309)
                        OptionEquipos(iEquipoActivo - 1).Checked = True
                    ' Formats 204, 206, 209, 211 and 212 set no captions and check no team, so
                    ' only the bare team buttons appear.
                    Case 204
                        'NO HAY ACTIVIDAD DE MOMENTO
                    Case 206
                        'NO HAY ACTIVIDAD DE MOMENTO
                    Case 209
                        'NO HAY ACTIVIDAD DE MOMENTO
                    Case 211
                        'NO HAY ACTIVIDAD DE MOMENTO
                    Case 212
                        'NO HAY ACTIVIDAD DE MOMENTO
                End Select

            Case 4, 104
                ' For 4/104 with format 3008, a third button tagged "0" and with no caption yet is
                ' added under the two team buttons. ComienzaEventoBalonmano later captions it and
                ' enlarges FrameEquipos by one row.
                If iFormatoProcedencia = 3008 Then
                    Optx = New System.Windows.Forms.RadioButton
                    FrameEquipos.Controls.Add(Optx)
                    OptionEquipos(2) = Optx
                    OptionEquipos(2).Location = New System.Drawing.Point(LXTemp, LYTemp)
                    OptionEquipos(2).Size = New System.Drawing.Size(ANCHO_RADIO_BUTTON, ALTO_RADIO_BUTTON)

                    LYTemp = LYTemp + ESPACIO_POR_RADIO_BUTTON
                    OptionEquipos(2).Text = ""
                    OptionEquipos(2).Tag = "0"
                    AddHandler OptionEquipos(I).CheckedChanged, AddressOf OptionEquipos_CheckedChanged
                    ' Checking the active team here runs BM_Equipo_Seleccionado for format 3008
                    ' before ComienzaEventoBalonmano sets any captions.
                    OptionEquipos(iEquipoActivo - 1).Checked = True
                End If
                ' Sets the captions, checks the default team for the other formats and applies the
                ' sBMDef defaults.
                ComienzaEventoBalonmano()
        End Select
    End Sub

    ''' <summary>
    ''' Disposes every control in Frame2(indice). Disposing a control removes it from its parent's
    ''' Controls collection while the For Each is walking that collection, so one pass can leave
    ''' controls behind. The outer loop re-reads the count and repeats until the frame is empty or
    ''' 100 passes have run. Any failure in the count lookup is swallowed and treated as zero
    ''' controls.
    ''' </summary>
    Sub VaciarFrame(ByVal indice As Short)
        Dim iCountControls As Short
        Dim L As String
        Dim iLoop As Short
        Try
            Try
                iCountControls = Frame2(indice).Controls.Count
            Catch ex As Exception
                iCountControls = 0
            End Try

            iLoop = 0
            ' iCountControls acts as a condition, so any non-zero count keeps the loop going. The
            ' 100-pass cap stops it if a control cannot be removed.
            Do While iCountControls And iLoop < 100
                For Each Control As System.Windows.Forms.Control In Frame2(indice).Controls
                    L = Control.Text
                    Try
                        Control.Dispose()
                        Control = Nothing

                    Catch ex As Exception

                    End Try
                Next Control
                iLoop = iLoop + 1
                iCountControls = Frame2(indice).Controls.Count
            Loop
        Catch ex As Exception

        End Try
        Try
            iCountControls = Frame2(indice).Controls.Count
            ' A critical message box reports the pass count and the number of controls still
            ' present whenever the cap was reached or anything remains.
            If iLoop >= 100 Or iCountControls Then MsgBox("Bucle iLoop = " & Trim(iLoop) & ", Controles sin destruir:" & Trim(iCountControls), MsgBoxStyle.Critical, "Atención")
        Catch ex As Exception

        End Try
    End Sub
	
    ''' <summary>
    ''' Creates numElementos buttons in Frame2(0), captioned from Mensajes(iInicioMensajes) onward
    ''' and tagged "1" to numElementos, and sizes the frame to fit. Earlier buttons are not removed,
    ''' so callers empty the frame first. Example: LoadOption1(8, 426) gives a frame 8 * 20 + 15 =
    ''' 175 high, captioned Mensajes(426) to Mensajes(433).
    ''' </summary>
    Sub LoadOption1(ByVal numElementos As Short, ByVal iInicioMensajes As Short)
        Dim Optx As RadioButton
        Dim I, LXTemp, LYTemp As Short

        ReDim Option1(numElementos)
        ' Records the count so ComienzaEventoBalonmano knows the Option1 buttons exist.
        iLoaded1 = numElementos
        LXTemp = INI_X
        LYTemp = INI_Y
        Frame2(0).Height = numElementos * ESPACIO_POR_RADIO_BUTTON + INI_Y
        For I = 0 To numElementos - 1
            Optx = New System.Windows.Forms.RadioButton
            Frame2(0).Controls.Add(Optx)
            Option1(I) = Optx
            Option1(I).Location = New System.Drawing.Point(LXTemp, LYTemp)
            Option1(I).Size = New System.Drawing.Size(ANCHO_RADIO_BUTTON, ALTO_RADIO_BUTTON)

            LYTemp = LYTemp + ESPACIO_POR_RADIO_BUTTON
            Option1(I).Text = Mensajes(I + iInicioMensajes)
            Option1(I).Tag = Trim(I + 1)
            AddHandler Option1(I).CheckedChanged, AddressOf Option1_CheckedChanged
            ' Click is wired only for 3/103, so for 4/104 clicking an already-checked button does
            ' nothing.
            If DeporteElegido = 3 Or DeporteElegido = 103 Then AddHandler Option1(I).Click, AddressOf Option1_CheckedChanged
        Next I
    End Sub
	
    ''' <summary>
    ''' Works like LoadOption1 for Frame2(1), but also moves Frame2(1) to SEPARACION_ENTRE_FRAMES
    ''' below Frame2(0). With Frame2(0) at top 100 and height 75, it lands at 185. Frame2(0) must
    ''' already have its final height, which LoadOption1 sets.
    ''' </summary>
    Sub LoadOption2(ByVal numElementos As Short, ByVal iInicioMensajes As Short)
        Dim Optx As RadioButton
        Dim I, LXTemp, LYTemp As Short

        ReDim Option2(numElementos)
        iLoaded2 = numElementos
        LXTemp = INI_X
        LYTemp = INI_Y
        Frame2(1).Top = Frame2(0).Top + Frame2(0).Height + SEPARACION_ENTRE_FRAMES
        Frame2(1).Height = numElementos * ESPACIO_POR_RADIO_BUTTON + INI_Y
        For I = 0 To numElementos - 1
            Optx = New System.Windows.Forms.RadioButton
            Frame2(1).Controls.Add(Optx)
            Option2(I) = Optx
            Option2(I).Location = New System.Drawing.Point(LXTemp, LYTemp)
            Option2(I).Size = New System.Drawing.Size(ANCHO_RADIO_BUTTON, ALTO_RADIO_BUTTON)

            LYTemp = LYTemp + ESPACIO_POR_RADIO_BUTTON
            Option2(I).Text = Mensajes(I + iInicioMensajes)
            Option2(I).Tag = Trim(I + 1)
            AddHandler Option2(I).CheckedChanged, AddressOf Option2_CheckedChanged
            If DeporteElegido = 3 Or DeporteElegido = 103 Then AddHandler Option2(I).Click, AddressOf Option2_CheckedChanged
        Next I
    End Sub
	
    ''' <summary>
    ''' Builds the third-level buttons in Frame4 through its Frame2(2) alias and places Frame4 below
    ''' Frame2(1). It keeps no iLoaded count. Click is wired whatever DeporteElegido is.
    ''' </summary>
    Sub LoadOption4(ByVal numElementos As Short, ByVal iInicioMensajes As Short)
        Dim Optx As RadioButton
        Dim I, LXTemp, LYTemp As Short

        ReDim Option4(numElementos)
        LXTemp = INI_X
        LYTemp = INI_Y
        Frame4.Top = Frame2(1).Top + Frame2(1).Height + SEPARACION_ENTRE_FRAMES
        Frame4.Height = numElementos * ESPACIO_POR_RADIO_BUTTON + INI_Y
        For I = 0 To numElementos - 1
            Optx = New System.Windows.Forms.RadioButton
            Frame2(2).Controls.Add(Optx)
            Option4(I) = Optx
            Option4(I).Location = New System.Drawing.Point(LXTemp, LYTemp)
            Option4(I).Size = New System.Drawing.Size(ANCHO_RADIO_BUTTON, ALTO_RADIO_BUTTON)

            LYTemp = LYTemp + ESPACIO_POR_RADIO_BUTTON
            Option4(I).Text = Mensajes(I + iInicioMensajes)
            Option4(I).Tag = Trim(I + 1)
            AddHandler Option4(I).CheckedChanged, AddressOf Option4_CheckedChanged
            AddHandler Option4(I).Click, AddressOf Option4_CheckedChanged
        Next I
    End Sub
	
    ''' <summary>
    ''' Builds the fourth-level buttons in Frame5 through Frame2(3) and records their count in
    ''' iLoaded5. Unlike the other loaders, it neither moves nor resizes Frame5.
    ''' </summary>
    Sub LoadOption5(ByVal numElementos As Short, ByVal iInicioMensajes As Short)
        Dim Optx As RadioButton
        Dim I, LXTemp, LYTemp As Short

        ReDim Option5(numElementos)
        iLoaded5 = numElementos
        LXTemp = INI_X
        LYTemp = INI_Y
        For I = 0 To numElementos - 1
            Optx = New System.Windows.Forms.RadioButton
            Frame2(3).Controls.Add(Optx)
            Option5(I) = Optx
            Option5(I).Location = New System.Drawing.Point(LXTemp, LYTemp)
            Option5(I).Size = New System.Drawing.Size(ANCHO_RADIO_BUTTON, ALTO_RADIO_BUTTON)

            LYTemp = LYTemp + ESPACIO_POR_RADIO_BUTTON
            Option5(I).Text = Mensajes(I + iInicioMensajes)
            Option5(I).Tag = Trim(I + 1)
            AddHandler Option5(I).CheckedChanged, AddressOf Option5_CheckedChanged
            If DeporteElegido = 103 Or DeporteElegido = 3 Then AddHandler Option5(I).Click, AddressOf Option5_CheckedChanged
        Next I
    End Sub

    ''' <summary>
    ''' Hides the frames below a given level and clears the secondary-player fields of sJugada for
    ''' 3/103 flows. Cases 2, 4 and 6 also clear the pending team and player id used to preselect
    ''' list 0. Every call ends with Accept disabled, so each handler must re-enable it when its
    ''' branch completes the play.
    ''' </summary>
    Sub ResetFrames(ByVal iFrSel As Short)
        Select Case iFrSel
            Case 1
                ' Case 1 leaves list frame 1 visible for format 7, which shows both lists from the
                ' start.
                If Not iFormatoProcedencia = 7 Then Frame1(1).Visible = False
            Case 2
                Frame2(1).Visible = False
                Frame4.Visible = False
                Frame5.Visible = False
                Frame6.Visible = False
                sJugada.NIDJA1 = 0
                sJugada.JA1 = ""
                sJugada.CodEqA1 = 0
                sJugada.EqA1 = ""
                sJugada.NIDJA2 = 0
                sJugada.JA2 = ""
                sJugada.CodEqA2 = 0
                sJugada.EqA2 = ""
                iEquipoPendiente = 0
                lNidJugadorPendiente = 0
            Case 3
                Frame2(0).Visible = False
                Frame2(1).Visible = False
                Frame4.Visible = False
                Frame5.Visible = False
                sJugada.NIDJA1 = 0
                sJugada.JA1 = ""
                sJugada.CodEqA1 = 0
                sJugada.EqA1 = ""
                sJugada.NIDJA2 = 0
                sJugada.JA2 = ""
                sJugada.CodEqA2 = 0
                sJugada.EqA2 = ""
            Case 4
                Frame5.Visible = False
                Frame1(1).Visible = False
                sJugada.NIDJA1 = 0
                sJugada.JA1 = ""
                sJugada.CodEqA1 = 0
                sJugada.EqA1 = ""
                sJugada.NIDJA2 = 0
                sJugada.JA2 = ""
                sJugada.CodEqA2 = 0
                sJugada.EqA2 = ""
                iEquipoPendiente = 0
                lNidJugadorPendiente = 0
            Case 5
                Frame1(1).Visible = False
                sJugada.NIDJA1 = 0
                sJugada.JA1 = ""
                sJugada.CodEqA1 = 0
                sJugada.EqA1 = ""
                sJugada.NIDJA2 = 0
                sJugada.JA2 = ""
                sJugada.CodEqA2 = 0
                sJugada.EqA2 = ""
            Case 6
                Frame4.Visible = False
                Frame5.Visible = False
                Frame1(1).Visible = False
                sJugada.NIDJA1 = 0
                sJugada.JA1 = ""
                sJugada.CodEqA1 = 0
                sJugada.EqA1 = ""
                sJugada.NIDJA2 = 0
                sJugada.JA2 = ""
                sJugada.CodEqA2 = 0
                sJugada.EqA2 = ""
                iEquipoPendiente = 0
                lNidJugadorPendiente = 0
        End Select
        CmdAceptar.Enabled = False
    End Sub

    ''' <summary>
    ''' The 4/104 counterpart of ResetFrames, where deeper levels clear less. Player ids and
    ''' coordinates are set to -1; C fields, PZ and Zona are set to 0. Level 1 also clears the team
    ''' and the main player. Level 2 keeps C1, level 3 keeps C1 and C2, and level 4 keeps C1, C2 and
    ''' C4, clears C3 and leaves CX, CY, nCX and nCY untouched.
    ''' </summary>
    Sub ResetFramesBalonmano(ByVal iFrSel As Short) ' BM (2004)

        Select Case iFrSel
            Case 1
                Frame1(0).Visible = False 'Apartado C
                Frame1(1).Visible = False 'Apartado J1
                Frame2(0).Visible = False 'Apartado C1
                Frame2(1).Visible = False 'Apartado C2
                Frame5.Visible = False 'Apartado J2

                sJugada.Eq = -1
                sJugada.CodEq = -1
                sJugada.iEqSel = -1
                sJugada.C1 = 0
                sJugada.C2 = 0
                sJugada.C3 = 0
                sJugada.C4 = 0
                sJugada.CodEqA1 = -1
                sJugada.NIDJA1 = -1
                sJugada.JA1 = ""
                sJugada.Jg = ""
                sJugada.NIDJg = -1
                sJugada.CX = -1
                sJugada.CY = -1
                sJugada.nCX = -1
                sJugada.nCY = -1
                sJugada.PX = -1
                sJugada.PY = -1
                sJugada.PZ = 0
                sJugada.Zona = 0
            Case 2
                Frame2(1).Visible = False 'Apartado C2
                Frame5.Visible = False 'Apartado J2
                Frame1(1).Visible = False 'Apartado J2
                sJugada.C2 = 0
                sJugada.C3 = 0
                sJugada.C4 = 0
                sJugada.NIDJA1 = -1
                sJugada.JA1 = ""
                sJugada.CodEqA1 = -1
                sJugada.EqA1 = ""
                sJugada.NIDJA2 = -1
                sJugada.JA2 = ""
                sJugada.CodEqA2 = -1
                sJugada.EqA2 = ""
                sJugada.CX = -1
                sJugada.CY = -1
                sJugada.nCX = -1
                sJugada.nCY = -1
                sJugada.PX = -1
                sJugada.PY = -1
                sJugada.PZ = 0
                sJugada.Zona = 0

            Case 3 'Apartado C3
                sJugada.C3 = 0
                sJugada.C4 = 0
                Frame5.Visible = False 'Apartado J2
                Frame1(1).Visible = False 'Apartado J1
                sJugada.NIDJA1 = -1
                sJugada.JA1 = ""
                sJugada.CodEqA1 = -1
                sJugada.EqA1 = ""
                sJugada.NIDJA2 = -1
                sJugada.JA2 = ""
                sJugada.CodEqA2 = -1
                sJugada.EqA2 = ""
                sJugada.CX = -1
                sJugada.CY = -1
                sJugada.nCX = -1
                sJugada.nCY = -1
                sJugada.PX = -1
                sJugada.PY = -1
                sJugada.PZ = 0
                sJugada.Zona = 0
            Case 4
                sJugada.C3 = 0
                Frame1(1).Visible = False
                sJugada.NIDJA1 = -1
                sJugada.JA1 = ""
                sJugada.CodEqA1 = 0
                sJugada.EqA1 = ""
                sJugada.NIDJA2 = -1
                sJugada.JA2 = ""
                sJugada.CodEqA2 = -1
                sJugada.EqA2 = ""
                sJugada.Zona = 0
                sJugada.PX = -1
                sJugada.PY = -1
                sJugada.PZ = 0
        End Select
        CmdAceptar.Enabled = False
    End Sub
    
    ''' <summary>
    ''' Checks the active team's button, which reruns OptionEquipos_CheckedChanged for that team.
    ''' </summary>
    Sub ActivarLoPredefinido()
        OptionEquipos(iEquipoActivo - 1).Checked = True
    End Sub
	
	
    ''' <summary>
    ''' Re-applies a choice stored in sJugada when the frame for level iDesde is visible: level 1
    ''' uses C1 with Option1, 2 uses C2 with Option2, 3 uses C3 with Option4 and 4 uses C4 with
    ''' Option5. Values are 1-based like the Tags, so C2 = 3 checks Option2(2). Checking raises that
    ''' level's handler, which builds the next frame and calls this method for the next level, so
    ''' one call can restore a whole chain. Zero means nothing is stored, and any index error is
    ''' swallowed.
    ''' </summary>
    Sub ActivarLoPredefinidoAPartirDe(ByVal iDesde As Short)
        Try
            Select Case iDesde
                Case 1
                    ' Format 213 is excluded because its Option1 handler rewrites C1 to 9, which
                    ' would point past the three buttons loaded for it.
                    If sJugada.C1 > 0 And Frame2(0).Visible And Not iFormatoProcedencia = 213 Then
                        Try
                            Option1(sJugada.C1 - 1).Checked = True
                        Catch ex As Exception

                        End Try
                    End If
                Case 2
                    If sJugada.C2 > 0 And Frame2(1).Visible Then Option2(sJugada.C2 - 1).Checked = True
                Case 3
                    If sJugada.C3 > 0 And Frame4.Visible Then Option4(sJugada.C3 - 1).Checked = True
                Case 4
                    If sJugada.C4 > 0 And Frame5.Visible Then Option5(sJugada.C4 - 1).Checked = True
            End Select
        Catch ex As Exception

        End Try
    End Sub
	
	
    ''' <summary>
    ''' Handles a first-level choice for 4/104. After ResetFramesBalonmano(2) clears everything
    ''' below C1, the format and Index decide whether to open a field window, a second-level group
    ''' or list 1, or simply to enable Accept.
    ''' </summary>
    Sub BM_Option1_Checked(ByVal Index As Short)

        ResetFramesBalonmano(2)
        sJugada.C1 = Index
        Select Case iFormatoProcedencia
            Case 3001, 3002 ' Ocasion
                Select Case Index
                    Case 3 '-- Contragolpe
                        ' Option 3 of formats 3001 and 3002 sets fixed coordinates instead of
                        ' asking for them: 594 and 180, for both CX/CY and nCX/nCY.
                        sJugada.CX = 594
                        sJugada.CY = 180
                        sJugada.nCX = 594
                        sJugada.nCY = 180
                        ' Format 3001 shows FrmCampoBaloncesto modally with FormatoGrafico = 3015
                        ' and is then ready to accept. Format 3002 opens Frame5 with four Option5
                        ' buttons from Mensajes(462) instead.
                        If iFormatoProcedencia = 3001 Then

                            FormatoGrafico = 3015
                            Dim f As New FrmCampoBaloncesto
                            f.ShowDialog()
                            f = Nothing
                            CmdAceptar.Enabled = True
                        Else
                            Frame5.Visible = True
                            Frame5.Text = Mensajes(445)
                            VaciarFrame(3)
                            LoadOption5(4, 462)
                        End If
                    Case 7 '--- Lateral
                        ' For option 7 in format 3001, the field window is shown twice: first with
                        ' FormatoGrafico = 3016, then with 3015. Each ShowDialog blocks until its
                        ' window closes, so the two run in order.
                        If iFormatoProcedencia = 3001 Then
                            FormatoGrafico = 3016
                            Dim f As New FrmCampoBaloncesto
                            f.ShowDialog()
                            f = Nothing

                            FormatoGrafico = 3015

                            Dim f1 As New FrmCampoBaloncesto
                            f1.ShowDialog()
                            f1 = Nothing
                            CmdAceptar.Enabled = True
                        Else
                            Frame5.Visible = True
                            Frame5.Text = Mensajes(445)
                            VaciarFrame(3)
                            LoadOption5(4, 462)
                        End If

                    ' Every other option of 3001 and 3002 opens nine second-level buttons from
                    ' Mensajes(450).
                    Case Else
                        Frame2(1).Visible = True
                        Frame2(1).Text = Mensajes(444)
                        VaciarFrame(1)
                        LoadOption2(9, 450)
                End Select
            Case 3003 ' Cambios
                Frame2(1).Visible = True
                Frame2(1).Text = Mensajes(448)
                VaciarFrame(1)
                LoadOption2(4, 474)

            Case 3007 ' Tiros

                ' Option 7 also asks for a player of the opposing team, and BM_Aceptar then
                ' requires a selection in list 1 when C1 = 7. Accept is enabled for every option.
                If sJugada.C1 = 7 Then
                    Frame1(1).Visible = True
                    Frame1(1).Text = Mensajes(496)
                    VisualizarJugadores(LstJugadores(1), EquipoContrario(sJugada.iEqSel), 27)
                End If
                CmdAceptar.Enabled = True
            Case 3014 ' Paradas
                CmdAceptar.Enabled = True


            Case 3018
                ' Option 4 adds one to the selected team's nGolesP as soon as it is checked,
                ' before Accept. BM_Aceptar shows both teams' nGolesP after saving.
                If sJugada.C1 = 4 Then sEquipos(sJugada.iEqSel - 1).nGolesP = sEquipos(sJugada.iEqSel - 1).nGolesP + 1
                CmdAceptar.Enabled = True
            Case 3009 ' Faltas
                CmdAceptar.Enabled = True
            ' Formats 3004 to 3006 and 3008 take no action on a first-level choice.
            Case 3004
            Case 3005
            Case 3006
            Case 3008

        End Select
    End Sub

    ''' <summary>
    ''' Handles a team choice for 4/104. ResetFramesBalonmano(1) first clears the whole play, then
    ''' Index becomes both the active and the selected team. Index 0, which only the extra 3008
    ''' button carries, skips the direction lookup. Each format then shows the lists and first-level
    ''' options it needs, emptying Frame2(0) before each LoadOption1.
    ''' </summary>
    Sub BM_Equipo_Seleccionado(ByVal Index As Short)
        ResetFramesBalonmano(1)
        iEquipoActivo = Index
        sJugada.iEqSel = Index
        If Index Then
            sJugada.Direccion = sEquipos(Index - 1).Direccion
        Else
            'N/A
        End If

        Select Case iFormatoProcedencia
            Case 3001 ' Ocasion
                sJugada.CodEq = sEquipos(Index - 1).iNidEq
                sJugada.Eq = sEquipos(Index - 1).Equipo
                Frame1(0).Visible = True
                Frame1(0).Text = Mensajes(438)
                VisualizarJugadores(LstJugadores(0), sJugada.iEqSel, 30)
                Frame2(0).Text = Mensajes(439)
                Frame2(0).Visible = True
                VaciarFrame(0)
                LoadOption1(8, 426)

            Case 3002 ' Disparos
                sJugada.CodEq = sEquipos(Index - 1).iNidEq
                sJugada.Eq = sEquipos(Index - 1).Equipo
                Frame1(0).Visible = True
                Frame1(0).Text = Mensajes(443)
                VisualizarJugadores(LstJugadores(0), sJugada.iEqSel, 30)

                Frame2(0).Visible = True
                Frame2(0).Text = Mensajes(439)
                VaciarFrame(0)
                LoadOption1(8, 426)

            Case 3003 ' Cambios
                sJugada.CodEq = sEquipos(Index - 1).iNidEq
                sJugada.Eq = sEquipos(Index - 1).Equipo
                Frame2(0).Visible = True
                Frame2(0).Text = Mensajes(448)
                VaciarFrame(0)
                LoadOption1(3, 469)
            Case 3004
                Frame1(0).Visible = True
                Frame1(0).Text = Mensajes(449)
                VisualizarJugadores(LstJugadores(0), sJugada.iEqSel, 20)
                ' Both lists show the same team and allow several selections. BM_ActualizarCambios
                ' later pairs the nth selection of list 0 with the nth of list 1.
                LstJugadores(0).SelectionMode = SelectionMode.MultiSimple
                Frame1(1).Visible = True
                Frame1(1).Text = Mensajes(481)
                VisualizarJugadores(LstJugadores(1), sJugada.iEqSel, 25)
                LstJugadores(1).SelectionMode = SelectionMode.MultiSimple
                CmdAceptar.Enabled = True
            Case 3007 ' Tiros
                sJugada.CodEq = sEquipos(Index - 1).iNidEq
                sJugada.Eq = sEquipos(Index - 1).Equipo
                Frame1(0).Visible = True
                Frame1(0).Text = Mensajes(484)
                VisualizarJugadores(LstJugadores(0), sJugada.iEqSel, 30)

                Frame2(0).Visible = True
                Frame2(0).Text = Mensajes(485)
                VaciarFrame(0)
                LoadOption1(8, 486)

            Case 3008 ' Tarjetas
                ' The extra button (Index 0) sets C1 = 2 with no team code. A team button copies
                ' that team's code and name and sets C1 = 1. Accept is available either way.
                If Index = 0 Then
                    sJugada.C1 = 2
                Else
                    sJugada.CodEq = sEquipos(Index - 1).iNidEq
                    sJugada.Eq = sEquipos(Index - 1).Equipo
                    sJugada.C1 = 1
                End If
                CmdAceptar.Enabled = True

            Case 3009 ' Faltas
                sJugada.CodEq = sEquipos(Index - 1).iNidEq
                sJugada.Eq = sEquipos(Index - 1).Equipo
                Frame2(0).Visible = True
                Frame2(0).Text = Mensajes(57)
                VaciarFrame(0)
                LoadOption1(2, 521)
            Case 3011
                sJugada.CodEq = sEquipos(Index - 1).iNidEq
                sJugada.Eq = sEquipos(Index - 1).Equipo
                Frame1(0).Visible = True
                Frame1(0).Text = Mensajes(499)
                VisualizarJugadores(LstJugadores(0), sJugada.iEqSel, 30)

                Frame1(1).Visible = True
                Frame1(1).Text = Mensajes(500)
                VisualizarJugadores(LstJugadores(1), EquipoContrario(sJugada.iEqSel), 30)
                CmdAceptar.Enabled = True

            Case 3014 'Paradas
                sJugada.CodEq = sEquipos(Index - 1).iNidEq
                sJugada.Eq = sEquipos(Index - 1).Equipo
                Frame2(0).Visible = True
                Frame2(0).Text = Mensajes(504)
                VaciarFrame(0)
                LoadOption1(7, 505)


            Case 3018
                'GolTecnico
                sJugada.Hch = 15
                sJugada.CodEq = sEquipos(Index - 1).iNidEq
                sJugada.Eq = sEquipos(Index - 1).Equipo
                Frame1(0).Visible = True
                Frame1(0).Text = Mensajes(443) 'selecciona jugador
                VisualizarJugadores(LstJugadores(0), sJugada.iEqSel, 30)

                Frame2(0).Visible = True
                Frame2(0).Text = Mensajes(439)
                VaciarFrame(0)
                LoadOption1(4, 516)

        End Select
    End Sub

    ''' <summary>
    ''' Finishes the play. For 3/103, each non-empty player name is first passed to
    ''' ComprobarSiPendienteDeCambio and then replaced by the result of QuitarDorsal. The format
    ''' then decides what is counted, what GrabarJugada saves and whether EnviarPartido runs. An
    ''' Exit Sub on a failed check keeps the dialog open; otherwise the frames are emptied and the
    ''' dialog closes.
    ''' </summary>
    Private Sub CmdAceptar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdAceptar.Click
        Dim bCancelarActSustOJugada1 As Boolean
        Dim bCancelarActSustOJugada2 As Boolean
        Dim bCancelarActSustOJugada3 As Boolean
        Dim bCancelarActSust As Boolean
        Select Case DeporteElegido
            Case 3, 103 'Fútbol
                If Not Trim(sJugada.Jg) = "" Then
                    bCancelarActSustOJugada1 = ComprobarSiPendienteDeCambio(sJugada.Jg, sJugada.NIDJg)
                    sJugada.Jg = QuitarDorsal(sJugada.Jg)
                End If
                If Not Trim(sJugada.JA1) = "" Then
                    bCancelarActSustOJugada2 = ComprobarSiPendienteDeCambio(sJugada.JA1, sJugada.NIDJA1)
                    sJugada.JA1 = QuitarDorsal(sJugada.JA1)
                End If
                If Not Trim(sJugada.JA2) = "" Then
                    bCancelarActSustOJugada3 = ComprobarSiPendienteDeCambio(sJugada.JA2, sJugada.NIDJA2)
                    sJugada.JA2 = QuitarDorsal(sJugada.JA2)
                End If
                ' bCancelarActSust is True when any of the three checks returned True. Format 7
                ' uses it to set bNoPelicula before saving.
                If bCancelarActSustOJugada1 Or bCancelarActSustOJugada2 Or bCancelarActSustOJugada3 Then bCancelarActSust = True

                '- Segun el formato de procedencia se grabara la jugada o se
                '  trataran otras cosas antes.

                Select Case iFormatoProcedencia
                    Case 201 ' Ha habido un gol
                        ' A goal needs a main player, so NIDJg = -1 shows an error and keeps the
                        ' dialog open.
                        If sJugada.NIDJg = -1 Then
                            MsgBox(Mensajes(91), MsgBoxStyle.Critical, Mensajes(14))
                            Exit Sub
                        Else
                            ' C1 of 1, 2 or 3 adds that many points to both NPuntos and
                            ' NPuntosCuarto of the active team. For 2 and 3 in a TipoPartido 5
                            ' match, FrmCampoBaloncesto is shown first. Example: C1 = 3 with
                            ' NPuntos 40 and NPuntosCuarto 8 gives 43 and 11.
                            Select Case sJugada.C1
                                Case 1
                                    sEquipos(iEquipoActivo - 1).NPuntos = sEquipos(iEquipoActivo - 1).NPuntos + 1
                                    sEquipos(iEquipoActivo - 1).NPuntosCuarto = sEquipos(iEquipoActivo - 1).NPuntosCuarto + 1
                                    sJugada.C3 = 0
                                    sJugada.C4 = 0
                                    sJugada.C5 = 0
                                Case 2
                                    If TipoPartido = 5 Then
                                        Dim f As New FrmCampoBaloncesto
                                        f.ShowDialog()
                                        f = Nothing
                                    End If
                                    sEquipos(iEquipoActivo - 1).NPuntos = sEquipos(iEquipoActivo - 1).NPuntos + 2
                                    sEquipos(iEquipoActivo - 1).NPuntosCuarto = sEquipos(iEquipoActivo - 1).NPuntosCuarto + 2

                                Case 3
                                    If TipoPartido = 5 Then
                                        Dim f As New FrmCampoBaloncesto
                                        f.ShowDialog()
                                        f = Nothing
                                    End If
                                    sEquipos(iEquipoActivo - 1).NPuntos = sEquipos(iEquipoActivo - 1).NPuntos + 3
                                    sEquipos(iEquipoActivo - 1).NPuntosCuarto = sEquipos(iEquipoActivo - 1).NPuntosCuarto + 3
                            End Select
                        End If

                        ActualizarTiemposJuego()


                        ' A pending event stored by format 203 (iEventoPendiente = 10) is attached
                        ' here. C5 becomes 1, and the pending play's main player and team go into
                        ' this play's A2 fields before it is saved.
                        If iEventoPendiente = 10 Then
                            sJugada.C5 = 1
                            sJugada.JA2 = sJugada2.Jg
                            sJugada.NIDJA2 = sJugada2.NIDJg
                            sJugada.EqA2 = sJugada2.Eq
                            sJugada.CodEqA2 = sJugada2.CodEq
                        End If
                        GrabarJugada()

                        ' When C5 is 1, the pending play held in sJugada2 is copied field by field
                        ' into sJugada and saved as a second record. iEventoPendiente is then
                        ' cleared so the pending play is not attached again.
                        If sJugada.C5 = 1 Then
                            sJugada.C1 = sJugada2.C1
                            sJugada.C2 = sJugada2.C2
                            sJugada.C3 = sJugada2.C3
                            sJugada.C4 = sJugada2.C4
                            sJugada.C5 = sJugada2.C5
                            sJugada.CodEq = sJugada2.CodEq
                            sJugada.CodEqA1 = sJugada2.CodEqA1
                            sJugada.CodEqA2 = sJugada2.CodEqA2
                            sJugada.CX = sJugada2.CX
                            sJugada.CY = sJugada2.CY
                            sJugada.Direccion = sJugada2.Direccion
                            sJugada.Eq = sJugada2.Eq
                            sJugada.EqA1 = sJugada2.EqA1
                            sJugada.EqA2 = sJugada2.EqA2
                            sJugada.JA1 = sJugada2.JA1
                            sJugada.JA2 = sJugada2.JA2
                            sJugada.Jg = sJugada2.Jg
                            sJugada.NIDJg = sJugada2.NIDJg
                            sJugada.NIDJA1 = sJugada2.NIDJA1
                            sJugada.NIDJA2 = sJugada2.NIDJA2
                            sJugada.Hch = sJugada2.Hch
                            sJugada.iEqSel = sJugada2.iEqSel
                            GrabarJugada()
                        End If
                        iEventoPendiente = 0
                        EnviarPartido()

                    Case 205 ' Equipo Tira Falta
                        Select Case sJugada.C1
                            Case 1 ' Tiro Libre
                            Case Else
                                If TipoPartido = 5 Then
                                    Dim f As New FrmCampoBaloncesto
                                    f.ShowDialog()
                                    f = Nothing
                                End If
                        End Select
                        ' Except for C1 = 1, a TipoPartido 5 match first shows FrmCampoBaloncesto.
                        ' C3 = 4 adds 2 points. For C3 = 4 or 2, C5 becomes 2 when the main player
                        ' and the A1 player are the same.
                        If sJugada.C3 = 4 Then
                            sEquipos(iEquipoActivo - 1).NPuntos = sEquipos(iEquipoActivo - 1).NPuntos + 2
                            sEquipos(iEquipoActivo - 1).NPuntosCuarto = sEquipos(iEquipoActivo - 1).NPuntosCuarto + 2
                        End If
                        If sJugada.C3 = 4 Or sJugada.C3 = 2 Then
                            If sJugada.NIDJg = sJugada.NIDJA1 Then sJugada.C5 = 2
                        End If
                        GrabarJugada()

                    Case 203 'Equipo Recibe Falta
                        sJugada.C2 = 1
                        Select Case sJugada.C1
                            ' For C1 = 2 nothing is saved yet. sJugada is copied into sJugada2 and
                            ' iEventoPendiente is set to 10, so this record is saved later by the
                            ' format 201 branch that picks it up.
                            Case 2
                                'SI LA FALTA ES DEL EQUIPO CONTRARIO SE GRABA DIRECTAMENTE.
                                sJugada2.C1 = sJugada.C1
                                sJugada2.C2 = sJugada.C2
                                ' The new foul count is the player's NFC value in Alineacion plus
                                ' one. With NumeroMaximoFaltas at 5, a stored 4 gives 5, which is
                                ' accepted with a last-foul notice. A stored 5 gives 6, which is
                                ' refused and leaves the dialog open.
                                sJugada2.C3 = GetColFromTabla("Alineacion", "NFC", "NIDJugador", sJugada.NIDJg) + 1
                                If sJugada2.C3 > NumeroMaximoFaltas Then
                                    MsgBox(Mensajes(92) & " " & NumeroMaximoFaltas, MsgBoxStyle.Critical, Mensajes(14))
                                    Exit Sub
                                Else
                                    sJugada2.C4 = sJugada.C4
                                    sJugada2.C5 = sJugada.C5
                                    sJugada2.CodEq = sJugada.CodEq
                                    sJugada2.CodEqA1 = sJugada.CodEqA1
                                    sJugada2.CodEqA2 = sJugada.CodEqA2
                                    sJugada2.CX = sJugada.CX
                                    sJugada2.CY = sJugada.CY
                                    sJugada2.Direccion = sJugada.Direccion
                                    sJugada2.Eq = sJugada.Eq
                                    sJugada2.EqA1 = sJugada.EqA1
                                    sJugada2.EqA2 = sJugada.EqA2
                                    sJugada2.JA1 = sJugada.JA1
                                    sJugada2.Jg = sJugada.Jg
                                    sJugada2.NIDJg = sJugada.NIDJg
                                    sJugada2.NIDJA1 = sJugada.NIDJA1
                                    sJugada2.Hch = sJugada.Hch
                                    sJugada2.iEqSel = sJugada.iEqSel
                                    iEventoPendiente = 10
                                End If
                                sJugada2.JA2 = Trim(sJugada2.C3)
                                If sJugada2.C3 >= NumeroMaximoFaltas Then MsgBox(Mensajes(2), MsgBoxStyle.Information, Mensajes(14)) 'Esta es la última falta.
                            Case Else
                                'SI LA FALTA NO ES DEL EQUIPO CONTRARIO SE PIDE QUIÉN LA HA GENERADO
                                sJugada.C3 = GetColFromTabla("Alineacion", "NFC", "NIDJugador", sJugada.NIDJg) + 1

                                ' For other C1 values the play is saved at once with the count
                                ' text in JA2; then the match is sent and any pending event is
                                ' cleared.
                                If sJugada.C3 > NumeroMaximoFaltas Then
                                    MsgBox(Mensajes(92) & " " & Trim(NumeroMaximoFaltas), MsgBoxStyle.Critical, Mensajes(14))
                                    Exit Sub
                                Else
                                    sJugada.JA2 = Trim(sJugada.C3)
                                    GrabarJugada()
                                    EnviarPartido()
                                    iEventoPendiente = 0
                                End If
                        End Select
                    Case 7 'Equipo Lanza, lugar ac. tiro
                        ActualizarTiemposJuego()
                        ' Format 7 saves after updating the play times, setting bNoPelicula first
                        ' when a player check above returned True.
                        If bCancelarActSust Then sJugada.bNoPelicula = True
                        GrabarJugada()
                    Case 210
                        'Grabamos la jugada tipo posesion
                        ActualizarTiemposJuego()
                        GrabarJugada()
                        EnviarPartido()
                    Case 213 ' La falta se comete en contra del equipo elegido
                        ' The list-1 player becomes the main player, the A1 fields are cleared and
                        ' C1 is forced to 9. For C2 = 1 the foul count is computed as in format
                        ' 203. Exceeding NumeroMaximoFaltas here only warns, and the play is still
                        ' saved.
                        sJugada.Jg = sJugada.JA1
                        sJugada.NIDJg = sJugada.NIDJA1
                        sJugada.CodEqA1 = -1
                        sJugada.EqA1 = ""
                        sJugada.JA1 = ""
                        sJugada.NIDJA1 = -1
                        sJugada.C1 = 9
                        If sJugada.C2 = 1 Then
                            sJugada.C3 = GetColFromTabla("Alineacion", "NFC", "NIDJugador", sJugada.NIDJg) + 1
                            sJugada.JA2 = Trim(sJugada.C3)
                            If sJugada.C3 > NumeroMaximoFaltas Then MsgBox(Mensajes(92) & " " & Trim(NumeroMaximoFaltas), MsgBoxStyle.Critical, Mensajes(14))
                        End If
                        GrabarJugada()
                    Case 602
                        ' Line breaks and tabs are flattened: CR and TAB become spaces and LF is
                        ' dropped, so "a", CR, LF, "b" becomes "a b". The cleaned text goes into
                        ' Comentario, and JA1 takes IdiomaNarracion.
                        If InStr(Trim(TxtTexto.Text), Chr(13)) Then
                            TxtTexto.Text = Replace(Trim(TxtTexto.Text), Chr(13), " ")
                        End If
                        If InStr(Trim(TxtTexto.Text), Chr(10)) Then
                            TxtTexto.Text = Replace(Trim(TxtTexto.Text), Chr(10), vbNullString)
                        End If
                        If InStr(Trim(TxtTexto.Text), Chr(9)) Then
                            TxtTexto.Text = Replace(Trim(TxtTexto.Text), Chr(9), " ")
                        End If

                        sJugada.Comentario = Trim(TxtTexto.Text)
                        sJugada.JA1 = Trim(IdiomaNarracion)
                        GrabarJugada()

                    Case Else
                        GrabarJugada()
                End Select

                ' Reached only when no branch exited early. Closing after DestruirObjetos leaves
                ' the player lists and the text box empty.
                DestruirObjetos()
                Me.Close()
            Case 4, 104 'BaloncestoPro
                Dim ErrorBM As String
                ErrorBM = BM_Aceptar()
                ' Any nonempty text from BM_Aceptar is shown as an error and keeps the dialog
                ' open. Format 3018 shows the score itself after saving and returns no text.
                If Trim(ErrorBM) = "" Then
                    DestruirObjetos()
                    Me.Close()
                Else
                    MsgBox(ErrorBM, MsgBoxStyle.Critical, Mensajes(14))
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs VaciarFrame on slots 1 to 4, which covers Frame2(1), Frame4 (slot 2) and Frame5 (slot
    ''' 3), then clears both player lists and the text box. Slot 0 is not included.
    ''' </summary>
    Sub DestruirObjetos()
        VaciarFrame(1)
        VaciarFrame(2)
        VaciarFrame(3)
        VaciarFrame(4)
        LstJugadores(0).Items.Clear()
        LstJugadores(1).Items.Clear()
        TxtTexto.Text = ""
    End Sub
    ''' <summary>
    ''' Sets the dialog and team-frame captions for each 4/104 format and checks a default team,
    ''' which runs BM_Equipo_Seleccionado and loads the first level. The sBMDef defaults are applied
    ''' only after that, because they check buttons that exist only once the levels above them have
    ''' been loaded.
    ''' </summary>
    Sub ComienzaEventoBalonmano()
        Select Case iFormatoProcedencia 'BM
            Case 3001 'POSTERIOR A 2003 - Formato Próximo
                Me.Text = Mensajes(523) 'Ocasion de Gol
                FrameEquipos.Text = Mensajes(437) ' Seleccione Equipo que crea la ocasión
                ' Formats 3001, 3002, 3007, 3009 and 3018 preselect the active team. Formats 3003,
                ' 3004, 3011 and 3014 preselect the opposing team.
                OptionEquipos(iEquipoActivo - 1).Checked = True
            Case 3002 'POSTERIOR A 2003 - Formato Próximo
                Me.Text = Mensajes(524) 'Disparo a Porteria
                FrameEquipos.Text = Mensajes(442)
                OptionEquipos(iEquipoActivo - 1).Checked = True
            Case 3003 'POSTERIOR A 2003 - Formato Próximo
                Me.Text = Mensajes(525) 'Cambios
                FrameEquipos.Text = Mensajes(446)
                OptionEquipos(EquipoContrario(iEquipoActivo) - 1).Checked = True
            Case 3004 'POSTERIOR A 2003 - Formato Próximo
                Me.Text = Mensajes(526) 'Tiempo Muerto
                FrameEquipos.Text = Mensajes(55) 'Seleccione Equipo que paras
                OptionEquipos(EquipoContrario(iEquipoActivo) - 1).Checked = True
            ' Format 3005 turns the dialog into free-text entry, like format 602 for 3/103, with
            ' both teams' lists and no team selection.
            Case 3005
                Me.Text = Mensajes(533) 'Comentario
                Frame2(0).Visible = False
                Frame2(1).Visible = False
                FrameEquipos.Visible = False
                Frame4.Visible = False
                Frame5.Visible = False

                Frame1(0).Top = FrameEquipos.Top
                Frame1(1).Top = Frame5.Top
                Frame1(0).Visible = True
                Frame1(0).Text = ""
                Frame1(1).Visible = True
                Frame1(1).Text = ""

                VisualizarJugadores(LstJugadores(0), 1, 27)
                VisualizarJugadores(LstJugadores(1), 2, 27)

                Frame6.Visible = True
                Frame6.Text = sIdiomaElegido
                CmdAceptar.Enabled = True
            Case 3007 'POSTERIOR A 2003 - Formato Próximo
                Me.Text = Mensajes(529) 'Disparos y Centros
                FrameEquipos.Text = Mensajes(483)
                OptionEquipos(iEquipoActivo - 1).Checked = True
            Case 3008 'POSTERIOR A 2003 - Formato Próximo
                Me.Text = Mensajes(530) 'Tarjetas
                FrameEquipos.Text = Mensajes(307)
                ' FrameEquipos grows by one button row to show the third button. The active team
                ' was already checked in LoadFrameEquipos.
                FrameEquipos.Height = FrameEquipos.Height + ESPACIO_POR_RADIO_BUTTON
                OptionEquipos(2).Text = Mensajes(497)
                OptionEquipos(2).Visible = True
                
            Case 3009 'POSTERIOR A 2003 - Formato Próximo
                FrameEquipos.Text = Mensajes(531) 'Selecc equipo que comete la falta
                OptionEquipos(iEquipoActivo - 1).Checked = True
            Case 3011
                Me.Text = Mensajes(527) 'Balones Recuperado
                FrameEquipos.Text = Mensajes(498)
                OptionEquipos(EquipoContrario(iEquipoActivo) - 1).Checked = True
            Case 3014 'POSTERIOR A 2003 - Formato Próximo
                FrameEquipos.Text = Mensajes(536)
                OptionEquipos(EquipoContrario(iEquipoActivo) - 1).Checked = True
            Case 3018 'POSTERIOR A 2003 - Formato Próximo
                FrameEquipos.Text = Mensajes(442)
                OptionEquipos(iEquipoActivo - 1).Checked = True
        End Select
        'Evento Balonmano INICIO
        If sBMDef.bD Then
            'Determinamos las acciones que se ejecutarán en el primer caso
            'y las que se realizará en el resto
            If Not sBMDef.C1 = -1 Then
                ' sBMDef.C1, C2 and C4 are 1-based like the option Tags, so option n is slot n - 1.
                ' -1 means no default.
                If iLoaded1 > 0 Then
                    Option1(sBMDef.C1 - 1).Checked = True
                End If
            End If
            ' The defaults are applied in turn. Checking Option1 may load Option2 and set
            ' iLoaded2, which is what lets the C2 default apply next; the same holds for Option5
            ' and iLoaded5.
            If Not sBMDef.C2 = -1 Then
                If iLoaded2 > 0 Then
                    Option2(sBMDef.C2 - 1).Checked = True
                End If
            End If
            If Not sBMDef.C4 = -1 Then
                If iLoaded5 > 0 Then
                    Option5(sBMDef.C4 - 1).Checked = True
                End If
            End If
        End If
    End Sub
	
	
    ''' <summary>
    ''' Validates and saves a 4/104 play. It returns Mensajes(515) when a required list has no
    ''' selection, Mensajes(482) when the substitution selections do not pair up, and the empty
    ''' string otherwise. Player names are checked and cleaned as in the 3/103 path of
    ''' CmdAceptar_Click.
    ''' </summary>
    Function BM_Aceptar() As String 'BalonmanoPro
        Dim bCancelarActSustOJugada1 As Boolean
        Dim bCancelarActSustOJugada2 As Boolean
        Dim bCancelarActSustOJugada3 As Boolean
        Dim bCancelarActSust As Boolean

        BM_Aceptar = ""

        '- Si se ha pedido cancelación de Actividad (Sustitución)

        If Not Trim(sJugada.Jg) = "" Then
            bCancelarActSustOJugada1 = ComprobarSiPendienteDeCambio(sJugada.Jg, sJugada.NIDJg)
            sJugada.Jg = QuitarDorsal(sJugada.Jg)
        End If
        If Not Trim(sJugada.JA1) = "" Then
            bCancelarActSustOJugada2 = ComprobarSiPendienteDeCambio(sJugada.JA1, sJugada.NIDJA1)
            sJugada.JA1 = QuitarDorsal(sJugada.JA1)
        End If
        If Not Trim(sJugada.JA2) = "" Then
            bCancelarActSustOJugada3 = ComprobarSiPendienteDeCambio(sJugada.JA2, sJugada.NIDJA2)
            sJugada.JA2 = QuitarDorsal(sJugada.JA2)
        End If
        If bCancelarActSustOJugada1 Or bCancelarActSustOJugada2 Or bCancelarActSustOJugada3 Then bCancelarActSust = True


        '- Segun el formato de procedencia se grabara la jugada o se
        '  trataran otras cosas antes.
        Select Case iFormatoProcedencia
            Case 3001 'POSTERIOR A 2003 - Formato Próximo
                ' A goal needs a list-0 player. The active team gets one point in NPuntos and
                ' NPuntosCuarto, and NIDJA2 is taken from BM_GetPortero for the opposing team code
                ' before saving and sending.
                If CheckIfJugadorSeleccionado(0) Then
                    sEquipos(iEquipoActivo - 1).NPuntos = sEquipos(iEquipoActivo - 1).NPuntos + 1
                    sEquipos(iEquipoActivo - 1).NPuntosCuarto = sEquipos(iEquipoActivo - 1).NPuntosCuarto + 1
                    sJugada.NIDJA2 = BM_GetPortero(CodigoEquipoContrario(sJugada.CodEq), sJugada.JA2)
                    ActualizarTiemposJuego()
                    BM_GrabarJugada()
                    EnviarPartido()


                Else
                    BM_Aceptar = Mensajes(515)
                    Exit Function
                End If
            Case 3002 'POSTERIOR A 2003 - Formato Próximo

                If CheckIfJugadorSeleccionado(0) Then
                    sJugada.NIDJA2 = BM_GetPortero(CodigoEquipoContrario(sJugada.CodEq), sJugada.JA2)
                    ' With C4 = 4 a second player in list 1 is required as well. Without that
                    ' selection the error is returned and nothing is saved.
                    If sJugada.C4 = 4 Then
                        If CheckIfJugadorSeleccionado(1) Then
                            BM_GrabarJugada()
                            EnviarPartido()
                        Else
                            BM_Aceptar = Mensajes(515)
                        End If
                    Else
                        BM_GrabarJugada()
                        EnviarPartido()
                    End If
                Else
                    BM_Aceptar = Mensajes(515)
                End If
            Case 3003 'POSTERIOR A 2003 - Formato Próximo
                ' For C1 = 1 the list-1 player becomes the main player, and the current minute is
                ' written to an Alineacion column chosen by C2. C2 = 2 uses "J" followed by the
                ' player's C20 value plus one, so a C20 of 2 gives J3; C2 = 3 uses J4 and C2 = 4
                ' uses J5. Other C1 values save without a player.
                If sJugada.C1 = 1 Then
                    If CheckIfJugadorSeleccionado(1) Then
                        sJugada.NIDJg = sJugada.NIDJA1
                        sJugada.Jg = sJugada.JA1
                        Select Case sJugada.C2
                            Case 2
                                sJugada.C3 = GetColFromTabla("Alineacion", "C20", "NIDJugador", sJugada.NIDJg) + 1
                                SetColInTabla("Alineacion", "J" & Trim(sJugada.C3), "NIDJugador", sJugada.NIDJg, BM_GetMinuto(), 2)
                            Case 3
                                SetColInTabla("Alineacion", "J4", "NIDJugador", sJugada.NIDJg, BM_GetMinuto(), 2)
                            Case 4
                                SetColInTabla("Alineacion", "J5", "NIDJugador", sJugada.NIDJg, BM_GetMinuto(), 2)
                        End Select
                    Else
                        BM_Aceptar = Mensajes(515)
                        Exit Function
                    End If
                    BM_GrabarJugada()
                Else
                    BM_GrabarJugada()
                End If
            Case 3004 'POSTERIOR A 2003 - Formato Próximo
                ' Substitutions need at least one player selected in list 0 and the same number in
                ' list 1. BM_ActualizarCambios then applies the pairs; this branch saves no play.
                If LstJugadores(0).SelectedItems.Count = 0 Or LstJugadores(0).SelectedItems.Count <> LstJugadores(1).SelectedItems.Count Then
                    BM_Aceptar = Mensajes(482)
                    Exit Function
                Else
                    ActualizarTiemposJuego()
                    BM_ActualizarCambios()
                End If
            Case 3005
                sJugada.JA1 = Trim(IdiomaNarracion)
                sJugada.Comentario = Trim(TxtTexto.Text)
                BM_GrabarJugada()
                EnviarPartido()
            Case 3008 'Formato?
                BM_GrabarJugada()
                EnviarPartido()
            Case 3009
                BM_GrabarJugada()
            Case 3007
                If CheckIfJugadorSeleccionado(0) Then
                    ' A list-0 player is always required, and for C1 = 7 a list-1 player as well.
                    If sJugada.C1 = 7 And Not CheckIfJugadorSeleccionado(1) Then
                        BM_Aceptar = Mensajes(515)
                    Else
                        BM_GrabarJugada()
                    End If
                Else
                    BM_Aceptar = Mensajes(515)
                End If
            Case 3011
                If CheckIfJugadorSeleccionado(0) And CheckIfJugadorSeleccionado(1) Then
                    BM_GrabarJugada()
                    EnviarPartido()
                Else
                    BM_Aceptar = Mensajes(515)
                End If
            Case 3018
                If CheckIfJugadorSeleccionado(0) Then
                    sJugada.NIDJA2 = BM_GetPortero(CodigoEquipoContrario(sJugada.CodEq), sJugada.JA2)
                    BM_GrabarJugada()
                    EnviarPartido()
                    ' After saving, both teams' nGolesP are shown as "team 1 - team 2".
                    MsgBox(Mensajes(520) & " " & Trim(sEquipos(0).nGolesP) & " - " & Trim(sEquipos(1).nGolesP), MsgBoxStyle.Information, Mensajes(14))
                Else
                    BM_Aceptar = Mensajes(515)
                End If
            Case Else
                BM_GrabarJugada()
        End Select

    End Function

    ''' <summary>
    ''' Walks the selected items of both lists in step, pairing the nth selection in list 0 with the
    ''' nth in list 1. Each pair calls ActualizarCambio with the list-0 id and 10, and with the
    ''' list-1 id and 1. List 0 drives the loop, so this relies on BM_Aceptar having checked that
    ''' both counts are equal. Items are read late-bound through their indice and nombre members.
    ''' </summary>
    Sub BM_ActualizarCambios()
        Dim numJugador1, numJugador2 As Long
        Dim nombre As String

        Dim elemento1 As System.Collections.IEnumerator
        elemento1 = LstJugadores(0).SelectedItems.GetEnumerator()
        Dim elemento2 As System.Collections.IEnumerator
        elemento2 = LstJugadores(1).SelectedItems.GetEnumerator()
        elemento1.Reset()
        elemento2.Reset()
        While elemento1.MoveNext()
            elemento2.MoveNext()
            numJugador1 = elemento1.Current.indice
            numJugador2 = elemento2.Current.indice
            nombre = elemento1.Current.nombre
            nombre = elemento2.Current.nombre
            ActualizarCambio(numJugador1, 10, 0)
            ActualizarCambio(numJugador2, 1, 0)
        End While


    End Sub

    ''' <summary>
    ''' Any non-zero selected count in the given list counts as a selection. iNLista must be 0 or 1.
    ''' </summary>
    Function CheckIfJugadorSeleccionado(ByVal iNLista As Short) As Boolean
        If LstJugadores(iNLista).SelectedItems.Count Then CheckIfJugadorSeleccionado = True Else CheckIfJugadorSeleccionado = False
    End Function
    ''' <summary>
    ''' Turns TParte into a 1-based minute by adding an offset for the part (0, 1800, 3600 or 4200
    ''' for parts 1 to 4) and integer-dividing by 60. Example: Parte 2 with TParte = 125 gives (1800
    ''' + 125) \ 60 + 1 = 33. Any other Parte leaves Minuto at 0, so 0 is returned.
    ''' </summary>
    Function BM_GetMinuto() As Short
        Dim Minuto As Long
        Select Case Parte
            Case 1
                Minuto = (TParte \ 60) + 1
            Case 2
                Minuto = ((1800 + TParte) \ 60) + 1
            Case 3
                Minuto = ((3600 + TParte) \ 60) + 1
            Case 4
                Minuto = ((4200 + TParte) \ 60) + 1
            Case Else
        End Select
        BM_GetMinuto = Minuto
    End Function
    ''' <summary>
    ''' Empties the frames and closes without calling ResetAccion, unlike CmdCancelar_Click.
    ''' </summary>
    Private Sub CmdSalir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdSalir.Click
        DestruirObjetos()
        Me.Close()
    End Sub
	
    ''' <summary>
    ''' Also calls ResetAccion, between emptying the frames and closing.
    ''' </summary>
    Private Sub CmdCancelar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCancelar.Click
        DestruirObjetos()
        ResetAccion()
        Me.Close()
	End Sub
	
    ''' <summary>
    ''' In free-text formats 602 and 3005, a click appends the chosen name, after QuitarDorsal, to
    ''' TxtTexto with a space on each side. Otherwise the selection becomes the main player (NIDJg,
    ''' Jg). Items are read late-bound through indice and nombre. Setting SelectedIndex in code also
    ''' runs this handler.
    ''' </summary>
    Private Sub _LstJugadores_0_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles _LstJugadores_0.SelectedIndexChanged
        Select Case iFormatoProcedencia
            Case 602, 3005
                Dim Cadena As String
                If LstJugadores(0).SelectedItems.Count Then
                    Cadena = LstJugadores(0).SelectedItem.nombre
                    Cadena = QuitarDorsal(Cadena)
                    TxtTexto.Text = TxtTexto.Text & " " & Cadena & " "
                End If
            Case Else
                If LstJugadores(0).SelectedItems.Count Then
                    sJugada.NIDJg = LstJugadores(0).SelectedItem.indice
                    sJugada.Jg = LstJugadores(0).SelectedItem.nombre
                    sJugada.Jg = QuitarDorsal(sJugada.Jg)
                Else
                    'N/A
                End If
        End Select
	End Sub
	
	
    ''' <summary>
    ''' Any selection in list 1 becomes the A1 player and enables Accept. The format then decides
    ''' which team the A1 player belongs to. For 602 and 3005 it instead appends the name to the
    ''' text, as list 0 does.
    ''' </summary>
    Private Sub _LstJugadores_1_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles _LstJugadores_1.SelectedIndexChanged
        If LstJugadores(1).SelectedItems.Count Then
            sJugada.NIDJA1 = LstJugadores(1).SelectedItem.indice
            sJugada.JA1 = LstJugadores(1).SelectedItem.nombre
            sJugada.JA1 = QuitarDorsal(sJugada.JA1)
            CmdAceptar.Enabled = True
        Else
            'N/A
        End If
        Select Case iFormatoProcedencia
            Case 602, 3005
                Dim Cadena As String
                If LstJugadores(1).SelectedItems.Count Then
                    Cadena = LstJugadores(1).SelectedItem.nombre
                    Cadena = QuitarDorsal(Cadena)
                    TxtTexto.Text = TxtTexto.Text & " " & Cadena & " "
                End If
            Case 201 '2002 - Posterior Delante de Ja
                If sJugada.C4 = 2 Then
                    sJugada.CodEqA1 = sEquipos(sJugada.iEqSel - 1).iNidEq
                    sJugada.EqA1 = sEquipos(sJugada.iEqSel - 1).Equipo
                End If
            Case 203 '2002 - Miscelaneas - Jugadores
                Select Case sJugada.C1
                    ' For C1 = 2 a pending event is prepared. The opposing team and the value of
                    ' lNidJug2 are stored so that a later team selection can preselect that player
                    ' in list 0.
                    Case 2
                        iEventoPendiente = 10
                        iEquipoPendiente = EquipoContrario(sJugada.iEqSel)
                        lNidJugadorPendiente = lNidJug2
                    Case 3, 4

                End Select
                ' In format 203 the A1 team code is always the opposing team's, whatever C1 is.
                sJugada.CodEqA1 = sEquipos(EquipoContrario(sJugada.iEqSel) - 1).iNidEq
            Case 205 '2002 - Miscelaneas - Jugadores
                ' By C3: 1 assigns the opposing team, 4 the selecting team, 3 nothing, and 2
                ' depends on C4 (1 gives the selecting team, anything else the opposing team).
                Select Case sJugada.C3
                    Case 1
                        sJugada.CodEqA1 = sEquipos(EquipoContrario(sJugada.iEqSel) - 1).iNidEq
                        sJugada.EqA1 = sEquipos(EquipoContrario(sJugada.iEqSel) - 1).Equipo
                    Case 2 'Ahora viene desde Ocaciones de Gol.
                        If sJugada.C4 = 1 Then
                            sJugada.CodEqA1 = sEquipos(sJugada.iEqSel - 1).iNidEq
                            sJugada.EqA1 = sEquipos(sJugada.iEqSel - 1).Equipo
                        Else
                            sJugada.CodEqA1 = sEquipos(EquipoContrario(sJugada.iEqSel) - 1).iNidEq
                            sJugada.EqA1 = sEquipos(EquipoContrario(sJugada.iEqSel) - 1).Equipo
                        End If
                    Case 3 ' Le meten tarjeta
                    Case 4 ' Ha sido expulsado
                        sJugada.CodEqA1 = sEquipos(sJugada.iEqSel - 1).iNidEq
                        sJugada.EqA1 = sEquipos(sJugada.iEqSel - 1).Equipo
                End Select
            Case 207 'Equipo Provoca Falta - Jugador que da el pase
			
            Case 7 'Equipo Lanza - Jugador que da el pase
                ' Format 7 overrides the enable above: Accept stays on only while both lists have
                ' the same non-zero selection count.
                If LstJugadores(0).SelectedItems.Count = LstJugadores(1).SelectedItems.Count And LstJugadores(1).SelectedItems.Count <> 0 Then
                    CmdAceptar.Enabled = True
                Else
                    CmdAceptar.Enabled = False
                End If
            Case 202 ' Equipo Paso
                'No hace nada de momento
            Case 204 ' Equipo pierde el balón
                'No hace nada de momento
            Case 208 'Equipo pierde el balón
                sJugada.CodEqA1 = sEquipos(EquipoContrario(sJugada.iEqSel) - 1).iNidEq
                sJugada.EqA1 = sEquipos(EquipoContrario(sJugada.iEqSel) - 1).Equipo
        End Select
    End Sub
	
    ''' <summary>
    ''' Second level for 4/104. ResetFramesBalonmano(3) clears from C3 down, and then C2 is stored.
    ''' </summary>
    Sub BM_Option2_Checked(ByVal Index As Short)
        ResetFramesBalonmano(3)
        sJugada.C2 = Index
        Select Case iFormatoProcedencia
            Case 3001 'POSTERIOR A 2003 - Formato Próximo - Marcar Gol
                ' C1 = 3 uses the fixed coordinates. C1 of 6 or 7 shows the field with
                ' FormatoGrafico = 3016. Any other C1 shows it too and also fills list 1 with the
                ' selected team's players. In every case the field is then shown again with 3015,
                ' and Accept is enabled.
                Select Case sJugada.C1
                    Case 3 '• Contragolpe
                        sJugada.CX = 594
                        sJugada.CY = 180
                        sJugada.nCX = 594
                        sJugada.nCY = 180

                    Case 6, 7 '• A banda y de esquina
                        FormatoGrafico = 3016
                        Dim f As New FrmCampoBaloncesto
                        f.ShowDialog()
                        f = Nothing
                    Case Else
                        FormatoGrafico = 3016
                        Dim f As New FrmCampoBaloncesto
                        f.ShowDialog()
                        f = Nothing
                        Frame1(1).Visible = True
                        Frame1(1).Text = Mensajes(441) '"Selecc. jugador contrario"
                        VisualizarJugadores(LstJugadores(1), sJugada.iEqSel, 27)
                End Select

                FormatoGrafico = 3015

                Dim f2 As New FrmCampoBaloncesto
                f2.ShowDialog()
                f2 = Nothing
                CmdAceptar.Enabled = True
            Case 3002 'POSTERIOR A 2003 - Formato Próximo -
                ' Format 3002 opens Frame5 with four buttons from Mensajes(462) after emptying it.
                Frame5.Visible = True
                Frame5.Text = Mensajes(445)
                VaciarFrame(3)
                LoadOption5(4, 462)
            Case 3003 'POSTERIOR A 2003 - Formato Próximo
                ' Format 3003 asks for a list-1 player of the selected team only when C1 = 1, and
                ' enables Accept either way.
                If sJugada.C1 = 1 Then
                    Frame1(1).Visible = True
                    Frame1(1).Text = Mensajes(447)
                    VisualizarJugadores(LstJugadores(1), sJugada.iEqSel, 27)
                End If

                CmdAceptar.Enabled = True
        End Select
    End Sub
	
	
    ''' <summary>
    ''' Third-level handler, wired for both events by LoadOption4 and not split by DeporteElegido.
    ''' ResetFrames(4) clears the secondary players and pending ids, VaciarFrame(3) removes the old
    ''' Option5 buttons, and Index is stored in C3.
    ''' </summary>
    Sub Option4_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs)
        Dim Option4 As RadioButton = TryCast(eventSender, RadioButton)
        If Option4 Is Nothing Then Return
        Dim Index As Short
        If Option4.Checked Then
            Index = Option4.Tag
        Else
            Exit Sub
        End If

        ResetFrames(4)
        sJugada.C3 = Index
        VaciarFrame(3)
        Select Case iFormatoProcedencia
            Case 201 'Gol
                Frame5.Text = Mensajes(193) '"Seleccione Direcc."
                Frame5.Visible = True
                ' Frame5 is shown for any C1, but buttons are loaded only when C1 > 1. For C1 = 3
                ' the first of the three buttons is disabled.
                If sJugada.C1 > 1 Then
                    LoadOption5(3, 194)
                    If sJugada.C1 = 3 Then Option5(0).Enabled = False
                End If
            Case 205 'Selecc. Jugador que tira la falta
                ' C3 values 1 and 4 ask for a player in list 1: 1 from the opposing team, 4 from
                ' the selecting team (4 also sets JuegoParado). Value 2 opens two Option5 buttons,
                ' and any other value completes the play. C4 and C5 are zeroed in every branch
                ' except 2, whose C4 comes from Option5.
                Select Case sJugada.C3
                    Case 1 'Se complenta la jugada existente incluyendo el canto en que se tira el corner
                        Frame1(1).Visible = True
                        Frame1(1).Text = Mensajes(233) '"Selecciona jugador que lanza el Saque de Esquina"
                        LstJugadores(1).Visible = True
                        sJugada.C4 = 0
                        sJugada.C5 = 0

                        VisualizarJugadores(LstJugadores(1), EquipoContrario(sJugada.iEqSel), 10)
                    Case 2 'Selecc ángulo de Tiro Libre
                        Frame5.Visible = True
                        Frame5.Text = Mensajes(234) '"Seleccione Direcc. del Tiro Libre"
                        LoadOption5(2, 236)
                    Case 3
                        sJugada.C4 = 0
                        sJugada.C5 = 0
                        CmdAceptar.Enabled = True
                    Case 4
                        Frame1(1).Visible = True
                        Frame1(1).Text = Mensajes(347)
                        LstJugadores(1).Visible = True
                        JuegoParado = True
                        sJugada.C4 = 0
                        sJugada.C5 = 0
                        VisualizarJugadores(LstJugadores(1), sJugada.iEqSel, 10)
                    Case Else
                        sJugada.C4 = 0
                        sJugada.C5 = 0
                        CmdAceptar.Enabled = True
                End Select
        End Select
        ' Restores a stored C4 in Frame5 if that frame is now visible.
        ActivarLoPredefinidoAPartirDe(4)
    End Sub
	
    ''' <summary>
    ''' Fourth level for 4/104. C4 is stored after ResetFramesBalonmano(4). C1 = 3 takes the fixed
    ''' 594, 180 coordinates, and any other C1 shows the field with FormatoGrafico = 3016. C4 = 3
    ''' then shows the field again with 3015, and C4 = 4 asks for an opposing player in list 1.
    ''' Accept is enabled in every case.
    ''' </summary>
    Sub BM_Option5_Checked(ByVal index As Short)
        ResetFramesBalonmano(4)
        sJugada.C4 = index
        Select Case sJugada.C1
            Case 3
                sJugada.CX = 594
                sJugada.CY = 180
                sJugada.nCX = 594
                sJugada.nCY = 180
            Case 6
                FormatoGrafico = 3016
                Dim f As New FrmCampoBaloncesto
                f.ShowDialog()
                f = Nothing
            Case 7
                FormatoGrafico = 3016
                Dim f As New FrmCampoBaloncesto
                f.ShowDialog()
                f = Nothing
            Case Else
                FormatoGrafico = 3016
                Dim f As New FrmCampoBaloncesto
                f.ShowDialog()
                f = Nothing
        End Select

        Select Case sJugada.C4
            Case 3
                FormatoGrafico = 3015
                Dim f As New FrmCampoBaloncesto
                f.ShowDialog()
                f = Nothing
            Case 4
                Frame1(1).Visible = True
                Frame1(1).Text = Mensajes(371)
                VisualizarJugadores(LstJugadores(1), EquipoContrario(sJugada.iEqSel), 27)
        End Select
        CmdAceptar.Enabled = True
    End Sub
End Class

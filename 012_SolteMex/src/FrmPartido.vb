' Runs the live scoreboard for a two-side match. On the first repaint it takes the operator
' through a chain of modal setup dialogs. After that, each button or menu handler changes shared
' globals (strMarcador, strServicio, strEquipos, CurrentSet, EstadoPartido, TipoJuego) and redraws
' the labels from them. Most choices go through the reusable dialogs FrmTipoPartido and FrmSelDir,
' which read the shared iFormatoProcedencia, so that value is always set just before ShowDialog.
' State changes are written to DataSet tables through ActualizarTabla and output by
' GenerarArhivosXml. Menu and button enabling enforces the order Load, Paint, MnInicio, CmdInit,
' MnFinSet, MnSalir.
Option Strict Off
Option Explicit On
Imports ADODB
Public Class FrmPartido
    ''' <summary>
    ''' LbSet holds two labels per set, so its 10 labels cover sets 1 to 5. Even index is the local
    ''' score and odd index is the visitor score; for set n (1-based) they are LbSet(2n-2) and
    ''' LbSet(2n-1). LbDur holds one duration label per set, in minutes. LbJuego holds the two
    ''' current-game counts.
    ''' </summary>
    Private LbSet As ArrayControles(Of Label)
    Private LbJuego As ArrayControles(Of Label)
    Private LbJugador As ArrayControles(Of Label)
    Private LbDur As ArrayControles(Of Label)
    ''' <summary>
    ''' Indexed 0 and 1. Handlers pick the list as strServicio.iCodLV - 1, so iCodLV must be 1 or 2.
    ''' </summary>
    Private LstJugadores As ArrayControles(Of ListBox)

    ''' <summary>
    ''' Paint fires again on every repaint. This flag lets the setup dialogs open only on the first
    ''' Paint. Load resets it to False.
    ''' </summary>
    Private bActivatePartido As Boolean

    ''' <summary>
    ''' Runs its body once, after Load has built the control arrays and captions. It loads texts,
    ''' picks the output target, asks for match conditions on a new match, loads stored state, and
    ''' sets the initial enabled controls.
    ''' </summary>
    Private Sub FrmPartido_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If bActivatePartido = False Then

            bActivatePartido = True


            LbOk.Text = "E. OK: "
            LbMal.Text = "Error: "
            LbTime.Text = "Ult. OK: "
            LbSaque.Text = ""

            LbTipoJuego.Text = ""
            Dim FDSel As FrmSelDir
            Dim FrmT As FrmTipoPartido
            Dim iCont As Integer
            ' With several languages, each entry gets its own output file name. For example,
            ' CodigoCompeticion 12, Id 3 and IDPartido 456 give "M20_00012_00_03_00456.Xml". Texts
            ' are loaded only for a new match (bYaExistia False), but the file names are rebuilt
            ' every time.
            If NIdiomasGeoMobile <> 0 Then
                For iCont = 0 To NIdiomasGeoMobile - 1
                    If bYaExistia = False Then
                        LoadTextosMarcador(strIdiomasGeomobile(iCont).Id)
                    End If
                    strIdiomasGeomobile(iCont).NombreArchivoM10Xml = "M20_" & String.Format("{0:00000}", CodigoCompeticion) & "_00_" & String.Format("{0:00}", strIdiomasGeomobile(iCont).Id) & "_" & String.Format("{0:00000}", IDPartido) & ".Xml"
                Next
            Else
                LoadTextosMarcador(Idioma)
            End If


            ' TipoEnvio 1 selects sending to a URL and any other value selects an output
            ' directory. Both use FrmSelDir, told apart only by iFormatoProcedencia.
            If TipoEnvio = 1 Then
                iFormatoProcedencia = FORMATO_SEL_URL_ENVIO
                FDSel = New FrmSelDir
                FDSel.ShowDialog()
                FDSel = Nothing

                ' Set only in URL mode at this point. MnDiferido toggles it afterwards, and the
                ' captions below follow it.
                bTransmisionOnLine = True

                ' Counts the enabled output formats. For example, both flags at 1 give 2 files,
                ' and the ReDim below then creates indices 0 to 2.
                NumeroFicherosAEnviar = 0
                If ElvitraFormat = 1 Then
                    NumeroFicherosAEnviar = NumeroFicherosAEnviar + 1
                End If
                If GarbetoFormat = 1 Then
                    NumeroFicherosAEnviar = NumeroFicherosAEnviar + 1
                End If
                ' The array has NumeroFicherosAEnviar + 1 entries, and only the first
                ' NumeroFicherosAEnviar are reset and filled. With both formats on, the Garbeto
                ' file takes index 0 and the Elvitra file index 1.
                ReDim strTransmisiones(0 To NumeroFicherosAEnviar)
                For iCont = 0 To NumeroFicherosAEnviar - 1
                    strTransmisiones(iCont).Estado = 0
                    strTransmisiones(iCont).Archivo = ""
                Next iCont
                IndiceEnvio = 0
                If GarbetoFormat = 1 Then
                    strTransmisiones(IndiceEnvio).Archivo = ArchivoXml
                    IndiceEnvio = IndiceEnvio + 1
                End If
                If ElvitraFormat = 1 Then
                    strTransmisiones(IndiceEnvio).Archivo = ArchivoXmlElvitra
                    IndiceEnvio = IndiceEnvio + 1
                End If

            Else
                iFormatoProcedencia = FORMATO_DIR_ONLINE
                FDSel = New FrmSelDir
                FDSel.ShowDialog()
                FDSel = Nothing
            End If


            ' Only a new match (bYaExistia False) is asked for its conditions. Six dialogs open in
            ' fixed order: FORMATO_TIPO_PARTIDO, FORMATO_PISTA, FORMATO_TIEMPO, FORMATO_VIENTO,
            ' FORMATO_TEMPERATURA, then FORMATO_CLASIFICACION. Each mode must be assigned before
            ' its dialog is created.
            If bYaExistia = False Then
                iFormatoProcedencia = FORMATO_TIPO_PARTIDO
                FrmT = New FrmTipoPartido
                FrmT.ShowDialog()
                FrmT = Nothing
                iFormatoProcedencia = FORMATO_PISTA
                FrmT = New FrmTipoPartido
                FrmT.ShowDialog()
                FrmT = Nothing

                iFormatoProcedencia = FORMATO_TIEMPO
                FrmT = New FrmTipoPartido
                FrmT.ShowDialog()
                FrmT = Nothing


                iFormatoProcedencia = FORMATO_VIENTO
                FrmT = New FrmTipoPartido
                FrmT.ShowDialog()
                FrmT = Nothing


                iFormatoProcedencia = FORMATO_TEMPERATURA
                FrmT = New FrmTipoPartido
                FrmT.ShowDialog()
                FrmT = Nothing

                iFormatoProcedencia = FORMATO_CLASIFICACION
                FDSel = New FrmSelDir
                FDSel.ShowDialog()
                FDSel = Nothing
            End If


            ' Pairs with MnSalir, which releases XmlElvitra under the same ElvitraFormat flag.
            If ElvitraFormat = 1 Then
                AbrirXmlDeAtributoDeGeneracion()
            End If

            If TipoEnvio = 1 Then
                ' UrlActivaEnvio is 1-based, hence the minus one. It must be at least 1 once
                ' FrmSelDir closes in URL mode, or the index falls outside strURLsEnvio.
                LbDirCopia.Text = strURLsEnvio(UrlActivaEnvio - 1).Nombre & ": " & strURLsEnvio(UrlActivaEnvio - 1).url
            Else
                LbDirCopia.Text = DirectorioOnline
            End If

            ' Stored match data is loaded before captions and buttons are set, so the values shown
            ' below reflect a resumed match as well.
            LimpiarEvento(0)
            CargarDatosIniciales()

            If bTransmisionOnLine Then
                MnDiferido.Text = Mensajes(76)
                LbEnvio.Text = Mensajes(204)
            Else
                MnDiferido.Text = Mensajes(77)
                LbEnvio.Text = Mensajes(205)
            End If

            ' Until MnInicio runs, only Btn3 and Btn4 are usable. The scoring buttons Btn6 to Btn8
            ' and Btn1 stay off.
            Btn1.Enabled = False
            Btn2.Enabled = False
            Btn3.Enabled = True
            Btn4.Visible = True
            Btn5.Enabled = False
            Btn6.Enabled = False
            Btn7.Enabled = False
            Btn8.Enabled = False

            If TipoEnvio = 1 Then
                Timer1.Enabled = True
            End If

            Select Case FormatoPartido
                Case FORMATO_PARTIDO_FAST4
                    LabelTipoPartido.Text = Mensajes(335)
                Case FORMATO_PARTIDO_TRADICIONAL
                    LabelTipoPartido.Text = Mensajes(334)
            End Select

            ' For a reopened match, Btn3 is disabled even though it was just enabled above.
            If bYaExistia Then
                Btn3.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the run flags, builds the control arrays, clears the score labels, sets every caption
    ''' from Mensajes, and seeds the tie-break length, court sides and player lists. Paint then
    ''' relies on all of this being in place.
    ''' </summary>
    Private Sub FrmPartido_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim iCont As Integer

        bActivatePartido = False
        bDetenido = False
        bSuspendido = False

        ' Each array is collected from the form's controls by name prefix. The indices used below
        ' (0 to 9, 0 to 4, 0 to 1) must exist among them.
        LbSet = New ArrayControles(Of Label)("LbSet_", Me)
        LbJuego = New ArrayControles(Of Label)("LbJuego_", Me)
        LbJugador = New ArrayControles(Of Label)("LbJugador_", Me)
        LbDur = New ArrayControles(Of Label)("LbDur_", Me)
        LstJugadores = New ArrayControles(Of ListBox)("LstJugadores_", Me)

        For iCont = 0 To 9
            LbSet(iCont).Text = ""
        Next
        For iCont = 0 To 4
            LbDur(iCont).Text = ""
        Next
        For iCont = 0 To 1
            LbJuego(iCont).Text = ""
        Next

        Frame3.Visible = False

        Me.Text = Mensajes(1)
        Me.CenterToParent()
        MnDetener.Text = Mensajes(58)
        MnFuncion.Text = Mensajes(59)
        MnInicio.Text = Mensajes(60)
        MnSalir.Text = Mensajes(8)
        MnFinSet.Text = Mensajes(61)
        MnSuspender.Text = Mensajes(62)

        ' These three stay off until play allows them. CmdInit enables MnFinSet and MnSuspender.
        ' MnSalir is enabled by MnFinSet, a suspension, or MnDetener.
        MnSalir.Enabled = False
        MnSuspender.Enabled = False
        MnFinSet.Enabled = False


        MnOrSaque.Text = Mensajes(63)
        MnCambiarNb.Text = Mensajes(64)

        MnTipoPista.Text = Mensajes(65)
        MnCorregir.Text = Mensajes(66)
        MnViento.Text = Mensajes(67)
        MnTemPista.Text = Mensajes(68)
        MnTAtm.Text = Mensajes(69)
        MnRotar.Text = Mensajes(70)
        MnEliminarJg.Text = Mensajes(71)
        MnConfiguracion.Text = Mensajes(72)

        MnXML.Text = Mensajes(304)
        MnClf.Text = Mensajes(315)
        MnSets.Text = Mensajes(322)
        If TipoEnvio = 1 Then
            MnOnline.Text = Mensajes(78)
        Else
            MnOnline.Text = Mensajes(73)
        End If
        MnVerLog.Text = Mensajes(74)
        MnCambiarEstado.Text = Mensajes(75)
        MnDiferido.Text = Mensajes(76)

        Btn1.Text = Mensajes(79)
        Btn2.Text = Mensajes(82)
        Btn3.Text = Mensajes(80)
        Btn4.Text = Mensajes(341)
        Btn5.Text = Mensajes(81)
        Btn6.Text = Mensajes(84)
        Btn7.Text = Mensajes(83)
        Btn8.Text = Mensajes(85)
        Btn4.Visible = True

        LbMsg.Text = Mensajes(201)
        LbEstado.Visible = False

        Frame4.Text = Mensajes(91)


        CmdGenerar.Text = Mensajes(134)
        CmdInit.Text = Mensajes(135)
        CmdInit.Enabled = False

        LbLado.Text = ""
        LbLado.BackColor = Color.Red
        LbLado.Visible = False

        MnTiebreak.Text = Mensajes(331)
        MnTipoPartido.Text = Mensajes(336)

        ' Default tie-break length. Btn8 may offer to switch it to 10 and back to 7.
        NumTantosTiebreak = 7

        ' Team 0 starts on side 1 and team 1 on side 2. MnRotar swaps them, so the two teams
        ' always hold one each of 1 and 2. MarcarLadoDeSaque reads this to place the serve marker.
        strEquipos(1).Direccion = 2
        strEquipos(0).Direccion = 1
        ListarJugadores(LstJugadores_0, strEquipos(0).lCodEq)
        ListarJugadores(LstJugadores_1, strEquipos(1).lCodEq)
    End Sub

    ''' <summary>
    ''' Prepares the scoreboard for play. It reloads stored data, shows only the sets already
    ''' recorded, makes sure the set count and serve order are known, highlights the server and
    ''' captions CmdInit by match state. It then enables the scoring buttons and CmdInit.
    ''' </summary>
    Private Sub MnInicio_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnInicio.Click
        Dim iCont As Integer

        WriteLog("Preparar inicio")

        CargarDatosIniciales()
        Dim FrmT As FrmTipoPartido

        Frame3.Visible = True
        Frame3.Text = Mensajes(138)

        ' Hides all ten set labels, in local and visitor pairs, so that sets from a longer earlier
        ' display do not stay visible.
        For iCont = 0 To 9 Step 2
            LbSet(iCont).Visible = False
            LbSet(iCont + 1).Visible = False
        Next
        For iCont = 0 To 4
            LbDur(iCont).Visible = False
        Next

        Frame1.Visible = True
        Frame6.Visible = True
        LbJuego(0).Text = "0"
        LbJuego(1).Text = "0"

        ' Redraw pattern repeated in most handlers. For set i, LbSet(2i) and LbSet(2i+1) show the
        ' set score and LbDur(i) shows TDuracion in whole minutes by integer division. For
        ' example, TDuracion 3725 shows "62". CurrentSet must stay at or below 5 to fit the
        ' arrays.
        For iCont = 0 To CurrentSet - 1
            LbSet(iCont * 2).Visible = True
            LbSet(iCont * 2 + 1).Visible = True
            LbSet(iCont * 2).Text = Trim(strMarcador(iCont).Local)
            LbSet(iCont * 2 + 1).Text = Trim(strMarcador(iCont).Visitante)
            LbSet(iCont * 2).Visible = True
            LbDur(iCont).Visible = True
            LbDur(iCont).Text = Trim(strMarcador(iCont).TDuracion \ 60)
        Next

        ' CurrentSet 0 means no set has started, so there is no strMarcador entry to read and
        ' zeros are shown.
        If CurrentSet <> 0 Then
            LbJuego(0).Text = Trim(strMarcador(CurrentSet - 1).JuegoLocal)
            LbJuego(1).Text = Trim(strMarcador(CurrentSet - 1).JuegoVisitante)
        Else
            LbJuego(0).Text = "0"
            LbJuego(1).Text = "0"
        End If

        ' Asks for the number of sets only when none is stored yet.
        If NumeroSets = 0 Then
            iFormatoProcedencia = FORMATO_NSETS
            FrmT = New FrmTipoPartido
            FrmT.ShowDialog()
            FrmT = Nothing
        End If

        LbJugador(0).Text = strEquipos(0).Nombre
        LbJugador(1).Text = strEquipos(1).Nombre

        ' When no serve order is stored, the dialog opens and OrdenServicio is then set to 1,
        ' whatever the dialog left in it.
        If OrdenServicio = 0 Then
            iFormatoProcedencia = FORMATO_SERVICIO
            FrmT = New FrmTipoPartido
            FrmT.ShowDialog()
            FrmT = Nothing
            OrdenServicio = 1
        End If

        ' The lines below read strServicio right after this call to highlight and name the server.
        ' This call and MnOrSaque pass False; Btn7 passes True.
        OrdenServicio = GetJugadorSirviendo(OrdenServicio, False)

        LbTipoJuego.Visible = True

        LbTipoJuego.Text = Mensajes(92)


        ' The serving team's list turns green and the opponent's turns white. EquipoContrario maps
        ' a team code to the other one, and both codes are 1-based.
        LstJugadores(strServicio.iCodLV - 1).BackColor = Color.GreenYellow
        LstJugadores(EquipoContrario(strServicio.iCodLV) - 1).BackColor = Color.White
        LbLado.Visible = True
        MarcarLadoDeSaque()

        LbSaque.Visible = True
        LbSaque.Text = Mensajes(145) & " " & strServicio.NbJug
        ' States 0, 1 and 8 each get their own CmdInit caption. Any other state keeps the caption
        ' it already had.
        Select Case EstadoPartido
            Case 0
                CmdInit.Text = Mensajes(135)
            Case 1
                CmdInit.Text = Mensajes(136)
            Case 8
                CmdInit.Text = Mensajes(137)
        End Select

        ' TipoJuego 1 marks a normal game. Btn8 switches to 2 for a tie-break and back.
        TipoJuego = 1

        ' Scoring buttons Btn6 to Btn8 open here. Btn1 waits for CmdInit, and MnInicio is disabled
        ' so preparation runs only once.
        Btn1.Enabled = False
        Btn2.Enabled = False
        Btn3.Enabled = True
        Btn4.Visible = True
        Btn5.Enabled = False
        Btn6.Enabled = True
        Btn7.Enabled = True
        Btn8.Enabled = True
        MnInicio.Enabled = False


        CmdInit.Enabled = True

        MnTipoPartido.Enabled = False

        ' Closes the database connection at the end, after CargarDatosIniciales has read from it.
        CerrarBaseMySql()
    End Sub

    ''' <summary>
    ''' Ends the match. It asks for the winner, locks the scoring controls, rolls back an opened but
    ''' untouched last set, marks the match as state 7 and regenerates the output. MnSalir, which is
    ''' enabled here, later checks for state 7.
    ''' </summary>
    Private Sub MnFinSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnFinSet.Click

        iFormatoProcedencia = FORMATO_GANADOR
        Dim FrmT As FrmTipoPartido
        FrmT = New FrmTipoPartido
        FrmT.ShowDialog()
        FrmT = Nothing

        Btn1.Enabled = False
        Btn2.Enabled = False
        Btn3.Enabled = True
        Btn4.Visible = True
        Btn5.Enabled = False
        Btn6.Enabled = False
        Btn7.Enabled = False
        Btn8.Enabled = False

        Frame6.Enabled = False
        MnFinSet.Enabled = False

        ' Needs CurrentSet of at least 1, which holds because only CmdInit enables this menu. When
        ' the last set has no games and no points, its row is reset. For example, finishing after
        ' set 3 with set 4 at 0-0 resets the row "Set = 4" and sets SetEnJuego to 3.
        If strMarcador(CurrentSet - 1).JuegoLocal = 0 And strMarcador(CurrentSet - 1).JuegoVisitante = 0 And strMarcador(CurrentSet - 1).Local = 0 And strMarcador(CurrentSet - 1).Visitante = 0 Then
            Dim Filas() As DataRow
            Dim tabla As DataTable
            Dim sCadena As String
            tabla = DsBaseDatos.Tables("Marcador")
            sCadena = "Set = " & Trim(CurrentSet)
            ' DataTable.Select applies the filter string, and only the first matching row is
            ' changed.
            Filas = tabla.Select(sCadena)
            If Filas.Count > 0 Then
                strMarcador(CurrentSet - 1).EstadoSet = 0
                Filas(0).Item("EstadoSet") = 0
                Filas(0).Item("TDuracion") = 0
                Filas(0).Item("TInicio") = 0
            End If
            tabla = DsBaseDatos.Tables("DatosGenerales")
            sCadena = "idDeporte > 0"
            Filas = tabla.Select(sCadena)
            If Filas.Count > 0 Then
                Filas(0).Item("SetEnJuego") = CurrentSet - 1
            End If
        End If

        ' ActualizarTabla takes the table, column, value and row filter. The global EstadoPartido
        ' is updated just after it so the two agree.
        ActualizarTabla("DatosGenerales", "EstadoPartido", "7", "idDeporte > 0")
        EstadoPartido = 7

        ' Only TipoEnvio 2 recomputes CurrentSet from the data and builds the carousel. XML files
        ' are generated in every mode.
        If TipoEnvio = 2 Then
            CurrentSet = GetUltimoSetJugado()
            GenerarCarrusel()
        End If
        GenerarArhivosXml()


        MnSalir.Enabled = True

    End Sub

    ''' <summary>
    ''' Toggles between suspending and resuming the match, using bSuspendido. Suspending saves the
    ''' current state in EstadoAntesSuspension and writes state 8. Resuming writes state 1. Both
    ''' branches regenerate the output files.
    ''' </summary>
    Private Sub MnSuspender_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnSuspender.Click
        Dim FrmT As FrmTipoPartido

        ' The pending event is cleared first. On suspension, strEvento.iEv is then set to 6 before
        ' GenerarArhivosXml, so that event goes into the generated files.
        LimpiarEvento(0)

        If bSuspendido = False Then

            WriteLog("Suspender partido, estado: " & Trim(EstadoPartido) & " Set: " & Trim(CurrentSet))
            EstadoAntesSuspension = EstadoPartido

            EstadoPartido = 8
            bSuspendido = True

            iFormatoProcedencia = FORMATO_SUSPENSION
            FrmT = New FrmTipoPartido
            FrmT.ShowDialog()
            FrmT = Nothing

            MnSuspender.Text = Mensajes(146)

            MnSalir.Enabled = True
            strEvento.iEv = 6

            ActualizarTabla("DatosGenerales", "EstadoPartido", "8", "idDeporte > 0")

            GenerarArhivosXml()
        Else
            WriteLog("Reanudar partido suspendido, partido, estado: " & Trim(EstadoPartido) & " Set: " & Trim(CurrentSet))
            bSuspendido = False

            Frame1.Enabled = True
            Frame3.Enabled = True
            MnSuspender.Text = Mensajes(62)
            EstadoPartido = 1
            ActualizarTabla("DatosGenerales", "EstadoPartido", "1", "idDeporte > 0")
            GenerarArhivosXml()


        End If
    End Sub


    ''' <summary>
    ''' Toggles a stop using bDetenido. While stopped, Frame1 and Frame3 are disabled. The last line
    ''' makes MnSalir follow bDetenido in both branches, and clearing the stop also re-enables
    ''' MnSuspender.
    ''' </summary>
    Private Sub MnDetener_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnDetener.Click
        If bDetenido = False Then
            bDetenido = True
            MnDetener.Text = Mensajes(146)

            MnSalir.Enabled = True

            Frame1.Enabled = False
            Frame3.Enabled = False
        Else
            MnSuspender.Enabled = True
            MnDetener.Text = Mensajes(58)
            bDetenido = False
            MnSalir.Enabled = False
            Frame1.Enabled = True
            Frame3.Enabled = True
        End If
        MnSalir.Enabled = bDetenido
    End Sub

    ''' <summary>
    ''' For a finished match (state 7), FinR is written and the files are regenerated before saving.
    ''' A local copy is always saved. The database save is skipped when bEntornoPruebas is nonzero.
    ''' End then stops the whole application at once.
    ''' </summary>
    Private Sub MnSalir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnSalir.Click

        If EstadoPartido = 7 Then
            ActualizarTabla("DatosGenerales", "FinR", "7", "idDeporte > 0")
            GenerarArhivosXml()
        End If


        SalvarCopiaPartido()

        If ElvitraFormat = 1 Then
            XmlElvitra = Nothing
        End If

        If bEntornoPruebas = 0 Then
            SalvaPartidoEnLaBase()
        End If
        Me.Close()
        End

    End Sub

    ''' <summary>
    ''' Toggles between live and deferred sending. It uses the same caption pairs as Paint:
    ''' Mensajes(76) and (204) when live, (77) and (205) when deferred.
    ''' </summary>
    Private Sub MnDiferido_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnDiferido.Click
        If bTransmisionOnLine Then
            bTransmisionOnLine = False
            LbEnvio.Text = Mensajes(205)
            MnDiferido.Text = Mensajes(77)
        Else
            MnDiferido.Text = Mensajes(76)
            LbEnvio.Text = Mensajes(204)
            bTransmisionOnLine = True
        End If
    End Sub

    Private Sub MnOnline_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnOnline.Click
        Dim FDSel As FrmSelDir
        iFormatoProcedencia = FORMATO_DIR_ONLINE
        FDSel = New FrmSelDir
        FDSel.ShowDialog()
        FDSel = Nothing
    End Sub

    ''' <summary>
    ''' Swaps the vertical positions of the two player lists and their Direccion values together,
    ''' then moves the serve marker to match.
    ''' </summary>
    Private Sub MnRotar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnRotar.Click
        Dim iLugarTemporal As Integer

        iLugarTemporal = LstJugadores_0.Top
        LstJugadores_0.Top = LstJugadores_1.Top
        LstJugadores_1.Top = iLugarTemporal

        If strEquipos(0).Direccion = 1 Then
            strEquipos(0).Direccion = 2
            strEquipos(1).Direccion = 1
        Else
            strEquipos(0).Direccion = 1
            strEquipos(1).Direccion = 2
        End If
        MarcarLadoDeSaque()
    End Sub

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
    End Sub

    ''' <summary>
    ''' After the FrmDatos dialog closes, the scores, server highlight and serve marker are redrawn
    ''' from the globals that the dialog may have changed.
    ''' </summary>
    Private Sub Btn1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Btn1.Click

        Dim FrmP As FrmDatos
        Dim Sets As Integer
        FrmP = New FrmDatos
        FrmP.ShowDialog()
        FrmP = Nothing

        For Sets = 0 To CurrentSet - 1
            LbSet(Sets * 2).Visible = True
            LbSet(Sets * 2 + 1).Visible = True
            LbSet(Sets * 2).Text = Trim(strMarcador(Sets).Local)
            LbSet(Sets * 2 + 1).Text = Trim(strMarcador(Sets).Visitante)
            LbSet(Sets * 2).Visible = True
            LbDur(Sets).Visible = True
            LbDur(Sets).Text = Trim(strMarcador(Sets).TDuracion \ 60)
        Next

        If CurrentSet <> 0 Then
            LbJuego(0).Text = Trim(strMarcador(CurrentSet - 1).JuegoLocal)
            LbJuego(1).Text = Trim(strMarcador(CurrentSet - 1).JuegoVisitante)
        Else
            LbJuego(0).Text = "0"
            LbJuego(1).Text = "0"
        End If

        LstJugadores(strServicio.iCodLV - 1).BackColor = Color.GreenYellow
        LstJugadores(EquipoContrario(strServicio.iCodLV) - 1).BackColor = Color.White
        LbSaque.Text = Mensajes(145) & " " & strServicio.NbJug


        ' Outside URL mode, shows NCopias(1) and NCopias(2) with the current time as HH:mm:ss. For
        ' example, 9:05:03 becomes "09:05:03" through the "{0:00}" padding.
        If TipoEnvio <> 1 Then
            LbOk.Text = "OK: " & Trim(NCopias(1))
            LbTime.Text = String.Format("{0:00}", Hour(TimeOfDay)) & ":" & String.Format("{0:00}", Minute(TimeOfDay)) & ":" & String.Format("{0:00}", Second(TimeOfDay))
            LbMal.Text = "ER: " & Trim(NCopias(2))
        End If
        MarcarLadoDeSaque()
    End Sub

    ''' <summary>
    ''' Opens FrmTexto, then refreshes the counters and the score labels.
    ''' </summary>
    Private Sub Btn3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Btn3.Click

        Dim FrmT As FrmTexto
        Dim Sets As Integer
        FrmT = New FrmTexto
        FrmT.ShowDialog()
        FrmT = Nothing

        If TipoEnvio <> 1 Then
            LbOk.Text = "OK: " & Trim(NCopias(1))
            LbTime.Text = String.Format("{0:00}", Hour(TimeOfDay)) & ":" & String.Format("{0:00}", Minute(TimeOfDay)) & ":" & String.Format("{0:00}", Second(TimeOfDay))
            LbMal.Text = "ER: " & Trim(NCopias(2))
        End If


        For Sets = 0 To CurrentSet - 1
            LbSet(Sets * 2).Visible = True
            LbSet(Sets * 2 + 1).Visible = True
            LbSet(Sets * 2).Text = Trim(strMarcador(Sets).Local)
            LbSet(Sets * 2 + 1).Text = Trim(strMarcador(Sets).Visitante)
            LbSet(Sets * 2).Visible = True
            LbDur(Sets).Visible = True
            LbDur(Sets).Text = Trim(strMarcador(Sets).TDuracion \ 60)
        Next

        If CurrentSet <> 0 Then
            LbJuego(0).Text = Trim(strMarcador(CurrentSet - 1).JuegoLocal)
            LbJuego(1).Text = Trim(strMarcador(CurrentSet - 1).JuegoVisitante)
        Else
            LbJuego(0).Text = "0"
            LbJuego(1).Text = "0"
        End If

        ' The server highlight is refreshed only for states 1 to 6. States 0, 7 and 8 leave the
        ' list colours as they are.
        If EstadoPartido > 0 And EstadoPartido < 7 Then
            LstJugadores(strServicio.iCodLV - 1).BackColor = Color.GreenYellow
            LstJugadores(EquipoContrario(strServicio.iCodLV) - 1).BackColor = Color.White
            LbSaque.Text = Mensajes(145) & " " & strServicio.NbJug
        End If

        If TipoEnvio <> 1 Then
            LbOk.Text = "OK: " & Trim(NCopias(1))
            LbTime.Text = String.Format("{0:00}", Hour(TimeOfDay)) & ":" & String.Format("{0:00}", Minute(TimeOfDay)) & ":" & String.Format("{0:00}", Second(TimeOfDay))
            LbMal.Text = "ER: " & Trim(NCopias(2))
        End If

    End Sub

    Private Sub Btn4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Btn4.Click

        Dim FTw As FrmTwitt
        FTw = New FrmTwitt
        FTw.ShowDialog()
        FTw = Nothing
    End Sub

    Private Sub Btn5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Btn5.Click

    End Sub

    ''' <summary>
    ''' Adds one to NTanto for the current set and then redraws. MarcarLadoDeSaque uses the parity
    ''' of NTanto to choose the marker's side. With no set started, nothing is counted.
    ''' </summary>
    Private Sub Btn6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Btn6.Click
        Dim Sets As Integer


        If CurrentSet > 0 Then
            strMarcador(CurrentSet - 1).NTanto = strMarcador(CurrentSet - 1).NTanto + 1
        End If

        For Sets = 0 To CurrentSet - 1
            LbSet(Sets * 2).Visible = True
            LbSet(Sets * 2 + 1).Visible = True
            LbSet(Sets * 2).Text = Trim(strMarcador(Sets).Local)
            LbSet(Sets * 2 + 1).Text = Trim(strMarcador(Sets).Visitante)
            LbSet(Sets * 2).Visible = True
            LbDur(Sets).Visible = True
            LbDur(Sets).Text = Trim(strMarcador(Sets).TDuracion \ 60)
        Next

        If CurrentSet <> 0 Then
            LbJuego(0).Text = Trim(strMarcador(CurrentSet - 1).JuegoLocal)
            LbJuego(1).Text = Trim(strMarcador(CurrentSet - 1).JuegoVisitante)
        Else
            LbJuego(0).Text = "0"
            LbJuego(1).Text = "0"
        End If


        LstJugadores(strServicio.iCodLV - 1).BackColor = Color.GreenYellow
        LstJugadores(EquipoContrario(strServicio.iCodLV) - 1).BackColor = Color.White
        LbSaque.Text = Mensajes(145) & " " & strServicio.NbJug

        If TipoEnvio <> 1 Then
            LbOk.Text = "OK: " & Trim(NCopias(1))
            LbTime.Text = String.Format("{0:00}", Hour(TimeOfDay)) & ":" & String.Format("{0:00}", Minute(TimeOfDay)) & ":" & String.Format("{0:00}", Second(TimeOfDay))
            LbMal.Text = "ER: " & Trim(NCopias(2))
        End If
        MarcarLadoDeSaque()

    End Sub

    ''' <summary>
    ''' Moves the serve order on. Normal games advance OrdenServicio and tie-breaks advance
    ''' OrdenServicioTieBreak, so a tie-break rotation leaves the main order where it was.
    ''' </summary>
    Private Sub Btn7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Btn7.Click

        If TipoJuego = 1 Then
            OrdenServicio = GetJugadorSirviendo(OrdenServicio, True)
        Else
            OrdenServicioTieBreak = GetJugadorSirviendo(OrdenServicioTieBreak, True)
        End If

        LstJugadores(strServicio.iCodLV - 1).BackColor = Color.GreenYellow
        LstJugadores(EquipoContrario(strServicio.iCodLV) - 1).BackColor = Color.White
        LbSaque.Text = Mensajes(145) & " " & strServicio.NbJug

        Dim Sets As Integer

        For Sets = 0 To CurrentSet - 1
            LbSet(Sets * 2).Visible = True
            LbSet(Sets * 2 + 1).Visible = True
            LbSet(Sets * 2).Text = Trim(strMarcador(Sets).Local)
            LbSet(Sets * 2 + 1).Text = Trim(strMarcador(Sets).Visitante)
            LbSet(Sets * 2).Visible = True
            LbDur(Sets).Visible = True
            LbDur(Sets).Text = Trim(strMarcador(Sets).TDuracion \ 60)
        Next

        If CurrentSet <> 0 Then
            LbJuego(0).Text = Trim(strMarcador(CurrentSet - 1).JuegoLocal)
            LbJuego(1).Text = Trim(strMarcador(CurrentSet - 1).JuegoVisitante)
        Else
            LbJuego(0).Text = "0"
            LbJuego(1).Text = "0"
        End If

        LstJugadores(strServicio.iCodLV - 1).BackColor = Color.GreenYellow
        LstJugadores(EquipoContrario(strServicio.iCodLV) - 1).BackColor = Color.White
        LbSaque.Text = Mensajes(145) & " " & strServicio.NbJug

        If TipoEnvio <> 1 Then
            LbOk.Text = "OK: " & Trim(NCopias(1))
            LbTime.Text = String.Format("{0:00}", Hour(TimeOfDay)) & ":" & String.Format("{0:00}", Minute(TimeOfDay)) & ":" & String.Format("{0:00}", Second(TimeOfDay))
            LbMal.Text = "ER: " & Trim(NCopias(2))
        End If
    End Sub

    ''' <summary>
    ''' Switches between a normal game and a tie-break. The switch is allowed only when the current
    ''' game counts are both zero; otherwise an error box appears. Entering a tie-break may first
    ''' offer to change its length.
    ''' </summary>
    Private Sub Btn8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Btn8.Click

        If CurrentSet > 0 Then  'En tie-break, saca el mismo que ha sacado el ultimo juego normal
            If strMarcador(CurrentSet - 1).JuegoLocal = 0 And strMarcador(CurrentSet - 1).JuegoVisitante = 0 Then
                If TipoJuego = 1 Then
                    ' In a five-set traditional match at 6-6, with a length other than 10, the
                    ' operator is offered 10. In a traditional match already set to 10, the offer
                    ' is to go back to 7. For example, 6-6 with length 7 shows the prompt for 10.
                    If strMarcador(CurrentSet - 1).Local = 6 And strMarcador(CurrentSet - 1).Visitante = 6 And NumeroSets = 5 And NumTantosTiebreak <> 10 And FormatoPartido = FORMATO_PARTIDO_TRADICIONAL Then
                        Dim Resp As MsgBoxResult
                        Resp = MsgBox("En nº de tantos del 'Tie-Break' es " & Trim(NumTantosTiebreak) & " ¿Quieres que sea " & Trim(10) & "?", MsgBoxStyle.YesNo, "Atención")
                        If Resp = MsgBoxResult.Yes Then
                            NumTantosTiebreak = 10

                        End If
                    ElseIf FormatoPartido = FORMATO_PARTIDO_TRADICIONAL And NumTantosTiebreak = 10 Then
                        Dim Resp As MsgBoxResult
                        Resp = MsgBox("En nº de tantos del 'Tie-Break' es " & Trim(NumTantosTiebreak) & " ¿Quieres que sea " & Trim(7) & "?", MsgBoxStyle.YesNo, "Atención")
                        If Resp = MsgBoxResult.Yes Then
                            NumTantosTiebreak = 7
                        End If
                    End If

                    TipoJuego = 2
                    LbTipoJuego.Text = Mensajes(207) & " (" & Trim(NumTantosTiebreak) & ")"
                    ' The tie-break serve order starts from the current normal order. NTanto is
                    ' reset so that the marker's parity starts again from 0.
                    OrdenServicioTieBreak = OrdenServicio

                    LstJugadores(strServicio.iCodLV - 1).BackColor = Color.GreenYellow
                    LstJugadores(EquipoContrario(strServicio.iCodLV) - 1).BackColor = Color.White
                    LbSaque.Text = Mensajes(209) & " " & strServicio.NbJug
                    strMarcador(CurrentSet - 1).NTanto = 0
                Else
                    ' Leaving the tie-break only restores TipoJuego and the caption.
                    ' NumTantosTiebreak keeps its value.
                    TipoJuego = 1
                    LbTipoJuego.Text = Mensajes(206)
                End If
            Else
                MsgBox(Mensajes(208), MsgBoxStyle.Critical, Mensajes(14))
            End If
        End If


        Dim Sets As Integer

        For Sets = 0 To CurrentSet - 1
            LbSet(Sets * 2).Visible = True
            LbSet(Sets * 2 + 1).Visible = True
            LbSet(Sets * 2).Text = Trim(strMarcador(Sets).Local)
            LbSet(Sets * 2 + 1).Text = Trim(strMarcador(Sets).Visitante)
            LbSet(Sets * 2).Visible = True
            LbDur(Sets).Visible = True
            LbDur(Sets).Text = Trim(strMarcador(Sets).TDuracion \ 60)
        Next
        If CurrentSet <> 0 Then
            LbJuego(0).Text = Trim(strMarcador(CurrentSet - 1).JuegoLocal)
            LbJuego(1).Text = Trim(strMarcador(CurrentSet - 1).JuegoVisitante)
        Else
            LbJuego(0).Text = "0"
            LbJuego(1).Text = "0"
        End If

        LstJugadores(strServicio.iCodLV - 1).BackColor = Color.GreenYellow
        LstJugadores(EquipoContrario(strServicio.iCodLV) - 1).BackColor = Color.White
        ' The serve caption prefix depends on the game type: Mensajes(209) for a tie-break and
        ' Mensajes(145) otherwise.
        If TipoJuego = 2 Then
            LbSaque.Text = Mensajes(209) & " " & strServicio.NbJug
        Else
            LbSaque.Text = Mensajes(145) & " " & strServicio.NbJug
        End If

        If TipoEnvio <> 1 Then
            LbOk.Text = "OK: " & Trim(NCopias(1))
            LbTime.Text = String.Format("{0:00}", Hour(TimeOfDay)) & ":" & String.Format("{0:00}", Minute(TimeOfDay)) & ":" & String.Format("{0:00}", Second(TimeOfDay))
            LbMal.Text = "ER: " & Trim(NCopias(2))
        End If
        MarcarLadoDeSaque()
    End Sub

    ''' <summary>
    ''' Starts or restarts timing according to EstadoPartido. Times are in whole seconds, computed
    ''' as TickCount \ 1000, where TickCount is milliseconds since the system started. States not
    ''' listed leave the times unchanged, but the display still refreshes.
    ''' </summary>
    Private Sub CmdInit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdInit.Click
        Dim Sets As Integer
        Dim TInicio As Integer
        Select Case EstadoPartido
            Case 0
                ' First start. Set 1 opens and its TInicio is stored. HRI gets the wall-clock time
                ' as HHmm, for example 14:07 becomes "1407". SetEnJuego and the state are written
                ' to DatosGenerales.
                TInicioPartido = My.Computer.Clock.TickCount \ 1000
                CurrentSet = 1
                TInicio = TInicioPartido
                EstadoPartido = 1
                ActualizarTabla("Marcador", "TInicio", Trim(TInicio), "Set = " & Trim(CurrentSet))
                ActualizarTabla("DatosGenerales", "HRI", String.Format("{0:00}", Hour(TimeOfDay)) & String.Format("{0:00}", Minute(TimeOfDay)), "idDeporte > 0")
                ActualizarTabla("DatosGenerales", "SetEnJuego", Trim(CurrentSet), "idDeporte > 0")
                ActualizarTabla("DatosGenerales", "EstadoPartido", Trim(EstadoPartido), "idDeporte > 0")
                strMarcador(CurrentSet - 1).TInicio = TInicio
                strMarcador(CurrentSet - 1).EstadoSet = 1
            ' State 1 only restarts the current set's clock, in memory and in its Marcador row.
            Case 1
                TInicio = My.Computer.Clock.TickCount \ 1000
                strMarcador(CurrentSet - 1).TInicio = TInicio
                ActualizarTabla("Marcador", "TInicio", Trim(TInicio), "Set = " & Trim(CurrentSet))
            ' State 2 moves to the next set and returns to state 1. This branch changes memory
            ' only and writes nothing to the tables.
            Case 2
                CurrentSet = CurrentSet + 1
                strMarcador(CurrentSet - 1).TInicio = My.Computer.Clock.TickCount \ 1000
                EstadoPartido = 1
            ' Resumes a suspended match. The set clock and the match clock restart from now, and
            ' state 1 is written back.
            Case 8
                strMarcador(CurrentSet - 1).TInicio = My.Computer.Clock.TickCount \ 1000
                EstadoPartido = 1
                Frame1.Enabled = True

                TInicioPartido = My.Computer.Clock.TickCount \ 1000
                TInicio = My.Computer.Clock.TickCount \ 1000
                ActualizarTabla("Marcador", "TInicio", Trim(TInicio), "Set = " & Trim(CurrentSet))
                ActualizarTabla("DatosGenerales", "EstadoPartido", Trim(EstadoPartido), "idDeporte > 0")
        End Select

        CmdInit.Enabled = False

        For Sets = 0 To CurrentSet - 1
            LbSet(Sets * 2).Visible = True
            LbSet(Sets * 2 + 1).Visible = True
            LbSet(Sets * 2).Text = Trim(strMarcador(Sets).Local)
            LbSet(Sets * 2 + 1).Text = Trim(strMarcador(Sets).Visitante)
            LbDur(Sets).Visible = True
            LbDur(Sets).Text = Trim(strMarcador(Sets).TDuracion \ 60)
        Next
        If CurrentSet <> 0 Then
            LbJuego(0).Text = Trim(strMarcador(CurrentSet - 1).JuegoLocal)
            LbJuego(1).Text = Trim(strMarcador(CurrentSet - 1).JuegoVisitante)
        Else
            LbJuego(0).Text = "0"
            LbJuego(1).Text = "0"
        End If
        ' Saves the set state twice: once for the current set and once with set 0.
        GuardarEstadoSet(1, CurrentSet)
        GuardarEstadoSet(1, 0)

        ' Once timing runs, exit is blocked, while ending, suspending and Btn1 become available.
        MnSalir.Enabled = False
        MnFinSet.Enabled = True
        MnSuspender.Enabled = True
        Btn1.Enabled = True
        MarcarLadoDeSaque()
    End Sub

    Private Sub MnCambiarEstado_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnCambiarEstado.Click
        Dim FrmT As FrmTipoPartido
        iFormatoProcedencia = FORMATO_CAMBIO_ESTADO
        FrmT = New FrmTipoPartido
        FrmT.ShowDialog()
        FrmT = Nothing
    End Sub

    ''' <summary>
    ''' After FrmAJg1 has corrected the score, the whole scoreboard is rebuilt. All set labels are
    ''' hidden, the played ones are shown again, and the player names are refreshed.
    ''' </summary>
    Private Sub MnCorregir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnCorregir.Click
        Dim Sets As Integer
        Dim FAJg As FrmAJg1

        iFormatoProcedencia = FORMATO_CORREGIR_MARCADOR
        FAJg = New FrmAJg1
        FAJg.ShowDialog()
        FAJg = Nothing

        For Sets = 0 To 9 Step 2
            LbSet(Sets).Visible = False
            LbSet(Sets + 1).Visible = False
        Next
        For Sets = 0 To 4
            LbDur(Sets).Visible = False
        Next
        Frame1.Visible = True

        LbJuego(0).Text = "0"
        LbJuego(1).Text = "0"

        For Sets = 0 To CurrentSet - 1
            LbSet(Sets * 2).Visible = True
            LbSet(Sets * 2 + 1).Visible = True
            LbSet(Sets * 2).Text = Trim(strMarcador(Sets).Local)
            LbSet(Sets * 2 + 1).Text = Trim(strMarcador(Sets).Visitante)
            LbSet(Sets * 2).Visible = True
            LbDur(Sets).Visible = True
            LbDur(Sets).Text = Trim(strMarcador(Sets).TDuracion \ 60)
        Next

        If CurrentSet <> 0 Then
            LbJuego(0).Text = Trim(strMarcador(CurrentSet - 1).JuegoLocal)
            LbJuego(1).Text = Trim(strMarcador(CurrentSet - 1).JuegoVisitante)
        Else
            LbJuego(0).Text = "0"
            LbJuego(1).Text = "0"
        End If
        LbJugador(0).Text = strEquipos(0).Nombre
        LbJugador(1).Text = strEquipos(1).Nombre

        ' As in MnFinSet, only TipoEnvio 2 rebuilds the carousel after a change.
        If TipoEnvio = 2 Then
            GenerarCarrusel()
        End If

    End Sub

    Private Sub MnTipoPista_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnTipoPista.Click
        Dim FrmT As FrmTipoPartido
        iFormatoProcedencia = FORMATO_PISTA
        FrmT = New FrmTipoPartido
        FrmT.ShowDialog()
        FrmT = Nothing
    End Sub

    Private Sub MnViento_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnViento.Click
        Dim FrmT As FrmTipoPartido

        iFormatoProcedencia = FORMATO_VIENTO
        FrmT = New FrmTipoPartido
        FrmT.ShowDialog()
        FrmT = Nothing
    End Sub

    Private Sub MnTemPista_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnTemPista.Click
        Dim FrmT As FrmTipoPartido

        iFormatoProcedencia = FORMATO_TEMPERATURA
        FrmT = New FrmTipoPartido
        FrmT.ShowDialog()
        FrmT = Nothing
    End Sub

    Private Sub MnTAtm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnTAtm.Click
        Dim FrmT As FrmTipoPartido

        iFormatoProcedencia = FORMATO_TIEMPO
        FrmT = New FrmTipoPartido
        FrmT.ShowDialog()
        FrmT = Nothing
    End Sub

    ''' <summary>
    ''' Reopens the serve order dialog and recomputes the server. Unlike MnInicio, it keeps whatever
    ''' OrdenServicio the dialog left.
    ''' </summary>
    Private Sub MnOrSaque_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnOrSaque.Click
        Dim FrmT As FrmTipoPartido

        iFormatoProcedencia = FORMATO_SERVICIO
        FrmT = New FrmTipoPartido
        FrmT.ShowDialog()

        OrdenServicio = GetJugadorSirviendo(OrdenServicio, False)

        LstJugadores(strServicio.iCodLV - 1).BackColor = Color.GreenYellow
        LstJugadores(EquipoContrario(strServicio.iCodLV) - 1).BackColor = Color.White

        LbSaque.Text = Mensajes(145) & " " & strServicio.NbJug
    End Sub

    Private Sub MnCambiarNb_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnCambiarNb.Click
        Dim FAJg As FrmAJg1

        iFormatoProcedencia = FORMATO_CNOMBRE
        FAJg = New FrmAJg1
        FAJg.ShowDialog()
        FAJg = Nothing

        Dim iEquipo As Short
        ' Team numbers 1 and 2 map to list and team index 0 and 1.
        For iEquipo = 1 To 2
            ListarJugadores(LstJugadores(iEquipo - 1), strEquipos(iEquipo - 1).lCodEq)
        Next

    End Sub

    ''' <summary>
    ''' Regenerates the output files on demand, refreshes the counters outside URL mode, then shows
    ''' a confirmation box.
    ''' </summary>
    Private Sub CmdGenerar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdGenerar.Click

        GenerarArhivosXml()

        If TipoEnvio <> 1 Then
            LbOk.Text = "OK: " & Trim(NCopias(1))
            LbTime.Text = String.Format("{0:00}", Hour(TimeOfDay)) & ":" & String.Format("{0:00}", Minute(TimeOfDay)) & ":" & String.Format("{0:00}", Second(TimeOfDay))
            LbMal.Text = "ER: " & Trim(NCopias(2))
        End If


        MsgBox(Mensajes(200), MsgBoxStyle.Information, Mensajes(14))
    End Sub

    Private Sub MnEliminarJg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnEliminarJg.Click

        Dim FNJg As FrmNJugada

        FNJg = New FrmNJugada
        FNJg.ShowDialog()
        FNJg = Nothing
    End Sub

    Private Sub MnVerLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnVerLog.Click
        Dim FLog As FrmLogEnvios
        FLog = New FrmLogEnvios
        FLog.ShowDialog()
        FLog = Nothing
    End Sub

    Private Sub MnXML_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnXML.Click
        Dim FrmT As FrmTipoPartido
        Dim iCont As Integer
        iFormatoProcedencia = FORMATO_XML_GENERADOS
        FrmT = New FrmTipoPartido
        FrmT.ShowDialog()
        FrmT = Nothing

        ' Rebuilds the transmission list exactly as Paint does, so format flags changed in the
        ' dialog take effect. The same order applies: the GarbetoFormat file comes first.
        If TipoEnvio = 1 Then

            NumeroFicherosAEnviar = 0
            If ElvitraFormat = 1 Then
                NumeroFicherosAEnviar = NumeroFicherosAEnviar + 1
            End If
            If GarbetoFormat = 1 Then
                NumeroFicherosAEnviar = NumeroFicherosAEnviar + 1
            End If
            ReDim strTransmisiones(0 To NumeroFicherosAEnviar)
            For iCont = 0 To NumeroFicherosAEnviar - 1
                strTransmisiones(iCont).Estado = 0
                strTransmisiones(iCont).Archivo = ""
            Next iCont
            IndiceEnvio = 0
            If GarbetoFormat = 1 Then
                strTransmisiones(IndiceEnvio).Archivo = ArchivoXml
                IndiceEnvio = IndiceEnvio + 1
            End If
            If ElvitraFormat = 1 Then
                strTransmisiones(IndiceEnvio).Archivo = ArchivoXmlElvitra
                IndiceEnvio = IndiceEnvio + 1
            End If

        End If

    End Sub

    Private Sub MnClf_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnClf.Click
        Dim FDSel As FrmSelDir
        iFormatoProcedencia = FORMATO_CLASIFICACION
        FDSel = New FrmSelDir
        FDSel.ShowDialog()
        FDSel = Nothing
    End Sub

    Private Sub MnSetsToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnSets.Click
        Dim FrmT As FrmTipoPartido
        iFormatoProcedencia = FORMATO_NSETS
        FrmT = New FrmTipoPartido
        FrmT.ShowDialog()
        FrmT = Nothing
    End Sub
    ''' <summary>
    ''' Places the LbLado marker beside the serving team's list. The row comes from that team's
    ''' Direccion: just below the top list for 1, and just above the bottom list for 2. The column
    ''' comes from NTanto parity and TipoJuego. For example, Direccion 1 in a normal game puts
    ''' NTanto 3 on the right edge and NTanto 4 on the left. Public, so other forms can call it.
    ''' </summary>
    Public Sub MarcarLadoDeSaque()
        ' With no set started there is no strMarcador entry to read, so the marker is hidden.
        If CurrentSet = 0 Then
            LbLado.Visible = False
            Exit Sub
        End If
        LbLado.Visible = True
        Select Case strEquipos(strServicio.iCodLV - 1).Direccion
            Case 1
                If TipoJuego = 1 Then
                    If strMarcador(CurrentSet - 1).NTanto Mod 2 <> 0 Then
                        LbLado.Top = LstJugadores_0.Height
                        LbLado.Left = Frame1.Width - LbLado.Width
                    Else
                        LbLado.Top = LstJugadores_0.Height
                        LbLado.Left = 0
                    End If
                Else
                    If strMarcador(CurrentSet - 1).NTanto Mod 2 = 0 Then
                        LbLado.Top = LstJugadores_0.Height
                        LbLado.Left = Frame1.Width - LbLado.Width
                    Else
                        LbLado.Top = LstJugadores_0.Height
                        LbLado.Left = 0
                    End If
                End If
            Case 2
                ' Side 2 mirrors side 1 for normal games: odd counts go left and even counts go
                ' right.
                If TipoJuego = 1 Then
                    If strMarcador(CurrentSet - 1).NTanto Mod 2 <> 0 Then
                        LbLado.Top = Frame1.Height - LstJugadores_1.Height - LbLado.Height
                        LbLado.Left = 0
                    Else
                        LbLado.Top = Frame1.Height - LstJugadores_1.Height - LbLado.Height
                        LbLado.Left = Frame1.Width - LbLado.Width
                    End If
                Else
                    If strMarcador(CurrentSet - 1).NTanto Mod 2 <> 0 Then
                        LbLado.Top = Frame1.Height - LstJugadores_1.Height - LbLado.Height
                        LbLado.Left = Frame1.Width - LbLado.Width
                    Else
                        LbLado.Top = Frame1.Height - LstJugadores_1.Height - LbLado.Height
                        LbLado.Left = 0
                    End If
                End If
        End Select
    End Sub
    Private Sub CorregirEstadisticasToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CorregirEstadisticasToolStripMenuItem.Click
        ' TipoPartido 2 is refused with a message before FrmCorregir opens.
        If TipoPartido = 2 Then
            MsgBox("No se pueden corregir estadisticas de un partido de Dobles", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        Dim fCorregir As FrmCorregir
        fCorregir = New FrmCorregir
        fCorregir.ShowDialog()
        fCorregir = Nothing
    End Sub

    Private Sub MnTiebreak_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnTiebreak.Click
        Dim FrmT As FrmTipoPartido
        iFormatoProcedencia = FORMATO_TANTOS_TIEBREAK
        FrmT = New FrmTipoPartido
        FrmT.ShowDialog()
        FrmT = Nothing

    End Sub

    ''' <summary>
    ''' After the dialog, the label is refreshed for the two known formats; any other value leaves
    ''' it unchanged. MnInicio disables this menu, so the format cannot change once play is being
    ''' prepared.
    ''' </summary>
    Private Sub MnTipoPartido_Click(sender As Object, e As EventArgs) Handles MnTipoPartido.Click
        Dim FrmT As FrmTipoPartido
        iFormatoProcedencia = FORMATO_TIPO_PARTIDO
        FrmT = New FrmTipoPartido
        FrmT.ShowDialog()
        FrmT = Nothing

        Select Case FormatoPartido
            Case FORMATO_PARTIDO_FAST4
                LabelTipoPartido.Text = Mensajes(335)
            Case FORMATO_PARTIDO_TRADICIONAL
                LabelTipoPartido.Text = Mensajes(334)
        End Select


    End Sub
End Class

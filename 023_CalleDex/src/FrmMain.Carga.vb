Imports VB = Microsoft.VisualBasic
Partial Friend Class FrmMain
    Inherits System.Windows.Forms.Form
    Private Sub FrmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        '------------------------------------------------------------------------------
        'Configuracion Ventana
        '------------------------------------------------------------------------------
        Me.CenterToScreen()
        Me.Top = 0                                              'Coloca la ventana arriba
        '
        'leer Formato Carrera de config.DEF y almacenar en variable global
        '
        FormatoCarrera = 0 'Valor por defecto

        'Control transmision a ONLINE desde directo
        bCopiarTambienAOnline = False

        Timer1.Enabled = False

        '------------------------------------------------------------------------------
        'Inicializo Arrays y poner propiedades
        '------------------------------------------------------------------------------

        LstPil = New ArrayControles(Of ListBox)("LstP_", Me)
        Txt88 = New ArrayControles(Of TextBox)("Txt8_", Me)
        Label88 = New ArrayControles(Of Label)("Label8_", Me)

        Lef_LstPil_1 = LstPil(1).Left
        Lef_LstPil_0 = LstPil(0).Left

        'Array de Labels 3
        Label3b(0) = _Label3_0
        Label3b(1) = _Label3_1
        Label3b(2) = _Label3_2
        'Array de Labels Puesto
        LabelPuestob(0) = _LabelPuesto_0
        LabelPuestob(1) = _LabelPuesto_1
        LabelPuestob(2) = _LabelPuesto_2
        'Array de Labels Vuelta
        LabelVueltab(0) = _LabelVuelta_0
        LabelVueltab(1) = _LabelVuelta_1
        LabelVueltab(2) = _LabelVuelta_2

        'Array de TextBoxesPuestos TxtPuestb
        TxtPuestb(0) = _TxtPuesto_0
        TxtPuestb(1) = _TxtPuesto_1
        TxtPuestb(2) = _TxtPuesto_2

        'Array de TxtVuelta TxtVueltab
        TxtVueltab(0) = _TxtVuelta_0
        TxtVueltab(1) = Nothing
        TxtVueltab(2) = _TxtVuelta_2


        'Array de Optionos 1b
        Option1b(0) = _Option1_0
        Option1b(1) = _Option1_1

        '------------------------------------------------------------------------------
        'Generacion del Envio
        '------------------------------------------------------------------------------
        bGenerarClf = False
        bGenerarPelicula = False 'Indica si se debe de generar pelicula
        UltimoIdMysql = 0
        ContadorTiempoEnvioComentarios = 0

        '------------------------------------------------------------------------------
        'Inicializa controles por programa
        '------------------------------------------------------------------------------

        LbConectado.Visible = False

        '------------------------------------------------------------------------------
        'Inicializa variables para envios
        '------------------------------------------------------------------------------

        sEnvios.NumeroEnviosMySql = 0

        '------------------------------------------------------------------------------
        ' Eventos 
        '------------------------------------------------------------------------------
        ListBoxAsignarEventos()

        '------------------------------------------------------------------------------
        'Variables
        '------------------------------------------------------------------------------
        bActivate = False
        Select Case DeporteElegido
            Case 10
                If Categoria = 0 Then
                    Categoria = 3 '250 con A de Honda
                    If InStr(szDescripcionCompeticion, "125") <> 0 Then
                        Categoria = 1 'Categoria 125
                    End If
                    If InStr(szDescripcionCompeticion, "250") <> 0 Then
                        Categoria = 2 'Categoria 250
                    End If
                    If InStr(UCase(szDescripcionCompeticion), "MOTO 2") <> 0 Then
                        Categoria = 2 'Categoria de Moto 2 125
                    End If
                End If

            Case 11
                If Categoria = 0 Then
                    Categoria = 1 'parrilla continental
                End If
        End Select

        '------------------------------------------------------------------------------
        'Cargar Mensajes
        '------------------------------------------------------------------------------
        MnPrincipal.Text = MensajesMotor(35)
        MnPilotos.Text = MensajesMotor(36)
        MnParrilla.Text = MensajesMotor(37)
        MnRecargar.Text = MensajesMotor(65)
        MnBase.Text = MensajesMotor(41)
        MnSalir.Text = MensajesMotor(8)
        'Label Estado:
        FrameEstado.Text = MensajesMotor(43)
        LabelVueltab(0).Text = MensajesMotor(44)
        LabelVueltab(1).Text = MensajesMotor(45)
        LabelVueltab(2).Text = MensajesMotor(287)

        Me.Text = szDescripcionCompeticion & ": " & szCarrera
        'Label Configuracion
        Frame1.Text = MensajesMotor(47)
        MnInit.Text = MensajesMotor(60)
        LabelPuestob(0).Text = MensajesMotor(103)
        LabelPuestob(1).Text = MensajesMotor(105)
        MnLog.Text = MensajesMotor(98)
        MnTiempo.Text = MensajesMotor(123)

        '------------------------------------------------------------------------------
        'Inicializamos  opciones del Menu
        '------------------------------------------------------------------------------

        MnAnadir.Text = MensajesMotor(48)
        MnNombre.Text = MensajesMotor(171)

        MnClfParrilla.Text = MensajesMotor(195) 'Clasif. de parrilla
        MnClfParrilla.Enabled = False

        MnUNombre.Text = MensajesMotor(316)
        MnUApellido.Text = MensajesMotor(317)
        MnUAbr.Text = MensajesMotor(318)
        MnEliminar.Text = MensajesMotor(349)
        MnIdm.Text = MensajesMotor(359)
        BtnFTurno.Text = MensajesMotor(372) 'Final de Turno
        MnClasificacion.Text = MensajesMotor(411)
        MnClf.Text = MensajesMotor(412)
        MnClfQ1.Text = MensajesMotor(378)
        MnClfQ2.Text = MensajesMotor(379)
        MnClfQ3.Text = MensajesMotor(380)
        mnClfSprint.Text = MensajesMotor(529)


        MnClasificacion.Visible = False
        MnClfQ1.Visible = False
        MnClfQ2.Visible = False
        MnClfQ3.Visible = False
        mnClfSprint.Visible = False

        MnPreparado.Text = MensajesMotor(241)
        CmdEliminarPClf.Text = MensajesMotor(365)
        MnBorrarDiferencias.Text = MensajesMotor(253)
        MnTN.Text = MensajesMotor(476)
        MnVueltas.Text = MensajesMotor(490)

        MnDifAut.Text = MensajesMotor(501)
        MnEditarClf.Text = MensajesMotor(506)
        MnAut.Text = MensajesMotor(507)

        MnAut.Visible = False
        MnVueltas.Visible = False
        BtnFTurno.Visible = False

        FrameTipoN.Text = MensajesMotor(471)
        ChkQ.Text = MensajesMotor(516) 'Q1

        ChkQ.Visible = False
        MnIdiomasGenerados.Text = MensajesMotor(517)
        Mn_Comen.Text = MensajesMotor(204)
        Mn_Twitt.Text = MensajesMotor(522)
        Mn_ComTw.Text = MensajesMotor(523)

        MnVueltasCarrera.Text = MensajesMotor(254) 'Introducir vueltas de carrera.
        If Mdl_Globales.TipoEnvio = TIPO_REMOTO Then
            MnOnline.Text = MensajesMotor(64) 'pasar a online

            bTransmisionOnLine = True
        Else
            MnOnline.Text = MensajesMotor(62) 'pasar a online

        End If
        MnDirecto.Text = MensajesMotor(70) 'pasar a Offline


        Mn_EnBoxex.ToolTipText = MensajesMotor(172)
        Mn_Adelantamientos.ToolTipText = MensajesMotor(173)

        Mn_Spe.ToolTipText = MensajesMotor(174)
        Mn_CMs.ToolTipText = MensajesMotor(175)
        Mn_Comen.ToolTipText = MensajesMotor(176)
        Mn_VRa.ToolTipText = MensajesMotor(177)
        Mn_CTi.ToolTipText = MensajesMotor(178)
        Mn_ECi.ToolTipText = MensajesMotor(179)
        Mn_Isa.ToolTipText = MensajesMotor(180)
        Mn_ICa.ToolTipText = MensajesMotor(181)
        Mn_IPi.ToolTipText = MensajesMotor(182)
        If Mdl_Globales.DeporteElegido = 11 Then
            Mn_Spe.Text = MensajesMotor(186) 'SPE Obstduccion (86)
            Mn_CMs.Text = MensajesMotor(185) 'CMs IO (84)
            Mn_Spe.ToolTipText = MensajesMotor(397) 'SPE Obstduccion (86)
            Mn_CMs.ToolTipText = MensajesMotor(398) 'CMs IO (84)
        End If

        NIDPilotoNuevo = (0 - CodigoCompeticion) * 10

        Dim d As Short

        If Mdl_Globales.DeporteElegido = 11 Then
            'Cargamos Estado de la lista
            For d = 0 To 8
                CbEstado.Items.Add(New Mdl_ClasesGs.ELista(MensajesMotor(302 + d), d, ""))
            Next
            For d = 0 To 10
                CbTN.Items.Add(New Mdl_ClasesGs.ELista(MensajesMotor(456 + d), d, ""))
            Next
        Else
            MnTN.Visible = False
            'Cargamos Estado de la lista
            For d = 0 To 8
                CbEstado.Items.Add(New Mdl_ClasesGs.ELista(MensajesMotor(49 + d), d, ""))
            Next
            FrameTipoN.Visible = False
        End If

        Frame2.Enabled = False  'Elegir el directo
        Frame3.Enabled = False  'Elegir el piloto

        OldRowSel = 0

        ResetAccion()
        bTransmitir = False  'Indica que hay que transmitir 
        bTransmitiendo = False  'Indica que se esta transmitiendo

        '-Datos transmision-

        'Inicio las variables de lo enviados

        sEnvios.HoraUltimo = ""
        sEnvios.HoraUltimoMal = ""
        sEnvios.NEnviosMal = 0
        sEnvios.NEnviosOK = 0

        'Asignamos los valores de los mensajes
        Frame6.Text = MensajesMotor(197)
        Label3b(0).Text = MensajesMotor(217) & ": " & VB.Trim(CStr(Mdl_Globales.sEnvios.NEnviosOK))
        Label3b(1).Text = MensajesMotor(218) & ": " & VB.Trim(CStr(Mdl_Globales.sEnvios.NEnviosMal))
        Label3b(2).Text = MensajesMotor(219) & ": " & VB.Trim(Mdl_Globales.sEnvios.HoraUltimo)

        Frame2.Visible = False

        TipoNombre = 1
        MnUNombre.Enabled = False
        MnUApellido.Enabled = True
        MnUAbr.Enabled = False
        Mn_CopFichDirectoAOnline.Text = MensajesMotor(530)

        If TipoNarracion = 1 Then 'Narracion Diferida

            Frame7.Visible = True
            CmdComentario.Text = MensajesMotor(99)

            Frame4.Visible = False
            Frame2.Visible = False
            Frame3.Visible = False

            CbEstado.Visible = False

            Select Case strPrueba.IdClf
                Case 1, 12
                    Mn_Adelantamientos.Visible = False

                Case 5, 11
                    Mn_EnBoxex.Visible = True
                    Mn_EnBoxex.Text = MensajesMotor(382) 'Desconectado
                    Mn_EnBoxex.ToolTipText = MensajesMotor(242)

            End Select

            Mn_EnBoxex.Visible = False


            Frame3.Visible = False  'Elegir el piloto

            Frame7.Visible = True 'Comentar
            CmdComentario.Visible = False
            LbComentar.Width = CmdComentario.Width
            LbComentar.Height = CmdComentario.Height
            LbComentar.Left = CmdComentario.Left
            LbComentar.Top = CmdComentario.Top

            LbComentar.Visible = True
            LbComentar.Text = MensajesMotor(454)

            MnVueltas.Visible = False
            MnPilotos2.Enabled = False      'Modificar Piloto
            MnAut.Enabled = False           'Opcion parrilla
            MnClasificacion.Enabled = False 'Toda la clf
            CmdEnviar.Enabled = False          'Enviar a Twitter
            Mn_CopFichDirectoAOnline.Visible = False

        Else

            Frame7.Visible = False
            Frame2.Visible = True 'Elegir el directo
            Frame3.Visible = True 'Elegir el piloto

            MenuStrip1.Visible = True


            Frame3.Visible = False   'Elegir el piloto
            Mn_CopFichDirectoAOnline.Visible = True

        End If


        'Número de pilotos:
        NumeroPilotos = 0

    End Sub

    Private Sub LstPilotos_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstPilotos.DoubleClick

        Dim NPuesto As Short
        Dim dNBJug As String

        If LstPilotos.SelectedIndex = -1 Then Exit Sub

        Select Case Mdl_Globales.DeporteElegido

            Case 10
                Select Case Mdl_Globales.strPrueba.IdClf

                    Case 5

                        Select Case strPrueba.IdSubPrb
                            Case 1

                                'Averigurar el puesto en que debe de quedar.
                                NPuesto = GetUltimoPuestoEnClasificacion(Mdl_Globales.strPrueba.IdClf, Mdl_Globales.strPrueba.IdSubPrb)
                                dNBJug = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", LstPilotos.SelectedItem.indice)
                                IncluirEnClf(LstPilotos.SelectedItem.indice, dNBJug, NPuesto + 1, "", 6, "", 0, 0, "")
                                ListarClasificacion()
                                Frame3.Visible = False 'Elegir el piloto
                        End Select
                End Select

        End Select

    End Sub

    Private Sub LstPilotos_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LstPilotos.SelectedIndexChanged

        Dim d As Short

        If Mdl_Globales.TipoNarracion = 1 Then
            Exit Sub
        End If

        If LstPilotos.SelectedIndex > (-1) Then
            CbEstado.Visible = True
            CbEstado.SelectedIndex = -1
            Frame1.Text = MensajesMotor(59) '"Pasar a preparado "

            iFormatoProcedencia = 200

            lNidSel = LstPilotos.SelectedItem.indice 'Coche Seleccionado
            If CodEstadoCarrera > 0 And TipoNarracion = 2 Then 'Si corre la carrera
                If strPrueba.IdClf = 1 Or strPrueba.IdClf = 5 Or strPrueba.IdClf = 12 Or strPrueba.IdClf = 11 Then

                    Frame3.Visible = True  'Ver Frame Piloto
                    Frame3.Enabled = True  'Ver Frame Piloto
                    TxtPiloto.Text = LstPilotos.SelectedItem.nombre
                    TxtNid.Text = LstPilotos.SelectedItem.indice
                    lNidSel = LstPilotos.SelectedItem.indice
                    NBSel = TxtPiloto.Text
                    Frame3.Text = MensajesMotor(113) & " - " & TxtPiloto.Text

                    If Frame3.Enabled Then
                        Dim Where As String

                        Where = "NIDJugador = " & VB.Trim(CStr(CInt(TxtNid.Text))) & " AND IdPrb = " & VB.Trim(CStr(strPrueba.IdClf)) & " AND IdSubPrb = " & VB.Trim(CStr(strPrueba.IdSubPrb))
                        TxtPuestb(0).Text = GetColDeTabla("Clasificacion", "Puesto", Where)

                        If Trim(TxtPuestb(0).Text) = "-1" Then
                            TxtPuestb(0).Text = ""
                        End If

                        TxtPuestb(0).Focus()
                        TxtPuestb(0).SelectionStart = 0
                        TxtPuestb(0).SelectionLength = Len(TxtPuestb(0).Text)

                        If Mdl_Globales.DeporteElegido = 11 Then

                            LabelPuestob(2).Visible = True
                            TxtPuestb(2).Visible = True
                            If strPrueba.IdClf = 1 Or strPrueba.IdClf = 12 Then 'Clasificacion o carrera
                                TxtPuestb(2).Text = VB.Trim(CStr(GetNPBoxes(CInt(TxtNid.Text))))
                            Else
                                TxtPuestb(2).Text = ""
                                TxtPuestb(2).Enabled = False
                                LabelPuestob(2).Visible = False
                                TxtPuestb(2).Visible = False
                                ChkQ.CheckState = CheckState.Unchecked
                            End If

                            'Asigno los tipos de neumatico
                            CbTN.Items.Clear()

                            For d = 0 To 9
                                CbTN.Items.Add(New Mdl_ClasesGs.ELista(MensajesMotor(456 + d), d, ""))
                            Next

                            Dim Where2 As String
                            Dim Selec As Short
                            Dim i As Short

                            'Obtengo el neumatico previo del piloto en la carrera
                            Where2 = "NIDJugador = " & VB.Trim(CStr(CInt(TxtNid.Text))) & " AND IdPrb = " & VB.Trim(CStr(strPrueba.IdClf)) & " AND IdSubPrb = " & VB.Trim(CStr(strPrueba.IdSubPrb))
                            Selec = GetColDeTabla("Clasificacion", "TipoNeumatico", Where2)

                            For i = 0 To CbTN.Items.Count - 1
                                If CbTN.Items(i).indice = Selec Then
                                    CbTN.SelectedIndex = i
                                    Exit For
                                End If
                            Next

                        Else
                            LabelPuestob(2).Visible = False
                            TxtPuestb(2).Visible = False
                        End If

                        'Obtengo el tipa de diferencia previo del piloto
                        Dim WhereDif As String
                        Dim TipoDif As Short
                        WhereDif = "NIDJugador = " & VB.Trim(CStr(CInt(TxtNid.Text))) & " AND IdPrb = " & VB.Trim(CStr(strPrueba.IdClf)) & " AND IdSubPrb = " & VB.Trim(CStr(strPrueba.IdSubPrb))
                        TipoDif = CShort(GetColDeTabla("Clasificacion", "TipoDif", WhereDif))
                        If TipoDif < 1 Then TipoDif = 0
                        CbTipoDif.SelectedIndex = TipoDif - 1

                        If CbTipoDif.SelectedIndex = -1 Then
                            CbTipoDif.SelectedIndex = 5
                        End If

                        TxtPuestb(0).Focus()
                    End If
                Else

                    lNidSel = LstPilotos.SelectedItem.indice
                    NBSel = LstPilotos.SelectedItem.nombre
                    Frame9.Visible = True
                    LstPilotos.Enabled = False
                    Frame9.Text = MensajesMotor(319) & " " & VB.Trim(LstPilotos.SelectedItem.nombre)
                    Option1b(0).Text = MensajesMotor(321) '"Vuelta rapida"
                    Option1b(1).Text = MensajesMotor(322) '"Tiempo restante"
                    Option1b(0).Checked = True
                    Option1b(0).Enabled = False
                    Option1b(1).Enabled = False
                    MskTiempo.Mask = "9:99.999"
                    CmdIntro.Text = MensajesMotor(9) '"Intro",
                    CmdCancel1.Text = MensajesMotor(42) '"Canc"

                    CbPuesto.Items.Clear()

                    For d = 1 To NumeroPilotos

                        CbPuesto.Items.Add(New Mdl_ClasesGs.ELista(VB.Trim(CStr(d)) & "º", d, ""))

                    Next

                    CbPuesto.SelectedIndex = -1

                End If
            End If
        End If

    End Sub

    Public Sub MnAnadir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnAnadir.Click

    End Sub

    Public Sub MnBase_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnBase.Click

        CargarPilotosDeJugadoresTemporadas(CodigoCompeticion, Categoria)
        'Poner en LstPilotos los pilotos que sugiere la Base de Datos
        CargarPilotosDeBaseCarrera(LstPilotos)
        PonerTextoAFrame1()

        MnParrilla.Enabled = False
        MnBase.Enabled = False
        MnRecargar.Enabled = True
        LstPilotos.Enabled = True

    End Sub

    Public Sub MnClfParrilla_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnClfParrilla.Click

        If Mdl_Globales.TipoEnvio = TIPO_COPIA Then
            Select Case strPrueba.IdClf

                Case 1

                    CargarClasificacionDeParrillaMysql(CodigoCompeticion, CType(Jornada, Short), 5)

                Case 12

                    If Mdl_Globales.DeporteElegido = 11 Then
                        CargarClasificacionDeParrillaMysql(CodigoCompeticion, CType(Jornada, Short), 13)
                    Else
                        CargarPilotosDeCGF(ArchivoCGF, LstPilotos, 5)
                    End If
            End Select

            'buscar el número del coche ya hay una clasificación
            ActualizarDorsalesDeCMP(ArchivoCMP)

            MnClfParrilla.Enabled = False
            ListarClasificacion()
        Else
            If My.Computer.FileSystem.FileExists(ArchivoCGF) Then
                CargarClasificacionDeParrilla(ArchivoCGF, CType(Jornada, Short), 5)
                'buscar el número del coche ya hay una clasificación
                If My.Computer.FileSystem.FileExists(ArchivoCMP) Then
                    ActualizarDorsalesDeCMP(ArchivoCMP)
                End If

                MnClfParrilla.Enabled = False
                ListarClasificacion()
            Else
                WriteLog("No existe el archivo: " & ArchivoCGF & " No se puede cargar la clasificación de la parrilla")
                MsgBox(MensajesMotor(196) & ArchivoCGF, MsgBoxStyle.Critical, MensajesMotor(14))

                If (Mdl_Globales.strPrueba.IdClf = 1 Or Mdl_Globales.strPrueba.IdClf = 12) And Mdl_Globales.CodEstadoCarrera = 0 Then
                    'Se pide la clasificasion de la parrilla pero no existe el archivo
                    'Assinar los dorsales que hay en LstPilotos sin tener en cuenta el orden puesto que por no tener archivo de la
                    'grillad de salida no los tenemos clasificados.

                    Dim i As Short
                    Dim dA As Short
                    Dim NB As String
                    Dim Where As String
                    Dim dN As Short

                    For i = 0 To LstPilotos.Items.Count - 1
                        dA = i
                        NB = GetColFromTabla("Pilotos", "Jugador", "NIDJugador", LstPilotos.Items(i).indice)

                        Where = "NIDJugador = " & Trim(LstPilotos.Items(i).indice) & " AND IdPrb= " & VB.Trim(CStr(strPrueba.IdClf)) & " AND IdSubPrb = " & Trim(Trim(CStr(strPrueba.IdSubPrb)))
                        dN = GetColDeTabla("Clasificacion", "TipoNeumatico", Where)

                        IncluirEnClf(LstPilotos.Items(i).indice, NB, dA + 1, "", 6, "", 0, dN, "")

                    Next
                    ListarClasificacion()
                    Mdl_Globales.strPrueba.IdSubPrb = 0
                End If
            End If
        End If

        SalvarCopiaPartido()

    End Sub

    Public Sub MnDirecto_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnDirecto.Click

        If bTransmisionOnLine Then
            MnDirecto.Text = MensajesMotor(69) 'pasar a online
            bTransmisionOnLine = False
            LabelDirecto.Text = MensajesMotor(72)
        Else
            MnDirecto.Text = MensajesMotor(70) 'pasar a online
            LabelDirecto.Text = MensajesMotor(73)

            bTransmisionOnLine = True
        End If

    End Sub

    Public Sub MnEliminar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnEliminar.Click
        Dim Frm As New FrmNJugada
        Frm.ShowDialog()
        Frm.Dispose()
        Frm = Nothing
    End Sub

    Public Sub MnInit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnInit.Click

        Dim Frm As FrmEspectadores

        If CInt(TxtVueltab(0).Text) = 0 Then
            MsgBox(MensajesMotor(61), MsgBoxStyle.Critical, MensajesMotor(14))
        Else
            Frame2.Enabled = True
            Frame3.Enabled = True

            If CodEstadoCarrera = 0 Then 'Fin de calificacion o Preparado.
                iFormatoProcedencia = 201
                Frm = New FrmEspectadores
                Frm.ShowDialog()
                Frm.Dispose()
                Frm = Nothing
            End If

            GuardarEstado()
            SalvarCopiaPartido()

            iFormatoProcedencia = FORMATO_ONLINE
            Dim Frm2 As FrmSelDir2
            Frm2 = New FrmSelDir2
            Frm2.ShowDialog()
            Frm2.Dispose()
            Frm2 = Nothing
            MnSalir.Enabled = False
        End If

    End Sub

    Public Sub MnLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnLog.Click

        Dim Frm As FrmLogEnvios
        Frm = New FrmLogEnvios
        Frm.ShowDialog()
        Frm.Dispose()
        Frm = Nothing

    End Sub

    Public Sub MnNombre_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnNombre.Click

    End Sub

End Class

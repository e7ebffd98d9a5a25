''' <summary>
''' Runs the main MDI window for the current Jornada. On first paint it does a one-time setup: it
''' picks the data source, settles iTipoCarrera, asks for NKMs if unset, makes sure classifications
''' 5, 6 and (for iTipoCarrera 2) 7 exist, and fills the team and rider lists and the status combo.
''' Most state lives in shared variables such as KmActual, NKMs, NumParticipantes, CodEstadoCarrera
''' and iFormatoProcedencia. The handlers change these and persist them with SetColInTabla on the
''' DatosGenerales row of this Jornada. The UpKmA and KmFaltan counters are kept as complements of
''' one limit, and most edits end with EnviarCiclismo.
''' </summary>
Public Class FrmCiclismo
    ''' <summary>
    ''' Guards the setup in the Paint handler so it runs on the first paint only. Load resets it to
    ''' False.
    ''' </summary>
    Private bActivatesCiclismo As Boolean
    Private bAnadirClf As Boolean
    Private OldRowSel, iUltimoPuesto As Short
    ''' <summary>
    ''' Loop flag for the NKMs prompt in the Paint handler; the loop repeats until a value converts
    ''' to Short.
    ''' </summary>
    Dim bFin As Boolean

    Private Sub FrmCiclismo_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim szBuff As String
        Dim nRet As Integer

        ' Setup is done in Paint rather than Load, so the modal dialogs below open after the
        ' window is visible. The flag is set before any dialog is shown, so repaints caused by
        ' those dialogs skip this block.
        If bActivatesCiclismo = False Then
            bActivatesCiclismo = True

            ' Marks FinR as 1 for this Jornada while the window is open. MnSalir_Click overwrites
            ' it with 7 or 0 on exit.
            nRet = SetColInTabla("DatosGenerales", "FinR", "Jornada", Jornada, "1", 2)

            'Cargamos datos de Tiempo en formato standar
            iFormatoProcedencia = FORMATO_ONLINE
            Dim NewFrmDir2 As New FrmSelDir2
            NewFrmDir2.ShowDialog()
            NewFrmDir2 = Nothing

            iFormatoProcedencia = 0

            If bTransmisionOnLine = True Then
                MnOnline.Text = MensajesCiclismo(96)
                LabelDirecto.Text = MensajesMotor(73)
            Else
                LabelDirecto.Text = MensajesMotor(72)
                MnOnline.Text = MensajesCiclismo(97)
            End If


            ListarEquiposCiclismo(LstEquipos)
            ListarCorredores(LstCorredores, 0, bNombreCorto)

            ' When iTipoCarrera is still 0, FrmTipoPartido is shown in mode 301. If that leaves
            ' iTipoCarrera at 2, the same dialog is shown again in mode 302 to settle the second
            ' choice.
            If iTipoCarrera = 0 Then
                iFormatoProcedencia = 301
                Dim NewFrmTipoPartido As New FrmTipoPartido
                NewFrmTipoPartido.ShowDialog()
                NewFrmTipoPartido = Nothing

                If iTipoCarrera = 2 Then
                    iFormatoProcedencia = 302
                    NewFrmTipoPartido = New FrmTipoPartido
                    NewFrmTipoPartido.ShowDialog()
                    NewFrmTipoPartido = Nothing
                End If

            End If

            ' With iTipoCarrera 2 the counters measure NumParticipantes instead of NKMs. It is the
            ' rider count when iTipoEquipo is 0 and the team count otherwise. MnSituacion stays
            ' disabled, and PermitirMenus keeps it so.
            If iTipoCarrera = 2 Then
                MnSituacion.Enabled = False
                If iTipoEquipo = 0 Then
                    Label1.Text = MensajesCiclismo(98)
                    Label2.Text = MensajesCiclismo(99)
                    NumParticipantes = GetNumeroCorredores()
                    MnParContrareloj.Visible = True
                Else
                    Label1.Text = MensajesCiclismo(101)
                    Label2.Text = MensajesCiclismo(102)
                    NumParticipantes = GetNumeroEquipos()

                End If
            End If



            ' Keeps asking until the text converts to Short. IsNumeric accepts "40000", but CShort
            ' then overflows past 32767, and the Catch makes the loop ask again. "12.6" is
            ' accepted and rounded to 13.
            If NKMs = 0 Then
                bFin = False
                While bFin = False

                    szBuff = InputBox(MensajesCiclismo(28), MensajesMotor(14))
                    If IsNumeric(Trim(szBuff)) = False Then
                        MsgBox(MensajesCiclismo(16), MsgBoxStyle.Critical, MensajesMotor(14))
                        NKMs = 0
                    Else
                        Try
                            NKMs = CShort(szBuff)
                            bFin = True
                        Catch ex As Exception
                            MsgBox(MensajesCiclismo(16), MsgBoxStyle.Critical, MensajesMotor(14))
                            NKMs = 0
                        End Try
                    End If
                End While
                nRet = SetColInTabla("DatosGenerales", "NKm", "Jornada", Jornada, Trim(NKMs), 2)
            End If


            ' When bYaExistia is False, the three classifications are added without checking.
            ' Otherwise each is added only if CheckIfExisteClf reports it missing, so reopening an
            ' existing Jornada adds no duplicates.
            If bYaExistia = False Then
                AnadirClasificacion(5, MensajesCiclismo(10), NKMs)
                AnadirClasificacion(6, MensajesCiclismo(11), NKMs)
                If iTipoCarrera = 2 Then
                    AnadirClasificacion(7, MensajesCiclismo(12), NKMs)
                End If
            Else
                If CheckIfExisteClf(5) = False Then
                    AnadirClasificacion(5, MensajesCiclismo(10), NKMs)
                End If
                If CheckIfExisteClf(6) = False Then
                    AnadirClasificacion(6, MensajesCiclismo(11), NKMs)
                End If
                If iTipoCarrera = 2 Then
                    If CheckIfExisteClf(7) = False Then
                        AnadirClasificacion(7, MensajesCiclismo(12), NKMs)
                    End If
                End If
            End If


            ' Assigning Value raises the ValueChanged handlers below, which clamp, update KmActual
            ' and store it. Example with NKMs 180 and KmActual 40: UpKmA shows 40 and KmFaltan
            ' shows 140.
            If iTipoCarrera = 2 Then
                UpKmA.Value = 0
                TxtKms.Text = Trim(NumParticipantes)
                KmFaltan.Value = NumParticipantes - KmActual
            Else
                UpKmA.Value = Trim(KmActual)
                TxtKms.Text = Trim(NKMs)
                KmFaltan.Value = NKMs - KmActual

            End If


            ' Adds four status entries whose indices 0 to 3 map to CodEstadoCarrera 0, 1, 7 and 8
            ' in CbEstados_SelectedIndexChanged.
            For nRet = 0 To 3
                CbEstados.Items.Add(New ELista(MensajesCiclismo(20 + nRet), nRet, ""))
            Next

            ' Reverse mapping of the stored code to a combo index; any other code falls back to
            ' index 1. Setting SelectedIndex from -1 raises CbEstados_SelectedIndexChanged. That
            ' handler writes CodCarrera back, calls EnviarCiclismo, and with index 1 may prompt
            ' for HRI.
            Select Case CodEstadoCarrera
                Case 0
                    CbEstados.SelectedIndex = 0
                Case 1
                    CbEstados.SelectedIndex = 1
                Case 7
                    CbEstados.SelectedIndex = 2
                Case 8
                    CbEstados.SelectedIndex = 3
                Case Else
                    CbEstados.SelectedIndex = 1
            End Select


            TxtKms.Enabled = False

            Label14.Text = MensajesMotor(217) & ": " & Trim(sEnvios.NEnviosOK)
            Label15.Text = MensajesMotor(218) & ": " & Trim(sEnvios.NEnviosMal)
            Label16.Text = MensajesMotor(219) & ": " & Trim(sEnvios.HoraUltimo)

            ' With TIPO_REMOTO the MySQL flag is forced off, which also matches Timer1_Tick
            ' skipping all database work in that mode.
            If TipoEnvio = TIPO_REMOTO Then
                LbConectado.Text = ""
                bConexionMySql = False
            Else
                If bConexionMySql = True Then
                    LbConectado.Text = "Conectado a BD de " & DataBaseSite
                Else
                    LbConectado.Text = "No conectado"

                End If
            End If



            ' The comment thread gets the competition code and the numeric Jornada. MnSalir_Click
            ' stops it under the same bDescargarComentarios condition.
            If bDescargarComentarios = True Then
                'Lanzamos el Thread 
                ThreadComentarios = New ClassThread(CodigoCompeticion, CInt(szJornada))
                ThreadComentarios.Start()
            End If


        End If
    End Sub

    Private Sub FrmCiclismo_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' CenterToScreen followed by Top = 0 leaves the window centred horizontally but pinned to
        ' the top edge.
        CenterToScreen()
        Me.Top = 0
        FormatoCarrera = 0

        bActivatesCiclismo = False
        bNombreCorto = False
        ' The language files must be loaded before any MensajesCiclismo index is read for the
        ' captions below.
        CogerIdiomasComentariosCiclismo(FicheroConfiguracion)
        CargarTextosCiclismo(Idioma)
        MnCargar.Text = MensajesCiclismo(1)
        MnNbCortos.Text = MensajesCiclismo(2)
        MnSalir.Text = MensajesCiclismo(5)
        CargarDatosInicialesCiclismo()

        Me.Text = NbCarrera

        Label1.Text = MensajesCiclismo(18)
        Label2.Text = MensajesCiclismo(17)
        Label3.Text = MensajesCiclismo(19)

        MnIntroducirClfs.Text = MensajesCiclismo(46)
        MnDefClfs.Text = MensajesCiclismo(29)

        GroupBox8.Visible = False

        MnSituacion.Text = MensajesCiclismo(56)

        MnBorrarSit.Text = MensajesCiclismo(74)
        MnAnadirSit.Text = MensajesCiclismo(72)
        MnCopiarSit.Text = MensajesCiclismo(73)
        MnComentario.Text = MensajesCiclismo(85)

        G2_Enviar.Text = MensajesCiclismo(94)

        MnConfig.Text = MensajesCiclismo(95)
        MnIdm.Text = MensajesMotor(359)
        MnSitio.Text = MensajesMotor(358)

        ' Hidden until the Paint setup finds iTipoCarrera 2 with iTipoEquipo 0.
        MnParContrareloj.Visible = False
        MnParContrareloj.Text = MensajesCiclismo(58)

        MnCrearSit2.Visible = True
        MnCrearSit2.Text = MensajesCiclismo(165)

        MnIdiomasGeneran.Text = MensajesCiclismo(176)

        ' Same caption pairing as MnOnline_Click: text 96 when bTransmisionOnLine is True, 97 when
        ' False.
        If bTransmisionOnLine = False Then
            MnOnline.Text = MensajesCiclismo(97)
        Else
            MnOnline.Text = MensajesCiclismo(96)
        End If

        MnEliminar.Text = MensajesCiclismo(181)
        AñadirTwittToolStripMenuItem.Text = MensajesCiclismo(184)
        CambiarNombreEtapaToolStripMenuItem.Text = MensajesCiclismo(186)

    End Sub

    ''' <summary>
    ''' Reloads teams and riders for CodigoCompeticion from MySQL, then rebuilds both lists. The
    ''' rider list is refilled with filter 0, as in the initial setup.
    ''' </summary>
    Private Sub MnCargar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnCargar.Click
        Cursor = Cursors.WaitCursor
        CargarEquiposCorredoresFromMySql(CodigoCompeticion)
        ListarEquiposCiclismo(LstEquipos)
        ListarCorredores(LstCorredores, 0, bNombreCorto)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Toggles between short and full rider names and relists riders with filter 0, so any team
    ''' selection made in LstEquipos is dropped.
    ''' </summary>
    Private Sub MnNbCortos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnNbCortos.Click
        If bNombreCorto = True Then
            bNombreCorto = False
            MnNbCortos.Text = MensajesCiclismo(2)
            ListarCorredores(LstCorredores, 0, bNombreCorto)
        Else
            bNombreCorto = True
            MnNbCortos.Text = MensajesCiclismo(3)
            ListarCorredores(LstCorredores, 0, bNombreCorto)
        End If

    End Sub

    Private Sub LstCorredores_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstCorredores.SelectedIndexChanged
        ' Acts only while the comment panel is open (mode 206, set by MnComentario_Click).
        ' Clicking a rider appends the rider's nombre minus its first four characters. Focus and
        ' an End key then put the caret after the inserted name. Failures of that caret move are
        ' ignored.
        Select Case iFormatoProcedencia
            Case 206
                G8_Comentario.Text = G8_Comentario.Text + " " + Mid(LstCorredores.SelectedItem.nombre, 5) + " "
                'Ira al final del comentatrio
                Try
                    G8_Comentario.Focus()
                    SendKeys.Send("{End}")

                Catch ex As Exception

                End Try
        End Select

    End Sub

    ''' <summary>
    ''' Both branches list the riders of the selected team through its indice.
    ''' </summary>
    Private Sub LstEquipos_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstEquipos.SelectedIndexChanged
        Select Case iFormatoProcedencia
            Case 206
                ListarCorredores(LstCorredores, LstEquipos.SelectedItem.indice, bNombreCorto)
            Case Else
                ListarCorredores(LstCorredores, LstEquipos.SelectedItem.indice, bNombreCorto)
        End Select

    End Sub

    ''' <summary>
    ''' Order matters: stop the comment thread, record FinR (7 if the status is 7, else 0), send,
    ''' save and export, and only then close the ODBC connection that the saves may need. End
    ''' terminates the whole application, not just this form.
    ''' </summary>
    Private Sub MnSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnSalir.Click
        Dim nRet As Short

        Cursor = Cursors.WaitCursor

        'Matamos el Thread que salva los comentarios de la web

        If bDescargarComentarios = True Then
            ThreadComentarios.Stopt()
        End If

        If CodEstadoCarrera = 7 Then
            nRet = SetColInTabla("DatosGenerales", "FinR", "Jornada", Jornada, "7", 2)
        Else
            nRet = SetColInTabla("DatosGenerales", "FinR", "Jornada", Jornada, "0", 2)
        End If

        EnviarCiclismo()
        ' The save runs only when bEntornoPruebas is 0. The export additionally needs TipoEnvio to
        ' be TIPO_COPIA.
        If bEntornoPruebas = 0 Then
            SalvaPartidoEnLaBase()
        End If

        If TipoEnvio = TIPO_COPIA And bEntornoPruebas = 0 Then
            ExportarPartido()
        End If


        'Hacemos el shutdown antes de volcar la jornada
        Try
            Cerrar_BBDD_MySQL_ODBC()
        Catch ex As Exception

        End Try

        Cursor = Cursors.Default

        Me.Close()
        End


    End Sub

    Private Sub CbEstados_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbEstados.SelectedIndexChanged
        Dim nRet As Integer
        Dim CodCarrera As Short
        Dim szBuff As String

        ' Reads the stored CodCarrera before the new status is written, so the start-time prompt
        ' below sees the previous status.
        CodCarrera = CShort(GetColDeTabla("DatosGenerales", "CodCarrera", "Jornada = " & Trim(Jornada)))
        Select Case CbEstados.SelectedItem.indice

            Case 0
                CodEstadoCarrera = 0

            Case 1

                ' Moving to index 1 from a stored status of 0 asks for HRI. It loops until
                ' CheckSiHoraValida returns a non-empty string, so the dialog cannot be left with
                ' an invalid time.
                If CodCarrera = 0 Then
                    szBuff = ""
                    While szBuff = ""
                        szBuff = InputBox(MensajesCiclismo(144), MensajesCiclismo(145))
                        szBuff = CheckSiHoraValida(szBuff)
                    End While

                    nRet = SetColInTabla("DatosGenerales", "HRI", "Jornada", Jornada, szBuff, 1)
                End If
                CodEstadoCarrera = 1

            ' Index 2 stores status 7 and jumps the counter to its limit. Setting KmFaltan to 0
            ' also raises KmFaltan_ValueChanged, which pushes UpKmA to NKMs or NumParticipantes.
            Case 2
                CodEstadoCarrera = 7
                If iTipoCarrera = 2 Then
                    KmActual = NumParticipantes
                    KmFaltan.Value = 0
                Else
                    KmActual = NKMs
                    KmFaltan.Value = 0
                End If

                If bEntornoPruebas = 0 Then
                    SalvaPartidoEnLaBase()
                End If

            Case 3
                CodEstadoCarrera = 8

            Case Else
                CodEstadoCarrera = 1

        End Select
        ' Every branch ends by storing the resulting code and sending, including the fallback to
        ' 1.
        nRet = SetColInTabla("DatosGenerales", "CodCarrera", "Jornada", Jornada, Trim(CodEstadoCarrera), 2)

        EnviarCiclismo()
    End Sub

    Private Sub UpKmA_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpKmA.ValueChanged
        Dim nRet As Integer

        ' Clamps the counter to 0..limit. Assigning UpKmA.Value re-enters this handler with the
        ' clamped value, which corrects KmActual before the outer call continues. Example: with
        ' NKMs 150 and 160 typed, the nested call sets KmActual 150, so the outer KmFaltan becomes
        ' 0 and 150 is stored. The cycle with KmFaltan_ValueChanged ends because assigning an
        ' unchanged Value raises no event.
        KmActual = UpKmA.Value

        If KmActual < 0 Then
            UpKmA.Value = 0
        End If
        If iTipoCarrera = 2 Then
            If KmActual > NumParticipantes Then
                UpKmA.Value = NumParticipantes

            End If
            KmFaltan.Value = NumParticipantes - KmActual
        Else
            If KmActual > NKMs Then
                UpKmA.Value = NKMs
            End If
            KmFaltan.Value = NKMs - KmActual
        End If


        nRet = SetColInTabla("DatosGenerales", "KmActual", "Jornada", Jornada, Trim(KmActual), 2)

    End Sub

    ''' <summary>
    ''' Unlike the Paint prompt, this asks once. Bad input sets NKMs to 0 without storing it. Good
    ''' input is stored in DatosGenerales and in the Km of Itos rows 5 and 6, the classifications
    ''' created in Paint.
    ''' </summary>
    Private Sub MnKms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnKms.Click
        Dim szBuff As String
        Dim nRet As Integer

        szBuff = InputBox(MensajesCiclismo(28), MensajesMotor(14))

        If IsNumeric(Trim(szBuff)) = False Then
            MsgBox(MensajesCiclismo(16), MsgBoxStyle.Critical, MensajesMotor(14))
            NKMs = 0
        Else
            Try
                NKMs = CShort(szBuff)

            Catch ex As Exception
                MsgBox(MensajesCiclismo(16), MsgBoxStyle.Critical, MensajesMotor(14))
                NKMs = 0
                Exit Sub
            End Try
            nRet = SetColInTabla("DatosGenerales", "NKm", "Jornada", Jornada, Trim(NKMs), 2)

            nRet = SetColInTabla("Itos", "Km", "Tipo", 6, Trim(NKMs), 2)
            nRet = SetColInTabla("Itos", "Km", "Tipo", 5, Trim(NKMs), 2)
            TxtKms.Text = Trim(NKMs)
        End If

    End Sub

    Private Sub MnDefClfs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnDefClfs.Click
        Dim c As Short
        Dim NewFrmEtapa As FrmEtpa

        ' Open children are closed first so only one MDI child is shown. MdiChildActivate then
        ' disables the menus while the new one is active.
        For c = 0 To (Me.MdiChildren.Length - 1)
            MdiChildren(c).Close()
        Next


        iFormatoProcedencia = 204
        NewFrmEtapa = New FrmEtpa

        NewFrmEtapa.MdiParent = Me
        NewFrmEtapa.Top = 0
        NewFrmEtapa.Left = 0
        NewFrmEtapa.Show()
        NewFrmEtapa = Nothing


    End Sub

    Private Sub MnCopiarSit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnCopiarSit.Click
        Dim nKM As Integer
        Dim szout As String

        Dim szBackup As String

        'Averiguamos la id de la última situación
        lIdSituacionAnterior = GetGetIDSituacionMasAltaValida()
        lIdSituacion = GetIDSituacion()

        Try
            ' The prompt defaults to the current counter. A value accepted here also moves UpKmA,
            ' even if the copy is later refused.
            szBackup = UpKmA.Value.ToString
            szout = InputBox(MensajesCiclismo(140), MensajesCiclismo(141), szBackup)

        Catch ex As Exception
            MsgBox(MensajesCiclismo(143), MsgBoxStyle.Critical, MensajesMotor(14))
            Exit Sub
        End Try

        If IsNumeric(szout) = False Then
            MsgBox(MensajesCiclismo(142), MsgBoxStyle.Critical, MensajesMotor(14))
            Exit Sub
        Else
            Try
                nKM = CInt(szout)
                UpKmA.Value = nKM
            Catch ex As Exception
                MsgBox(MensajesCiclismo(142), MsgBoxStyle.Critical, MensajesMotor(14))
                Exit Sub
            End Try
            ' A result of 0 or less means no earlier situation exists to copy, so nothing is
            ' added.
            If lIdSituacionAnterior <= 0 Then
                MsgBox(MensajesCiclismo(68), MsgBoxStyle.Critical, MensajesMotor(14))
                Exit Sub
            End If

            ' The new situation is created at nKM, filled from the previous one, appended with
            ' AnadirSituacionAPelicula and then sent.
            AddSituacion(lIdSituacion, nKM)

            CopiarSituacion(lIdSituacion, lIdSituacionAnterior)
            AnadirSituacionAPelicula(lIdSituacion)
            EnviarCiclismo()
            MsgBox(MensajesCiclismo(71) & " " & szout, MsgBoxStyle.Information, MensajesMotor(14))

        End If


    End Sub

    Private Sub MnAnadirSit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnAnadirSit.Click
        Dim c, nKM As Integer
        Dim NewFrmCiclismoGrupos As FrnCicGrupos
        Dim szBackup As String
        Dim szout As String

        'Averiguamos la id de la última situación
        lIdSituacionAnterior = GetGetIDSituacionMasAltaValida()
        lIdSituacion = GetIDSituacion()

        Try
            szBackup = UpKmA.Value.ToString
            szout = InputBox(MensajesCiclismo(140), MensajesCiclismo(141), szBackup)
        Catch ex As Exception
            MsgBox(MensajesCiclismo(143), MsgBoxStyle.Critical, MensajesMotor(14))
            Exit Sub
        End Try
        If IsNumeric(szout) = False Then
            MsgBox(MensajesCiclismo(142), MsgBoxStyle.Critical, MensajesMotor(14))
            Exit Sub
        End If
        Try
            nKM = CInt(szout)
            UpKmA.Value = nKM
        Catch ex As Exception
            MsgBox(MensajesCiclismo(142), MsgBoxStyle.Critical, MensajesMotor(14))
            Exit Sub
        End Try

        iFormatoProcedencia = 303

        'Cerramos las que pudiera haber 
        For c = 0 To (Me.MdiChildren.Length - 1)
            MdiChildren(c).Close()
        Next

        NewFrmCiclismoGrupos = New FrnCicGrupos
        NewFrmCiclismoGrupos.MdiParent = Me
        NewFrmCiclismoGrupos.Top = 0
        NewFrmCiclismoGrupos.Left = 0
        NewFrmCiclismoGrupos.Show()
        NewFrmCiclismoGrupos = Nothing

    End Sub

    ''' <summary>
    ''' Opens FrmSit as the only MDI child. No iFormatoProcedencia is set for it.
    ''' </summary>
    Private Sub MnBorrarSit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnBorrarSit.Click
        Dim c As Short
        Dim NewFrmSit As FrmSit

        'Cerramos las que pudiera haber 
        For c = 0 To (Me.MdiChildren.Length - 1)
            MdiChildren(c).Close()
        Next

        NewFrmSit = New FrmSit

        'Situacion de Carrera.
        NewFrmSit.MdiParent = Me
        NewFrmSit.Top = 0
        NewFrmSit.Left = 0
        NewFrmSit.Show()
        NewFrmSit = Nothing

    End Sub

    Private Sub MnSituacion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnSituacion.Click

    End Sub

    ''' <summary>
    ''' Opens the comment panel in mode 206, so rider clicks append names. The title shows
    ''' sIdiomaDoc when it is not blank, and the text box starts empty.
    ''' </summary>
    Private Sub MnComentario_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnComentario.Click
        GroupBox1.Visible = True
        GroupBox2.Visible = True
        GroupBox8.Visible = True

        iFormatoProcedencia = 206

        If Trim(sIdiomaDoc) <> "" Then
            GroupBox8.Text = MensajesCiclismo(84) & " (" & sIdiomaDoc & ")"
        Else
            GroupBox8.Text = MensajesCiclismo(84)
        End If
        G8_Aceptar.Text = MensajesCiclismo(87)
        G8_Salir.Text = MensajesCiclismo(86)
        G8_Comentario.Text = ""
        GroupBox8.BringToFront()


    End Sub

    Private Sub G8_Aceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles G8_Aceptar.Click

        ' Line breaks and tabs are flattened. CR becomes a space and LF is removed, so "a" CR LF
        ' "b" turns into "a b". Tabs become spaces, so pasted text ends up on one line.
        If InStr(Trim(G8_Comentario.Text), vbCr) <> 0 Then
            G8_Comentario.Text = Replace(Trim(G8_Comentario.Text), vbCr, " ", 1, , vbBinaryCompare)
        End If
        If InStr(Trim(G8_Comentario.Text), vbLf) <> 0 Then
            G8_Comentario.Text = Replace(Trim(G8_Comentario.Text), vbLf, "", 1, , vbBinaryCompare)
        End If

        If InStr(Trim(G8_Comentario.Text), vbTab) <> 0 Then
            G8_Comentario.Text = Replace(Trim(G8_Comentario.Text), vbTab, " ", 1, , vbBinaryCompare)
        End If

        ' In FORMATO_EDITAR mode nothing is recorded; the panel only closes and sends.
        If iFormatoProcedencia <> FORMATO_EDITAR Then
            ResetAccion()

            'grabar la jugada

            sJugada.Hch = 6
            'ponemos los kms
            If iTipoCarrera = 2 Then
                sJugada.Vuelta = KmActual
                sJugada.C5 = NumParticipantes - KmActual
            Else
                If CodEstadoCarrera = 7 Then
                    sJugada.Vuelta = 9999
                    sJugada.C5 = 0
                Else
                    sJugada.Vuelta = KmActual
                End If

                sJugada.C5 = NKMs - KmActual
            End If


            sJugada.Coment = Trim(G8_Comentario.Text)
            ' Status 0 overrides Vuelta with -1 whatever the branch above set.
            If CodEstadoCarrera = 0 Then
                sJugada.Vuelta = -1
            End If
            ' Records the entry and then saves a copy, before the panel is hidden and the mode
            ' reset to 0.
            GrabarJugada()
            SalvarCopiaPartido()
        End If
        GroupBox8.Visible = False

        GroupBox1.Visible = True
        GroupBox2.Visible = True
        iFormatoProcedencia = 0
        EnviarCiclismo()

    End Sub

    Private Sub G8_Comentario_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles G8_Comentario.KeyPress
        ' Enter (13) and Tab (9) are swallowed by marking the key handled, so typed comments stay
        ' single-line. Pasted breaks are handled in G8_Aceptar_Click.
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Select Case KeyAscii
            Case 13
                KeyAscii = 0
            Case 9
                KeyAscii = 0
        End Select
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Closes the comment panel without recording and returns to mode 0.
    ''' </summary>
    Private Sub G8_Salir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles G8_Salir.Click
        GroupBox8.Visible = False

        GroupBox1.Visible = True
        GroupBox2.Visible = True
        iFormatoProcedencia = 0

    End Sub

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        If TipoEnvio = TIPO_REMOTO Then
            Exit Sub
        End If

        ' Interval is in milliseconds and integer division turns it into whole seconds. With
        ' Interval 2000 each tick adds 2, so the third tick takes the counter to 6 and the work
        ' runs.
        ContadorTiempoEnvioComentarios += (Timer1.Interval \ 1000)
        If ContadorTiempoEnvioComentarios > 5 Then
            ContadorTiempoEnvioComentarios = 0
            ' When connected, pulls comments from MySQL with
            ' IncluirComentariosCiclismoDeMySqlAPelicula. Otherwise it tries to reopen the
            ' connection, and the next pull waits for a later period.
            If bConexionMySql = True Then
                IncluirComentariosCiclismoDeMySqlAPelicula()
            Else
                bConexionMySql = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)
            End If
        End If

    End Sub


    Private Sub MnDirecto_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If bTransmisionOnLine = False Then
            MnOnline.Text = MensajesCiclismo(97)
            LabelDirecto.Text = MensajesMotor(72)
            bTransmisionOnLine = True

        Else
            MnOnline.Text = MensajesCiclismo(96)
            LabelDirecto.Text = MensajesMotor(73)
            bTransmisionOnLine = False

        End If

    End Sub

    Private Sub G2_Enviar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles G2_Enviar.Click
        EnviarCiclismo()
    End Sub

    ''' <summary>
    ''' Opens FrmNJugada modally; this form takes no result from it.
    ''' </summary>
    Private Sub MnEliminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnEliminar.Click
        Dim NewFrmNJug As FrmNJugada

        NewFrmNJug = New FrmNJugada
        NewFrmNJug.ShowDialog()
        NewFrmNJug = Nothing


    End Sub

    Private Sub MnIdiomasGeneran_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnIdiomasGeneran.Click
        Dim Frm As New FrmIdmNarracion
        Frm.ShowDialog()
    End Sub

    Private Sub KmFaltan_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles KmFaltan.ValueChanged
        ' Inverse of UpKmA_ValueChanged: the remainder sets the counter as limit minus remainder.
        ' Example: NKMs 150 and KmFaltan 40 give UpKmA and KmActual 110. Zero or less snaps the
        ' counter to the limit.
        If KmFaltan.Value <= 0 Then
            If iTipoCarrera = 2 Then
                UpKmA.Value = NumParticipantes
                KmActual = NumParticipantes
            Else
                UpKmA.Value = NKMs

                KmActual = NKMs
            End If
            KmFaltan.Value = 0
            Exit Sub
        End If

        Try
            If iTipoCarrera = 2 Then
                UpKmA.Value = NumParticipantes - KmFaltan.Value
                KmActual = NumParticipantes - KmFaltan.Value
            Else
                UpKmA.Value = NKMs - KmFaltan.Value
                KmActual = NKMs - KmFaltan.Value
            End If

        Catch ex As Exception
            If iTipoCarrera = 2 Then
                UpKmA.Value = NumParticipantes
                KmActual = NumParticipantes
            Else
                UpKmA.Value = NKMs
                KmActual = NKMs
            End If

        End Try


    End Sub

    ''' <summary>
    ''' Called by MdiChildActivate while a child form is active.
    ''' </summary>
    Sub ProhibirMenus()
        MnFuncion.Enabled = False
        MnDatosEtapa.Enabled = False
        MnSituacion.Enabled = False
        MnComentario.Enabled = False

        MnConfig.Enabled = False
        MnIntroducirClfs.Enabled = False

    End Sub

    ''' <summary>
    ''' MnSituacion is re-enabled only when iTipoCarrera is not 2, keeping the setup made in Paint.
    ''' </summary>
    Sub PermitirMenus()
        MnFuncion.Enabled = True
        MnDatosEtapa.Enabled = True
        If iTipoCarrera <> 2 Then
            MnSituacion.Enabled = True
        End If

        MnComentario.Enabled = True

        MnConfig.Enabled = True
        MnIntroducirClfs.Enabled = True
    End Sub


    ''' <summary>
    ''' Disables a narrower set than ProhibirMenus and leaves MnSituacion and MnConfig enabled.
    ''' </summary>
    Sub ProhibirMenusSituacion()
        MnFuncion.Enabled = False
        MnDatosEtapa.Enabled = False
        MnIntroducirClfs.Enabled = False
        MnComentario.Enabled = False


    End Sub


    Sub PermitirMenusSituacion()
        MnFuncion.Enabled = True
        MnDatosEtapa.Enabled = True
        MnIntroducirClfs.Enabled = True
        MnComentario.Enabled = True

    End Sub


    Private Sub MnSitio_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnSitio.Click

        ' Reopens FrmSelDir2 in FORMATO_SEL_URL_ENVIO mode for remote sending and FORMATO_ONLINE
        ' otherwise, then resets the mode to 0.
        If TipoEnvio = TIPO_REMOTO Then
            iFormatoProcedencia = FORMATO_SEL_URL_ENVIO
            Dim NewFrmDir2 As New FrmSelDir2
            NewFrmDir2.ShowDialog()
            NewFrmDir2 = Nothing

            iFormatoProcedencia = 0
        Else
            'Cargamos datos de Tiempo en formato standar
            iFormatoProcedencia = FORMATO_ONLINE
            Dim NewFrmDir2 As New FrmSelDir2
            NewFrmDir2.ShowDialog()
            NewFrmDir2 = Nothing

            iFormatoProcedencia = 0

        End If


    End Sub

    Private Sub MnIdm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnIdm.Click
        ' FrmTipoPartido is reused here in FORMATO_IDIOMA_DOC mode.
        iFormatoProcedencia = FORMATO_IDIOMA_DOC
        Dim NewFrmTipoPartido As New FrmTipoPartido
        NewFrmTipoPartido.ShowDialog()
        NewFrmTipoPartido = Nothing

    End Sub

    ''' <summary>
    ''' Toggles bTransmisionOnLine and swaps MnOnline and LabelDirecto to the matching texts.
    ''' </summary>
    Private Sub MnOnline_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnOnline.Click
        If bTransmisionOnLine = False Then
            MnOnline.Text = MensajesCiclismo(96)
            LabelDirecto.Text = MensajesMotor(73)
            bTransmisionOnLine = True
        Else
            MnOnline.Text = MensajesCiclismo(97)
            LabelDirecto.Text = MensajesMotor(72)
            bTransmisionOnLine = False
        End If
    End Sub

    ''' <summary>
    ''' Visible only for iTipoCarrera 2 with iTipoEquipo 0. Invalid input leaves NumParticipantes
    ''' unchanged. KmFaltan is refreshed and held at 0 when KmActual already exceeds the new count.
    ''' The value is not written to the table here.
    ''' </summary>
    Private Sub MnParContrareloj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnParContrareloj.Click
        Dim szBuff As String

        szBuff = InputBox(MensajesCiclismo(100), MensajesCiclismo(58))
        If IsNumeric(Trim(szBuff)) = False Then
            MsgBox(MensajesCiclismo(104), MsgBoxStyle.Critical, MensajesMotor(14))

        Else
            Try
                NumParticipantes = CShort(szBuff)
            Catch ex As Exception
                MsgBox(MensajesCiclismo(104), MsgBoxStyle.Critical, MensajesMotor(14))
            End Try
        End If
        TxtKms.Text = Trim(NumParticipantes)
        If NumParticipantes >= KmActual Then
            KmFaltan.Value = NumParticipantes - KmActual
        Else
            KmFaltan.Value = 0
        End If

    End Sub

    ''' <summary>
    ''' Same flow as MnAnadirSit_Click, but opens FrnCicGrupos in mode 304.
    ''' </summary>
    Private Sub MnCrearSit2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnCrearSit2.Click
        Dim c As Short
        Dim nKM As Integer
        Dim NewFrmCiclismoGrupos As FrnCicGrupos
        Dim szBackup As String
        Dim szout As String

        'Averiguamos la id de la última situación
        lIdSituacionAnterior = GetGetIDSituacionMasAltaValida()
        lIdSituacion = GetIDSituacion()

        Try
            szBackup = UpKmA.Value.ToString
            szout = InputBox(MensajesCiclismo(140), MensajesCiclismo(141), szBackup)

        Catch ex As Exception
            MsgBox(MensajesCiclismo(143), MsgBoxStyle.Critical, MensajesMotor(14))
            Exit Sub
        End Try
        If IsNumeric(szout) = False Then
            MsgBox(MensajesCiclismo(142), MsgBoxStyle.Critical, MensajesMotor(14))
            Exit Sub
        End If
        Try
            nKM = CInt(szout)
            UpKmA.Value = nKM
        Catch ex As Exception
            MsgBox(MensajesCiclismo(142), MsgBoxStyle.Critical, MensajesMotor(14))
            Exit Sub
        End Try

        iFormatoProcedencia = 304

        'Cerramos las que pudiera haber 
        For c = 0 To (Me.MdiChildren.Length - 1)
            MdiChildren(c).Close()
        Next

        NewFrmCiclismoGrupos = New FrnCicGrupos
        NewFrmCiclismoGrupos.MdiParent = Me
        NewFrmCiclismoGrupos.Top = 0
        NewFrmCiclismoGrupos.Left = 0
        NewFrmCiclismoGrupos.Show()
        NewFrmCiclismoGrupos = Nothing

    End Sub

    ''' <summary>
    ''' Recalculates leaders with InsertarLideres and confirms with a fixed Spanish message.
    ''' </summary>
    Private Sub MnRecLidees_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnRecLidees.Click
        InsertarLideres()
        MsgBox("Lideres de la clasificaciones actualizados.", MsgBoxStyle.Information, "Atención")
    End Sub

    Private Sub G7_CbSituacion_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    ''' <summary>
    ''' Opens FrmClfsEtapa as the only MDI child without changing iFormatoProcedencia.
    ''' </summary>
    Private Sub MnIntroducirClfs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnIntroducirClfs.Click
        Dim c As Short
        Dim NewFrmClfsEtapa As FrmClfsEtapa

        'Cerramos las que pudiera haber 
        For c = 0 To (Me.MdiChildren.Length - 1)
            MdiChildren(c).Close()
        Next


        NewFrmClfsEtapa = New FrmClfsEtapa

        NewFrmClfsEtapa.MdiParent = Me
        NewFrmClfsEtapa.Top = 0
        NewFrmClfsEtapa.Left = 0
        NewFrmClfsEtapa.Show()
        NewFrmClfsEtapa = Nothing


    End Sub

    Private Sub FrmCiclismo_MdiChildActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MdiChildActivate

        ' No active child means the last one closed: menus and panels return and the state is
        ' sent. Any active child hides the main panels and disables the menus.
        If IsNothing(ActiveMdiChild) = True Then
            PermitirMenus()
            GroupBox1.Visible = True
            GroupBox2.Visible = True
            GroupBox9.Visible = True
            EnviarCiclismo()
        Else
            ProhibirMenus()
            GroupBox1.Visible = False
            GroupBox2.Visible = False
            GroupBox9.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmTwitt modally.
    ''' </summary>
    Private Sub AñadirTwittToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AñadirTwittToolStripMenuItem.Click
        'abrimos formulario twit
        Dim NewFrmTwitt As FrmTwitt

        NewFrmTwitt = New FrmTwitt
        NewFrmTwitt.ShowDialog()
        NewFrmTwitt = Nothing

    End Sub

    ''' <summary>
    ''' Opens FrmRecuperarCopia modally.
    ''' </summary>
    Private Sub RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RecuperarCopiaAntiguaDeEsteEventoToolStripMenuItem.Click
        Dim NewFrmRecuperar As FrmRecuperarCopia

        NewFrmRecuperar = New FrmRecuperarCopia
        NewFrmRecuperar.ShowDialog()
        NewFrmRecuperar = Nothing

    End Sub

    Private Sub CambiarNombreEtapaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CambiarNombreEtapaToolStripMenuItem.Click
        Dim szNombre As String
        Dim NRet As Integer

        ' The name comes from CargarNombreEtapaCalendario for CodigoCompeticion and Jornada. As
        ' with HRI, this text column is written with final argument 1, while the numeric columns
        ' here use 2. A copy is saved afterwards.
        szNombre = CargarNombreEtapaCalendario(CodigoCompeticion, Jornada)
        'Actualizamos el nombre de la carrera
        NRet = SetColInTabla("DatosGenerales", "NombreCarrera", "Jornada", Jornada, szNombre, 1)
        SalvarCopiaPartido()
        MsgBox(MensajesCiclismo(187) & szNombre)


    End Sub


End Class

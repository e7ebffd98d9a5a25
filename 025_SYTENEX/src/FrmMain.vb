' Main MDI window that hosts every tool screen and runs the program's one-time start-up. Load
' positions the window and builds the date string. The first Paint (or Shown, which calls Paint)
' then reads the machine, user and command-line settings, chooses the working mode and the menus
' to show, opens the MySQL connection, and sets the base drive and log path. Nearly every menu
' handler closes the open MDI children and opens one child form, often after setting the shared
' iFormatoProcedencia that the new form reads. Closing the window closes bdMySQL.
Imports OE_DLL_XML_TOOLS

Public Class FrmMain
    ''' <summary>
    ''' Guards the start-up block in FrmMain_Paint. Load sets it to False and the first Paint sets
    ''' it to True, so the block runs once even though Paint fires on every repaint and Shown also
    ''' calls it.
    ''' </summary>
    Dim bActivated As Boolean

    Private Sub FrmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Any exception while closing is swallowed, so the window still closes if, for example,
        ' bdMySQL was never opened.
        Try
            bdMySQL.Close()
            bdP = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' The window is centred horizontally and pinned to the top. The Double result of the
        ' division is rounded when assigned, e.g. a working area of 1366 and a width of 1001 give
        ' 182.5, which becomes 182 (round to even).
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2

        ' Builds sFechaHoy as eight digits: a zero-padded four-digit year, then two-digit month
        ' and day. Load runs before Shown and Paint, so the value is ready when the start-up block
        ' puts it into UsrModif.
        sFechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        sFechaHoy = sFechaHoy + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        sFechaHoy = sFechaHoy + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        bActivated = False
    End Sub

    ''' <summary>
    ''' Under Mono an MDI parent gets no Paint (its MdiClient covers the whole client area): the start-up block
    ''' runs from here then; bActivated keeps it to one run when Paint does come.
    ''' </summary>
    Private Sub FrmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        FrmMain_Paint(sender, Nothing)
    End Sub

    Private Sub MnPalJugadores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnPalJugadores.Click
        Dim NewFrmPal As FrmPal
        Dim i As Int16

        ' Same pattern as most handlers below: the existing MDI children are closed before the new
        ' child is created, so one tool screen is normally shown at a time.
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        NewFrmPal = New FrmPal
        NewFrmPal.MdiParent = Me
        NewFrmPal.Top = 0
        NewFrmPal.Left = 0
        NewFrmPal.Show()
        NewFrmPal = Nothing
    End Sub

    Private Sub MnTrayectoria_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnTrayectoria.Click
        Dim NewFrmHis As FrmHis
        Dim i As Int16
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        NewFrmHis = New FrmHis
        NewFrmHis.MdiParent = Me
        NewFrmHis.Show()
        NewFrmHis = Nothing
    End Sub

    Private Sub MnPalEquipos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnPalEquipos.Click
    End Sub

    Private Sub MnTitulos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnTitulos.Click
        Dim NewFrmTitulos As FrmTitulos
        Dim i As Int16
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        NewFrmTitulos = New FrmTitulos
        NewFrmTitulos.MdiParent = Me
        NewFrmTitulos.Show()
        NewFrmTitulos = Nothing
    End Sub

    Private Sub PalmarésPorEquiposToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PalmarésPorEquiposToolStripMenuItem.Click
        Dim NewFrmEq As FrmPalEquipos
        Dim i As Int16
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        NewFrmEq = New FrmPalEquipos
        NewFrmEq.MdiParent = Me
        NewFrmEq.Show()
        NewFrmEq = Nothing
    End Sub

    Private Sub PalmarésPotTítulosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PalmarésPotTítulosToolStripMenuItem.Click
        Dim NewFrmTitulos As FrmPalTitulos
        Dim i As Int16
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        NewFrmTitulos = New FrmPalTitulos
        NewFrmTitulos.MdiParent = Me
        NewFrmTitulos.Show()
        NewFrmTitulos = Nothing
    End Sub

    Private Sub AñadirPartidosSeleccionToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AñadirPartidosSeleccionToolStripMenuItem1.Click
        Dim NewFormCand As FrmPartidosSeleccion
        Dim i As Int16

        ' The warning is only informational. After it is dismissed the form still opens.
        MsgBox("ESTA OPCION YA NO DEBERIA USARSE, SOLO APARA CORREGIR. TIENES QUE HACERLO POR 'ACTUALIZAR ESTADISTICAS-->ESTADISTICAS DE COMPETICIONES DE SELECCIONES NACIONALES'", MsgBoxStyle.Critical, "Atención")

        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        NewFormCand = New FrmPartidosSeleccion
        NewFormCand.MdiParent = Me
        NewFormCand.Top = 0
        NewFormCand.Left = 0
        NewFormCand.Show()
        NewFormCand = Nothing
    End Sub

    Private Sub DatosJugadorSeleccion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatosJugadorSeleccion.Click
        Dim NewFormEst As FrmJugadorSeleccion
        Dim i As Int16
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        NewFormEst = New FrmJugadorSeleccion
        NewFormEst.MdiParent = Me
        NewFormEst.Top = 0
        NewFormEst.Left = 0
        NewFormEst.Show()
        NewFormEst = Nothing
    End Sub

    Private Sub GenerarXMLsWelrodorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GenerarXMLsWelrodorToolStripMenuItem.Click
        Dim NewFormEst As FrmXmpWelrodor
        Dim i As Int16
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        ' iFormatoProcedencia is set before the form is created. The entries for 1002 to 1007 all
        ' open FrmXmpWelrodor and differ only in this value.
        iFormatoProcedencia = 1002
        NewFormEst = New FrmXmpWelrodor
        NewFormEst.MdiParent = Me
        NewFormEst.Top = 0
        NewFormEst.Left = 0
        NewFormEst.Show()
        NewFormEst = Nothing
    End Sub

    Private Sub MnLstJug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnLstJug.Click
        Dim NewFormEst As FrmXmpWelrodor
        Dim i As Int16
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        ' Opens the same form as the 1002 entry; only the value left in iFormatoProcedencia
        ' differs.
        iFormatoProcedencia = 1003
        NewFormEst = New FrmXmpWelrodor
        NewFormEst.MdiParent = Me
        NewFormEst.Top = 0
        NewFormEst.Left = 0
        NewFormEst.Show()
        NewFormEst = Nothing
    End Sub

    Private Sub MnLstF1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnLstF1.Click
        Dim NewFormEst As FrmXmpWelrodor
        Dim i As Int16
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        iFormatoProcedencia = 1004
        NewFormEst = New FrmXmpWelrodor
        NewFormEst.MdiParent = Me
        NewFormEst.Top = 0
        NewFormEst.Left = 0
        NewFormEst.Show()
        NewFormEst = Nothing
    End Sub

    Private Sub UnaListaDeJugadoresMarcaWelrodorLioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnaListaDeJugadoresMarcaWelrodorLioToolStripMenuItem.Click
        Dim NewFormEst As FrmXmpWelrodor
        Dim i As Int16
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        iFormatoProcedencia = 1005
        NewFormEst = New FrmXmpWelrodor
        NewFormEst.MdiParent = Me
        NewFormEst.Top = 0
        NewFormEst.Left = 0
        NewFormEst.Show()
        NewFormEst = Nothing
    End Sub

    Private Sub EstadistciasAuntomaticasToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EstadistciasAuntomaticasToolStripMenuItem.Click

        Dim result As MsgBoxResult = MsgBox("Este proceso es largo actualiza las estadisticas de todas las competiciones. ¿Quieres continuar?", MsgBoxStyle.YesNo, "atención")
        ' Only a No answer cancels; any other result runs the update.
        If result = vbNo Then
            Exit Sub
        Else


            Me.Cursor = Cursors.WaitCursor
            Label2.Visible = True
            Label2.Text = "Actualizando estadisticas... "

            ' The update runs synchronously on the UI thread with the shared bdMySQL connection.
            ' The wait cursor and label are reset only after it returns, followed by the
            ' completion message.
            ActualizarEstadisticasCompeticionesUltimaTemporada(bdMySQL)
            Label2.Visible = False
            Me.Cursor = Cursors.Default
            MsgBox("Proceso de actualización de las estadisticas en Palmares_Jugadores finalizado.", MsgBoxStyle.Exclamation, "Atención")
        End If
    End Sub

    Private Sub EstadisticasManualesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EstadisticasManualesToolStripMenuItem.Click
        Dim NewFormEst As FrmEstEquipos
        Dim i As Int16
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        NewFormEst = New FrmEstEquipos
        NewFormEst.MdiParent = Me
        NewFormEst.Show()
        NewFormEst = Nothing
    End Sub

    Private Sub AñadirPartidosSelecciónAutomaticamentenoComprobaciónToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AñadirPartidosSelecciónAutomaticamentenoComprobaciónToolStripMenuItem.Click
        Dim NewFormCand As FrmCargarPartidos
        Dim i As Int16

        ' As with the other correction entry, the warning does not block: FrmCargarPartidos opens
        ' once it is closed.
        MsgBox("ESTA OPCION YA NO DEBERIA USARSE, SOLO APARA CORREGIR. TIENES QUE HACERLO POR 'ACTUALIZAR ESTADISTICAS-->ESTADISTICAS DE COMPETICIONES DE SELECCIONES NACIONALES'", MsgBoxStyle.Critical, "Atención")

        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        NewFormCand = New FrmCargarPartidos
        NewFormCand.MdiParent = Me
        NewFormCand.Top = 0
        NewFormCand.Left = 0
        NewFormCand.Show()
        NewFormCand = Nothing
    End Sub

    Private Sub EstadisticasDeCopeticionesDeSeleccionesNacionalesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EstadisticasDeCopeticionesDeSeleccionesNacionalesToolStripMenuItem.Click

        Dim result As MsgBoxResult = MsgBox("Este proceso es largo actualiza las estadisticas de todas las competiciones de selecciones. ¿Quieres continuar?", MsgBoxStyle.YesNo, "atención")
        If result = vbNo Then
            Exit Sub
        Else


            Me.Cursor = Cursors.WaitCursor
            Label2.Visible = True
            Label2.Text = "Actualizando estadisticas... "
            ' The match load runs first, then the statistics update on bdMySQL, both inside one
            ' confirmation. The cursor, label and final message wrap both steps.
            CargarPartidosSeleccionesAutomaticamente()
            ActualizarEstadisticasCompeticionesSeleccion(bdMySQL)
            Label2.Visible = False
            Me.Cursor = Cursors.Default
            MsgBox("Proceso de actualización de las estadisticas en Palmares_Jugadores finalizado.", MsgBoxStyle.Exclamation, "Atención")
        End If
    End Sub

    Private Sub PruebasToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        GSM_CargarTrayectorisCompeticion(10003)
    End Sub

    Private Sub ActualizarTrayectoriaChileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActualizarTrayectoriaChileToolStripMenuItem.Click
        Dim NewFormEst As FrmXmpWelrodor
        Dim i As Int16
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        iFormatoProcedencia = 1006
        NewFormEst = New FrmXmpWelrodor
        NewFormEst.MdiParent = Me
        NewFormEst.Top = 0
        NewFormEst.Left = 0
        NewFormEst.Show()
        NewFormEst = Nothing
    End Sub

    Private Sub ActualizarTrayectoriaDesdeGSMSeleccionandoEquiposToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActualizarTrayectoriaDesdeGSMSeleccionandoEquiposToolStripMenuItem.Click
        Dim NewFormEst As FrmXmpWelrodor
        Dim i As Int16
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        iFormatoProcedencia = 1007
        NewFormEst = New FrmXmpWelrodor
        NewFormEst.MdiParent = Me
        NewFormEst.Top = 0
        NewFormEst.Left = 0
        NewFormEst.Show()
        NewFormEst = Nothing
    End Sub

    Private Sub ConsultaPalmaresJugadoresDeUnEquipoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConsultaPalmaresJugadoresDeUnEquipoToolStripMenuItem.Click
        Dim NewFormEst As FrmPalJugadorInd
        Dim i As Int16
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        ' FrmPalJugadorInd gets its own value, 1010, in iFormatoProcedencia before it is
        ' constructed.
        iFormatoProcedencia = 1010
        NewFormEst = New FrmPalJugadorInd
        NewFormEst.MdiParent = Me
        NewFormEst.Top = 0
        NewFormEst.Left = 0
        NewFormEst.Show()
        NewFormEst = Nothing
    End Sub

    Private Sub MnEqSinEntrenador_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnEqSinEntrenador.Click
        Dim NewFormEst As FrmUtils
        Dim i As Int16
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        ' FrmUtils serves several menu entries (2200 to 2206 below). The value stored here, before
        ' construction, is the only thing that tells the new instance which one was chosen.
        iFormatoProcedencia = 2200
        NewFormEst = New FrmUtils
        NewFormEst.MdiParent = Me
        NewFormEst.Top = 0
        NewFormEst.Left = 0
        NewFormEst.Show()
        NewFormEst = Nothing
    End Sub

    Private Sub EquiposSinPresidenteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EquiposSinPresidenteToolStripMenuItem.Click
        Dim NewFormEst As FrmUtils
        Dim i As Int16
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        iFormatoProcedencia = 2201
        NewFormEst = New FrmUtils
        NewFormEst.MdiParent = Me
        NewFormEst.Top = 0
        NewFormEst.Left = 0
        NewFormEst.Show()
        NewFormEst = Nothing
    End Sub

    Private Sub AñadirClientesCompeticionesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AñadirClientesCompeticionesToolStripMenuItem.Click
        Dim NewFormEst As FrmListas
        Dim i As Int16
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        ' FrmListas is opened with iFormatoProcedencia set to 2201, the same value the "equipos
        ' sin presidente" entry gives FrmUtils.
        iFormatoProcedencia = 2201
        NewFormEst = New FrmListas
        NewFormEst.MdiParent = Me
        NewFormEst.Top = 0
        NewFormEst.Left = 0
        NewFormEst.Show()
        NewFormEst = Nothing
    End Sub

    Private Sub EquiposCompeticiónToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EquiposCompeticiónToolStripMenuItem.Click
        Dim NewFormEst As FrmUtils
        Dim i As Int16
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        iFormatoProcedencia = 2203
        NewFormEst = New FrmUtils
        NewFormEst.MdiParent = Me
        NewFormEst.Top = 0
        NewFormEst.Left = 0
        NewFormEst.Show()
        NewFormEst = Nothing
    End Sub

   
    Private Sub JugadoresSinTrayectoriaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JugadoresSinTrayectoriaToolStripMenuItem.Click
        Dim NewFormEst As FrmUtils
        Dim i As Int16
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        iFormatoProcedencia = 2202
        NewFormEst = New FrmUtils
        NewFormEst.MdiParent = Me
        NewFormEst.Top = 0
        NewFormEst.Left = 0
        NewFormEst.Show()
        NewFormEst = Nothing
    End Sub
  
    Private Sub MasMenosJugadoresPorEquipoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MasMenosJugadoresPorEquipoToolStripMenuItem.Click
        Dim NewFormEst As FrmUtils
        Dim i As Int16
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        iFormatoProcedencia = 2204
        NewFormEst = New FrmUtils
        NewFormEst.MdiParent = Me
        NewFormEst.Top = 0
        NewFormEst.Left = 0
        NewFormEst.Show()
        NewFormEst = Nothing
    End Sub

    Private Sub InternacionalidadesJugadoresToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InternacionalidadesJugadoresToolStripMenuItem.Click
        Dim NewFormEst As FrmUtils
        Dim i As Int16
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        iFormatoProcedencia = 2205
        NewFormEst = New FrmUtils
        NewFormEst.MdiParent = Me
        NewFormEst.Top = 0
        NewFormEst.Left = 0
        NewFormEst.Show()
        NewFormEst = Nothing
    End Sub

   
    Private Sub ActualizarInternacionalidadesDesdeF40ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActualizarInternacionalidadesDesdeF40ToolStripMenuItem.Click
        Dim result As MsgBoxResult = MsgBox("Antes de relaizar este proceso asegurate de que has ejecutado la opción 'Actualizar Estadisticas --> Actualizar Estadisticas de competiciones de selecciones nacionales' de este programa. ¿Quieres continuar?", MsgBoxStyle.YesNo, "atención")
        ' The confirmation comes before any child is closed, so a No answer leaves the current
        ' screens open.
        If result = vbNo Then
            Exit Sub
        End If

        Dim NewFormEst As FrmUtils
        Dim i As Int16
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        iFormatoProcedencia = 2206
        NewFormEst = New FrmUtils
        NewFormEst.MdiParent = Me
        NewFormEst.Top = 0
        NewFormEst.Left = 0
        NewFormEst.Show()
        NewFormEst = Nothing
    End Sub

    Private Sub FrmMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' The first call, from Paint or from Shown, sets the flag; every later repaint returns
        ' here at once.
        If bActivated Then Exit Sub
        bActivated = True

        Dim NewFormModo As FrmModo
        Dim sModoTrabajo As String
        Dim sOpcionDePrograma As String

        'Cojemos los parametros de entrada
        Maquina = Leer_Nombre_Maquina()
        ' Defaults that the command line can override: working mode 1 and the user level from
        ' Get_Nivel_Usuario.
        iModoTrabajo = 1
        Usuario_Win = Leer_Nombre_Usuario()
        Nivel_Usuario = Get_Nivel_Usuario()

        'Recogemos la linea de comandos
        LineaComandos = Command()

        'Nombre de la Máquina
        Maquina = Leer_Nombre_Maquina()

        Dim arg() As String
        Dim Auxi() As String
        Dim i As Integer

        ' The command line is a list of KEY=value pairs joined by "&", e.g.
        ' "SERVIDOR=x&MODOTRABAJO=2&NIVELUSER=99" gives three pairs. Keys are upper-cased before
        ' matching, so case does not matter; values are trimmed; unknown keys are ignored.
        If Trim(LineaComandos) <> "" Then
            arg = Split(LineaComandos, "&")
            For i = 0 To UBound(arg)
                ' Only the text between the first and second "=" is used, so a value that contains
                ' "=" is cut at it.
                Auxi = Split(arg(i), "=")
                Select Case UCase(Auxi(0))
                    Case "SERVIDOR"
                        Unidad_Servidor = Trim(Auxi(1))
                    Case "MODOTRABAJO"
                        ' MODOTRABAJO and NIVELUSER text is converted implicitly to the numeric
                        ' globals.
                        iModoTrabajo = Trim(Auxi(1))
                    Case "IDUSER"
                        Nid_Usuario = Trim(Auxi(1))
                    Case "NIVELUSER"
                        Nivel_Usuario = Trim(Auxi(1))
                    Case "OPCION"
                        sOpcionDePrograma = Trim(Auxi(1))
                End Select
            Next
        End If

        EstadistciasAuntomaticasToolStripMenuItem.Visible = True
        EstadisticasDeCopeticionesDeSeleccionesNacionalesToolStripMenuItem.Visible = True

        ' Level 99 keeps the mode from the command line (default 1), enables the titles menu,
        ' hides the automatic career menu and shows FrmModo modally. Start-up waits there until
        ' that dialog closes.
        If Nivel_Usuario = 99 Then
            MnPalAutTC.Visible = True
            MnTitulos.Enabled = True
            MnTrayectoriaAuto.Enabled = False
            MnTrayectoriaAuto.Visible = False

            NewFormModo = New FrmModo
            NewFormModo.ShowDialog()
            NewFormModo = Nothing
        Else
            ' Any other level is forced into mode 2 whatever MODOTRABAJO said, and the titles menu
            ' is disabled.
            iModoTrabajo = 2

            MnPalAutTC.Visible = True
            MnTitulos.Enabled = False
        End If

        ' Stamp made of the date, machine name and trimmed user id joined by "-", e.g.
        ' "<date>-PC01-15"; it depends on Load having filled sFechaHoy.
        UsrModif = sFechaHoy + "-" + Maquina + "-" + Trim(Nid_Usuario)


        'Abrimos Bases de Datos
        Try
            bdADO = New ADOconnection
            bdMySQL = bdADO.OpenDatabase("", "", "rallalin_allsports", 4)
        Catch ex As Exception
            ' The mode label only builds the error text: mode 2 shows "Servidor", any other value
            ' shows "Local".
            If iModoTrabajo = 2 Then
                sModoTrabajo = "Servidor"
            Else
                sModoTrabajo = "Local"
            End If

            ' Without the database the program cannot continue: after the message, End stops the
            ' whole process at once.
            MsgBox("No se puede abrir rallalin_allsports," & " " & " Modo Trabajo:" & sModoTrabajo & ". " & Err.Description)
            End
        End Try
        ' In mode 2 the base drive is read through the connection just opened, which is why this
        ' step follows the open. Other modes use the local "c:" drive.
        If iModoTrabajo = 2 Then
            DiscoBase = Sacar_Unidad_Servidor(bdMySQL)
        Else
            DiscoBase = "c:"
        End If
       

        ' Unidad_Servidor is overwritten with DiscoBase here, so a SERVIDOR value from the command
        ' line does not survive start-up.
        Unidad_Servidor = DiscoBase 'Confunde porque debe ser Disco Base
        ' The log path is rooted at DiscoBase, for example "c:\Drasara\log\oe_Palmares.log" in
        ' local mode.
        FicheroLogGeneral = DiscoBase & "\Drasara\log\oe_Palmares.log"


        ' The configuration reads run last, once the connection, DiscoBase and the log path are
        ' all set.
        OMO_Sacar_Configuracion()
        Correo_Leer_Configuracion()

    End Sub

 
End Class

''' <summary>
''' aplicacion encargada de envio de archivos a clientes
''' </summary>
Public Class FrmMain

    ''' <summary>
    ''' Guards the one-time startup in FrmMain_Activated: Activated fires every time the form
    ''' regains focus, so the field is cleared in FrmMain_Load and set on the first activation, and
    ''' later activations skip all setup.
    ''' </summary>
    Dim bActivate As Boolean

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Startup happens here rather than in Load so the main window is already visible when dialogs,
    ''' message boxes or MDI children appear. It reads the command line, resolves the work and run
    ''' modes, opens the MySQL database (ending the process if that fails), derives the working
    ''' folders, purges old files, and then opens either client selection (interactive) or the
    ''' transmission window (unattended).
    ''' </summary>
    Private Sub FrmMain_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        Dim frmM As FrmModo
        Dim frmSeClientes As FrmSelClientes
        Dim i As Short
        Dim sDescripcionModotrabajo As String
        Dim sOpcion As String
        Dim vComandos() As String
        Dim vComandosPartido() As String

        Dim frmT As FrmTransmitir
        Dim iFin As Short
        Dim sLetraTitulo As String

        If bActivate = False Then
            bActivate = True

            ' This entry goes to the log path set in FrmMain_Load, under the default c: disk,
            ' because the per-day path under DiscoBase is only built further down.
            WriteLog(FicheroLog, "Entro en el evento Activated", 1)

            Maquina = Leer_Nombre_Maquina()
            iModoTrabajo = 1
            Usuario_Win = Leer_Nombre_Usuario()
            Nid_Usuario = CStr(99)

            Nivel_Usuario = Get_Nivel_Usuario()

            LineaComandos = Command()

            ' The command line is a list of KEY=value pairs joined by "&", such as
            ' "MODOEJECUCION=1&IDUSER=7". Keys are matched after UCase, so case does not matter,
            ' and unknown keys are ignored. For that example iModoEjecucion becomes 1 and
            ' Nid_Usuario becomes "7".
            If Trim(LineaComandos) <> "" Then

                vComandos = Split(LineaComandos, "&")

                For i = 0 To UBound(vComandos)

                    vComandosPartido = Split(vComandos(i), "=")
                    Select Case UCase(vComandosPartido(0))

                        Case "SERVIDOR"

                            Unidad_Servidor = Trim(vComandosPartido(1))

                        Case "MODOTRABAJO"
                            iModoTrabajo = Trim(vComandosPartido(1))

                        Case "IDUSER"
                            Nid_Usuario = Trim(vComandosPartido(1))

                        Case "NIVELUSER"
                            Nivel_Usuario = Trim(vComandosPartido(1))

                        Case "OPCION"
                            sOpcion = Trim(vComandosPartido(1))

                        Case "MODOEJECUCION"
                            ' Any nonzero value selects the unattended path below. FrmMain_Load
                            ' resets iModoEjecucion to 0, which is the interactive run.
                            iModoEjecucion = CShort(Trim(vComandosPartido(1)))
                        Case "DISCOCONFIGURACION"
                            DiscoConfiguracion = Trim(vComandosPartido(1))
                    End Select
                Next i
            End If

            ' Only an interactive run with Nivel_Usuario 99 gets the modal FrmModo dialog. Every
            ' other case forces iModoTrabajo to 2, which the error text below reports as
            ' "Servidor", while any other value reports as "Local".
            If iModoEjecucion = 0 Then
                If Nivel_Usuario = 99 Then
                    frmM = New FrmModo()
                    frmM.ShowDialog()
                    frmM = Nothing
                Else
                    iModoTrabajo = 2
                End If
            Else
                iModoTrabajo = 2
            End If

            ' Builds a composite stamp from today's date, the machine name and the user id, for
            ' example "<yyyyMMdd>-PC01-99" when no IDUSER is given.
            UsrModif = sFechaHoy & "-" & Maquina & "-" & Trim(Nid_Usuario)

            Correo_Leer_Configuracion(3)

            'Abrimos la base de datos de Elvitra
            AbrirBaseMySql()
            ' Without a database the program cannot continue. An interactive run shows a message
            ' box, an unattended run sends a notice mail instead, and End then terminates the
            ' process in both cases.
            If bConexionMySql = False Then
                If iModoTrabajo = 2 Then
                    sDescripcionModotrabajo = "Servidor"
                Else
                    sDescripcionModotrabajo = "Local"
                End If

                If iModoEjecucion = 0 Then
                    MsgBox("No se puede abrir optaesp_allsports,  Modo Trabajo:" & sDescripcionModotrabajo & ". " & Err.Description)
                Else
                    Enviarcorreo("", "avisos@transmisor.example", "Selvanix, modo desatendido", "No se ha podido abrir la base de Elvitra, y no se puede arrancar en modo desatendido")
                End If

                End
            End If

            ' This database lookup replaces any SERVIDOR value taken from the command line. All
            ' the working folders are built under DiscoBase, so a disk of "d:" gives a
            ' DirectorioTransmitir of "d:\Drasara\Transmitir\".
            Unidad_Servidor = Sacar_Unidad_Servidor(bdMySQL)
            DiscoBase = Sacar_Disco_Trabajo(bdMySQL, Maquina)
            DirectorioTransmitir = DiscoBase & "\Drasara\Transmitir\"
            MaquinaDondeCogerArchivos = DiscoBase
            DirectorioOnLineElvitra = MaquinaDondeCogerArchivos & "\Drasara\Elvitra\Online\"
            DirectorioOnLineGs = MaquinaDondeCogerArchivos & "\Drasara\Online\"
            DirectorioOnLineDescriptores = MaquinaDondeCogerArchivos & "\Drasara\Transmitir\Desc\"
            NumMaxReintentos = 10

            ' The wait cursor and message stay up through the transmit-folder purge, the log purge
            ' and the result-table cleanup, and are reset only after all three have finished.
            LbMsg.Text = "Espere por favor, eliminando archivos antiguos..."
            LbMsg.Visible = True
            Cursor = Cursors.WaitCursor
            ' Eliminar los archivos que hay en miTransmitir
            BorrarRecorriendoDirectorios(DiscoBase & "\Drasara\Transmitir\", 0)

            ' Eliminar archivos antiguos de log
            BorrarRecorriendoDirectorios(DiscoBase & "\Drasara\Log\", 15)


            ' Limpiar la tabla trasmisor de registros antiguos
            BorarResultados(15)
            LbMsg.Visible = False
            Cursor = Cursors.Default

            ' Crear todos los directorios necesarios 
            CrearDirectoriosNecesarios(DiscoBase, "\Drasara\Transmitir\")

            ' The day's log folder must exist before FicheroLog points into it, so that later
            ' WriteLog calls write to DiscoBase\Drasara\Log\<date>\SelvaNix.log.
            FicheroLog = "\Drasara\Log\" & sFechaHoy
            CrearDirectoriosNecesarios(DiscoBase, "\Drasara\Log\" & sFechaHoy)
            FicheroLog = DiscoBase & "\Drasara\Log\" & sFechaHoy & "\SelvaNix.log"

            idMaquina = GetIdMaquinaMySql(bdMySQL, Maquina)

            ' All menus are disabled while the startup window is open. In an unattended run the
            ' branch below re-enables only the stop and exit options.
            ComenzarToolStripMenuItem.Enabled = False
            MnConfiguracion.Enabled = False
            MnSelClientes.Enabled = False
            MnPararSalir.Enabled = False
            PararLasTransmisionesToolStripMenuItem.Enabled = False

            'Antes de Crear el MDI cerramos las ventanas hijas existente
            For i = 0 To MdiChildren.Length - 1
                MdiChildren(i).Close()
            Next

            ' An interactive run opens client selection in e-mail mode, because
            ' iFormatoProcedencia is set before the form is created. An unattended run skips
            ' selection, fixes the notice recipient list and starts FrmTransmitir at once.
            If iModoEjecucion = 0 Then
                ' Activa la forma de seleccion de cliente
                iFormatoProcedencia = FORMATO_SEL_CORREOS
                frmSeClientes = New FrmSelClientes()
                frmSeClientes.MdiParent = Me
                frmSeClientes.Top = 0
                frmSeClientes.Left = 0
                frmSeClientes.Show()
                frmSeClientes = Nothing
            Else
                ListaDireccionesCorreo = "avisos@transmisor.example"

                'Antes de Crear el MDI cerramos las ventanas hijas existente
                For i = 0 To MdiChildren.Length - 1
                    MdiChildren(i).Close()
                Next

                frmT = New FrmTransmitir()
                frmT.MdiParent = Me
                frmT.Top = 0
                frmT.Left = 0
                frmT.Show()
                frmT = Nothing

                ComenzarToolStripMenuItem.Enabled = False
                MnSelClientes.Enabled = False
                MnPararSalir.Enabled = True
                PararLasTransmisionesToolStripMenuItem.Enabled = True
                SeleccionarEMailsToolStripMenuItem.Enabled = False
                MnConfiguracion.Enabled = False

            End If
            WriteLog(FicheroLog, "FrmMain, Entro en el evento Activated", 1)
        End If

    End Sub

    ''' <summary>
    ''' Closing the window warns when clients still have pending files, but it does not cancel the
    ''' close. It then closes both MySQL connections and ends the process.
    ''' </summary>
    Private Sub FrmMain_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim i As Short

        If NumeroClientesConArchivosPendientes > 0 Then
            MsgBox("Hay clientes archivos pendientes de transmitirse a clientes." _
                      & " No es la forma adecuada de salir del programa" _
                      & " adecuada es Parar Transmisiones y despue salir." _
                      & "  Se van a interrumpir las transmisiones pendientes.", MsgBoxStyle.Critical, "Atención")

            WriteLog(FicheroLog, "FrmMain - Cerrando, El usuario ha dado orden de terminar las transmisiones y cerrar el progrma", 0)
        End If


        ' Cerramos todas las conexiones
        Try
            ' Each connection is closed in its own Try, so a failure on the first one still lets
            ' the second one close.
            bdMySQL.Close()
            bdADO = Nothing
        Catch ex As Exception
        End Try

        Try
            bdMySQLTH.Close()
            bdADOTH = Nothing
        Catch ex As Exception

        End Try

        ' End the whole thing 
        End
    End Sub


    ''' <summary>
    ''' Load runs before the first Activated, so these defaults (run mode 0, c: disks, both
    ''' connection flags false) are the values that the command line and the database may later
    ''' override.
    ''' </summary>
    Private Sub FrmMain_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.Top = 0
        ' Centres the form horizontally on the primary screen's working area. A width of 1920 with
        ' a form 800 wide gives Left = 560.
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2
        bActivate = False
        iModoEjecucion = 0
        TraceLevel = 0

        MnConfiguracion.Enabled = True
        MnSelClientes.Enabled = True
        MnPararSalir.Enabled = True
        DiscoBase = "c:"
        DiscoConfiguracion = "c:"

        'Devuelve El disco base, el disco donde se pueden encontrar /Drasara
        sFechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        sFechaHoy += String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        sFechaHoy += String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        ListaClientesSeleccionados = ""
        bConexionMySqlTH = False
        bConexionMySql = False
        LbMsg.Visible = False
        FicheroLog = DiscoBase & "\Drasara\Log\" & sFechaHoy & "\SelvaNix.log"
    End Sub

    ''' <summary>
    ''' Replaces any open child with the transmission window. The menus are then left so that only
    ''' stopping and exiting are possible while it runs.
    ''' </summary>
    Private Sub ComenzarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ComenzarToolStripMenuItem.Click
        Dim i As Short
        Dim frmT As FrmTransmitir

        'Antes de Crear el MDI cerramos las ventanas hijas existente
        For i = 0 To MdiChildren.Length - 1
            MdiChildren(i).Close()
        Next

        frmT = New FrmTransmitir()
        frmT.MdiParent = Me
        frmT.Top = 0
        frmT.Left = 0
        frmT.Show()
        frmT = Nothing

        ComenzarToolStripMenuItem.Enabled = False
        MnSelClientes.Enabled = False
        MnPararSalir.Enabled = True
        PararLasTransmisionesToolStripMenuItem.Enabled = True
        SeleccionarEMailsToolStripMenuItem.Enabled = False
        MnConfiguracion.Enabled = False
    End Sub

    ''' <summary>
    ''' Does the same connection cleanup as FrmMain_FormClosing, but without the pending-client
    ''' warning, and then ends the process.
    ''' </summary>
    Private Sub SalirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SalirToolStripMenuItem.Click

        WriteLog(FicheroLog, "FrmMain - Menu salir. El usuario ha dado orden de terminar las transmisiones y cerrar el progrma", 0)

        Try
            bdMySQL.Close()
            bdADO = Nothing
        Catch ex As Exception
        End Try

        Try
            bdMySQLTH.Close()
            bdADOTH = Nothing
        Catch ex As Exception

        End Try

        ' End the whole thing 
        End
    End Sub

    ''' <summary>
    ''' The menu item is disabled first so the stop request cannot be issued twice.
    ''' </summary>
    Private Sub PararLasTransmisionesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PararLasTransmisionesToolStripMenuItem.Click
        Dim i As Short

        WriteLog(FicheroLog, "Parar las transmisionesn - Menu parar.El usuario ha dado orden de parar todoas las transmisiones", 0)

        ' Aqui se debera parar las transmisiones para que se quede esperando
        PararLasTransmisionesToolStripMenuItem.Enabled = False

        ' Walks every client slot up to NumeroMaximoClientes. A slot with idCliente > 0 is treated
        ' as in use and its thread is told to stop, while empty slots are skipped.
        For i = 0 To Mdl_Globales.NumeroMaximoClientes - 1
            If arrClientes(i).idCliente > 0 Then
                arrClientes(i).Thread.Stopt()
            End If
        Next

        ' The global flag is set after every thread has been told to stop.
        bPararTransmisiones = True
    End Sub

    ''' <summary>
    ''' FORMATO_SEL_CLIENTES must be assigned before FrmSelClientes is created, so that the form
    ''' opens in client-selection rather than e-mail mode.
    ''' </summary>
    Private Sub MnSelClientes_Click(sender As Object, e As EventArgs) Handles MnSelClientes.Click
        Dim frmSeClientes As FrmSelClientes
        Dim i As Short

        'Antes de Crear el MDI cerramos las ventanas hijas existente
        For i = 0 To MdiChildren.Length - 1
            MdiChildren(i).Close()
        Next

        iFormatoProcedencia = FORMATO_SEL_CLIENTES
        ' Activa la forma de seleccion de cliente
        frmSeClientes = New FrmSelClientes()
        frmSeClientes.MdiParent = Me
        frmSeClientes.Top = 0
        frmSeClientes.Left = 0
        frmSeClientes.Show()
        frmSeClientes = Nothing
    End Sub
    ''' <summary>
    ''' Same as MnSelClientes_Click, except that FORMATO_SEL_CORREOS opens the selection form in
    ''' e-mail mode.
    ''' </summary>
    Private Sub SeleccionarEMailsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SeleccionarEMailsToolStripMenuItem.Click
        Dim frmSeClientes As FrmSelClientes
        Dim i As Short

        'Antes de Crear el MDI cerramos las ventanas hijas existente
        For i = 0 To MdiChildren.Length - 1
            MdiChildren(i).Close()
        Next

        iFormatoProcedencia = FORMATO_SEL_CORREOS
        ' Activa la forma de seleccion de cliente
        frmSeClientes = New FrmSelClientes()
        frmSeClientes.MdiParent = Me
        frmSeClientes.Top = 0
        frmSeClientes.Left = 0
        frmSeClientes.Show()
        frmSeClientes = Nothing
    End Sub

    ''' <summary>
    ''' Closes any open child before showing the configuration form, so only one MDI child is open
    ''' at a time. iFormatoProcedencia is set to the e-mail format here as well.
    ''' </summary>
    Private Sub MnConfiguracion_Click(sender As Object, e As EventArgs) Handles MnConfiguracion.Click
        Dim frmConf As FrmConfiguracion
        Dim i As Short

        'Antes de Crear el MDI cerramos las ventanas hijas existente
        For i = 0 To MdiChildren.Length - 1
            MdiChildren(i).Close()
        Next

        iFormatoProcedencia = FORMATO_SEL_CORREOS
        ' Activa la forma de configuracion
        frmConf = New FrmConfiguracion()
        frmConf.MdiParent = Me
        frmConf.Top = 0
        frmConf.Left = 0
        frmConf.Show()
        frmConf = Nothing

    End Sub

End Class

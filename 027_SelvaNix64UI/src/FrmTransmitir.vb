''' <summary>
''' Drives the transmission monitor: Load sizes the shared transmission, service and client arrays
''' and resets module-level state, and the first Paint does the one-time startup. That startup logs
''' the parameters, builds the two grids, touches the database and starts Timer1 at 3 seconds. Each
''' tick polls for work, refreshes DG1 and DG2 and decides whether to keep the MySQL connection
''' open. Stop requests and the client filter are shared through module flags such as
''' bPararTransmisiones and bSoloClientesConPendientes. Closing the form re-enables FrmMain's menu
''' items and then ends the program.
''' </summary>
Public Class FrmTransmitir
    ''' <summary>
    ''' Guards the Paint handler so the startup sequence runs on the first paint only, not on every
    ''' repaint.
    ''' </summary>
    Dim bActivateT As Boolean

    Private Sub FrmTransmitir_Activated(sender As Object, e As EventArgs) Handles Me.Activated

    End Sub

    Private Sub FrmTransmitir_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' These menu items are turned back on before End, which then terminates the whole
            ' process, so closing this form stops the program.
            FrmMain.ComenzarToolStripMenuItem.Enabled = True
            FrmMain.MnConfiguracion.Enabled = True
            FrmMain.MnSelClientes.Enabled = True
            FrmMain.MnPararSalir.Enabled = True
            FrmMain.PararLasTransmisionesToolStripMenuItem.Enabled = True
            FrmMain.SeleccionarEMailsToolStripMenuItem.Enabled = True
            FrmMain.MnConfiguracion.Enabled = True
            End
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FrmTransmitir_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Top = 0
        Me.Left = 0

        bActivateT = False


        ' The timer stays off until the first Paint has finished startup, so no tick can run
        ' against arrays or grids that are not ready yet.
        Timer1.Enabled = False

        Frame1.Visible = False
        Frame2.Visible = False

        LbErr.Visible = False


        NumeroServiciosActivos = 0
        NumeroClientesActivos = 0

        LbEstado.Text = "Estado: DETENIDO"

        bPararTransmisiones = False
        bSoloClientesConPendientes = False


        ReDim arrTransmisiones(150, 250)
        ' Initialization covers indexes 0 to 149 and 0 to 249, matching the maximum counts of 150
        ' clients and 250 services set just below.
        InicializarArrayTransmisiones(0, 149, 0, 249)

        ReDim arrServicios(250)
        InicializarArrayServicios(0, 249)

        ReDim arrClientes(150)
        InicializarArrayClientes(0, 149)
        NumeroMaximoClientes = 150
        NumeroMaximoServicios = 250



    End Sub

    ''' <summary>
    ''' Startup is placed in Paint so it runs once the form is on screen, and the bActivateT flag
    ''' stops later repaints from repeating it.
    ''' </summary>
    Private Sub FrmTransmitir_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint

        Dim ParametrosArranque As String

        If (bActivateT = False) Then
            bActivateT = True

            ContadorBusquedas = 0
            ContadorBusquedasEnvioRemotos = 0
            ContadorCambioDia = 0
            ContadorBusquedas = 0

            ' The same routine is called on each of the three online directories before any
            ' polling starts.
            Mdl_Trs1.BorrarAntiguos (DirectorioOnLineDescriptores)
            Mdl_Trs1.BorrarAntiguos (DirectorioOnLineElvitra)
            Mdl_Trs1.BorrarAntiguos (DirectorioOnLineGs)


            ParametrosArranque = vbCrLf + vbTab + "Parametros: ModoTrabajo = " + Trim(iModoTrabajo) + ", ModoEjecucion =" + Trim(iModoEjecucion)
            ParametrosArranque = ParametrosArranque + vbCrLf + vbTab & vbTab + "DirectorioOnline = " + DirectorioOnLineGs
            ParametrosArranque = ParametrosArranque + vbCrLf + vbTab & vbTab + "Nº de reintentos = " & Trim(NumMaxReintentos)
            ParametrosArranque = ParametrosArranque + vbCrLf + vbTab & vbTab + "MaquinaDondeCogerArchivos =" & Trim(MaquinaDondeCogerArchivos)
            ParametrosArranque = ParametrosArranque + vbCrLf + vbTab & vbTab + "Lista de correos =" & Trim(ListaDireccionesCorreo)


            WriteLog("Arranca SelvaNix:" + ParametrosArranque, 0)



            PonerCabecerasClientes()
            PonerCabecerasServcios()

            Frame1.Visible = True
            Frame2.Visible = True

            ' A non-empty selection list changes the status text to restricted mode and shows the
            ' selected ids.
            If (ListaClientesSeleccionados = "") Then
                LbEstado.Text = "Estado: TRANSMITIENDO"
            Else
                LbEstado.Text = "Estado: TRANSMITIENDO, de forma restringida, solo a un lista de clientes, Id's = " + ListaClientesSeleccionados
            End If

            LbEstado.ForeColor = Color.Green

            LbReintentos.Text = "Nº de reintentos = " & Trim(NumMaxReintentos)

            LbMaquina.Text = "Máquina de donde residen los archivos a transmitir = " + MaquinaDondeCogerArchivos

            ' Checking the box here raises ChkCli_CheckedChanged, so the client filter starts with
            ' bSoloClientesConPendientes set to True.
            ChkCli.CheckState = CheckState.Checked

            bMySqlConnection = False
            bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)

            BorrarRegistroParado(odbcMysql, "PARADO-TRS-" + UCase(My.Computer.Name))
            ActualizarActividad(odbcMysql, "TRS-" + My.Computer.Name)

            LoadCorrespondenciaCiclismoGarbetoElvitra() 'Para que traiga las competiciones por definir
            Cerrar_BBDD_MySQL_ODBC()

            ' At 3-second ticks, 40 counts means a remote search about every 120 seconds while no
            ' client is active.
            INTERVALO_LENTO_BUSQUEDA_TRANSMISIONES_REMOTAS = 40
            IntervaloBusquedaEnviosRemotos = INTERVALO_LENTO_BUSQUEDA_TRANSMISIONES_REMOTAS

            Timer1.Interval = 3000 'Espera 3 segundos para el arranque, arrancar el timer1

            Timer1.Enabled = True
        End If


    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        ' The timer is switched off while a tick runs and switched back on at the end of the
        ' Try or in the Catch, so a slow pass never overlaps the next tick.
        Timer1.Enabled = False
        Dim _bCerrarBaseDatos As Boolean = 0

        Try
            _bCerrarBaseDatos = True

            ContadorBusquedas = ContadorBusquedas + 1
            ContadorBusquedasEnvioRemotos = ContadorBusquedasEnvioRemotos + 1
            ContadorCambioDia = ContadorCambioDia + 1


            ' The work below runs on every second tick, about every 6 seconds, because
            ' ContadorBusquedas is reset to 0 each time it reaches 2.
            If (ContadorBusquedas >= 2) Then


                ContadorBusquedas = 0
                If (CheckIfNeededOpenDatabase() = True) Then

                    If (bMySqlConnection = False) Then
                        bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)
                    End If


                    If (bMySqlConnection = False) Then
                        LbErr.Visible = True
                        LbErr.Text = "NO HAY CONEXION A LA BASE DE DATOS. Se estan perdiendo resultados de envios."
                    Else
                        LbErr.Visible = False

                        ' A stop request only halts new searches; the checks and counters below
                        ' still run so pending clients can drain.
                        If (bPararTransmisiones = False) Then
                            BuscarArchivosGS()

                            ' ContadorBusquedasEnvioRemotos rises every tick but is compared only
                            ' on work ticks. With an interval of 2 it matches on every work tick
                            ' (about 6 s); with 40 it matches about every 120 s.
                            If (ContadorBusquedasEnvioRemotos >= IntervaloBusquedaEnviosRemotos) Then
                                If (bModoRestringido = False) Then '15-5-2013
                                    Mdl_EnviosRemotos.BuscarArchivosRemotos()
                                End If
                                ContadorBusquedasEnvioRemotos = 0
                            End If
                        End If

                        Mdl_Chequeos.CheckServiciosTransmitiendose (DG1)
                        Mdl_Chequeos.CheckClientesExistentes (DG2)


                        Frame1.Text = "Servicios pendientes de transmitir: " + Trim(NumeroServiciosActivos)

                        If (bSoloClientesConPendientes = True) Then
                            Frame2.Text = "Clientes con archivos pendientes: " + Trim(NumeroClientesConArchivosPendientes)
                        Else
                            Frame2.Text = "Clientes activos: " + Trim(NumeroClientesActivos)
                        End If

                        ' With no active clients the remote search slows down and the connection
                        ' is closed after this pass. With active clients the search speeds up and
                        ' the connection stays open for the next tick.
                        If (NumeroClientesActivos = 0) Then
                            If (bPararTransmisiones = True) Then
                                ' Ending here, inside the zero-clients branch, means a stop order
                                ' from the menu waits until every active client has finished.
                                WriteLog("Orden de parar dede Menu", 0)
                                End
                            End If
                            IntervaloBusquedaEnviosRemotos = INTERVALO_LENTO_BUSQUEDA_TRANSMISIONES_REMOTAS
                            _bCerrarBaseDatos = True
                        Else
                            IntervaloBusquedaEnviosRemotos = 2
                            _bCerrarBaseDatos = False
                        End If

                        ActualizarResultadosDesdeTexto()
                        ActualizarCorreosDesdeTexto()


                        ' The counter grows by one each tick, so this block first runs on the
                        ' 601st tick, about 30 minutes after the last reset.
                        If (ContadorCambioDia > 600) Then
                            If (bMySqlConnection = True) Then
                                ComprobarSiParar()

                                ActualizarActividad(odbcMysql, "TRS-" + My.Computer.Name)
                            End If
                            ContadorCambioDia = 0

                            If (ComprobarSiCambioDeLog() = True) Then
                                BorrarRecorriendoDirectorios(DiscoBase + "\Drasara\log\", 8)
                            End If
                        End If
                        If (_bCerrarBaseDatos = True) Then
                            Cerrar_BBDD_MySQL_ODBC()
                        End If

                    End If
                End If


            End If

            ' This check sits outside the database branch, so the program can still end on a tick
            ' that did no work or had no connection.
            If (bPararTransmisiones = True And NumeroClientesActivos = 0) Then
                End

            End If

            Timer1.Enabled = True

        Catch ex As Exception
            ' The timer is turned back on after logging, so one failing pass does not stop the
            ' polling loop.
            WriteLog("Error en Timer1_Tick: " + ex.Message, 0)
            Timer1.Enabled = True
        End Try


    End Sub

    Public Sub PonerCabecerasServcios()

        ' The grid is fixed to three read-only columns; users cannot add rows but can delete them.
        DG1.ColumnCount = 3

        DG1.AllowUserToAddRows = False
        DG1.AllowUserToDeleteRows = True
        DG1.AllowUserToOrderColumns = False
        DG1.ReadOnly = True

        DG1.Columns(0).HeaderText = "Nb Servicio"
        DG1.Columns(1).HeaderText = "Nº pendientes"
        DG1.Columns(2).HeaderText = "Retrasados por error"

        DG1.Columns(0).Width = 200
        DG1.Columns(1).Width = 100
        DG1.Columns(2).Width = 150

    End Sub
    Public Sub PonerCabecerasClientes()

        ' Four read-only columns, with the same row rules as DG1; both layouts are set once during
        ' startup, before the frames are made visible.
        DG2.ColumnCount = 4

        DG2.AllowUserToAddRows = False
        DG2.AllowUserToDeleteRows = True
        DG2.AllowUserToOrderColumns = False
        DG2.ReadOnly = True

        DG2.Columns(0).HeaderText = "Nb Cliente"
        DG2.Columns(1).HeaderText = "Estado"
        DG2.Columns(2).HeaderText = "En Cola"
        DG2.Columns(3).HeaderText = "Retrasados por Error."

        DG2.Columns(0).Width = 200
        DG2.Columns(1).Width = 80
        DG2.Columns(2).Width = 70
        DG2.Columns(3).Width = 160

    End Sub

    Private Sub ChkCli_CheckedChanged(sender As Object, e As EventArgs) Handles ChkCli.CheckedChanged
        ' The flag changes which count the tick writes into Frame2's title: clients with pending
        ' files, or all active clients.
        If (ChkCli.Checked = True) Then
            bSoloClientesConPendientes = True
        Else
            bSoloClientesConPendientes = False
        End If
    End Sub
End Class

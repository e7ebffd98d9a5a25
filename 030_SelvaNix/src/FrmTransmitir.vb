''' <summary>
''' Form that runs the transmission loop and shows its progress in two grids. Load sizes the shared
''' transmission, service and client arrays and leaves the form stopped. The first Activated event
''' does the one-time startup, logs the parameters, prepares the grids and starts Timer1. Each
''' one-second tick then searches for pending and remote files, refreshes both grids and decides
''' whether to close. All of this works through counters and flags shared in Mdl_Globales and other
''' modules, and closing the form re-enables the start and configuration menus on FrmMain.
''' </summary>
Public Class FrmTransmitir
    ''' <summary>
    ''' Guard so the startup in Activated runs once per load, since Activated fires again every time
    ''' the form regains focus; Load resets it to False.
    ''' </summary>
    Private bActivateT As Boolean

    Private Sub FrmTransmitir_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        If bActivateT <> True Then

            bActivateT = True
            ' Measured in timer ticks; Timer1_Tick switches it between 2 and 180 depending on
            ' whether any client is still active.
            Mdl_Globales.IntervaloBusquedaEnviosRemotos = 2

            'inicialización de los programas de transmisión 
            Mdl_Globales.ContadorBusquedas = 0

            ' Each counter counts ticks since its action last ran, so all start from zero before
            ' the timer is enabled.
            Mdl_Globales.ContadorBusquedasEnvioRemotos = 0
            Mdl_Globales.ContadorCambioDia = 0
            Mdl_Globales.ContadorBusquedas = 0

            'borrado de archivos antiguos de cada maquina
            Mdl_Trs1.BorrarAntiguos(Mdl_Globales.DirectorioOnLineDescriptores)
            Mdl_Trs1.BorrarAntiguos(Mdl_Globales.DirectorioOnLineElvitra)
            Mdl_Trs1.BorrarAntiguos(Mdl_Globales.DirectorioOnLineGs)


            'Escribe en el Log los parametros con los que se está arrancando
            Dim TextoLog As String = vbCrLf & vbTab & "Parametros: " & _
                                "ModoTrabajo = " & Trim$(Mdl_Globales.iModoTrabajo) & _
                                ", ModoEjecucion =" & Trim$(Mdl_Globales.iModoEjecucion)
            TextoLog = TextoLog & vbCrLf & vbTab & vbTab & "DirectorioOnline = " & Mdl_Globales.DirectorioOnLineGs
            TextoLog = TextoLog & vbCrLf & vbTab & vbTab & "Nº de reintentos = " & Trim$(Mdl_Globales.NumMaxReintentos)
            TextoLog = TextoLog & vbCrLf & vbTab & vbTab & "MaquinaDondeCogerArchivos =" & Trim$(Mdl_Globales.MaquinaDondeCogerArchivos)
            TextoLog = TextoLog & vbCrLf & vbTab & vbTab & "Lista de correos =" & Trim$(Mdl_Globales.ListaDireccionesCorreo)

            Mdl_Comunes.WriteLog(Mdl_Globales.FicheroLog, "Arranca SelvaNix:" & TextoLog, 0)

            ' The grid columns must exist before the first tick, because each tick fills DG1 and
            ' DG2.
            Call PonerCabecerasClientes()
            Call PonerCabecerasServcios()

            Me.Frame1.Visible = True
            Me.Frame2.Visible = True

            ' An empty list means transmission to every client; otherwise the restricting Id's are
            ' shown to the operator.
            If Mdl_Globales.ListaClientesSeleccionados = "" Then
                Me.LbEstado.Text = "Estado: TRANSMITIENDO"
            Else
                Me.LbEstado.Text = "Estado: TRANSMITIENDO, de forma restringida, solo a un lista de clientes, Id's = " _
                & Mdl_Globales.ListaClientesSeleccionados
            End If
            Me.LbEstado.ForeColor = Drawing.Color.Green
            Me.LbReintentos.Text = "Nº de reintentos = " & Trim$(Mdl_Globales.NumMaxReintentos)
            Me.LbMaquina.Text = "Máquina de donde residen los archivos a transmitir = " & Mdl_Globales.MaquinaDondeCogerArchivos
            ' Checking the box raises ChkCli_CheckedChanged, so by default Frame2 counts only
            ' clients with pending files.
            Me.ChkCli.CheckState = CheckState.Checked

            IniciarActividad()

            ' The first tick comes one second after startup has finished, so the searches never
            ' run before IniciarActividad.
            Me.Timer1.Interval = 1000
            Me.Timer1.Enabled = True

        End If

    End Sub
    Private Sub FrmTransmitir_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Any failure while re-enabling the menus is ignored so it cannot stop the form from
        ' closing.
        Try
            FrmMain.ComenzarToolStripMenuItem.Enabled = True
            FrmMain.MnConfiguracion.Enabled = True 'ya se podra configurar, pues no esta comenzado
            FrmMain.MnSelClientes.Enabled = True
            FrmMain.MnPararSalir.Enabled = True
            FrmMain.PararLasTransmisionesToolStripMenuItem.Enabled = True
            FrmMain.SeleccionarEMailsToolStripMenuItem.Enabled = True

            FrmMain.MnConfiguracion.Enabled = True

        Catch ex As Exception

        End Try
    End Sub

    Private Sub FrmTransmitir_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Top = 0
        Me.Left = 0

        ' Cleared so the next Activated event performs the startup again.
        bActivateT = False

        ' The timer stays off until Activated starts it, so no search runs while the form is
        ' stopped.
        Timer1.Enabled = False

        Me.Frame1.Visible = False
        Me.Frame2.Visible = False
        Me.LbErr.Visible = False

        NumeroServiciosActivos = 0
        NumeroClientesActivos = 0

        Me.LbEstado.Text = "Estado: DETENIDO"
        bPararTransmisiones = False
        bSoloClientesConPendientes = False

        'inicializar el array de transimisiones
        ReDim arrTransmisiones(150, 150)
        ' The ReDim bounds give indices 0 to 150, while the initializers cover 0 to 149.
        InicializarArrayTransmisiones(0, 149, 0, 149)
        ReDim arrServicios(150)
        InicializarArrayServicios(0, 149)
        ReDim arrClientes(150)
        InicializarArrayClientes(0, 149)
        ' Limits kept at 150 to match the array sizes set above.
        NumeroMaximoClientes = 150
        NumeroMaximoServicios = 150

    End Sub

    Private Sub FrmTransmitir_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

    End Sub

    ''' <summary>
    ''' Runs every second with ticks never overlapping. The main block runs on every second tick:
    ''' ContadorBusquedas goes 1, then 2, then resets to 0. The day-change check runs on its own
    ''' slower counter.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' The timer is stopped while a tick runs so ticks cannot overlap; it is re-enabled at
        ' the end of the Try, or in the Catch if an exception occurs.
        Me.Timer1.Enabled = False

        Try

            ContadorBusquedas = ContadorBusquedas + 1
            ContadorBusquedasEnvioRemotos = ContadorBusquedasEnvioRemotos + 1
            ContadorCambioDia = ContadorCambioDia + 1


            If ContadorBusquedas >= 2 Then
                ContadorBusquedas = 0

                ' Reconnection is tried when either of the two MySQL connections is down. The
                ' flags are then tested again so the error label reflects the result.
                If bConexionMySql = False Or bConexionMySqlTH = False Then

                    AbrirBaseMySql()

                End If
                If bConexionMySql = False Or bConexionMySqlTH = False Then

                    Me.LbErr.Visible = True
                    Me.LbErr.Text = "NO HAY CONEXION A LA BASE DE DATOS. Se estan perdiendo resultados de envios."

                Else

                    Me.LbErr.Visible = False

                End If

                ' After a stop request no new files are searched. The status checks below still
                ' run, so the grids and counters keep draining.
                If bPararTransmisiones = False Then

                    ' busqueda de transmisiones pendientes
                    Mdl_Trs1.BuscarArchivosGS()

                    'Busqueda de archivos enviados por maquinas remotas
                    If ContadorBusquedasEnvioRemotos >= IntervaloBusquedaEnviosRemotos Then
                        ' ContadorBusquedasEnvioRemotos grows every tick but is tested only on
                        ' main-block ticks. With an interval of 2 the remote search runs every 2
                        ' seconds. With 180 it runs once the counter reaches 180, about every 3
                        ' minutes.
                        Call BuscarArchivosRemotos()
                        ContadorBusquedasEnvioRemotos = 0
                    End If

                End If

                ' comprobación del estado de cada servicio
                CheckServiciosTransmitiendose(DG1)

                ' comprobación del estado de cada cliente

                CheckClientesExistentes(DG2)

                ' reescribir los cabeceras del frame de servicios
                Me.Frame1.Text = "Servicios pendientes de transmitir: " & Trim$(CStr(NumeroServiciosActivos))
                ' The header matches the ChkCli choice: either clients with pending files or all
                ' active clients.
                If bSoloClientesConPendientes = True Then
                    Me.Frame2.Text = "Clientes con archivos pendientes: " & Trim$(CStr(NumeroClientesConArchivosPendientes))
                Else
                    Me.Frame2.Text = "Clientes activos: " & Trim$(CStr(NumeroClientesActivos))
                End If

                'Si ya no hay clientes activos ajustar el intervalo de busqueda para ahorrar CPU

                If NumeroClientesActivos = 0 Then
                    ' The new interval is set after this tick's remote search, so it applies from
                    ' the next check.
                    IntervaloBusquedaEnviosRemotos = 180 '3 minutos
                Else
                    IntervaloBusquedaEnviosRemotos = 2 '2 segundos
                End If

            End If
            ' ContadorBusquedas is 0 only on ticks where the main block has just refreshed the
            ' counts. Unattended mode (iModoEjecucion > 0) then closes the form and ends the
            ' process once no client is active.
            If iModoEjecucion > 0 And ContadorBusquedas = 0 Then 'ejecucion desatendida
                If NumeroClientesActivos = 0 Then
                    Mdl_Comunes.WriteLog(FicheroLog, "Fin de programa, modo ejecución desatendido, no hay clientes activos", 0)
                    Me.Close()
                    End
                End If
            End If
            ' A requested stop closes the form only after the active clients have finished.
            If bPararTransmisiones = True And NumeroClientesActivos = 0 Then
                Me.Close()
            End If
            ' 600 ticks at 1000 ms is roughly every ten minutes.
            If ContadorCambioDia > 600 Then
                ActualizarActividad()
                ContadorCambioDia = 0
                Call ComprobarSiCambioDeDia()
            End If
            Me.Timer1.Enabled = True

        Catch ex As Exception
            ' The timer is restarted even after an error and the message is logged, so one failed
            ' tick does not stop transmission.
            Me.Timer1.Enabled = True
            Mdl_Comunes.WriteLog(FicheroLog, "Error en Timer1_Tick: " & ex.Message, 0)

        End Try
    End Sub
    ''' <summary>
    ''' Three fixed columns in a read-only grid. Rows cannot be added by the user but can be
    ''' deleted.
    ''' </summary>
    Public Sub PonerCabecerasServcios()
        DG1.ColumnCount = 3

        DG1.AllowUserToAddRows = False : DG1.AllowUserToDeleteRows = True : DG1.AllowUserToOrderColumns = False
        DG1.ReadOnly = True
        DG1.Columns(0).HeaderText = "Nb Servicio"
        DG1.Columns(1).HeaderText = "Nº pendientes"
        DG1.Columns(2).HeaderText = "Retrasados por error"

        DG1.Columns(0).Width = 200
        DG1.Columns(1).Width = 100
        DG1.Columns(2).Width = 150

    End Sub
    ''' <summary>
    ''' Four fixed columns for the client grid, with the same read-only and add/delete settings as
    ''' the service grid.
    ''' </summary>
    Public Sub PonerCabecerasClientes()
        DG2.ColumnCount = 4
        DG2.AllowUserToAddRows = False : DG2.AllowUserToDeleteRows = True : DG2.AllowUserToOrderColumns = False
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
        ' Only sets the flag; the Frame2 header changes on the next main-block tick.
        If ChkCli.Checked Then
            Mdl_Globales.bSoloClientesConPendientes = True
        Else
            bSoloClientesConPendientes = False
        End If
    End Sub


End Class

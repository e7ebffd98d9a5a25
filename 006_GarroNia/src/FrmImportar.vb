' Runs an unattended import loop behind a status form. On the first paint it shows a configuration
' dialog, logs the settings, prepares the loaders, opens MySQL, registers the "Res" activity,
' starts a worker thread and enables a timer. Each timer tick reopens MySQL if needed, refreshes
' the counters, and runs file, calendar and results loads when counters of elapsed seconds cross
' their limits. It then closes the connection and restarts the timer. Closing the form stops the
' timer and the thread, logs, emails a warning and closes the database; GenerarCr3 builds a "CR3"
' XML carousel through an external generator.
Imports ADODB
Imports ADODB.Recordset
Imports ADODB._Connection

Public Class FrmImportar
    ''' <summary>
    ''' Makes sure the startup in the Paint handler runs once. Paint fires on every repaint, so
    ''' without this flag the dialog and the thread would start again each time. Load resets it to
    ''' False.
    ''' </summary>
    Dim bActivateI As Boolean

    ''' <summary>
    ''' Holds a generator instance only for the duration of one GenerarCr3 call.
    ''' </summary>
    Private DllXmlGenerador As OE_DLL_XML_MYSQL.Generar

    Private Sub FrmImportar_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Errors during shutdown are swallowed, so closing always proceeds. An exception silently
        ' skips the remaining steps.
        Try
            ' Disabled first so no further tick runs while the thread is stopped and the database
            ' is closed.
            Timer1.Enabled = False
            ThreadEnvios.Stopt()
            WriteLog("Operador finaliza proceso de Importación de Tenis/Basket")
            Enviarcorreo("", "ATENCION!!! Importer de Tenis/Resultados de Futbol/NBA...", " El programa que esta corriendo en la Máquina " & Maquina & " ha recibido una orden de fin de programa. " & _
                         "Si no es una parada hecha por un operador, controla si la máquina se esta apagando o hay algún problema." & vbCrLf & "Contesta al correo si te haces cargo del la tarea de control y especifica cual fue la razón/problema.", TIPO_MAIL_1)
            bdImp.Close()
            bdB = Nothing
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FrmImportar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CenterToParent()

        bActivateI = False

        LbProcesando.Text = ""
        NProcesados = 0
        BGenerarCR3 = False
        NGenerados = 0
        NGeneradosCND = 0
        sGenerarCalendarioDirecto = ""
        bEnviadoCalendarioOnMobile = True

        ' Zero-padded "HH:mm:ss" text, e.g. 7:05:09 gives "07:05:09". The padding is what makes
        ' the tick's string comparison against "08:00:00" order correctly.
        TiempoAnterior = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

    End Sub

    ''' <summary>
    ''' Startup is done on the first paint rather than in Load, so the form is already shown before
    ''' the modal configuration dialog opens.
    ''' </summary>
    Private Sub FrmImportar_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If bActivateI = False Then
            bActivateI = True
            Dim frmC As New FrmConfig
            frmC.ShowDialog()
            frmC = Nothing
            WriteLog("Arranca el proceso de importar partidos")
            WriteLog("Disco base: " & Trim(Unidad_Servidor))
            WriteLog("Máquina desde donde se importan: " & Trim(PathArchivos))
            DiscoOnline = Unidad_Online
            WriteLog("Disco Online: " & Trim(DiscoOnline))
            ContadorTiempo = 0
            ContadorTiempoBasket = 0
            ContadorResultados = 0
            sGenerarCalendario = ""
            ContadorTiempoCalendario = 0
            ContadorTiempoResultados = 0
            ContadorTiempoCalendariosClasificaciones = 0
            LbGenerados.Text = "Nº CR3 Generados = " & Trim(NGenerados)
            LbCndProc.Text = "Nº Veces genero CND's = "
            LbProcesados.Text = "Nº de archivos procesados = " & Trim(NProcesados)
            DiscoOnline = Unidad_Online
            LbTransmisor.Text = "Transmisor: " & Unidad_Online & Directorio_Online
            LbUltProcesado.Text = "Fecha/Hora ultimo procesado: "
            LbCaptura.Text = "Directorio de captura: " & PathArchivos
            LbCaptura.Visible = False

            ' Loaders are prepared before the connection opens and before the thread and timer
            ' start.
            PrepararCargaArchivosMensajes()
            PrepararCargaArchivosFutbol()

            LbServidor.Text = "Conectado a la base MySql de " & DataBaseSite
            If bConexionMySql = False Then
                AbrirBaseMySql()
                LbServidor.Text = "Conectado a la base MySql de " & DataBaseSite
            Else
                LbServidor.Text = "Conectado a la base MySql de " & DataBaseSite
            End If
            ' The "Res" key matches the one passed to ActualizarActividad in the tick.
            IniciarActividad(bdMySqlM, "Res")
            ' The thread receives this form as its owner.
            ThreadEnvios = New ClassThread(Me)
            ThreadEnvios.Start()
            Timer1.Enabled = True
        End If
    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim CountProcess As Integer = 0
        ' Off for the whole tick so ticks cannot pile up during slow loads. It is re-enabled as
        ' the last step.
        Timer1.Enabled = False
        ' Si la conexión MySql no estuviera abierta cuando entramos
        If bConexionMySql = False Then
            AbrirBaseMySql()
            ' Si no se pudo abrir cuenta con bConexionMySql = false
            If IsNothing(bdMySqlM) Then
                bConexionMySql = False
            End If

        End If
        If bConexionMySql = True Then
            ' Refreshed only while connected. Otherwise TiempoAhora keeps its previous value.
            TiempoAhora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

            Try
            Catch Ex As Exception
            End Try

            LbProcesados.Text = "Nº de archivos procesados = " & Trim(NProcesados)
            LbProcesados.Refresh()
            LbUltProcesado.Text = "Fech/Hora ultimo procesado: " & TimeUltimoProcesado
            LbGenerados.Text = "Nº CR3 Generados = " & Trim(NGenerados)
            LbGenerados.Refresh()
            LbCndProc.Text = "Nº Veces genero CND's = " & Trim(NGeneradosCND)
            LbCndProc.Refresh()

            ' When this returns True, old football, GSM and tennis files are purged and
            ' BGenerarCR3 is raised.
            If ComprobarSiCambioDeLog() Then
                EliminarArchivosAntiguosDeFutbol()
                EliminarArchivosAntiguosGsm()
                EliminarArchivosAntiguosTenis()
                BGenerarCR3 = True
            End If
        End If

        ' Interval in whole seconds, at least 1. For example, 5000 ms gives 5, and 500 ms gives 0,
        ' which becomes 1. The counters therefore approximate elapsed seconds.
        CountProcess = Timer1.Interval \ 1000
        If CountProcess = 0 Then CountProcess = 1
        ContadorTiempoResultados = ContadorTiempoResultados + CountProcess
        ContadorTiempoCalendariosClasificaciones = ContadorTiempoCalendariosClasificaciones + CountProcess


        ' With a 5-second interval, the counter goes 5, 10, … 35, so the search runs on every
        ' seventh tick.
        If ContadorTiempoCalendariosClasificaciones > 30 Then
            ContadorTiempoCalendariosClasificaciones = 0
            WriteLogFutbol("Bucle de busqueda de archivos.")
            CargarArchivosF1_F3(10, PathArchivosFutbol)
            ComprobarSiUnidadServidorDisponible()
        End If


        ' True only on the tick that crosses 08:00:00, e.g. "07:59:58" then "08:00:03", so the
        ' calendars load once a day. On that tick the results branch is skipped, but its counter
        ' keeps growing.
        If TiempoAnterior <= "08:00:00" And TiempoAhora > "08:00:00" Then
            ActualizarActividad(bdMySqlM, "Res")
            WriteLogFutbol("Bucle de carga de calendarios (Elvitra, SDAPI y STATS)")
            CargarCompeticionesSDAPI(1)
            CargarCompeticionesStats(1)
            BajarCalendariosElvitra(bdMySqlM, bConexionMySql)

            ' Received Elvitra files are loaded only if the connection is still open after the
            ' download.
            If bConexionMySql = True Then CargarArchivosF1_F3(1, "c:\drasara\elvitra\recibidos")
        Else
            ' Results are fetched once more than 300 counted seconds have passed. The counter is
            ' reset only here.
            If ContadorTiempoResultados > 300 Then
                ActualizarActividad(bdMySqlM, "Res")
                WriteLogFutbol("Bucle de busqueda de resultados (Elvitra, SDAPI y STATS)")
                CargarCompeticionesSDAPI(2)
                CargarCompeticionesStats(2)

                BajarResultadosElvitra(bdMySqlM, bConexionMySql)
                If bConexionMySql = True Then
                    ' Cleared before the loads. GenerarQuiniela runs only if the flag is True
                    ' after them.
                    bGenerarQuiniela = False
                    CargarArchivosF26()
                    CargarArchivosF1_F3(10, "c:\drasara\elvitra\recibidos")
                    If bGenerarQuiniela Then GenerarQuiniela()
                End If
                ContadorTiempoResultados = 0
            End If
        End If

        ' Updated on every tick, connected or not, so the next comparison uses this tick's time.
        TiempoAnterior = TiempoAhora

        ' The connection is closed after every tick and the flag cleared, so the next tick reopens
        ' it. Close errors are ignored.
        Try
            bdMySqlM.Close()
        Catch ex As Exception

        End Try
        bConexionMySql = False
        bdADOMySql = Nothing

        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Passes the MySQL connection, the server, storage and online locations, and the parameter
    ''' string to the generator for type "CR3".
    ''' </summary>
    Public Sub GenerarCr3()
        Try
            Dim disco_online As String = Unidad_Online

            ' Instanciamos la clase
            Dim rdo As Integer
            Dim Msg As String = ""

            Dim Msg2 As String = ""
            ' Llamamos al método Generar_Xml, que genera un "carrusel Xml"
            Dim strParametros = "COM=9995"

            DllXmlGenerador = New OE_DLL_XML_MYSQL.Generar()
            rdo = DllXmlGenerador.Generar_Xml(bdMySqlM, "CR3", Unidad_Servidor, Unidad_Almacen, "\Drasara\Flash\", Unidad_Online, Directorio_Online, strParametros, Msg)
            ' Ya hemos terminado de usar la clase, por lo tanto la liberamos
            DllXmlGenerador = Nothing

        Catch ex As Exception
            ' Any failure is logged with its full exception text and mailed as an alert instead of
            ' being thrown.
            WriteLog("Error Generando CR3, err:" & ex.ToString)
            Enviarcorreo("", "Tenis Importer: Error Generando carrusel (CR3) (2)", " Comprueba todo. Si se repite continuamente, ademas de avisar, envialo manualmente.  " & _
                         "Error Generando carrusel (CR3): " & ex.ToString, TIPO_MAIL_1)
        End Try
    End Sub

End Class

' Runs one background worker per sending client. The worker keeps scanning that client's row of
' the shared transmission table and delivers each pending file by FTP/FTPS, SFTP or HTTP POST.
' Start runs DoWork on a new thread, and each pass walks every service slot from a rotating start
' index, calls Transmitir for slots that are due, then sleeps three seconds. The loop ends on
' Stopt or after about a minute with nothing to send. Transmitir copies the source file into a
' per-client staging folder, dispatches on TipoProtocolo to HttpMethodPost, subirFichero or
' subirFicheroViaSFTP, moves the slot's state and retry count, sends warning emails and records
' the outcome through ActualizarResultado. All shared state is reached through this instance's
' indiceCliente, so the constructor must run before Start to fix that index and the log and
' staging paths.
Imports System.Data.SqlClient
Imports System
Imports System.Threading
Imports ADODB
Imports System.Net
Imports System.Net.Mime.MediaTypeNames
Imports System.IO
Imports System.Text
Imports Renci.SshNet



''' <summary>
''' Each instance serves one client index and reads and writes that client's entries in arrClientes
''' and arrTransmisiones; this class takes no lock around those accesses.
''' </summary>
Public Class ClassThread

    Private myName As String
    Private myidCliente As Integer
    ''' <summary>
    ''' Stop flag. DoWork reads it only at the end of each pass. Stopt sets it, and so does DoWork
    ''' itself when the idle lifetime runs out.
    ''' </summary>
    Private bParar As Boolean
    ''' <summary>
    ''' Row index into arrClientes and first index into arrTransmisiones; every read and write of
    ''' shared state in this class goes through it.
    ''' </summary>
    Private indiceCliente As Short
    ''' <summary>
    ''' Selects the delivery path in DoWork's logging, in Transmitir and in HttpMethodPost: 1
    ''' FTP/FTPS through subirFichero, 2 HTTP POST of the staged file with a metadata header, 4
    ''' SFTP, 5 and 6 HTTP POST of a body built per element (form-urlencoded and multipart). Any
    ''' other value matches no case in Transmitir, so the slot keeps its state and is visited again
    ''' on the next pass.
    ''' </summary>
    Private TipoProtocolo As Short
    Private nReintentos As Short
    Private workerThread As System.Threading.Thread
    Private FicheroLog As String
    Private DirectorioTrs As String
    Private DirectorioFicheros As String
    Private NivelTrace As Short
    ''' <summary>
    ''' Seconds, used both as the idle lifetime of the thread and as the wait before a failed slot
    ''' is retried. Counters grow by 3 and are compared with "&gt;", so the effective wait is the
    ''' first multiple of 3 above 60, which is 63 seconds.
    ''' </summary>
    Private Const TIEMPO_VIDA_SIN_TRABAJO As Integer = 60
    ''' <summary>
    ''' Seconds without work. It grows by 3 on every sleeping pass and goes back to 0 whenever a
    ''' pass finds a slot in state 1 or 2.
    ''' </summary>
    Private TiempoSinTrabajo As Integer
    ''' <summary>
    ''' Slot being processed. CopiarFiheroADirTransmision reads this field instead of taking a
    ''' parameter, so it must equal the index handed to Transmitir; DoWork passes this same field.
    ''' </summary>
    Private indiceElementoEnviar As Short
    Private HoraInicio As String
    Private HoraFin As String
    Private sResultado As String
    Private sFecha As String
    Private iResultado As Integer
    ''' <summary>
    ''' Makes sure the zero-size warning email from subirFichero goes out at most once per thread
    ''' run; InicailizarRecursos resets it.
    ''' </summary>
    Private bEnviadoMensajeTamano0 As Boolean
    ''' <summary>
    ''' Pause between passes in milliseconds. Every seconds counter adds TimeToSleep \ 1000 (3) per
    ''' pass, so all timings scale with it. A value below 1000 would make those increments 0, and
    ''' the counters would stop advancing.
    ''' </summary>
    Private TimeToSleep As Integer = 3000
    Private DirectorioBusqueda As String
    ''' <summary>
    ''' Per-client staging folder, ending in a backslash, where files are copied before sending and
    ''' from which every protocol path builds its file path.
    ''' </summary>
    Private DirectorioTransmision As String
    Private urlTransmision As String
    Private Usuario As String
    Private Password As String
    Private DirectorioLog As String
    Private FechaHoy As String
    ''' <summary>
    ''' Slot at which the next pass starts. It advances by one after every pass, so the same low
    ''' slot does not always go first.
    ''' </summary>
    Private indiceTransmitir As Short

    ''' <summary>
    ''' Header text for protocol 2 sends. HttpMethodPost splits it on '#', so several "name: value"
    ''' headers can be joined with '#'. Protocols 5 and 6 leave it empty.
    ''' </summary>
    Private mi_header As String
    ''' <summary>
    ''' Request body handed to HttpMethodPost: the staged file's text for protocol 2, or the text
    ''' built for the element for protocols 5 and 6.
    ''' </summary>
    Private szFileString As String

    ' Tiempo de espera para la transmisión http:
    Private TiempoEsperaRespuestaHTTP As Integer = 120000

    ''' <summary>
    ''' Seconds since the last summary email about services that used up their retries. It starts at
    ''' 1800 and only grows while below 1800, so it stays at 1800 once reached and the first summary
    ''' can go out at once.
    ''' </summary>
    Private TiempoDesdeUltimoEnviCorreoError As Integer
    ''' <summary>
    ''' Comma-terminated list of service names that reached the retry limit since the last summary
    ''' email, for example "A.xml,B.xml,". It is cleared only when that summary is actually sent.
    ''' </summary>
    Private ServiciosEnError As String

    <MTAThread()> _
    Public Sub Start()
        Try

            'Inicialmente no hay tiempo sin trabajo
            TiempoSinTrabajo = 0

            ' Both values are reset before the thread is created, so calling Start again after the
            ' loop ended (by Stopt or idle timeout) begins a new lifetime instead of leaving at
            ' once.
            bParar = False
            workerThread = New System.Threading.Thread(AddressOf DoWork)
            workerThread.Start()

        Catch ex As Exception

            WriteLog(FicheroLog, "Error inicializando Thread, Start,  Err: " & ex.ToString, 0)

        End Try
    End Sub
    ''' <summary>
    ''' Only raises the flag. DoWork finishes its current pass, including the 3-second sleep, before
    ''' it notices, then resets this client's slots in the block after the loop.
    ''' </summary>
    Public Sub Stopt()

        bParar = True

    End Sub

    ''' <summary>
    ''' Copies the name, id and trace level from arrClientes(indiceCliente), so that entry must be
    ''' filled before construction. The log file sits under the day folder sFechaHoy and is named
    ''' after the client.
    ''' </summary>
    Public Sub New(indiceCliente As Short, TipoProtocolo As Short)
        Dim ex As Exception

        Try
            Me.myName = arrClientes(indiceCliente).Cliente
            Me.myidCliente = arrClientes(indiceCliente).idCliente
            Me.indiceCliente = indiceCliente
            Me.TipoProtocolo = TipoProtocolo
            Me.NivelTrace = arrClientes(indiceCliente).NivelTrace

            'Fichero log de ejecución:
            Me.FicheroLog = DiscoBase & "\Drasara\Log\" & sFechaHoy & "\CLI_" & Me.myName & ".log"
            ' Replace acts on the whole path, so any space in DiscoBase, the date folder or the
            ' client name becomes '_'. For example, client "Foo Bar" gets a log ending in
            ' CLI_Foo_Bar.log.
            Me.FicheroLog = Replace(Me.FicheroLog, " ", "_")

            'Fichero no transmitido, directorio de envio:
            Me.DirectorioFicheros = DiscoBase & "\Drasara\Transmitir\"
            ' Example: idCliente 42 gives the folder Transmitir\THR00000042\. The trailing
            ' backslash lets callers append a file name directly, and InicailizarRecursos creates
            ' the same folder with the same 8-digit format.
            Me.DirectorioTransmision = DiscoBase & "\Drasara\Transmitir\THR" & String.Format("{0:00000000}", arrClientes(indiceCliente).idCliente) & "\"

        Catch ex

            WriteLog(Me.FicheroLog, "Error inicializando Thread, New, idCliente: " & Trim(arrClientes(indiceCliente).idCliente) & ", indiceCliente: " & Trim(indiceCliente) & ", Err: " & ex.ToString, 0)

        End Try


    End Sub

    'METODO PRINCIPAL DEL bucle de VIDA
    Private Sub DoWork()
        Dim bseguir As Boolean

        Dim dirinfo As Microsoft.VisualBasic.FileIO.SearchOption

        Dim i As Integer
        Dim sTexto As String
        Dim ex As Exception

        ' Thread body. It prepares folders, logs the connection data with the password masked,
        ' marks the client free, then loops: scan every slot, act on states 1, 2 and 3, move the
        ' rotation, and either sleep or end after the idle lifetime. An unexpected exception ends
        ' the thread after logging, without resetting this client's slots.
        Try

            'Inicializar recursos:
            InicailizarRecursos()

            'Grabar fichero de datos de envio en el LOG:
            sTexto = ""
            ' The password is always written as "****". Only protocols 1, 2, 4, 5 and 6 produce
            ' text, so an unknown type logs an empty block.
            Select Case Me.TipoProtocolo
                Case 2
                    sTexto = " Datos envio: " & vbCrLf
                    sTexto = sTexto & vbTab & " URL: " & arrClientes(Me.indiceCliente).HttpData.Url & vbCrLf
                    sTexto = sTexto & vbTab & " User: " & arrClientes(Me.indiceCliente).HttpData.User & vbCrLf
                    sTexto = sTexto & vbTab & " Passw: " & "****" & vbCrLf

                Case 1
                    sTexto = " Datos envio: " & vbCrLf
                    sTexto = sTexto & vbTab & " FTP Add: " & arrClientes(Me.indiceCliente).FtpData.FtpAdd & vbCrLf
                    sTexto = sTexto & vbTab & " User: " & arrClientes(Me.indiceCliente).FtpData.User & vbCrLf
                    sTexto = sTexto & vbTab & " Passw: " & "****" & vbCrLf
                    sTexto = sTexto & vbTab & " Port: " & Trim(arrClientes(Me.indiceCliente).FtpData.Port) & vbCrLf
                    sTexto = sTexto & vbTab & " Directorio: " & arrClientes(Me.indiceCliente).FtpData.Directorio & vbCrLf
                    sTexto = sTexto & vbTab & " Passive mode: " & Trim(arrClientes(Me.indiceCliente).FtpData.FtpPassive) & vbCrLf
                    sTexto = sTexto & vbTab & " Ftps explicito: " & Trim(arrClientes(Me.indiceCliente).FtpData.TLS) & vbCrLf

                Case 4
                    sTexto = " Datos envio: " & vbCrLf
                    sTexto = sTexto & vbTab & " SFTP Add: " & arrClientes(Me.indiceCliente).FtpData.FtpAdd & vbCrLf
                    sTexto = sTexto & vbTab & " User: " & arrClientes(Me.indiceCliente).FtpData.User & vbCrLf
                    sTexto = sTexto & vbTab & " Passw: " & "****" & vbCrLf
                    sTexto = sTexto & vbTab & " Port: " & Trim(arrClientes(Me.indiceCliente).FtpData.Port) & vbCrLf
                    sTexto = sTexto & vbTab & " Directorio: " & arrClientes(Me.indiceCliente).FtpData.Directorio & vbCrLf

                Case 5

                    sTexto = " Datos envio: " & vbCrLf
                    sTexto = sTexto & vbTab & " URL: " & arrClientes(Me.indiceCliente).HttpData.Url & vbCrLf
                    sTexto = sTexto & vbTab & " User: " & arrClientes(Me.indiceCliente).HttpData.User & vbCrLf
                    sTexto = sTexto & vbTab & " Passw: " & "****" & vbCrLf

                Case 6
                    sTexto = " Datos envio: " & vbCrLf
                    sTexto = sTexto & vbTab & " URL: " & arrClientes(Me.indiceCliente).HttpData.Url & vbCrLf
                    sTexto = sTexto & vbTab & " User: " & arrClientes(Me.indiceCliente).HttpData.User & vbCrLf
                    sTexto = sTexto & vbTab & " Passw: " & "****" & vbCrLf

            End Select


            ' Logged at level 0, so it appears whatever the client's NivelTrace is.
            Call WriteLogThread(FicheroLog, sTexto, 0, Me.NivelTrace)

            'Port lo que venga, el cliente estara libre, para transmitir:
            arrClientes(Me.indiceCliente).Estado = ESTADO_TRS_LIBRE

            ' One iteration is one pass over all service slots followed by either a sleep or the
            ' idle shutdown.
            Do    ' BUCLE DE VIDA
                Call WriteLogThread(FicheroLog, "Comienza  vuelta", 1, Me.NivelTrace)

                'Inicializamos el flag que nos determinara si tenemos que realizar alguna transmision
                bseguir = False

                'Situarnos en el dia
                Me.FechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

                ' Slots are visited in rotated order. With NumeroMaximoServicios 5 and
                ' indiceTransmitir 3 the order is 3,4,0,1,2, and the next pass starts at 4.
                For i = 0 To NumeroMaximoServicios - 1

                    'SEGUN EL PUNTER QUE TENGA, ASI BARRE EL ARRAY DE SERVICIOS
                    Me.indiceElementoEnviar = (Me.indiceTransmitir + i) Mod (NumeroMaximoServicios)

                    ' Slot states as handled here: 0 nothing to do, 1 send now, 2 failed and
                    ' waiting for a retry, 3 retries used up. Any other value is ignored.
                    Select Case arrTransmisiones(indiceCliente, indiceElementoEnviar).idEstadoTrs

                        ' A slot in state 1 is sent at once. Transmitir sets it to 0 on success or
                        ' 2 on failure. If the copy to staging fails, it leaves the slot at 1, so
                        ' it is tried again on the very next pass.
                        Case 1

                            WriteLogThread(FicheroLog, "Se va a transmitir el servicio (IndiceCliente: " & Trim(indiceCliente) & ", IndiceElementoEnviar: " & Trim(indiceElementoEnviar) & ") NbServicio= " & arrServicios(indiceElementoEnviar).nbServicio & ". Contador Reintentos: " & Trim(arrTransmisiones(indiceCliente, indiceElementoEnviar).nReintentos), 0, Me.NivelTrace)

                            'Transmitir o actualizar el archivo
                            Call Transmitir(Me.indiceElementoEnviar)

                            WriteLogThread(FicheroLog, "Fin proceso de transmitir el servicio  (IndiceCliente: " & Trim(indiceCliente) & ", IndiceElementoEnviar: " & Trim(indiceElementoEnviar) & ") NbServicio= " & arrServicios(indiceElementoEnviar).nbServicio, 0, Me.NivelTrace)

                            'Sigue habiendo trabajo, se para el bucle de tiempo sin trabajo
                            Me.TiempoSinTrabajo = 0

                        ' A waiting retry counts as work: the idle counter is cleared, so the
                        ' thread stays alive while any slot is in state 2.
                        Case 2
                            'Inicializamos tiempo sin trabajo:
                            Me.TiempoSinTrabajo = 0

                            ' Example: Transmitir zeroed this counter after the failed attempt,
                            ' and each pass adds 3. After 21 passes it reads 63, which is above
                            ' 60, and the slot is retried, about a minute after the failure.
                            arrTransmisiones(indiceCliente, indiceElementoEnviar).SegundosDesdeUltimoIntento += TimeToSleep \ 1000
                            If arrTransmisiones(indiceCliente, indiceElementoEnviar).SegundosDesdeUltimoIntento > TIEMPO_VIDA_SIN_TRABAJO Then

                                arrTransmisiones(indiceCliente, indiceElementoEnviar).SegundosDesdeUltimoIntento = 0
                                ' The slot is put back to 1 before calling Transmitir. If the copy
                                ' fails, the next pass retries it immediately through Case 1
                                ' instead of waiting another minute.
                                arrTransmisiones(indiceCliente, indiceElementoEnviar).idEstadoTrs = 1

                                'Se va a transmitir
                                WriteLogThread(FicheroLog, "Se va a transmitir el servicio (IndiceCliente: " & Trim(indiceCliente) & ", IndiceElementoEnviar: " & Trim(indiceElementoEnviar) & ") NbServicio= " & arrServicios(indiceElementoEnviar).nbServicio & ". Contador Reintentos: " & Trim(arrTransmisiones(indiceCliente, indiceElementoEnviar).nReintentos), 0, Me.NivelTrace)

                                'Transmitir
                                Call Transmitir(Me.indiceElementoEnviar)

                                WriteLogThread(FicheroLog, "Fin proceso de transmitir el servicio  (IndiceCliente: " & Trim(indiceCliente) & ", IndiceElementoEnviar: " & Trim(indiceElementoEnviar) & ") NbServicio= " & arrServicios(indiceElementoEnviar).nbServicio, 0, Me.NivelTrace)


                            End If

                        Case 3
                            ' An exhausted slot is cleared to 0 on the next pass and leaves the
                            ' retry cycle; its nReintentos count is not reset here, and this case
                            ' does not count as work.
                            arrTransmisiones(indiceCliente, indiceElementoEnviar).idEstadoTrs = 0

                    End Select


                Next

                'Actualizar el puntero a la proxima transmision
                Me.indiceTransmitir = (Me.indiceTransmitir + 1) Mod (NumeroMaximoServicios)

                ' Reached only when no pass has found a slot in state 1 or 2 for more than 60
                ' seconds. With the 3-second step, that is 21 sleeping passes.
                If Me.TiempoSinTrabajo > TIEMPO_VIDA_SIN_TRABAJO Then    ' SI ha pasado tiempo sin trabajo

                    ' A summary that Transmitir held back because of its throttle is sent here
                    ' before the thread ends, if at least 15 seconds have passed since the last
                    ' one. Otherwise the list stays in this instance until InicailizarRecursos
                    ' clears it on the next Start.
                    If Me.ServiciosEnError <> "" Then

                        'Enviamos correo electronico para avisar:
                        sTexto = "Maquina: " & Maquina & ". Cliente de envio: " & arrClientes(indiceCliente).Cliente & _
                            ": Error, se finalizado el intento de transmitir el grupo de archivos: " & Me.ServiciosEnError & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito."

                        sTexto = sTexto & ". " & vbCrLf & "El grupo de archivos (" & Me.ServiciosEnError & ") no se han enviado, reintentalo más tarde y/o ponte en contacto con el cliente para solucionr el problema. Comprueba el detalle del error antes de hablar con el cliente."

                        If Me.TiempoDesdeUltimoEnviCorreoError >= 15 Then
                            Enviarcorreo("", ListaDireccionesCorreo, "SelvaNix, Cliente de envio  " & arrClientes(indiceCliente).Cliente & ". Error nº de reintentos superado.", sTexto)

                            'Inicializar variables:
                            Me.TiempoDesdeUltimoEnviCorreoError = 0
                            Me.ServiciosEnError = ""
                        End If


                    End If


                    'No transmitir tiempo sin trabajo: dar de baja los archivos:
                    InicializarArrayTransmisiones(Me.indiceCliente, Me.indiceCliente, 0, NumeroMaximoServicios - 1)
                    ' Every slot of this client is reinitialised and the client entry reset before
                    ' the thread ends, so a later thread for the same client starts from reset
                    ' entries. The stop flag is raised afterwards to leave the loop.
                    ResetElementoArrayClientes(Me.indiceCliente)

                    Call WriteLogThread(FicheroLog, "Fin del bucle, nada que transmitir.", 0, Me.NivelTrace)

                    'PARAR el bucle de tiempo sin trabajo,, se para el thread
                    bParar = True

                Else

                    'Sumar tiempo sin trabajo
                    Me.TiempoSinTrabajo += TimeToSleep \ 1000

                    'Sumar tiempo desde el ultimo envio del correo electronico:
                    If Me.TiempoDesdeUltimoEnviCorreoError < 1800 Then
                        ' The counter stops growing at 1800. Only the comparisons against 15 and
                        ' 1800 matter, and after at most 30 minutes without a summary both are
                        ' met.
                        Me.TiempoDesdeUltimoEnviCorreoError += TimeToSleep \ 1000
                    End If

                    'DORMIR EL PROCESO
                    Thread.Sleep(TimeToSleep)

                End If

            Loop Until bParar = True

            ' When the loop ended on a Stopt request, the reset inside the loop has not run, so it
            ' runs here. After an idle timeout TiempoSinTrabajo is above 60 and this block is
            ' skipped, so the reset is not done twice.
            If Me.TiempoSinTrabajo <= TIEMPO_VIDA_SIN_TRABAJO Then
                'No transmitir tiempo sin trabajo: dar de baja los archivos:
                InicializarArrayTransmisiones(Me.indiceCliente, Me.indiceCliente, 0, NumeroMaximoServicios - 1)
                ResetElementoArrayClientes(Me.indiceCliente)

                Call WriteLogThread(FicheroLog, "Fin del bucle, orden de parar.", 0, Me.NivelTrace)
            End If

        Catch ex
            ' Only logged; slot states and the client's Estado stay as they were when the
            ' exception occurred.
            WriteLog(FicheroLog, "Error inicializando Thread, DoWork,  Err: " & ex.ToString, 0)

        End Try

    End Sub


    ''' <summary>
    ''' TipoInfo is the detail level of the message, and the line is written only when it is at most
    ''' the client's NivelTrace. A level 0 client gets only level 0 messages; a level 1 client gets
    ''' both. Each line starts with the time of day.
    ''' </summary>
    Private Sub WriteLogThread(ByVal sLogFile As String, ByVal sTexto As String, ByVal TipoInfo As Short, iNivelTraceCliente As Short)

        Dim Hora
        Dim ex As Exception

        'Limitar el volumen de escritura en el log segun el nivel de trace de cliente que deseamos:
        If TipoInfo <= iNivelTraceCliente Then

            Try
                Hora = TimeOfDay
                ' AppendAllText opens, appends and closes the file on every call and creates the
                ' file if it is missing, but not its folder, which is why InicailizarRecursos
                ' creates the log folder first. Any I/O error is swallowed, so logging never
                ' breaks the caller, but that message is lost.
                System.IO.File.AppendAllText(sLogFile, Trim(Hora) & ": " & sTexto + vbCrLf)

            Catch ex

            End Try

        End If

    End Sub

    Private Sub InicailizarRecursos()

        Dim ex As Exception
        Dim i As Short
        Dim sDir As String


        Try

            'Incializar variables de control de envio de correo electronico de error por superar el nº maximo de reintentos:
            Me.bEnviadoMensajeTamano0 = False
            ' 1800 meets both send thresholds (1800 in the HTTP paths, 15 in the FTP, SFTP and
            ' DoWork paths), so the first summary email of a run is not held back.
            Me.TiempoDesdeUltimoEnviCorreoError = 1800
            Me.ServiciosEnError = ""

            'Comprobar si el directorio del log esta creado:
            i = InStrRev(FicheroLog, "\")
            ' InStrRev gives the position of the last backslash; 0 means the log path has no
            ' folder part, and no folder is created.
            If i <> 0 Then

                sDir = Mid(FicheroLog, 1, i - 1)

                ' Example: with DiscoBase "D:" and FicheroLog "D:\Drasara\Log\X\CLI_A.log", sDir
                ' becomes "\Drasara\Log\X", the relative form CrearDirectoriosNecesarios
                ' receives.
                sDir = Replace(sDir, DiscoBase, "")
                CrearDirectoriosNecesarios(DiscoBase, sDir)

            End If

            'Situarnos en el primer servicio
            indiceTransmitir = 0

            'Crear directorio para transmitir archivos del cliente:
            CrearDirectoriosNecesarios(DiscoBase, "\Drasara\Transmitir\THR" & String.Format("{0:00000000}", arrClientes(Me.indiceCliente).idCliente))

            'Borrar ficheros sobrantes del ultimo arranque del Thread, si los hubiera de una ejecución suspendida:
            BorrarRecorriendoDirectorios(Me.DirectorioTransmision, 0)

        Catch ex

            ' A failure here is only logged and DoWork goes on. A missing staging folder then
            ' shows up as failed copies in CopiarFiheroADirTransmision.
            WriteLog(FicheroLog, "Error inicializando Thread, InicailizarRecursos,  Err: " & ex.ToString, 0)

        End Try

    End Sub

    ''' <summary>
    ''' Returns False only when the copy to staging failed or an exception was caught. True means an
    ''' attempt was made, not that it succeeded; the real outcome is left in the slot's idEstadoTrs
    ''' and nReintentos. The caller must pass Me.indiceElementoEnviar, because the copy step reads
    ''' that field.
    ''' </summary>
    Private Function Transmitir(indiceElemento As Integer) As Boolean

        Dim bCopiado As Boolean
        Dim ok As Integer
        Dim sFichero As String
        Dim sFechaInicio As String
        Dim sHora As String
        Dim sFecha As String
        Dim mi_Proxy As IWebProxy

        Dim ex As Exception

        Dim szmensaje As String

        Dim sTextoCorreo As String


        ' Estado 2 marks the client busy during the send. The normal path sets it back to
        ' ESTADO_TRS_LIBRE at the end. When the source has not been flagged as updated, the copy
        ' already in staging is sent again.
        Try

            'Activar la transmicion de un archivo ocupado:
            arrClientes(Me.indiceCliente).Estado = 2

            'El archivo se ha actualizado?
            If arrTransmisiones(Me.indiceCliente, indiceElemento).bActualizado = True Then
                'Si ha habido actualizaciones, copiar el archivo al directorio de envio:
                bCopiado = CopiarFiheroADirTransmision()
            Else
                'No ha habido actualizaciones que transmitir en este intervalo:
                bCopiado = True
            End If

            'Hora de inicio del envio:
            sFechaInicio = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
            ' sHora ends up as the start time in the form yyyy-MM-ddTHH:mm:ss from the local
            ' clock. For example, 9:05:07 on the 3rd gives day "03" and time "09:05:07".
            sFechaInicio = sFechaInicio & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
            sFechaInicio = sFechaInicio & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
            sHora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
            sHora = sHora & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
            sHora = sHora & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
            sHora = sFechaInicio & "T" & sHora

            'La copia ha ido bien?
            If bCopiado Then

                ' Set before dispatch, so a failed send still returns True; callers must read the
                ' slot state to learn the result.
                Transmitir = True
                szmensaje = ""

                Select Case Me.TipoProtocolo
                    ' Protocol 2 posts the staged file's text with a JSON-like metadata header
                    ' built from the service's fields and this thread's client id.
                    Case 2

                        Me.mi_header = ""
                        mi_Proxy = Nothing

                        Call WriteLogThread(FicheroLog, "Se transmite archivo: " & Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(Me.indiceCliente).HttpData.Url, 1, Me.NivelTrace)

                        'Determinar la cabecera de control:

                        Me.mi_header = "x-meta-feed-parameters: {"

                        ' Example of the finished header: x-meta-feed-parameters:
                        ' {"v_feed_type":"ABC","v_year_comp_id":"7",…,"v_thread":"42"}. Each value
                        ' is trimmed and wrapped in double quotes.
                        Me.mi_header = Me.mi_header &
                            """v_feed_type"":""" & Trim(arrServicios(indiceElemento).SiglasServicioEnHeader) & """"
                        Me.mi_header = Me.mi_header &
                            ",""v_year_comp_id"":""" & Trim(arrServicios(indiceElemento).idCompe) & """"
                        Me.mi_header = Me.mi_header &
                            ",""v_sport_id"":""" & Trim(arrServicios(indiceElemento).idDep) & """"
                        Me.mi_header = Me.mi_header &
                            ",""v_comp_id"":""" & Trim(arrServicios(indiceElemento).idCompeUnico) & """"
                        Me.mi_header = Me.mi_header &
                            ",""v_season_id"":""" & Trim(arrServicios(indiceElemento).idTemp) & """"
                        Me.mi_header = Me.mi_header &
                            ",""v_fg"":""" & Trim(arrServicios(indiceElemento).FG) & """"
                        Me.mi_header = Me.mi_header &
                            ",""v_fn"":""" & Trim(arrServicios(indiceElemento).FN) & """"
                        Me.mi_header = Me.mi_header &
                            ",""v_thread"":""" & Trim(myidCliente) & """"

                        Me.mi_header = Me.mi_header & "}"

                        ' GetFileInString reads the staged copy, not the source file, so what is
                        ' sent is what CopiarFiheroADirTransmision placed there.
                        szFileString = GetFileInString(Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio)

                        ' ok is 0 on success and 2 on failure (see HttpMethodPost); szmensaje
                        ' receives the status text used in logs, emails and the database row.
                        ok = HttpMethodPost(arrClientes(Me.indiceCliente).HttpData.Url, szFileString, mi_Proxy, arrClientes(Me.indiceCliente).HttpData.User, arrClientes(Me.indiceCliente).HttpData.Pwd, Me.mi_header, szmensaje)

                        ' Taken after the send, so it is the end time. It is stored as HoraEnvio
                        ' while sHora is stored as the start.
                        sFecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & "T" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

                        'Control del nº de reintentos
                        'Si ok = 0 es que se ha transmitido
                        If ok = 0 Then

                            arrTransmisiones(Me.indiceCliente, indiceElemento).idEstadoTrs = 0

                        Else


                            'Inidicar que hay que seguir reintentando, 0, 1 o 9 veces más...
                            arrTransmisiones(Me.indiceCliente, indiceElemento).idEstadoTrs = 2

                            'Y sumar un reintento
                            arrTransmisiones(Me.indiceCliente, indiceElemento).nReintentos = arrTransmisiones(Me.indiceCliente, indiceElemento).nReintentos + 1

                            ' Example with NumMaxReintentos 3: failures 1 to 3 leave the slot in
                            ' state 2 and it is retried about a minute later; the 4th failure
                            ' makes nReintentos 4, above 3, and the slot moves to 3. A
                            ' NumMaxReintentos of 0 disables the limit, so the slot retries
                            ' without end.
                            If NumMaxReintentos > 0 And arrTransmisiones(Me.indiceCliente, indiceElemento).nReintentos > NumMaxReintentos Then
                                arrTransmisiones(Me.indiceCliente, indiceElemento).idEstadoTrs = 3

                                'Email de aviso:
                                If arrClientes(Me.indiceCliente).bEmailError = True Then
                                    ' The per-client warning goes only when the client has error
                                    ' email turned on and a non-empty address. The staged file
                                    ' path is passed as the first argument.
                                    If arrClientes(Me.indiceCliente).EmailErrorAdd <> "" Then

                                        sTextoCorreo = "Maquina: " & Maquina & ". Error enviando el archivo " & arrServicios(indiceElemento).nbServicio & ". Hora: " & sFecha
                                        sTextoCorreo = sTextoCorreo & ". Datos de envio: URL  = " & arrClientes(Me.indiceCliente).HttpData.Url & ". Descripción del error: " & szmensaje

                                        Call Enviarcorreo(Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio, arrClientes(Me.indiceCliente).EmailErrorAdd, "Error enviando archivo de datos.", sTextoCorreo)

                                    End If

                                End If

                                'Enviar un correo electronico con todos los servicios que han terminado en error:

                                Me.ServiciosEnError = Me.ServiciosEnError & arrServicios(indiceElemento).nbServicio & ","

                                ' The summary names every service that reached the limit since the
                                ' last summary, not only this one.
                                sTextoCorreo = "Maquina: " & Maquina & ". Cliente de envio: " & arrClientes(Me.indiceCliente).Cliente & _
                                    ": Error, se finalizado el intento de transmitir el grupo de archivos: " & Me.ServiciosEnError & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito."

                                sTextoCorreo = sTextoCorreo & ". " & vbCrLf & "El grupo de archivos (" & Me.ServiciosEnError & ") no se han enviado, reintentalo más tarde y/o ponte en contacto con el cliente para solucionr el problema. Comprueba el detalle del error antes de hablar con el cliente."

                                ' On this path the summary goes out only when 1800 seconds have
                                ' passed since the last one. Otherwise the names keep accumulating
                                ' in ServiciosEnError and go out with a later summary or from
                                ' DoWork at idle exit.
                                If Me.TiempoDesdeUltimoEnviCorreoError >= 1800 Then
                                    Enviarcorreo(Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio, ListaDireccionesCorreo, "SelvaNix, Cliente de envio  " & arrClientes(Me.indiceCliente).Cliente & ". Error nº de reintentos superado.", sTextoCorreo)

                                    'Inicializar variables:
                                    Me.ServiciosEnError = ""
                                    Me.TiempoDesdeUltimoEnviCorreoError = 0
                                End If


                                Call WriteLogThread(FicheroLog, "Error, se finaliza el intento de transmitir el archivo: " & arrServicios(indiceElemento).nbServicio & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito.", 0, Me.NivelTrace)

                            End If

                        End If

                        Call WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & szmensaje & ". Datos transmision: " & Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(Me.indiceCliente).HttpData.Url, 1, Me.NivelTrace)

                        'Actualizar el resultado del envio:
                        If arrTransmisiones(Me.indiceCliente, indiceElemento).idServicio = -1 Then

                            ' A slot with idServicio -1 is only logged; the result row below is
                            ' still inserted with -1.
                            Call WriteLogThread(FicheroLog, "Error en idServicio = -1: " & szmensaje & ". Datos transmision: " & Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(Me.indiceCliente).HttpData.Url, 1, Me.NivelTrace)

                        End If

                        Call WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & szmensaje & ". Datos transmision: " & Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(Me.indiceCliente).HttpData.Url, 1, Me.NivelTrace)

                        ' TipoEnvio is 2 for the HTTP paths (2, 5, 6) and 1 for FTP and SFTP.
                        ' Resultado is the raw ok code. EnvioCorreo and SobrePasoNumReintentos are
                        ' always passed as 0.
                        ActualizarResultado(arrClientes(Me.indiceCliente).idCliente, arrTransmisiones(Me.indiceCliente, indiceElemento).idServicio, arrServicios(indiceElemento).nbServicio, arrServicios(indiceElemento).idCompe, arrServicios(indiceElemento).SiglasServicio, sFecha, sHora, 0, 2, ok, szmensaje, Maquina, arrServicios(indiceElemento).ArchivoCopia, arrServicios(indiceElemento).ClaveArchivo, 0)

                    ' Protocol 1 uploads the staged file over FTP, or explicit FTPS when the
                    ' client's TLS flag is 1.
                    Case 1

                        'Cambiar "PO3" por "POP" en el nombre del fichero destino

                        If InStr(arrServicios(indiceElemento).nbServicio, "PO3") Then
                            ' Only the remote name changes, and every occurrence is replaced:
                            ' "XPO3.xml" is uploaded as "XPOP.xml", while the local staged file
                            ' keeps its name. InStr returns a position, and any non-zero position
                            ' counts as True.
                            sFichero = Replace(arrServicios(indiceElemento).nbServicio, "PO3", "POP")
                        Else
                            sFichero = arrServicios(indiceElemento).nbServicio
                        End If


                        'SUBIR FICHERO
                        ok = subirFichero(Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio, arrClientes(Me.indiceCliente).FtpData.FtpAdd, Trim(arrClientes(Me.indiceCliente).FtpData.Port), arrClientes(Me.indiceCliente).FtpData.Directorio, sFichero, szmensaje)

                        sFecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & "T" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

                        Call WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & szmensaje & ". Datos transmision: " & Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(Me.indiceCliente).HttpData.Url, 1, Me.NivelTrace)

                        'Control del nº de reintentos
                        'Si ok = 0 es que se ha transmitido
                        If ok = 0 Then

                            arrTransmisiones(Me.indiceCliente, indiceElemento).idEstadoTrs = 0

                        Else

                            'Inidicar que hay que seguir reintentando, 0, 1 o 9 veces más...
                            arrTransmisiones(Me.indiceCliente, indiceElemento).idEstadoTrs = 2

                            'Y sumar un reintento
                            arrTransmisiones(Me.indiceCliente, indiceElemento).nReintentos = arrTransmisiones(Me.indiceCliente, indiceElemento).nReintentos + 1


                            ' Same retry rule as the HTTP path. Here state 3 is set after the
                            ' per-client email, and szmensaje is prefixed with the final-failure
                            ' text so the stored row shows that the attempts ended.
                            If NumMaxReintentos > 0 And arrTransmisiones(Me.indiceCliente, indiceElemento).nReintentos > NumMaxReintentos Then

                                'Email de aviso:
                                If arrClientes(Me.indiceCliente).bEmailError = True Then
                                    If arrClientes(Me.indiceCliente).EmailErrorAdd <> "" Then

                                        sTextoCorreo = "Maquina: " & Maquina & ". Error enviando el archivo " & arrServicios(indiceElemento).nbServicio & ". Hora: " & sFecha
                                        sTextoCorreo = sTextoCorreo & ". Datos de envio: Ftp Add = " & arrClientes(Me.indiceCliente).FtpData.FtpAdd & ". Descripción del error: " & szmensaje

                                        Call Enviarcorreo(Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio, arrClientes(Me.indiceCliente).EmailErrorAdd, "Elvitra Es, Error enviando archivo de datos.", sTextoCorreo)

                                    End If

                                End If

                                arrTransmisiones(Me.indiceCliente, indiceElemento).idEstadoTrs = 3

                                'Enviar un correo electronico con todos los servicios que han terminado en error:

                                Me.ServiciosEnError = Me.ServiciosEnError & arrServicios(indiceElemento).nbServicio & ","

                                sTextoCorreo = "Maquina: " & Maquina & ". Cliente de envio: " & arrClientes(Me.indiceCliente).Cliente & _
                                    ": Error, se finalizado el intento de transmitir el grupo de archivos: " & Me.ServiciosEnError & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito."

                                sTextoCorreo = sTextoCorreo & ". " & vbCrLf & "El grupo de archivos (" & Me.ServiciosEnError & ") no se han enviado, reintentalo más tarde y/o ponte en contacto con el cliente para solucionr el problema. Comprueba el detalle del error antes de hablar con el cliente."

                                ' On this path the summary is sent after 15 seconds since the last
                                ' one, so summaries from FTP clients can go out much more often
                                ' than from HTTP clients.
                                If Me.TiempoDesdeUltimoEnviCorreoError >= 15 Then
                                    Enviarcorreo(Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio, ListaDireccionesCorreo, "SelvaNix, Cliente de envio  " & arrClientes(Me.indiceCliente).Cliente & ". Error nº de reintentos superado.", sTextoCorreo)

                                    Me.TiempoDesdeUltimoEnviCorreoError = 0
                                    Me.ServiciosEnError = ""
                                End If

                                Call WriteLogThread(FicheroLog, "Error, se finaliza el intento de transmitir el archivo: " & arrServicios(indiceElemento).nbServicio & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito.", 0, Me.NivelTrace)

                                'Marcar como ERROR FINALIZADO:
                                szmensaje = "ERROR. FIN por alcanzar nº de Reintentos. " & szmensaje

                            End If

                        End If

                        'Actualizar el resultado del envio:
                        If arrTransmisiones(Me.indiceCliente, indiceElemento).idServicio = -1 Then

                            Call WriteLogThread(FicheroLog, "Error en idServicio = -1: " & szmensaje & ". Datos transmision: " & Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(Me.indiceCliente).HttpData.Url, 0, Me.NivelTrace)

                        End If

                        Call WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & szmensaje & ". Datos transmision: " & Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(Me.indiceCliente).HttpData.Url, 1, Me.NivelTrace)

                        ActualizarResultado(arrClientes(Me.indiceCliente).idCliente, arrTransmisiones(Me.indiceCliente, indiceElemento).idServicio, arrServicios(indiceElemento).nbServicio, arrServicios(indiceElemento).idCompe, arrServicios(indiceElemento).SiglasServicio, sFecha, sHora, 0, 1, ok, szmensaje, Maquina, arrServicios(indiceElemento).ArchivoCopia, arrServicios(indiceElemento).ClaveArchivo, 0)

                    ' SFTP uses the same name change, retry rule, throttle and database row as
                    ' FTP. The upload goes through subirFicheroViaSFTP, which does not take the
                    ' configured port.
                    Case 4   'SFTP

                        'Cambiar "PO3" por "POP" en el nombre del fichero destino

                        If InStr(arrServicios(indiceElemento).nbServicio, "PO3") Then
                            sFichero = Replace(arrServicios(indiceElemento).nbServicio, "PO3", "POP")
                        Else
                            sFichero = arrServicios(indiceElemento).nbServicio
                        End If


                        'SUBIR FICHERO
                        ok = subirFicheroViaSFTP(Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio, arrClientes(Me.indiceCliente).FtpData.FtpAdd, arrClientes(Me.indiceCliente).FtpData.Directorio, sFichero, szmensaje)

                        sFecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & "T" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

                        Call WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & szmensaje & ". Datos transmision: " & Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(Me.indiceCliente).HttpData.Url, 1, Me.NivelTrace)

                        'Control del nº de reintentos
                        'Si ok = 0 es que se ha transmitido
                        If ok = 0 Then

                            arrTransmisiones(Me.indiceCliente, indiceElemento).idEstadoTrs = 0

                        Else

                            'Inidicar que hay que seguir reintentando, 0, 1 o 9 veces más...
                            arrTransmisiones(Me.indiceCliente, indiceElemento).idEstadoTrs = 2

                            'Y sumar un reintento
                            arrTransmisiones(Me.indiceCliente, indiceElemento).nReintentos = arrTransmisiones(Me.indiceCliente, indiceElemento).nReintentos + 1


                            If NumMaxReintentos > 0 And arrTransmisiones(Me.indiceCliente, indiceElemento).nReintentos > NumMaxReintentos Then

                                'Email de aviso:
                                If arrClientes(Me.indiceCliente).bEmailError = True Then
                                    If arrClientes(Me.indiceCliente).EmailErrorAdd <> "" Then

                                        sTextoCorreo = "Maquina: " & Maquina & ". Error enviando el archivo " & arrServicios(indiceElemento).nbServicio & ". Hora: " & sFecha
                                        sTextoCorreo = sTextoCorreo & ". Datos de envio: SFTP Add = " & arrClientes(Me.indiceCliente).FtpData.FtpAdd & ". Descripción del error: " & szmensaje

                                        Call Enviarcorreo(Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio, arrClientes(Me.indiceCliente).EmailErrorAdd, "Elvitra Es, Error enviando archivo de datos.", sTextoCorreo)

                                    End If

                                End If

                                arrTransmisiones(Me.indiceCliente, indiceElemento).idEstadoTrs = 3

                                'Enviar un correo electronico con todos los servicios que han terminado en error:

                                Me.ServiciosEnError = Me.ServiciosEnError & arrServicios(indiceElemento).nbServicio & ","

                                sTextoCorreo = "Maquina: " & Maquina & ". Cliente de envio: " & arrClientes(Me.indiceCliente).Cliente & _
                                    ": Error, se finalizado el intento de transmitir el grupo de archivos: " & Me.ServiciosEnError & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito."

                                sTextoCorreo = sTextoCorreo & ". " & vbCrLf & "El grupo de archivos (" & Me.ServiciosEnError & ") no se han enviado, reintentalo más tarde y/o ponte en contacto con el cliente para solucionr el problema. Comprueba el detalle del error antes de hablar con el cliente."

                                If Me.TiempoDesdeUltimoEnviCorreoError >= 15 Then
                                    Enviarcorreo(Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio, ListaDireccionesCorreo, "SelvaNix, Cliente de envio  " & arrClientes(Me.indiceCliente).Cliente & ". Error nº de reintentos superado.", sTextoCorreo)

                                    Me.TiempoDesdeUltimoEnviCorreoError = 0
                                    Me.ServiciosEnError = ""
                                End If


                                Call WriteLogThread(FicheroLog, "Error, se finaliza el intento de transmitir el archivo: " & arrServicios(indiceElemento).nbServicio & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito.", 0, Me.NivelTrace)

                                'Marcar como ERROR FINALIZADO:
                                szmensaje = "ERROR. FIN por alcanzar nº de Reintentos. " & szmensaje
                            End If

                        End If

                        'Actualizar el resultado del envio:
                        If arrTransmisiones(Me.indiceCliente, indiceElemento).idServicio = -1 Then

                            Call WriteLogThread(FicheroLog, "Error en idServicio = -1: " & szmensaje & ". Datos transmision: " & Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(Me.indiceCliente).HttpData.Url, 0, Me.NivelTrace)

                        End If

                        Call WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & szmensaje & ". Datos transmision: " & Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(Me.indiceCliente).HttpData.Url, 1, Me.NivelTrace)

                        ActualizarResultado(arrClientes(Me.indiceCliente).idCliente, arrTransmisiones(Me.indiceCliente, indiceElemento).idServicio, arrServicios(indiceElemento).nbServicio, arrServicios(indiceElemento).idCompe, arrServicios(indiceElemento).SiglasServicio, sFecha, sHora, 0, 1, ok, szmensaje, Maquina, arrServicios(indiceElemento).ArchivoCopia, arrServicios(indiceElemento).ClaveArchivo, 0)


                    ' Protocol 5 posts a body built for this element by the method called below
                    ' instead of the staged file's text. The header stays empty and HttpMethodPost
                    ' sets a form-urlencoded content type.
                    Case 5

                        Me.mi_header = ""
                        mi_Proxy = Nothing

                        Call WriteLogThread(FicheroLog, "Se transmite archivo: " & Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(Me.indiceCliente).HttpData.Url, 1, Me.NivelTrace)


                        szFileString = EnviarAEvtetia(indiceElemento)

                        ' The whole body goes to the log at detail level 1, so it appears only for
                        ' clients with NivelTrace 1 or higher.
                        WriteLogThread(FicheroLog, "Datos a enviar: " & szFileString, 1, Me.NivelTrace)

                        ok = HttpMethodPost(arrClientes(Me.indiceCliente).HttpData.Url, szFileString, mi_Proxy, arrClientes(Me.indiceCliente).HttpData.User, arrClientes(Me.indiceCliente).HttpData.Pwd, Me.mi_header, szmensaje)

                        sFecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & "T" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

                        ' Same retry and email rules as protocol 2, including the 1800-second
                        ' throttle on the summary.
                        If ok = 0 Then

                            arrTransmisiones(Me.indiceCliente, indiceElemento).idEstadoTrs = 0

                        Else
                            'Inidicar que hay que seguir reintentando, 0, 1 o 9 veces más...
                            arrTransmisiones(Me.indiceCliente, indiceElemento).idEstadoTrs = 2

                            'Y sumar un reintento
                            arrTransmisiones(Me.indiceCliente, indiceElemento).nReintentos = arrTransmisiones(Me.indiceCliente, indiceElemento).nReintentos + 1

                            If NumMaxReintentos > 0 And arrTransmisiones(Me.indiceCliente, indiceElemento).nReintentos > NumMaxReintentos Then
                                arrTransmisiones(Me.indiceCliente, indiceElemento).idEstadoTrs = 3

                                'Email de aviso:
                                If arrClientes(Me.indiceCliente).bEmailError = True Then
                                    If arrClientes(Me.indiceCliente).EmailErrorAdd <> "" Then

                                        sTextoCorreo = "Maquina: " & Maquina & ". Error enviando el archivo " & arrServicios(indiceElemento).nbServicio & ". Hora: " & sFecha
                                        sTextoCorreo = sTextoCorreo & ". Datos de envio: URL  = " & arrClientes(Me.indiceCliente).HttpData.Url & ". Descripción del error: " & szmensaje

                                        Enviarcorreo(Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio, arrClientes(Me.indiceCliente).EmailErrorAdd, "Error enviando archivo de datos.", sTextoCorreo)

                                    End If

                                End If

                                'Enviar un correo electronico con todos los servicios que han terminado en error:

                                Me.ServiciosEnError = Me.ServiciosEnError & arrServicios(indiceElemento).nbServicio & ","

                                sTextoCorreo = "Maquina: " & Maquina & ". Cliente de envio: " & arrClientes(Me.indiceCliente).Cliente & _
                                    ": Error, se finalizado el intento de transmitir el grupo de archivos: " & Me.ServiciosEnError & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito."

                                sTextoCorreo = sTextoCorreo & ". " & vbCrLf & "El grupo de archivos (" & Me.ServiciosEnError & ") no se han enviado, reintentalo más tarde y/o ponte en contacto con el cliente para solucionr el problema. Comprueba el detalle del error antes de hablar con el cliente."

                                If Me.TiempoDesdeUltimoEnviCorreoError >= 1800 Then
                                    Enviarcorreo(Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio, ListaDireccionesCorreo, "SelvaNix, Cliente de envio  " & arrClientes(Me.indiceCliente).Cliente & ". Error nº de reintentos superado.", sTextoCorreo)

                                    'Inicializar variables:
                                    Me.ServiciosEnError = ""
                                    Me.TiempoDesdeUltimoEnviCorreoError = 0
                                End If

                                Call WriteLogThread(FicheroLog, "Error, se finaliza el intento de transmitir el archivo: " & arrServicios(indiceElemento).nbServicio & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito.", 0, Me.NivelTrace)

                            End If

                        End If

                        Call WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & szmensaje & ". Datos transmision: " & Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(Me.indiceCliente).HttpData.Url, 1, Me.NivelTrace)

                        'Actualizar el resultado del envio:
                        If arrTransmisiones(Me.indiceCliente, indiceElemento).idServicio = -1 Then

                            Call WriteLogThread(FicheroLog, "Error en idServicio = -1: " & szmensaje & ". Datos transmision: " & Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(Me.indiceCliente).HttpData.Url, 1, Me.NivelTrace)

                        End If

                        Call WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & szmensaje & ". Datos transmision: " & Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(Me.indiceCliente).HttpData.Url, 1, Me.NivelTrace)

                        ActualizarResultado(arrClientes(Me.indiceCliente).idCliente, arrTransmisiones(Me.indiceCliente, indiceElemento).idServicio, arrServicios(indiceElemento).nbServicio, arrServicios(indiceElemento).idCompe, arrServicios(indiceElemento).SiglasServicio, sFecha, sHora, 0, 2, ok, szmensaje, Maquina, arrServicios(indiceElemento).ArchivoCopia, arrServicios(indiceElemento).ClaveArchivo, 0)


                    ' Protocol 6 follows protocol 5 step for step, with its own body builder.
                    ' HttpMethodPost gives it a multipart content type and an explicit
                    ' Content-Length.
                    Case 6

                        Me.mi_header = ""
                        mi_Proxy = Nothing

                        Call WriteLogThread(FicheroLog, "Se transmite archivo: " & Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(Me.indiceCliente).HttpData.Url, 1, Me.NivelTrace)

                        szFileString = EnviarAWelrodor(indiceElemento)

                        WriteLogThread(FicheroLog, "Datos a enviar: " & szFileString, 1, Me.NivelTrace)

                        ok = HttpMethodPost(arrClientes(Me.indiceCliente).HttpData.Url, szFileString, mi_Proxy, arrClientes(Me.indiceCliente).HttpData.User, arrClientes(Me.indiceCliente).HttpData.Pwd, Me.mi_header, szmensaje)

                        sFecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & "T" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

                        If ok = 0 Then

                            arrTransmisiones(Me.indiceCliente, indiceElemento).idEstadoTrs = 0

                        Else
                            'Inidicar que hay que seguir reintentando, 0, 1 o 9 veces más...
                            arrTransmisiones(Me.indiceCliente, indiceElemento).idEstadoTrs = 2

                            'Y sumar un reintento
                            arrTransmisiones(Me.indiceCliente, indiceElemento).nReintentos = arrTransmisiones(Me.indiceCliente, indiceElemento).nReintentos + 1

                            If NumMaxReintentos > 0 And arrTransmisiones(Me.indiceCliente, indiceElemento).nReintentos > NumMaxReintentos Then
                                arrTransmisiones(Me.indiceCliente, indiceElemento).idEstadoTrs = 3

                                'Email de aviso:
                                If arrClientes(Me.indiceCliente).bEmailError = True Then
                                    If arrClientes(Me.indiceCliente).EmailErrorAdd <> "" Then

                                        sTextoCorreo = "Maquina: " & Maquina & ". Error enviando el archivo " & arrServicios(indiceElemento).nbServicio & ". Hora: " & sFecha
                                        sTextoCorreo = sTextoCorreo & ". Datos de envio: URL  = " & arrClientes(Me.indiceCliente).HttpData.Url & ". Descripción del error: " & szmensaje

                                        Enviarcorreo(Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio, arrClientes(Me.indiceCliente).EmailErrorAdd, "Error enviando archivo de datos.", sTextoCorreo)

                                    End If

                                End If

                                'Enviar un correo electronico con todos los servicios que han terminado en error:

                                Me.ServiciosEnError = Me.ServiciosEnError & arrServicios(indiceElemento).nbServicio & ","

                                sTextoCorreo = "Maquina: " & Maquina & ". Cliente de envio: " & arrClientes(Me.indiceCliente).Cliente & _
                                    ": Error, se finalizado el intento de transmitir el grupo de archivos: " & Me.ServiciosEnError & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito."

                                sTextoCorreo = sTextoCorreo & ". " & vbCrLf & "El grupo de archivos (" & Me.ServiciosEnError & ") no se han enviado, reintentalo más tarde y/o ponte en contacto con el cliente para solucionr el problema. Comprueba el detalle del error antes de hablar con el cliente."

                                If Me.TiempoDesdeUltimoEnviCorreoError >= 1800 Then
                                    Enviarcorreo(Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio, ListaDireccionesCorreo, "SelvaNix, Cliente de envio  " & arrClientes(Me.indiceCliente).Cliente & ". Error nº de reintentos superado.", sTextoCorreo)

                                    'Inicializar variables:
                                    Me.ServiciosEnError = ""
                                    Me.TiempoDesdeUltimoEnviCorreoError = 0
                                End If


                                Call WriteLogThread(FicheroLog, "Error, se finaliza el intento de transmitir el archivo: " & arrServicios(indiceElemento).nbServicio & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito.", 0, Me.NivelTrace)

                            End If

                        End If

                        Call WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & szmensaje & ". Datos transmision: " & Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(Me.indiceCliente).HttpData.Url, 1, Me.NivelTrace)

                        'Actualizar el resultado del envio:
                        If arrTransmisiones(Me.indiceCliente, indiceElemento).idServicio = -1 Then

                            Call WriteLogThread(FicheroLog, "Error en idServicio = -1: " & szmensaje & ". Datos transmision: " & Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(Me.indiceCliente).HttpData.Url, 1, Me.NivelTrace)

                        End If

                        Call WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & szmensaje & ". Datos transmision: " & Me.DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(Me.indiceCliente).HttpData.Url, 1, Me.NivelTrace)

                        ' After this row is written, the slot's SegundosDesdeUltimoIntento is
                        ' zeroed, which starts the one-minute wait DoWork uses for a retry.
                        ActualizarResultado(arrClientes(Me.indiceCliente).idCliente, arrTransmisiones(Me.indiceCliente, indiceElemento).idServicio, arrServicios(indiceElemento).nbServicio, arrServicios(indiceElemento).idCompe, arrServicios(indiceElemento).SiglasServicio, sFecha, sHora, 0, 2, ok, szmensaje, Maquina, arrServicios(indiceElemento).ArchivoCopia, arrServicios(indiceElemento).ClaveArchivo, 0)

                End Select

                'Inicializamos el contador de tiempo sin trabajo del servicio:
                arrTransmisiones(Me.indiceCliente, indiceElemento).SegundosDesdeUltimoIntento = 0

            Else

                'No se ha copiado el archivo, abortamos el intento
                Transmitir = False

            End If

            'Liberar el cliente y ponerlo a libre:
            arrClientes(Me.indiceCliente).Estado = ESTADO_TRS_LIBRE


        Catch ex
            ' The catch logs the exception, emails a fixed notice address, puts the slot in state
            ' 2 and counts one more retry, so DoWork retries after the usual wait.
            Call WriteLogThread(FicheroLog, "ERROR Transmitir,  Cliente: " & arrClientes(Me.indiceCliente).Cliente & ", Servicio: " & arrServicios(indiceElemento).nbServicio & ". Err: " & ex.ToString, 0, Me.NivelTrace)

            ' Estado is set to 2 here, and this path does not set it back to ESTADO_TRS_LIBRE.
            arrClientes(Me.indiceCliente).Estado = 2

            'Enviar correo con el fallo
            Call Enviarcorreo("", "aviso1@transmisor.example", "Error Transmisor", "Maquina: " & Maquina & ", Cliente: " & arrClientes(Me.indiceCliente).Cliente & ", Servicio: " & arrServicios(indiceElemento).nbServicio & ". Transmitir: " & ex.ToString)

            'Activar la transmicion de un archivo apto:
            arrTransmisiones(Me.indiceCliente, indiceElemento).idEstadoTrs = 2

            'Y sumar un reintento
            arrTransmisiones(Me.indiceCliente, indiceElemento).nReintentos = arrTransmisiones(Me.indiceCliente, indiceElemento).nReintentos + 1

            ' False tells the caller the attempt ended in an exception; the slot has already been
            ' put back into the retry cycle.
            Transmitir = False
        End Try

    End Function

    ''' <summary>
    ''' Posts postData to postUrl with Basic credentials and returns 0 on success and 2 on failure.
    ''' sMensaje gets the HTTP status, description and reply body, or an error text. The status
    ''' checks run in the Finally block, so they run even after the Catch blocks leave with Exit
    ''' Function.
    ''' </summary>
    Private Function HttpMethodPost(ByVal postUrl As String, ByVal postData As String, ByVal proxyServer As IWebProxy, ByVal user As String, ByVal password As String, my_var_header As String, ByRef sMensaje As String) As Integer

        Dim m_Request As HttpWebRequest = Nothing
        Dim m_Response As HttpWebResponse = Nothing
        Dim m_st As Stream = Nothing
        Dim m_br As BinaryReader = Nothing
        Dim read As Byte()
        Dim total As Integer
        Dim myFileStream As FileStream = Nothing
        Dim ByteArray As Byte()
        Dim miEncoding As Encoding = Encoding.Default
        Dim nombre As String
        Dim numBytes As Integer
        Dim i As Short
        Dim vec_var_header() As String
        Dim HttpCode As Integer

        Dim respuestaApp As String

        respuestaApp = ""

        Try
            ' The System will try to find the Protocol Needed
            ' To Connect to the Web Service In order to Pass the values
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

            ' Needed for Set No Wait for 100 def.
            If IsNothing(proxyServer) Then
                ' Also process-wide and never set back. Bodies are sent without waiting for a
                ' 100-Continue reply, but the setting is changed only when no proxy is given.
                System.Net.ServicePointManager.Expect100Continue = False
            End If

            Try
                ' Create a new WebClient instance.
                m_Request = DirectCast(WebRequest.Create(postUrl), HttpWebRequest)
            Catch ex As Exception
                WriteLogThread(Me.FicheroLog, "ERROR: URL NO Valida:  " & postUrl, 0, Me.NivelTrace)
                ' The Finally block still runs, but with no response and a non-zero result it
                ' changes nothing, so the caller gets 2 and this message.
                HttpMethodPost = 2
                sMensaje = "ERROR: HttpMethodPost, URL NO Validaa:  " & postUrl
                Exit Function
            End Try

            m_Request.Method = "POST"
            m_Request.ContentType = "text/xml"
            ' The caller passes Nothing for the proxy, so the request goes out directly without
            ' one.
            m_Request.Proxy = proxyServer

            ' Generate Credencials
            Dim mi_Request As New NetworkCredential(user, password)
            Dim credCache As CredentialCache = New CredentialCache()
            ' The credentials are registered only for the Basic scheme at this exact URI;
            ' HttpWebRequest sends them in answer to the server's authentication challenge.
            credCache.Add(New Uri(postUrl), "Basic", mi_Request)

            m_Request.Credentials = credCache

            ' The body is encoded with the system default encoding, and miEncoding (the same
            ' encoding) decodes the reply below.
            ByteArray = Encoding.Default.GetBytes(postData)



            ' Protocols 5 and 6 get their own headers. Every other type, protocol 2 included,
            ' falls into Case Else and gets the '#'-separated custom headers.
            Select Case Me.TipoProtocolo

                Case 5

                    'Cabeceras para la transmision:
                    m_Request.ProtocolVersion = Net.HttpVersion.Version11
                    ' The Host header is taken from the URL by GetHostFromUrl. KeepAlive False
                    ' closes the connection after this single post.
                    m_Request.Host = GetHostFromUrl(postUrl)
                    m_Request.KeepAlive = False
                    m_Request.ContentType = "application/x-www-form-urlencoded"

                Case 6

                    'Cabeceras para la transmision:
                    m_Request.ProtocolVersion = Net.HttpVersion.Version11
                    m_Request.Host = GetHostFromUrl(postUrl)
                    ' Trim turns the length into text and the implicit conversion turns it back
                    ' into a number, so the value is the byte count of the body.
                    m_Request.ContentLength = Trim(ByteArray.Length)
                    m_Request.KeepAlive = False
                    m_Request.ContentType = "multipart/form-data; boundary=AaB03x"

                Case Else

                    ' Spoof Firebox
                    m_Request.UserAgent = "User-Agent:Mozilla/5.0 (EC; Redhat; Linux x86_64; Elvitra; rv:42.0) Firefox/42.0"

                    ' Example: "A: 1#B: 2" adds two headers. Each piece must be "name: value"
                    ' text; a piece Headers.Add rejects throws, and the general Catch returns 2.
                    vec_var_header = Split(my_var_header, "#")

                    For i = 0 To UBound(vec_var_header)
                        m_Request.Headers.Add(vec_var_header(i))
                    Next

                    ' Content-Length must match the bytes written below.
                    m_Request.ContentLength = ByteArray.Length


            End Select


            ' The body is written and the stream closed before GetResponse, which sends the
            ' request and waits for the reply.
            m_st = m_Request.GetRequestStream()
            m_st.Write(ByteArray, 0, ByteArray.Length)
            m_st.Close()
            m_st = Nothing
            ' Get the response from the Webserver
            m_Response = DirectCast(m_Request.GetResponse(), HttpWebResponse)

            ' The reader's UTF8 argument has no effect on the result, because ReadBytes returns
            ' raw bytes; the text is decoded with miEncoding instead.
            m_br = New BinaryReader(m_Response.GetResponseStream(), Encoding.UTF8)
            total = 0

            respuestaApp = ""

            Do While True

                ' Reads up to 4096 bytes at a time; an empty array means the end of the reply.
                read = m_br.ReadBytes(4096)

                If read.Length = 0 Then
                    ' Nothing else to read
                    Exit Do
                End If

                respuestaApp = respuestaApp & miEncoding.GetString(read)
                total = total + read.Length


            Loop

        Catch ex As WebException
            ' HTTP error statuses arrive here with ex.Response set, so the Finally block can still
            ' classify them. Timeouts and connection failures give Nothing. The return value is
            ' not set here and stays 0 until the Finally block sets it.
            WriteLogThread(Me.FicheroLog, " Error: " & ex.ToString & "HttpMethodPost, URL: " & postUrl, 0, Me.NivelTrace)
            m_Response = DirectCast(ex.Response, HttpWebResponse)
        Catch ex As Exception

            ' Other errors leave with 2. The Finally block still runs, and if a response had
            ' already been received, its status decides the result and replaces sMensaje.
            sMensaje = "URL: " & postUrl & ". Cod error: " & ex.ToString
            WriteLogThread(Me.FicheroLog, sMensaje, 0, Me.NivelTrace)
            HttpMethodPost = 2
            sMensaje = "ERROR: HttpMethodPost, Cod. err:  " & ex.ToString
            Exit Function

        Finally
            ' Close and clean up the StreamReader

            If Not (IsNothing(m_Response)) Then
                ' Runs whenever a response exists, whether it came normally or through the
                ' WebException.
                HttpCode = CInt(m_Response.StatusCode)
                sMensaje = "URL: " & postUrl & ". Cod. Respuesta Http:" & Trim(m_Response.StatusCode) & ". Http Status Description: " & Trim(m_Response.StatusDescription) & ". Respuesta app: " & respuestaApp
                m_Response.Close()

                WriteLogThread(Me.FicheroLog, sMensaje, 1, Me.NivelTrace)

                'Analizar el codigo Http y el resultado html de la aplicación remota:
                If (InStr(UCase(respuestaApp), "OK")) <> 0 Or HttpCode = 201 Or HttpCode = 200 Then

                    HttpMethodPost = 0
                Else

                    If HttpCode <> 200 Then
                        HttpMethodPost = 2
                    Else
                        'El código Http es 200 pero la respuesta de la app remota no es OK
                        HttpMethodPost = 1
                    End If

                    WriteLogThread(Me.FicheroLog, "ERROR, respuesta de la aplicación remota: " & respuestaApp & ". url: " & postUrl, 0, Me.NivelTrace)

                End If


            Else

                ' No response: if nothing set the result yet (it is still the default 0), the
                ' failure is reported with the timeout text and 2, whatever the underlying cause
                ' was.
                If HttpMethodPost = 0 Then
                    WriteLogThread(Me.FicheroLog, "ERROR: Timeout, tiempo de espera:  " & Trim(TiempoEsperaRespuestaHTTP) & " mls. URL: " & postUrl, 0, Me.NivelTrace)
                    HttpMethodPost = 2
                    sMensaje = "ERROR: Timeout, tiempo de espera:  " & Trim(TiempoEsperaRespuestaHTTP) & " mls"
                End If

            End If

        End Try

    End Function

    'Funcion que copia el archivo a transmitir
    Private Function CopiarFiheroADirTransmision() As Boolean

        ' False is the default, so any exception in the copy leaves the function returning False.
        CopiarFiheroADirTransmision = False

        ' The source is copied into staging under the service name, replacing an older copy.
        ' bActualizado is cleared only after a successful copy, so a failed copy is attempted
        ' again with the flag still set.
        Try

            'Copiar el archivo a transmitir:
            My.Computer.FileSystem.CopyFile(arrServicios(indiceElementoEnviar).Archivo, Me.DirectorioTransmision & arrServicios(indiceElementoEnviar).nbServicio, True)
            arrTransmisiones(Me.indiceCliente, indiceElementoEnviar).bActualizado = False

            'Exito, el archivo se ha copiado:
            CopiarFiheroADirTransmision = True

        Catch ex As Exception
            WriteLogThread(Me.FicheroLog, ex.ToString, 0, Me.NivelTrace)
        End Try

    End Function


    ''' <summary>
    ''' Inserts one row into Envios_Envios describing a send attempt, through an ADODB command with
    ''' positional parameters. The insert happens only while bConexionMySqlTH is True; otherwise the
    ''' call only logs that the database is disconnected.
    ''' </summary>
    Private Sub ActualizarResultado(ByVal idCliente As Integer, ByVal idServicio As Integer, ByVal Servicio As String, ByVal idCompe As Integer, ByVal siglasProducto As String, ByVal HoraFinEnvio As String, ByVal HoraInicioEnvio As String, ByVal EnvioCorreo As Short, ByVal iTipoEnvio As Short, ByVal Resultado As Short, ByVal Respuesta As String, Maquina As String, FicheroEnviado As String, idFicheroEnviado As String, ByVal SobrePasoNumReintentos As Short)

        Dim Tstart, Tstop, TTotal As Integer
        Dim sqlExec As String = ""
        Dim texto As String
        Dim cmd As ADODB.Command

        If bConexionMySqlTH = True Then

            Try

                Tstart = My.Computer.Clock.TickCount

                ' ADO Errors. 
                sqlExec = "INSERT INTO Envios_Envios ("
                sqlExec = sqlExec & "idCliente,"
                sqlExec = sqlExec & "idServicio,"
                sqlExec = sqlExec & "Servicio,"
                sqlExec = sqlExec & "HoraEnvio,"
                sqlExec = sqlExec & "Resultado,"
                sqlExec = sqlExec & "TipoEnvio,"
                sqlExec = sqlExec & "HoraInicioEnvio,"
                sqlExec = sqlExec & "EnvioCorreo,"
                sqlExec = sqlExec & "Respuesta,"
                sqlExec = sqlExec & "Maquina,"
                sqlExec = sqlExec & "FicheroEnviado,"
                sqlExec = sqlExec & "idFicheroEnviado,"
                sqlExec = sqlExec & "idCompe,"
                sqlExec = sqlExec & "siglasProducto"
                ' 14 placeholders. ADODB binds '?' by position, so the order of the Append calls
                ' below must follow this column list exactly.
                sqlExec = sqlExec & ") VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?,?)"

                cmd = New ADODB.Command
                cmd.ActiveConnection = bdMySQLTH
                cmd.CommandText = sqlExec

                cmd.Parameters.Append(cmd.CreateParameter("idCliente", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 0, idCliente))
                cmd.Parameters.Append(cmd.CreateParameter("idServicio", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 0, idServicio))
                ' Text parameters are sized to the trimmed length plus one; for example "A.xml"
                ' gets size 6.
                cmd.Parameters.Append(cmd.CreateParameter("Servicio", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Len(Trim(Servicio)) + 1, Trim(Servicio)))
                ' Appending "" turns Nothing into an empty string, so Len works and an empty text
                ' is sent instead of a null.
                cmd.Parameters.Append(cmd.CreateParameter("HoraEnvio", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Len(HoraFinEnvio & "") + 1, HoraFinEnvio & ""))
                cmd.Parameters.Append(cmd.CreateParameter("Resultado", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 0, CInt(Resultado)))
                cmd.Parameters.Append(cmd.CreateParameter("TipoEnvio", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 0, CInt(iTipoEnvio)))
                cmd.Parameters.Append(cmd.CreateParameter("HoraInicioEnvio", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Len(Trim(HoraInicioEnvio)) + 1, Trim(HoraInicioEnvio)))
                cmd.Parameters.Append(cmd.CreateParameter("EnvioCorreo", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 0, CInt(EnvioCorreo)))
                cmd.Parameters.Append(cmd.CreateParameter("Respuesta", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Len(Respuesta & "") + 1, Respuesta & ""))
                cmd.Parameters.Append(cmd.CreateParameter("Maquina", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Len(Trim(Maquina)) + 1, Trim(Maquina)))
                cmd.Parameters.Append(cmd.CreateParameter("FicheroEnviado", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Len(Trim(FicheroEnviado)) + 1, Trim(FicheroEnviado)))
                cmd.Parameters.Append(cmd.CreateParameter("idFicheroEnviado", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Len(Trim(idFicheroEnviado)) + 1, Trim(idFicheroEnviado)))
                cmd.Parameters.Append(cmd.CreateParameter("idCompe", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 0, idCompe))
                cmd.Parameters.Append(cmd.CreateParameter("siglasProducto", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Len(Trim(siglasProducto)) + 1, Trim(siglasProducto)))

                cmd.Execute()

            Catch ex As Exception

                WriteLogThread(Me.FicheroLog, "ERROR, ActualizarResultado, sentecia Sql: " & sqlExec & ". Error: " & ex.ToString, 0, Me.NivelTrace)
                ' One failed insert clears the flag. It is not a member of this class, so every
                ' later call here skips the insert and logs at level 0 until something sets it
                ' True again.
                bConexionMySqlTH = False

            End Try

            Tstop = My.Computer.Clock.TickCount

            TTotal = Tstop - Tstart

            ' TickCount is in milliseconds. Example: 2350 is logged as "2 sgs y 350 milesimas".
            texto = "ActualizarResultado, Ha tardado: " & Trim(TTotal \ 1000) & " sgs y " & Trim(TTotal Mod 1000) & " milesimas. "

            WriteLogThread(Me.FicheroLog, texto, 1, Me.NivelTrace)

        Else

            texto = "ActualizarResultado, no se ha podido grabar en la base de datos lo que sigue: La base dedatos esta desconectada (bConexionMySqlTH = false)"

            WriteLogThread(Me.FicheroLog, texto, 0, Me.NivelTrace)

        End If

    End Sub

    'FTP FUNCTIONS
    Private Function creaDirectorio(ByVal dir As String, ByRef sMensaje As String) As Integer
        Dim request As FtpWebRequest
        Dim response As FtpWebResponse

        Dim d As String
        Dim ex As Exception


        ' Sends MKD for the full URI with the client's FTP user and password. It returns 0 on
        ' success or 1 with the error text in sMensaje; passive mode and TLS are not set on this
        ' request.
        Try
            creaDirectorio = 0
            sMensaje = ""

            d = dir

            request = WebRequest.Create(New Uri(d))

            'añadimos los permisos de acceso
            request.Credentials = New NetworkCredential(arrClientes(Me.indiceCliente).FtpData.User, arrClientes(Me.indiceCliente).FtpData.Pwd)

            'instrucción para crear el directorio
            request.Method = "MKD"

            'obtenemos la respuesta
            Try

                response = request.GetResponse

                'cerramos
                response.Close()
                WriteLogThread(Me.FicheroLog, "Directorio " & Trim(dir) & " creado.", 1, Me.NivelTrace)

            Catch ex

                sMensaje = ex.Message
                WriteLogThread(Me.FicheroLog, ex.Message, 0, Me.NivelTrace)
                creaDirectorio = 1

            End Try

        Catch ex

            sMensaje = ex.Message
            WriteLogThread(Me.FicheroLog, ex.Message, 0, Me.NivelTrace)
            creaDirectorio = 1

        End Try

    End Function

    ''' <summary>
    ''' Uploads one local file with STOR, then asks for the remote size with SIZE. It returns 0 with
    ''' "OK", or 1 with a message when creating the request fails, the upload throws, or the remote
    ''' size is 0.
    ''' </summary>
    Private Function subirFichero(ByVal fichero As String, ByVal ftpAdd As String, ByVal sport As String, ByVal sdir As String, ByVal ficheroDestino As String, ByRef sMensaje As String) As Integer
        Dim fInfo As New System.IO.FileInfo(fichero)
        Dim bytesR() As Byte
        Dim numBytes, numBytesLeidos As Integer
        Dim ftpURL As String
        Dim Log As String
        Dim request As FtpWebRequest
        Dim stream As Stream
        Dim inFichero As System.IO.FileStream
        Dim response As FtpWebResponse

        Dim i As Short
        Dim sDir As String = ""
        Dim sOldDir As String = ""
        Dim x As String
        Dim ex As Exception
        Dim sFtpAdd As String = ""
        Dim sTexto As String

        subirFichero = 0
        sMensaje = ""

        ' Example: ftpAdd "H", sport "21", sdir "D", ficheroDestino "F" give the ftp scheme
        ' followed by H:21/D/F. An empty port or folder is left out together with its separator.
        ftpURL = "ftp://" & ftpAdd
        If sport <> "" Then
            ftpURL = ftpURL & ":" & sport
        End If
        If sdir <> "" Then
            ftpURL = ftpURL & "/" & sdir
        End If

        'Añadir el nombre del fichero de salida:
        ftpURL = ftpURL & "/" & ficheroDestino

        request = Nothing

        'SI ES EXPLICITO EL FTPS: TLS
        If arrClientes(Me.indiceCliente).FtpData.TLS = 1 Then
            ' The callback is set on ServicePointManager, so it applies process-wide. It accepts a
            ' server certificate only when default validation reported no error.
            ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf AcceptAllCertifications)
        End If

        Try
            ' An unparsable address returns 1 before any connection is attempted.
            request = WebRequest.Create(New Uri(ftpURL))
        Catch ex

            WriteLogThread(Me.FicheroLog, ex.Message, 0, Me.NivelTrace)
            sMensaje = ex.Message & ". " & ex.ToString
            subirFichero = 1
            Exit Function

        End Try

        Try
            request.Credentials = New NetworkCredential(arrClientes(Me.indiceCliente).FtpData.User, arrClientes(Me.indiceCliente).FtpData.Pwd)
        Catch ex

            WriteLogThread(Me.FicheroLog, ex.Message, 0, Me.NivelTrace)
            sMensaje = ex.Message & ". " & ex.ToString
            subirFichero = 1

        End Try

        'Keep-Alive must be set to true for explicit TLS connections. 

        request.KeepAlive = True

        ' With TLS 1 the request uses explicit FTPS (EnableSsl), and keep-alive stays on for that
        ' control connection.
        If arrClientes(Me.indiceCliente).FtpData.TLS = 1 Then

            request.EnableSsl = True

        End If

        'UsePassive 
        If arrClientes(Me.indiceCliente).FtpData.FtpPassive = 1 Then
            ' Passive mode only when the client's flag is exactly 1; any other value gives active
            ' mode.
            request.UsePassive = True
        Else
            request.UsePassive = False
        End If

        request.Method = "STOR"
        request.Proxy = Nothing
        request.UseBinary = True
        ' The announced length is the local file's size.
        request.ContentLength = fInfo.Length

        ' 120-second timeout on the upload request.
        request.Timeout = 120000

        numBytes = 2048
        ' ReDim with 2048 gives 2049 elements; each read uses only the first 2048.
        ReDim bytesR(numBytes)

        ' The file is opened outside the Try. If opening fails, the exception reaches Transmitir's
        ' catch, which counts a retry.
        inFichero = fInfo.OpenRead()
        Try
            stream = request.GetRequestStream()
            numBytesLeidos = inFichero.Read(bytesR, 0, numBytes)
            ' Copies in chunks until Read returns 0; only the bytes actually read are written each
            ' time.
            While numBytesLeidos <> 0
                stream.Write(bytesR, 0, numBytesLeidos)
                numBytesLeidos = inFichero.Read(bytesR, 0, numBytes)
            End While
            stream.Close()
            inFichero.Close()

            ' Success is assumed once the stream closes; the SIZE check below can still turn the
            ' result into 1.
            subirFichero = 0

            sMensaje = "OK"
            request = Nothing

            'Prepare next command
            Try
                ' A second request on the same URL is needed because an FtpWebRequest carries only
                ' one command.
                request = WebRequest.Create(New Uri(ftpURL))
            Catch ex

                request.Credentials = Nothing
                WriteLogThread(Me.FicheroLog, sMensaje, 0, Me.NivelTrace)
                Exit Function

            End Try

            Try
                request.Credentials = New NetworkCredential(arrClientes(Me.indiceCliente).FtpData.User, arrClientes(Me.indiceCliente).FtpData.Pwd)
            Catch ex

                WriteLogThread(Me.FicheroLog, sMensaje, 0, Me.NivelTrace)
                Exit Function

            End Try

            'Consigo además el tamaño del fichero
            Try
                request.KeepAlive = False
                request.Method = "SIZE"

                response = request.GetResponse

                ' A remote size of 0 turns the result into 1, so Transmitir counts a failed
                ' attempt and retries.
                If response.ContentLength = 0 Then

                    subirFichero = 1
                    sMensaje = "ERROR, Tamaño del archivo destino  0 Bytes"

                    WriteLogThread(Me.FicheroLog, sMensaje, 0, Me.NivelTrace)

                    ' The warning email goes once per thread run; later zero-size results are only
                    ' logged.
                    If bEnviadoMensajeTamano0 = False Then

                        sTexto = "Maquina: " & Maquina & ". Error enviando el archivo " & fichero & ". Hora: " & HoraFin
                        sTexto = sTexto & ". Datos de envio: Ftp Add = " & arrClientes(Me.indiceCliente).FtpData.FtpAdd & ". Descripción del error: El tamaño del archivo en el directorio destino es 0 bytes. Resvisar si el modo (Active o Passive) del FTP"

                        Enviarcorreo("", "aviso1@transmisor.example,aviso2@transmisor.example", "SelvaNix, Cliente de envio  " & arrClientes(Me.indiceCliente).Cliente & ". Error tamaño fichro destino  = 0.", sTexto)
                        bEnviadoMensajeTamano0 = True

                    End If

                End If

                response.Close()

            Catch ex
                ' Failures of the SIZE check are only logged, and the upload result stays 0.
                WriteLogThread(Me.FicheroLog, ex.Message & ". " & ex.ToString, 0, Me.NivelTrace)

            End Try

        Catch ex

            ' A failure during the upload closes the local file and the request stream and returns
            ' 1 with the full exception text.
            WriteLogThread(Me.FicheroLog, "Error: " & ex.Message & "FicheroDestino: " & ftpURL & ". ", 0, Me.NivelTrace)

            inFichero.Close()
            If stream IsNot Nothing Then
                Try
                    stream.Close()
                Catch
                End Try
            End If

            sMensaje = ex.Message & ". " & ex.ToString
            subirFichero = 1

        End Try


    End Function

    ''' <summary>
    ''' Sends MDTM for the URI. A reply means True; any exception gives False, whether the file is
    ''' missing or the login or network failed.
    ''' </summary>
    Private Function existeObjeto(ByVal dir As String) As Boolean
        Dim request As FtpWebRequest
        Dim response As FtpWebResponse

        Dim ex As Exception


        request = WebRequest.Create(New Uri(dir))

        'añadimos los permisos de acceso
        request.Credentials = New NetworkCredential(arrClientes(Me.indiceCliente).FtpData.User, arrClientes(Me.indiceCliente).FtpData.Pwd)

        'instrucción para saber la fecha de modificación. Un MDTM generará una excepción si el recurso no existe
        'Lo mismo podríamos haber hecho con "SIZE"
        request.Method = "MDTM"

        'MODE FTPPASIVE
        If arrClientes(Me.indiceCliente).FtpData.FtpPassive = 1 Then
            request.UsePassive = True
        Else
            request.UsePassive = False
        End If


        Try
            response = request.GetResponse
            existeObjeto = True
        Catch ex

            WriteLogThread(Me.FicheroLog, ex.Message, 0, Me.NivelTrace)
            existeObjeto = False
        End Try


    End Function

    ''' <summary>
    ''' Used as a certificate validation callback. It returns True only when the default validation
    ''' found no error, so certificates with any policy error are refused.
    ''' </summary>
    Private Function AcceptAllCertifications(ByVal sender As Object, ByVal certification As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function

    'SFTP

    Public Sub EnviarVisSFTP()

        Dim requestFileStream As FileStream
        Dim passWord As String

        ' Uploads one fixed local file to a fixed host with private-key authentication. It uses
        ' none of the client's settings, and no other method of this class calls it.
        Dim keyFile As PrivateKeyFile

        passWord = "<KEY_PASSWORD>"

        ' Fichero de clave privada con contraseña:
        keyFile = New PrivateKeyFile("C:\drasara\private.pem", passWord) ' Con contraseña

        Dim connectionInfo As New PrivateKeyConnectionInfo("203.0.113.10", "<SFTP_USER>", ProxyTypes.Socks5, "", 0, "", "", keyFile)

        Dim sftp As New Renci.SshNet.SftpClient(connectionInfo)
        Try
            sftp.Connect()

            Dim fico As New FileStream("c:archivo.txt", FileMode.Create)
            fico.Close()

            'new stream from file(localpath, open) 
            ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf AcceptAllCertifications)
            requestFileStream = System.IO.File.OpenRead("c:\drasara\srml-23-2016-results.xml")

            sftp.UploadFile(requestFileStream, "srml-23-2016-results.xml", True)

            sftp.Disconnect()
        Finally
            ' requestFileStream starts as Nothing, so this check also covers failures before the
            ' file was opened.
            If requestFileStream IsNot Nothing Then
                requestFileStream.Close()
            End If
            sftp.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Writes the text to the given file, replacing its contents; write errors are ignored.
    ''' </summary>
    Private Sub WriteCertificate(ByVal sCertificateFile As String, ByVal sTexto As String)

        Dim ex As Exception

        Try

            System.IO.File.WriteAllText(sCertificateFile, sTexto)

        Catch ex

        End Try

    End Sub

    ''' <summary>
    ''' Uploads one file over SFTP with the client's user and password and overwrites any remote
    ''' file of the same name. It returns 0 with "OK", or 1 with the failing step named in sMensaje.
    ''' </summary>
    Public Function subirFicheroViaSFTP(ByVal fichero As String, ByVal ftpAdd As String, ByVal sdir As String, ByVal ficheroDestino As String, ByRef sMensaje As String) As Integer

        Dim conexion As PasswordConnectionInfo
        Dim direccion As String
        Dim sftp As SftpClient
        Dim inFichero As System.IO.FileStream

        subirFicheroViaSFTP = 0
        sMensaje = ""

        Try

            ' This constructor takes host, user and password only, so the client's configured port
            ' is not used.
            conexion = New PasswordConnectionInfo(ftpAdd, arrClientes(Me.indiceCliente).FtpData.User, arrClientes(Me.indiceCliente).FtpData.Pwd)

            If sdir <> "" Then
                ' Example: sdir "in" and ficheroDestino "A.xml" give remote path "in/A.xml"; an
                ' empty sdir sends just "A.xml".
                direccion = sdir & "/" & ficheroDestino
            Else
                direccion = ficheroDestino
            End If

            Try
                sftp = New SftpClient(conexion)
            Catch ex As Exception

                WriteLogThread(Me.FicheroLog, ex.Message, 0, Me.NivelTrace)
                sMensaje = "subirFicheroViaSFTP, New SftpClient(conexion). " & ex.Message & ". " & ex.ToString
                subirFicheroViaSFTP = 1
                Exit Function

            End Try

            Try
                ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf AcceptAllCertifications)
            Catch ex As Exception

                WriteLogThread(Me.FicheroLog, ex.Message, 0, Me.NivelTrace)
                sMensaje = "subirFicheroViaSFTP, ServicePointManager.ServerCertificateValidationCallback. " & ex.Message & ". " & ex.ToString

            End Try

            Try
                ' On a failed connect the client is disposed and 1 is returned.
                sftp.Connect()
            Catch ex As Exception

                WriteLogThread(Me.FicheroLog, ex.Message, 0, Me.NivelTrace)
                sMensaje = "subirFicheroViaSFTP, sftp.Connect. " & ex.Message & ". " & ex.ToString
                subirFicheroViaSFTP = 1
                sftp.Dispose()
                Exit Function

            End Try

            ' The file is opened outside the inner Try, so an open failure reaches the outer Catch
            ' and returns 1.
            inFichero = System.IO.File.OpenRead(fichero)

            Try
                ' The third argument True allows an existing remote file to be overwritten.
                sftp.UploadFile(inFichero, direccion, True)
            Catch ex As Exception

                WriteLogThread(Me.FicheroLog, ex.Message, 0, Me.NivelTrace)
                sMensaje = "subirFicheroViaSFTP, sftp.UploadFile. " & ex.Message & ". " & ex.ToString
                subirFicheroViaSFTP = 1
                inFichero.Close()
                sftp.Dispose()
                Exit Function

            End Try

            inFichero.Close()
            sftp.Disconnect()
            sftp.Dispose()

        Catch ex As Exception

            WriteLogThread(Me.FicheroLog, ex.Message, 0, Me.NivelTrace)
            sMensaje = "subirFicheroViaSFTP. " & ex.Message & ". " & ex.ToString
            subirFicheroViaSFTP = 1
            Exit Function

        End Try

        ' Reached only when every step succeeded, because each failure above leaves with Exit
        ' Function.
        subirFicheroViaSFTP = 0
        sMensaje = "OK"

    End Function

End Class

' Runs one background worker per sending client that cycles through the shared per-client
' transmission table and delivers each pending service file by the client's protocol: plain or TLS
' FTP, SFTP through Renci.SshNet, or one of several HTTP POST variants. The constructor fixes
' paths from the client's entry in arrClientes, Start launches DoWork on its own thread, and
' DoWork calls Transmitir for each element that is due. Transmitir copies the file into the
' client's THR folder, uploads it through subirFichero, subirFicheroViaSFTP or HttpMethodPost, and
' updates the retry state in arrTransmisiones. Each attempt is recorded as an INSERT statement
' appended to a per-minute results file, which ActualizarResultadosGuardadosEnFichero later
' replays against the ODBC connection. The worker ends itself after about a minute without work,
' or after Stopt, and then resets the client's shared entries.
Imports Renci.SshNet


''' <summary>
''' Instances work on state shared with the rest of the program: the entry
''' arrClientes(indiceCliente), the row indiceCliente of arrTransmisiones, and arrServicios, whose
''' index is the same as the column index of arrTransmisiones.
''' </summary>
Public Class ClassThread
    Private myName As String
    Private myidCliente As Integer
    ''' <summary>
    ''' Stop flag read by DoWork after each service and at the end of each pass. Stopt sets it from
    ''' another thread and DoWork sets it itself on idle timeout, so stopping always waits for the
    ''' current upload to finish.
    ''' </summary>
    Private bParar As Boolean
    Private indiceCliente As Int16
    Private TipoProtocolo As Int16
    Private nReintentos As Int16

    Private workerThread As Threading.Thread
    Private FicheroLog As String
    Private FicheroResultados As String

    Private DirectorioTrs As String
    Private DirectorioFicheros As String
    Private NivelTrace As Int16
    ''' <summary>
    ''' Used as two thresholds in seconds: the idle time before the worker ends, and the wait before
    ''' an element in ESTADO_TRS_RETRASADO_POR_ERROR is retried. Both counters grow by TimeToSleep \
    ''' 1000 = 3 per pass and the test is strictly greater, so with 60 the limit is crossed at 63,
    ''' after 21 passes.
    ''' </summary>
    Private Const TIEMPO_VIDA_SIN_TRABAJO As Integer = 60 ' en Segundos,  1 minuto
    ''' <summary>
    ''' Idle time counted from the number of sleeping passes, not from the clock, so time spent
    ''' uploading is not added. It is reset to 0 whenever a pass transmits or finds a delayed
    ''' element.
    ''' </summary>
    Private TiempoSinTrabajo As Integer
    ''' <summary>
    ''' Index of the service handled in the current pass. CopiarFiheroADirTransmision reads this
    ''' field rather than the argument given to Transmitir, so DoWork must set it before each call
    ''' to Transmitir.
    ''' </summary>
    Private indiceElementoEnviar As Int16
    Private HoraInicio As String
    Private HoraFin As String
    Private sResultado As String
    Private sFecha As String
    Private iResultado As Integer
    ''' <summary>
    ''' Limits the size-mismatch email in subirFichero to one per run of the worker;
    ''' InicailizarRecursos clears it at start.
    ''' </summary>
    Private bEnviadoMensajeTamano0 As Boolean

    ''' <summary>
    ''' Pause in milliseconds between passes. The integer division TimeToSleep \ 1000 gives the
    ''' 3-second step used by every counter in DoWork, so a value under 1000 would give a step of 0
    ''' and those counters would stop growing.
    ''' </summary>
    Private TimeToSleep As Integer = 3000
    Private DirectorioBusqueda As String
    Private DirectorioTransmision As String
    Private urlTransmision As String
    Private Usuario As String
    Private Password As String
    Private DirectorioLog As String
    Private FechaHoy As String

    ''' <summary>
    ''' Starting slot for the next pass; advanced by one after every pass so the scan begins at a
    ''' different service each time.
    ''' </summary>
    Private indiceTransmitir As Int16


    ''' <summary>
    ''' Extra request headers for HttpMethodPost, given as 'Name: value' entries separated by '#';
    ''' rebuilt before each HTTP attempt.
    ''' </summary>
    Private mi_header As String
    Private szFileString As String
    ''' <summary>
    ''' Milliseconds quoted in the timeout messages of HttpMethodPost; the request's Timeout
    ''' property is not set from it in this code.
    ''' </summary>
    Private TiempoEsperaRespuestaHTTP As Integer = 120000

    ''' <summary>
    ''' Counter that gates the summary email about services that ran out of retries. It grows by 3
    ''' per sleeping pass up to 1800 and goes back to 0 each time the email is queued. The HTTP
    ''' branches wait for 1800, the FTP, SFTP and idle-exit paths for 15.
    ''' </summary>
    Private TiempoDesdeUltimoEnviCorreoError As Integer
    ''' <summary>
    ''' Comma-terminated list of service names that reached the retry limit and were not yet
    ''' reported, e.g. "A.xml,B.xml,". It is cleared only when the summary email is queued, so names
    ''' keep accumulating while the gate is closed.
    ''' </summary>
    Private ServiciosEnError As String

    <MTAThread> _
    Public Sub Start()
        Try
            TiempoSinTrabajo = 0
            Me.bParar = False
            Me.workerThread = New Threading.Thread(AddressOf Me.DoWork)
            Me.workerThread.Start()
        Catch ex As Exception
            WriteLog("Error inicializando Thread, Start,  Err: " & ex.ToString, 0)
        End Try
    End Sub
    Public Sub Stopt()
        ' Only raises the flag; DoWork notices it after the current service or at the end of the
        ' pass, which can include a full upload and a 3-second sleep.
        Me.bParar = True
    End Sub
    ''' <summary>
    ''' Takes everything from arrClientes(indiceCliente), so that entry must be filled before
    ''' construction. Paths are fixed here from the shared sFechaHoy; DoWork recomputes the log
    ''' paths on every pass so they follow the current day.
    ''' </summary>
    Public Sub New(ByVal indiceCliente As Int16, ByVal TipoProtocolo As Int16)
        Try
            Me.myName = arrClientes(indiceCliente).Cliente
            Me.myidCliente = arrClientes(indiceCliente).idCliente
            Me.indiceCliente = indiceCliente
            Me.TipoProtocolo = TipoProtocolo

            Me.NivelTrace = arrClientes(indiceCliente).NivelTrace
            Me.FicheroLog = DiscoBase & "\Drasara\log\" & sFechaHoy & "\CLI_" & Me.myName & ".log"
            ' Spaces become underscores, e.g. client 'Mi Cliente' gives CLI_Mi_Cliente.log; the
            ' replace runs on the whole path, so spaces in DiscoBase are changed as well.
            Me.FicheroLog = Replace(Me.FicheroLog, " ", "_")

            Me.FicheroResultados = DiscoBase & "\Drasara\log\" & sFechaHoy & "\RES_CLI_" & Me.myName & ".txt"
            Me.FicheroResultados = Replace(Me.FicheroResultados, " ", "_")

            Me.DirectorioFicheros = DiscoBase & "\Drasara\Transmitir\"
            ' Private working folder for this client, with idCliente padded to eight digits:
            ' idCliente 42 gives ...\Transmitir\THR00000042\. Files are copied into this folder
            ' and uploaded from it.
            Me.DirectorioTransmision = DiscoBase & "\Drasara\Transmitir\" & "THR" & String.Format("{0:00000000}", arrClientes(indiceCliente).idCliente) & "\"

        Catch ex As Exception
            WriteLog("Error inicializando Thread, New, idCliente: " & Trim(arrClientes(indiceCliente).idCliente) & ", indiceCliente: " & Trim(indiceCliente) & ", Err: " & ex.ToString, 0)
        End Try
    End Sub
    Private Sub DoWork()
        Try
            ' Runs before the loop so the log folder and the client's THR folder exist before the
            ' first write or copy; it also resets the email gate, the size-mismatch flag and the
            ' round-robin start.
            InicailizarRecursos()
            Dim spar As String = ""
            ' Builds a one-time summary of the client's destination for the log. In each listed
            ' case the password is written as ****, and a TipoProtocolo not listed here leaves
            ' spar empty, so an empty line is logged.
            Select Case Me.TipoProtocolo
                Case tipoFTP_Only
                    spar = " Datos envio: " & vbCrLf
                    spar = spar & vbTab & " FTP Add: " & arrClientes(indiceCliente).FtpData.FtpAdd & vbCrLf
                    spar = spar & vbTab & " User: " & arrClientes(indiceCliente).FtpData.User & vbCrLf
                    spar = spar & vbTab & " Passw: " & "****" & vbCrLf
                    spar = spar & vbTab & " Port: " & Trim(arrClientes(indiceCliente).FtpData.Port) & vbCrLf
                    spar = spar & vbTab & " Directorio: " & arrClientes(indiceCliente).FtpData.Directorio & vbCrLf
                    spar = spar & vbTab & " Passive mode: " & Trim(arrClientes(indiceCliente).FtpData.FtpPassive) & vbCrLf
                    spar = spar & vbTab & " Ftps explicito: " & Trim(arrClientes(indiceCliente).FtpData.TLS) & vbCrLf
                Case tipoFTP_sFTP
                    spar = " Datos envio: " & vbCrLf
                    spar = spar & vbTab & " SFTP Add: " & arrClientes(indiceCliente).FtpData.FtpAdd & vbCrLf
                    spar = spar & vbTab & " User: " & arrClientes(indiceCliente).FtpData.User & vbCrLf
                    spar = spar & vbTab & " Passw: " & "****" & vbCrLf
                    spar = spar & vbTab & " Port: " & Trim(arrClientes(indiceCliente).FtpData.Port) & vbCrLf
                    spar = spar & vbTab & " Directorio: " & arrClientes(indiceCliente).FtpData.Directorio & vbCrLf
                Case tipoHTTP_post_rare
                    spar = " Datos envio: " & vbCrLf
                    spar = spar & vbTab & " URL: " & arrClientes(indiceCliente).HttpData.Url & vbCrLf
                    spar = spar & vbTab & " User: " & arrClientes(indiceCliente).HttpData.User & vbCrLf
                    spar = spar & vbTab & " Passw: " & "****" & vbCrLf
                Case tipoHTTP_Evtetia
                    spar = " Datos envio: " & vbCrLf
                    spar = spar & vbTab & " URL: " & arrClientes(indiceCliente).HttpData.Url & vbCrLf
                    spar = spar & vbTab & " User: " & arrClientes(indiceCliente).HttpData.User & vbCrLf
                    spar = spar & vbTab & " Passw: " & "****" & vbCrLf
                Case tipoHTTP_Welrodor
                    spar = " Datos envio: " & vbCrLf
                    spar = spar & vbTab & " URL: " & arrClientes(indiceCliente).HttpData.Url & vbCrLf
                    spar = spar & vbTab & " User: " & arrClientes(indiceCliente).HttpData.User & vbCrLf
                    spar = spar & vbTab & " Passw: " & "****" & vbCrLf
                Case tipoHTTP_Marca
                    spar = " Datos envio: " & vbCrLf
                    spar = spar & vbTab & " URL: " & arrClientes(indiceCliente).HttpData.Url & vbCrLf
                    spar = spar & vbTab & " User: " & arrClientes(indiceCliente).HttpData.User & vbCrLf
                    spar = spar & vbTab & " Passw: " & "****" & vbCrLf
            End Select
            WriteLogThread(FicheroLog, spar, 0, NivelTrace)
            ' Marks the client free in the shared array; Transmitir switches it to
            ' ESTADO_TRS_ENVIANDO for each attempt and back afterwards, so the shared entry shows
            ' whether an upload is in progress.
            arrClientes(indiceCliente).Estado = ESTADO_TRS_LIBRE
            Do
                ' Log and result paths are rebuilt on every pass from the local clock as yyyymmdd,
                ' so a worker running past midnight starts writing into the new day's folder. This
                ' local sFechaHoy hides the shared variable of the same name inside the loop.
                Dim sFechaHoy As String
                sFechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
                sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
                sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
                FicheroLog = DiscoBase & "\Drasara\log\" & sFechaHoy & "\CLI_" & Me.myName & ".log"
                FicheroLog = Replace(Me.FicheroLog, " ", "_")
                FicheroResultados = DiscoBase & "\Drasara\log\" & sFechaHoy & "\RES_CLI_" & Me.myName & ".txt"
                FicheroResultados = Replace(Me.FicheroResultados, " ", "_")
                ' The day's folder is created only while the log file for that day is still
                ' missing, e.g. on the first pass after midnight.
                If Not My.Computer.FileSystem.FileExists(FicheroLog) Then
                    CrearDirectoriosNecesarios(DiscoBase, "\Drasara\log\" & sFechaHoy)
                End If
                WriteLogThread(FicheroLog, "Comienza  vuelta", 1, NivelTrace)
                FechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

                ' Round-robin scan: the start rotates with indiceTransmitir, so with
                ' NumeroMaximoServicios = 5 and indiceTransmitir = 3 the pass visits 3, 4, 0, 1,
                ' 2. A service at a low index therefore does not always go first.
                For i As Integer = 0 To NumeroMaximoServicios - 1
                    indiceElementoEnviar = (indiceTransmitir + i) Mod NumeroMaximoServicios
                    Select Case arrTransmisiones(indiceCliente, indiceElementoEnviar).idEstadoTrs
                        ' Pending element: sent at once, and the attempt counts as work, so the
                        ' idle timer restarts whether or not the send succeeds.
                        Case ESTADO_TRS_A_ENVIAR
                            WriteLogThread(FicheroLog, "Se va a transmitir el servicio (IndiceCliente: " & Trim(indiceCliente) & ", IndiceElementoEnviar: " & Trim(indiceElementoEnviar) & ") NbServicio= " & arrServicios(indiceElementoEnviar).nbServicio & ". Contador Reintentos: " & Trim(arrTransmisiones(indiceCliente, indiceElementoEnviar).nReintentos), 0, NivelTrace)
                            Transmitir(indiceElementoEnviar)
                            WriteLogThread(FicheroLog, "Fin proceso de transmitir el servicio  (IndiceCliente: " & Trim(indiceCliente) & ", IndiceElementoEnviar: " & Trim(indiceElementoEnviar) & ") NbServicio= " & arrServicios(indiceElementoEnviar).nbServicio, 0, NivelTrace)
                            TiempoSinTrabajo = 0
                        ' Delayed element: adds 3 seconds per pass and, once past 60, is set back
                        ' to ESTADO_TRS_A_ENVIAR and retried in the same pass. The idle counter is
                        ' also reset here, so the worker keeps running as long as any element is
                        ' waiting for a retry.
                        Case ESTADO_TRS_RETRASADO_POR_ERROR
                            TiempoSinTrabajo = 0
                            arrTransmisiones(indiceCliente, indiceElementoEnviar).SegundosDesdeUltimoIntento = arrTransmisiones(indiceCliente, indiceElementoEnviar).SegundosDesdeUltimoIntento + (TimeToSleep \ 1000)
                            If arrTransmisiones(indiceCliente, indiceElementoEnviar).SegundosDesdeUltimoIntento > TIEMPO_VIDA_SIN_TRABAJO Then
                                arrTransmisiones(indiceCliente, indiceElementoEnviar).SegundosDesdeUltimoIntento = 0
                                arrTransmisiones(indiceCliente, indiceElementoEnviar).idEstadoTrs = ESTADO_TRS_A_ENVIAR
                                WriteLogThread(FicheroLog, "Se va a transmitir el servicio (IndiceCliente: " & Trim(indiceCliente) & ", IndiceElementoEnviar: " & Trim(indiceElementoEnviar) & ") NbServicio= " & arrServicios(indiceElementoEnviar).nbServicio & ". Contador Reintentos: " & Trim(arrTransmisiones(indiceCliente, indiceElementoEnviar).nReintentos), 0, NivelTrace)
                                Transmitir(indiceElementoEnviar)
                                WriteLogThread(FicheroLog, "Fin proceso de transmitir el servicio  (IndiceCliente: " & Trim(indiceCliente) & ", IndiceElementoEnviar: " & Trim(indiceElementoEnviar) & ") NbServicio= " & arrServicios(indiceElementoEnviar).nbServicio, 0, NivelTrace)
                            End If
                        ' An element that exhausted its retries is set to state 0, which this loop
                        ' does not handle, so it is not sent again; Transmitir has already added
                        ' its name to ServiciosEnError. This case does not reset the idle counter.
                        Case ESTADO_TRS_FIN_REINTENTOS
                            arrTransmisiones(indiceCliente, indiceElementoEnviar).idEstadoTrs = 0
                    End Select
                    ' Stop requests are honoured between services, never during a transmission.
                    If bParar Then Exit For
                Next
                ' Advances the start slot once per pass, whether or not anything was sent,
                ' wrapping at NumeroMaximoServicios.
                indiceTransmitir = (indiceTransmitir + 1) Mod NumeroMaximoServicios
                ' Idle exit after more than TIEMPO_VIDA_SIN_TRABAJO seconds of counted idle
                ' passes. It queues the pending summary email if the gate allows, clears the
                ' client's row in arrTransmisiones and its client entry, and ends the loop by
                ' setting bParar.
                If TiempoSinTrabajo > TIEMPO_VIDA_SIN_TRABAJO Then
                    If ServiciosEnError <> "" Then
                        spar = "Maquina: " & Maquina & ". Cliente de envio: " & arrClientes(indiceCliente).Cliente & ": Error, se finalizado el intento de transmitir el grupo de archivos: " & ServiciosEnError & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito."
                        spar = spar & ". " & vbLf & "El grupo de archivos (" & ServiciosEnError & ") no se han enviado, reintentalo más tarde y/o ponte en contacto con el cliente para solucionr el problema. Comprueba el detalle del error antes de hablar con el cliente."
                        ' If the gate is still closed here, the names in ServiciosEnError are not
                        ' emailed before the worker ends.
                        If TiempoDesdeUltimoEnviCorreoError >= 15 Then
                            GuardarComoCorreo(odbcMySqlTH, "SelvaNix_64, Cliente de envio  " & arrClientes(indiceCliente).Cliente & ". Error nº de reintentos superado.", spar)
                            TiempoDesdeUltimoEnviCorreoError = 0
                            ServiciosEnError = ""
                        End If
                    End If
                    ' The idle exit does its cleanup here; the check after the loop skips it for
                    ' this case because TiempoSinTrabajo is then above the limit.
                    InicializarArrayTransmisiones(indiceCliente, indiceCliente, 0, NumeroMaximoServicios - 1)
                    ResetElementoArrayClientes(indiceCliente)
                    WriteLogThread(FicheroLog, "Fin del bucle, nada que transmitir.", 0, NivelTrace)
                    Me.bParar = True
                Else
                    ' Only passes that sleep add to the counters, so each counts as 3 seconds
                    ' however long it took. The email timer starts at 1800 and restarts at 0, so
                    ' in steps of 3 it stops at exactly 1800.
                    TiempoSinTrabajo = TiempoSinTrabajo + (TimeToSleep \ 1000)
                    If TiempoDesdeUltimoEnviCorreoError < 1800 Then
                        TiempoDesdeUltimoEnviCorreoError = TiempoDesdeUltimoEnviCorreoError + (TimeToSleep \ 1000)
                    End If
                    Threading.Thread.Sleep(TimeToSleep)
                End If
            Loop While Me.bParar = False
            ' TiempoSinTrabajo is within the limit here only when Stopt ended the loop; the idle
            ' exit has already cleaned up, so this test keeps the cleanup from running twice.
            If TiempoSinTrabajo <= TIEMPO_VIDA_SIN_TRABAJO Then
                InicializarArrayTransmisiones(indiceCliente, indiceCliente, 0, NumeroMaximoServicios - 1)
                ResetElementoArrayClientes(indiceCliente)
                WriteLogThread(FicheroLog, "Fin del bucle, orden de parar.", 0, NivelTrace)
            End If
        Catch ex As Exception
            ' An unexpected error ends the worker without the cleanup above, leaving the client's
            ' shared entries as they were.
            WriteLogThread(FicheroLog, "Error inicializando Thread, DoWork,  Err: " & ex.ToString, 0, NivelTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Writes only messages whose TipoInfo is at or below the client's trace level. Level 0
    ''' messages (errors, start and end of each send) appear whenever NivelTrace is 0 or more, and
    ''' level 1 details only when it is 1 or more. Each call opens, appends and closes the file, and
    ''' write errors are swallowed so logging never interrupts a transmission.
    ''' </summary>
    Private Sub WriteLogThread(ByVal sLogFile As String, ByVal sTexto As String, ByVal TipoInfo As Int16, ByVal iNivelTraceCliente As Int16)
        If TipoInfo <= iNivelTraceCliente Then
            Try
                Dim myTime As Object = TimeOfDay
                ' The timestamp comes from GetFechaHoy_yyyy_mm_dd_hh_mm_ss with argument "Z"; it
                ' replaces the TimeOfDay value assigned on the line before.
                myTime = GetFechaHoy_yyyy_mm_dd_hh_mm_ss("Z")
                System.IO.File.AppendAllText(sLogFile, Trim(myTime) & ": " & sTexto & vbCrLf)
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Prepares per-run state. The email timer starts at 1800 so the first retry-limit email is
    ''' allowed at once, and the size-mismatch email flag is cleared.
    ''' </summary>
    Private Sub InicailizarRecursos()
        Try
            bEnviadoMensajeTamano0 = False
            TiempoDesdeUltimoEnviCorreoError = 1800
            ServiciosEnError = ""
            Dim iPos As Int16
            ' Derives the log folder from FicheroLog: cut at the last backslash, then remove
            ' DiscoBase so CrearDirectoriosNecesarios gets a path relative to it. E.g. DiscoBase
            ' "D:" and FicheroLog "D:\...\log\<day>\CLI_A.log" give "\...\log\<day>". Without a
            ' backslash InStrRev returns 0 and no folder is created.
            iPos = InStrRev(FicheroLog, "\")
            If iPos <> 0 Then
                Dim Directorio As String
                Directorio = Mid(FicheroLog, 1, iPos - 1)
                Directorio = Replace(Directorio, DiscoBase, "")
                CrearDirectoriosNecesarios(DiscoBase, Directorio)
            End If
            indiceTransmitir = 0

            ' Creates this client's THR folder and then passes the same folder to
            ' BorrarRecorriendoDirectorios, both before any file is copied in.
            CrearDirectoriosNecesarios(DiscoBase, "\Drasara\Transmitir\THR" & String.Format("{0:00000000}", arrClientes(indiceCliente).idCliente))
            BorrarRecorriendoDirectorios(DirectorioTransmision, 0)

        Catch ex As Exception
            WriteLog("Error inicializando Thread, InicailizarRecursos,  Err: " & ex.ToString, 0)
        End Try

    End Sub
    ''' <summary>
    ''' Sends one service for this client and updates its row in arrTransmisiones:
    ''' SERVICIO_TRANSMITIDO on success, ESTADO_TRS_RETRASADO_POR_ERROR with nReintentos + 1 on
    ''' failure, and ESTADO_TRS_FIN_REINTENTOS once the count passes NumMaxReintentos. It returns
    ''' False only when the copy fails or an exception occurs; a failed upload still returns True,
    ''' and DoWork does not read the result.
    ''' </summary>
    Private Function Transmitir(ByVal indiceElemento As Integer) As Boolean
        Dim bRet As Boolean

        Try
            ' The client is marked busy for the whole attempt, including the copy.
            arrClientes(indiceCliente).Estado = ESTADO_TRS_ENVIANDO
            Dim postUrl As System.Net.IWebProxy
            Dim bCopiado As Boolean

            ' The file is copied into the THR folder only when it is marked as updated; otherwise
            ' the copy left by an earlier attempt is uploaded again, which is what a retry after
            ' ESTADO_TRS_RETRASADO_POR_ERROR uses.
            If arrTransmisiones(indiceCliente, indiceElemento).bActualizado Then
                bCopiado = CopiarFiheroADirTransmision()
            Else : bCopiado = True
            End If

            Dim sResultado As String
            Dim HoraInicio As String

            HoraInicio = GetFechaHoy_yyyy_mm_dd_hh_mm_ss("L")
            Dim sFecha As String
            Dim iResultado As Integer

            ' When the copy fails nothing in arrTransmisiones changes, so the element keeps its
            ' state and DoWork tries it again on a later pass without counting a retry.
            If bCopiado Then
                bRet = True
                sResultado = ""

                ' Each branch follows the same steps: upload, take the end time, set the state
                ' from iResultado (0 means success), apply the retry limit, log, then append the
                ' result record. A TipoProtocolo not listed here sends nothing and only resets the
                ' delay counter.
                Select Case TipoProtocolo
                    Case tipoHTTP_post_rare
                        mi_header = ""
                        postUrl = Nothing
                        WriteLogThread(FicheroLog, "Se transmite archivo: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 1, NivelTrace)
                        ' The header is one 'Name: value' entry whose value is a JSON-like object
                        ' built from the service's fields and this client's id; it contains no
                        ' '#', so HttpMethodPost adds it as a single header.
                        mi_header = mi_header & "x-meta-feed-parameters: {"
                        mi_header = mi_header & """v_feed_type"":" & """" & Trim(arrServicios(indiceElemento).SiglasServicioEnHeader) & """"
                        mi_header = mi_header & ",""v_year_comp_id"":" & """" & Trim(arrServicios(indiceElemento).idCompe) & """"
                        mi_header = mi_header & ",""v_sport_id"":" & """" & Trim(arrServicios(indiceElemento).idDep) & """"
                        mi_header = mi_header & ",""v_comp_id"":" & """" & Trim(arrServicios(indiceElemento).idCompeUnico) & """"
                        mi_header = mi_header & ",""v_season_id"":" & """" & Trim(arrServicios(indiceElemento).idTemp) & """"
                        mi_header = mi_header & ",""v_fg"":" & """" & Trim(arrServicios(indiceElemento).FG) & """"
                        mi_header = mi_header & ",""v_fn"":" & """" & Trim(arrServicios(indiceElemento).FN) & """"
                        mi_header = mi_header & ",""v_thread"":" & """" & Trim(myidCliente) & """"
                        mi_header = mi_header & "}"
                        ' The body is the raw bytes of the copy in the THR folder, not of the
                        ' service's source path.
                        Dim buf() As Byte = GetFileInBytes(DirectorioTransmision & arrServicios(indiceElemento).nbServicio)
                        iResultado = HttpMethodPost(arrClientes(indiceCliente).HttpData.Url, buf, postUrl, arrClientes(indiceCliente).HttpData.User, arrClientes(indiceCliente).HttpData.Pwd, mi_header, sResultado)
                        sFecha = GetFechaHoy_yyyy_mm_dd_hh_mm_ss("L")

                        If iResultado = 0 Then
                            arrTransmisiones(indiceCliente, indiceElemento).idEstadoTrs = SERVICIO_TRANSMITIDO
                        Else
                            arrTransmisiones(indiceCliente, indiceElemento).idEstadoTrs = ESTADO_TRS_RETRASADO_POR_ERROR
                            arrTransmisiones(indiceCliente, indiceElemento).nReintentos = arrTransmisiones(indiceCliente, indiceElemento).nReintentos + 1
                            ' Retry limit: with NumMaxReintentos = 3 the first three failures
                            ' leave the element delayed and the fourth (count 4 > 3) ends it. With
                            ' 0 or less the limit is off and a failing element is retried every
                            ' minute or so without end.
                            If NumMaxReintentos > 0 And arrTransmisiones(indiceCliente, indiceElemento).nReintentos > NumMaxReintentos Then
                                arrTransmisiones(indiceCliente, indiceElemento).idEstadoTrs = ESTADO_TRS_FIN_REINTENTOS
                                ' The per-file error email is queued only when the client entry
                                ' enables it and has an address.
                                If arrClientes(indiceCliente).bEmailError AndAlso arrClientes(indiceCliente).EmailErrorAdd <> "" Then
                                    Dim Mensaje As String = "Maquina: " & Maquina & ". Error enviando el archivo " & arrServicios(indiceElemento).nbServicio & ". Hora: " & sFecha
                                    Mensaje = Mensaje & ". Datos de envio: URL  = " & arrClientes(indiceCliente).HttpData.Url & ". Descripción del error: " & sResultado
                                    GuardarComoCorreo(odbcMySqlTH, "Trasmitir, Error enviando archivo de datos.", Mensaje)
                                End If
                                ' The summary email lists every name gathered since the last one;
                                ' in the HTTP branches it waits until the timer has reached 1800,
                                ' so failures inside that window only lengthen the list.
                                ServiciosEnError = ServiciosEnError & arrServicios(indiceElemento).nbServicio & ","
                                Dim MensajeError As String = "Maquina: " & Maquina & ". Cliente de envio: " & arrClientes(indiceCliente).Cliente & ": Error, se finalizado el intento de transmitir el grupo de archivos: " & ServiciosEnError & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito."
                                MensajeError = MensajeError & ". " & vbLf & "El grupo de archivos (" & ServiciosEnError & ") no se han enviado, reintentalo más tarde y/o ponte en contacto con el cliente para solucionr el problema. Comprueba el detalle del error antes de hablar con el cliente."
                                If TiempoDesdeUltimoEnviCorreoError >= 1800 Then
                                    GuardarComoCorreo(odbcMySqlTH, "SelvaNix_64, Cliente de envio  " & arrClientes(indiceCliente).Cliente & ". Error nº de reintentos superado.", MensajeError)
                                    ServiciosEnError = ""
                                    TiempoDesdeUltimoEnviCorreoError = 0
                                End If
                                WriteLogThread(FicheroLog, "Error, se finaliza el intento de transmitir el archivo: " & arrServicios(indiceElemento).nbServicio & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito.", 0, NivelTrace)
                            End If
                        End If
                        WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & sResultado & ". Datos transmision: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 1, NivelTrace)

                        ' An idServicio of -1 is logged as an error, but the attempt is still
                        ' recorded below with that id.
                        If arrTransmisiones(indiceCliente, indiceElemento).idServicio = -1 Then
                            WriteLogThread(FicheroLog, "Error en idServicio = -1: " & sResultado & ". Datos transmision: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 1, NivelTrace)
                        End If
                        WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & sResultado & ". Datos transmision: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 1, NivelTrace)
                        ' Record fields: end time from sFecha, start time from HoraInicio, mail
                        ' flag and over-limit flag always 0, the upload's result code and the
                        ' reply text.
                        ActualizarResultado(arrClientes(indiceCliente).idCliente, arrTransmisiones(indiceCliente, indiceElemento).idServicio, arrServicios(indiceElemento).nbServicio, arrServicios(indiceElemento).idCompe, arrServicios(indiceElemento).SiglasServicio, sFecha, HoraInicio, 0, tipoHTTP_post_rare, iResultado, sResultado, Maquina, arrServicios(indiceElemento).ArchivoCopia, arrServicios(indiceElemento).ClaveArchivo, 0)
                    Case tipoFTP_Only
                        Dim cmdFtp As String
                        ' The remote name differs from the local one when it contains PO3: local
                        ' X_PO3_1.xml is stored on the server as X_POP_1.xml, while the copy in
                        ' the THR folder keeps its name.
                        If InStr(arrServicios(indiceElemento).nbServicio, "PO3") <> 0 Then
                            cmdFtp = Replace(arrServicios(indiceElemento).nbServicio, "PO3", "POP")
                        Else
                            cmdFtp = arrServicios(indiceElemento).nbServicio
                        End If
                        iResultado = subirFichero(DirectorioTransmision & arrServicios(indiceElemento).nbServicio, arrClientes(indiceCliente).FtpData.FtpAdd,
                                                   Trim(arrClientes(indiceCliente).FtpData.Port), arrClientes(indiceCliente).FtpData.Directorio, cmdFtp, sResultado)

                        sFecha = GetFechaHoy_yyyy_mm_dd_hh_mm_ss("L")
                        WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & sResultado & ". Datos transmision: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 1, NivelTrace)
                        If iResultado = 0 Then
                            arrTransmisiones(indiceCliente, indiceElemento).idEstadoTrs = SERVICIO_TRANSMITIDO
                        Else
                            arrTransmisiones(indiceCliente, indiceElemento).idEstadoTrs = ESTADO_TRS_RETRASADO_POR_ERROR
                            arrTransmisiones(indiceCliente, indiceElemento).nReintentos = arrTransmisiones(indiceCliente, indiceElemento).nReintentos + 1
                            ' Same limit rule as the HTTP branches, but the summary email gate
                            ' here is 15 instead of 1800.
                            If NumMaxReintentos > 0 And arrTransmisiones(indiceCliente, indiceElemento).nReintentos > NumMaxReintentos Then
                                If arrClientes(indiceCliente).bEmailError AndAlso arrClientes(indiceCliente).EmailErrorAdd <> "" Then
                                    Dim Mensaje As String = "Maquina: " & Maquina & ". Error enviando el archivo " & arrServicios(indiceElemento).nbServicio & ". Hora: " & sFecha
                                    Mensaje = Mensaje & ". Datos de envio: Ftp Add = " & arrClientes(indiceCliente).FtpData.FtpAdd & ". Descripción del error: " & sResultado
                                    GuardarComoCorreo(odbcMySqlTH, "SelvaNix_64 ElvitraEs, Error enviando archivo de datos.", Mensaje)
                                End If
                                arrTransmisiones(indiceCliente, indiceElemento).idEstadoTrs = ESTADO_TRS_FIN_REINTENTOS
                                ServiciosEnError = ServiciosEnError & arrServicios(indiceElemento).nbServicio & ","
                                Dim MensajeError As String = "Maquina: " & Maquina & ". Cliente de envio: " & arrClientes(indiceCliente).Cliente & ": Error, se finalizado el intento de transmitir el grupo de archivos: " & ServiciosEnError & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito."
                                MensajeError = MensajeError & ". " & vbLf & "El grupo de archivos (" & ServiciosEnError & ") no se han enviado, reintentalo más tarde y/o ponte en contacto con el cliente para solucionr el problema. Comprueba el detalle del error antes de hablar con el cliente."
                                If TiempoDesdeUltimoEnviCorreoError >= 15 Then
                                    GuardarComoCorreo(odbcMySqlTH, "SelvaNix_64, Cliente de envio  " & arrClientes(indiceCliente).Cliente & ". Error nº de reintentos superado.", MensajeError)
                                    TiempoDesdeUltimoEnviCorreoError = 0
                                    ServiciosEnError = ""
                                End If
                                WriteLogThread(FicheroLog, "Error, se finaliza el intento de transmitir el archivo: " & arrServicios(indiceElemento).nbServicio & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito.", 0, NivelTrace)
                                ' The stored reply text carries this marker only for the attempt
                                ' that reaches the limit.
                                sResultado = "ERROR. FIN por alcanzar nº de Reintentos. " & sResultado
                            End If
                        End If

                        If arrTransmisiones(indiceCliente, indiceElemento).idServicio = -1 Then
                            WriteLogThread(FicheroLog, "Error en idServicio = -1: " & sResultado & ". Datos transmision: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 0, NivelTrace)
                        End If
                        WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & sResultado & ". Datos transmision: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 1, NivelTrace)
                        ActualizarResultado(arrClientes(indiceCliente).idCliente, arrTransmisiones(indiceCliente, indiceElemento).idServicio, arrServicios(indiceElemento).nbServicio, arrServicios(indiceElemento).idCompe, arrServicios(indiceElemento).SiglasServicio, sFecha, HoraInicio, 0, tipoFTP_Only, iResultado, sResultado, Maquina, arrServicios(indiceElemento).ArchivoCopia, arrServicios(indiceElemento).ClaveArchivo, 0)
                    Case tipoFTP_sFTP
                        Dim cmdFtp As String
                        If InStr(arrServicios(indiceElemento).nbServicio, "PO3") <> 0 Then
                            cmdFtp = Replace(arrServicios(indiceElemento).nbServicio, "PO3", "POP")
                        Else
                            cmdFtp = arrServicios(indiceElemento).nbServicio
                        End If
                        ' Same PO3 renaming and retry rules as the FTP branch; password or key
                        ' authentication is chosen inside subirFicheroViaSFTP from FtpData.iKey.
                        iResultado = subirFicheroViaSFTP(DirectorioTransmision & arrServicios(indiceElemento).nbServicio, arrClientes(indiceCliente).FtpData.FtpAdd,
                                                   arrClientes(indiceCliente).FtpData.Port, arrClientes(indiceCliente).FtpData.Directorio, cmdFtp, sResultado)

                        sFecha = GetFechaHoy_yyyy_mm_dd_hh_mm_ss("L")
                        WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & sResultado & ". Datos transmision: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 1, NivelTrace)
                        If iResultado = 0 Then
                            arrTransmisiones(indiceCliente, indiceElemento).idEstadoTrs = SERVICIO_TRANSMITIDO
                        Else
                            arrTransmisiones(indiceCliente, indiceElemento).idEstadoTrs = ESTADO_TRS_RETRASADO_POR_ERROR
                            arrTransmisiones(indiceCliente, indiceElemento).nReintentos = arrTransmisiones(indiceCliente, indiceElemento).nReintentos + 1
                            If NumMaxReintentos > 0 And arrTransmisiones(indiceCliente, indiceElemento).nReintentos > NumMaxReintentos Then
                                If arrClientes(indiceCliente).bEmailError AndAlso arrClientes(indiceCliente).EmailErrorAdd <> "" Then
                                    Dim Mensaje As String = "Maquina: " & Maquina & ". Error enviando el archivo " & arrServicios(indiceElemento).nbServicio & ". Hora: " & sFecha
                                    Mensaje = Mensaje & ". Datos de envio: SFTP Add = " & arrClientes(indiceCliente).FtpData.FtpAdd & ". Descripción del error: " & sResultado
                                    GuardarComoCorreo(odbcMySqlTH, "ElvitraEs, Error enviando archivo de datos.", Mensaje)
                                End If
                                arrTransmisiones(indiceCliente, indiceElemento).idEstadoTrs = ESTADO_TRS_FIN_REINTENTOS
                                ServiciosEnError = ServiciosEnError & arrServicios(indiceElemento).nbServicio & ","
                                Dim MensajeError As String = "Maquina: " & Maquina & ". Cliente de envio: " & arrClientes(indiceCliente).Cliente & ": Error, se finalizado el intento de transmitir el grupo de archivos: " & ServiciosEnError & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito."
                                MensajeError = MensajeError & ". " & vbLf & "El grupo de archivos (" & ServiciosEnError & ") no se han enviado, reintentalo más tarde y/o ponte en contacto con el cliente para solucionr el problema. Comprueba el detalle del error antes de hablar con el cliente."
                                If TiempoDesdeUltimoEnviCorreoError >= 15 Then
                                    GuardarComoCorreo(odbcMySqlTH, "SelvaNix_64, Cliente de envio  " & arrClientes(indiceCliente).Cliente & ". Error nº de reintentos superado.", MensajeError)
                                    TiempoDesdeUltimoEnviCorreoError = 0
                                    ServiciosEnError = ""
                                End If
                                WriteLogThread(FicheroLog, "Error, se finaliza el intento de transmitir el archivo: " & arrServicios(indiceElemento).nbServicio & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito.", 0, NivelTrace)
                                sResultado = "ERROR. FIN por alcanzar nº de Reintentos. " & sResultado
                            End If
                        End If

                        If arrTransmisiones(indiceCliente, indiceElemento).idServicio = -1 Then
                            WriteLogThread(FicheroLog, "Error en idServicio = -1: " & sResultado & ". Datos transmision: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 0, NivelTrace)
                        End If
                        WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & sResultado & ". Datos transmision: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 1, NivelTrace)
                        ActualizarResultado(arrClientes(indiceCliente).idCliente, arrTransmisiones(indiceCliente, indiceElemento).idServicio, arrServicios(indiceElemento).nbServicio, arrServicios(indiceElemento).idCompe, arrServicios(indiceElemento).SiglasServicio, sFecha, HoraInicio, 0, tipoFTP_sFTP, iResultado, sResultado, Maquina, arrServicios(indiceElemento).ArchivoCopia, arrServicios(indiceElemento).ClaveArchivo, 0)
                    Case tipoHTTP_Evtetia
                        mi_header = ""
                        postUrl = Nothing
                        WriteLogThread(FicheroLog, "Se transmite archivo: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 1, NivelTrace)
                        ' The body is not the file but the string returned by EnviarAValde,
                        ' encoded with Encoding.Default; no extra headers are sent, and
                        ' HttpMethodPost gives this type a form-urlencoded content type.
                        szFileString = EnviarAValde(indiceElemento)
                        Dim buf() As Byte = System.Text.Encoding.Default.GetBytes(szFileString)
                        WriteLogThread(FicheroLog, "Datos a enviar: " & szFileString, 1, NivelTrace)
                        iResultado = HttpMethodPost(arrClientes(indiceCliente).HttpData.Url, buf, postUrl, arrClientes(indiceCliente).HttpData.User, arrClientes(indiceCliente).HttpData.Pwd, mi_header, sResultado)
                        sFecha = GetFechaHoy_yyyy_mm_dd_hh_mm_ss("L")
                        If iResultado = 0 Then
                            arrTransmisiones(indiceCliente, indiceElemento).idEstadoTrs = SERVICIO_TRANSMITIDO
                        Else
                            arrTransmisiones(indiceCliente, indiceElemento).idEstadoTrs = ESTADO_TRS_RETRASADO_POR_ERROR
                            arrTransmisiones(indiceCliente, indiceElemento).nReintentos = arrTransmisiones(indiceCliente, indiceElemento).nReintentos + 1
                            If NumMaxReintentos > 0 And arrTransmisiones(indiceCliente, indiceElemento).nReintentos > NumMaxReintentos Then
                                arrTransmisiones(indiceCliente, indiceElemento).idEstadoTrs = ESTADO_TRS_FIN_REINTENTOS
                                If arrClientes(indiceCliente).bEmailError AndAlso arrClientes(indiceCliente).EmailErrorAdd <> "" Then
                                    Dim Mensaje As String = "Maquina: " & Maquina & ". Error enviando el archivo " & arrServicios(indiceElemento).nbServicio & ". Hora: " & sFecha
                                    Mensaje = Mensaje & ". Datos de envio: URL  = " & arrClientes(indiceCliente).HttpData.Url & ". Descripción del error: " & sResultado
                                    GuardarComoCorreo(odbcMySqlTH, "SelvaNix_64. Error enviando archivo de datos.", Mensaje)
                                End If
                                ServiciosEnError = ServiciosEnError & arrServicios(indiceElemento).nbServicio & ","
                                Dim MensajeError As String = "Maquina: " & Maquina & ". Cliente de envio: " & arrClientes(indiceCliente).Cliente & ": Error, se finalizado el intento de transmitir el grupo de archivos: " & ServiciosEnError & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito."
                                MensajeError = MensajeError & ". " & vbLf & "El grupo de archivos (" & ServiciosEnError & ") no se han enviado, reintentalo más tarde y/o ponte en contacto con el cliente para solucionr el problema. Comprueba el detalle del error antes de hablar con el cliente."
                                If TiempoDesdeUltimoEnviCorreoError >= 1800 Then
                                    GuardarComoCorreo(odbcMySqlTH, "SelvaNix_64, Cliente de envio  " & arrClientes(indiceCliente).Cliente & ". Error nº de reintentos superado.", MensajeError)
                                    ServiciosEnError = ""
                                    TiempoDesdeUltimoEnviCorreoError = 0
                                End If
                                WriteLogThread(FicheroLog, "Error, se finaliza el intento de transmitir el archivo: " & arrServicios(indiceElemento).nbServicio & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito.", 0, NivelTrace)
                            End If
                        End If
                        WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & sResultado & ". Datos transmision: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 1, NivelTrace)
                        If arrTransmisiones(indiceCliente, indiceElemento).idServicio = -1 Then
                            WriteLogThread(FicheroLog, "Error en idServicio = -1: " & sResultado & ". Datos transmision: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 1, NivelTrace)
                        End If
                        WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & sResultado & ". Datos transmision: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 1, NivelTrace)
                        ActualizarResultado(arrClientes(indiceCliente).idCliente, arrTransmisiones(indiceCliente, indiceElemento).idServicio, arrServicios(indiceElemento).nbServicio, arrServicios(indiceElemento).idCompe, arrServicios(indiceElemento).SiglasServicio, sFecha, HoraInicio, 0, tipoHTTP_Evtetia, iResultado, sResultado, Maquina, arrServicios(indiceElemento).ArchivoCopia, arrServicios(indiceElemento).ClaveArchivo, 0)
                    Case tipoHTTP_Welrodor
                        mi_header = ""
                        postUrl = Nothing
                        WriteLogThread(FicheroLog, "Se transmite archivo: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 1, NivelTrace)
                        ' The body is the string from EnviarAWelrodor encoded as UTF-8;
                        ' HttpMethodPost sends it as multipart/form-data with boundary AaB03x, so
                        ' the parts in that string must be delimited by that boundary.
                        szFileString = EnviarAWelrodor(indiceElemento)
                        Dim buf() As Byte = System.Text.Encoding.UTF8.GetBytes(szFileString)
                        WriteLogThread(FicheroLog, "Datos a enviar: " & szFileString, 1, NivelTrace)
                        iResultado = HttpMethodPost(arrClientes(indiceCliente).HttpData.Url, buf, postUrl, arrClientes(indiceCliente).HttpData.User, arrClientes(indiceCliente).HttpData.Pwd, mi_header, sResultado)
                        sFecha = GetFechaHoy_yyyy_mm_dd_hh_mm_ss("L")
                        If iResultado = 0 Then
                            arrTransmisiones(indiceCliente, indiceElemento).idEstadoTrs = SERVICIO_TRANSMITIDO
                        Else
                            arrTransmisiones(indiceCliente, indiceElemento).idEstadoTrs = ESTADO_TRS_RETRASADO_POR_ERROR
                            arrTransmisiones(indiceCliente, indiceElemento).nReintentos = arrTransmisiones(indiceCliente, indiceElemento).nReintentos + 1
                            If NumMaxReintentos > 0 And arrTransmisiones(indiceCliente, indiceElemento).nReintentos > NumMaxReintentos Then
                                arrTransmisiones(indiceCliente, indiceElemento).idEstadoTrs = ESTADO_TRS_FIN_REINTENTOS
                                If arrClientes(indiceCliente).bEmailError AndAlso arrClientes(indiceCliente).EmailErrorAdd <> "" Then
                                    Dim Mensaje As String = "Maquina: " & Maquina & ". Error enviando el archivo " & arrServicios(indiceElemento).nbServicio & ". Hora: " & sFecha
                                    Mensaje = Mensaje & ". Datos de envio: URL  = " & arrClientes(indiceCliente).HttpData.Url & ". Descripción del error: " & sResultado
                                    GuardarComoCorreo(odbcMySqlTH, "SelvaNix_64Error enviando archivo de datos.", Mensaje)
                                End If
                                ServiciosEnError = ServiciosEnError & arrServicios(indiceElemento).nbServicio & ","
                                Dim MensajeError As String = "Maquina: " & Maquina & ". Cliente de envio: " & arrClientes(indiceCliente).Cliente & ": Error, se finalizado el intento de transmitir el grupo de archivos: " & ServiciosEnError & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito."
                                MensajeError = MensajeError & ". " & vbLf & "El grupo de archivos (" & ServiciosEnError & ") no se han enviado, reintentalo más tarde y/o ponte en contacto con el cliente para solucionr el problema. Comprueba el detalle del error antes de hablar con el cliente."
                                If TiempoDesdeUltimoEnviCorreoError >= 1800 Then
                                    GuardarComoCorreo(odbcMySqlTH, "SelvaNix_64, Cliente de envio  " & arrClientes(indiceCliente).Cliente & ". Error nº de reintentos superado.", MensajeError)
                                    ServiciosEnError = ""
                                    TiempoDesdeUltimoEnviCorreoError = 0
                                End If
                                WriteLogThread(FicheroLog, "Error, se finaliza el intento de transmitir el archivo: " & arrServicios(indiceElemento).nbServicio & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito.", 0, NivelTrace)
                            End If
                        End If
                        WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & sResultado & ". Datos transmision: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 1, NivelTrace)
                        If arrTransmisiones(indiceCliente, indiceElemento).idServicio = -1 Then
                            WriteLogThread(FicheroLog, "Error en idServicio = -1: " & sResultado & ". Datos transmision: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 1, NivelTrace)
                        End If
                        WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & sResultado & ". Datos transmision: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 1, NivelTrace)
                        ActualizarResultado(arrClientes(indiceCliente).idCliente, arrTransmisiones(indiceCliente, indiceElemento).idServicio, arrServicios(indiceElemento).nbServicio, arrServicios(indiceElemento).idCompe, arrServicios(indiceElemento).SiglasServicio, sFecha, HoraInicio, 0, tipoHTTP_Welrodor, iResultado, sResultado, Maquina, arrServicios(indiceElemento).ArchivoCopia, arrServicios(indiceElemento).ClaveArchivo, 0)
                    Case tipoHTTP_Marca
                        mi_header = ""
                        postUrl = Nothing
                        WriteLogThread(FicheroLog, "Se transmite archivo: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 1, NivelTrace)
                        ' Headers come from HeaderParaEnviarComoValde and may hold several
                        ' '#'-separated entries; the body is the copied file.
                        mi_header = HeaderParaEnviarComoValde(indiceElemento)
                        Dim buf() As Byte = GetFileInBytes(DirectorioTransmision & arrServicios(indiceElemento).nbServicio)
                        WriteLogThread(FicheroLog, "Datos a enviar: header = " & mi_header & "####" & szFileString, 1, NivelTrace)
                        iResultado = HttpMethodPost(arrClientes(indiceCliente).HttpData.Url, buf, postUrl, arrClientes(indiceCliente).HttpData.User, arrClientes(indiceCliente).HttpData.Pwd, mi_header, sResultado)
                        sFecha = GetFechaHoy_yyyy_mm_dd_hh_mm_ss("L")
                        If iResultado = 0 Then
                            arrTransmisiones(indiceCliente, indiceElemento).idEstadoTrs = SERVICIO_TRANSMITIDO
                        Else
                            arrTransmisiones(indiceCliente, indiceElemento).idEstadoTrs = ESTADO_TRS_RETRASADO_POR_ERROR
                            arrTransmisiones(indiceCliente, indiceElemento).nReintentos = arrTransmisiones(indiceCliente, indiceElemento).nReintentos + 1
                            If NumMaxReintentos > 0 And arrTransmisiones(indiceCliente, indiceElemento).nReintentos > NumMaxReintentos Then
                                arrTransmisiones(indiceCliente, indiceElemento).idEstadoTrs = ESTADO_TRS_FIN_REINTENTOS
                                If arrClientes(indiceCliente).bEmailError AndAlso arrClientes(indiceCliente).EmailErrorAdd <> "" Then
                                    Dim Mensaje As String = "Maquina: " & Maquina & ". Error enviando el archivo " & arrServicios(indiceElemento).nbServicio & ". Hora: " & sFecha
                                    Mensaje = Mensaje & ". Datos de envio: URL  = " & arrClientes(indiceCliente).HttpData.Url & ". Descripción del error: " & sResultado
                                    GuardarComoCorreo(odbcMySqlTH, "SelvaNix_64Error enviando archivo de datos.", Mensaje)
                                End If
                                ServiciosEnError = ServiciosEnError & arrServicios(indiceElemento).nbServicio & ","
                                Dim MensajeError As String = "Maquina: " & Maquina & ". Cliente de envio: " & arrClientes(indiceCliente).Cliente & ": Error, se finalizado el intento de transmitir el grupo de archivos: " & ServiciosEnError & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito."
                                MensajeError = MensajeError & ". " & vbLf & "El grupo de archivos (" & ServiciosEnError & ") no se han enviado, reintentalo más tarde y/o ponte en contacto con el cliente para solucionr el problema. Comprueba el detalle del error antes de hablar con el cliente."
                                If TiempoDesdeUltimoEnviCorreoError >= 1800 Then
                                    GuardarComoCorreo(odbcMySqlTH, "SelvaNix_64, Cliente de envio  " & arrClientes(indiceCliente).Cliente & ". Error nº de reintentos superado.", MensajeError)
                                    ServiciosEnError = ""
                                    TiempoDesdeUltimoEnviCorreoError = 0
                                End If
                                WriteLogThread(FicheroLog, "Error, se finaliza el intento de transmitir el archivo: " & arrServicios(indiceElemento).nbServicio & " porque se ha alacanzado el nº máxmo de reintentos (" & Trim(NumMaxReintentos) & ") sin exito.", 0, NivelTrace)
                            End If
                        End If
                        WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & sResultado & ". Datos transmision: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 1, NivelTrace)
                        If arrTransmisiones(indiceCliente, indiceElemento).idServicio = -1 Then
                            WriteLogThread(FicheroLog, "Error en idServicio = -1: " & sResultado & ". Datos transmision: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 1, NivelTrace)
                        End If
                        WriteLogThread(FicheroLog, "Archivo transmitido, Resultado: " & sResultado & ". Datos transmision: " & DirectorioTransmision & arrServicios(indiceElemento).nbServicio & " a " & arrClientes(indiceCliente).HttpData.Url, 1, NivelTrace)
                        ActualizarResultado(arrClientes(indiceCliente).idCliente, arrTransmisiones(indiceCliente, indiceElemento).idServicio, arrServicios(indiceElemento).nbServicio, arrServicios(indiceElemento).idCompe, arrServicios(indiceElemento).SiglasServicio, sFecha, HoraInicio, 0, tipoHTTP_Marca, iResultado, sResultado, Maquina, arrServicios(indiceElemento).ArchivoCopia, arrServicios(indiceElemento).ClaveArchivo, 0)
                End Select
                ' Any completed attempt, successful or not, restarts the delay count, so a delayed
                ' element always waits the full interval measured from its last attempt.
                arrTransmisiones(indiceCliente, indiceElemento).SegundosDesdeUltimoIntento = 0
            Else
                bRet = False
            End If
            ' Only reached without an exception; the catch leaves Estado at 2 instead.
            arrClientes(indiceCliente).Estado = ESTADO_TRS_LIBRE
        Catch ex As Exception
            ' An exception counts as a failed attempt: the element is delayed and nReintentos
            ' grows, but the limit is only checked on the next ordinary failure, and an error
            ' email is queued for every such exception.
            WriteLogThread(FicheroLog, "ERROR Transmitir,  Cliente: " & arrClientes(indiceCliente).Cliente & ", Servicio: " & arrServicios(indiceElemento).nbServicio & ". Err: " & ex.ToString, 0, NivelTrace)
            arrClientes(indiceCliente).Estado = 2

            GuardarComoCorreo(odbcMySqlTH, "SelvaNix_64Error Transmisor", "Maquina: " & Maquina & ", Cliente: " & arrClientes(indiceCliente).Cliente & ", Servicio: " & arrServicios(indiceElemento).nbServicio & ". Transmitir: " & ex.ToString)
            arrTransmisiones(indiceCliente, indiceElemento).idEstadoTrs = ESTADO_TRS_RETRASADO_POR_ERROR
            arrTransmisiones(indiceCliente, indiceElemento).nReintentos = arrTransmisiones(indiceCliente, indiceElemento).nReintentos + 1
            bRet = False
        End Try
        Return bRet
    End Function
    ''' <summary>
    ''' Posts postData to postUrl with Basic credentials and returns 0 when accepted, 1 when the
    ''' server answered 200 but the body reports an error, and 2 for any other failure. sMensaje
    ''' receives the status, description and body text, or the error. The result is decided in
    ''' Finally from whatever response exists, including error responses taken from a WebException.
    ''' </summary>
    Private Function HttpMethodPost(ByVal postUrl As String, ByVal postData As Byte(), ByVal proxyServer As System.Net.IWebProxy,
                              ByVal user As String, ByVal password As String, ByVal my_var_header As String, ByRef sMensaje As String) As Integer

        Dim httpReq As System.Net.HttpWebRequest = Nothing
        Dim httpResp As System.Net.HttpWebResponse = Nothing
        Dim httpStream As System.IO.BinaryReader = Nothing

        Dim requestStream As System.IO.StreamWriter = Nothing
        Dim responseStream As System.IO.BinaryReader = Nothing

        Dim encode As System.Text.Encoding =
                   System.Text.Encoding.Default
        Dim HttpStatus As Integer
        Try
            ' The certificate callback here and the TLS 1.2 setting below are process-wide
            ' ServicePointManager settings, so they also apply to requests made by other workers.
            System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf AcceptAllCertifications
        Catch ex As Exception
            sMensaje = "HttpMethodPost, ServicePointManager.ServerCertificateValidationCallback. " & ex.Message & ". " & ex.ToString
            WriteLogThread(FicheroLog, ex.Message, 0, NivelTrace)
        End Try

        HttpMethodPost = 0
        Dim HttpResponseApp As String = ""
        Try

            Dim postByteArray() As Byte = Nothing
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

            ' Transmitir always passes Nothing as proxy, so this branch runs on every call and
            ' disables the Expect: 100-continue handshake, sending the body without waiting for an
            ' interim reply; Proxy = Nothing below also makes the request connect directly.
            If IsNothing(proxyServer) Then
                Try
                    System.Net.ServicePointManager.Expect100Continue = False
                Catch ex As Exception
                    WriteLogThread(FicheroLog, " Error: " & ex.ToString & "HttpMethodPost, URL: " & postUrl, 0, NivelTrace)
                End Try

            Else
            End If

            Try
                httpReq = DirectCast(System.Net.HttpWebRequest.Create(postUrl), System.Net.HttpWebRequest)
            Catch ex As Exception
                WriteLogThread(FicheroLog, "ERROR: URL NO Valida:  " & postUrl, 0, NivelTrace)
                ' A URL that cannot be parsed is reported as code 2 before anything is sent.
                HttpMethodPost = 2
                sMensaje = "ERROR: HttpMethodPost, URL NO Validaa:  " & postUrl
                Exit Function
            End Try
            ' text/xml is the content type for every type except Evtetia and Welrodor, whose
            ' branches below replace it.
            httpReq.Method = "POST"
            httpReq.ContentType = "text/xml"
            httpReq.Proxy = proxyServer
            Dim credencial As System.Net.NetworkCredential = New System.Net.NetworkCredential(user, password)
            Dim miCache As System.Net.CredentialCache = New System.Net.CredentialCache()
            ' Credentials are registered only for the Basic scheme on this exact URI, and
            ' PreAuthenticate is not set, so they are sent only after the server asks for them.
            miCache.Add(New System.Uri(postUrl), "Basic", credencial)
            httpReq.Credentials = miCache
            postByteArray = postData

            ' Per-protocol request shape: Evtetia and Welrodor use HTTP/1.1 with an explicit Host
            ' and no keep-alive; every other type gets a fixed User-Agent and the headers from
            ' my_var_header, each of which must be in 'Name: value' form for Headers.Add.
            Select Case TipoProtocolo
                Case tipoHTTP_Evtetia
                    httpReq.ProtocolVersion = System.Net.HttpVersion.Version11
                    httpReq.Host = GetHostFromUrl(postUrl)
                    httpReq.KeepAlive = False
                    httpReq.ContentType = "application/x-www-form-urlencoded"
                Case tipoHTTP_Welrodor
                    httpReq.ProtocolVersion = System.Net.HttpVersion.Version11
                    httpReq.Host = GetHostFromUrl(postUrl)
                    ' Trim turns the length into a string, which is converted back to a number for
                    ' ContentLength; e.g. 1530 bytes gives "1530" and then 1530.
                    httpReq.ContentLength = Trim(postByteArray.Length)
                    httpReq.KeepAlive = False
                    httpReq.ContentType = "multipart/form-data; boundary=AaB03x"
                Case Else
                    httpReq.UserAgent =
                            "Mozilla/5.0 (EC; Redhat; Linux x86_64; Elvitra; rv:42.0) Firefox/42.0"
                    Dim a_aux() As String
                    Dim iPos As Int16
                    ' E.g. "A: 1#B: 2" is split into two entries and adds headers A and B.
                    a_aux = Split(my_var_header, "#")
                    For iPos = 0 To UBound(a_aux)
                        httpReq.Headers.Add(a_aux(iPos))
                    Next
                    httpReq.ContentLength = postByteArray.Length
            End Select

            ' The body is written in one block and the stream closed before GetResponse, which
            ' then completes the request and waits for the answer.
            Dim requestStream1 As System.IO.Stream = httpReq.GetRequestStream()
            requestStream1.Write(postByteArray, 0, postByteArray.Length)
            requestStream1.Close()


            httpResp = DirectCast(httpReq.GetResponse,
                                 System.Net.HttpWebResponse)
            httpStream = New System.IO.BinaryReader(httpResp.GetResponseStream(),
                                                System.Text.Encoding.UTF8)

            Dim ret As Integer
            Dim buffer() As Byte
            ret = 0
            HttpResponseApp = ""

            ' Reads the body in blocks of up to 4096 bytes until ReadBytes returns an empty array,
            ' appending each block decoded with Encoding.Default; ret ends as the total byte
            ' count.
            While True
                buffer = httpStream.ReadBytes(4096)
                If buffer.Length = 0 Then Exit While
                HttpResponseApp += encode.GetString(buffer)
                ret = ret + buffer.Length
            End While

        Catch ex As System.Net.WebException
            WriteLogThread(FicheroLog, " Error: " & ex.ToString & "HttpMethodPost, URL: " & postUrl, 0, NivelTrace)
            ' A WebException for a 4xx or 5xx answer still carries the response, so its status is
            ' evaluated in Finally; a timeout or connection failure has none, leaving httpResp
            ' Nothing.
            httpResp = DirectCast(ex.Response, System.Net.HttpWebResponse)

        Catch ex As Exception
            sMensaje = "URL: " & postUrl & ". Cod error: " & ex.ToString
            WriteLogThread(FicheroLog, sMensaje, 0, NivelTrace)
            ' Any other exception fixes the result at 2; because it is then not 0, the timeout
            ' branch in Finally does not overwrite the message.
            HttpMethodPost = 2
            sMensaje = "ERROR: HttpMethodPost, Cod. err:  " & ex.ToString
        Finally
            If Not IsNothing(httpResp) Then
                HttpStatus = httpResp.StatusCode
                ' Whenever a response exists, sMensaje is overwritten with the HTTP outcome,
                ' including after a WebException.
                sMensaje = "URL: " & postUrl & ". Cod. Respuesta Http:" & Trim(httpResp.StatusCode) & ". Http Status Description: " & Trim(httpResp.StatusDescription) & ". Respuesta app: " & HttpResponseApp
                httpResp.Close()
                WriteLogThread(FicheroLog, sMensaje, 1, NivelTrace)

                ' Accepted when the first 20 characters of the body do not contain ERROR and
                ' either the body contains OK anywhere or the status is 200 or 201, both tests
                ' ignoring case. E.g. 200 with "Error: feed rejected" gives 1, 404 with an empty
                ' body gives 2, and 200 with an empty body gives 0.
                If InStr(UCase(Mid(HttpResponseApp, 1, 20)), "ERROR") = 0 And
                        (InStr(UCase(HttpResponseApp), "OK") <> 0 Or HttpStatus = 201 Or HttpStatus = 200) Then
                    HttpMethodPost = 0
                Else
                    If HttpStatus <> 200 Then
                        HttpMethodPost = 2
                    Else
                        HttpMethodPost = 1
                    End If
                    WriteLogThread(FicheroLog, "ERROR, respuesta de la aplicación remota: " & HttpResponseApp & ". url: " & postUrl, 0, NivelTrace)
                End If
            ElseIf HttpMethodPost = 0 Then
                WriteLogThread(FicheroLog, "ERROR: Timeout, tiempo de espera:  " & Trim(Me.TiempoEsperaRespuestaHTTP) & " mls. URL: " & postUrl, 0, NivelTrace)
                HttpMethodPost = 2
                sMensaje = "ERROR: Timeout, tiempo de espera:  " & Trim(Me.TiempoEsperaRespuestaHTTP) & " mls"
            End If
        End Try
    End Function

    ''' <summary>
    ''' Copies the service's source file over any existing copy in the THR folder and clears
    ''' bActualizado, so later retries reuse this copy until the service is marked updated again.
    ''' Returns False and logs the exception on any copy error.
    ''' </summary>
    Private Function CopiarFiheroADirTransmision() As Boolean
        CopiarFiheroADirTransmision = False
        Try
            My.Computer.FileSystem.CopyFile(arrServicios(indiceElementoEnviar).Archivo, Me.DirectorioTransmision & arrServicios(indiceElementoEnviar).nbServicio, True)
            arrTransmisiones(indiceCliente, indiceElementoEnviar).bActualizado = False
            CopiarFiheroADirTransmision = True
        Catch ex As Exception
            ' pasar a log
            WriteLogThread(FicheroLog, ex.ToString, 0, NivelTrace)
        End Try
    End Function
    ''' <summary>
    ''' Builds an INSERT for Envios_Envios and appends it to the results file instead of running it;
    ''' ActualizarResultadosGuardadosEnFichero executes those lines later. Numeric values are
    ''' written unquoted, text values quoted and escaped.
    ''' </summary>
    Private Sub ActualizarResultado(ByVal idCliente As Integer, ByVal idServicio As Integer, ByVal Servicio As String, ByVal idCompe As Integer, ByVal siglasProducto As String, ByVal HoraFinEnvio As String, ByVal HoraInicioEnvio As String, ByVal EnvioCorreo As Int16, ByVal iTipoEnvio As Int16, ByVal Resultado As Int16,
                                    ByVal Respuesta As String, ByVal Maquina As String, ByVal FicheroEnviado As String, ByVal idFicheroEnviado As String, ByVal SobrePasoNumReintentos As Int16)
        Try
            Dim SqlSentence As String = ""


            ' The column list and the value list must stay in the same order: idCliente,
            ' idServicio, Servicio, HoraEnvio (the end time), Resultado, TipoEnvio,
            ' HoraInicioEnvio, EnvioCorreo, Respuesta, Maquina, FicheroEnviado, idFicheroEnviado,
            ' idCompe, siglasProducto.
            SqlSentence = "INSERT INTO Envios_Envios ("
            SqlSentence = SqlSentence & "idCliente,"
            SqlSentence = SqlSentence & "idServicio,"
            SqlSentence = SqlSentence & "Servicio,"
            SqlSentence = SqlSentence & "HoraEnvio,"
            SqlSentence = SqlSentence & "Resultado,"
            SqlSentence = SqlSentence & "TipoEnvio,"
            SqlSentence = SqlSentence & "HoraInicioEnvio,"
            SqlSentence = SqlSentence & "EnvioCorreo,"
            SqlSentence = SqlSentence & "Respuesta,"
            SqlSentence = SqlSentence & "Maquina,"
            SqlSentence = SqlSentence & "FicheroEnviado,"
            SqlSentence = SqlSentence & "idFicheroEnviado,"
            SqlSentence = SqlSentence & "idCompe,"
            SqlSentence = SqlSentence & "siglasProducto"
            SqlSentence = SqlSentence & ") VALUES ("
            SqlSentence = SqlSentence & Trim(idCliente)
            SqlSentence = SqlSentence & "," & Trim(idServicio)
            SqlSentence = SqlSentence & ",'" & EscaparSql(Trim(Servicio)) & "'"
            SqlSentence = SqlSentence & ",'" & EscaparSql(HoraFinEnvio) & "'"
            SqlSentence = SqlSentence & "," & Trim(Resultado)
            SqlSentence = SqlSentence & "," & Trim(iTipoEnvio)
            SqlSentence = SqlSentence & ",'" & EscaparSql(Trim(HoraInicioEnvio)) & "'"
            SqlSentence = SqlSentence & "," & Trim(EnvioCorreo)
            Dim RespuestaEscapada As String
            ' Backslashes are doubled first, so the backslashes added for quotes are not doubled
            ' again. CR and LF become '-' so the statement stays on one line, which the
            ' line-by-line replay depends on; e.g. a reply "OK" followed by CR LF is stored as
            ' "OK--".
            RespuestaEscapada = Replace(Respuesta, "\", "\\")
            RespuestaEscapada = Replace(RespuestaEscapada, "'", "\'")
            RespuestaEscapada = Replace(RespuestaEscapada, """", "\""")
            RespuestaEscapada = Replace(RespuestaEscapada, vbCr, "-")
            RespuestaEscapada = Replace(RespuestaEscapada, vbLf, "-")
            RespuestaEscapada = Replace(RespuestaEscapada, vbTab, " ")
            SqlSentence = SqlSentence & ",'" & RespuestaEscapada & "'"
            SqlSentence = SqlSentence & ",'" & EscaparSql(Trim(Maquina)) & "'"
            SqlSentence = SqlSentence & ",'" & EscaparSql(Trim(FicheroEnviado)) & "'"
            SqlSentence = SqlSentence & ",'" & EscaparSql(Trim(idFicheroEnviado)) & "'"
            SqlSentence = SqlSentence & "," & Trim(idCompe)
            SqlSentence = SqlSentence & ",'" & EscaparSql(Trim(siglasProducto)) & "'"
            SqlSentence = SqlSentence & ")"
            ' Only the statement is passed on; GuardarResultadoEnFichero builds its own per-minute
            ' file name.
            GuardarResultadoEnFichero(FicheroResultados, SqlSentence, FicheroLog)
        Catch ex As Exception
            WriteLogThread(FicheroLog, ex.ToString, 0, NivelTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Escapes a value for a single-quoted SQL literal with backslash escapes, backslashes first
    ''' and then quotes: it's becomes it\'s. In the reverse order the added backslash would be
    ''' doubled, giving it\\'s and ending the literal early. Nothing is returned unchanged and
    ''' concatenates as an empty string.
    ''' </summary>
    Private Function EscaparSql(ByVal sValor As String) As String
        If sValor Is Nothing Then Return sValor
        Return Replace(Replace(sValor, "\", "\\"), "'", "\'")
    End Function
    Private Function creaDirectorio(ByVal dir As String, ByRef sMensaje As String) As Integer
        Try

            creaDirectorio = 0
            sMensaje = ""
            Dim req As System.Net.FtpWebRequest =
            DirectCast(System.Net.FtpWebRequest.Create(New Uri(dir)),
                       System.Net.FtpWebRequest)
            req.Credentials =
            New System.Net.NetworkCredential(arrClientes(indiceCliente).FtpData.User, arrClientes(indiceCliente).FtpData.Pwd)
            req.Method = System.Net.WebRequestMethods.Ftp.MakeDirectory
            Try
                Dim resp As System.Net.FtpWebResponse =
                     DirectCast(req.GetResponse(),
                                System.Net.FtpWebResponse)
                resp.Close()
                WriteLogThread(FicheroLog, "Directorio " & Trim(dir) & " creado.", 1, NivelTrace)
            Catch ex As Exception
                sMensaje = ex.Message
                WriteLogThread(FicheroLog, ex.Message, 0, NivelTrace)
                creaDirectorio = 1
            End Try
        Catch ex As System.Exception
            sMensaje = ex.Message
            WriteLogThread(FicheroLog, ex.Message, 0, NivelTrace)
            creaDirectorio = 1
        End Try
    End Function
    ''' <summary>
    ''' Uploads fichero to the client's FTP server as ficheroDestino and then checks the remote
    ''' size; returns 0 with "OK", or 1 with the error in sMensaje. Explicit TLS and passive mode
    ''' follow FtpData.TLS and FtpData.FtpPassive, each on only when equal to 1.
    ''' </summary>
    Private Function subirFichero(ByVal fichero As String, ByVal ftpAdd As String, ByVal sport As String, ByVal sdir As String, ByVal ficheroDestino As String, ByRef sMensaje As String) As Integer
        Dim fi As New System.IO.FileInfo(fichero)

        subirFichero = 0
        sMensaje = ""
        Dim dirDestino As String
        dirDestino = "ftp://" & ftpAdd

        If sport <> "" Then
            dirDestino = dirDestino & ":" & sport
        End If
        If sdir <> "" Then
            dirDestino = dirDestino & "/" & sdir
        End If
        dirDestino = dirDestino & "/" & ficheroDestino

        Dim response As System.Net.FtpWebResponse
        Dim reqFTP As System.Net.FtpWebRequest = Nothing

        ' With TLS on, the certificate callback is installed before the request is created; as for
        ' HTTP it is a process-wide setting.
        If arrClientes(indiceCliente).FtpData.TLS = 1 Then
            System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf AcceptAllCertifications
        End If

        Try
            reqFTP = DirectCast(System.Net.FtpWebRequest.Create(New Uri(dirDestino)), System.Net.FtpWebRequest)

        Catch ex As Exception
            If reqFTP IsNot Nothing Then reqFTP.Credentials = Nothing
            WriteLogThread(FicheroLog, ex.Message, 0, NivelTrace)

            sMensaje = ex.Message & ". " & ex.ToString
            subirFichero = 1
            Exit Function
        End Try
        Try
            reqFTP.Credentials =
            New System.Net.NetworkCredential(arrClientes(indiceCliente).FtpData.User, arrClientes(indiceCliente).FtpData.Pwd)
        Catch ex As Exception
            WriteLogThread(FicheroLog, ex.Message, 0, NivelTrace)
            sMensaje = ex.Message & ". " & ex.ToString
            subirFichero = 1
        End Try


        ' The upload connection is kept alive; the size check below uses a fresh request with
        ' KeepAlive off.
        reqFTP.KeepAlive = True
        If arrClientes(indiceCliente).FtpData.TLS = 1 Then
            reqFTP.EnableSsl = True
        End If

        If arrClientes(indiceCliente).FtpData.FtpPassive = 1 Then
            reqFTP.UsePassive = True
        Else : reqFTP.UsePassive = False
        End If

        reqFTP.Method = System.Net.WebRequestMethods.Ftp.UploadFile
        reqFTP.Proxy = Nothing
        reqFTP.UseBinary = True
        reqFTP.ContentLength = fi.Length
        reqFTP.Timeout = 120000

        Dim buffLength As Integer = 2048
        ' Declared with upper bound buffLength, so the array holds 2049 bytes, but each read asks
        ' for at most 2048.
        Dim buff(buffLength) As Byte
        Dim contentLen As Integer
        Dim fs As IO.FileStream = fi.OpenRead()
        Dim strm As IO.Stream = Nothing
        Try

            strm = reqFTP.GetRequestStream()

            contentLen = fs.Read(buff, 0, buffLength)

            ' Copies until Read returns 0, the end of the local file.
            While contentLen <> 0
                strm.Write(buff, 0, contentLen)
                contentLen = fs.Read(buff, 0, buffLength)
            End While

            strm.Close()
            fs.Close()
            subirFichero = 0
            sMensaje = "OK"

            ' A second request to the same URI asks for the file size. The upload already counts
            ' as success, so if this request cannot be created or fails, the function returns 0
            ' with "OK".
            reqFTP = Nothing
            Try
                reqFTP = DirectCast(System.Net.FtpWebRequest.Create(New Uri(dirDestino)), System.Net.FtpWebRequest)
            Catch ex As Exception
                reqFTP.Credentials = Nothing
                WriteLogThread(FicheroLog, sMensaje, 0, NivelTrace)
                Exit Function
            End Try

            Try
                reqFTP.Credentials =
                         New System.Net.NetworkCredential(arrClientes(indiceCliente).FtpData.User, arrClientes(indiceCliente).FtpData.Pwd)

            Catch ex As Exception
                WriteLogThread(FicheroLog, sMensaje, 0, NivelTrace)
                Exit Function
            End Try
            Try
                reqFTP.KeepAlive = False
                reqFTP.Method = System.Net.WebRequestMethods.Ftp.GetFileSize
                Dim response1 As System.Net.FtpWebResponse =
                                           DirectCast(reqFTP.GetResponse(), System.Net.FtpWebResponse)
                ' A remote size that differs from the local file turns the result into failure;
                ' the email about it goes out once per worker run, controlled by
                ' bEnviadoMensajeTamano0.
                If response1.ContentLength <> fi.Length Then
                    subirFichero = 1
                    sMensaje = "ERROR, Tamaño del archivo es distinto en destino y en origen. Tamaño en destino = " & Trim(response1.ContentLength) & ", tamaño en origen = " & Trim(fi.Length)
                    WriteLogThread(FicheroLog, sMensaje, 0, NivelTrace)
                    If Me.bEnviadoMensajeTamano0 = False Then
                        Dim MensajeError As String = "Maquina: " & Maquina & ". Error enviando el archivo " & fichero & ". Hora: " & Me.HoraFin
                        MensajeError = MensajeError & ". Datos de envio: Ftp Add = " & arrClientes(indiceCliente).FtpData.FtpAdd & ". Descripción del error: El tamaño del archivo en el directorio destino es 0 bytes. Resvisar si el modo (Active o Passive) del FTP"
                        GuardarComoCorreo(odbcMySqlTH, "SelvaNix_64 ElvitraEs, Error enviando archivo de datos.", MensajeError)
                        Me.bEnviadoMensajeTamano0 = True
                    End If

                End If
                response1.Close()
            Catch ex As Exception
                WriteLogThread(FicheroLog, ex.Message & ". " & ex.ToString, 0, NivelTrace)
                Exit Function
            End Try
        Catch ex As Exception
            ' Failure during the upload: the local file and request stream are closed and 1 is
            ' returned, which Transmitir treats as a retryable failure.
            WriteLogThread(FicheroLog, "Error: " & ex.Message & "FicheroDestino: " & dirDestino & ". ", 0, NivelTrace)
            sMensaje = ex.Message & ". " & ex.ToString
            subirFichero = 1
            fs.Close()
            Try
                If strm IsNot Nothing Then strm.Close()
            Catch
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Asks the server for the object's timestamp; any answer means the path exists, and any
    ''' exception is logged and read as not existing.
    ''' </summary>
    Private Function existeObjeto(ByVal dir As String) As Boolean
        Dim req As System.Net.FtpWebRequest =
            DirectCast(System.Net.FtpWebRequest.Create(New Uri(dir)),
                       System.Net.FtpWebRequest)
        req.Credentials =
            New System.Net.NetworkCredential(arrClientes(indiceCliente).FtpData.User, arrClientes(indiceCliente).FtpData.Pwd)
        req.Method = System.Net.WebRequestMethods.Ftp.GetDateTimestamp
        If arrClientes(indiceCliente).FtpData.FtpPassive = 1 Then
            req.UsePassive = True
        Else : req.UsePassive = False
        End If

        Try
            Dim resp As System.Net.FtpWebResponse =
                DirectCast(req.GetResponse(),
                           System.Net.FtpWebResponse)

            existeObjeto = True
        Catch ex As Exception
            WriteLogThread(FicheroLog, ex.Message, 0, NivelTrace)
            existeObjeto = False
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when the platform reported no SslPolicyErrors, so a certificate that fails
    ''' normal validation is still rejected while this callback is installed.
    ''' </summary>
    Private Function AcceptAllCertifications(ByVal sender As Object, ByVal certification As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean

        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None

    End Function
    ''' <summary>
    ''' Uploads one fixed local file over SFTP with key-file authentication, using connection
    ''' settings written into the method rather than taken from arrClientes.
    ''' </summary>
    Public Sub EnviarVisSFTP()
        Dim strFilePath As String = "C:\drasara\private.pem"
        Dim strPassword As String = "<SFTP_KEY_PASSPHRASE>"
        Dim keyFile = New PrivateKeyFile(strFilePath, strPassword)
        Dim keyFiles = New PrivateKeyFile() {keyFile}
        'will build SftpCLient
        Dim connection = New PrivateKeyConnectionInfo("203.0.113.10", "stats", ProxyTypes.Socks5, "", 0,
                                                                   "", "", keyFiles)
        Dim sftp = New SftpClient(connection)
        'will create connection to target
        sftp.Connect()
        Dim writer As New IO.FileStream("c:archivo.txt", IO.FileMode.Create)
        Dim reader As IO.Stream
        System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf AcceptAllCertifications
        reader = IO.File.OpenRead("c:\drasara\srml-23-2016-results.xml")
        sftp.UploadFile(reader, "srml-23-2016-results.xml", True, Nothing)
        reader.Close()
        writer.Close()
        sftp.Disconnect()
        sftp.Dispose()
    End Sub
    ''' <summary>
    ''' Writes sTexto to the file, replacing its contents; errors are ignored.
    ''' </summary>
    Private Sub WriteCertificate(ByVal sCertificateFile As String, ByVal sTexto As String)
        Try
            System.IO.File.WriteAllText(sCertificateFile, sTexto)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Uploads fichero over SFTP to sdir/ficheroDestino, replacing an existing remote file; returns
    ''' 0 with "OK", or 1 with the failing step named in sMensaje. Authentication is by password
    ''' when FtpData.iKey is 0, otherwise by the file &lt;idCliente&gt;.ppk in the keys folder under
    ''' DiscoBase, e.g. idCliente 42 uses 42.ppk with no padding.
    ''' </summary>
    Public Function subirFicheroViaSFTP(ByVal fichero As String, ByVal ftpAdd As String, ByVal port As String, ByVal sdir As String, ByVal ficheroDestino As String, ByRef sMensaje As String) As Integer


        subirFicheroViaSFTP = 0
        sMensaje = ""
        Try
            Dim sftp As SftpClient
            If arrClientes(indiceCliente).FtpData.iKey = 0 Then

                Dim connectionInfo As PasswordConnectionInfo
                ' A blank port uses the constructor without a port, so the library's default
                ' applies; otherwise the port string is converted to a number by the call.
                If Trim(port) <> "" Then
                    connectionInfo = New PasswordConnectionInfo(ftpAdd, port, arrClientes(indiceCliente).FtpData.User, arrClientes(indiceCliente).FtpData.Pwd)
                Else
                    connectionInfo = New PasswordConnectionInfo(ftpAdd, arrClientes(indiceCliente).FtpData.User, arrClientes(indiceCliente).FtpData.Pwd)
                End If
                Try
                    sftp = New SftpClient(connectionInfo)
                Catch ex As Exception
                    WriteLogThread(FicheroLog, ex.Message, 0, NivelTrace)
                    sMensaje = "subirFicheroViaSFTP, New SftpClient(conexion). " & ex.Message & ". " & ex.ToString
                    subirFicheroViaSFTP = 1
                    Exit Function
                End Try

            Else
                Dim strFilePath As String = DiscoBase & "\drasara\keys\" & Trim(arrClientes(indiceCliente).idCliente) & ".ppk"
                Dim pk As New Renci.SshNet.PrivateKeyFile(strFilePath)
                Dim pam As New Renci.SshNet.PrivateKeyAuthenticationMethod(arrClientes(indiceCliente).FtpData.User, New Renci.SshNet.PrivateKeyFile() {pk})
                Dim connectionInfo As Renci.SshNet.ConnectionInfo

                If Trim(port) <> "" Then
                    connectionInfo = New Renci.SshNet.ConnectionInfo(ftpAdd, port, arrClientes(indiceCliente).FtpData.User, pam)
                Else
                    connectionInfo = New Renci.SshNet.ConnectionInfo(ftpAdd, arrClientes(indiceCliente).FtpData.User, pam)
                End If
                Try
                    sftp = New SftpClient(connectionInfo)
                Catch ex As Exception
                    WriteLogThread(FicheroLog, ex.Message, 0, NivelTrace)
                    sMensaje = "subirFicheroViaSFTP, New SftpClient(conexion). " & ex.Message & ". " & ex.ToString
                    subirFicheroViaSFTP = 1
                    Exit Function
                End Try
            End If

            Dim dirDestino As String
            ' Without a directory the file is sent under its name alone, as a path relative to the
            ' session's starting directory.
            If sdir <> "" Then
                dirDestino = sdir & "/" & ficheroDestino
            Else : dirDestino = ficheroDestino
            End If

            Try
                System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf AcceptAllCertifications
            Catch ex As Exception
                WriteLogThread(FicheroLog, ex.Message, 0, NivelTrace)
                sMensaje = "subirFicheroViaSFTP, ServicePointManager.ServerCertificateValidationCallback. " & ex.Message & ". " & ex.ToString
            End Try
            Try
                ' A connection failure disposes the client and returns 1; after this point every
                ' exit path disposes it too.
                sftp.Connect()
            Catch ex As Exception
                WriteLogThread(FicheroLog, ex.Message, 0, NivelTrace)
                sMensaje = "subirFicheroViaSFTP, sftp.Connect. " & ex.Message & ". " & ex.ToString
                subirFicheroViaSFTP = 1
                sftp.Dispose()
                Exit Function
            End Try
            Dim reader As IO.Stream = Nothing
            Try
                reader = IO.File.OpenRead(fichero)
                ' The True argument allows overwriting an existing remote file, so a retry
                ' replaces what an earlier attempt left.
                sftp.UploadFile(reader, dirDestino, True, Nothing)
            Catch ex As Exception
                WriteLogThread(FicheroLog, ex.Message, 0, NivelTrace)
                sMensaje = "subirFicheroViaSFTP, sftp.UploadFile. " & ex.Message & ". " & ex.ToString
                subirFicheroViaSFTP = 1
                If reader IsNot Nothing Then reader.Close()
                sftp.Dispose()
                Exit Function
            End Try
            reader.Close()
            sftp.Disconnect()
            sftp.Dispose()
        Catch ex As Exception
            WriteLogThread(FicheroLog, ex.Message, 0, NivelTrace)
            sMensaje = "subirFicheroViaSFTP. " & ex.Message & ". " & ex.ToString
            subirFicheroViaSFTP = 1
            Exit Function
        End Try

        subirFicheroViaSFTP = 0
        sMensaje = "OK"
    End Function

    ''' <summary>
    ''' Appends one SQL statement per line to a file named by the current hour and minute in the
    ''' shared sFechaHoy log folder, e.g. 14:05 gives RES_CLI_14_05.txt. The name has no client
    ''' part, so all workers writing in the same minute share the file. If the append fails, the
    ''' statement text goes into the client log instead.
    ''' </summary>
    Public Sub GuardarResultadoEnFichero(ByVal FicheroResultados As String, ByVal SqlSentence As String, ByVal sLogfile As String)
        Dim sFicheroResultados As String
        Dim minutos As String
        ' Hour and minute come from the local clock at the moment of writing, so records of
        ' consecutive attempts can land in different files.
        minutos = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
        sFicheroResultados = DiscoBase & "\Drasara\log\" & sFechaHoy & "\RES_CLI_" & minutos & ".txt"
        Try
            System.IO.File.AppendAllText(sFicheroResultados, SqlSentence & vbCrLf)
        Catch ex As Exception
            WriteLogThread(sLogfile, "No se puede salvar el resultado en el archivo " & sFicheroResultados & Err.ToString & " SentenciaSQL = " & SqlSentence, 0, NivelTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Replays a saved results file line by line on odbcMySqlTH, only when the file exists and
    ''' bConexionMySqlTH is set. On the first failing statement the file is rewritten with that
    ''' statement and all after it and the method stops, so the next call resumes there; e.g. five
    ''' lines with the third failing leave three. When every line succeeds the file is deleted.
    ''' </summary>
    Public Sub ActualizarResultadosGuardadosEnFichero(ByVal sFicheroResultados As String, ByVal sLogfile As String)
        Try
            If System.IO.File.Exists(sFicheroResultados) Then
                If bConexionMySqlTH Then
                    Dim arrLineas() As String
                    Dim odbcCommand As Odbc.OdbcCommand
                    Dim iPos As Integer
                    Dim bError As Boolean = False
                    arrLineas = System.IO.File.ReadAllLines(sFicheroResultados)
                    For iPos = 0 To UBound(arrLineas)
                        odbcCommand = New Odbc.OdbcCommand(arrLineas(iPos), odbcMySqlTH)
                        Try
                            odbcCommand.ExecuteNonQuery()
                        Catch ex As Exception
                            WriteLogThread(sLogfile, "No se puede actualizar el resultado guardado en el archivo " & sFicheroResultados & Err.ToString & " SentenciaSQL = " & arrLineas(iPos), 0, NivelTrace)
                            bError = True
                            ' Skip(iPos) keeps the failing line itself, since iPos counts from 0.
                            System.IO.File.WriteAllLines(sFicheroResultados, arrLineas.Skip(iPos))
                            Exit Sub
                        End Try

                    Next
                    If Not bError Then
                        Try
                            System.IO.File.Delete(sFicheroResultados)
                        Catch ex As Exception

                        End Try
                    End If
                End If
            End If

        Catch ex As Exception
            WriteLogThread(sLogfile, "No se pueden actualizar los resultados guardados en el archivo " & sFicheroResultados & ". Err: " & ex.ToString, 0, NivelTrace)
        End Try
    End Sub


End Class

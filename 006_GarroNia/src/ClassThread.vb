' Runs a background loop that wakes every 30 seconds and advances two second counters. These
' trigger a tennis download and import about every 300 seconds, and a check of the pending-send
' tables about every 150 seconds. New prepares the log file and Start launches the loop. Stopt
' only raises a flag, which the loop reads after each sleep. Both jobs use the MySQL connection in
' bdMySqlThread, opened through AbrirBaseMySqlThread and closed when each job ends.
Imports System.Threading
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.FileIO.FileSystem

Public Class ClassThread
    Dim myName As String
    Dim myidCliente As Integer
    Dim bParar As Boolean
    Dim workerThread As System.Threading.Thread
    Dim TimeToSleep As Integer = 30000
    Dim TiempoBusqueda As Integer
    Dim TiempoAcumulado As Integer
    Dim TiempoAcumuladoTenis As Integer
    Dim TiempoBucleTenis As Integer
    Dim FicheroLog As String
    Dim xFrame As FrmImportar
    Dim bPrimeraVez As Boolean

    <MTAThread()>
    Public Sub Start()
        Try
            Me.TimeToSleep = 30000
            Me.TiempoBusqueda = 150
            Me.TiempoAcumulado = 200

            ' Because these counters start high, both jobs run on the first pass: 301+30=331
            ' reaches 300 for tennis, and 200+30=230 reaches 150 for the pending check.
            Me.TiempoAcumuladoTenis = 301
            Me.TiempoBucleTenis = 300

            bParar = False
            bPrimeraVez = True
            workerThread = New System.Threading.Thread(AddressOf DoWork)
            workerThread.Start()
        Catch ex As Exception
            WriteLog("Error inicializando Thread, Start,  Err: " + ex.ToString)



        End Try
    End Sub
    Public Sub Stopt()

        ' The thread is not interrupted. It finishes the current pass and its sleep before the
        ' loop condition sees the flag.
        bParar = True
    End Sub

    Public Sub New(ByVal wFrame As FrmImportar)
        Dim ex As Exception

        Try
            xFrame = wFrame

            myName = "GarroNia_ThreadEnvios"
            myidCliente = CInt("1")
            CrearDirectoriosNecesarios("c:\Drasara\log\" & FechaHoy)
            ' The log file sits in a per-day folder under c:\Drasara\log, and spaces in its path
            ' become underscores.
            FicheroLog = "c:\Drasara\log\" & FechaHoy & "\" & myName & ".log"
            FicheroLog = Replace(FicheroLog, " ", "_")

        Catch ex
            WriteLog("Error inicializando Thread, New, idCliente: " + Trim(Me.myName) + ", Err: " + ex.ToString)

        End Try
    End Sub

    Private Sub DoWork()
        WriteLogThread(FicheroLog, "<--- Arranca Thread encargado de envios grabados en Tabla de envios pendientes. --->")
        Do
            'Actualizamos contadores.
            Me.TiempoAcumulado = Me.TiempoAcumulado + Me.TimeToSleep \ 1000  'Vamos aumentando en cada pasada, el equivalente al tiempo en ms que duerme.
            Me.TiempoAcumuladoTenis = Me.TiempoAcumuladoTenis + Me.TimeToSleep \ 1000  'Vamos aumentando en cada pasada, el equivalente al tiempo en ms que duerme.
            'Descargamos vivos tenis.
            If Me.TiempoAcumuladoTenis >= Me.TiempoBucleTenis Then
                Me.TiempoAcumuladoTenis = 0

                'Tratamos Ficheros.
                DescargarResultadosTenis()
                Mdl_Mensajes.AbrirBaseMySqlThread()
                If Not IsNothing(bdMySqlThread) Then
                    ' The first pass with an open connection registers the activity, and later
                    ' passes only refresh it.
                    If Me.bPrimeraVez = True Then
                        IniciarActividad(bdMySqlThread, "Tenis")
                        Me.bPrimeraVez = False
                    Else
                        ActualizarActividad(bdMySqlThread, "Tenis")
                    End If

                    ImportarFicherosTenis(Me.xFrame, bdMySqlThread)
                    bdMySqlThread.Close()
                    bdADOMySqlThread = Nothing
                End If
            End If

            'Descargamos ficheros pendientes de enviar. (Tabla de envios pendientes).
            If Me.TiempoAcumulado >= Me.TiempoBusqueda Then
                Me.TiempoAcumulado = 0

                'Primero buscar los pendientes de nuestros clientes no generados por nosotros.
                If Not IsNothing(bdMySqlThread) Then
                    Mdl_Mensajes.AbrirBaseMySqlThread()

                    Call ComprobarEnviosPendientes()
                    Call ComprobarEnviosPendientesAmplios()
                    bdMySqlThread.Close()
                    bdADOMySqlThread = Nothing
                End If
            End If
            Thread.Sleep(Me.TimeToSleep)
        Loop While Me.bParar = False
    End Sub

    Private Sub WriteLogThread(ByVal sLogFile As String, ByVal sTexto As String)
        Dim timeCurrent As Object
        ' Any failure while appending is swallowed, so a logging problem cannot stop the worker
        ' loop.
        Try


            timeCurrent = TimeOfDay
            File.AppendAllText(sLogFile, Trim(timeCurrent) + ": " + sTexto + vbNewLine)

        Catch ex As Exception

        End Try
    End Sub

End Class

Imports System.Xml
Imports System.IO
Imports System.IO.Compression
Public Class ClassThread
    'nombre y el id del cliente
    Private myName As String
    Private myidCliente As Integer
    'Paramos el Thread?
    Dim bParar As Boolean

    ' A real Thread object.
    Private workerThread As System.Threading.Thread

    'Control de tiempo en el que no hay un trabajo que hacer
    Private Const TIEMPO_VIDA_SIN_TRABAJO As Integer = 60
    Private TiempoSinTrabajo As Integer

    'Variable para saber la URL de los ficheros que se van a descargar
    Dim strURLFichero() As String
    Dim sCompe As String
    Dim sJornada As String

    Private FicheroLog As String
    ''' <summary>
    ''' The 30 seconds apply only until Start sets the pause to 15 seconds.
    ''' </summary>
    Private TimeToSleep As Integer = 30 * 1000
    Private DirectorioBusqueda As String
    Private DirectorioTransmision As String
    Private urlTransmision As String
    Private Usuario As String
    Private Password As String
    Private DirectorioLog As String
    Private FechaHoy As String
    Private indiceTransmitir As Short
    Private mi_header As String
    Private szFileString As String
    Private TiempoEsperaRespuestaHTTP As Integer = 2 * 60 * 1000 ' 2 minutos
    Private TiempoDesdeUltimoEnviCorreoError As Integer
    Private ServiciosEnError As String

    <MTAThread()>
    Public Sub Start()
#If Not Debug Then
        Try
#End If
        ' Initialize thread
        TiempoSinTrabajo = 0
        TimeToSleep = 15 * 1000 '15 segundos

        ' kick off the worker thread to begin doing all the work.
        bParar = False
        ' A new Thread is a foreground thread by default, so the process stays alive until this
        ' loop ends.
        workerThread = New System.Threading.Thread(AddressOf Me.DoWork)
        workerThread.Start()
#If Not Debug Then
        Catch ex As Exception
            WriteLog_TH("Error inicializando Thread, Start,  Err: " & ex.ToString)
        End Try
#End If

    End Sub
    Public Sub Stopt()
        ' stop the worker thread by breaking out of its loop.
        'Do this from another thread; that is, you should be calling this
        'method from somewhere else besides the worker thread. This
        'method instructs the worker thread to stop whatever its doing
        ' as soon as possible.
        bParar = True

    End Sub
    Public Sub New(ByVal idCompe As Integer,
                   ByVal Jornada As Integer)

#If Not Debug Then
        Try
#End If

        Me.myName = "CargadorComentarios"
            Me.myidCliente = "1"
            Me.FicheroLog = DiscoBase & "\Drasara\log\" & Me.FechaHoy & "\" & Me.myName & ".log"
            ' Every space in the whole path becomes an underscore, including the DiscoBase part.
            Me.FicheroLog = Replace(Me.FicheroLog, " ", "_")

            ' Pads the id to five digits, e.g. 42 gives "00042"; ids with more digits are kept
            ' whole.
            Me.sCompe = String.Format("{0:00000}", idCompe)
            ' The round is not padded, so 7 gives "7".
            Me.sJornada = Trim(Jornada)

            ' si no se ha creado ningún directorio, intentamos crearlo
            CrearDirectoriosNecesarios("c:", "\Drasara\Comentarios\")

#If Not Debug Then
        Catch ex As Exception
            WriteLog_TH("Error inicializando Thread, New, idCliente: " & Trim(myName) & ", Err: " & ex.ToString)
        End Try
#End If
        'no creamos el Thread


    End Sub ' New
    ''' <summary>
    ''' Logs the configured languages and addresses once, then downloads and pauses until Stopt is
    ''' seen.
    ''' </summary>
    Private Sub DoWork()

        ' This method's execution is the thread.
        ' When it is called, it does its job then exits, destroying the thread. Since
        ' This method is private, it can only be called internally to the class.
        ' In this case, it is called ONLY by the Start method, ensuring that 
        ' DoWork executes in its own thread.
        ' DoWork contains the main loop.
        Dim opt As Microsoft.VisualBasic.FileIO.SearchOption
        Dim sIdiomas As String
        Dim i As Short

        WriteLog_TH("<--- Arranca Thread cargador de comentarios. --->")

        ' miramos las configuraciones accedidas de idiomasdescarga
        sIdiomas = ""
        ' An empty array has UBound -1, so the loop is skipped and the log shows an empty list.
        For i = 0 To UBound(strIdiomasDescarga)
            If sIdiomas = "" Then
                sIdiomas = Trim(strIdiomasDescarga(i).sidIdioma)
            Else
                sIdiomas = sIdiomas + ", " & Trim(strIdiomasDescarga(i).sidIdioma)
            End If
        Next

        WriteLog_TH("Idiomas configurados para descarga de comentarios: " & sIdiomas)

        ' miramos las configuraciones accedidas de URLDescarga
        sIdiomas = ""
        For i = 0 To UBound(strURLsDescarga)
            If sIdiomas = "" Then
                sIdiomas = Trim(strURLsDescarga(i).url)
            Else
                sIdiomas = sIdiomas + ", " & Trim(strURLsDescarga(i).url)
            End If
        Next

        WriteLog_TH("Urls configuradas para descarga de comentarios: " & sIdiomas)

        ' bParar is checked only after a full pass and its pause, so at least one pass always runs
        ' and a stop can wait up to one pass plus 15 seconds.
        Do
            ' descargamos ficheros de XML
            DescargaFicherosComentarios()

            '' Code yielding control to the OS (essential for multithreading to work
            '' as expected.
            System.Threading.Thread.Sleep(Me.TimeToSleep)

            ' --------------------------------
            ' Decidimos si abortar el thread |
            ' --------------------------------
        Loop Until ((Me.bParar))
    End Sub


    Private Sub WriteLogThread(ByVal sLogFile As String,
                               ByVal sTexto As String,
                               ByVal TipoInfo As Short,
                               ByVal iNivelTraceCliente As Short)

#If Not Debug Then
        Try
#End If
            Dim vNow As Object

            vNow = TimeOfDay
            ' Only the time of day is written, with no date; in release builds a failed write is
            ' dropped, so logging never throws.
            File.AppendAllText(sLogFile, Trim(vNow) & ": " & sTexto & vbCrLf)
#If Not Debug Then
        Catch ex As Exception

        End Try
#End If
    End Sub
    Private Function GetFileInString(ByVal szfile As String) As String

        Dim file_encoding As System.Text.Encoding
        Dim file_text() As Byte

        ' Bytes are decoded with the system ANSI code page, not detected from the file content.
        file_encoding = System.Text.Encoding.Default
        file_text = My.Computer.FileSystem.ReadAllBytes(szfile)

        GetFileInString = ""
        GetFileInString = file_encoding.GetString(file_text)

    End Function
    Public Sub DescargaFicherosComentarios()
        Dim iIdioma As Short
        Dim iComentarios As Short
        Dim urlArchivo As String
        Dim szFileSalvar As String

        For iIdioma = 0 To UBound(strIdiomasDescarga)
            ' A "-1" or empty id marks a language slot that is skipped.
            If strIdiomasDescarga(iIdioma).sidIdioma <> "-1" And strIdiomasDescarga(iIdioma).sidIdioma <> "" Then
                For iComentarios = 0 To UBound(strURLsDescarga)
                    If strURLsDescarga(iComentarios).url <> "" Then
                        ' creamos la url
                        urlArchivo = strURLsDescarga(iComentarios).url & "comentarios_idm_" & Trim(strIdiomasDescarga(iIdioma).sidIdioma) _
                            & "_" & Me.sCompe & "_" & Me.sJornada & ".Xml"
                        ' The local name does not depend on the address, so each pass overwrites
                        ' the file, and with several addresses the last successful download wins.
                        szFileSalvar = "c:\Drasara\Comentarios\" & "comentarios_idm_" & Trim(strIdiomasDescarga(iIdioma).sidIdioma) _
                            & "_" & Me.sCompe & "_" & Me.sJornada & ".Xml"
                        DescaragarArchivo(urlArchivo, szFileSalvar)
                    End If

                Next    ' iComentarios
            End If
        Next ' iIdioma


    End Sub
    ''' <summary>
    ''' Descarga un archivo por internet y lo copia en la ruta que le pasas por parametro
    ''' </summary>
    ''' <param name="urlArchivo">Ruta web del archivo a descargar</param>
    ''' <param name="szFileSalvar">Ruta del fichero recibido que es salvado en disco bajo ese nombre</param>
    ''' <remarks>No devuelve nada en caso de que hubiese error</remarks>
    Public Sub DescaragarArchivo(ByVal urlArchivo As String, ByVal szFileSalvar As String)
        Dim myXmlDocument As New XmlDocument()
#If Not Debug Then
        Try
#End If

        Dim settings As New XmlReaderSettings()
        ' DTDs are skipped and no resolver is kept for entities while parsing.
        settings.DtdProcessing = DtdProcessing.Ignore
        settings.XmlResolver = Nothing
        Using reader As XmlReader = XmlReader.Create(urlArchivo, settings)
            myXmlDocument.Load(reader)
        End Using
        ' Save runs only after a full parse, so a failed or malformed download leaves the previous
        ' file in place; the document is re-serialized, not copied byte for byte.
        myXmlDocument.Save(szFileSalvar)
#If Not Debug Then
        Catch ex As Exception

        End Try
#End If

    End Sub
End Class ' ClassThread

' Keeps helper programs up to date and starts them hidden, and loads the settings that say where
' updates come from. ArrancarProcesos maps a process name to a slot in misProcesos and to a 32- or
' 64-bit file list chosen by bX64. It passes that list to ActualizarFicherosPrograma, which
' fetches each file through DescargarPrograma into a temporary folder and copies it into the
' program folder, then launches the program. Download address and source folder come from
' strParam. ResetStrParam fills them with defaults and LeerConfiguracionGeneral overwrites them,
' so the configuration must be read after the reset for its values to hold.
Imports System.Data.Odbc
Imports System.IO
Imports System.Xml
Imports System.Security.Cryptography

Module Mdl_Procesos

    ''' <summary>
    ''' Holds the last started Process per slot: 0 for ImporterResultados, 1 for ImporterTenis, 2
    ''' for Transmisor.
    ''' </summary>
    Public misProcesos(3) As Process

    Public Sub ArrancarProcesos(ByVal process_name As String)

        Dim index As Short
        Dim pgm As String

        ' An unrecognised name returns without updating or starting anything.
        Select Case process_name

            Case "ImporterResultados"

                index = 0

                If bX64 Then
                    pgm = "OE_IMP_RESULTADOS_64.exe"
                    ActualizarFicherosPrograma("OE_IMP_RESULTADOS_64.exe")
                Else
                    pgm = "OE_IMP_RESULTADOS_32.exe"
                    ActualizarFicherosPrograma("OE_IMP_RESULTADOS_32.exe")
                End If

            Case "ImporterTenis"

                index = 1

                If bX64 Then
                    pgm = "OE_Xml_Generador_64.exe"
                    ActualizarFicherosPrograma("OE_Xml_Generador_64.exe,OE_DLL_XML_MYSQL_64.dll,QUABEFEN.dll")
                Else
                    pgm = "OE_Xml_Generador_32.exe"
                    ActualizarFicherosPrograma("OE_Xml_Generador_32.exe,OE_DLL_XML_MYSQL_32.dll,GARRITOR_32.dll")
                End If

            Case "Transmisor"

                index = 2

                If bX64 Then
                    pgm = "SelvaNix_64.exe"
                    ActualizarFicherosPrograma("SelvaNix_64.exe,Renci.SshNet.dll")
                Else
                    pgm = "SelvaNix_32.exe"
                    ActualizarFicherosPrograma("SelvaNix_32.exe,Renci.SshNet.dll")
                End If

            Case Else

                Exit Sub

        End Select


        ' The update result is not checked, so a failed download still launches whatever copy is
        ' already in the folder.
        Try

            misProcesos(index) = New Process()
            misProcesos(index).StartInfo = New ProcessStartInfo()
            ' The launch folder is fixed here, while updates are copied to
            ' strParam.dir_pgm_destino; ResetStrParam sets that to the same folder.
            misProcesos(index).StartInfo.FileName = "c:\fenrotia\pgm\" + pgm
            misProcesos(index).StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            ' CreateNoWindow only takes effect when UseShellExecute is False.
            misProcesos(index).StartInfo.UseShellExecute = False
            misProcesos(index).StartInfo.CreateNoWindow = True
            misProcesos(index).Start()

        Catch ex As Exception
            MsgBox("Error Arrancado proceso: " + misProcesos(index).StartInfo.FileName + ". ERR: " + ex.ToString)
        End Try

    End Sub


    Sub ActualizarFicherosPrograma(ByVal sFicheros As String)
        ' ******************************************************************************
        ' Actualiza los ficheros propios de un programa
        ' PARAMETROS:
        '   - sFicheros: ficheros separados por coma a actualizar
        ' ******************************************************************************

        Dim i As Short
        Dim iUbound As Short
        Dim aFicheros() As String

        Try

            If Not sFicheros = "" Then

                ' Example: "A.exe,B.dll" splits into two names, UBound is 1, and i runs from 0 to
                ' 1. A blank entry from a stray comma reaches the update function, which returns
                ' True for it without downloading.
                aFicheros = Split(sFicheros, ",")
                iUbound = UBound(aFicheros)

                For i = 0 To iUbound

                    ' The Boolean result is ignored. An exception escaping this call ends the loop
                    ' silently through the empty Catch below.
                    ActualizarArchivoAplicacionGarbetoFromWebServer(aFicheros(i), strParam.dir_pgm_destino)

                Next

            End If

        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Returns True for a blank name or a successful copy, and False when the download or the copy
    ''' fails.
    ''' </summary>
    Public Function ActualizarArchivoAplicacionGarbetoFromWebServer(ByVal nbArchivo As String, ByVal pathDestino As String) As Boolean
        ' *****************************************************************************************
        ' Función        : ActualizarArchivoAplicacionGarbetoFromWebServer
        '
        ' Descripción : Descarga los archivos necesarios para garbeto
        '
        ' Parámetros  : - nbArchivo : nombre del archivo a actualizar
        '               - pathDestino : directorio de destino
        '
        ' Retorno        : True / False 
        '
        ' ****************************************************************************************
        Dim pathArchivoTmp As String

        ActualizarArchivoAplicacionGarbetoFromWebServer = False

        If Trim(nbArchivo) = "" Then
            ActualizarArchivoAplicacionGarbetoFromWebServer = True
            Exit Function
        End If


        ' An empty path means the download did not happen, so nothing is copied and the result
        ' stays False.
        pathArchivoTmp = DescargarPrograma(nbArchivo)
        If pathArchivoTmp <> "" Then

            ' pathDestino is joined directly to the file name, so it must end with a path
            ' separator. The copy overwrites the existing file.
            Try
                ' -----------------------------------------------------------------------
                My.Computer.FileSystem.CopyFile(pathArchivoTmp, pathDestino + nbArchivo, True)
                ActualizarArchivoAplicacionGarbetoFromWebServer = True
                ' -----------------------------------------------------------------------

            Catch ex As Exception
                Dim sAux As String = "ActualizarArchivoAplicacionGarbetoFromWebServer. No se ha podido copiar el archivo " + pathArchivoTmp + " a " + pathDestino + nbArchivo
                MsgBox(sAux + ". ERR: " + ex.ToString, MsgBoxStyle.Critical, "")

            End Try

            ' The temporary file is deleted whether or not the copy worked, and delete errors are
            ' ignored.
            Try
                My.Computer.FileSystem.DeleteFile(pathArchivoTmp)

            Catch ex As Exception

            End Try


        End If

    End Function

    Public Function DescargarPrograma(ByVal nbPrograma As String) As String
        '************************************************************************
        ' DESCARGAR PROGRAMA 
        ' Descarga un archivo desde el servidor de descargas al directorio
        ' C:\DRASARA\TMP y retorna el path del archivo descargado
        ' PARAMETROS:
        '   - nbPrograma : Nombre archivo a descargar ( incluida la extensión)
        ' RETORNO: 
        '   ok: Path y nombre del archivo descargado
        '   Error : ""
        ' ************************************************************************
        Dim urlDwn As String
        Dim urlFileNameTmp As String

        DescargarPrograma = ""

        Try

            CrearDirectoriosNecesarios("C:", "DRASARA\TMP")
            urlFileNameTmp = "C:\DRASARA\TMP\" + nbPrograma

            ' When url_descarga is empty, no download is attempted and the result stays empty.
            If strParam.url_descarga <> "" Then

                Try
                    ' Example: with url_descarga U and dir_pgm_origen D, file X.exe is fetched
                    ' from U/D/X.exe into C:\DRASARA\TMP\X.exe.
                    urlDwn = strParam.url_descarga + "/" + strParam.dir_pgm_origen + "/" + nbPrograma
                    ' The arguments mean no user name or password, no progress dialog, a 60000 ms
                    ' connection timeout, and overwriting of an earlier temporary copy.
                    My.Computer.Network.DownloadFile(urlDwn, urlFileNameTmp, "", "", False, 60000, True)
                    DescargarPrograma = urlFileNameTmp

                Catch ex As Exception
                    urlDwn = "No se ha podido actualizar el archivo " + nbPrograma + " desde " + strParam.url_descarga + "/" + strParam.dir_pgm_origen
                    DescargarPrograma = ""

                End Try

            End If

        Catch ex As Exception
            DescargarPrograma = ""
        End Try

    End Function

    ''' <summary>
    ''' Restores the built-in defaults. dir_pgm_destino keeps its trailing backslash because callers
    ''' append file names to it directly.
    ''' </summary>
    Public Sub ResetStrParam()

        ' Cargar por defecto
        strParam.dir_pgm_destino = "c:\fenrotia\pgm\"
        strParam.dir_config = "garbeto/config"
        strParam.dir_pgm_origen = "garbeto/pgm"
        strParam.url_descarga = "http://www.descargas.example"
        strParam.modo_trabajo = "2"
        strParam.e_mail = ""


    End Sub


    ''' <summary>
    ''' Reads the general configuration into paramGenerales. When the file cannot be loaded, it
    ''' shows a message and leaves both paramGenerales and strParam unchanged.
    ''' </summary>
    Public Sub LeerConfiguracionGeneral(ByVal cnfFile As String)


        Dim xmlCnf As XmlDocument = New XmlDocument
        ' With no resolver, loading does not fetch external DTDs or entities.
        xmlCnf.XmlResolver = Nothing
        Try
            xmlCnf.Load(cnfFile)
        Catch ex As Exception

            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" + vbCr + vbCr + cnfFile, MsgBoxStyle.Critical, "")
            Exit Sub
        End Try


        ' Defaults are set first, then each of the three optional nodes replaces its default with
        ' the text of the first matching node.
        paramGenerales.urlDescargaConfig = "http://www.descargas.example"
        paramGenerales.dirConfig = "garbeto/config"
        paramGenerales.dirPgm = "garbeto/pgm"

        Dim xmlNodes As XmlNodeList = Nothing
        xmlNodes = xmlCnf.SelectNodes("Configuracion/URLConfiguraciones/url")

        If xmlNodes.Count > 0 Then paramGenerales.urlDescargaConfig = xmlNodes.Item(0).InnerText

        xmlNodes = Nothing
        xmlNodes = xmlCnf.SelectNodes("Configuracion/URLConfiguraciones/dir-config")

        If xmlNodes.Count > 0 Then paramGenerales.dirConfig = xmlNodes.Item(0).InnerText

        xmlNodes = Nothing
        xmlNodes = xmlCnf.SelectNodes("Configuracion/URLConfiguraciones/dir-programas")

        If xmlNodes.Count > 0 Then paramGenerales.dirPgm = xmlNodes.Item(0).InnerText
        ' Las descargas de programas (DescargarPrograma) leen strParam: servidor y carpeta salen de la configuración
        strParam.url_descarga = paramGenerales.urlDescargaConfig
        strParam.dir_pgm_origen = paramGenerales.dirPgm

        xmlNodes = Nothing
        xmlNodes = xmlCnf.SelectNodes("Configuracion/URLConfiguraciones/dir-plantillas")

        ' dirPlantillas gets no default here, so without the node it keeps its previous value.
        If xmlNodes.Count > 0 Then paramGenerales.dirPlantillas = xmlNodes.Item(0).InnerText

        xmlNodes = Nothing
        xmlCnf = Nothing


    End Sub

End Module

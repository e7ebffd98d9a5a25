' Shared helpers for reading local XML settings into module-level globals, escaping text for SQL
' literals and XML markup, sending mail, writing a daily log, creating directory trees,
' downloading configuration files over HTTP and inserting rows through the ODBC connection
' odbcMysql. Much of the state is shared through globals: Correo_Leer_Configuracion fills SMTP1,
' cCuenta, cUsuario and cPassword, which Enviarcorreo reads, so it must run first.
' LeerConfiguracionGeneral sets paramGenerales.urlDescargaConfig; until it is non-empty,
' DescargarConfiguracionPrograma downloads nothing. Either Leer_Configuracion_Olimpicos (XML file)
' or Leer_Configuracion_IdiomasGenerar (database) fills strIdiomas and nIdiomasConfigurados, which
' CargarIdiomas and DescargarArchivosConfiguracionIdiomas then read.
Imports System.IO
Imports System.Data
Imports System.Data.Odbc
Module Funciones_MIRARIX
    ''' <summary>
    ''' Correo_Leer_Configuracion and Leer_Configuracion_Olimpicos declare locals with this same
    ''' name, so they do not touch this module-level document.
    ''' </summary>
    Private XmlFileConfig As Xml.XmlDocument
    ''' <summary>
    ''' Set by Correo_Leer_Configuracion while reading the CORREOS list and reset to Nothing only
    ''' when that loop finishes without an exception.
    ''' </summary>
    Private XmlParams As Xml.XmlNodeList
    Private XmlTor As Xml.XmlNodeList
    Private XmlJug As Xml.XmlNodeList


    ''' <summary>
    ''' Has only two outcomes: -1, or USUARIO_NIVEL_DESARROLLADOR when the marker file exists on the
    ''' local disk. The file's contents are never read.
    ''' </summary>
    Public Function Get_Nivel_Usuario() As Integer
        Dim iNivelUsuario As Integer = -1

        If My.Computer.FileSystem.FileExists("c:\drasara\config\desarrollo.txt") Then
            iNivelUsuario = USUARIO_NIVEL_DESARROLLADOR
        End If

        Get_Nivel_Usuario = iNivelUsuario
    End Function

    'DESARROLLO
    Public Function Sacar_Unidad_Servidor() As String

        ' Returns the same drive string on every call and reads no configuration.
        Return "c:"
    End Function


    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a single-quoted SQL literal, for
    ''' example O'Neil becomes O''Neil. No other character is changed.
    ''' </summary>
    Public Function FormatMysqlText(ByVal sTexto As String) As String
        Dim searchTerm, replaceTerm As String

        searchTerm = "'"
        replaceTerm = "''"

        FormatMysqlText = Replace(sTexto, searchTerm, replaceTerm)

    End Function


    ''' <summary>
    ''' Keeps only the part after the last backslash, so DOMAIN\pepe gives pepe. A name with no
    ''' backslash makes InStrRev return 0, and the full name is returned.
    ''' </summary>
    Public Function Leer_Nombre_Usuario() As String
        Dim nbUsuario As String
        Dim auxSysUser As String = My.User.Name
        Dim iPtr As Short

        iPtr = InStrRev(auxSysUser, "\")
        If iPtr Then
            nbUsuario = Mid(auxSysUser, iPtr + 1)
        Else
            nbUsuario = auxSysUser
        End If
        Leer_Nombre_Usuario = nbUsuario
    End Function

    ''funcion que obtiene el nombre de la maquina
    Public Function Leer_Nombre_Maquina() As String

        ' Any failure reading the machine name gives an empty string, so callers must handle "".
        Try
            Leer_Nombre_Maquina = My.Computer.Name
        Catch ex As Exception
            Leer_Nombre_Maquina = ""
        End Try

    End Function

    'nuevo Mantis 11663
    Public Function CheckIfMaquinaDefinida(ByVal nbMaquina As String) As String
        ' Returns its argument unchanged.
        CheckIfMaquinaDefinida = nbMaquina
    End Function

    Public Function ANSI_To_UTF8(ByVal sAnsi As String) As String
        ' No change of character encoding happens here. The result is the XML escaping done by
        ' FormatearCaracteresRaros.
        ANSI_To_UTF8 = FormatearCaracteresRaros(sAnsi)
    End Function
    'MANTIS 11125
    Public Function FormatearCaracteresRaros(ByVal sTexto As String) As String

        ' Escapes &, <, > and double quotes in four passes, each scanning the output of the one
        ' before. Single quotes stay as they are. Example: x>"y" becomes x&gt;&quot;y&quot;.
        Dim sTextoSalida As String = ""
        Dim sTextoEntrada As String = sTexto
        Dim iPtr As Short
        ' 1-based position of the first character not yet copied to the output, matching the
        ' indexing of Mid and InStr.
        Dim iPtrLast As Short = 1


        '--------------------------------------AMPERSAND---------------------------------------------
        iPtr = InStr(sTexto, "&")
        Do While iPtr
            ' Ampersands must be escaped first. A later pass would otherwise turn the "&" in
            ' "&lt;" into "&amp;lt;". Example: "a<b&c" becomes "a&lt;b&amp;c".
            sTextoSalida = sTextoSalida & Mid(sTextoEntrada, iPtrLast, iPtr - iPtrLast) & "&amp;"
            ' The search resumes just after the character that was replaced, so the inserted
            ' entity text is never scanned again in this pass.
            iPtrLast = iPtr + 1
            iPtr = InStr(iPtr + 1, sTextoEntrada, "&")
        Loop
        ' Copies the tail after the last match. When nothing matched, this copies the whole input.
        sTextoSalida = sTextoSalida & Mid(sTextoEntrada, iPtrLast)

        '--------------------------------------CAMBIO<---------------------------------------------
        sTextoEntrada = sTextoSalida
        ' Each later pass treats the previous output as its input and resets the output and copy
        ' position.
        sTextoSalida = ""
        iPtrLast = 1

        iPtr = InStr(sTextoEntrada, "<")
        Do While iPtr
            sTextoSalida = sTextoSalida & Mid(sTextoEntrada, iPtrLast, iPtr - iPtrLast) & "&lt;"
            iPtrLast = iPtr + 1
            iPtr = InStr(iPtr + 1, sTextoEntrada, "<")
        Loop
        sTextoSalida = sTextoSalida & Mid(sTextoEntrada, iPtrLast)

        '--------------------------------------CAMBIO>---------------------------------------------
        sTextoEntrada = sTextoSalida
        sTextoSalida = ""
        iPtrLast = 1

        iPtr = InStr(sTextoEntrada, ">")
        Do While iPtr
            sTextoSalida = sTextoSalida & Mid(sTextoEntrada, iPtrLast, iPtr - iPtrLast) & "&gt;"
            iPtrLast = iPtr + 1
            iPtr = InStr(iPtr + 1, sTextoEntrada, ">")
        Loop
        sTextoSalida = sTextoSalida & Mid(sTextoEntrada, iPtrLast)

        'valido 31/01/2013 y en produccion
        '--------------------------------------COMILLAS--------------------------------------------------------
        sTextoEntrada = sTextoSalida
        sTextoSalida = ""
        iPtrLast = 1

        ' The four-quote literal is a single double-quote character.
        iPtr = InStr(sTextoEntrada, """")
        Do While iPtr
            sTextoSalida = sTextoSalida & Mid(sTextoEntrada, iPtrLast, iPtr - iPtrLast) & "&quot;"
            iPtrLast = iPtr + 1
            iPtr = InStr(iPtr + 1, sTextoEntrada, """")
        Loop
        sTextoSalida = sTextoSalida & Mid(sTextoEntrada, iPtrLast)
        FormatearCaracteresRaros = sTextoSalida

    End Function

    Public Sub Enviarcorreo(ByVal szArchivo As String, ByVal sTema As String, ByVal sTexto As String)
        ' Builds a plain-text message from cCuenta to a fixed recipient and sends it through SMTP1
        ' with SSL and the cUsuario/cPassword credentials. Any exception is caught, so the Sub
        ' returns normally whether or not the message went out.
        Dim oMsg As New Net.Mail.MailMessage()
        Dim iHora, iMinutos, iSegundos As Integer
        Dim sHora As String

        Dim smtp As Net.Mail.SmtpClient


        iHora = My.Computer.Clock.LocalTime.Hour
        iMinutos = My.Computer.Clock.LocalTime.Minute
        iSegundos = My.Computer.Clock.LocalTime.Second
        ' Gives six digits as HHmmss. For example, 9:05:03 becomes 090503.
        sHora = String.Format("{0:00}", iHora) & String.Format("{0:00}", iMinutos) & String.Format("{0:00}", iSegundos)

        Dim auxFrom As String
        auxFrom = cNombre & "<" & cCuenta & ">"
        Try
            ' Only cCuenta is used as the sender. If it is empty or not a valid address,
            ' MailAddress throws, control jumps to the outer Catch, and nothing is sent.
            oMsg.From = New Net.Mail.MailAddress(cCuenta)
            ' Both branches add the same recipient, so iModoTrabajo does not change where the
            ' message goes.
            If 2 = iModoTrabajo Then '2-Produccion  
                oMsg.To.Add("destinatario@correo.example")
            Else
                oMsg.To.Add("destinatario@correo.example")
            End If
            oMsg.Subject = sTema
            oMsg.Body = sTexto
            oMsg.IsBodyHtml = False
            Dim attach As System.Net.Mail.Attachment
            ' An empty path means no attachment. A path to a missing file makes the Attachment
            ' constructor throw into the outer Catch.
            If szArchivo <> "" Then
                attach = New System.Net.Mail.Attachment(szArchivo)
                oMsg.Attachments.Add(attach)
            End If

            oMsg.Priority = Net.Mail.MailPriority.Normal
            smtp = New Net.Mail.SmtpClient()

            Try
                smtp.Host = SMTP1
                smtp.Credentials = New Net.NetworkCredential(cUsuario, cPassword)

            Catch X As Exception

                ' Returning here still runs the outer Finally, so the message is disposed.
                Return
            End Try

            smtp.EnableSsl = True
            ' Timeout is in milliseconds, so 120000 is two minutes.
            smtp.Timeout = 120000

            Try
                smtp.Send(oMsg)
            Catch e As Exception
            End Try
        Catch e As Exception
        Finally
            ' Disposing the MailMessage also disposes its attachments, which releases the attached
            ' file.
            oMsg.Dispose()
            ' smtp is still Nothing if an exception occurred before the client was created.
            If smtp IsNot Nothing Then smtp.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Copies the mail settings for one server section into the globals SMTP1, cCuenta, cUsuario,
    ''' cPassword and strCorreosTo. A missing element leaves that global's previous value. The
    ''' return value is "" on every path.
    ''' </summary>
    Function Correo_Leer_Configuracion(ByVal iServidorMail As Short) As String

        Dim nbCapitulo As String = ""
        Dim XmlFileConfig As Xml.XmlDocument
        Dim XmlParamsCorreosend As Xml.XmlNodeList
        Correo_Leer_Configuracion = ""
        Select Case iServidorMail
            Case 1
                nbCapitulo = "ParametrosMail"       'Desarrollo

            Case 2
                nbCapitulo = "ParametrosMailTelefonica"       'Produccion
            Case 3
                nbCapitulo = "ParametrosMail3"
            Case Else
                ' Other server numbers build the section name from the number, for example 5 gives
                ' ParametrosMail5.
                nbCapitulo = "ParametrosMail" & Trim(iServidorMail)
        End Select

        XmlFileConfig = New Xml.XmlDocument

        Try
            XmlFileConfig.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & Chr(13) & Chr(13) & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", MsgBoxStyle.Critical, "")
            ' A load failure skips every assignment, so all mail globals keep their previous
            ' values.
            GoTo salir
        End Try

        XmlParamsCorreosend = XmlFileConfig.SelectNodes("Configuracion" & "/" & nbCapitulo & "/SmtpAdd")
        If XmlParamsCorreosend.Count > 0 Then
            SMTP1 = XmlParamsCorreosend.Item(0).InnerText
        End If
        XmlParamsCorreosend = Nothing

        XmlParamsCorreosend = XmlFileConfig.SelectNodes("Configuracion" & "/" & nbCapitulo & "/Cuenta")
        If XmlParamsCorreosend.Count > 0 Then
            cCuenta = XmlParamsCorreosend.Item(0).InnerText
        End If
        XmlParamsCorreosend = Nothing

        XmlParamsCorreosend = XmlFileConfig.SelectNodes("Configuracion" & "/" & nbCapitulo & "/Usuario")
        If XmlParamsCorreosend.Count > 0 Then
            cUsuario = XmlParamsCorreosend.Item(0).InnerText
        End If
        XmlParamsCorreosend = Nothing

        XmlParamsCorreosend = XmlFileConfig.SelectNodes("Configuracion" & "/" & nbCapitulo & "/Password")
        If XmlParamsCorreosend.Count > 0 Then
            cPassword = XmlParamsCorreosend.Item(0).InnerText
        End If

        Try
            ' Each child under CORREOS must have TIPO and ADD attributes. TIPO equal to TO gives
            ' Tipo 1, and any other value gives 2.
            XmlParams = XmlFileConfig.SelectNodes("Configuracion" & "/" & nbCapitulo & "/CORREOS/*")
            ' With no children, this bound is -1, which produces an empty array.
            ReDim strCorreosTo(XmlParams.Count - 1)
            Dim i As Integer
            For i = 0 To XmlParams.Count - 1

                ' A child missing either attribute makes SelectSingleNode return Nothing, and
                ' .Value throws. The empty Catch then leaves that entry and all later ones at
                ' their default values.
                If Trim(XmlParams.Item(i).SelectSingleNode("@TIPO").Value) = "TO" Then
                    strCorreosTo(i).Tipo = 1
                Else
                    strCorreosTo(i).Tipo = 2
                End If
                strCorreosTo(i).Add = Trim(XmlParams.Item(i).SelectSingleNode("@ADD").Value)

            Next
            XmlParams = Nothing

        Catch ex As Exception

        End Try

        XmlParamsCorreosend = Nothing
        XmlFileConfig = Nothing

salir:
    End Function

    'Mantis 12576. Modificamos el PATH y comprobamos si este modificando es un servidor
    Public Sub CrearDirectoriosNecesarios(ByVal path As String)
        Dim auxPath, serverPath As String
        Dim subPath(), strPath As String
        Dim i As Short, ptr As Short, ptrServidor As Short

        auxPath = ""
        serverPath = ""

        ptr = InStr(path, "\\")
        If ptr Then
            serverPath = Mid(path, ptr + 2)
            ptrServidor = InStr(serverPath, "\")
            If ptrServidor Then
                serverPath = "\\" & Mid(serverPath, 1, ptrServidor - 1)
            End If
            ' UNC trace: for \\srv\share\dir, ptr is 1 and ptrServidor is 4. serverPath becomes
            ' \\srv and auxPath becomes Mid(path, 7), which is share\dir.
            auxPath = Mid(path, ptr + ptrServidor + 2)
        End If

        ' Drive path: "c:\Drasara\Tmp" gives serverPath "c:" and auxPath "Drasara\Tmp". This
        ' check runs second, so it wins when both match.
        ptr = InStr(path, ":")
        If ptr Then
            serverPath = Mid(path, 1, ptr)
            ' Skips both the colon and the separator after it. A bare c: gives an empty auxPath,
            ' so the loop only checks c:\.
            auxPath = Mid(path, ptr + 2)
        End If

        subPath = (Split(auxPath, "\"))

        strPath = serverPath
        ' Creates one level at a time: c:\Drasara, then c:\Drasara\Tmp. A failure is
        ' reported and the loop continues with the next level.
        For i = 0 To UBound(subPath)
            strPath = strPath & "\" & subPath(i)
            Try
                If Not My.Computer.FileSystem.DirectoryExists(strPath) Then
                    My.Computer.FileSystem.CreateDirectory(strPath)
                End If
            Catch ex As Exception
                MsgBox("Error, no se ha podido crear el directorio: " & strPath & ", Err: " & ex.ToString)
            End Try
        Next
    End Sub


    '->ESCRIBIR LOG
    Public Sub WriteLog(ByVal Texto As String)
        ' Appends one line to a per-day file whose name ends in eight digits, year then month then
        ' day. Any failure to open or write is caught and the line is dropped. This happens, for
        ' example, when the log folder does not exist, because the folder is not created here.
        Dim nbArchivoLog As String
        Dim file As Integer
        Dim hora As Object
        Dim Cadena As String
        Dim strPath As String = ""

        nbArchivoLog = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        nbArchivoLog = "c:\drasara\log\BraneRia_" & nbArchivoLog & ".log"

        Try
            ' The fixed file number 1 is opened and closed within this call.
            file = 1
            hora = TimeOfDay
            FileOpen(file, nbArchivoLog, OpenMode.Append, OpenAccess.Default, OpenShare.Default)
            ' TimeOfDay is converted to text with the current culture's time format before the
            ' message text.
            PrintLine(file, Trim(hora) & " " & Texto)
            FileClose(file)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills the language table from the IDM elements of the language XML file, using their ID and
    ''' DES attributes. The first ten slots are cleared first. A load failure, or a file with no IDM
    ''' elements, falls back to a single entry: id 0, Castellano.
    ''' </summary>
    Public Sub Leer_Configuracion_Olimpicos()
        Dim i As Short
        Dim XmlFileConfig As Xml.XmlDocument
        Dim XmlParamsIdiomas As Xml.XmlNodeList

        For i = 0 To 9
            strIdiomas(i).idIdioma = -1
            strIdiomas(i).Idioma = ""
        Next i
        nIdiomasConfigurados = 0
        XmlFileConfig = New Xml.XmlDocument

        Try
            XmlFileConfig.Load("C:\Drasara\Config\IDM_OLIMPICOS_CFG.Xml")
        Catch ex As Exception
            nIdiomasConfigurados = 1
            strIdiomas(0).idIdioma = 0
            strIdiomas(0).Idioma = "Castellano"

            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN DE IDIOMAS (SOLO GENERARA ARCHIVOS EN CASTELLANO" & Chr(13) & Chr(13) & "C:\Drasara\Config\IDM_OLIMPICOS_CFG.Xml", MsgBoxStyle.Critical, "")
            Exit Sub
        End Try

        XmlParamsIdiomas = XmlFileConfig.SelectNodes("Configuracion" & "/" & "Idiomas" & "/" & "IDM")

        If XmlParamsIdiomas.Count > 0 Then
            ' The count is set before the loop, so an exception from a missing attribute leaves
            ' the count above the number of filled entries.
            nIdiomasConfigurados = XmlParamsIdiomas.Count

            For i = 0 To XmlParamsIdiomas.Count - 1

                strIdiomas(i).idIdioma = Trim(XmlParamsIdiomas.Item(i).SelectSingleNode("@ID").Value)
                strIdiomas(i).Idioma = Trim(XmlParamsIdiomas.Item(i).SelectSingleNode("@DES").Value)
            Next
        Else
            nIdiomasConfigurados = 1
            strIdiomas(0).idIdioma = 0
            strIdiomas(0).Idioma = "Castellano"

        End If
        XmlParamsIdiomas = Nothing
        XmlFileConfig = Nothing
    End Sub

    ''' <summary>
    ''' Reloads the language list from the database, not from the XML file, then refreshes twelve
    ''' files per language. Each name ends in the two-digit language id, so id 3 gives
    ''' IDM_OLIMPICOS_PAISES_03.Xml and the fallback id 0 gives _00.
    ''' </summary>
    Public Sub DescargarArchivosConfiguracionIdiomas()
        Dim ptrIdioma As Short

        Leer_Configuracion_IdiomasGenerar()
        For ptrIdioma = 0 To nIdiomasConfigurados - 1
            ActualizarArchivoConfiguracionFromWebServer("IDM_OLIMPICOS_CLASIFICADOS_" & String.Format("{0:00}", strIdiomas(ptrIdioma).idIdioma) & ".Xml")
            ActualizarArchivoConfiguracionFromWebServer("IDM_OLIMPICOS_CLF_" & String.Format("{0:00}", strIdiomas(ptrIdioma).idIdioma) & ".Xml")
            ActualizarArchivoConfiguracionFromWebServer("IDM_OLIMPICOS_DEPORTES_" & String.Format("{0:00}", strIdiomas(ptrIdioma).idIdioma) & ".Xml")
            ActualizarArchivoConfiguracionFromWebServer("IDM_OLIMPICOS_FASES_" & String.Format("{0:00}", strIdiomas(ptrIdioma).idIdioma) & ".Xml")
            ActualizarArchivoConfiguracionFromWebServer("IDM_OLIMPICOS_FASES_STATS_" & String.Format("{0:00}", strIdiomas(ptrIdioma).idIdioma) & ".Xml")
            ActualizarArchivoConfiguracionFromWebServer("IDM_OLIMPICOS_MODALIDADES_" & String.Format("{0:00}", strIdiomas(ptrIdioma).idIdioma) & ".Xml")
            ActualizarArchivoConfiguracionFromWebServer("IDM_OLIMPICOS_PAISES_" & String.Format("{0:00}", strIdiomas(ptrIdioma).idIdioma) & ".Xml")
            ActualizarArchivoConfiguracionFromWebServer("IDM_OLIMPICOS_PRUEBAS_STATS_" & String.Format("{0:00}", strIdiomas(ptrIdioma).idIdioma) & ".Xml")
            ActualizarArchivoConfiguracionFromWebServer("IDM_OLIMPICOS_RES_" & String.Format("{0:00}", strIdiomas(ptrIdioma).idIdioma) & ".Xml")
            ActualizarArchivoConfiguracionFromWebServer("IDM_OLIMPICOS_SERIECLF_" & String.Format("{0:00}", strIdiomas(ptrIdioma).idIdioma) & ".Xml")
            ActualizarArchivoConfiguracionFromWebServer("IDM_OLIMPICOS_SERIES_STATS_" & String.Format("{0:00}", strIdiomas(ptrIdioma).idIdioma) & ".Xml")
            ActualizarArchivoConfiguracionFromWebServer("IDM_OLIMPICOS_COMPETICIONES_" & String.Format("{0:00}", strIdiomas(ptrIdioma).idIdioma) & ".Xml")
        Next

    End Sub
    ''' <summary>
    ''' Downloads to the temporary folder, copies over the config copy with overwrite, then deletes
    ''' the temporary file whether or not the copy succeeded. An empty download result leaves the
    ''' config file untouched.
    ''' </summary>
    Public Sub ActualizarArchivoConfiguracionFromWebServer(ByVal nbArchivo As String)
        Dim sFicDown As String

        sFicDown = DescargarConfiguracionPrograma(nbArchivo)
        If sFicDown <> "" Then
            Try
                IO.File.Copy(sFicDown, "c:\drasara\config\" & nbArchivo, True)
            Catch ex As Exception
                MsgBox("NO SE HA PODIDO ACTULIZAR EL FICHERO DE CONFIGURACION: c:\drasara\config\" & nbArchivo & " Error: " & ex.ToString, vbCritical, Nothing)
            End Try
            Try
                IO.File.Delete(sFicDown)
            Catch ex As Exception

            End Try

        End If
    End Sub


    ''' <summary>
    ''' Returns the temporary path only when the download succeeded and the file parses as XML.
    ''' Every other case returns "".
    ''' </summary>
    Public Function DescargarConfiguracionPrograma(ByVal nbFicConfiguracion As String) As String
        Dim sFichDest As String
        Dim sUrl As String
        Dim bRetorno As Boolean

        DescargarConfiguracionPrograma = ""
        Try
            sUrl = ""

            Call CrearDirectoriosNecesarios("c:\Drasara\Tmp")
            sFichDest = "c:\Drasara\Tmp\" & nbFicConfiguracion
            ' With an empty URL, nothing is requested and "" is returned, although the temporary
            ' folder has already been created.
            If paramGenerales.urlDescargaConfig <> "" Then
                Try
                    ' The server path segment is fixed here and does not read
                    ' paramGenerales.dirConfig.
                    sUrl = paramGenerales.urlDescargaConfig & "/garbeto/config/" & nbFicConfiguracion
                    ' Arguments in order: no user name or password, no progress UI, a 30000 ms
                    ' connection timeout, and overwrite of an existing file.
                    My.Computer.Network.DownloadFile(sUrl, sFichDest, "", "", False, 30000, True)
                    bRetorno = CheckIfXmlWellFormed(sFichDest)
                    If bRetorno = True Then
                        DescargarConfiguracionPrograma = sFichDest
                    Else
                        DescargarConfiguracionPrograma = ""
                    End If
                Catch ex As Exception
                    MsgBox("ERROR: No se ha podido descargar el Archivo:" & sUrl & ex.ToString)
                    WriteLog("DescargarConfiguracionPrograma, " & ex.ToString)
                    DescargarConfiguracionPrograma = ""

                End Try
            End If
        Catch ex As Exception
            DescargarConfiguracionPrograma = ""
        End Try

    End Function
    ''' <summary>
    ''' Checks well-formedness only, with no schema validation. Any exception, including a missing
    ''' file, gives False.
    ''' </summary>
    Public Function CheckIfXmlWellFormed(ByVal sFicDestino As String) As Boolean
        Dim oXml As Xml.XmlDocument
        oXml = New Xml.XmlDocument
        ' With no resolver, loading does not fetch external DTDs or entities, so the check works
        ' offline.
        oXml.XmlResolver = Nothing
        Try
            oXml.Load(sFicDestino)
            oXml = Nothing
            CheckIfXmlWellFormed = True
        Catch ex As Exception
            CheckIfXmlWellFormed = False
        End Try
    End Function

    ''' <summary>
    ''' Reads the download URL and the two directory settings from URLConfiguraciones, taking the
    ''' first matching element of each.
    ''' </summary>
    Public Sub LeerConfiguracionGeneral(ByVal cnfFile As String)
        Dim xmlDoc As Xml.XmlDocument
        Dim XmlParameters As Xml.XmlNodeList

        xmlDoc = New Xml.XmlDocument

        Try
            xmlDoc.Load(cnfFile)
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & Chr(13) & Chr(13) & cnfFile, MsgBoxStyle.Critical, "")
            Exit Sub
        End Try

        ' Defaults are applied only after a successful load, so a failed load leaves
        ' paramGenerales exactly as it was. An empty URL disables downloads in
        ' DescargarConfiguracionPrograma.
        paramGenerales.urlDescargaConfig = ""
        paramGenerales.dirConfig = "garbeto/config"
        paramGenerales.dirPgm = "garbeto/pgm"

        XmlParameters = xmlDoc.SelectNodes("Configuracion" & "/" & "URLConfiguraciones" & "/" & "url")
        If (XmlParameters.Count > 0) Then
            paramGenerales.urlDescargaConfig = XmlParameters.Item(0).InnerText
        End If

        XmlParameters = Nothing
        XmlParameters = xmlDoc.SelectNodes("Configuracion" & "/" & "URLConfiguraciones" & "/" & "dir-config")
        If (XmlParameters.Count > 0) Then
            paramGenerales.dirConfig = XmlParameters.Item(0).InnerText
        End If

        XmlParameters = Nothing
        XmlParameters = xmlDoc.SelectNodes("Configuracion" & "/" & "URLConfiguraciones" & "/" & "dir-programas")
        If (XmlParameters.Count > 0) Then
            paramGenerales.dirPgm = XmlParameters.Item(0).InnerText
        End If
        XmlParameters = Nothing
        xmlDoc = Nothing

    End Sub

    ''' <summary>
    ''' Fills the ComboBox for C or the ListBox for L with one ELista per configured language. Only
    ''' the selected control is accessed, so the other may be Nothing. Any other sTipo changes
    ''' nothing.
    ''' </summary>
    Public Sub CargarIdiomas(ByVal lst1 As ListBox, ByVal cb1 As ComboBox, ByVal sTipo As String)
        Dim aLista As ELista
        Dim i As Short

        Select Case sTipo
            Case "C"
                cb1.Items.Clear()
                For i = 0 To nIdiomasConfigurados - 1
                    aLista = New ELista(strIdiomas(i).Idioma, strIdiomas(i).idIdioma)
                    cb1.Items.Add(aLista)
                Next i

            Case "L"
                lst1.Items.Clear()
                For i = 0 To nIdiomasConfigurados - 1
                    aLista = New ELista(strIdiomas(i).Idioma, strIdiomas(i).idIdioma)
                    lst1.Items.Add(aLista)
                Next i
            Case Else
        End Select

    End Sub

    '-------------------------------------------------------------------------------------------
    Public Sub CrearSeries(ByVal idDeporte As Integer, ByVal idPrueba As Integer, ByVal idFase As Integer, ByVal nSeriesAcrear As Integer)
        Dim ptr As Integer
        Dim sqlTmp As String

        For ptr = 1 To nSeriesAcrear
            sqlTmp = "INSERT INTO Conceptos ("
            sqlTmp = sqlTmp & "idTipo"
            sqlTmp = sqlTmp & ",nbConcepto"
            sqlTmp = sqlTmp & ",idConceptoElvitra"
            sqlTmp = sqlTmp & ",idConcepto"
            sqlTmp = sqlTmp & ",idTipoParticipante"
            sqlTmp = sqlTmp & ",nbConceptoING"
            sqlTmp = sqlTmp & ",abrConcepto"
            sqlTmp = sqlTmp & ",abrConceptoElvitra"
            sqlTmp = sqlTmp & ",nbConceptoGsm"
            sqlTmp = sqlTmp & ",HistoricoRes"
            sqlTmp = sqlTmp & ") VALUES ("
            sqlTmp = sqlTmp & Trim(57)     '&  idTipo
            sqlTmp = sqlTmp & ",'" & FormatMysqlText(Trim("Serie " & Trim(ptr))) & "'"       'nbConcepto
            ' idDeporte goes into idConceptoElvitra. idPrueba and idFase go into nbConceptoGsm
            ' and HistoricoRes as quoted text.
            sqlTmp = sqlTmp & "," & Trim(idDeporte)    'idConceptoElvitra
            ' idConcepto comes from GetIdConceptoOlimpicoDefinidaEnGarbeto called with the same
            ' type 57.
            sqlTmp = sqlTmp & "," & Trim(Trim(GetIdConceptoOlimpicoDefinidaEnGarbeto(57))) ' idConcepto
            sqlTmp = sqlTmp & ",0"                      '&  idTipoParticipante
            sqlTmp = sqlTmp & ",'" & FormatMysqlText(Trim("Heat " & Trim(ptr))) & "'"                     '& nbConceptoING
            sqlTmp = sqlTmp & ",'" & FormatMysqlText(Trim("Serie " & Trim(ptr))) & "'"                     '& abrConcepto
            sqlTmp = sqlTmp & ",'0'" '& abrConceptoElvitra
            sqlTmp = sqlTmp & ",'" & Trim(idPrueba) & "'" 'nbConceptoGsm
            sqlTmp = sqlTmp & ",'" & Trim(idFase) & "'" 'HistoricoRes
            sqlTmp = sqlTmp & ")"

            Try
                ' Runs on the shared odbcMysql connection, which must already be open for
                ' ExecuteNonQuery.
                Dim MyCmd As New OdbcCommand(sqlTmp, odbcMysql)
                MyCmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sqlTmp) & ", Err: " & ex.ToString)
                ' Stops at the first failed insert. Rows inserted before it are kept.
                Exit For
            End Try

        Next ptr

    End Sub

    ''' <summary>
    ''' Loads the type-46 Conceptos rows flagged with idTipoParticipante = 1, ordered by idConcepto,
    ''' into strIdiomas, using idConcepto as the language id and nbConcepto as the name.
    ''' </summary>
    Public Sub Leer_Configuracion_IdiomasGenerar()
        Dim sqlTmp As String
        Dim tblTmp As DataTable
        Dim i As Integer
        Dim i1 As Short

        For i1 = 0 To 9
            strIdiomas(i1).idIdioma = -1
            strIdiomas(i1).Idioma = ""
        Next i1

        nIdiomasConfigurados = 0
        '----SE SACAN LOS IDIOMAS CONFIGURADOS A GENERAR ARCHIVOS REDUCIDOS  
        sqlTmp = "SELECT idConcepto, idTipoParticipante as idiomaActivado, nbConcepto FROM Conceptos WHERE idTipo = " & Trim(46)
        sqlTmp = sqlTmp & " AND idTipoParticipante = 1"   'solo idiomas activados para actualizar en la web
        '-MANTIS 28414: Configuració idiomes XML i Zend -Mostrar solo idiomas utilizados en Dszone
        sqlTmp = sqlTmp & " ORDER BY idConcepto"

        tblTmp = New DataTable
        Try
            Dim MyAdapter As New OdbcDataAdapter(sqlTmp, odbcMysql)
            'Fill tblTmp
            MyAdapter.Fill(tblTmp)
            'cerramos
            MyAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            ' A query failure exits with nIdiomasConfigurados still 0 and without the Castellano
            ' fallback, so loops over languages run zero times.
            Exit Sub
        End Try

        nIdiomasConfigurados = tblTmp.Rows.Count
        For i = 0 To tblTmp.Rows.Count - 1
            strIdiomas(i).idIdioma = tblTmp.Rows(i).Item("idConcepto")
            strIdiomas(i).Idioma = Trim(tblTmp.Rows(i).Item("nbConcepto"))
        Next i
        tblTmp = Nothing

        ' An empty result falls back to the single entry with id 0, Castellano, and warns the
        ' user.
        If nIdiomasConfigurados = 0 Then
            nIdiomasConfigurados = 1
            strIdiomas(0).idIdioma = 0
            strIdiomas(0).Idioma = "Castellano"
            MsgBox("NO HAY IDIOMAS CONFIGURADOS PARA GENERAR ARCHIVOS XML. SOLO GENERARA ARCHIVOS EN CASTELLANO", vbCritical, "")
        End If
    End Sub


End Module

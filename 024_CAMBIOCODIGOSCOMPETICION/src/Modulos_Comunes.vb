' Shared helpers that read the current user and machine, read and write attributes in XML
' configuration files, escape text for SQL, and load feed and FTP settings into module-level
' state. OMO_Sacar_Configuracion fills strOMO and the OMO_USER/OMO_PASSWORD globals from the
' Configuracion/OMO nodes. probarArchivoElvitraOMO then builds a URL from whatever strOMO holds,
' so that configuration should be loaded first. Leer_Configuracion_EnvioConfig fills strFtpConfig
' the same way from the OE_FTP_LOG node. XmlIdm and XmlNIdm are module fields reused by
' InfSetPrivateString and CogerPasswordDeOmo, and each call loads a fresh document into XmlIdm.
Imports System.Xml
Imports System.Xml.XPath

Module Modulos_Comunes

    ''' <summary>
    ''' Filled only by Leer_Configuracion_EnvioConfig. ftpDirectorioConfig is derived from the
    ''' configured log directory rather than read directly.
    ''' </summary>
    Public Structure FTP_LOG
        Dim ftpAdd As String
        Dim ftpUser As String
        Dim ftpPassword As String
        Dim ftpDirectorioConfig As String
    End Structure
    Public strFtpConfig As FTP_LOG

    ''' <summary>
    ''' Base URL, credentials and URL templates for the feed service. The template fields hold
    ''' tokens such as CCC, SSSS, TT, GGG, EE, LL, OMO_USER and OMO_PASSWORD, which callers replace
    ''' with real values.
    ''' </summary>
    Structure STR_OMO
        Dim OMO_User As String
        Dim OMO_Password As String
        Dim OMO_URL As String
        Dim OMO_COMPE As String
        Dim OMO_PARTIDO As String
        Dim OMO_IDIOMA As String
        Dim OMO_EQUIPO As String
        Dim OMO_TEAM_GAME As String
    End Structure
    ''' <summary>
    ''' Defaults that OMO_Sacar_Configuracion overwrites when an OMO node has USER or PWD
    ''' attributes.
    ''' </summary>
    Public OMO_USER As String = "<omo-user>"
    Public OMO_PASSWORD As String = "<omo-password>"

    Public strOMO As STR_OMO

    Private XmlIdm As XmlDocument
    Private XmlNIdm As XmlNodeList

    ''' <summary>
    ''' Returns USUARIO_NIVEL_DESARROLLADOR when a marker file exists on drive C, otherwise -1. No
    ''' other level is produced here.
    ''' </summary>
    Public Function Get_Nivel_Usuario() As Integer
        Dim idUsuarioNivel As Integer

        idUsuarioNivel = -1

        If My.Computer.FileSystem.FileExists("c:\drasara\config\desarrollo.txt") = True Then
            idUsuarioNivel = USUARIO_NIVEL_DESARROLLADOR
        End If

        Return idUsuarioNivel
    End Function

    Public Function Leer_Nombre_Usuario() As String
        Dim iNumCaracteres As Short
        Dim sNombre As String

        Leer_Nombre_Usuario = ""

        sNombre = My.User.Name

        ' Falls back to the environment user name when My.User.Name is blank.
        If Trim(sNombre) = "" Then sNombre = Environment.UserName

        ' Strips any domain prefix. For DOM\abc the last backslash is at position 4, so Mid from 5
        ' returns abc, and a name without a backslash is returned whole.
        iNumCaracteres = InStrRev(sNombre, "\", , CompareMethod.Binary)
        If iNumCaracteres <> 0 Then
            Leer_Nombre_Usuario = Mid(sNombre, iNumCaracteres + 1)
        Else
            Leer_Nombre_Usuario = sNombre
        End If
    End Function

    Public Function Leer_Nombre_Maquina() As String

        ' A failure reading the machine name yields an empty string instead of an exception.
        Try
            Leer_Nombre_Maquina = My.Computer.Name
        Catch ex As Exception
            Leer_Nombre_Maquina = ""
        End Try

    End Function

    Public Function Sacar_Unidad_Servidor() As String
        Sacar_Unidad_Servidor = "c:"
    End Function

    ''' <summary>
    ''' Sets attribute szAtributo on the first node matched by the XPath szSeccion and saves the
    ''' file in place. If loading, matching or saving fails, it shows a message box, logs the error
    ''' and returns False. For example, a section with no match makes Item(0) Nothing, and the inner
    ''' handler catches the resulting exception.
    ''' </summary>
    Public Function InfSetPrivateString(ByVal sFicheroConfig As String, ByVal szSeccion As String, ByVal szAtributo As String, ByVal sValue As String) As Boolean

        Dim bOk As Boolean

        bOk = True
        XmlIdm = New XmlDocument

        Try
            XmlIdm.Load(sFicheroConfig)

            Try
                XmlNIdm = XmlIdm.SelectNodes(szSeccion)
                XmlNIdm.Item(0).SelectSingleNode("@" & szAtributo).Value = sValue
                XmlIdm.Save(sFicheroConfig)

                XmlNIdm = Nothing
                XmlIdm = Nothing
            Catch ex As Exception
                MsgBox("ERROR: " & ex.ToString)
                WriteLog("  Error de Parseo: " & ex.ToString)
                bOk = False
            End Try

        Catch ex As Exception
            MsgBox("ERROR: " & ex.ToString)
            WriteLog("  Error de Parseo: " & ex.ToString)
            bOk = False
        End Try

        InfSetPrivateString = bOk

    End Function


    ''' <summary>
    ''' Returns the trimmed PWD attribute of the first Configuracion/OMO node. It returns an empty
    ''' string when the file does not load, the node is absent or the attribute is missing, because
    ''' the error is swallowed.
    ''' </summary>
    Public Function CogerPasswordDeOmo(ByVal szCNFFile As String) As String

        Dim sPassword As String

        sPassword = ""

        XmlIdm = New XmlDocument
        Try
            XmlIdm.Load(szCNFFile)

            XmlNIdm = XmlIdm.SelectNodes("Configuracion/OMO")
            If (XmlNIdm.Count <> 0) Then
                sPassword = Trim(XmlNIdm.Item(0).SelectSingleNode("@PWD").Value)
            End If

        Catch ex As Exception

        End Try
        XmlNIdm = Nothing
        XmlIdm = Nothing

        Return sPassword

    End Function
    ''' <summary>
    ''' Doubles single quotes so the text can sit inside a single-quoted SQL literal; for example,
    ''' it's becomes it''s.
    ''' </summary>
    Public Function FormatMysqlText(ByVal sTexto As String) As String

        Dim sString As String

        sString = Replace(sTexto, "'", "''")

        Return sString

    End Function

    ''' <summary>
    ''' Every Configuracion/OMO node first resets the defaults and then applies its own attributes,
    ''' so with several nodes the last one wins. With no nodes the globals keep their previous
    ''' values.
    ''' </summary>
    Public Sub OMO_Sacar_Configuracion()

        Dim xmlDE As XmlDocument
        Dim xn1 As XmlNodeList
        Dim xn2 As XmlNodeList
        Dim ii As Short
        Dim jj As Short
        Dim sHijo As String

        xmlDE = New XmlDocument

        Try
            xmlDE.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception

            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & Chr(13) & Chr(13) & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", vbOKOnly + vbCritical, "")

            Exit Sub
        End Try

        xn1 = Nothing

        xn1 = xmlDE.SelectNodes("Configuracion/OMO")

        For ii = 0 To xn1.Count - 1


            OMO_USER = "<omo-user>"
            OMO_PASSWORD = "<omo-password>"
            If xn1.Item(ii).SelectSingleNode("@USER") IsNot Nothing Then OMO_USER = Trim(xn1.Item(ii).SelectSingleNode("@USER").Value)
            If xn1.Item(ii).SelectSingleNode("@PWD") IsNot Nothing Then OMO_PASSWORD = Trim(xn1.Item(ii).SelectSingleNode("@PWD").Value)

            strOMO.OMO_URL = "http://omo.akamai.elvitra.net"
            strOMO.OMO_User = "<omo-user>"
            strOMO.OMO_Password = "<omo-password>"

            If xn1.Item(ii).SelectSingleNode("@URL") IsNot Nothing Then strOMO.OMO_URL = Trim(xn1.Item(ii).SelectSingleNode("@URL").Value)
            If xn1.Item(ii).SelectSingleNode("@USER") IsNot Nothing Then strOMO.OMO_User = Trim(xn1.Item(ii).SelectSingleNode("@USER").Value)
            If xn1.Item(ii).SelectSingleNode("@PWD") IsNot Nothing Then strOMO.OMO_Password = Trim(xn1.Item(ii).SelectSingleNode("@PWD").Value)

            strOMO.OMO_COMPE = "/competition.php?competition=CCC&season_id=SSSS&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
            strOMO.OMO_PARTIDO = "/?game_id=GGG&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
            strOMO.OMO_EQUIPO = "/team_competition.php?season_id=SSSS&team_id=EE&competition=CCC&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
            strOMO.OMO_IDIOMA = "/?game_id=GGG&feed_type=F13&language=LL&user=OMO_USER&psw=OMO_PASSWORD"
            strOMO.OMO_TEAM_GAME = "/team_game.php?game_id=GGG&feed_type=TT&team_id=EE&user=OMO_USER&psw=OMO_PASSWORD"

            ' Each child that has an ID attribute chooses, through COM, PAR, EQU, LAN or TGA,
            ' which template its URI attribute replaces. Children without an ID, or with an
            ' unknown ID, leave the defaults untouched.
            xn2 = xn1.Item(ii).ChildNodes
            For jj = 0 To xn2.Count - 1
                If xn2.Item(jj).SelectSingleNode("@ID") Is Nothing Then Continue For
                sHijo = Trim(xn2.Item(jj).SelectSingleNode("@ID").Value)

                Select Case sHijo
                    Case "COM"
                        strOMO.OMO_COMPE = Trim(xn2.Item(jj).SelectSingleNode("@URI").Value)
                    Case "PAR"
                        strOMO.OMO_PARTIDO = Trim(xn2.Item(jj).SelectSingleNode("@URI").Value)
                    Case "EQU"
                        strOMO.OMO_EQUIPO = Trim(xn2.Item(jj).SelectSingleNode("@URI").Value)
                    Case "LAN"
                        strOMO.OMO_IDIOMA = Trim(xn2.Item(jj).SelectSingleNode("@URI").Value)
                    Case "TGA"
                        strOMO.OMO_TEAM_GAME = Trim(xn2.Item(jj).SelectSingleNode("@URI").Value)
                End Select
            Next
        Next

        xn1 = Nothing
        xmlDE = Nothing

    End Sub
    ''' <summary>
    ''' Fills the competition template with the given ids and credentials, then hands the resulting
    ''' URL to Process.Start, which opens it with the system's default handler.
    ''' </summary>
    Public Sub probarArchivoElvitraOMO(ByVal lidCElvitra As Integer, ByVal idSeason As Integer, ByVal sTipo As String)
        Dim sRuta As String

        sRuta = strOMO.OMO_URL & strOMO.OMO_COMPE

        ' The search includes the equals sign, so only the query values are replaced. For example,
        ' competition=CCC with lidCElvitra 8 becomes competition=8.
        sRuta = Replace(sRuta, "=CCC", "=" & Trim(CStr(lidCElvitra)))
        sRuta = Replace(sRuta, "=SSSS", "=" & Trim(CStr(idSeason)))
        sRuta = Replace(sRuta, "=TT", "=" & Trim(sTipo))
        ' Credential tokens are matched without the equals sign, so every occurrence of the token
        ' text in the URL is replaced.
        sRuta = Replace(sRuta, "OMO_USER", strOMO.OMO_User)
        sRuta = Replace(sRuta, "OMO_PASSWORD", strOMO.OMO_Password)
        Process.Start(sRuta)
    End Sub
    ''' <summary>
    ''' Always returns an empty string; results are delivered only through strFtpConfig, which is
    ''' cleared first so a failed read leaves empty fields.
    ''' </summary>
    Public Function Leer_Configuracion_EnvioConfig() As String

        Leer_Configuracion_EnvioConfig = ""

        Try
            strFtpConfig.ftpAdd = ""
            strFtpConfig.ftpUser = ""
            strFtpConfig.ftpPassword = ""
            strFtpConfig.ftpDirectorioConfig = ""

            Dim xmlDC As XmlDocument
            Dim xn2 As XmlNodeList

            xmlDC = New XmlDocument

            Try
                xmlDC.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
            Catch ex As Exception
                WriteLog("Leer_Configuracion_EnvioLogs, ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & Chr(13) & Chr(13) & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml err: " & ex.ToString)
                Exit Function
            End Try

            xn2 = xmlDC.SelectNodes("Configuracion/OE_FTP_LOG")

            ' Only the first OE_FTP_LOG node is used. A missing attribute raises an exception that
            ' the outer handler logs, and fields assigned before it keep their values.
            If (xn2.Count > 0) Then
                strFtpConfig.ftpAdd = Trim(xn2.Item(0).SelectSingleNode("@Add").Value)
                strFtpConfig.ftpUser = Trim(xn2.Item(0).SelectSingleNode("@User").Value)
                strFtpConfig.ftpPassword = Trim(xn2.Item(0).SelectSingleNode("@Password").Value)
                strFtpConfig.ftpDirectorioConfig = Trim(xn2.Item(0).SelectSingleNode("@Dir").Value)
                ' Every lowercase occurrence of log becomes config, so /ftp/log becomes
                ' /ftp/config. Replace compares case-sensitively by default, so LOG would stay
                ' unchanged.
                strFtpConfig.ftpDirectorioConfig = Replace(strFtpConfig.ftpDirectorioConfig, "log", "config")

                WriteLog("Leer_Configuracion_EnvioLogs, parametros leidos: Add:" & strFtpConfig.ftpAdd & ", User:" & strFtpConfig.ftpUser & " Passw: ****" & "dir := " & strFtpConfig.ftpDirectorioConfig)
            Else
                WriteLog("Leer_Configuracion_EnvioLogs, No existe nodo Configuracion/OE_FTP_LOG")
            End If
            xn2 = Nothing
            xmlDC = Nothing

        Catch ex As Exception
            WriteLog("Leer_Configuracion_EnvioLogs" & Chr(13) & Chr(13) & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml err: " & ex.ToString)
        End Try

    End Function

End Module

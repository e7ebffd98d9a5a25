' Shared helpers for a Windows Forms program: they read the current user and machine name, query
' the Maquinas and Directorios tables through an ADODB connection, read XML configuration files,
' escape text for XML, append to a log file and send mail over SMTP. Lookups that take a caller's
' value go through AbrirConsultaConParametro, which binds that value as the single parameter.
' Enviarcorreo reads host, account and credentials from the shared param_Correo fields, so
' Correo_Leer_Configuracion must run before it. WriteLog filters by Mdl_Globales.TraceLevel.
' Several helpers catch exceptions and return "", -1 or "c:" instead of throwing.
Imports System.Xml
Imports System.Text
Imports System.Web
Imports ADODB


Module Mdl_Comunes

    '****************************************************************** 
    ' SUBRUTINAS
    '****************************************************************** 

    Public Function Get_Nivel_Usuario() As Integer
        Dim iNivelUsuario As Integer
        iNivelUsuario = 0
        If My.Computer.FileSystem.FileExists("c:\drasara\config\desarrollo.txt") Then iNivelUsuario = 99

        Get_Nivel_Usuario = iNivelUsuario
    End Function


    ''' <summary>
    ''' The connection argument is not read; the result is always "C:".
    ''' </summary>
    Function Sacar_Unidad_Servidor(ByVal bdMySqlTmp As ADODB.Connection) As String


        Dim szBaseDatosDat As String = "C:"


        Sacar_Unidad_Servidor = szBaseDatosDat
    End Function


    Function Leer_Nombre_Usuario() As String
        Dim szUser As String
        Dim iPuntero As Short
        Dim sUsuario As String

        szUser = My.User.Name
        iPuntero = InStrRev(szUser, "\")

        If iPuntero <> 0 Then
            sUsuario = Mid(szUser, iPuntero + 1)
        Else
            sUsuario = szUser
        End If

        Leer_Nombre_Usuario = sUsuario

    End Function

    Function Leer_Nombre_Maquina() As String
        Dim szNombreMaquina As String
        Try
            ' If the computer name cannot be read, the result is "".
            szNombreMaquina = My.Computer.Name
        Catch ex As Exception
            szNombreMaquina = ""
        End Try

        Leer_Nombre_Maquina = szNombreMaquina
    End Function

    ''' <summary>
    ''' Finds the class number for a database file in the CFG_CLV.Xml key file, then rebuilds a
    ''' password from the matching type entry. Any exception, or a missing key file, gives "".
    ''' </summary>
    Function Sacar_Password(ByVal szBase As String) As String
        Dim iIndice1 As Integer
        Dim szPassWord As String
        Dim sClase As String
        Dim cte_MaxPasos As Integer
        Dim iContador As Integer
        Dim sParam1 As String
        Dim sCad As String
        Dim sLetra As String
        Dim sNbBase As String
        Dim sUnidadBase As String
        Dim sFicheroClave As String

        ' The drive part is the text before the first backslash, so "D:\Datos\Ventas.mdb" gives
        ' "D:". Input with no backslash, or one that starts with a backslash, falls back to "c:\".
        iIndice1 = InStr(szBase, "\")

        If iIndice1 <> 0 Then
            sUnidadBase = Mid(szBase, 1, iIndice1 - 1)
        Else
            sUnidadBase = "c:\"
        End If
        If sUnidadBase = "" Then sUnidadBase = "c:\"

        szPassWord = ""
        sClase = -1

        iIndice1 = InStrRev(szBase, "\")

        If iIndice1 <> 0 Then
            sNbBase = Mid(szBase, iIndice1 + 1)
        Else
            sNbBase = szBase
        End If

        ' The .MDB extension is matched without regard to case, so "Ventas.mdb" gives "Ventas".
        ' Without that extension, sNbBase is set to the whole input path rather than the file
        ' name.
        iIndice1 = InStr(UCase(sNbBase), ".MDB")

        If iIndice1 <> 0 Then
            sNbBase = Mid(sNbBase, 1, iIndice1 - 1)
        Else
            sNbBase = szBase
        End If

        sFicheroClave = sUnidadBase & "\Drasara\Config\CFG_CLV.Xml"

        If My.Computer.FileSystem.FileExists(sFicheroClave) Then
            Try

                Dim ficheroConfiguracion As New XmlDocument()
                Dim tablasConfiguracion As XmlNodeList

                ficheroConfiguracion.Load(sFicheroClave)
                ' First pass: an exact, case-insensitive match of each ITEM's trimmed @NB against
                ' the base name. The first match supplies @CLS, and the loop stops there.
                tablasConfiguracion = ficheroConfiguracion.SelectNodes("GS/ITEMS/ITEM")
                cte_MaxPasos = tablasConfiguracion.Count
                For iIndice1 = 0 To cte_MaxPasos - 1
                    If UCase(sNbBase) = UCase(Trim(tablasConfiguracion.Item(iIndice1).SelectSingleNode("@NB").Value)) Then
                        sClase = CInt(Trim(tablasConfiguracion.Item(iIndice1).SelectSingleNode("@CLS").Value))
                        Exit For
                    End If
                Next
                tablasConfiguracion = Nothing

                'Busco con las dos primeras letras y comodines
                If sClase = -1 Then
                    ' Fallback pattern: the first two letters plus one "?" for each remaining
                    ' character, so "VENTAS" becomes "VE????". It is compared as plain text, so a
                    ' wildcard entry in the file must be written in exactly that form.
                    sCad = Mid(sNbBase, 1, 2)

                    For iIndice1 = 3 To Len(sNbBase)
                        sCad = sCad & "?"
                    Next
                    sNbBase = sCad

                    tablasConfiguracion = ficheroConfiguracion.SelectNodes("GS/ITEMS/ITEM")
                    cte_MaxPasos = tablasConfiguracion.Count
                    For iIndice1 = 0 To cte_MaxPasos - 1
                        If UCase(sNbBase) = UCase(Trim(tablasConfiguracion.Item(iIndice1).SelectSingleNode("@NB").Value)) Then
                            sClase = CInt(Trim(tablasConfiguracion.Item(iIndice1).SelectSingleNode("@CLS").Value))
                            Exit For
                        End If
                    Next
                    tablasConfiguracion = Nothing

                End If


                'Recupero el tipo
                tablasConfiguracion = ficheroConfiguracion.SelectNodes("GS/TIPOS/TIPO")
                cte_MaxPasos = tablasConfiguracion.Count
                For iIndice1 = 0 To cte_MaxPasos - 1
                    If sClase = CInt(Trim(tablasConfiguracion.Item(iIndice1).SelectSingleNode("@ID").Value)) Then
                        sParam1 = Trim(tablasConfiguracion.Item(iIndice1).SelectSingleNode("@PAR1").Value)
                        ' Two characters are dropped from each end of @PAR1. The rest is read in
                        ' blocks of six: characters 1, 3 and 5 of each block form a decimal code
                        ' passed to Chr, so a block "0x6y5z" yields "065" and then Chr(65).
                        sParam1 = Mid(sParam1, 1, Len(sParam1) - 2)
                        sParam1 = Mid(sParam1, 3)
                        sCad = ""
                        For iContador = 1 To Len(sParam1) Step 6
                            sLetra = Mid(sParam1, iContador, 1) & Mid(sParam1, iContador + 2, 1) & Mid(sParam1, iContador + 4, 1)
                            sCad = sCad & Chr(sLetra)
                        Next
                        szPassWord = sCad
                    End If
                Next
                ficheroConfiguracion = Nothing
                tablasConfiguracion = Nothing


            Catch ex As Exception
                szPassWord = ""
            End Try
        Else
            szPassWord = ""
        End If

        Sacar_Password = szPassWord

    End Function


    ''' <summary>
    ''' Adds a trailing backslash only when the last character is not already one.
    ''' </summary>
    Function AnadirBarraADirectorio(ByVal szDir As String) As String
        If Mid(szDir, Len(szDir), 1) <> "\" Then
            AnadirBarraADirectorio = szDir & "\"
        Else
            AnadirBarraADirectorio = szDir
        End If

    End Function

    ''' <summary>
    ''' Escapes the five XML-special characters in five passes. Each pass copies the text between
    ''' occurrences, appends the entity for each occurrence, then adds the tail. For example, a&lt;b
    ''' &amp; "c" becomes a&amp;lt;b &amp;amp; &amp;quot;c&amp;quot;.
    ''' </summary>
    Function FormatearCaracteresRaros(ByVal sTexto As String) As String
        Dim iPuntero As Short
        Dim sTmp As String
        Dim sCad As String
        Dim iPunteroInicio As Short

        sCad = ""
        sTmp = sTexto
        iPunteroInicio = 1

        ' iPunteroInicio marks the first character not yet copied. Mid with a length of iPuntero -
        ' iPunteroInicio copies exactly the text before the current match.
        iPuntero = InStr(sTexto, "&")
        Do While iPuntero <> 0
            ' Ampersands must be escaped first; if this pass ran later, it would turn the "&lt;"
            ' and similar entities added below into "&amp;lt;".
            sCad = sCad & Mid(sTmp, iPunteroInicio, iPuntero - iPunteroInicio) & "&amp;"
            iPunteroInicio = iPuntero + 1
            iPuntero = InStr(iPuntero + 1, sTmp, "&")
        Loop

        ' Copies whatever follows the last match. With no match this is the whole string, so text
        ' without special characters passes through unchanged.
        sCad = sCad & Mid(sTmp, iPunteroInicio)
        sTmp = sCad
        sCad = ""
        iPunteroInicio = 1


        ' REPLACE ON <
        iPuntero = InStr(sTmp, "<")
        Do While iPuntero <> 0
            sCad = sCad & Mid(sTmp, iPunteroInicio, iPuntero - iPunteroInicio) & "&lt;"
            iPunteroInicio = iPuntero + 1
            iPuntero = InStr(iPuntero + 1, sTmp, "<")
        Loop
        sCad = sCad & Mid(sTmp, iPunteroInicio)
        sTmp = sCad

        ' REPLACE ON >
        sCad = ""
        iPunteroInicio = 1

        iPuntero = InStr(sTmp, ">")
        Do While iPuntero <> 0
            sCad = sCad & Mid(sTmp, iPunteroInicio, iPuntero - iPunteroInicio) & "&gt;"
            iPunteroInicio = iPuntero + 1
            iPuntero = InStr(iPuntero + 1, sTmp, ">")
        Loop
        sCad = sCad & Mid(sTmp, iPunteroInicio)
        sTmp = sCad


        ' REPLACE ON '
        sCad = ""
        iPunteroInicio = 1


        iPuntero = InStr(sTmp, "'")
        Do While iPuntero <> 0
            sCad = sCad & Mid(sTmp, iPunteroInicio, iPuntero - iPunteroInicio) & "&apos;"
            iPunteroInicio = iPuntero + 1
            iPuntero = InStr(iPuntero + 1, sTmp, "'")
        Loop

        sCad = sCad & Mid(sTmp, iPunteroInicio)
        sTmp = sCad


        ' REPLACE ON "
        sCad = ""
        iPunteroInicio = 1

        iPuntero = InStr(sTmp, """")
        Do While iPuntero <> 0
            sCad = sCad & Mid(sTmp, iPunteroInicio, iPuntero - iPunteroInicio) & "&quot;"
            iPunteroInicio = iPuntero + 1
            iPuntero = InStr(iPuntero + 1, sTmp, """")
        Loop

        sCad = sCad & Mid(sTmp, iPunteroInicio)

        FormatearCaracteresRaros = sCad

    End Function

    ''' <summary>
    ''' Fills the combo box with ELista items built from machine name, id and DiscoDat, sorted by
    ''' name. The list is cleared only after the query opens, so a failed query leaves the old items
    ''' in place. sCond is added as a raw SQL condition; an empty string lists every machine.
    ''' </summary>
    Public Sub CargarMaquinasMySql(ByVal bdMySqlTmp As ADODB.Connection, ByVal CbC As ComboBox, ByVal sCond As String)
        Dim rs As ADODB.Recordset

        Dim strSql As String
        strSql = "SELECT idMaquina, nbMaquina, DiscoDat FROM Maquinas"
        If sCond <> "" Then strSql = strSql & " WHERE " & sCond
        strSql = strSql & " ORDER BY nbMaquina"
        rs = New ADODB.Recordset
        rs.Open(strSql, bdMySqlTmp)
        CbC.Items.Clear()

        ' BUCLE HASTA EL FIN
        Do While Not rs.EOF
            Dim MiElemento As New ELista(Trim(rs.Fields("nbMaquina").Value), rs.Fields("idMaquina").Value, Trim(rs.Fields("DiscoDat").Value))
            CbC.Items.Add(MiElemento)
            rs.MoveNext()
        Loop

        ' CIERRA EL RECORDSET
        rs.Close()

        rs = Nothing


    End Sub

    ''' <summary>
    ''' The match ignores case because both sides are lowercased, and the name is trimmed first. The
    ''' result is the idMaquina of the first row. Both no match and any error give -1, so callers
    ''' cannot tell them apart.
    ''' </summary>
    Public Function GetIdMaquinaMySql(ByVal bdMySqlTmp As ADODB.Connection, ByVal nbMaquina As String) As Object
        Dim strSql As String
        Dim rs As ADODB.Recordset

        Try
            strSql = "SELECT idMaquina FROM Maquinas WHERE LCASE(nbMaquina) = ?"
            rs = AbrirConsultaConParametro(bdMySqlTmp, strSql, Trim(LCase(nbMaquina)))
            If rs.EOF = False Then
                GetIdMaquinaMySql = rs.Fields("idMaquina").Value
            Else
                GetIdMaquinaMySql = -1
            End If
            rs.Close()

            rs = Nothing
        Catch ex As Exception
            GetIdMaquinaMySql = -1
        End Try

    End Function


    ''' <summary>
    ''' Returns the trimmed pathDirectorio for a directory name, or "" when no row matches or the
    ''' value is NULL. There is no Try here, so database errors reach the caller.
    ''' </summary>
    Function GetDirectorioFuncionMySql(ByVal bdMySqlTmp As ADODB.Connection, ByVal sDirectorio As String) As String
        Dim strSql As String
        Dim rs As ADODB.Recordset
        Dim sResultado As String

        strSql = "SELECT pathDirectorio FROM Directorios WHERE nbDirectorio = ?"

        Err.Clear()
        rs = AbrirConsultaConParametro(bdMySqlTmp, strSql, Trim(sDirectorio))

        If rs.EOF = False Then
            If IsDBNull(rs.Fields(0).Value) Then
                sResultado = ""
            Else
                sResultado = Trim(rs.Fields("pathDirectorio").Value)
            End If
        Else
            sResultado = ""
        End If

        rs.Close()
        rs = Nothing

        GetDirectorioFuncionMySql = sResultado

    End Function

    Sub WriteLog(ByVal sFicheroLog As String, ByVal Texto As String, ByVal iLevelInfo As Short)

        ' A message is written only when its level is at or below TraceLevel, so level-0 messages
        ' are written whenever TraceLevel is 0 or higher.
        If iLevelInfo <= Mdl_Globales.TraceLevel Then
            Dim iFileNumber As Short
            Dim Tiempo As Object
            Try
                Tiempo = TimeOfDay
                ' Each call opens, appends and closes the file, using the fixed file number 1. Any
                ' failure, including that number being in use, drops the line silently.
                FileOpen(1, sFicheroLog, OpenMode.Append)
                PrintLine(1, Trim(Tiempo) & ": " & Texto)
                FileClose(1)
            Catch ex As Exception
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Builds HH_mm_ss on a 24-hour clock with zero padding, so 9:05:03 gives "09_05_03". The
    ''' result has no colons, so it can appear in file names.
    ''' </summary>
    Public Function GetHora() As String
        Dim dtAhora As DateTime = My.Computer.Clock.LocalTime
        GetHora = String.Format("{0:00}", dtAhora.Hour) & "_" & _
                  String.Format("{0:00}", dtAhora.Minute) & "_" & _
                  String.Format("{0:00}", dtAhora.Second)

    End Function

    ''' <summary>
    ''' Creates each level of szDir under sDiscoBase in turn. For example, base "D:" with
    ''' "\Datos\Log" first ensures "D:\Datos", then "D:\Datos\Log". Empty segments from leading or
    ''' doubled backslashes are skipped. A failed creation is ignored, and the loop still moves to
    ''' the next level.
    ''' </summary>
    Sub CrearDirectoriosNecesarios(ByVal sDiscoBase As String, ByVal szDir As String)
        Dim asPathSplit() As String
        Dim iIndice As Short
        Dim sDirectorio As String

        asPathSplit = Split(szDir, "\")


        If Mid(sDiscoBase, Len(sDiscoBase), 1) <> "\" Then
            sDirectorio = sDiscoBase & "\"
        Else
            sDirectorio = sDiscoBase
        End If

        For iIndice = 0 To asPathSplit.Length - 1
            If Trim(asPathSplit(iIndice)) <> "" Then
                sDirectorio = sDirectorio & asPathSplit(iIndice)
                If My.Computer.FileSystem.DirectoryExists(sDirectorio) = False Then
                    Try
                        My.Computer.FileSystem.CreateDirectory(sDirectorio)
                    Catch ex As Exception
                    End Try
                    sDirectorio = sDirectorio & "\"
                Else
                    sDirectorio = sDirectorio & "\"
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Returns the machine's DiscoBaseLocal, matched without regard to case. It returns "c:" when
    ''' no row matches. On any error it also returns "c:", after showing the exception in a message
    ''' box.
    ''' </summary>
    Public Function Sacar_Disco_Trabajo(ByVal bdMySqlTmp As ADODB.Connection, ByVal sMaquina As String) As String
        Dim ssql As String
        Dim rs As ADODB.Recordset


        Sacar_Disco_Trabajo = ""

        Try
            ssql = "SELECT DiscoBaseLocal FROM Maquinas"
            ssql = ssql & " WHERE lcase(nbMaquina) = ?"
            rs = AbrirConsultaConParametro(bdMySqlTmp, ssql, LCase(sMaquina))
            If rs.EOF = False Then
                Sacar_Disco_Trabajo = rs.Fields("DiscoBaseLocal").Value
            Else
                Sacar_Disco_Trabajo = "c:"
            End If

            rs.Close()
            rs = Nothing

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Atención")
            Sacar_Disco_Trabajo = "c:"
        End Try


    End Function

    ''' <summary>
    ''' Reads the FN and FG attributes of the first DG element under the root. Both outputs start as
    ''' "". Any failure stops reading, so sFN can hold a value while sFG stays "".
    ''' </summary>
    Public Sub OntenerFGyFN(ByVal sXmlFile As String, ByRef sFN As String, ByRef sFG As String)
        sFN = ""
        sFG = ""
        Try
            Dim xml As New XmlDocument()
            xml.Load(sXmlFile)
            Dim tablaDatosGeneral As XmlNodeList
            tablaDatosGeneral = xml.SelectNodes("*/DG")
            sFN = Trim(tablaDatosGeneral.Item(0).SelectSingleNode("@FN").Value)
            sFG = Trim(tablaDatosGeneral.Item(0).SelectSingleNode("@FG").Value)
            tablaDatosGeneral = Nothing
            xml = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sends a plain-text mail to each comma-separated address, with an optional attached file. The
    ''' sender, host and credentials come from param_Correo. SSL is on, and the timeout is 120000
    ''' ms, or two minutes. Errors are logged at level 0 and never thrown.
    ''' </summary>
    Public Sub Enviarcorreo(ByVal szArchivo As String, ByVal sEmailAdds As String, ByVal sTema As String, ByVal sTexto As String)

        Dim iNumReceivers As Short
        Dim szSender As String
        Dim vecEmial() As String
        Dim iIndice As Short
        Dim sNombre As String
        Dim sBody As String
        Dim myMessage As New System.Net.Mail.MailMessage
        Dim netCredential As System.Net.NetworkCredential
        Dim smtp As System.Net.Mail.SmtpClient
        Dim attachment As System.Net.Mail.Attachment

        ' An empty address list sends nothing.
        If sEmailAdds = "" Then Exit Sub

        vecEmial = Split(sEmailAdds, ",")

        sNombre = cNombre
        szSender = sNombre & "<" & param_Correo.sCuenta & ">"

        Try
            myMessage.From = New System.Net.Mail.MailAddress(param_Correo.sCuenta)

            For iIndice = 0 To UBound(vecEmial)
                myMessage.To.Add(vecEmial(iIndice))
            Next

            myMessage.Subject = sTema
            sBody = sTexto
            myMessage.Body = sBody
            myMessage.IsBodyHtml = False
            If szArchivo <> "" Then
                attachment = New System.Net.Mail.Attachment(szArchivo)
                myMessage.Attachments.Add(attachment)
            End If
            myMessage.Priority = System.Net.Mail.MailPriority.Normal

            smtp = New System.Net.Mail.SmtpClient
            Try
                smtp.Host = param_Correo.sHost
                netCredential = New System.Net.NetworkCredential(param_Correo.sUsuario, param_Correo.sPassword)
                smtp.Credentials = netCredential
            Catch ex As Exception
                WriteLog(FicheroLog, "EnviarCorreo. Error connecting to  mail sever. " & sTema & " " & ex.ToString, 0)
                ' Leaving here still runs the outer Finally, so the message is disposed.
                Exit Sub
            End Try
            smtp.EnableSsl = True
            smtp.Timeout = 120000
            Try
                smtp.Send(myMessage)
            Catch ex As Exception
                WriteLog(FicheroLog, "Error sending mail about an error. " & sTema & " " & ex.ToString, 0)
            End Try

        Catch ex As Exception
            WriteLog(FicheroLog, "Error sending mail about an error. " & sTema & " " & ex.ToString, 0)
        Finally
            ' Disposing the message also releases any attachment and its open file.
            myMessage.Dispose()
        End Try

    End Sub

    Public Sub ListaUsuariosCorreos(ByVal lst1 As CheckedListBox, ByVal sXmlFile As String)
        If My.Computer.FileSystem.FileExists(sXmlFile) Then

            Try
                Dim xml As New XmlDocument()
                xml.Load(sXmlFile)

                Dim Tabla_Correo As XmlNodeList
                Dim iIndice As Integer

                Tabla_Correo = xml.SelectNodes("*/CorreosCRR/MAIL")
                lst1.Items.Clear()
                For iIndice = 0 To Tabla_Correo.Count - 1
                    Dim MiElemento As New ELista(Tabla_Correo.Item(iIndice).SelectSingleNode("@DES").Value, 0, Tabla_Correo.Item(iIndice).SelectSingleNode("@ADD").Value)
                    lst1.Items.Add(MiElemento)
                Next
                Tabla_Correo = Nothing
                xml = Nothing

            Catch ex As Exception
                WriteLog(FicheroLog, "Error leyendo el fichero de configuración " & sXmlFile & ". Error: " & ex.ToString, 0)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reads the whole file as bytes and decodes it with Encoding.Default, the system's default
    ''' code page, not UTF-8 detection.
    ''' </summary>
    Private Function GetFileInString(szfile As String) As String
        Dim sFileToString As String
        Dim bytes() As Byte
        Dim encoding As System.Text.Encoding = System.Text.Encoding.Default

        bytes = My.Computer.FileSystem.ReadAllBytes(szfile)
        sFileToString = ""
        sFileToString = encoding.GetString(bytes)

        GetFileInString = sFileToString
    End Function


    ''' <summary>
    ''' Maps the server number to a section name. Numbers 1 to 3 have fixed names, and any other
    ''' number n gives "ParametrosMail" followed by n, so 5 gives "ParametrosMail5". Fields come
    ''' from the first matching element, and absent elements keep their previous param_Correo
    ''' values. The return value is always "".
    ''' </summary>
    Function Correo_Leer_Configuracion(ByVal iServidorMail As Short) As String

        Dim sNbParam As String

        sNbParam = ""
        Correo_Leer_Configuracion = ""

        Select Case iServidorMail
            Case 1
                sNbParam = "ParametrosMail"
            Case 2
                sNbParam = "ParametrosMailTelefonica"
            Case 3
                sNbParam = "ParametrosMail3"

            Case Else
                sNbParam = "ParametrosMail" & Trim(iServidorMail)

        End Select

        Dim ficheroConfiguracion As New XmlDocument()

        Try
            ficheroConfiguracion.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            ' If the fixed configuration file cannot be loaded, a message box is shown and
            ' param_Correo is left unchanged.
            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", MsgBoxStyle.Critical, "")
            GoTo Salida
        End Try


        Dim tablasConfiguracion As XmlNodeList
        tablasConfiguracion = ficheroConfiguracion.SelectNodes("Configuracion/" & sNbParam & "/SmtpAdd")
        If tablasConfiguracion.Count > 0 Then
            param_Correo.sHost = tablasConfiguracion.Item(0).InnerText
        End If
        tablasConfiguracion = Nothing


        tablasConfiguracion = ficheroConfiguracion.SelectNodes("Configuracion/" & sNbParam & "/Cuenta")
        If tablasConfiguracion.Count > 0 Then
            param_Correo.sCuenta = tablasConfiguracion.Item(0).InnerText
        End If
        tablasConfiguracion = Nothing

        tablasConfiguracion = ficheroConfiguracion.SelectNodes("Configuracion/" & sNbParam & "/Usuario")
        If tablasConfiguracion.Count > 0 Then
            param_Correo.sUsuario = tablasConfiguracion.Item(0).InnerText
        End If
        tablasConfiguracion = Nothing

        tablasConfiguracion = ficheroConfiguracion.SelectNodes("Configuracion/" & sNbParam & "/Password")
        If tablasConfiguracion.Count > 0 Then
            param_Correo.sPassword = tablasConfiguracion.Item(0).InnerText
        End If
        tablasConfiguracion = Nothing


        ficheroConfiguracion = Nothing

Salida:
        Exit Function

    End Function


    ''' <summary>
    ''' Splits a record such as NB="Pepe"###ID=7 on "###", then compares each name, with quotes
    ''' removed, against nbParam without regard to case. The first match returns its value without
    ''' quotes, so asking for "id" gives "7". No match gives "".
    ''' </summary>
    Public Function GetCampoResultado(ByVal sParametrosRecord As String, ByVal nbParam As String) As String

        Dim vecParam() As String
        Dim iIndice As Short
        Dim iPuntero As Short
        Dim sTmpParam As String
        Dim sTmpValor As String

        GetCampoResultado = ""
        vecParam = Split(sParametrosRecord, "###")
        For iIndice = 0 To UBound(vecParam)
            ' A segment without "=" becomes an empty name and value, so it cannot match a
            ' non-empty nbParam.
            iPuntero = InStr(vecParam(iIndice), "=")
            If iPuntero <> 0 Then
                sTmpParam = Trim(Mid(vecParam(iIndice), 1, iPuntero - 1))
                sTmpParam = Replace(sTmpParam, """", "")
                sTmpValor = Trim(Mid(vecParam(iIndice), iPuntero + 1))
            Else
                sTmpParam = ""
                sTmpValor = ""
            End If

            If UCase(sTmpParam) = UCase(nbParam) Then
                GetCampoResultado = Replace(sTmpValor, """", "")
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Runs strSql with its single ? placeholder bound to sValor as a varchar input parameter. The
    ''' declared size is at least 1, so an empty value still has a valid size. The caller receives
    ''' the open recordset and must close it.
    ''' </summary>
    Private Function AbrirConsultaConParametro(ByVal bdMySqlTmp As ADODB.Connection, ByVal strSql As String, ByVal sValor As String) As ADODB.Recordset
        Dim cmd As New ADODB.Command
        Dim rs As New ADODB.Recordset

        cmd.ActiveConnection = bdMySqlTmp
        cmd.CommandText = strSql
        cmd.Parameters.Append(cmd.CreateParameter("p1", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sValor)), sValor))
        rs.Open(cmd)

        AbrirConsultaConParametro = rs
    End Function

End Module

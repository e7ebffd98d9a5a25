' Queues outgoing mail as rows in the Noticias table and sends it by SMTP, choosing between the
' two by the machine's own IP address. On a machine whose address has a fixed prefix, Enviarcorreo
' packs recipients, subject and body into one "####"-separated string and saves it through
' SalvarCorreoEnBase. On other machines it sends the message directly. EnviarCorreosOficina runs
' on a non-prefixed machine: it claims queued rows with its computer name, sends each one through
' Enviarcorreo and deletes them. SMTP settings are shared globals filled by
' Correo_Leer_Configuracion, so that call must come before any send.
Imports System.Data.Odbc
Imports System.Net
Imports System.Net.Mail
Imports System.Xml

Module Mdl_Correos

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal; for example, it's
    ''' becomes it''s.
    ''' </summary>
    Public Function FormatMysqlText(ByVal sTexto As String) As String
        FormatMysqlText = Replace(sTexto, "'", "''")
    End Function

    ''' <summary>
    ''' Runs a claim, send and delete cycle over the three mail sections, after loading the settings
    ''' for mail server 3.
    ''' </summary>
    Public Sub EnviarCorreosOficina()
        Dim MySql As String
        Dim MyOdbcCmd As OdbcCommand
        Dim iReg As Integer
        Dim aCorreo() As String
        Try

            Correo_Leer_Configuracion(3)
            ' Only machines outside the prefixed range send directly, because on a prefixed
            ' machine Enviarcorreo would just queue the rows again.
            If InStr(dameIP, "10.216") = 0 Then
                ' Writing this computer's name into empty Subtitulo fields claims those rows, so
                ' rows already claimed by another machine are left alone; the SELECT and DELETE
                ' below filter on the same name.
                MySql = "UPDATE Noticias SET Subtitulo= ? WHERE  idSeccion IN (50005, 50001, 50000) AND Subtitulo =''"
                MyOdbcCmd = New OdbcCommand(MySql, Modulos_Connection_String_odbc.odbcMysql)
                MyOdbcCmd.Parameters.AddWithValue("@Subtitulo", My.Computer.Name)
                Try
                    iReg = MyOdbcCmd.ExecuteNonQuery
                Catch ex As Exception
                    WriteLog("EnviarCorreosOficina, " & ex.ToString)
                End Try
                MyOdbcCmd = Nothing
                ' iReg stays 0 when nothing was claimed or the update threw, so no read, send or
                ' delete follows.
                If iReg > 0 Then
                    Dim dtCorreos As DataTable
                    Dim iFila As Integer
                    dtCorreos = New DataTable
                    Try
                        MySql = "SELECT * FROM Noticias WHERE idSeccion IN (50005, 50001, 50000) AND Subtitulo = ?"
                        Dim daCorreos As New OdbcDataAdapter(MySql, Modulos_Connection_String_odbc.odbcMysql)
                        daCorreos.SelectCommand.Parameters.AddWithValue("@Subtitulo", My.Computer.Name)
                        daCorreos.Fill(dtCorreos)
                        daCorreos.Dispose()
                    Catch ex As Exception
                        WriteLog("EnviarCorreosOficina, SQL sentence: " & MySql & ". ERR: " & ex.ToString)
                        ' If the read fails, the claimed rows keep this machine's name, and the
                        ' empty-Subtitulo update will not pick them up again.
                        Exit Sub
                    End Try

                    For iFila = 0 To dtCorreos.Rows.Count - 1
                        ' Noticia holds recipients####subject####body, so a well-formed row splits
                        ' into three parts with UBound 2; for example, "list####Hi####Text" gives
                        ' UBound 2. Rows with any other count are skipped.
                        aCorreo = Split(Trim(dtCorreos.Rows(iFila).Item("Noticia")), "####")
                        If (UBound(aCorreo) = 2) Then
                            Enviarcorreo("", aCorreo(0), aCorreo(1), aCorreo(2))
                        End If
                    Next
                    dtCorreos = Nothing
                    ' Deletes every row claimed by this machine, including skipped rows and failed
                    ' sends, since Enviarcorreo reports failures only to the log.
                    MySql = "DELETE FROM Noticias WHERE idSeccion IN (50001, 50005, 50000) AND Subtitulo = ?"
                    MyOdbcCmd = New OdbcCommand(MySql, Modulos_Connection_String_odbc.odbcMysql)
                    MyOdbcCmd.Parameters.AddWithValue("@Subtitulo", My.Computer.Name)
                    Try
                        iReg = MyOdbcCmd.ExecuteNonQuery
                    Catch ex As Exception
                        WriteLog("EnviarCorreosOficina, " & ex.ToString)
                    End Try
                    MyOdbcCmd = Nothing
                End If
            End If
        Catch ex As Exception
            WriteLog("EnviarCorreosOficina, " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sends one plain-text message, or queues it on prefixed machines. sEmailAdds is a
    ''' comma-separated list, and an empty list does nothing. A non-empty szArchivo is a file path
    ''' that gets attached.
    ''' </summary>
    Sub Enviarcorreo(ByVal szArchivo As String, ByVal sEmailAdds As String, ByVal sTema As String, ByVal sTexto As String)
        Dim iTo As Short
        Dim aTo() As String
        Dim objMessage As System.Net.Mail.MailMessage
        objMessage = New System.Net.Mail.MailMessage()
        Dim sCuenta As String

        sCuenta = "QuateDex (ESPAÑA)"

        If sEmailAdds <> "" Then
            If InStr(dameIP, "10.216") = 0 Then
                aTo = Split(sEmailAdds, ",")
                sCuenta = sCuenta & "<" & variables_globales.param_Correo.sCuenta & ">"
                Try
                    objMessage.From = New MailAddress(variables_globales.param_Correo.sCuenta)

                    ' Each comma-separated piece becomes its own recipient; if a piece is
                    ' rejected, the outer handler logs the error and nothing is sent.
                    For iTo = 0 To UBound(aTo)
                        objMessage.To.Add(aTo(iTo))
                    Next

                    objMessage.Subject = sTema
                    objMessage.Body = sTexto
                    objMessage.IsBodyHtml = False
                    If szArchivo <> "" Then
                        Dim attachment As System.Net.Mail.Attachment
                        attachment = New System.Net.Mail.Attachment(szArchivo)
                        objMessage.Attachments.Add(attachment)
                    End If

                    objMessage.Priority = MailPriority.Normal

                    Dim SmtpClient As New System.Net.Mail.SmtpClient()
                    ' If client setup fails, the message is dropped without a log entry; the
                    ' Finally below still disposes it.
                    Try
                        SmtpClient.Host = variables_globales.param_Correo.sHost
                        SmtpClient.Credentials = New System.Net.NetworkCredential(variables_globales.param_Correo.sUsuario, variables_globales.param_Correo.sPassword)
                    Catch ex As Exception
                        SmtpClient.Dispose()
                        Exit Sub
                    End Try

                    SmtpClient.EnableSsl = True
                    ' The timeout is in milliseconds, so a send can block for up to two minutes.
                    SmtpClient.Timeout = 120000

                    Try
                        SmtpClient.Send(objMessage)
                    Catch ex As Exception

                        WriteLog("Error sending mail about an error. " & sTema & " " & ex.ToString)
                    End Try
                    SmtpClient.Dispose()
                Catch ex As Exception
                    WriteLog("Error sending mail about an error. " & sTema & " --- " & sTexto & "ERROR: " & ex.ToString)
                Finally
                    objMessage.Dispose()
                End Try

            Else
                Dim sCorreo As String
                sCorreo = sEmailAdds
                ' Builds the same layout that EnviarCorreosOficina splits on, with the local time
                ' added to the body after two line breaks.
                sCorreo = sCorreo & "####" & sTema & "####" & sTexto
                sCorreo = sCorreo & vbCrLf & vbCrLf & My.Computer.Clock.LocalTime.ToString
                SalvarCorreoEnBase(sCorreo, 50005)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Inserts one Noticias row with section TipoCorreo, the text in Noticia and a UTC creation
    ''' stamp, with idCompe and Prioridad fixed at -1. Failures go to a message box, not to the log.
    ''' </summary>
    Public Sub SalvarCorreoEnBase(ByVal Correo As String, ByVal TipoCorreo As Integer)
        Dim sTime As String
        Dim MySql As String
        Dim MyOdbcCmd As OdbcCommand


        MySql = "INSERT INTO Noticias ("
        MySql = MySql & "idSeccion"
        MySql = MySql & ", Noticia"
        MySql = MySql & ", idCompe"
        MySql = MySql & ", FechaCreacion"
        MySql = MySql & ", Prioridad"
        MySql = MySql & ") VALUES ("

        ' Produces yyyy-MM-ddTHH:mm:ss with zero padding; for example, hour 2, minute 5 and second
        ' 9 give T02:05:09.
        sTime = String.Format("{0:0000}", My.Computer.Clock.GmtTime.Year) & "-" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Month) & "-" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Day)
        sTime = sTime & "T" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Second)
        ' TipoCorreo is spliced in as digits. The text and time are ODBC positional parameters,
        ' matched by the order of the ? marks, not by their @ names.
        MySql = MySql & Trim(TipoCorreo)
        MySql = MySql & ",?"
        MySql = MySql & ",-1"
        MySql = MySql & ",?"
        MySql = MySql & ",-1"
        MySql = MySql & ")"
        MyOdbcCmd = New OdbcCommand(MySql, Modulos_Connection_String_odbc.odbcMysql)
        MyOdbcCmd.Parameters.AddWithValue("@Noticia", If(Correo, ""))
        MyOdbcCmd.Parameters.AddWithValue("@FechaCreacion", sTime)
        Try
            MyOdbcCmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(MySql) & ", Err: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the last address of this host that is not IPv6 link-local, or an empty string if
    ''' there is none. Callers only test it for a substring, so the address picked decides which
    ''' branch they take.
    ''' </summary>
    Public Function dameIP() As String
        Dim strHostName As String

        Dim strIP As String

        strIP = ""
        strHostName = Dns.GetHostName()


        For iCont As Int16 = 0 To Dns.GetHostEntry(strHostName).AddressList.Length - 1
            If Not Dns.GetHostEntry(strHostName).AddressList(iCont).IsIPv6LinkLocal Then
                strIP = Dns.GetHostEntry(strHostName).AddressList(iCont).ToString()
            End If


        Next

        dameIP = strIP
    End Function
    ''' <summary>
    ''' Copies SmtpAdd, Cuenta, Usuario and Password from Configuracion/root in the XML file into
    ''' the shared mail settings. Root is a fixed name for servers 1 and 2, and ParametrosMail plus
    ''' the number otherwise, so 5 gives ParametrosMail5. Elements missing from the file keep their
    ''' old values, and the return value is always an empty string.
    ''' </summary>
    Public Function Correo_Leer_Configuracion(ByVal iServidorMail As Short) As String
        Dim xmlConfig As XmlDocument
        Dim colDatos As XmlNodeList
        Dim sAuxiliar As String
        Dim sRootCorreo As String
        Correo_Leer_Configuracion = ""

        sAuxiliar = ""
        sRootCorreo = ""

        Select Case iServidorMail
            Case 1
                sRootCorreo = "ParametrosMail" '  'para cuando hay 1 servidor de SMTP para gmail
            Case 2
                sRootCorreo = "ParametrosMailTelefonica" 'para servidor telefonica
            Case 3
                sRootCorreo = "ParametrosMail3"
            Case Else
                sRootCorreo = "ParametrosMail" & Trim(iServidorMail)

        End Select


        xmlConfig = New XmlDocument
        Try
            ' An unreadable file is reported to the user and leaves every setting unchanged.
            xmlConfig.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & Chr(13) & Chr(13) & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml. Error:  " & ex.ToString, MsgBoxStyle.Critical, "")
            Exit Function
        End Try
        colDatos = xmlConfig.SelectNodes("Configuracion/" & sRootCorreo & "/SmtpAdd")
        If colDatos.Count > 0 Then
            variables_globales.param_Correo.sHost = colDatos.Item(0).InnerText
        End If
        colDatos = Nothing
        colDatos = xmlConfig.SelectNodes("Configuracion/" & sRootCorreo & "/Cuenta")
        If colDatos.Count > 0 Then
            variables_globales.param_Correo.sCuenta = colDatos.Item(0).InnerText
        End If
        colDatos = Nothing
        colDatos = xmlConfig.SelectNodes("Configuracion/" & sRootCorreo & "/Usuario")
        If colDatos.Count > 0 Then
            variables_globales.param_Correo.sUsuario = colDatos.Item(0).InnerText
        End If
        colDatos = Nothing
        colDatos = xmlConfig.SelectNodes("Configuracion/" & sRootCorreo & "/Password")
        If colDatos.Count > 0 Then
            variables_globales.param_Correo.sPassword = colDatos.Item(0).InnerText
        End If

        colDatos = Nothing
        xmlConfig = Nothing

    End Function
    ''' <summary>
    ''' Appends Texto as a line to a text file named after the current local time, with separators
    ''' turned into underscores, so a new file starts whenever that time text changes. Write errors
    ''' are swallowed.
    ''' </summary>
    Public Sub WriteLog(ByVal Texto As String)
        Dim sAppPath As String, sFich As String
        Dim sTime As Object

        If sAppPath = "" Then
            'si no nos han indicado nombre de fichero de log, se pondrá este
            sAppPath = "Jallavia"
        End If
        sFich = "Importar_ResultadosErrores_EnvioCorreos_" & My.Computer.Clock.LocalTime.ToString
        sFich = Replace(sFich, "/", "_")
        sFich = Replace(sFich, ":", "_")
        sFich = Replace(sFich, "-", "_")
        sFich = Replace(sFich, " ", "_")

        sFich = "c:\drasara\log\" & sFich & ".txt"

        Try
            sTime = TimeOfDay
            ' File number 1 must not be open elsewhere at this moment, or FileOpen throws and the
            ' line is silently lost.
            FileOpen(1, sFich, OpenMode.Append)
            PrintLine(1, Texto)
            FileClose(1)
        Catch ex As Exception
        End Try
        Exit Sub
    End Sub
    ''' <summary>
    ''' Counts queued mail rows visible to the user: level 99 sees sections 50005 and 50000, and
    ''' everyone else sees 50001. Returns 0 when the query fails, returns no row or yields null.
    ''' </summary>
    Public Function HayCorreos() As Integer
        Dim iNumCorreos As Integer
        Dim MySql As String
        Dim dt As DataTable
        iNumCorreos = 0

        Try
            Select Case variables_globales.Nivel_Usuario
                Case 99 'puede verlas todas
                    MySql = "SELECT COUNT(idNoticia) FROM Noticias  WHERE  idSeccion IN (50005, 50000)"
                Case Else
                    MySql = "SELECT COUNT(idNoticia) FROM Noticias  WHERE  idSeccion IN (50001)"
            End Select
            dt = New DataTable
            Try
                Dim da As New OdbcDataAdapter(MySql, Modulos_Connection_String_odbc.odbcMysql)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                WriteLog("EnviarCorreosOficina, SQL sentence: " & MySql & ". ERR: " & ex.ToString)
                Exit Function
            End Try
            If dt.Rows.Count > 0 Then
                If Not IsDBNull(dt.Rows(0).Item(0)) Then
                    iNumCorreos = dt.Rows(0).Item(0)
                Else
                    iNumCorreos = 0
                End If
            Else
                iNumCorreos = 0
            End If
            dt = Nothing

        Catch ex As Exception
        End Try

        HayCorreos = iNumCorreos

    End Function
End Module

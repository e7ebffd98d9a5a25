' Sends plain-text mail, with optional attachments, over SMTP with SSL. Correo_Leer_Configuracion
' fills param_Correo with the server and account, and callers put the subject and body into the
' shared param_Enviar. Enviar_Correo2 then builds the message from both and picks the recipient
' from iModoTrabajo.
Imports System.Net.Mail

Module Mdl_Correo

#Region "VARIABLES GENERALES"
    Public Structure p_correo
        Public sHost As String
        Public iPuerto As Integer
        Public sCuenta As String
        Public sUsuario As String
        Public sPassword As String
    End Structure
    Public Structure p_envio
        Public sPara As String
        Public sAsunto As String
        Public sMensaje As String
    End Structure
    Public param_Correo As p_correo
    Public param_Enviar As p_envio
#End Region

    ''' <summary>
    ''' Unless Correo_Leer_Configuracion has run first, param_Correo is empty, so the send fails and
    ''' only the log shows it.
    ''' </summary>
    Public Sub EnviarcorreoElvitraEs(ByVal szArchivo As String, ByVal sTema As String, ByVal sTexto As String)
        param_Enviar.sAsunto = sTema
        param_Enviar.sMensaje = sTexto
        Enviar_Correo2(szArchivo)
    End Sub
    ''' <summary>
    ''' SMTP server of Enviar_Correo2 from the node ParametrosMailPalmares of CFG_MYSQL_CONNECTION.Xml; without it
    ''' the server and port stay smtp.gmail.com and 25.
    ''' </summary>
    Public Sub Correo_Leer_Configuracion()
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim nodo As System.Xml.XmlNode

        ' The defaults are set before the Try, so a missing file keeps all of them. A missing
        ' child element throws on InnerText and the error is swallowed, so fields read before it
        ' keep their new values and later ones keep the defaults.
        param_Correo.sHost = "smtp.gmail.com"
        param_Correo.iPuerto = 25
        param_Correo.sUsuario = "envios@correo.example"
        param_Correo.sPassword = "<SMTP_PASSWORD>"
        Try
            xmlDoc.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
            nodo = xmlDoc.SelectSingleNode("Configuracion/ParametrosMailPalmares")
            If nodo Is Nothing Then Exit Sub
            param_Correo.sHost = Trim(nodo.SelectSingleNode("SmtpAdd").InnerText)
            param_Correo.iPuerto = CInt(nodo.SelectSingleNode("Puerto").InnerText)
            param_Correo.sUsuario = Trim(nodo.SelectSingleNode("Usuario").InnerText)
            param_Correo.sPassword = Trim(nodo.SelectSingleNode("Password").InnerText)
        Catch ex As Exception
        End Try
    End Sub
    Public Sub Enviar_Correo2(ByVal sAdjuntos As String)
        Dim oMensaje As MailMessage = New MailMessage()
        Dim sCorreo() As String
        Dim attachment As Attachment
        Dim iPos As Short

        ' iModoTrabajo 1 sends to the test address, and any other value to the newsroom address.
        If iModoTrabajo = 1 Then
            oMensaje.To.Add("pruebas@empresa.example")
        Else
            oMensaje.To.Add("redaccion@empresa.example")
        End If

        oMensaje.IsBodyHtml = False
        oMensaje.From = New MailAddress("envios@correo.example", "agencia", System.Text.Encoding.UTF8)
        oMensaje.Subject = param_Enviar.sAsunto
        oMensaje.Body = param_Enviar.sMensaje
        oMensaje.Priority = System.Net.Mail.MailPriority.Normal
        If sAdjuntos <> "" Then
            ' Attachments are comma-separated paths with no trimming, so "a.txt, b.txt" yields "
            ' b.txt". A path that can't be opened throws here, outside the Try, and that error
            ' reaches the caller.
            sCorreo = Split(sAdjuntos, ",")
            For iPos = 0 To sCorreo.Length - 1
                attachment = New System.Net.Mail.Attachment(sCorreo(iPos))
                oMensaje.Attachments.Add(attachment)
            Next
        End If

        Dim smtp As SmtpClient = New SmtpClient()
        smtp.Host = param_Correo.sHost
        smtp.Port = param_Correo.iPuerto
        smtp.Credentials = New System.Net.NetworkCredential(param_Correo.sUsuario, param_Correo.sPassword)
        smtp.EnableSsl = True

        ' Send errors are logged but not raised, so the caller gets no sign that the mail failed.
        Try
            smtp.Send(oMensaje)
        Catch ex As Exception
            WriteLog("Error, Enviar_Correo2, err: " & ex.ToString)
        Finally
            smtp.Dispose()
            oMensaje.Dispose()
        End Try
    End Sub
End Module

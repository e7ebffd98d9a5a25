' Loads SMTP settings and a recipient list from the shared XML configuration file, and sends a
' plain-text message with an optional attachment. Enviarcorreo first calls
' Correo_Leer_Configuracion(3), which fills param_Correo and rebuilds strCorreosTo. The message
' takes its sender from param_Correo. Its recipients are the semicolon-separated argument plus,
' depending on iModoTrabajo, the configured TO entries or one fixed address.
Imports System.Net.Mail
Imports System.Xml

Module Modulos_Correo


    Public cNombre As String = "PelteVan (ESPAÑA)"

    Public Const TIPO_MAIL_1 As Short = 1
    Public Const TIPO_MAIL_2 As Short = 2
    Public Const TIPO_MAIL_3 As Short = 3

    ''' <summary>
    ''' Recipient entry: Tipo is 1 for TIPO "TO", 2 for any other TIPO, and 0 when the entry's
    ''' attributes could not be read.
    ''' </summary>
    Public Structure STR_MAIL
        Dim Tipo As Short
        Dim Add As String

    End Structure
    ''' <summary>
    ''' Rebuilt on each Correo_Leer_Configuracion call and read by Enviarcorreo in server mode.
    ''' </summary>
    Public strCorreosTo() As STR_MAIL

    Public strCorreosNocheTo() As STR_MAIL

    Public DirectorioSincronizacion As String

    ''' <summary>
    ''' Always returns an empty string; its effect is filling param_Correo and strCorreosTo.
    ''' idServidor selects the settings node, with any value other than 1 to 3 falling back to
    ''' ParametrosMail. A missing setting node leaves the earlier param_Correo value in place.
    ''' </summary>
    Public Function Correo_Leer_Configuracion(ByVal idServidor As Short) As String
        Correo_Leer_Configuracion = ""
        Dim xmlDoc As New XmlDocument
        Dim ObjNodeList As XmlNodeList
        Dim sRuta As String
        Try
            xmlDoc.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", MsgBoxStyle.Critical, "")
            Exit Function
        End Try
        Select Case idServidor
            'S=SYTETRO MADRID
            Case 1
                sRuta = "Configuracion/ParametrosMail/"
            Case 2
                sRuta = "Configuracion/ParametrosMailTelefonica/"
            Case 3
                sRuta = "Configuracion/ParametrosMail3/"
            Case Else
                sRuta = "Configuracion/ParametrosMail/"
        End Select
        ' sRuta already ends in "/", so the query becomes e.g.
        ' Configuracion/ParametrosMail3//SmtpAdd, an XPath descendant step that matches SmtpAdd at
        ' any depth below the settings node.
        ObjNodeList = xmlDoc.SelectNodes(sRuta & "/SmtpAdd")
        If ObjNodeList.Count > 0 Then
            param_Correo.sHost = ObjNodeList.Item(0).InnerText
        End If
        ObjNodeList = Nothing
        ObjNodeList = xmlDoc.SelectNodes(sRuta & "/Nombre")
        If ObjNodeList.Count > 0 Then
            param_Correo.sNombre = ObjNodeList.Item(0).InnerText
        End If
        ObjNodeList = Nothing
        ObjNodeList = xmlDoc.SelectNodes(sRuta & "/Cuenta")
        If ObjNodeList.Count > 0 Then
            param_Correo.sCuenta = ObjNodeList.Item(0).InnerText
        End If
        ObjNodeList = Nothing
        ObjNodeList = xmlDoc.SelectNodes(sRuta & "/Usuario")
        If ObjNodeList.Count > 0 Then
            param_Correo.sUsuario = ObjNodeList.Item(0).InnerText
        End If
        ObjNodeList = Nothing
        ObjNodeList = xmlDoc.SelectNodes(sRuta & "/Password")
        If ObjNodeList.Count > 0 Then
            param_Correo.sPassword = ObjNodeList.Item(0).InnerText
        End If
        Try

            Dim ObjNodeList2 As XmlNodeList
            ObjNodeList2 = xmlDoc.SelectNodes("Configuracion/ParametrosMail" & Trim(idServidor) & "/CORREOS/*")
            ' With no entries, ReDim to -1 gives an empty array. A missing TIPO or ADD
            ' attribute leaves that entry empty, and the following entries are still read.
            ReDim strCorreosTo(ObjNodeList2.Count - 1)
            For i = 0 To ObjNodeList2.Count - 1
                Try
                    If Trim(ObjNodeList2.Item(i).SelectSingleNode("@TIPO").Value) = "TO" Then strCorreosTo(i).Tipo = 1 Else strCorreosTo(i).Tipo = 2
                    strCorreosTo(i).Add = Trim(ObjNodeList2.Item(i).SelectSingleNode("@ADD").Value)
                Catch ex As Exception
                    strCorreosTo(i).Tipo = 0
                    strCorreosTo(i).Add = Nothing
                End Try
            Next
            ObjNodeList2 = Nothing
        Catch ex As Exception

        End Try

        ObjNodeList = Nothing
        xmlDoc = Nothing
    End Function


    Public Sub Enviarcorreo(ByVal sListCorreos As String, ByVal szArchivo As String, ByVal sTema As String, ByVal sTexto As String, ByVal iTipoMail As Short)
        Dim mail As New MailMessage()
        Dim correo_origen As String
        ' Empty pieces are skipped below, so "A;;B;" splits into four pieces and adds two
        ' recipients.
        Dim sListCorreosRSCH() As String = Split(sListCorreos, ";")
        Dim i As Short
        Correo_Leer_Configuracion(3)

        ' Sender in "Name<account>" form, parsed by MailAddress; if it is invalid, the outer Catch
        ' reports the error.
        correo_origen = param_Correo.sNombre & "<" & param_Correo.sCuenta & ">"

        Try
            mail.From = New MailAddress(correo_origen)
            For i = 0 To UBound(sListCorreosRSCH)
                If sListCorreosRSCH(i) <> "" Then mail.To.Add(sListCorreosRSCH(i))
            Next
            ' In server mode, only configured TO entries (Tipo 1) are added, and CC (2) or
            ' unreadable (0) entries are skipped. Otherwise one fixed address is added instead.
            If iModoTrabajo = MODO_TRABAJO_EN_SERVIDOR Then
                For i = 0 To UBound(strCorreosTo)
                    Select Case strCorreosTo(i).Tipo
                        Case 1 'TO
                            mail.To.Add(strCorreosTo(i).Add)
                        Case 2 'CC

                    End Select
                Next
            Else
                mail.To.Add("avisos@correo.example")
            End If
            mail.Subject = sTema
            mail.Body = sTexto
            mail.IsBodyHtml = False

            If szArchivo <> "" Then
                Dim adjunto As New Attachment(szArchivo)
                mail.Attachments.Add(adjunto)
            End If

            mail.Priority = MailPriority.Normal
            Dim smtp As New SmtpClient()
            ' If setting the host or credentials throws, the client is disposed and the sub
            ' returns without a message; the outer Finally still disposes mail.
            Try
                smtp.Host = param_Correo.sHost
                smtp.Credentials = New Net.NetworkCredential(param_Correo.sUsuario, param_Correo.sPassword)
            Catch ex As Exception
                smtp.Dispose()
                Exit Sub
            End Try

            smtp.EnableSsl = True
            ' Timeout is in milliseconds: 120000 ms is two minutes.
            smtp.Timeout = 120000
            Try
                smtp.Send(mail)
                ' The confirmation lists only the addresses passed in, not those added from the
                ' configuration.
                MsgBox("Mensaje de correo enviado. Direcciones: " & sListCorreos, MsgBoxStyle.Information, "Atención")

            Catch ex As Exception
                MsgBox(" Error enviando correo a " & sListCorreos & ". ERROR: " & ex.ToString)
            Finally
                smtp.Dispose()
            End Try
        Catch ex As Exception
            MsgBox(" Error enviando correo a " & sListCorreos & ". ERROR: " & ex.ToString)
        Finally
            ' Disposing the message also disposes its attachments, which releases the attached
            ' file.
            mail.Dispose()
        End Try
    End Sub
End Module

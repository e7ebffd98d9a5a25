Imports System.IO
Imports System.Net
Imports System.Text

''' <summary>
''' Envío por HTTP POST de los mensajes (EnviarMensajes, Mdl_Mensajes): manda sDatos
''' ("user=..&amp;pwd=..&amp;smsdata=..") como formulario a sUrl y devuelve el texto de la respuesta.
''' iEncoding 2 envía en la codificación por defecto; el resto en UTF-8. Los errores de red
''' se lanzan al que llama.
''' </summary>
Public Class HttpPostRequest

    Public Function HttpMethodGet(ByVal sUrl As String, ByVal sDatos As String, ByVal proxy As IWebProxy, _
                                  ByVal sUser As String, ByVal sPass As String, ByVal sParam As String, _
                                  ByVal iEncoding As Short) As String
        Dim Codificacion As Encoding
        If iEncoding = 2 Then
            Codificacion = Encoding.Default
        Else
            Codificacion = Encoding.UTF8
        End If
        Dim bDatos As Byte() = Codificacion.GetBytes(sDatos)

        Dim Peticion As HttpWebRequest = CType(WebRequest.Create(sUrl), HttpWebRequest)
        Peticion.Method = "POST"
        Peticion.ContentType = "application/x-www-form-urlencoded; charset=" & Codificacion.WebName
        Peticion.ContentLength = bDatos.Length
        If Not proxy Is Nothing Then Peticion.Proxy = proxy
        If sUser <> "" Then Peticion.Credentials = New NetworkCredential(sUser, sPass)

        Using Flujo As Stream = Peticion.GetRequestStream()
            Flujo.Write(bDatos, 0, bDatos.Length)
        End Using
        Using Respuesta As WebResponse = Peticion.GetResponse()
            Using Lector As New StreamReader(Respuesta.GetResponseStream(), Codificacion)
                HttpMethodGet = Lector.ReadToEnd()
            End Using
        End Using
    End Function

End Class

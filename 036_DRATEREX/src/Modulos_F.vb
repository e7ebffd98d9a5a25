Imports System
Imports System.IO
Imports System.Net
Imports System.String
Imports System.Windows.Forms
Imports System.Data.Odbc
Module Modulos_F


    Public Sub listarFTP(ByVal dir As String, ByVal user As String, ByVal pass As String)
        'usar NameSpace System.IO y System.Net
        Dim reqFTP As FtpWebRequest
        reqFTP = WebRequest.Create(dir)
        Dim usu As New System.Net.NetworkCredential(user, pass)
        reqFTP.Credentials = usu
        reqFTP.Method = System.Net.WebRequestMethods.Ftp.ListDirectoryDetails
        reqFTP.Method = System.Net.WebRequestMethods.Ftp.ListDirectoryDetails

        ' GetResponse contacts the server. There is no Catch here, so connection or login errors
        ' reach the caller.
        Dim strD As New System.IO.StreamReader(reqFTP.GetResponse.GetResponseStream) 'usar NameSpace System.IO
        Dim listDir As String = strD.ReadToEnd 'resultado con listado
        strD.Close() 'cerrar la conexión

    End Sub

    ''' <summary>
    ''' Fills ListView1 with one row per line of the detailed FTP listing.
    ''' </summary>
    Public Sub listarFTP2(ByVal ListView1 As System.Windows.Forms.ListView, ByVal dir As String, ByVal user As String, ByVal pass As String)
        Dim item As New ListViewItem
        Try
            Dim ftp As FtpWebRequest
            'defino la conexión y el objetivo
            ftp = DirectCast(WebRequest.Create(dir), FtpWebRequest)
            'Seteo las credenciales para poder acceder
            Dim usu As New System.Net.NetworkCredential(user, pass)
            ftp.Credentials = usu
            'Preparo el tipo de conexión que quiero 

            ftp.KeepAlive = False
            'Con el tipo de lectura que quiero
            ftp.Method = System.Net.WebRequestMethods.Ftp.ListDirectoryDetails

            Dim response As FtpWebResponse = DirectCast(ftp.GetResponse(), System.Net.FtpWebResponse)
            'Obtengo y Leo la respuesta.

            Dim responseReader = New StreamReader(response.GetResponseStream())
            'Obtengo el listado (texto plano).
            Dim cadena As String
            ' The list is cleared only after the server has answered, so a failed connection keeps
            ' the previous contents.
            ListView1.Items.Clear()


            'Escribo el listado por pantalla.
            Do While (responseReader.Peek <> -1)
                cadena = responseReader.ReadLine
                Dim power() As String = cadena.Split(New Char() {" "c})
                ' The name is the last space-separated token. For "drwxr-xr-x 2 ftp ftp 4096
                ' graficos" it is "graficos". A name containing spaces keeps only its last word.
                Dim Nombre As String = power(power.GetUpperBound(0))
                item = ListView1.Items.Add(Nombre, "")
                ' Replace removes every occurrence of the name. If the same text also appears as
                ' owner or group, it disappears from the details too.
                item.SubItems.Add(Microsoft.VisualBasic.Strings.Replace(cadena, Nombre, ""))

                'Se recorre el vector
                For i As Int16 = 0 To power.Length - 1

                Next


            Loop
            'Cierro el lector.
            response.Close()
        Catch ex As Exception
            ' Errors are shown to the user, and rows added before the failure stay in the list.
            MsgBox(ex.Message)
        End Try


    End Sub

End Module

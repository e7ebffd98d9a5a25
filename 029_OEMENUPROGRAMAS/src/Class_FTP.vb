Imports System.IO
Imports System.Net

''' <summary>
''' Cliente FTP de la suite (subir un fichero, listar un directorio remoto) sobre FtpWebRequest.
''' Lo llaman frmFTP (029, Class_FTP), FrmOMO (024, Class_Ftp) y frmFTP (036, clases_FTP).
''' El servidor es el que indique el llamador: "host[:puerto][/dir]" o "ftp://host[:puerto][/dir]".
''' </summary>
Public Class Class_FTP

    ''' <summary>
    ''' Sube sFichero como sDestino en sHostDir. Devuelve 0 si ha ido bien; si no, 1 y el error
    ''' en sMensaje.
    ''' </summary>
    Public Function subirFichero(ByVal sFichero As String, ByVal sHostDir As String, ByVal sUsuario As String, ByVal sPassword As String,
                                 ByVal sDestino As String, ByVal bPasivo As Boolean, ByRef sMensaje As String) As Integer
        Dim reqFTP As FtpWebRequest
        Dim sURL As String

        sMensaje = ""
        sURL = DameURL(sHostDir) & "/" & Replace(sDestino, "\", "/").TrimStart("/"c)
        Try
            reqFTP = DirectCast(WebRequest.Create(New Uri(sURL)), FtpWebRequest)
            reqFTP.Credentials = New NetworkCredential(sUsuario, sPassword)
            reqFTP.Method = WebRequestMethods.Ftp.UploadFile
            reqFTP.UseBinary = True
            reqFTP.UsePassive = bPasivo
            reqFTP.KeepAlive = False

            Using fs As New FileStream(sFichero, FileMode.Open, FileAccess.Read), st As Stream = reqFTP.GetRequestStream()
                fs.CopyTo(st)
            End Using
            Using resp As FtpWebResponse = DirectCast(reqFTP.GetResponse(), FtpWebResponse)
                sMensaje = resp.StatusDescription
            End Using
            Return 0
        Catch ex As Exception
            sMensaje = sURL & ": " & ex.Message
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Lista sDir (ListDirectoryDetails). En caso de error sResultado = "ERROR" y la lista va vacía.
    ''' </summary>
    Public Function listarDirectorio(ByVal sDir As String, ByVal sUsuario As String, ByVal sPassword As String, ByVal bPasivo As Boolean, ByRef sResultado As String) As FtpDirectory
        Dim lista As New FtpDirectory
        Dim sLinea As String

        sResultado = ""
        Try
            Dim reqFTP As FtpWebRequest = DirectCast(WebRequest.Create(New Uri(DameURL(sDir) & "/")), FtpWebRequest)
            reqFTP.Credentials = New NetworkCredential(sUsuario, sPassword)
            reqFTP.Method = WebRequestMethods.Ftp.ListDirectoryDetails
            reqFTP.UsePassive = bPasivo
            reqFTP.KeepAlive = False
            Using resp As FtpWebResponse = DirectCast(reqFTP.GetResponse(), FtpWebResponse), sr As New StreamReader(resp.GetResponseStream())
                sLinea = sr.ReadLine()
                Do While sLinea IsNot Nothing
                    Dim fi As FtpFileInfo = FtpFileInfo.DesdeLinea(sLinea, sDir)
                    If fi IsNot Nothing Then lista.Add(fi)
                    sLinea = sr.ReadLine()
                Loop
            End Using
        Catch ex As Exception
            sResultado = "ERROR"
        End Try
        Return lista
    End Function

    Private Function DameURL(ByVal sHostDir As String) As String
        Dim sURL As String = Replace(Trim(sHostDir), "\", "/").TrimEnd("/"c)
        If InStr(LCase(sURL), "ftp://") <> 1 Then sURL = "ftp://" & sURL
        Return sURL
    End Function
End Class

Public Class FtpDirectory
    Inherits List(Of FtpFileInfo)
End Class

''' <summary>
''' Una entrada de un listado FTP, formato Unix ("drwxr-xr-x 2 u g 4096 Jan 01 12:00 nombre") o
''' Windows ("01-31-24  10:15AM  &lt;DIR&gt;  nombre").
''' </summary>
Public Class FtpFileInfo
    Public Enum DirectoryEntryTypes
        File
        Directory
    End Enum

    Public FileName As String
    Public FileType As DirectoryEntryTypes
    Public Size As Long
    Public FileDateTime As String
    Public Permission As String
    Public Path As String

    Private Shared ReadOnly reUnix As New Text.RegularExpressions.Regex("^([dl-][rwxsStT-]{9})\s+\d+\s+\S+\s+\S+\s+(\d+)\s+(\w{3}\s+\d{1,2}\s+[\d:]{4,5})\s(.+)$")
    Private Shared ReadOnly reWin As New Text.RegularExpressions.Regex("^(\d{2}-\d{2}-\d{2,4}\s+\d{1,2}:\d{2}[AP]M)\s+(<DIR>|\d+)\s+(.+)$")

    Friend Shared Function DesdeLinea(ByVal sLinea As String, ByVal sPath As String) As FtpFileInfo
        Dim fi As New FtpFileInfo
        Dim m = reUnix.Match(sLinea)
        fi.Path = sPath
        If m.Success Then
            fi.Permission = m.Groups(1).Value
            fi.FileType = If(sLinea.StartsWith("d"), DirectoryEntryTypes.Directory, DirectoryEntryTypes.File)
            fi.Size = CLng(m.Groups(2).Value)
            fi.FileDateTime = m.Groups(3).Value
            fi.FileName = m.Groups(4).Value
            Return fi
        End If
        m = reWin.Match(sLinea)
        If m.Success Then
            fi.Permission = ""
            fi.FileDateTime = m.Groups(1).Value
            fi.FileType = If(m.Groups(2).Value = "<DIR>", DirectoryEntryTypes.Directory, DirectoryEntryTypes.File)
            If fi.FileType = DirectoryEntryTypes.File Then fi.Size = CLng(m.Groups(2).Value)
            fi.FileName = m.Groups(3).Value
            Return fi
        End If
        Return Nothing
    End Function
End Class

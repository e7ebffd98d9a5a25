' Hashes the UTF-8 bytes of a value with SHA-256 or SHA-512 and returns the digest as uppercase
' hexadecimal.
Imports System.IO
Imports ADODB
Imports System.Security.Cryptography
Imports System.Text

Public Class SHA


    Public Shared Function GenerateSHA256String(ByVal inputString As Object) As String
        ' Because inputString is typed Object, the GetBytes overload is chosen at run time.
        Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(inputString)
        Dim hash As Byte() = System.Security.Cryptography.SHA256.Create().ComputeHash(bytes)
        Dim sb = New System.Text.StringBuilder()

        For i As Integer = 0 To hash.Length - 1
            ' X2 pads each byte to two uppercase hex digits, so byte 10 becomes 0A and the 32-byte
            ' SHA-256 digest gives 64 characters.
            sb.Append(hash(i).ToString("X2"))
        Next
        Return sb.ToString()
    End Function
    Public Shared Function GenerateSHA512String(ByVal inputString As Object) As String
        Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(inputString)
        Dim hash As Byte() = System.Security.Cryptography.SHA512.Create().ComputeHash(bytes)
        Dim sb = New System.Text.StringBuilder()

        For i As Integer = 0 To hash.Length - 1
            ' The 64-byte SHA-512 digest gives 128 characters.
            sb.Append(hash(i).ToString("X2"))
        Next
        Return sb.ToString()
    End Function
End Class

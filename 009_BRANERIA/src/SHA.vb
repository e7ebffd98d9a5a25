' Hashes the UTF-8 bytes of a string with SHA-256 or SHA-512 and returns the digest as uppercase
' hexadecimal, so results are 64 and 128 characters long.
Imports System
Imports System.Security.Cryptography
Imports System.Text

Public Class SHA
    Public Shared Function GenerateSHA256String(ByVal inputString) As String
        Dim hasher As SHA256 = SHA256Managed.Create()
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(inputString)
        Dim hash As Byte() = hasher.ComputeHash(bytes)
        Dim hexBuilder As New StringBuilder()
        Dim Numbers As Int32
        For Numbers = 0 To hash.Length - 1

            ' X2 writes each byte as two uppercase digits, padding with zero: byte 10 becomes 0A,
            ' which keeps every byte at exactly two characters.
            hexBuilder.Append(hash(Numbers).ToString("X2"))
        Next
        Return hexBuilder.ToString()

    End Function
    Public Shared Function GenerateSHA512String(ByVal inputString) As String
        Dim hasher As SHA512 = SHA512.Create()
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(inputString)
        Dim hash As Byte() = hasher.ComputeHash(bytes)
        Dim hexBuilder As New StringBuilder()
        Dim Numbers As Int32
        For Numbers = 0 To hash.Length - 1

            hexBuilder.Append(hash(Numbers).ToString("X2"))
        Next
        Return hexBuilder.ToString()

    End Function

End Class

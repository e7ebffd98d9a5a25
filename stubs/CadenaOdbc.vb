' Part of the stand-ins for COM ADO and DAO (stubs/ADODB, stubs/DAO): turns the connection strings the
' code builds into ODBC strings for MariaDB. A DRIVER=... string goes to ODBC as it is; an Access
' database (Jet/ACE OLEDB provider, the Access ODBC driver, or an .mdb path) is the MariaDB database
' named after the .mdb file on this machine; a SQL Server provider is refused as an unreachable
' server would be.
Imports System.Runtime.InteropServices

Friend Module CadenaOdbc

    Private Const ODBC_ACCESS As String = "DRIVER={MariaDB Unicode};SERVER=localhost;DATABASE=#;UID=drasara;PWD=drasara;OPTION=3"

    ''' <summary>Error as COM ADO raises it (E_FAIL).</summary>
    Public Function Fallo(ByVal sMensaje As String, Optional ByVal ex As Exception = Nothing) As COMException
        If ex IsNot Nothing AndAlso TypeOf ex Is COMException Then Return DirectCast(ex, COMException)
        If ex IsNot Nothing Then sMensaje = sMensaje & ": " & ex.Message
        Return New COMException(sMensaje, &H80004005)
    End Function

    ''' <summary>The MariaDB database that stands for the Access file sRuta: its name, lower-case, without extension.</summary>
    Public Function NombreMdb(ByVal sRuta As String) As String
        Dim sNombre As String = sRuta.Trim().Replace("/", "\")
        sNombre = sNombre.Substring(sNombre.LastIndexOf("\"c) + 1)
        If sNombre.Contains(".") Then sNombre = sNombre.Substring(0, sNombre.LastIndexOf("."c))
        Return sNombre.ToLowerInvariant()
    End Function

    ''' <summary>ODBC string of the MariaDB database that stands for the Access file sRuta ("": the server alone).</summary>
    Public Function CadenaMdb(ByVal sRuta As String) As String
        Return ODBC_ACCESS.Replace("#", NombreMdb(sRuta))
    End Function

    Public Function Traducir(ByVal sCadena As String) As String
        Dim valores As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each sParte As String In sCadena.Split(";"c)
            Dim i As Integer = sParte.IndexOf("="c)
            If i > 0 Then valores(sParte.Substring(0, i).Trim()) = sParte.Substring(i + 1).Trim()
        Next
        Dim sProveedor As String = If(valores.ContainsKey("Provider"), valores("Provider").ToUpperInvariant(), "")
        Dim sDriver As String = If(valores.ContainsKey("Driver"), valores("Driver").ToUpperInvariant(), "")
        If sProveedor.StartsWith("MICROSOFT.JET") OrElse sProveedor.StartsWith("MICROSOFT.ACE") Then
            Return CadenaMdb(valores("Data Source"))
        ElseIf sDriver.Contains("ACCESS DRIVER") Then
            Return CadenaMdb(valores("Dbq"))
        ElseIf sProveedor.StartsWith("SQLOLEDB") OrElse sProveedor.StartsWith("SQLNCLI") Then
            Dim sServidor As String = If(valores.ContainsKey("Data Source"), valores("Data Source"), "")
            Throw Fallo("[DBNETLIB][ConnectionOpen (Connect()).]SQL Server does not exist or access denied (" & sServidor & ")")
        End If
        Return sCadena
    End Function

End Module

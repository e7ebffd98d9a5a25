Imports System.Data.Odbc

' The rest of the generator's globals: 004's Variables_Globales.Configuracion.vb (linked) holds Datos_DLL, Datos_Param,
' streamWriter and Maquina; these are what the generators of this library add.
Partial Module Variables_Globales
    ''' <summary>The caller's ADODB connection (32-bit entry only); 004's TTV/PTV modules read through it.</summary>
    Public bdMySQL As ADODB.Connection
    Public sql As String
    ''' <summary>The connection every generator of this library reads and writes through.</summary>
    Public odbcMysql As OdbcConnection
    ''' <summary>Every KEY=value pair of sParam (keys in upper case).</summary>
    Public Parametros As New Dictionary(Of String, String)
    Public FicheroLog As String
    Public Const DIRECTORIO_LOG As String = "\Drasara\log\"
End Module

' Declares the shared ADO database connections and a reusable SQL string.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Module Variables_Globales
	Public bdMySQL As ADODB.Connection
	'Cadena de conexión
	Public bdADO As ADOconnection
    Public sql As String
End Module

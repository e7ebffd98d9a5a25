Imports System.Data.Odbc

Partial Module Variables_Globales
    ''' <summary>Conexión ODBC de la cola de envíos remotos (Mdl_Envios de 009), abierta por Generar_Xml.</summary>
    Public odbcMysql As OdbcConnection
End Module

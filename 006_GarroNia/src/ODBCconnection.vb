' Builds an ODBC connection string from drive, directory, database name, connection type, access
' mode and process bitness, then opens that connection and keeps it in the odbcConn field.
Imports System.Data.Odbc
Public Class ODBCconnection

    Private odbcConn As System.Data.Odbc.OdbcConnection 'Conexión a la bbdd

    Public Function OpenDatabaseOdbc(sUnidadDisco As String, _
                                 sDirectorioBD As String, _
                                 ByVal sNombreBD As String, _
                                 ByVal iTipoConexion As Short, _
                                 ByVal sTipoAcceso As String, _
                                 ByVal bIs64BitProcess As Boolean, _
                                 ByRef sUser As String) As System.Data.Odbc.OdbcConnection
        Dim strOdbcConn As String 'String con los datos de conexión a la bbdd

        strOdbcConn = Sacar_String_ConexionOdbc(sUnidadDisco, sDirectorioBD, sNombreBD, iTipoConexion, sTipoAcceso, bIs64BitProcess, sUser)

        odbcConn = New System.Data.Odbc.OdbcConnection(strOdbcConn)

        ' A failed Open returns Nothing instead of throwing, so callers must test for Nothing;
        ' odbcConn still holds the connection that did not open.
        Try
            odbcConn.Open()
            Return odbcConn
        Catch ex As Exception
            Return Nothing
        End Try

    End Function


End Class

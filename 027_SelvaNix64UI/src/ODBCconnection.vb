' Builds an ODBC connection string from the drive, directory, database name, connection type,
' access type, process bitness and user, then opens and returns that connection.
Imports System.Data.Odbc
Imports System.Data.OleDb

Public Class ODBCconnection

    ''' <summary>
    ''' Each call to OpenDatabaseOdbc replaces this field with the new connection.
    ''' </summary>
    Dim odbcConn As System.Data.Odbc.OdbcConnection
    Public Function OpenDatabaseOdbc(sUnidadDisco As String, sDirectorioBD As String, sNombreBD As String, _
                                     iTipoConexion As Short, sTipoAcceso As String, bIs64BitProcess As Boolean, _
                                     ByRef sUser As String) As System.Data.Odbc.OdbcConnection

        Dim sStringConexion As String

        sStringConexion = Sacar_String_ConexionOdbc(sUnidadDisco, sDirectorioBD, sNombreBD, iTipoConexion, _
                                                    sTipoAcceso, bIs64BitProcess, sUser)

        odbcConn = New System.Data.Odbc.OdbcConnection(sStringConexion)

        ' Callers receive the connection already open.
        odbcConn.Open()

        Try
            Return odbcConn
        Catch ex As Exception

            Return Nothing

        End Try

    End Function


End Class

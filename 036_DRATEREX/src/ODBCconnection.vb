' Gets an ODBC connection string from a helper module, then opens a connection from it and returns
' it. The open connection is also kept in a private field.
Imports System.Data.Odbc

Public Class ODBCconnection

    Private odbcConn As System.Data.Odbc.OdbcConnection

    Public Function OpenDatabaseOdbc(sUnidadDisco As String, ByVal sDirectorioBD As String, sNombreBD As String, ByVal iTipoConexion As Int16, _
                                        ByVal sTipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As System.Data.Odbc.OdbcConnection

        Dim sConnection As String = Modulos_Connection_String_odbc.Sacar_String_ConexionOdbc(sUnidadDisco, sDirectorioBD, sNombreBD, iTipoConexion, sTipoAcceso, bIs64BitProcess, sUser)

        odbcConn = New System.Data.Odbc.OdbcConnection(sConnection)
        ' Open runs outside the Try, so an error while opening reaches the caller as an exception.
        odbcConn.Open()
        Try

            Return odbcConn

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

End Class

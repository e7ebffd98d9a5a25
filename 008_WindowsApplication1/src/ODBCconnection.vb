' Builds an ODBC connection string through Modulos_Connection_String_odbc from the caller's
' location, type and user settings, then opens and returns that connection.
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Data.OleDb

Public Class ODBCconnection
    ''' <summary>
    ''' Holds the connection from the most recent call, and each call replaces it.
    ''' </summary>
    Dim odbcConn As System.Data.Odbc.OdbcConnection

    Function OpenDatabaseOdbc(ByVal sUnidadDisco As String, ByVal sDirectorioBD As String, ByVal sNombreBD As String, ByVal iTipoConexion As Short, ByVal sTipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As System.Data.Odbc.OdbcConnection
        Dim sConnect As String
        Dim sSousConn As String
        sSousConn = Modulos_Connection_String_odbc.Sacar_String_ConexionOdbc(sUnidadDisco, sDirectorioBD, sNombreBD, iTipoConexion, sTipoAcceso, bIs64BitProcess, sUser)
        sConnect = sSousConn

        odbcConn = New System.Data.Odbc.OdbcConnection(sConnect)
        ' Open runs before the Try, so any exception from opening reaches the caller instead of
        ' producing Nothing.
        odbcConn.Open()

        Try
            Return odbcConn
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

End Class

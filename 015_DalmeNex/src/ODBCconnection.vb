Imports System.Data.Odbc
Public Class ODBCconnection

    ''' <summary>
    ''' Holds the most recently opened connection; each call replaces it.
    ''' </summary>
    Private odbcConn As System.Data.Odbc.OdbcConnection

    Public Function OpenDatabaseOdbc(ByVal sUnidadDisco As String, ByVal sDirectorioBD As String, ByVal sNombreBD As String, ByVal iTipoConexion As Short, ByVal sTipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As System.Data.Odbc.OdbcConnection

        Dim strConexion As String

        ' sacamos la cadena de conexión a la base de datos

        strConexion = Sacar_String_ConexionOdbc(sUnidadDisco, sDirectorioBD, sNombreBD, iTipoConexion, sTipoAcceso, bIs64BitProcess, sUser)

        'Abrimos la conexión a la base de datos

        odbcConn = New System.Data.Odbc.OdbcConnection(strConexion)
        ' If opening fails, the exception reaches the caller from here, before the Try block is
        ' entered.
        odbcConn.Open()

        Try
            OpenDatabaseOdbc = odbcConn

        Catch ex As Exception
            OpenDatabaseOdbc = Nothing
        End Try

    End Function

End Class

''' <summary>
''' ODBCconnection de la forma de 6 argumentos (sin el usuario de salida), la que llaman las partes cuyo
''' Sacar_String_ConexionOdbc toma 6 argumentos (024). Las demás enlazan 023_CalleDex/src/ODBCconnection.vb.
''' La conexión abierta es del que llama, que la cierra.
''' </summary>
Public Class ODBCconnection

    Private odbcConn As System.Data.Odbc.OdbcConnection

    Public Function OpenDatabaseOdbc(ByVal sUnidadDisco As String, ByVal sDirectorioBD As String, ByVal sNombreBD As String, ByVal iTipoConexion As Short, ByVal sTipoAcceso As String, ByVal bIs64BitProcess As Boolean) As System.Data.Odbc.OdbcConnection

        Dim strConexion As String

        strConexion = Sacar_String_ConexionOdbc(sUnidadDisco, sDirectorioBD, sNombreBD, iTipoConexion, sTipoAcceso, bIs64BitProcess)

        ' Si no se puede abrir, la excepción llega al que llama.
        odbcConn = New System.Data.Odbc.OdbcConnection(strConexion)
        odbcConn.Open()

        Return odbcConn

    End Function

End Class

' Builds a connection string from drive, directory, database name, connection type and access
' mode, opens a new ADODB connection with it, and returns that open connection.
Imports ADODB

Public Class ADOconnection

    Dim bdTmp As ADODB.Connection

    Public Function OpenDatabase(ByVal sUnidadDisco As String, _
                                 ByVal sDirectorioBD As String, _
                                 ByVal sNombreBD As String, _
                                 ByVal iTipoConexion As Short, _
                                 ByVal sTipoAcceso As String) As ADODB.Connection

        Dim sConnection As String

        ' Each call replaces bdTmp with a fresh connection, so the returned object belongs to the
        ' caller.
        bdTmp = New ADODB.Connection

        'Saco el texto de la conexion
        sConnection = Sacar_String_Conexion(sUnidadDisco, sDirectorioBD, sNombreBD, iTipoConexion, sTipoAcceso)

        ' If Open throws, the exception reaches the caller and nothing is returned.
        bdTmp.Open(sConnection)

        OpenDatabase = bdTmp

    End Function

End Class

Imports System.Data.Odbc
Imports System.Data.SqlClient

Public Class ODBCconnection
    ''' <summary>
    ''' Each call replaces this with a new connection, and any earlier connection held here is not
    ''' closed by this class.
    ''' </summary>
    Private odbcConn As System.Data.Odbc.OdbcConnection
    ''' <summary>
    ''' Abre una conexión ODBC a una Base de Datos
    ''' </summary>
    ''' <param name="sUnidadDisco">Unidad donde está el directorio Raíz</param>
    ''' <param name="sDirectorioBD">Directorio raiz de los datos</param>
    ''' <param name="sNombreBD">Nombre de la Base de datos a la que abrir la conexión</param>
    ''' <param name="iTipoConexion">Tipo de conexión</param>
    ''' <param name="sTipoAcceso">Tipo de acceso a la BD</param>
    ''' <param name="bIs64BitProcess">variable para saber si el proceso se está ejecutando en Modo 64bits</param>
    ''' <param name="sUser">Usuario con acceso a la Base de Datos. Se actualizará para devolver el usuario de conexión</param>
    ''' <returns>Objeto Conexión ODBC abierta</returns>
    Public Function OpenDatabaseOdbc(ByVal sUnidadDisco As String, ByVal sDirectorioBD As String, ByVal sNombreBD As String, ByVal iTipoConexion As Short, ByVal sTipoAcceso As String, ByVal bIs64BitProcess As Boolean, ByRef sUser As String) As System.Data.Odbc.OdbcConnection

        Dim strConn As String

        ' sUser is passed on by reference, so any value the builder writes into it reaches the
        ' caller.
        strConn = Sacar_String_ConexionOdbc(sUnidadDisco, sDirectorioBD, sNombreBD, iTipoConexion, sTipoAcceso, bIs64BitProcess, sUser)

        odbcConn = New System.Data.Odbc.OdbcConnection(strConn)
        ' Open runs before the Try, so a failed open raises to the caller in every build.
        odbcConn.Open()

#If Not Debug Then
        Try
#End If

            Return odbcConn

#If Not Debug Then
        Catch ex As Exception
            Return Nothing
        End Try
#End If
    End Function

End Class

' Builds an ODBC connection string from the disk, directory, database name, connection type,
' access mode, process bitness and user, opens a connection with it and hands the open connection
' back to the caller.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Windows.Forms
Imports System.Data.Common

Public Class ODBCconnection
    ''' <summary>
    ''' Replaced on each call; holds the last connection opened.
    ''' </summary>
    Dim odbcConn As System.Data.Odbc.OdbcConnection
    Public Function OpenDatabaseOdbc(sUnidadDisco As String, sDirectorioBD As String, sNombreBD As String, iTipoConexion As Short, sTipoAcceso As String, bIs64BitProcess As Boolean, ByRef sUser As String) As System.Data.Odbc.OdbcConnection
        Dim StringConexion As String = Modulos_Connection_String_odbc.Sacar_String_ConexionOdbc(sUnidadDisco, sDirectorioBD, sNombreBD, iTipoConexion, sTipoAcceso, bIs64BitProcess, sUser)
        odbcConn = New System.Data.Odbc.OdbcConnection(StringConexion)
        odbcConn.Open()
        Try
            Return odbcConn
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
End Class

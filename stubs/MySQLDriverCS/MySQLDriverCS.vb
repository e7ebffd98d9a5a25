' Stand-in for the MySQLDriverCS driver (MySQLConnectionString, MySQLConnection, MySQLCommand,
' MySQLException): the connection goes to MariaDB through System.Data.Odbc with the host, database,
' user, password and port that the code gives.

Public Class MySQLConnectionString

    Private ReadOnly _cadena As String

    Public Sub New(ByVal server As String, ByVal database As String, ByVal login As String, ByVal pass As String, ByVal port As Integer)
        _cadena = "DRIVER={MariaDB Unicode};SERVER=" & server & ";DATABASE=" & database & ";UID=" & login & ";PWD=" & pass & ";PORT=" & port
    End Sub

    Public ReadOnly Property AsString As String
        Get
            Return _cadena
        End Get
    End Property

End Class

Public Class MySQLException
    Inherits Exception

    Public Sub New(ByVal message As String, ByVal inner As Exception)
        MyBase.New(message, inner)
    End Sub

End Class

Public Class MySQLConnection
    Implements IDisposable

    Friend ReadOnly Odbc As OdbcConnection

    Public Sub New(ByVal connectionString As String)
        Odbc = New OdbcConnection(connectionString)
    End Sub

    Public Sub Open()
        Try
            Odbc.Open()
        Catch ex As OdbcException
            Throw New MySQLException(ex.Message, ex)
        End Try
    End Sub

    Public Sub Close()
        Odbc.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Odbc.Dispose()
    End Sub

End Class

Public Class MySQLCommand
    Implements IDisposable

    Public Property Connection As MySQLConnection
    Public Property CommandText As String = ""
    Public Property CommandType As CommandType = CommandType.Text

    Public Function ExecuteReader() As IDataReader
        Dim cmd As OdbcCommand = Connection.Odbc.CreateCommand()
        cmd.CommandText = CommandText
        Try
            Return cmd.ExecuteReader()
        Catch ex As OdbcException
            Throw New MySQLException(ex.Message, ex)
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

End Class

' Holds one row as public auto-implemented properties without validation or derived values, and
' each String stays Nothing until a caller assigns it.
Imports System.Data.SqlClient


Public Class lista_datos_MR4
    Public Property pos As String
    Public Property driver As String
    Public Property piloto As String
    Public Property points As String
    Public Property equipo As String
    Public Property pais As String
    Public Property victories As String
    Public Property didx As String
    Public Property stn As String
    Public Property driver_first_name As String
    Public Property driver_last_name As String
    Public Property driver_code As String
    Public Property nat As String
    Public Property tid As String
    Public Property team As String
    Public Property team_carbike As String
    Public Property team_engine As String
    Public Property puntos_jornada As String
    Public Property puesto_jornada As String
    ''' <summary>
    ''' puntos_parciales has no initializer, so it stays Nothing until a caller assigns a List, and
    ''' calling Add on it before that throws a NullReferenceException.
    ''' </summary>
    Public Property puntos_parciales As List(Of String)
    Public Property escuderia As String
End Class

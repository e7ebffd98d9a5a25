' Holds one row as eight String auto-properties with no logic, and each stays Nothing until a
' caller assigns it.
Imports System.Data.SqlClient


Public Class lista_datos_MR5
    Public Property pos As String
    Public Property equipo As String
    Public Property points As String
    Public Property victories As String
    Public Property tid As String
    Public Property team As String
    Public Property team_carbike As String
    Public Property team_engine As String
End Class

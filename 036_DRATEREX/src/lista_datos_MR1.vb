' Holds the values of one row as public auto-implemented properties with no logic of their own, so
' every field is set and read directly by the calling code.
Imports System.Data.SqlClient


Public Class lista_datos_MR1
    Public Property pos As String
    Public Property driver As String
    Public Property piloto As String
    Public Property equipo As String
    Public Property completo As String
    Public Property time As String
    Public Property points As String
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
    Public Property laps As String
    Public Property laps_gap As String
    Public Property pitstops As String
    Public Property status As String
    ''' <summary>
    ''' The three points_ fields are Short, so they default to 0 and range from -32768 to 32767,
    ''' while points and the other fields are Strings that default to Nothing; nothing in this class
    ''' keeps them consistent with each other.
    ''' </summary>
    Public Property points_race As Short
    Public Property points_penalty As Short
    Public Property points_bonus As Short
    Public Property gpno As String
    Public Property pais As String
    Public Property escuderia As String
End Class

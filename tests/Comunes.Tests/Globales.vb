''' <summary>The globals that a part linking the shared pieces declares.</summary>
Public Module Globales
    Public iModoTrabajo As Short
    Public bdMySQL As ADODB.Connection
    Public User_MySQL As String
    Public Nom_Usuario As String
    Public Pwd_Usuario As String
    Public Nid_Usuario As String
    Public Nivel_Usuario As Short
End Module

''' <summary>
''' Plain container of auto-properties for one idEquipo within one idPartido. Posesion is a String,
''' while every count is a Short, so no count can exceed 32767. There is no constructor or logic, so
''' unset counts read as 0 and unset strings as Nothing.
''' </summary>
Public Class lista_datos_F9_Eq_Graf
    Public Property Posesion As String
    Public Property iNroPar As Short
    Public Property iNroGoles As Short
    Public Property iNroRem As Short
    Public Property iNroRemPor As Short
    Public Property iNroRemPost As Short
    Public Property iNroRemBlo As Short
    Public Property iNroCentA As Short
    Public Property iNroFalR As Short
    Public Property iNroFalC As Short
    Public Property iNroFJ As Short
    Public Property iNroPases As Short
    Public Property iNroPasesOK As Short
    Public Property iNroRG As Short
    Public Property iNroRGOK As Short
    Public Property iNroBP As Short
    Public Property iNroBR As Short
    Public Property iNroRemOff As Short

    Public Property idEquipo As Integer
    Public Property nbEquipo As String
    Public Property idPartido As Integer

End Class

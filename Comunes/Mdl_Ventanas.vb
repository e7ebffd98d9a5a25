''' <summary>
''' FindWindow of user32, as FrmTransmisor asks whether the transmitter's window (GSTransmisorFTP) is open:
''' 005's form of it, shared by every part that starts a FrmTransmisor (003, 005, 009, 014).
''' </summary>
Module Mdl_Ventanas
    ''' <summary>
    ''' FindWindowA returns 0 when no window matches the class and title.
    ''' </summary>
    Private Declare Function FindWindowA Lib "user32" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer

    ''' <summary>
    ''' FindWindowA of user32; where user32 doesn't hold it (Mono on Linux) no such window exists: 0.
    ''' </summary>
    Public Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
        Try
            Return FindWindowA(lpClassName, lpWindowName)
        Catch ex As DllNotFoundException
            Return 0
        Catch ex As EntryPointNotFoundException
            Return 0
        End Try
    End Function
End Module

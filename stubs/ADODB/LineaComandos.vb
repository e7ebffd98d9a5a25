' Part of the stand-in for COM ADO (ADODB). A file that imports ADODB sees the class ADODB.Command
' before Visual Basic's own Command() function (Microsoft.VisualBasic.Interaction), which then no
' longer compiles as an expression. This module, in the global namespace, which VB searches before
' any Imports, gives Command() back: it hands on to Interaction.Command(). Where a type is expected
' (New Command, As Command) the function is not a candidate and ADODB.Command is found as before.
Public Module ADODBLineaComandos

    Public Function Command() As String
        Return Microsoft.VisualBasic.Interaction.Command()
    End Function

End Module

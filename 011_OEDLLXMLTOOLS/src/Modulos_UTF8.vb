' Escapes &, < and > as XML entities, & first so new entities stay intact, and swaps double quotes
' for single quotes.
Option Strict Off
Option Explicit On

Module Modulos_UTF8

    Public Function ANSI_To_UTF8(ByVal sAnsi As String) As String
        Dim sAux As String

        sAux = Replace(sAnsi, "&", "&amp;")
        sAux = Replace(sAux, "<", "&lt;")
        sAux = Replace(sAux, ">", "&gt;")
        sAux = Replace(sAux, """", "'")
        ANSI_To_UTF8 = sAux
    End Function

End Module

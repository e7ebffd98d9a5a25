Option Strict Off
Option Explicit On


Module Modulos_UTF8
    ''' <summary>
    ''' Only escapes text for XML attributes; no encoding conversion happens.
    ''' </summary>
    Function ANSI_To_UTF8(ByVal sAnsi As String) As String
        Dim S As String

        ' & is replaced first; otherwise "<" would end as "&amp;lt;".
        S = Replace(sAnsi, "&", "&amp;")
        S = Replace(S, "<", "&lt;")
        S = Replace(S, ">", "&gt;")
        ' A double quote becomes a single quote so it cannot end a "-delimited attribute.
        S = Replace(S, """", "'")

        ANSI_To_UTF8 = S

    End Function

End Module

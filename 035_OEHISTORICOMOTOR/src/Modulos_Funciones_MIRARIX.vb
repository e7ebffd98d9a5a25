Module Modulos_Funciones_MIRARIX

    ''' <summary>
    ''' Valor de la clave nbParam en un texto "clave"="valor"##"clave"="valor" (Noticia de Noticias, indice2
    ''' de los combos de pilotos). Las comillas se quitan y la clave no distingue mayúsculas; sin ella, "".
    ''' </summary>
    Public Function GetCampoResultado(ByVal sParametrosRecord As String, ByVal nbParam As String) As String
        Dim sCampo As String, iPos As Integer

        GetCampoResultado = ""
        For Each sCampo In Split(sParametrosRecord, "##")
            iPos = InStr(sCampo, "=")
            If iPos > 0 AndAlso UCase(Replace(Trim(Mid(sCampo, 1, iPos - 1)), """", "")) = UCase(nbParam) Then
                Return Replace(Trim(Mid(sCampo, iPos + 1)), """", "")
            End If
        Next
    End Function

End Module

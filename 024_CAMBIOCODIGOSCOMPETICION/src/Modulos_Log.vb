Module Modulos_Log

    ''' <summary>
    ''' Añade "hora texto" al log del programa, FicheroLogGeneral (lo fija el arranque, uno por día).
    ''' Un fallo al escribir se ignora: el log nunca corta al que llama.
    ''' </summary>
    Public Sub WriteLog(ByVal Texto As String)
        Dim iFich As Integer

        Try
            iFich = FreeFile()
            FileOpen(iFich, FicheroLogGeneral, OpenMode.Append)
            PrintLine(iFich, Trim(TimeOfDay) & " " & Texto)
            FileClose(iFich)
        Catch ex As Exception
        End Try
    End Sub

End Module

Option Strict Off
Option Explicit On

Module Mdl_Generales

    ''' <summary>
    ''' Escribe en el log de tiempos (streamWriterLog, abierto en frmNoticias) una línea con la hora y el texto.
    ''' Sin log abierto no escribe nada.
    ''' </summary>
    Public Sub Grabar_Log_Tiempo(ByVal sTexto As String)
        If streamWriterLog Is Nothing Then Exit Sub
        Try
            streamWriterLog.WriteLine(Format(Now, "HH:mm:ss") & " " & sTexto)
        Catch ex As Exception
        End Try
    End Sub

End Module

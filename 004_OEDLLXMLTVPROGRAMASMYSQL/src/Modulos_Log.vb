Option Strict Off
Option Explicit On

Module Modulos_Log

    ''' <summary>
    ''' Anota Texto en \Drasara\log\OE_DLL_XML_TV_PROGRAMAS_MYSQL.log de la unidad del servidor (lo llama
    ''' la cola de envíos remotos de Mdl_Envios). Un error al escribir no llega al llamador.
    ''' </summary>
    Public Sub WriteLog(ByVal Texto As String)
        Try
            Crear_Directorios(Unidad_Servidor, "\Drasara\log\")
            System.IO.File.AppendAllText(Unidad_Servidor & "\Drasara\log\OE_DLL_XML_TV_PROGRAMAS_MYSQL.log",
                                         Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & Texto & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub

End Module

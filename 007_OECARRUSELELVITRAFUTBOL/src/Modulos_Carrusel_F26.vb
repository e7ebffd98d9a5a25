''' <summary>
''' Creates the local folder tree used for carousel feeds, under Unidad_Carrusel_Feeds. Each routine
''' tests a path with Dir and vbDirectory and calls MkDir only when the test returns an empty
''' string, so folders that already exist are kept.
''' </summary>
Module Modulos_Carrusel_F26

    ''' <summary>
    ''' The first three path parts are joined with no separator, so they must supply their own
    ''' backslashes. MkDir creates only the last level, so the folder named by sDir must already
    ''' exist.
    ''' </summary>
    Public Sub Crear_SubDirectorios_F26_Local(sDir As String, sCompe As String)
        If Dir(variables_globales.Unidad_Carrusel_Feeds & variables_globales.DIR_CRR_FEED & sDir & "\" & sCompe, vbDirectory) = "" Then
            MkDir(variables_globales.Unidad_Carrusel_Feeds & variables_globales.DIR_CRR_FEED & sDir & "\" & sCompe)
        End If

    End Sub
    Public Sub Crear_Directorios_Carrusel_Local()
        Dim NewArray
        NewArray = New String() {"Carrusel", _
                         "Carrusel\" & variables_globales.sFeed_XmlOrigen, _
                         "Carrusel\" & variables_globales.sFeed_XmlOrigen & "\Procesados", _
                         "Carrusel\" & variables_globales.sFeed_XmlOrigen & "\NoProcesados", _
                         "Carrusel\" & variables_globales.sFeed_XmlOrigen & "\Descartados", _
                         "Carrusel\" & variables_globales.sFeed_XmlOrigen & "\Erroneos", _
                         "Carrusel\" & variables_globales.sFeed_XmlOrigen & "\idElvitraDesconocido", _
                         "Carrusel\" & variables_globales.sFeed_XmlOrigen & "\Desconocido"}

        ' Parents are listed before their children because MkDir creates one level at a time.
        ' Drasara itself must already exist.
        For i = 0 To UBound(NewArray)
            If Dir(Unidad_Carrusel_Feeds & "\Drasara\" + NewArray(i), vbDirectory) = "" Then
                MkDir(Unidad_Carrusel_Feeds & "\Drasara\" + NewArray(i))
            End If
        Next

    End Sub
End Module

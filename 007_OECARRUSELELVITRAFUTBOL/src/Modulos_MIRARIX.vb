''' <summary>
''' Funciones MIRARIX del carrusel que frmCarrusel y frmChequear llaman (Imports Modulos_MIRARIX): fechas
''' yyyyMMdd, transmisor arrancado y limpieza de los ficheros ya tratados.
''' </summary>
Module Modulos_MIRARIX

    'Días que se guardan los F26 ya tratados (Procesados, Descartados, Erroneos)
    Public Const DIAS_FICHEROS_CARRUSEL As Integer = 20

    ''' <summary>Suma (o resta, con iDias negativo) días a una fecha yyyyMMdd y la devuelve en el mismo formato.</summary>
    Public Function Sumar_Restar_a_la_Fecha(ByVal sFecha As String, ByVal iDias As Integer) As String
        Return Date.ParseExact(Trim(sFecha), "yyyyMMdd", Globalization.CultureInfo.InvariantCulture).AddDays(iDias).ToString("yyyyMMdd")
    End Function

    ''' <summary>
    ''' El transmisor elegido recoge los XML de su carpeta Online (Unidad_OnLine &amp; DirectorioOnline): está
    ''' arrancado si esa carpeta está a mano. Con "REMOTO" los ficheros van a la cola de envíos. Con bAviso
    ''' se avisa al usuario cuando no lo está.
    ''' </summary>
    Public Function Comprobar_Transmisor_Arrancado(ByVal bAviso As Boolean) As Boolean
        Dim bArrancado As Boolean

        If UCase(Trim(DirectorioOnline)) = "REMOTO" Then Return True
        bArrancado = Trim(DirectorioOnline) <> "" AndAlso My.Computer.FileSystem.DirectoryExists(Unidad_OnLine & DirectorioOnline)

        If bArrancado = False And bAviso Then
            MsgBox("EL TRANSMISOR " & Maquina_Transmisor & " NO ESTÁ ARRANCADO" & vbCr & vbCr & Unidad_OnLine & DirectorioOnline, MsgBoxStyle.Exclamation, "")
        End If
        Return bArrancado
    End Function

    ''' <summary>Borra los F26 de Procesados, Descartados y Erroneos con más de DIAS_FICHEROS_CARRUSEL días.</summary>
    Public Sub EliminarArchivosAntiguosCarrusel()
        Dim sDir As String
        Dim dLimite As Date = Now.AddDays(-DIAS_FICHEROS_CARRUSEL)

        For Each sSubDir As String In New String() {"Procesados", "Descartados", "Erroneos"}
            sDir = Unidad_Carrusel_Feeds & DIR_CRR_FEED & sSubDir
            If My.Computer.FileSystem.DirectoryExists(sDir) Then
                For Each sFic As String In My.Computer.FileSystem.GetFiles(sDir, FileIO.SearchOption.SearchAllSubDirectories)
                    Try
                        If IO.File.GetLastWriteTime(sFic) < dLimite Then IO.File.Delete(sFic)
                    Catch ex As Exception
                        Grabar_Log_Errores("EliminarArchivosAntiguosCarrusel: " & sFic & ". " & ex.Message)
                    End Try
                Next
            End If
        Next
    End Sub

End Module

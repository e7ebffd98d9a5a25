' Scans the online input folder, moves each file found into the Transmitir folder under DiscoBase,
' and reads its header from the XML and its name parts from the file name. It then maps the file
' to a slot in the module-wide service table arrServicios and flags the matching client rows of
' arrTransmisiones (client by service) as pending. The per-file record strArchivoEncontrado is
' shared by every step, so the order is reset, move, parse, look up the service, then queue or
' move back. BorrarAntiguos separately purges old files. The Reset and Inicializar helpers fill
' slots with the -1 and empty values that the lookup treats as free.
Option Strict Off
Option Explicit On
Imports System.Xml

Module Mdl_Trs1

    Public Sub BuscarArchivosGS()
        Dim FicheroEncontrado As String
        Dim PosDeBarra As Int16
        Dim resultado As Boolean
        Dim idServicio As Integer

        Dim FullPathAux As String

        ' GetFiles returns a collection built before the loop starts, so moving files inside the
        ' loop does not change what is enumerated, and subfolders are searched too.
        For Each foundFile As String In My.Computer.FileSystem.GetFiles _
            (DirectorioOnLineGs, Microsoft.VisualBasic.FileIO.SearchOption.SearchAllSubDirectories, "*.*")

            ' Clears the previous file's fields, because ObtenerDatosGeneralesArchivo swallows
            ' errors and could otherwise leave stale values in place.
            Call ResetArchivoEncontrado()

            ' InStrRev returns 0 when there is no backslash, which the If treats as False; for
            ' "C:\in\sub\POB_1.xml" the name becomes "POB_1.xml".
            PosDeBarra = InStrRev(foundFile, "\")
            If PosDeBarra Then
                FicheroEncontrado = Mid(foundFile, PosDeBarra + 1)
            Else
                FicheroEncontrado = foundFile
            End If
            strArchivoEncontrado.Archivo = foundFile
            ' Keeps the original location because MoverArchivoDirReparto overwrites Archivo with
            ' the destination path, and MoverAOnlineDeNuevo needs the old one.
            FullPathAux = foundFile
            ' The service name is the bare file name, so files with the same name in different
            ' subfolders map to the same service and land on the same destination path.
            strArchivoEncontrado.nbServicio = FicheroEncontrado


            'Movemos el archivo encontrado al directorio de reparto
            resultado = MoverArchivoDirReparto()
            ' If the move fails, the file is left where it was and nothing else is done with it in
            ' this pass.
            If resultado Then
                'Si el nombre del servicio es correcto, entonces 
                'cargamos lo datos generales del archivo.
                Call ObtenerDatosArchivoGS()
                'Buscamos a ver si existe el servicio.
                'idServicio con valores >-1 => indice en las tablas de transmisión
                'idservicio con valores <-1 => Hemos encontrado clientes en la BD relacionados con el servicio y como el servicio es nuevo 
                'hemos tenido problemas de espacio en las arrays y no hemos podido hacer más del indice.

                idServicio = GetIndiceServicio()
                ' -100 means the service table could not take the service, so the file is put back
                ' in the online folder; any other negative value is logged as having no clients.
                If idServicio > -1 Then
                    Call AnadirAColasTransmision(idServicio, strArchivoEncontrado.Archivo)
                ElseIf idServicio = -100 Then
                    Call MoverAOnlineDeNuevo(FullPathAux)
                Else
                    Call WriteLog(FicheroLog, "No hay clientes para el archivo: " & (FicheroEncontrado), eTipoMensajeLog.Informativo)
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Deletes every file under szDir whose last write time is more than 15 minutes before now, and
    ''' logs the deleted paths as one alert.
    ''' </summary>
    Public Sub BorrarAntiguos(szDir As String)
        Dim FechaAlta As Date
        Dim FechaActual As Date

        Dim Minutos As Integer

        If My.Computer.FileSystem.DirectoryExists(szDir) Then

            Dim strCadena As String = ""
            For Each foundFile As String In My.Computer.FileSystem.GetFiles _
               (szDir, Microsoft.VisualBasic.FileIO.SearchOption.SearchAllSubDirectories, "*.*")

                ' Read for each file, so a long scan compares each file against the current time.
                FechaActual = My.Computer.Clock.LocalTime()


                FechaAlta = My.Computer.FileSystem.GetFileInfo(foundFile).LastWriteTime
                Minutos = DateDiff(DateInterval.Minute, FechaAlta, FechaActual)


                ' Example: a file last written at 10:00 and checked at 10:20 gives 20, which is
                ' over 15, so it is deleted.
                If Minutos > 15 Then
                    'Borramos el archivo
                    Try
                        My.Computer.FileSystem.DeleteFile(foundFile)
                        strCadena = strCadena & vbTab & foundFile & "," & vbCrLf
                    Catch ex As Exception

                    End Try
                End If
            Next
            ' Logs only when at least one file was deleted.
            If strCadena <> "" Then
                Call WriteLog(FicheroLog, "Se han eliminado los siguientes archivos por ser antiguos:" & vbCrLf & strCadena, eTipoMensajeLog.Alerta)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills strArchivoEncontrado from the XML header first, then overrides or adds fields taken
    ''' from the underscore-separated parts of the file name.
    ''' </summary>
    Public Sub ObtenerDatosArchivoGS()

        Dim Parte1 As String
        Dim Array() As String

        Call ObtenerDatosGeneralesArchivo(strArchivoEncontrado.Archivo)

        ' Only the text before the first dot is split. Example: "DCF_12_3_45-2.xml" gives
        ' "DCF_12_3_45-2", which splits into DCF, 12, 3 and 45-2 (UBound 3), so idCompe becomes 12
        ' and idTabla becomes GetIdtabla("45-2"), which is 45.
        Dim PosDeEnlace As Int16 = InStr(strArchivoEncontrado.nbServicio, ".")
        If PosDeEnlace Then
            Parte1 = Mid(strArchivoEncontrado.nbServicio, 1, PosDeEnlace - 1)
        Else
            Parte1 = strArchivoEncontrado.nbServicio
        End If
        Array = Split(Parte1, "_")
        strArchivoEncontrado.SiglasServicio = Array(0)
        strArchivoEncontrado.SiglasServicioEnHeader = Array(0)

        ' PO3 and PO2 both use POP as the header prefix, while SiglasServicio keeps the raw
        ' prefix.
        If Array(0) = "PO3" Then
            strArchivoEncontrado.SiglasServicioEnHeader = "POP"
        End If

        If Array(0) = "PO2" Then
            strArchivoEncontrado.SiglasServicioEnHeader = "POP"
        End If

        ' With one to three parts (UBound 0 to 2), nothing from the name is used and the values
        ' from the XML header stand.
        Select Case UBound(Array)
            Case 0
            Case 1
            Case 2
            Case 3
                ' Overrides the idCompe already read from the XML header.
                strArchivoEncontrado.idCompe = Array(1)
                Select Case Array(0)
                    Case "DCF", "OCF", "DCO"
                        strArchivoEncontrado.idTabla = GetIdtabla(Array(3))
                    Case Else
                End Select
            ' Five parts: POB clears location and visibility to 0; other prefixes take part 3 as
            ' idTabla as it stands, without the dash trimming that GetIdtabla does.
            Case 4 'Categorias o tablas
                If Array(0) = "POB" Then
                    strArchivoEncontrado.idLoc = 0 ' Sin LOC
                    strArchivoEncontrado.idVis = 0 ' Sin VIS
                Else
                    strArchivoEncontrado.idTabla = (Array(3))
                    strArchivoEncontrado.idLoc = Array(4)
                End If
            ' Six parts: only location and visibility come from the name; idTabla keeps its
            ' earlier value.
            Case 5
                strArchivoEncontrado.idLoc = Array(4)
                strArchivoEncontrado.idVis = Array(5)
        End Select

    End Sub


    ''' <summary>
    ''' Returns the service's slot in arrServicios (0 or more), -1 when the service is not usable,
    ''' or -100 when the service could not be placed. New services are added to a free slot, or the
    ''' table grows by 10.
    ''' </summary>
    Public Function GetIndiceServicio() As Integer
        Dim Indice As Integer = -1
        Dim Contador As Int16
        Dim IndiceLibre As Int16 = -1
        Dim resultado As Integer

        'Lo buscamos en el array de servicios
        For Contador = 0 To NumeroMaximoServicios - 1
            If UCase(arrServicios(Contador).nbServicio) = UCase(strArchivoEncontrado.nbServicio) Then
                Indice = Contador
                'Así además miraremos si hay clientes que están sin realizar la gestión inicial del servicio,
                'por ejemplo, porque la BBDD está caída o porque no hay hueco en las tablas para el servicio
                Call BuscarClientesNoActivosParaServicio(Contador)
            End If
        Next

        If Indice = -1 Then
            ' The result is compared with vbFalse (0); vbTrue (-1) maps to -1, and 1 maps to -100.
            resultado = CheckIfExistenServicios()
            If resultado = vbFalse Then
                'No se ha encontrado el servicio, así que buscamos un estimadamente libre y 
                'copiamos los datos del servicio. 
                If (NumeroMaximoServicios > NumeroServiciosActivos) Then
                    'Vamos a buscar en la cola si hay huecos, y si crece el indice 
                    For Contador = 0 To NumeroMaximoServicios - 1
                        ' An empty nbServicio is the free-slot marker set by
                        ' ResetElementoArrayServicios.
                        If UCase(arrServicios(Contador).nbServicio) = UCase("") Then
                            Call CopiarDatosServicioArrayServicios(Contador)
                            IndiceLibre = Contador
                            Indice = Contador
                            NumeroServiciosActivos = NumeroServiciosActivos + 1
                            Exit For
                        End If
                    Next
                Else
                    'No hay huecos libres en la tabla, así que añadimos campos para nuevos servicios.
                    Try
                        ' Growth example with NumeroMaximoServicios = 20: the array becomes 0 to
                        ' 30, slots 20 to 29 are reset, the new service goes in slot 20, and the
                        ' maximum becomes 30.
                        ReDim Preserve arrServicios(0 To NumeroMaximoServicios + 10)
                        Call InicializarArrayServicios(NumeroMaximoServicios, NumeroMaximoServicios + 10 - 1)
                        Call CopiarDatosServicioArrayServicios(NumeroMaximoServicios)
                        IndiceLibre = NumeroMaximoServicios
                        Indice = NumeroMaximoServicios
                        NumeroMaximoServicios = NumeroMaximoServicios + 10
                        NumeroServiciosActivos = NumeroServiciosActivos + 1
                    Catch ex As Exception
                        ' If the resize fails, -100 sends the file back to the online folder.
                        Indice = -100
                    End Try
                End If
                ' IndiceLibre is the slot just filled, or -1 if the scan found no empty slot.
                Call BuscarClientesParaServicioNuevo(IndiceLibre)
            Else
                Select Case resultado
                    Case vbTrue
                        Indice = -1
                    Case 1
                        Indice = -100
                End Select
            End If
        End If


        GetIndiceServicio = Indice

    End Function

    ''' <summary>
    ''' Copies the parsed header into a service slot; Archivo is set to the same destination path
    ''' that MoverArchivoDirReparto uses, while ArchivoCopia and ClaveArchivo are not copied here.
    ''' </summary>
    Public Sub CopiarDatosServicioArrayServicios(ByVal indice As Int16)
        arrServicios(indice).Archivo = DiscoBase & "\" & "Drasara" & "\" & "Transmitir" & "\" & strArchivoEncontrado.nbServicio
        arrServicios(indice).idCompe = strArchivoEncontrado.idCompe
        arrServicios(indice).idCompeUnico = strArchivoEncontrado.idCompeUnico
        arrServicios(indice).idDep = strArchivoEncontrado.idDep
        arrServicios(indice).idLoc = strArchivoEncontrado.idLoc
        arrServicios(indice).idTabla = strArchivoEncontrado.idTabla
        arrServicios(indice).idTemp = strArchivoEncontrado.idTemp
        arrServicios(indice).idVis = strArchivoEncontrado.idVis
        arrServicios(indice).nbServicio = strArchivoEncontrado.nbServicio
        arrServicios(indice).SiglasServicio = strArchivoEncontrado.SiglasServicio
        arrServicios(indice).SiglasServicioEnHeader = strArchivoEncontrado.SiglasServicioEnHeader
        arrServicios(indice).FN = strArchivoEncontrado.FN
        arrServicios(indice).FG = strArchivoEncontrado.FG
        arrServicios(indice).ValdeMatchDay = strArchivoEncontrado.ValdeMatchDay
        arrServicios(indice).ValdeGameId = strArchivoEncontrado.ValdeGameId
    End Sub

    ''' <summary>
    ''' Sets -1 for the ids and empty strings for the text fields; the empty name is what lets
    ''' GetIndiceServicio reuse the slot.
    ''' </summary>
    Public Sub ResetElementoArrayServicios(ByVal indice As Int16)
        arrServicios(indice).Archivo = ""
        arrServicios(indice).ArchivoCopia = ""
        arrServicios(indice).idCompe = -1
        arrServicios(indice).idCompeUnico = -1
        arrServicios(indice).idDep = -1
        arrServicios(indice).idLoc = -1
        arrServicios(indice).idTabla = -1
        arrServicios(indice).idTemp = -1
        arrServicios(indice).idVis = -1
        arrServicios(indice).nbServicio = ""
        arrServicios(indice).SiglasServicio = ""
        arrServicios(indice).SiglasServicioEnHeader = ""
        arrServicios(indice).FN = ""
        arrServicios(indice).FG = ""
        arrServicios(indice).ValdeMatchDay = ""
        arrServicios(indice).ValdeGameId = ""
    End Sub

    ''' <summary>
    ''' Both bounds are inclusive.
    ''' </summary>
    Public Sub InicializarArrayServicios(ByVal indiceIni As Int16, ByVal indiceFin As Int16)
        Dim i As Int16

        For i = indiceIni To indiceFin
            Call ResetElementoArrayServicios(i)
        Next
    End Sub


    ''' <summary>
    ''' Clears a client slot to -1 and empty values, including the nested FTP and HTTP settings.
    ''' </summary>
    Public Sub ResetElementoArrayClientes(ByVal indice As Int16)
        arrClientes(indice).Cliente = ""
        arrClientes(indice).DirectorioTransmision = ""
        arrClientes(indice).Estado = -1
        arrClientes(indice).NivelTrace = -1
        arrClientes(indice).bEmailError = False
        arrClientes(indice).EmailErrorAdd = ""
        arrClientes(indice).FtpData.Directorio = ""
        arrClientes(indice).FtpData.FtpAdd = ""
        arrClientes(indice).FtpData.FtpPassive = -1
        arrClientes(indice).FtpData.TLS = -1
        arrClientes(indice).FtpData.Port = -1
        arrClientes(indice).FtpData.Pwd = ""
        arrClientes(indice).FtpData.User = ""
        arrClientes(indice).HttpData.Pwd = ""
        arrClientes(indice).HttpData.Url = ""
        arrClientes(indice).HttpData.User = ""
        arrClientes(indice).idCliente = -1
        arrClientes(indice).idTipoProtocolo = -1
    End Sub

    Public Sub InicializarArrayClientes(ByVal indiceIni As Int16, ByVal indiceFin As Int16)
        Dim i As Int16

        For i = indiceIni To indiceFin
            Call ResetElementoArrayClientes(i)
        Next
    End Sub


    ''' <summary>
    ''' Resets five fields of one client and service cell; bActualizado is not touched.
    ''' </summary>
    Public Sub ResetElementoArrayTrasmisiones(ByVal indice1 As Int16, ByVal indice2 As Int16)

        arrTransmisiones(indice1, indice2).idEstadoTrs = -1
        arrTransmisiones(indice1, indice2).idProducto = -1
        arrTransmisiones(indice1, indice2).idServicio = -1
        arrTransmisiones(indice1, indice2).nReintentos = -1
        arrTransmisiones(indice1, indice2).SegundosDesdeUltimoIntento = -1
    End Sub

    ''' <summary>
    ''' The first index range is clients and the second is services, matching how
    ''' AnadirAColasTransmision indexes the array; both ranges are inclusive.
    ''' </summary>
    Public Sub InicializarArrayTransmisiones(ByVal indiceIni1 As Int16, ByVal indiceFin1 As Int16, ByVal indiceIni2 As Int16, ByVal indiceFin2 As Int16)
        Dim i, j As Int16

        For i = indiceIni1 To indiceFin1
            For j = indiceIni2 To indiceFin2
                Call ResetElementoArrayTrasmisiones(i, j)
            Next
        Next
    End Sub


    ''' <summary>
    ''' Queues the file for every client subscribed to the service, but only after it has been
    ''' stored by CopiarArchivoADirTrasmision.
    ''' </summary>
    Public Sub AnadirAColasTransmision(ByVal indiceServicio As Integer, ByVal FicheroATransmitir As String)

        Dim i As Int16

        'Si hemos podido guardar el archivo en todos los directorios que corresponden
        'Activamos la variable que indica que se debe transmitir en la tabla de transmisiones
        If CopiarArchivoADirTrasmision(FicheroATransmitir, indiceServicio) Then
            For i = 0 To NumeroMaximoClientes - 1
                ' idServicio above 0 marks a client row as subscribed; reset rows hold -1 and are
                ' skipped.
                If arrTransmisiones(i, indiceServicio).idServicio > 0 Then
                    arrTransmisiones(i, indiceServicio).bActualizado = True
                    'Añadimos el servicio a la cola de trasmisión
                    If arrTransmisiones(i, indiceServicio).idEstadoTrs = 0 Then
                        arrTransmisiones(i, indiceServicio).idEstadoTrs = eEestadoArchivoTransmision.PendienteTransmitir
                    End If

                End If
            Next
        End If

    End Sub


    ''' <summary>
    ''' Stores the file in the database under a key built from the local time and idMaquina, and
    ''' records the key on the service slot. Returns False if either step throws.
    ''' </summary>
    Public Function CopiarArchivoADirTrasmision(ByVal FicheroATransmitir As String, ByVal indiceServicio As Integer) As Boolean

        Dim resultado As Boolean = True
        Dim PosDeBarra As Int16
        Dim ficheroEncontrado As String
        Dim FechaHora As String
        Dim FechaSinMiliS As String

        Dim ClaveArchivo As String


        PosDeBarra = InStrRev(FicheroATransmitir, "\")
        If PosDeBarra Then
            ficheroEncontrado = Mid(FicheroATransmitir, PosDeBarra + 1)
        Else
            ficheroEncontrado = FicheroATransmitir
        End If

        Try


            ' The key is yyyyMMdd plus HHmmssfff plus a three-digit idMaquina, 20 characters in
            ' all; idMaquina 7 ends the key in "007". Two files stored in the same millisecond on
            ' one machine get the same key.
            Dim Ahora As Date = My.Computer.Clock.LocalTime
            FechaSinMiliS = String.Format("{0:0000}", Ahora.Year)
            FechaSinMiliS = FechaSinMiliS & String.Format("{0:00}", Ahora.Month)
            FechaSinMiliS = FechaSinMiliS & String.Format("{0:00}", Ahora.Day)
            FechaHora = String.Format("{0:00}", Ahora.Hour)
            FechaHora = FechaHora & String.Format("{0:00}", Ahora.Minute)
            FechaHora = FechaHora & String.Format("{0:00}", Ahora.Second)
            FechaHora = FechaHora & String.Format("{0:000}", Ahora.Millisecond)

            ClaveArchivo = FechaSinMiliS & FechaHora & String.Format("{0:000}", idMaquina)

            'Guardamos el archivo que hay que transmitir en la base de datos
            Call GuardarArchivoATransmitir(ClaveArchivo, FicheroATransmitir)
            'Guardamos la clave donde lo hemos copiado para poder recuperarla cuando se transmita
            arrServicios(indiceServicio).ClaveArchivo = ClaveArchivo

        Catch ex As Exception
            ' A False result makes AnadirAColasTransmision leave every transmission row unchanged.
            resultado = False
            Call WriteLog(FicheroLog, "ERROR: No se puede guardar el archivo: " & FicheroATransmitir & " en la base de datos. ERROR: " & ex.ToString, eTipoMensajeLog.Informativo)
        End Try


        Return resultado

    End Function

    ''' <summary>
    ''' Overwrite is True, so an earlier file with the same name in the Transmitir folder is
    ''' replaced; Archivo is updated only after the move succeeds.
    ''' </summary>
    Public Function MoverArchivoDirReparto() As Boolean
        Dim resultado As Boolean = False
        Try
            My.Computer.FileSystem.MoveFile(strArchivoEncontrado.Archivo, DiscoBase & "\" & "Drasara" & "\" & "Transmitir" & "\" & strArchivoEncontrado.nbServicio, True)
            strArchivoEncontrado.Archivo = DiscoBase & "\" & "Drasara" & "\" & "Transmitir" & "\" & strArchivoEncontrado.nbServicio
            resultado = True
        Catch ex As Exception
        End Try

        Return resultado
    End Function

    ''' <summary>
    ''' Overwrite is False, so the move back fails if a file already exists at pathOrigen; that
    ''' failure is logged and reported by email.
    ''' </summary>
    Public Sub MoverAOnlineDeNuevo(ByVal pathOrigen As String)
        Try
            My.Computer.FileSystem.MoveFile(strArchivoEncontrado.Archivo, pathOrigen, False)
        Catch ex As Exception
            Call WriteLog(FicheroLog, "ERROR: No se puede copiar el archivo : " & strArchivoEncontrado.Archivo & " a " & pathOrigen & ". ERROR: " & ex.ToString, eTipoMensajeLog.Informativo)
            Call Enviarcorreo("", "alertas@transmision.example", "Error copiando archivo a directorio Online", "ERROR: No se puede copiar el archivo : " & strArchivoEncontrado.Archivo & " a " & pathOrigen & ". ERROR: " & ex.ToString)

        End Try
    End Sub
    ''' <summary>
    ''' Reads attributes of the first DG element under the document root. If the element or any
    ''' attribute is missing, the exception is swallowed and the remaining fields keep their reset
    ''' values.
    ''' </summary>
    Public Sub ObtenerDatosGeneralesArchivo(ByVal sXmlFile As String)

        Try
            Dim objNodeList As XmlNodeList
            Dim xmlMessage As New XmlDocument


            xmlMessage.Load(sXmlFile)
            objNodeList = xmlMessage.SelectNodes("*/DG")

            strArchivoEncontrado.idCompe = Trim(objNodeList.Item(0).SelectSingleNode("@ID").Value)
            strArchivoEncontrado.idDep = Trim(objNodeList.Item(0).SelectSingleNode("@DEP").Value)
            strArchivoEncontrado.idCompeUnico = Trim(objNodeList.Item(0).SelectSingleNode("@IDUNICO").Value)
            strArchivoEncontrado.idTemp = Trim(objNodeList.Item(0).SelectSingleNode("@TEMP").Value)
            strArchivoEncontrado.FN = Trim(objNodeList.Item(0).SelectSingleNode("@FN").Value)
            strArchivoEncontrado.FG = Trim(objNodeList.Item(0).SelectSingleNode("@FG").Value)

            ' FN starting with POB uses attribute JN and CSF uses JOR. Example: idCompe 12 and JN
            ' "05" give ValdeMatchDay "5" and ValdeGameId "125", because CInt drops the leading
            ' zero.
            If Mid(strArchivoEncontrado.FN, 1, 3) = "POB" Then
                strArchivoEncontrado.ValdeMatchDay = Trim(CInt(objNodeList.Item(0).Attributes("JN").Value))
                strArchivoEncontrado.ValdeGameId = Trim(strArchivoEncontrado.idCompe) & Trim(CInt(objNodeList.Item(0).Attributes("JN").Value))
            End If
            If Mid(strArchivoEncontrado.FN, 1, 3) = "CSF" Then
                strArchivoEncontrado.ValdeMatchDay = Trim(CInt(objNodeList.Item(0).Attributes("JOR").Value))
                strArchivoEncontrado.ValdeGameId = Trim(strArchivoEncontrado.idCompe) & Trim(CInt(objNodeList.Item(0).Attributes("JOR").Value))
            End If

            objNodeList = Nothing
            xmlMessage = Nothing
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Returns the text before the first dash, for example "45-2" gives "45"; without a dash the
    ''' whole string is returned.
    ''' </summary>
    Public Function GetIdtabla(ByVal sParte3_DCF As String) As String
        Dim PosDeGuion As Int16
        Dim IdTablaDCF As String

        PosDeGuion = InStr(sParte3_DCF, "-")
        If PosDeGuion Then
            IdTablaDCF = Mid(sParte3_DCF, 1, PosDeGuion - 1)
        Else
            IdTablaDCF = sParte3_DCF
        End If
        GetIdtabla = IdTablaDCF
    End Function

    ''' <summary>
    ''' Builds a parenthesised, comma-separated list of idCliente values for clients subscribed to
    ''' the service, for example "(3,8)"; returns an empty string when there are none.
    ''' </summary>
    Public Function GetClientesYaActivosConServicio(ByVal indiceServicio As Int16) As String
        Dim resultado As String
        Dim i As Int16
        Dim clientes As String

        resultado = ""
        clientes = ""

        For i = 0 To NumeroMaximoClientes
            If arrTransmisiones(i, indiceServicio).idServicio > 0 Then
                If clientes = "" Then
                    clientes = Trim(arrClientes(i).idCliente)
                Else
                    clientes = clientes & "," & Trim(arrClientes(i).idCliente)
                End If
            End If
        Next

        If clientes <> "" Then
            clientes = "(" & clientes & ")"
        End If

        resultado = clientes
        GetClientesYaActivosConServicio = resultado

    End Function


    ''' <summary>
    ''' Numeric fields are cleared to 0 here, unlike the -1 used for service slots.
    ''' </summary>
    Public Sub ResetArchivoEncontrado()
        strArchivoEncontrado.Archivo = ""
        strArchivoEncontrado.ArchivoCopia = ""
        strArchivoEncontrado.ClaveArchivo = ""
        strArchivoEncontrado.FG = ""
        strArchivoEncontrado.FN = ""
        strArchivoEncontrado.idCompe = 0
        strArchivoEncontrado.idCompeUnico = 0
        strArchivoEncontrado.idDep = 0
        strArchivoEncontrado.idLoc = 0
        strArchivoEncontrado.idTabla = 0
        strArchivoEncontrado.idTemp = 0
        strArchivoEncontrado.idVis = 0
        strArchivoEncontrado.nbServicio = ""
        strArchivoEncontrado.SiglasServicio = ""
        strArchivoEncontrado.SiglasServicioEnHeader = ""
        strArchivoEncontrado.ValdeMatchDay = ""
        strArchivoEncontrado.ValdeGameId = ""
    End Sub


End Module

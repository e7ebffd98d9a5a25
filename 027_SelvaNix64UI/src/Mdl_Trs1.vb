''' <summary>
''' Picks up files from the DirectorioOnLineGs folder and queues them for sending to clients, using
''' the module-level record strArchivoEncontrado as the shared state for the file being processed.
''' For each file BuscarArchivosGS resets that record, moves the file into Drasara\Transmitir under
''' DiscoBase, fills the record from the file's XML and its name, finds or creates a slot for the
''' service in arrServicios, and then marks the matching arrTransmisiones cells for sending. The
''' order matters because each step reads fields the previous one wrote, such as the moved path held
''' in Archivo. The reset helpers mark slots in arrServicios, arrClientes and arrTransmisiones as
''' empty with -1 or blank values, and BorrarAntiguos removes stale files from a folder.
''' </summary>
Module Mdl_Trs1

    Public Sub BuscarArchivosGS()
        Dim idx As Short
        Dim Fichero As String
        Dim idxServ As Integer
        Dim PathOrigen As String


        ' Only the top level of the folder is scanned, and each file is fully processed, including
        ' its move, before the next one is looked at.
        For Each FileName As String In My.Computer.FileSystem.GetFiles(DirectorioOnLineGs, FileIO.SearchOption.SearchTopLevelOnly, "*.*")

            ' strArchivoEncontrado is shared by every step below, so it must be cleared first or
            ' fields parsed from the previous file would carry over into this one.
            Call ResetArchivoEncontrado()

            ' Takes the name after the last separator, e.g. dir\sub\PO1_x.xml gives PO1_x.xml;
            ' nbServicio keeps the extension and is the key that GetIndiceServicio matches on.
            idx = InStrRev(FileName, IO.Path.DirectorySeparatorChar)
            If idx <> 0 Then
                Fichero = Mid(FileName, idx + 1)
            Else
                Fichero = FileName
            End If

            strArchivoEncontrado.Archivo = FileName
            ' The original path is kept apart because MoverArchivoDirReparto overwrites Archivo
            ' with the Transmitir path, and MoverAOnlineDeNuevo needs it to move the file back.
            PathOrigen = FileName

            strArchivoEncontrado.nbServicio = Fichero

            ' When the move fails the file stays in the online folder and nothing else is done
            ' with it here.
            If (MoverArchivoDirReparto()) Then

                Call ObtenerDatosArchivoGS()

                idxServ = GetIndiceServicio()

                ' GetIndiceServicio returns a slot index, -100 when the file must go back to the
                ' online folder, or -1 when there is nothing to send, in which case the file stays
                ' in Transmitir.
                If idxServ > -1 Then
                    Call AnadirAColasTransmision(idxServ, strArchivoEncontrado.Archivo)
                ElseIf idxServ = -100 Then
                    Call MoverAOnlineDeNuevo(PathOrigen)
                Else
                    Call WriteLog("No hay clientes para el archivo: " & Fichero, 0)
                End If

            End If
        Next
    End Sub

    Public Sub ResetArchivoEncontrado()
        With strArchivoEncontrado
            .Archivo = ""
            .ArchivoCopia = ""
            .ClaveArchivo = ""
            .FG = ""
            .FN = ""
            .idCompe = 0
            .idCompeUnico = 0
            .idDep = 0
            .idLoc = 0
            .idTabla = 0
            .idTemp = 0
            .idVis = 0
            .nbServicio = ""
            .SiglasServicio = ""
            .SiglasServicioEnHeader = ""
            .ValdeMatchDay = ""
            .ValdeGameId = ""
        End With
    End Sub

    ''' <summary>
    ''' Moves with overwrite on, replacing any file of the same name already waiting in Transmitir.
    ''' Archivo is updated only after the move succeeds, so on an exception the function returns
    ''' False and the record still holds the original path.
    ''' </summary>
    Public Function MoverArchivoDirReparto() As Boolean
        Dim bMover As Boolean = False
        Try
            My.Computer.FileSystem.MoveFile(strArchivoEncontrado.Archivo, DiscoBase & "\Drasara\Transmitir\" & strArchivoEncontrado.nbServicio, True)
            strArchivoEncontrado.Archivo = DiscoBase & "\Drasara\Transmitir\" & strArchivoEncontrado.nbServicio
            bMover = True
        Catch ex As Exception
        End Try

        Return bMover

    End Function

    ''' <summary>
    ''' Fills strArchivoEncontrado in two passes, first from the DG element of the XML and then from
    ''' the underscore-separated parts of the file name, so name-derived fields such as idCompe in
    ''' the four-part case replace the XML values. Archivo must already hold the moved path.
    ''' </summary>
    Public Sub ObtenerDatosArchivoGS()

        Dim ArrDatos, DatosAnalizar As String
        Dim idx As Short
        Dim arString() As String
        Dim iUbound As Integer

        Call ObtenerDatosGeneralesArchivo(strArchivoEncontrado.Archivo)

        ' Cuts at the first dot, so PO3_c1218_08.xml becomes PO3_c1218_08; anything after that dot
        ' is dropped along with the extension.
        idx = InStr(strArchivoEncontrado.nbServicio, ".")
        If idx <> 0 Then
            DatosAnalizar = Mid(strArchivoEncontrado.nbServicio, 1, idx - 1)
        Else
            DatosAnalizar = strArchivoEncontrado.nbServicio
        End If

        arString = Split(DatosAnalizar, "_")


        'ID Compete 
        strArchivoEncontrado.SiglasServicio = arString(0)
        ' The prefix before the first underscore names the service; PO3 and PO2 are both given POP
        ' as header initials, and other prefixes are used unchanged.
        strArchivoEncontrado.SiglasServicioEnHeader = arString(0)
        If arString(0) = "PO3" Then
            strArchivoEncontrado.SiglasServicioEnHeader = "POP"
        End If

        'Esto es para la transmision a Odds
        If arString(0) = "PO2" Then
            strArchivoEncontrado.SiglasServicioEnHeader = "POP"
        End If


        ' UBound is the number of parts minus one, so AAA_b_c_d gives 3; names with fewer than
        ' four parts or more than six match no filled case and set only the prefix fields.
        iUbound = UBound(arString)

        Select Case iUbound
            Case 2 'Compe + FN

            Case 3 'Compe + FN + Valores
                strArchivoEncontrado.idCompe = arString(1)

                Select Case arString(0)
                    Case "DCF", "OCF", "DCO"
                        'Ex: DCF_c1961-65087_20180430_02
                        strArchivoEncontrado.idTabla = GetIdtabla(arString(3))
                    Case "AGE"
                        '1_POB1468_20190901_01
                        strArchivoEncontrado.idTabla = Trim(arString(2))
                    Case Else

                End Select

            ' Five parts. POB sets idLoc and idVis to 0, AGE takes idTabla from the third part,
            ' and any other prefix takes idTabla and idLoc from the last two parts, so X_a_b_08_11
            ' gives idTabla 08 and idLoc 11.
            Case 4
                'Ex: AGE_c4410_gp22_20190626
                '.Ex: PO1_c1961_20180430_02
                Select Case arString(0)
                    Case "POB"

                        strArchivoEncontrado.idLoc = 0
                        strArchivoEncontrado.idVis = 0
                    Case "AGE"
                        '1_POB1468_20190901_01
                        strArchivoEncontrado.idTabla = Trim(arString(2))
                    Case Else
                        strArchivoEncontrado.idTabla = arString(3)
                        strArchivoEncontrado.idLoc = arString(4)
                End Select
            ' Six parts: idLoc and idVis come from the fifth and sixth parts, and idTabla is not
            ' set from the name.
            Case 5
                'Ex: PO3_c1218_20180305_08_11
                strArchivoEncontrado.idLoc = arString(4)

                strArchivoEncontrado.idVis = arString(5)

        End Select

    End Sub

    ''' <summary>
    ''' Matches nbServicio case-insensitively against every slot, without stopping at a match, so
    ''' each matching slot gets BuscarClientesNoActivosParaServicio and the last match is returned.
    ''' A new service is added only when CheckIfExistenServicios returns 0; a result of 1 gives
    ''' -100, and -1 or any other value gives -1.
    ''' </summary>
    Public Function GetIndiceServicio() As Integer
        Dim ibucle As Short
        Dim ibucleLoc As Short
        Dim iIndice As Integer
        Dim iNewIndice As Short

        Dim iHayNuevoClienteResult As Integer

        iIndice = -1
        iNewIndice = -1

        'COmprobamos si ya existe el servicio en el Array de servicios => nuevo o Ya activo
        For ibucle = 0 To NumeroMaximoServicios - 1

            If UCase(arrServicios(ibucle).nbServicio) = UCase(strArchivoEncontrado.nbServicio) Then
                iIndice = ibucle

                Call BuscarClientesNoActivosParaServicio(ibucle)

            End If
        Next

        'Si el servicio ya estaba antes activo se devuelve su indice
        If iIndice = -1 Then
            'Es un servicio nuevo que no estaba en el array
            '*** Hay que comprobarlo antes de anyadirlo al array

            iHayNuevoClienteResult = CheckIfExistenServicios()
            ' A free slot is one whose nbServicio is empty, as ResetElementoArrayServicios leaves
            ' it; the active count only decides whether to look for one or grow the array.
            If iHayNuevoClienteResult = 0 Then

                'Recorre todo el array de servicios para encotrar un slot libre
                If NumeroMaximoServicios > NumeroServiciosActivos Then
                    For ibucleLoc = 0 To NumeroMaximoServicios - 1

                        If UCase(arrServicios(ibucleLoc).nbServicio) = "" Then
                            Call CopiarDatosServicioArrayServicios(ibucleLoc)
                            iNewIndice = ibucleLoc
                            iIndice = ibucleLoc
                            NumeroServiciosActivos = NumeroServiciosActivos + 1
                            Exit For
                        End If
                    Next

                Else

                    'reDim Preserve aray cuando no hay hueco
                    Try
                        ' Grows by ten: with NumeroMaximoServicios at 20 the upper bound becomes
                        ' 30, slots 20 to 29 are reset, the new service goes into slot 20 and 20
                        ' is returned. NumeroMaximoServicios is raised only at the end because the
                        ' calls in between use its old value as the first new slot.
                        ReDim Preserve arrServicios(NumeroMaximoServicios + 10)

                        Call InicializarArrayServicios(NumeroMaximoServicios, NumeroMaximoServicios + 10 - 1)
                        Call CopiarDatosServicioArrayServicios(NumeroMaximoServicios)
                        ' ReDim Preserve can change only the last dimension, which here is the
                        ' service index, so every client row gains the new service columns, which
                        ' are then reset to -1.
                        ReDim Preserve arrTransmisiones(arrTransmisiones.GetUpperBound(0), NumeroMaximoServicios + 10)
                        Call InicializarArrayTransmisiones(0, NumeroMaximoClientes - 1, NumeroMaximoServicios, NumeroMaximoServicios + 10 - 1)
                        iNewIndice = NumeroMaximoServicios
                        iIndice = NumeroMaximoServicios

                        NumeroMaximoServicios = NumeroMaximoServicios + 10
                        NumeroServiciosActivos = NumeroServiciosActivos + 1

                    Catch ex As Exception
                        ' Any failure while growing returns -100, so the caller moves the file
                        ' back to the online folder.
                        iIndice = -100
                    End Try

                End If

                ' Runs after both the free-slot path and the growth path; iNewIndice stays -1 when
                ' growth failed.
                Call BuscarClientesParaServicioNuevo(iNewIndice)

            ElseIf iHayNuevoClienteResult = -1 Then
                '*** No hay servicios para tranmitir
                iIndice = -1
            ElseIf iHayNuevoClienteResult = 1 Then
                '*** Hay errores en la base de datos-> Se mueve el archivo de entreda del OnLine para que se generen de nuevo (puede haber sido movido por otro TMRS)


                iIndice = -100
            End If
        End If

        Return iIndice

    End Function

    ''' <summary>
    ''' Archivo is rebuilt as the Transmitir path, and ClaveArchivo and ArchivoCopia are not copied;
    ''' ClaveArchivo is filled later by CopiarArchivoADirTrasmision.
    ''' </summary>
    Public Sub CopiarDatosServicioArrayServicios(indice As Short)
        arrServicios(indice).Archivo = DiscoBase & "\Drasara\Transmitir\" & strArchivoEncontrado.nbServicio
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
    ''' Reads attributes of the first DG child of the root element. A missing DG or attribute throws
    ''' on .Value and the exception is swallowed, so fields assigned before the failure keep their
    ''' new values and the rest keep their reset values.
    ''' </summary>
    Public Sub ObtenerDatosGeneralesArchivo(sXmlFile As String)

        Dim node As Xml.XmlNode
        Dim document As Xml.XmlDocument
        Dim nodelist As Xml.XmlNodeList

        Try

            document = New Xml.XmlDocument()
            ' With no resolver, external DTDs or entities referenced by the file are not fetched
            ' while loading.
            document.XmlResolver = Nothing
            document.Load(sXmlFile)

            nodelist = document.SelectNodes("*/DG")


            strArchivoEncontrado.idCompe = Trim(nodelist.Item(0).SelectSingleNode("@ID").Value)
            strArchivoEncontrado.idDep = Trim(nodelist.Item(0).SelectSingleNode("@DEP").Value)
            strArchivoEncontrado.idCompeUnico = Trim(nodelist.Item(0).SelectSingleNode("@IDUNICO").Value)
            strArchivoEncontrado.idTemp = (Trim(nodelist.Item(0).SelectSingleNode("@TEMP").Value))

            strArchivoEncontrado.FN = Trim(nodelist.Item(0).SelectSingleNode("@FN").Value)
            strArchivoEncontrado.FG = Trim(nodelist.Item(0).SelectSingleNode("@FG").Value)

            ' For POB files the match day comes from attribute JN and the game id appends it to
            ' idCompe: idCompe 1961 and JN 07 give match day 7 and game id 19617, since CInt drops
            ' the leading zero.
            If Mid(strArchivoEncontrado.FN, 1, 3) = "POB" Then
                strArchivoEncontrado.ValdeMatchDay = Trim(CInt(nodelist.Item(0).Attributes("JN").Value))
                strArchivoEncontrado.ValdeGameId = Trim(CStr(strArchivoEncontrado.idCompe)) & Trim(CInt(nodelist.Item(0).Attributes("JN").Value))
            End If


            ' CSF files build the same two values from attribute JOR instead.
            If Mid(strArchivoEncontrado.FN, 1, 3) = "CSF" Then
                strArchivoEncontrado.ValdeMatchDay = Trim(CInt(nodelist.Item(0).Attributes("JOR").Value))
                strArchivoEncontrado.ValdeGameId = Trim(CStr(strArchivoEncontrado.idCompe)) & Trim(CInt(nodelist.Item(0).Attributes("JOR").Value))
            End If

            nodelist = Nothing

        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Returns the text before the first hyphen, or the whole string when there is none: 12-3 gives
    ''' 12 and 12 gives 12.
    ''' </summary>
    Function GetIdtabla(sParte3_DCF As String) As String
        Dim r As Short
        r = InStr(sParte3_DCF, "-")

        If r <> 0 Then
            GetIdtabla = Mid(sParte3_DCF, 1, r - 1)
        Else
            GetIdtabla = sParte3_DCF
        End If
    End Function

    ''' <summary>
    ''' Builds a parenthesised comma list of idCliente for clients whose cell for this service has
    ''' idServicio above 0, e.g. clients 3 and 7 give (3,7); with none it returns an empty string
    ''' rather than ().
    ''' </summary>
    Public Function GetClientesYaActivosConServicio(indiceServicio As Short) As String
        Dim idx As Short
        Dim sClientes As String = ""

        For idx = 0 To NumeroMaximoClientes

            If (arrTransmisiones(idx, indiceServicio).idServicio > 0) Then
                If sClientes = "" Then
                    sClientes = Trim(arrClientes(idx).idCliente)
                Else
                    sClientes = sClientes & "," & Trim(arrClientes(idx).idCliente)
                End If
            End If
        Next

        If sClientes <> "" Then sClientes = "(" & sClientes & ")"
        GetClientesYaActivosConServicio = sClientes
    End Function


    ''' <summary>
    ''' Moves without overwrite, so if a file of that name has reappeared in the online folder the
    ''' move fails, and the error is logged and passed to GuardarComoCorreo.
    ''' </summary>
    Public Sub MoverAOnlineDeNuevo(pathOrigen As String)
        Try
            My.Computer.FileSystem.MoveFile(strArchivoEncontrado.Archivo, pathOrigen, False)
        Catch ex As Exception
            Call WriteLog("ERROR: No se puede copiar el archivo : " & strArchivoEncontrado.Archivo & " a " & pathOrigen & ". ERROR: " & ex.ToString, 0)
            Call GuardarComoCorreo(odbcMysql, "Error copiando archivo a directorio Online", "ERROR: No se puede copiar el archivo : " & strArchivoEncontrado.Archivo & " a " & pathOrigen & ". ERROR: " & ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' The file is stored first, and cells change only if that succeeds. Each client cell for this
    ''' service with idServicio above 0 is flagged bActualizado, and a state of 0 becomes
    ''' ESTADO_TRS_A_ENVIAR, while any other state is kept.
    ''' </summary>
    Public Sub AnadirAColasTransmision(indiceServicio As Integer, FicheroATransmitir As String)

        If CopiarArchivoADirTrasmision(FicheroATransmitir, indiceServicio) Then

            Dim iDx As Short

            For iDx = 0 To NumeroMaximoClientes - 1

                If arrTransmisiones(iDx, indiceServicio).idServicio > 0 Then

                    'Poner el valor a True para que el proceso coja el servicio
                    arrTransmisiones(iDx, indiceServicio).bActualizado = True

                    'Poner el estado Pendiente de servicio
                    If arrTransmisiones(iDx, indiceServicio).idEstadoTrs = 0 Then
                        arrTransmisiones(iDx, indiceServicio).idEstadoTrs = ESTADO_TRS_A_ENVIAR
                    End If

                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Both bounds are inclusive, so 20 to 29 resets ten slots.
    ''' </summary>
    Public Sub InicializarArrayServicios(indiceIni As Short, indiceFin As Short)

        For indice = indiceIni To indiceFin
            Call ResetElementoArrayServicios(indice)
        Next

    End Sub

    ''' <summary>
    ''' An empty nbServicio is what GetIndiceServicio treats as a free slot; ids are set to -1 here,
    ''' whereas ResetArchivoEncontrado uses 0.
    ''' </summary>
    Public Sub ResetElementoArrayServicios(indice As Short)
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

    Public Sub InicializarArrayClientes(indiceIni As Short, indiceFin As Short)

        For indice = indiceIni To indiceFin
            Call ResetElementoArrayClientes(indice)
        Next

    End Sub

    ''' <summary>
    ''' Numeric settings become -1 and text becomes empty, with the port kept as the string -1.
    ''' </summary>
    Public Sub ResetElementoArrayClientes(indice As Short)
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
        arrClientes(indice).FtpData.Port = CStr(-1)
        arrClientes(indice).FtpData.Pwd = ""
        arrClientes(indice).FtpData.User = ""
        arrClientes(indice).FtpData.iKey = 0

        arrClientes(indice).HttpData.Pwd = ""
        arrClientes(indice).HttpData.Url = ""
        arrClientes(indice).HttpData.User = ""
        arrClientes(indice).idCliente = -1
        arrClientes(indice).idTipoProtocolo = -1
    End Sub


    ''' <summary>
    ''' Stores the file under a key built from the current GMT time and idMaquina: four-digit year,
    ''' two-digit month, day, hour, minute and second, three-digit milliseconds, then idMaquina
    ''' padded to three digits (7 becomes 007), 20 digits while idMaquina is below 1000. On failure
    ''' it logs and returns False, so AnadirAColasTransmision leaves the cells unchanged.
    ''' </summary>
    Public Function CopiarArchivoADirTrasmision(FicheroATransmitir As String, indiceServicio As Integer) As Boolean

        Dim bCopiadoOK As Boolean = True
        Dim idx As Short
        Dim strNbArchivo As String

        idx = InStrRev(FicheroATransmitir, "\")
        If idx <> 0 Then
            strNbArchivo = Mid(FicheroATransmitir, idx + 1)
        Else
            strNbArchivo = FicheroATransmitir
        End If

        Try
            Dim ahoraGmt As Date = My.Computer.Clock.GmtTime
            Dim src As String = String.Format("{0:0000}", ahoraGmt.Year) + String.Format("{0:00}", ahoraGmt.Month)
            ' Now the day.
            src += String.Format("{0:00}", ahoraGmt.Day)

            Dim clau As String = String.Format("{0:00}", ahoraGmt.Hour)
            clau += String.Format("{0:00}", ahoraGmt.Minute)
            clau += String.Format("{0:00}", ahoraGmt.Second)
            clau += String.Format("{0:000}", ahoraGmt.Millisecond)

            Dim ClaveArchivoGenerada As String = src & clau & String.Format("{0:000}", idMaquina)

            'Ya guardamos en la Bbdd y liberamos disco.
            Call GuardarArchivoATransmitir(ClaveArchivoGenerada, FicheroATransmitir)
            ' Records the key on the service slot, replacing the key of any earlier file for the
            ' same service.
            arrServicios(indiceServicio).ClaveArchivo = ClaveArchivoGenerada

        Catch ex As Exception
            Call WriteLog("CopiarArchivoADirTrasmision, ERROR: No se puede guardar el archivo: " & FicheroATransmitir & " en la base de datos. ERROR: " & ex.ToString, 0)
            bCopiadoOK = False
        End Try

        Return bCopiadoOK

    End Function

    ''' <summary>
    ''' Resets every cell in the inclusive range of rows and columns given; an index outside the
    ''' array stops the loops and is logged, leaving the remaining cells as they were.
    ''' </summary>
    Public Sub InicializarArrayTransmisiones(indiceIni1 As Short, indiceFin1 As Short, indiceIni2 As Short, indiceFin2 As Short)
        Try
            For indice1 = indiceIni1 To indiceFin1
                For indice2 = indiceIni2 To indiceFin2
                    Call ResetElementoArrayTrasmisiones(indice1, indice2)
                Next
            Next

        Catch ex As Exception
            Call WriteLog(ex.ToString, 0)
        End Try

    End Sub

    ''' <summary>
    ''' An idServicio of -1 marks the cell inactive for AnadirAColasTransmision and
    ''' GetClientesYaActivosConServicio, which act only on values above 0.
    ''' </summary>
    Public Sub ResetElementoArrayTrasmisiones(indice1 As Short, indice2 As Short)
        arrTransmisiones(indice1, indice2).idEstadoTrs = -1
        arrTransmisiones(indice1, indice2).idProducto = -1
        arrTransmisiones(indice1, indice2).idServicio = -1
        arrTransmisiones(indice1, indice2).nReintentos = -1
        arrTransmisiones(indice1, indice2).SegundosDesdeUltimoIntento = -1
    End Sub

    ''' <summary>
    ''' Deletes top-level files in szDir last written more than 15 minutes before the current local
    ''' time, e.g. a file written 20 minutes ago goes and one written 10 minutes ago stays. A file
    ''' that cannot be deleted is skipped and left off the list, the deleted names are logged in one
    ''' entry, and a missing folder does nothing.
    ''' </summary>
    Public Sub BorrarAntiguos(szDir As String)
        Dim d1, d2 As Date
        Dim sLog As String

        Try
            If My.Computer.FileSystem.DirectoryExists(szDir) Then

                sLog = ""
                For Each cFile As String In My.Computer.FileSystem.GetFiles(szDir, FileIO.SearchOption.SearchTopLevelOnly, "*.*")
                    d2 = My.Computer.Clock.LocalTime
                    d1 = My.Computer.FileSystem.GetFileInfo(cFile).LastWriteTime
                    If CInt(DateDiff(DateInterval.Minute, d1, d2)) > 15 Then
                        Try
                            My.Computer.FileSystem.DeleteFile(cFile)
                            sLog = sLog & vbTab & cFile & "," & vbCrLf
                        Catch ex As Exception
                        End Try
                    End If
                Next
                If (sLog <> "") Then
                    Call WriteLog("Se han eliminado los siguientes archivos por ser antiguos:" & vbCrLf & sLog, 1)
                End If
            End If
        Catch ex As Exception
            Call WriteLog(ex.ToString, 0)
        End Try

    End Sub

End Module

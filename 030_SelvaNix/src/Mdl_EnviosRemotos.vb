' Moves pending remote sends from the Envios_Resultados table into the in-memory transmission
' queues. BuscarArchivosRemotos first claims unclaimed rows for this transmitter by stamping them
' with the machine name. It then reads the claimed rows back in FechaEnvio order. For each row,
' GetArchivoAEnviar writes the stored file content to disk, the row's Servicio code is parsed into
' the shared strArchivoEncontrado record, and AnadirAColasTransmisionLosRemotos flags the client
' slots of the matching service. Queued rows are marked Finalizado = 100 with a timestamp, and
' database or file errors are logged and clear bConexionMySql.
Imports System.IO
Imports System.Net.Sockets
Imports ADODB

Module Mdl_EnviosRemotos
    ''' <summary>
    ''' Shared by GetArchivoAEnviar for the file it writes; its Finally block closes and clears
    ''' both, so they hold nothing between calls.
    ''' </summary>
    Dim stream As Stream
    Dim streamWriter As StreamWriter

    ''' <summary>
    ''' Client id that filters Envios_Resultados in both queries of BuscarArchivosRemotos.
    ''' </summary>
    Public ID_CLIENTE_TRANSMISOR As Integer = 1000

    ''' <summary>
    ''' Runs a claim-then-read pass. The UPDATE and the SELECT must use the same truncated machine
    ''' name, or the claimed rows are never read back. Failures on one row are caught inside the
    ''' loop, so a bad row only skips itself.
    ''' </summary>
    Public Sub BuscarArchivosRemotos()
        Dim nRegs As Integer
        Dim bdEnviosRemotos As Recordset
        Dim sSql, sTimeNow As String
        Dim sCodigoElvitra As String
        ' SQL PARA BUSCAR ENVIOS A LOS QUE NO SE LES ENCUENTRA EL ARCHIVO EN EL DISCO C:/DrasaRa/Transmitir
        ' PODRIA ABORTARSE LA SUBE DEL ARCHIVO

        sSql = "UPDATE Envios_Resultados SET HoraUltimoBien = ?"
        ' idCliente is an Integer, so concatenating it cannot break the SQL text; the machine name
        ' is passed as a parameter instead.
        sSql = sSql & " WHERE idCliente = " & Trim(CStr(ID_CLIENTE_TRANSMISOR))
        sSql = sSql & " AND Finalizado = 0"
        sSql = sSql & " AND HoraUltimoBien =''"  ' Todos los del sistema= 'a Null'
        Try
            Dim cmdActualizar As New ADODB.Command
            cmdActualizar.ActiveConnection = bdMySQL
            cmdActualizar.CommandText = sSql
            ' Mid keeps at most the first 20 characters so the value fits the 20-character
            ' parameter; the SELECT truncates the same way, so both match.
            cmdActualizar.Parameters.Append(cmdActualizar.CreateParameter("Maquina", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, 20, Mid(Maquina, 1, 20)))
            cmdActualizar.Execute(nRegs)
            ' When this call claims no new row, the whole pass ends here, even if rows claimed by
            ' this machine in an earlier call are still at Finalizado = 0.
            If nRegs = 0 Then Exit Sub
        Catch ex As Exception
            bConexionMySql = False
            WriteLog(FicheroLog, "BuscarArchivosRemotos, Error actualizando Base de datos. Err: " & ex.ToString, TIPO_TRACE_ERROR)
            Exit Sub
        End Try


        ' MARCAJE DE ID DE MAQUINA

        Dim dtAhora As Date = My.Computer.Clock.LocalTime
        ' Builds a fixed-width yyyyMMddTHHmmss stamp by zero-padding each part, so month 3 becomes
        ' "03" and hour 9 becomes "09", for 15 characters in all. It is taken once, so every row
        ' finished in this pass gets the same stamp.
        sTimeNow = String.Format("{0:0000}", dtAhora.Year) & String.Format("{0:00}", dtAhora.Month) & String.Format("{0:00}", dtAhora.Day) & "T" & String.Format("{0:00}", dtAhora.Hour) & String.Format("{0:00}", dtAhora.Minute) & String.Format("{0:00}", dtAhora.Second)

        sSql = "SELECT * FROM Envios_Resultados"
        sSql = sSql & " WHERE idCliente = " & Trim(CStr(ID_CLIENTE_TRANSMISOR))
        sSql = sSql & " AND Finalizado = 0"
        ' Matches the rows holding this machine's name: those just claimed plus any still claimed
        ' from earlier calls.
        sSql = sSql & " AND HoraUltimoBien = ?"
        sSql = sSql & " ORDER BY FechaEnvio"

        bdEnviosRemotos = New Recordset
        Try
            Dim cmdSeleccion As New ADODB.Command
            cmdSeleccion.ActiveConnection = bdMySQL
            cmdSeleccion.CommandText = sSql
            cmdSeleccion.Parameters.Append(cmdSeleccion.CreateParameter("Maquina", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, 20, Mid(Maquina, 1, 20)))
            ' A dynamic cursor with optimistic locking is needed because rows are edited and saved
            ' through Update while the loop walks them.
            bdEnviosRemotos.Open(cmdSeleccion, , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            Do While Not bdEnviosRemotos.EOF
                Try
                    ' Called before each row fills the shared strArchivoEncontrado record.
                    ResetArchivoEncontrado()

                    strArchivoEncontrado.ClaveArchivo = Trim(bdEnviosRemotos.Fields("TipoEnvio").Value)
                    ' The local file name is the trimmed HoraInicio and HoraUltimoMal columns
                    ' joined together, not a time value.
                    strArchivoEncontrado.nbServicio = Trim(bdEnviosRemotos.Fields("HoraInicio").Value) & Trim(bdEnviosRemotos.Fields("HoraUltimoMal").Value)

                    ' RECUPERACION DEL ARCHIVO
                    ' -----------------------------------------------------------------------

                    If GetArchivoAEnviar(strArchivoEncontrado.ClaveArchivo, DiscoBase & "\Drasara\Transmitir\" & strArchivoEncontrado.nbServicio) = True Then

                        ' Both paths name the file GetArchivoAEnviar has just written. When it
                        ' returns False, the row is neither queued nor updated, and it stays
                        ' claimed with Finalizado = 0.
                        strArchivoEncontrado.Archivo = DiscoBase & "\Drasara\Transmitir\" & strArchivoEncontrado.nbServicio
                        strArchivoEncontrado.ArchivoCopia = DiscoBase & "\Drasara\Transmitir\" & strArchivoEncontrado.nbServicio

                        ' ARCHIVO RECUPERADO OK: ANDAMOS CON ASIGNACION DE CLIENTES Y RESTO DE ARCHIVOS
                        ' ------------------------------------------------------------------------------------------------------

                        sCodigoElvitra = Trim(bdEnviosRemotos.Fields("Servicio").Value)

                        ' Each value is pulled from the row's Servicio code by key. The numeric
                        ' values go through CInt or CShort, which throw on non-numeric text and
                        ' send the row to the per-row Catch without updating it.
                        strArchivoEncontrado.SiglasServicio = GetCampoResultado(sCodigoElvitra, "SS")
                        strArchivoEncontrado.SiglasServicioEnHeader = GetCampoResultado(sCodigoElvitra, "SSH")
                        ' PO3 and PO2 are both collapsed to POP in the header siglas only;
                        ' SiglasServicio keeps the value read from SS.
                        If strArchivoEncontrado.SiglasServicioEnHeader = "PO3" Then strArchivoEncontrado.SiglasServicioEnHeader = "POP"
                        If strArchivoEncontrado.SiglasServicioEnHeader = "PO2" Then strArchivoEncontrado.SiglasServicioEnHeader = "POP"

                        strArchivoEncontrado.idCompe = CInt(Trim(GetCampoResultado(sCodigoElvitra, "idC")))
                        strArchivoEncontrado.idTemp = CInt(Trim(GetCampoResultado(sCodigoElvitra, "idS")))       ' Esta historia se cargo el idRad

                        strArchivoEncontrado.idCompeUnico = CInt(Trim(GetCampoResultado(sCodigoElvitra, "idU")))       ' Esta historia se cargo el idRad

                        strArchivoEncontrado.idDep = CShort(Trim(GetCampoResultado(sCodigoElvitra, "idD")))
                        strArchivoEncontrado.idLoc = CInt(Trim(GetCampoResultado(sCodigoElvitra, "idL")))
                        strArchivoEncontrado.idTabla = CInt(Trim(GetCampoResultado(sCodigoElvitra, "idT")))
                        strArchivoEncontrado.idVis = CInt(Trim(GetCampoResultado(sCodigoElvitra, "idV")))


                        strArchivoEncontrado.ValdeMatchDay = Trim(GetCampoResultado(sCodigoElvitra, "VD"))
                        strArchivoEncontrado.ValdeGameId = Trim(GetCampoResultado(sCodigoElvitra, "VG"))
                        strArchivoEncontrado.FG = Trim(GetCampoResultado(sCodigoElvitra, "FG"))
                        strArchivoEncontrado.FN = Trim(GetCampoResultado(sCodigoElvitra, "FN"))

                        ' BUSCAMOS EL SERVICIO ENTRE LOS YA CARGADOS ( 97% seguro que si)

                        Dim indiceServicio As Integer
                        ' The result picks one of three paths. An index of 0 or more queues the
                        ' row. -100 clears HoraUltimoBien, so a later claim can pick the row up
                        ' again. Any other negative value only logs, leaving the row claimed by
                        ' this machine.
                        indiceServicio = GetIndiceServicio()

                        If indiceServicio > -1 Then
                            AnadirAColasTransmisionLosRemotos(indiceServicio)

                            ' MARCAMOS EN LA TABLA QUE YA HEMOS PUESTO EL SERVICIO A TRANSMITIR
                            ' ESTO ES, EN LOS CAMPOS Finalizado = 100 y HoraUltimoBien = HORA_ARRANQUE con los segundos
                            ' MARCAJE DE ID DE MAQUINA
                            bdEnviosRemotos.Fields("Finalizado").Value = 100
                            ' The stamp replaces the machine name, so the row no longer matches
                            ' the SELECT on later passes.
                            bdEnviosRemotos.Fields("HoraUltimoBien").Value = sTimeNow
                        Else
                            ' Buscamos el servicio pero no lo hemos encontrado
                            If indiceServicio = -100 Then
                                ' No hay clientes....ns si comentar que hacer
                                bdEnviosRemotos.Fields("HoraUltimoBien").Value = ""
                            Else

                                ' ERROR PERO SEGUIMOS PROGRAMA
                                ' ------------------------------------------------------
                                WriteLog(FicheroLog, "No hay clientes para el archivo: " & strArchivoEncontrado.nbServicio, TIPO_TRACE_ERROR)
                            End If

                        End If
                        ' Saves whichever branch ran; in the logging-only branch nothing was
                        ' changed, so the row is saved as it was claimed.
                        bdEnviosRemotos.Update()

                    End If



                Catch ex As Exception
                    ' The flag is cleared, but the loop still reaches MoveNext, so the remaining
                    ' rows are processed.
                    bConexionMySql = False
                    WriteLog(FicheroLog, "BuscarArchivosRemotos, Err: " & ex.ToString, TIPO_TRACE_ERROR)
                End Try
                bdEnviosRemotos.MoveNext()

            Loop
            bdEnviosRemotos.Close()
            bdEnviosRemotos = Nothing


        Catch ex As Exception
            bConexionMySql = False
            WriteLog(FicheroLog, "BuscarArchivosRemotos, Err: " & ex.ToString, TIPO_TRACE_ERROR)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Looks up FicheroEnviado by id and writes its text to pathArchivo, replacing any file already
    ''' there. Returns True only when a row was found and the write finished; a missing row, a query
    ''' error or a write error all give False.
    ''' </summary>
    Public Function GetArchivoAEnviar(ByVal idFicheroEnviado As String, ByVal pathArchivo As String) As Boolean
        Dim sSql As String
        Dim bdDatos As Recordset
        Dim bEncontrado As Boolean
        Dim strFichero As String

        ' ARCHIVO POR DEFECTO PREPARADO POR SI ACASO.
        If idFicheroEnviado = "202004281654435833" Then
            ' One fixed id returns True at once: no query runs and no file is written, so the
            ' caller uses whatever is already at the path.
            Return True
        End If

        sSql = "SELECT FicheroEnviado FROM Envios_Ficheros WHERE idFicheroEnviado = ?"


        ' Busqueda del archivo el la bbdd de ficheros enviados
        ' ----------------------------------------------------------------------------
        bdDatos = New Recordset
        Try
            Dim cmdFichero As New ADODB.Command
            cmdFichero.ActiveConnection = bdMySQL
            cmdFichero.CommandText = sSql
            ' Math.Max keeps the declared parameter size at 1 or more, so an empty id still gives
            ' a valid varchar parameter.
            cmdFichero.Parameters.Append(cmdFichero.CreateParameter("idFicheroEnviado", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(idFicheroEnviado)), idFicheroEnviado))
            bdDatos.Open(cmdFichero)
            If Not bdDatos.EOF Then

                ' LECTURA DEL ARCHIVO DE LA BBDD
                ' ----------------------------------

                Try
                    stream = File.Create(pathArchivo)
                    ' The text is encoded with Encoding.Default, so the bytes on disk depend on
                    ' the platform's default encoding.
                    streamWriter = New StreamWriter(stream, System.Text.Encoding.Default)

                    'leer...
                    strFichero = CStr(bdDatos.Fields("FicheroEnviado").Value)
                    streamWriter.Write(strFichero)
                    streamWriter.Close()
                    streamWriter = Nothing
                    stream.Close()

                    bEncontrado = True
                Catch ex As Exception
                    WriteLog(FicheroLog, "GetArchivoAEnviar, error recuperando un archivo. Err: " & ex.ToString, TIPO_TRACE_ERROR)
                    bConexionMySql = False
                Finally
                    ' The Finally also runs after success. streamWriter is then already Nothing
                    ' and stream is closed a second time, so both fields are cleared for the next
                    ' call.
                    If streamWriter IsNot Nothing Then streamWriter.Close()
                    streamWriter = Nothing
                    If stream IsNot Nothing Then stream.Close()
                    stream = Nothing
                End Try

            End If

        Catch ex As Exception
            WriteLog(FicheroLog, "GetArchivoAEnviar, error recuperando un archivo. Err: " & ex.ToString, TIPO_TRACE_ERROR)
            bConexionMySql = False
        Finally
            ' The recordset is closed only when its state has the open bit set, because ADO raises
            ' an error when Close is called on a recordset that is not open.
            If (bdDatos.State And ObjectStateEnum.adStateOpen) <> 0 Then bdDatos.Close()
        End Try

        Return bEncontrado
    End Function
    ''' <summary>
    ''' Requeues the service at indiceServicio: the file key is copied into arrServicios, and each
    ''' client slot with idServicio &gt; 0 is flagged bActualizado. Slots in state 0 move to 1, from
    ''' SERVICIO_TRANSMITIDO to SERVICIO_PENDIENTE_TRANSMITIR. indiceServicio must be a valid index
    ''' of arrServicios and a valid second index of arrTransmisiones.
    ''' </summary>
    Public Sub AnadirAColasTransmisionLosRemotos(ByVal indiceServicio As Integer)
        Dim i As Short

        arrServicios(indiceServicio).ClaveArchivo = strArchivoEncontrado.ClaveArchivo

        For i = 0 To NumeroMaximoClientes - 1
            If arrTransmisiones(i, indiceServicio).idServicio > 0 Then
                arrTransmisiones(i, indiceServicio).bActualizado = True
                ' States other than 0 are kept, so a transmission that is already pending or
                ' delayed is not restarted.
                If arrTransmisiones(i, indiceServicio).idEstadoTrs = 0 Then arrTransmisiones(i, indiceServicio).idEstadoTrs = 1
            End If
        Next i

    End Sub

End Module

''' <summary>
''' Pulls result files queued in a MySQL table for the transmitter client and feeds them into the
''' in-memory transmission queues. BuscarArchivosRemotos first claims pending rows by stamping them
''' with this machine's name, then reads the claimed rows back. For each row, RutaDentroDeCarpeta
''' checks that the file name stays inside the Transmitir folder, and GetArchivoAEnviar writes the
''' stored file body there. The row's fields then fill the shared strArchivoEncontrado record, and
''' AnadirAColasTransmisionLosRemotos marks the matching client slots. Depending on
''' GetIndiceServicio, each row is then marked done, released for a later pass, or closed as having
''' no client.
''' </summary>
Module Mdl_EnviosRemotos
    Private stream As IO.Stream
    Private streamWriter As IO.StreamWriter

    'El idCliente para transmisor en la tabla Envios_Resultados es 1000
    Public ID_CLIENTE_TRANSMISOR As Integer = 1000

    Sub BuscarArchivosRemotos()
        'Buscar en la tabla MySql si hay que enviar archivos
        '----------------------------------------
        'Primero, indicar en la BD que se ha cogido el archivo.
        '
        'Leer el campo FicheroEnviado y grabarlo a un archivo
        '----------------------------------------
        Dim sqlTmp As String

        ' Claims pending rows: the UPDATE puts this machine's name, cut to 20 characters, into
        ' HoraUltimoBien and appends it to Maquina, but only on rows whose HoraUltimoBien is still
        ' empty, so a row already stamped by another machine is left alone.
        sqlTmp = "UPDATE Envios_Resultados SET HoraUltimoBien = ? , Maquina = CONCAT(Maquina, ' Enviado por: ', ?)"
        ' Trim on the integer turns 1000 into the text "1000" so it can be joined into the SQL.
        sqlTmp = sqlTmp + " WHERE idCliente = " + Trim(ID_CLIENTE_TRANSMISOR)
        sqlTmp = sqlTmp + " AND Finalizado = 0"
        sqlTmp = sqlTmp + " AND HoraUltimoBien =''"

        Dim cmdMySQL As New Odbc.OdbcCommand(sqlTmp, odbcMysql)
        ' ODBC binds "?" markers by position, not by the names given here, so these two values
        ' must stay in marker order: first HoraUltimoBien, then the text appended to Maquina.
        cmdMySQL.Parameters.AddWithValue("@maquina", Mid(Maquina, 1, 20))
        cmdMySQL.Parameters.AddWithValue("@maquinaEnvio", Mid(Maquina, 1, 20))

        Dim numRowsAffected As Integer
        Try                'Se mira primero si hay alguno
            numRowsAffected = cmdMySQL.ExecuteNonQuery()
        Catch ex As Exception
            WriteLog("BuscarArchivosRemotos,  SQL: " + sqlTmp + ". ERR:  " + ex.ToString(), 0)
            bMySqlConnection = False
            Exit Sub
        End Try
        cmdMySQL = Nothing
        If numRowsAffected = 0 Then Exit Sub 'No hay nada que transmitir. Drasara no ha instruido la transmision.

        Dim fechaActual As String
        ' Builds a compact local timestamp in the form yyyyMMddTHHmmss; for example, month 3, hour
        ' 9 and minute 5 appear as "03", "09" and "05". Finished rows store this value in
        ' HoraUltimoBien in place of the machine name.
        Dim dtAhora As Date = My.Computer.Clock.LocalTime
        fechaActual = String.Format("{0:0000}", dtAhora.Year)
        fechaActual = fechaActual + String.Format("{0:00}", dtAhora.Month)
        fechaActual = fechaActual + String.Format("{0:00}", dtAhora.Day)
        fechaActual = fechaActual + "T" + String.Format("{0:00}", dtAhora.Hour)
        fechaActual = fechaActual + String.Format("{0:00}", dtAhora.Minute)
        fechaActual = fechaActual + String.Format("{0:00}", dtAhora.Second)

        Dim dtb As DataTable
        sqlTmp = "SELECT * FROM Envios_Resultados"
        sqlTmp = sqlTmp + " WHERE idCliente = " + Trim(ID_CLIENTE_TRANSMISOR)
        sqlTmp = sqlTmp + " AND Finalizado = 0"
        ' Reads back every unfinished row whose HoraUltimoBien holds this machine's name, oldest
        ' FechaEnvio first. This also returns rows claimed in earlier passes that were never
        ' finalized.
        sqlTmp = sqlTmp + " AND HoraUltimoBien = ?"
        sqlTmp = sqlTmp + " ORDER BY FechaEnvio"

        dtb = New DataTable
        Try
            Dim dta As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            dta.SelectCommand.Parameters.AddWithValue("@maquina", Mid(Maquina, 1, 20))
            dta.Fill(dtb)
            dta.Dispose()
        Catch ex As Exception
            bMySqlConnection = False
            WriteLog("BuscarArchivosRemotos, SQL sentence: " + sqlTmp + ". ERR: " + ex.ToString(), 0)
            Exit Sub
        End Try

        Dim i, iNumRecords As Integer
        Dim ServicioEnBD As String
        ' With no rows the count is 0, iNumRecords becomes -1 and the loop body never runs.
        iNumRecords = dtb.Rows.Count - 1

        For i = 0 To iNumRecords
            Try
                'Meter los datos aquí, y si peta, peta todo esto. Pero no el bucle.
                '--------------------------------------------------------------------------------------
                'Les he metido Try Catch porque es necesario protegerlo para que no reviente el bucle y se pierdan sus clientes
                '
                ResetArchivoEncontrado()
                ' TipoEnvio holds the id passed to GetArchivoAEnviar, and the file name is
                ' HoraInicio and HoraUltimoMal joined with no separator.
                strArchivoEncontrado.ClaveArchivo = Trim(dtb.Rows(i)("TipoEnvio"))
                strArchivoEncontrado.nbServicio = Trim(dtb.Rows(i)("HoraInicio")) + Trim(dtb.Rows(i)("HoraUltimoMal"))
                ' A row whose name fails the folder check, or whose file cannot be written, gets
                ' no UPDATE in this pass and keeps this machine's name with Finalizado 0.
                If Not RutaDentroDeCarpeta(DiscoBase + "\Drasara\Transmitir\", DiscoBase + "\Drasara\Transmitir\" + strArchivoEncontrado.nbServicio) Then
                    WriteLog("BuscarArchivosRemotos, nombre de archivo no valido: " + strArchivoEncontrado.nbServicio, 0)
                ElseIf GetArchivoAEnviar(strArchivoEncontrado.ClaveArchivo, DiscoBase + "\Drasara\Transmitir\" + strArchivoEncontrado.nbServicio) Then
                    strArchivoEncontrado.Archivo = DiscoBase + "\Drasara\Transmitir\" + strArchivoEncontrado.nbServicio
                    strArchivoEncontrado.ArchivoCopia = DiscoBase + "\Drasara\Transmitir\" + strArchivoEncontrado.nbServicio
                    ServicioEnBD = Trim(dtb.Rows(i)("Servicio"))
                    ' Servicio packs several tagged values, and GetCampoResultado pulls each one
                    ' out by its key; the header codes PO2 and PO3 are both folded into POP.
                    strArchivoEncontrado.SiglasServicio = GetCampoResultado(ServicioEnBD, "SS")
                    strArchivoEncontrado.SiglasServicioEnHeader = GetCampoResultado(ServicioEnBD, "SSH")
                    If strArchivoEncontrado.SiglasServicioEnHeader = "PO3" Then strArchivoEncontrado.SiglasServicioEnHeader = "POP"
                    If strArchivoEncontrado.SiglasServicioEnHeader = "PO2" Then strArchivoEncontrado.SiglasServicioEnHeader = "POP"
                    strArchivoEncontrado.idCompe = Trim(GetCampoResultado(ServicioEnBD, "idC"))
                    strArchivoEncontrado.idTemp = Trim(GetCampoResultado(ServicioEnBD, "idS"))
                    strArchivoEncontrado.idCompeUnico = Trim(GetCampoResultado(ServicioEnBD, "idU"))
                    strArchivoEncontrado.idDep = Trim(GetCampoResultado(ServicioEnBD, "idD"))
                    strArchivoEncontrado.idLoc = Trim(GetCampoResultado(ServicioEnBD, "idL"))
                    strArchivoEncontrado.idTabla = Trim(GetCampoResultado(ServicioEnBD, "idT"))
                    strArchivoEncontrado.idVis = Trim(GetCampoResultado(ServicioEnBD, "idV"))
                    strArchivoEncontrado.ValdeMatchDay = Trim(GetCampoResultado(ServicioEnBD, "VD"))
                    strArchivoEncontrado.ValdeGameId = Trim(GetCampoResultado(ServicioEnBD, "VG"))
                    strArchivoEncontrado.FG = Trim(GetCampoResultado(ServicioEnBD, "FG"))
                    strArchivoEncontrado.FN = Trim(GetCampoResultado(ServicioEnBD, "FN"))
                    '---------

                    'Indicarle al programa que hay un archivo nuevo
                    Dim indiceServicio As Integer
                    ' GetIndiceServicio is called only after every field above is set, and its
                    ' result picks one of the three UPDATEs below.
                    indiceServicio = GetIndiceServicio()
                    If indiceServicio > -1 Then
                        AnadirAColasTransmisionLosRemotos(indiceServicio)

                        sqlTmp = "UPDATE Envios_Resultados SET HoraUltimoBien = '" + fechaActual + "' , Finalizado =100"
                        sqlTmp = sqlTmp + " WHERE idResultado = ?"
                    ElseIf indiceServicio = -100 Then
                        ' Emptying HoraUltimoBien and leaving Finalizado at 0 lets the claim
                        ' UPDATE at the top take the row again.
                        sqlTmp = "UPDATE Envios_Resultados SET HoraUltimoBien = ''" 'Para que se ejecute la próxima vuelta
                        sqlTmp = sqlTmp + " WHERE idResultado = ?"
                    Else
                        ' Any other result below -1 closes the row with the text 'NO Cliente' in
                        ' place of a timestamp.
                        sqlTmp = "UPDATE Envios_Resultados SET HoraUltimoBien = 'NO Cliente' , Finalizado =100"
                        sqlTmp = sqlTmp + " WHERE idResultado = ?"
                        WriteLog("BuscarArchivosRemotos, No hay clientes para el archivo: " + strArchivoEncontrado.nbServicio, 0)
                    End If
                    cmdMySQL = New Odbc.OdbcCommand(sqlTmp, odbcMysql)
                    ' The id is the only marker in each of the three statements. A failed UPDATE
                    ' is only logged, and the row keeps whatever state it had.
                    cmdMySQL.Parameters.AddWithValue("@idResultado", Trim(dtb.Rows(i)("idResultado")))

                    Try
                        numRowsAffected = cmdMySQL.ExecuteNonQuery()
                    Catch ex As Exception
                        WriteLog("BuscarArchivosRemotos, SQL: " + sqlTmp + ". ERR:  " + ex.ToString(), 0)
                    End Try
                    cmdMySQL = Nothing
                End If
            Catch ex As Exception
                WriteLog("BuscarArchivosRemotos, " + ex.ToString(), 0)
            End Try
        Next i
        dtb = Nothing
    End Sub

    Private Function RutaDentroDeCarpeta(carpeta As String, ruta As String) As Boolean
        ' The folder is normalized to end in exactly one separator, so a sibling such as
        ' Transmitir2 fails the prefix test. The length test rejects the folder itself.
        ' Backslashes become the system's separator first (Mono keeps them as plain characters).
        Dim carpetaCompleta As String = IO.Path.GetFullPath(carpeta.Replace("\"c, IO.Path.DirectorySeparatorChar)).TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar) + IO.Path.DirectorySeparatorChar
        ' Example: a name of "..\x.txt" under Drasara\Transmitir resolves to Drasara\x.txt, which
        ' lacks the folder prefix, so the result is False. GetFullPath throws on some malformed
        ' paths, and the caller's per-row catch handles that exception.
        Dim rutaCompleta As String = IO.Path.GetFullPath(ruta.Replace("\"c, IO.Path.DirectorySeparatorChar))
        ' The prefix test ignores case.
        Return rutaCompleta.Length > carpetaCompleta.Length AndAlso rutaCompleta.StartsWith(carpetaCompleta, StringComparison.OrdinalIgnoreCase)
    End Function

    Function GetArchivoAEnviar(idFicheroEnviado As String, pathArchivo As String) As Boolean
        Dim sqlTemp1 As String
        Dim r_tabla As DataTable
        Dim strFicheroEnviado As String

        ' The result stays False unless the file body is fully written.
        GetArchivoAEnviar = False
        sqlTemp1 = "SELECT  FicheroEnviado FROM Envios_Ficheros WHERE idFicheroEnviado = ?"
        r_tabla = New DataTable

        Try
            Dim dta As New Odbc.OdbcDataAdapter(sqlTemp1, odbcMysql)
            ' A Nothing id is sent as an empty string.
            dta.SelectCommand.Parameters.AddWithValue("@idFicheroEnviado", If(idFicheroEnviado, ""))
            dta.Fill(r_tabla)
            dta.Dispose()
        Catch ex As Exception
            WriteLog(" GetArchivoAEnviar, sqltmp = " + sqlTemp1 + ". Err: " + ex.ToString(), 0)
            Exit Function
        End Try

        ' Only the first row is used. An id with no row makes Rows(0) throw, which this function
        ' does not catch, so the caller's per-row catch logs it.
        strFicheroEnviado = r_tabla.Rows(0)("FicheroEnviado")
        r_tabla = Nothing

        Try
            ' Any existing file is overwritten (append is False), and the body is trimmed at both
            ' ends and written as UTF-8 with a byte order mark.
            Using archivoWriter As New IO.StreamWriter(pathArchivo, False, System.Text.Encoding.UTF8)
                archivoWriter.Write(Trim(strFicheroEnviado))
                archivoWriter.Close()
            End Using
            GetArchivoAEnviar = True
        Catch ex As Exception
            WriteLog(" GetArchivoAEnviar, grabando archivo cogido de la base (en utf8). Err: " + ex.ToString(), 0)
        End Try
    End Function

    Sub AnadirAColasTransmisionLosRemotos(indiceServicio As Integer)
        'ADD THE NEW TRANSMISSION TO THE TRANSMISSION ARRAY
        WriteLog("AnadirAColasTransmisionLosRemotos, indiceServicio = " + Trim(indiceServicio), 0)

        ' Copies the id of the file just fetched onto the service, so strArchivoEncontrado must
        ' already hold this row's data.
        arrServicios(indiceServicio).ClaveArchivo = strArchivoEncontrado.ClaveArchivo

        ' arrTransmisiones is indexed by client slot first and service second.
        For j As Int16 = 0 To NumeroMaximoClientes - 1
            ' A client slot with idServicio 0, or -1 as reset, is empty and is skipped.
            If (arrTransmisiones(j, indiceServicio).idServicio > 0) Then
                ' Every occupied slot is flagged as updated whatever its state, but only slots at
                ' state 0 move to ESTADO_TRS_A_ENVIAR; slots in any other state keep it.
                arrTransmisiones(j, indiceServicio).bActualizado = True
                If (arrTransmisiones(j, indiceServicio).idEstadoTrs = 0) Then arrTransmisiones(j, indiceServicio).idEstadoTrs = ESTADO_TRS_A_ENVIAR 'On hold...
            End If
        Next j

    End Sub
End Module

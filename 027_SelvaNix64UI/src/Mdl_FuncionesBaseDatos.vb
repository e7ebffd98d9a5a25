' This module links the transmitter's in-memory client and service tables to a MySQL database
' reached over ODBC. For the file held in strArchivoEncontrado, CheckIfExistenServicios counts
' matching allowed services, and the two client searches load the matching service rows. Each
' search maps every idCliente to a slot through GetIndiceCliente, which grows arrClientes and
' arrTransmisiones when they are full and fills a new slot through RellenarDatosCliente; that
' routine starts the client's ClassThread. AnadirServicioCliente then resets the (client, service)
' cell. Other routines purge old result rows, store a file to transmit, poll Seguridad for a stop
' request, and replay SQL saved in text files. Most database errors are logged and clear
' bMySqlConnection, which the replay routines check before running anything.
Imports System.IO

Module Mdl_FuncionesBaseDatos

    ''' <summary>
    ''' Returns the millisecond part (0 to 999) of the local clock as a trimmed string. For example,
    ''' a reading at 10:15:03.042 gives "42". The argument and the declared locals play no part in
    ''' the result.
    ''' </summary>
    Public Function GetIdMaquinaMySql(nbMaquina As String) As String

        Dim idMaquina As String
        Dim sql As String
        Dim odbcCmmd As Odbc.OdbcCommand
        Dim TableServidor As DataTable
        Dim iNumServidores As Integer
        Dim iMaquinaTmp As Integer ' Numero de maquina actual (1er servidor)
        Dim iMaquina As Long
        Dim Rnd1 As Long

        ' This default is kept only if reading the clock throws.
        GetIdMaquinaMySql = "1"

        Try

            GetIdMaquinaMySql = Trim(My.Computer.Clock.LocalTime.Millisecond)

        Catch ex As Exception


        End Try
    End Function

    ''' <summary>
    ''' Deletes rows older than iDiasAntiguedad days from Envios_Envios and Envios_Resultados. Both
    ''' cutoffs come from the same date but are shaped differently. Each DELETE runs in its own Try,
    ''' so a failure in the first is logged and the second still runs.
    ''' </summary>
    Public Sub BorrarResultados(odbcMySqlTmp As Odbc.OdbcConnection, iDiasAntiguedad As Int16)

        Dim sql As String
        Dim cmmd As Odbc.OdbcCommand
        Dim anoHoy As Integer
        Dim mesHoy As Integer
        Dim diaHoy As Integer
        Dim FechaBorrar As Date
        Dim sFechaEnvio As String
        Dim sClaveEnvio As String

        anoHoy = My.Computer.Clock.LocalTime.Year
        mesHoy = My.Computer.Clock.LocalTime.Month
        diaHoy = My.Computer.Clock.LocalTime.Day

        ' DateSerial normalises a day below 1 by rolling back into earlier months. For example, on
        ' the 3rd of a month with 5 days, the day becomes -2, which lands three days before the
        ' 1st, in the previous month. A negative iDiasAntiguedad moves the cutoff into the future.
        FechaBorrar = DateSerial(anoHoy, mesHoy, diaHoy - iDiasAntiguedad)

        ' The parts are re-read from the normalised date, so the strings below always hold a real
        ' calendar day.
        anoHoy = FechaBorrar.Year
        mesHoy = FechaBorrar.Month
        diaHoy = FechaBorrar.Day

        ' Cutoff for FechaEnvio in the form yyyy-MM-ddT00:00:00, so only rows before midnight of
        ' the cutoff day are removed.
        sFechaEnvio = Format(anoHoy, "0000") & "-" & Format(mesHoy, "00") & "-" & Format(diaHoy, "00") & "T00:00:00"

        ' Key cutoff: the yyyyMMdd digits followed by twelve zeros, 20 characters in all. The
        ' comparison is a string comparison, so keys with the same fixed-width digit layout and an
        ' earlier leading day sort below it.
        sClaveEnvio = Format(anoHoy, "0000") & Format(mesHoy, "00") & Format(diaHoy, "00")
        sClaveEnvio = sClaveEnvio & "000000000000"

        sql = "DELETE FROM Envios_Envios"
        sql = sql & " WHERE idFicheroEnviado < '" & sClaveEnvio & "'"

        cmmd = New Odbc.OdbcCommand(sql, odbcMySqlTmp)
        Try
            cmmd.ExecuteNonQuery()
        Catch ex As Exception
            WriteLog(" BorrarResultados, SQL sentence: " & sql & "Err: " & ex.ToString, 0)
        End Try
        cmmd = Nothing

        sql = "DELETE FROM Envios_Resultados"
        sql = sql & " WHERE FechaEnvio < '" & sFechaEnvio & "'"

        cmmd = New Odbc.OdbcCommand(sql, odbcMySqlTmp)
        Try
            cmmd.ExecuteNonQuery()
        Catch ex As Exception

            WriteLog("BorrarResultados, SQL sentence: " & sql & "Err: " & ex.ToString, 0)

        End Try
        cmmd = Nothing

        ' The closing log call is wrapped so that a logging failure cannot escape the routine.
        Try
            WriteLog("BorrarResultados, Se han  eliminado de Envios_Ficheros los antiguos", 0)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Returns the arrClientes slot for idCliente. It uses an existing slot with that id if there
    ''' is one, otherwise the first free slot (idCliente = -1), otherwise it grows both client
    ''' arrays by ten and uses the first new row. Only a newly assigned slot is filled by
    ''' RellenarDatosCliente, logged and counted in NumeroClientesActivos. Any exception returns -1.
    ''' </summary>
    Public Function GetIndiceCliente(idCliente As Integer) As Int16

        Dim SalvoSinEspacio As Int16 = -1
        Dim IndiceSinEspacio As Int16 = -1
        Dim iIndice As Int16
        Dim j As Int16

        Try

            ' -1 marks "not found" for the test below, and it is also the value returned on an
            ' exception.
            GetIndiceCliente = -1

            ' Only indices 0 to NumeroMaximoClientes - 1 are searched, so any rows above that
            ' count are never matched here.
            For iIndice = 0 To NumeroMaximoClientes - 1

                If arrClientes(iIndice).idCliente = idCliente Then

                    IndiceSinEspacio = iIndice
                    GetIndiceCliente = iIndice
                    Exit For

                End If

            Next

            ' An existing client returns at once, without touching the database or the active
            ' count.
            If GetIndiceCliente = -1 Then

                For iIndice = 0 To NumeroMaximoClientes - 1

                    If arrClientes(iIndice).idCliente = -1 Then

                        IndiceSinEspacio = iIndice
                        GetIndiceCliente = iIndice
                        Exit For

                    End If

                Next


                ' Growth example: with NumeroMaximoClientes = 20, arrClientes gets upper bound 30
                ' and slots 20 to 29 are initialised. arrTransmisiones is rebuilt with upper
                ' bounds (30, NumeroMaximoServicios). The routine returns 20 and the maximum
                ' becomes 30.
                If IndiceSinEspacio = -1 Then

                    ReDim Preserve arrClientes(NumeroMaximoClientes + 10)

                    InicializarArrayClientes(NumeroMaximoClientes, NumeroMaximoClientes + 9)

                    ' A new two-dimensional array is built because ReDim Preserve can change only
                    ' the last dimension of a multidimensional array, and here the first (client)
                    ' dimension grows.
                    Dim arrTransmisionesTmp(NumeroMaximoClientes + 10, NumeroMaximoServicios) As Mdl_Globales.STR__CLIENTES_SERVICIOS

                    If arrTransmisiones IsNot Nothing Then
                        ' Math.Min limits the copy in each dimension to the smaller of the old and
                        ' new bounds, so an old array of any shape is copied without going out of
                        ' range.
                        For iFila As Integer = 0 To Math.Min(UBound(arrTransmisiones, 1), NumeroMaximoClientes + 10)
                            For iColumna As Integer = 0 To Math.Min(UBound(arrTransmisiones, 2), NumeroMaximoServicios)
                                arrTransmisionesTmp(iFila, iColumna) = arrTransmisiones(iFila, iColumna)
                            Next
                        Next
                    End If

                    arrTransmisiones = arrTransmisionesTmp

                    ' Only the new client rows, across services 0 to NumeroMaximoServicios - 1,
                    ' are reset. Rows copied from the old array keep their state.
                    InicializarArrayTransmisiones(NumeroMaximoClientes, NumeroMaximoClientes + 9, 0, NumeroMaximoServicios - 1)

                    IndiceSinEspacio = NumeroMaximoClientes
                    ' The index is taken before NumeroMaximoClientes is raised, so it points at
                    ' the first newly added row.
                    GetIndiceCliente = NumeroMaximoClientes

                    NumeroMaximoClientes = NumeroMaximoClientes + 10

                End If

                ' RellenarDatosCliente sets the slot's idCliente only when it finds a Clientes row
                ' with an allowed idTipoEnvio.
                RellenarDatosCliente(IndiceSinEspacio, idCliente)

                WriteLog("Alta de cliente, el indice de cliente " & Trim(IndiceSinEspacio) & " corresponde a idCliente " & Trim(idCliente), 1)

                NumeroClientesActivos = NumeroClientesActivos + 1

            End If

        Catch ex As Exception
            WriteLog("GetIndiceCliente, err " & ex.ToString, 1)
            GetIndiceCliente = -1
        End Try

    End Function
    ''' <summary>
    ''' Reads the file as UTF-8 text and inserts it under key sClave into Envios_Ficheros, quoting
    ''' both values after FormatMysqlText. An INSERT failure is logged, clears bMySqlConnection and
    ''' leaves the routine. A failure before that point, such as reading the file, also records a
    ''' mail through GuardarComoCorreo.
    ''' </summary>
    Public Sub GuardarArchivoATransmitir(sClave As String, sFicheroATransmitir As String)

        Dim sSql As String
        Dim cmmd As Odbc.OdbcCommand
        Dim sFicheroEnString As String

        ' Starting empty gives the outer catch's mail text a defined value if the failure happens
        ' before the SQL is built.
        sSql = ""

        Try

            sFicheroEnString = GetFileInString3(sFicheroATransmitir)

            sSql = "INSERT INTO Envios_Ficheros ("
            sSql = sSql & "idFicheroEnviado"
            sSql = sSql & ",FicheroEnviado"
            sSql = sSql & ") VALUES ("
            sSql = sSql & "'" & FormatMysqlText(sClave) & "'"
            sSql = sSql & ",'" & FormatMysqlText(sFicheroEnString) & "'"
            sSql = sSql & ")"

            cmmd = New Odbc.OdbcCommand(sSql, odbcMysql)

            Try
                cmmd.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog("GuardarArchivoATransmitir, sql= " & sSql & ". ERR: " & ex.ToString, 0)
                bMySqlConnection = False
                Exit Sub
            End Try

            cmmd = Nothing

        Catch ex As Exception
            WriteLog("Error en GuardarArchivoATransmitir: " & sFicheroATransmitir & ". ERR: " & ex.ToString, 0)
            bMySqlConnection = False
            GuardarComoCorreo(odbcMysql, "Error, Transmisor, GuardarArchivoATransmitir", "Maquina: " & Maquina & ". Error en GuardarArchivoATransmitir: Sentencia Sql = " & sSql & ". ERR = " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Decodes the whole file with Encoding.Default, whose code page depends on the runtime and the
    ''' system settings. No leading character is removed, unlike GetFileInString3.
    ''' </summary>
    Private Function GetFileInString2(szfile As String) As String

        Dim objFS
        Dim FileToReadStr
        Dim szFileTmp
        Dim FF As Integer
        Dim Codificacion As System.Text.Encoding
        Dim fileByteArray() As Byte
        Dim FichData() As Char

        Codificacion = System.Text.Encoding.Default
        fileByteArray = My.Computer.FileSystem.ReadAllBytes(szfile)

        GetFileInString2 = Codificacion.GetString(fileByteArray)
    End Function


    ''' <summary>
    ''' Reads every byte and decodes them as UTF-8. When the first byte is 239, the first decoded
    ''' character is dropped; Mid is 1-based, so Mid(s, 2) keeps everything after that character.
    ''' With an empty file, fileByteArray(0) throws and the exception reaches the caller.
    ''' </summary>
    Public Function GetFileInString3(szfile As String) As String

        Dim Codificacion As System.Text.Encoding
        Dim fileByteArray() As Byte
        Dim fileCharArray() As Char
        Dim szCad As String

        Codificacion = System.Text.Encoding.UTF8
        fileByteArray = My.Computer.FileSystem.ReadAllBytes(szfile)

        szCad = New String(Codificacion.GetChars(fileByteArray))

        If fileByteArray(0) = 239 Then
            szCad = Mid(szCad, 2)
        End If

        GetFileInString3 = szCad

    End Function

    ''' <summary>
    ''' Returns the whole file as bytes, with the array sized from the stream length. ReDim to -1
    ''' yields an empty array for an empty file. Finally closes the stream even when reading throws.
    ''' </summary>
    Public Function GetFileInBytes(szfile As String) As Byte()

        Dim str As System.IO.Stream
        Dim bytes() As Byte

        str = System.IO.File.OpenRead(szfile)
        Try
            ReDim bytes(str.Length - 1)
            str.Read(bytes, 0, str.Length)
            GetFileInBytes = bytes
        Finally
            str.Close()
        End Try

    End Function

    ''' <summary>
    ''' Like BuscarClientesParaServicioNuevo, but it also excludes clients that
    ''' GetClientesYaActivosConServicio reports as already active for this service. Rows with a send
    ''' type outside the allowed set are skipped here without a log entry.
    ''' </summary>
    Public Sub BuscarClientesNoActivosParaServicio(IndiceServicio As Int16)

        Dim TableTrs As DataTable
        Dim sql As String
        Dim OdbcCmmd As Odbc.OdbcCommand
        Dim i As Integer
        Dim IndiceCliente As Int16
        Dim Busqueda As String

        Busqueda = GetClientesYaActivosConServicio(IndiceServicio)

        ' The two tables are joined through the SER.idCliente = CLI.idCliente condition added at
        ' the end. Services with Prohibido or a nonzero idCuarentena are left out.
        sql = "SELECT SER.*, CLI.idTipoEnvio FROM Servicios SER, Clientes CLI"
        sql = sql & " WHERE Prohibido = 0 AND SER.idCuarentena = 0"
        ' ODBC binds "?" placeholders by position, so the name given to the parameter below does
        ' not matter; only its order does. This is the only placeholder in the statement.
        sql = sql & " AND SiglasProducto = ?"
        sql = sql & " AND idCompe = " & Trim(strArchivoEncontrado.idCompe)

        ' A nonzero idTabla filters by table. Otherwise a service matches when its idEquipo is 0
        ' or equals idLoc or idVis.
        If strArchivoEncontrado.idTabla <> 0 Then

            sql = sql & " AND idTabla =  " & Trim(strArchivoEncontrado.idTabla)

        Else

            sql = sql & " AND (idEquipo =  0"
            sql = sql & " OR idEquipo =  " & Trim(strArchivoEncontrado.idLoc)
            sql = sql & " OR idEquipo =  " & Trim(strArchivoEncontrado.idVis)
            sql = sql & ")"

        End If

        ' Busqueda and ListaClientesSeleccionados are appended as they are, so they must already
        ' carry the parentheses SQL needs for IN, for example (3,7). An empty string adds no
        ' filter.
        If Busqueda <> "" Then
            sql = sql & " AND SER.idCliente NOT IN " & Busqueda
        End If

        If ListaClientesSeleccionados <> "" Then
            sql = sql & " AND SER.idCliente IN " & ListaClientesSeleccionados
        End If

        sql = sql & " AND SER.idCliente = CLI.idCliente"

        TableTrs = New DataTable

        Try
            With New Odbc.OdbcDataAdapter(sql, Modulos_Connection_String_odbc.odbcMysql)
                .SelectCommand.Parameters.AddWithValue("@SiglasProducto", Trim(strArchivoEncontrado.SiglasServicio))
                .Fill(TableTrs)
                .Dispose()
            End With
        Catch ex As Exception
            WriteLog("BuscarClientesNoActivosParaServicio,Error en BuscarClientesNoActivosParaServicio: " & ex.ToString, 0)
            GuardarComoCorreo(odbcMysql, "Error, Transmisor, BuscarClientesNoActivosParaServicio", "Error en BuscarClientesParaServicioNuevo: Sentencia Sql = " & sql & ". ERR = " & ex.ToString)
            bMySqlConnection = False
            Exit Sub
        End Try

        Try
            For i = 0 To TableTrs.Rows.Count - 1

                ' The allowed send types are 1, 2, 4, 5, 6 and 7, the same set that
                ' RellenarDatosCliente queries and handles, so type 3 never gets a slot.
                If TableTrs.Rows(i).Item("idTipoEnvio") = 1 _
                Or TableTrs.Rows(i).Item("idTipoEnvio") = 2 _
                Or TableTrs.Rows(i).Item("idTipoEnvio") = 4 _
                Or TableTrs.Rows(i).Item("idTipoEnvio") = 5 _
                Or TableTrs.Rows(i).Item("idTipoEnvio") = 6 _
                Or TableTrs.Rows(i).Item("idTipoEnvio") = 7 Then

                    ' GetIndiceCliente may return -1 on its own failure. The indexing in
                    ' AnadirServicioCliente then throws, and that routine logs it.
                    IndiceCliente = GetIndiceCliente(TableTrs.Rows(i).Item("idCliente"))

                    AnadirServicioCliente(IndiceServicio, IndiceCliente, TableTrs.Rows(i).Item("idServicio"), TableTrs.Rows(i).Item("idProducto"))

                End If

            Next

            TableTrs = Nothing

        Catch ex As Exception
            WriteLog("BuscarClientesNoActivosParaServicio,Error en BuscarClientesNoActivosParaServicio: " & ex.ToString, 0)
            bMySqlConnection = False
            GuardarComoCorreo(odbcMysql, "Error, Transmisor, BuscarClientesNoActivosParaServicio", "Maquina: " & Maquina & ". Error en BuscarClientesParaServicioNuevo: Sentencia Sql = " & sql & ". ERR = " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Puts the (client, service) cell into a fresh pending state: the ids are stored, bActualizado
    ''' is False, idEstadoTrs is 0, and the retry count and elapsed seconds are zero. Calling it on
    ''' an existing cell clears its retry history. An index outside the array is caught and logged
    ''' with all four arguments.
    ''' </summary>
    Public Sub AnadirServicioCliente(indiceServicio As Int16, indiceCliente As Int16, idServicio As Integer, idProducto As Integer)

        Try

            arrTransmisiones(indiceCliente, indiceServicio).idServicio = idServicio
            arrTransmisiones(indiceCliente, indiceServicio).idProducto = idProducto
            arrTransmisiones(indiceCliente, indiceServicio).bActualizado = False
            arrTransmisiones(indiceCliente, indiceServicio).idEstadoTrs = 0
            arrTransmisiones(indiceCliente, indiceServicio).nReintentos = 0
            arrTransmisiones(indiceCliente, indiceServicio).SegundosDesdeUltimoIntento = 0

        Catch ex As Exception

            WriteLog("AnadirServicioCliente, indiceCliente = " & Trim(indiceCliente) & ", indiceServicio = " & Trim(indiceServicio) & ", idServicio = " & Trim(idServicio) & ", idProducto = " & Trim(idProducto) & ". Err: " & ex.ToString, 0)

        End Try

    End Sub

    Public Sub RellenarDatosCliente(indiceCliente As Int16, idCliente As Integer)

        Dim TableCli As DataTable
        Dim sql As String
        Dim OdbcCmmd As Odbc.OdbcCommand

        ' The send-type filter means a client of any other type returns no rows, so the slot gets
        ' no data and no thread.
        sql = "SELECT * FROM Clientes WHERE idCliente = " & Trim(idCliente)
        sql = sql & " AND (idTipoEnvio = " & Trim(1) & " OR IdTipoEnvio = " & Trim(2)
        sql = sql & " OR IdTipoEnvio = " & Trim(4) & " OR IdTipoEnvio = " & Trim(5)
        sql = sql & " OR IdTipoEnvio = " & Trim(6) & " OR IdTipoEnvio = " & Trim(7) & ")"

        TableCli = New DataTable
        Try
            With New Odbc.OdbcDataAdapter(sql, odbcMysql)
                .Fill(TableCli)
                .Dispose()
            End With
        Catch ex As Exception
            WriteLog("RellenarDatosCliente: SQL sentence " & sql & ". ERR: " & ex.ToString, 0)
            bMySqlConnection = False
            Exit Sub
        End Try

        Try
            ' Only the first row is used. An empty result leaves the slot untouched.
            If TableCli.Rows.Count > 0 Then

                arrClientes(indiceCliente).idCliente = idCliente
                ' Trim of a DBNull column throws, and the exception goes to the catch below, which
                ' logs it and records a mail. The same applies to the other column reads.
                arrClientes(indiceCliente).Cliente = Trim(TableCli.Rows(0).Item("nbCliente"))
                arrClientes(indiceCliente).DirectorioTransmision = ""
                arrClientes(indiceCliente).Estado = 0

                arrClientes(indiceCliente).idTipoProtocolo = TableCli.Rows(0).Item("idTipoEnvio")
                arrClientes(indiceCliente).NivelTrace = TableCli.Rows(0).Item("Trace")
                arrClientes(indiceCliente).bEmailError = TableCli.Rows(0).Item("emailError")
                arrClientes(indiceCliente).EmailErrorAdd = Trim(TableCli.Rows(0).Item("emailErrorAdd"))

                ' Type 1 copies the Ftp settings, including the passive and TLS columns. Type 4
                ' copies the same host settings but forces passive and TLS to 0. Types 2, 5, 6 and
                ' 7 copy the Http URL and password. Only type 2 also reads Envio_Http_Usuario.
                Select Case arrClientes(indiceCliente).idTipoProtocolo

                    Case Is = 1

                        ' Parametros conexion, protocolo ftp
                        arrClientes(indiceCliente).FtpData.Directorio = Trim(TableCli.Rows(0).Item("Envio_Ftp_Directorio"))
                        arrClientes(indiceCliente).FtpData.FtpAdd = Trim(TableCli.Rows(0).Item("Envio_Ftp_Host"))
                        arrClientes(indiceCliente).FtpData.FtpPassive = TableCli.Rows(0).Item("Envio_Ftp_Passive")
                        arrClientes(indiceCliente).FtpData.TLS = TableCli.Rows(0).Item("Envio_Ftp_ftps")
                        arrClientes(indiceCliente).FtpData.Port = Trim(TableCli.Rows(0).Item("Envio_Ftp_Puerto"))
                        arrClientes(indiceCliente).FtpData.Pwd = Trim(TableCli.Rows(0).Item("Envio_Ftp_Password"))
                        arrClientes(indiceCliente).FtpData.User = Trim(TableCli.Rows(0).Item("Envio_Ftp_Usuario"))

                    Case Is = 2

                        arrClientes(indiceCliente).HttpData.Pwd = Trim(TableCli.Rows(0).Item("Envio_Http_Password"))
                        arrClientes(indiceCliente).HttpData.Url = Trim(TableCli.Rows(0).Item("Envio_Http_Url"))

                        If InStr(LCase(arrClientes(indiceCliente).HttpData.Url), "http://") = 0 And InStr(LCase(arrClientes(indiceCliente).HttpData.Url), "https://") = 0 Then
                            arrClientes(indiceCliente).HttpData.Url = "http://" & arrClientes(indiceCliente).HttpData.Url
                        End If

                        arrClientes(indiceCliente).HttpData.User = Trim(TableCli.Rows(0).Item("Envio_Http_Usuario"))

                    Case Is = 4
                        ' Parametros conexion, protocolo sFTP
                        arrClientes(indiceCliente).FtpData.Directorio = Trim(TableCli.Rows(0).Item("Envio_Ftp_Directorio"))
                        arrClientes(indiceCliente).FtpData.FtpAdd = Trim(TableCli.Rows(0).Item("Envio_Ftp_Host"))
                        arrClientes(indiceCliente).FtpData.FtpPassive = 0
                        arrClientes(indiceCliente).FtpData.TLS = 0
                        arrClientes(indiceCliente).FtpData.Port = Trim(TableCli.Rows(0).Item("Envio_Ftp_Puerto"))
                        arrClientes(indiceCliente).FtpData.Pwd = Trim(TableCli.Rows(0).Item("Envio_Ftp_Password"))
                        arrClientes(indiceCliente).FtpData.User = Trim(TableCli.Rows(0).Item("Envio_Ftp_Usuario"))
                        ' For SFTP, the Envio_Ftp_ftps column is read as a key flag rather than as
                        ' TLS. A nonzero value means the client's key file is fetched into
                        ' c:\drasara\keys\ first.
                        arrClientes(indiceCliente).FtpData.iKey = TableCli.Rows(0).Item("Envio_Ftp_ftps")

                        If arrClientes(indiceCliente).FtpData.iKey <> 0 Then
                            ' The keys directory is created under DiscoBase before the key file is
                            ' fetched into it.
                            CrearDirectoriosNecesarios(DiscoBase, "\drasara\keys\")
                            ObtenerFicheroKeySFTP(odbcMysql, arrClientes(indiceCliente).idCliente)
                        End If

                    Case Is = 5

                        arrClientes(indiceCliente).HttpData.Pwd = Trim(TableCli.Rows(0).Item("Envio_Http_Password"))
                        arrClientes(indiceCliente).HttpData.Url = Trim(TableCli.Rows(0).Item("Envio_Http_Url"))

                        If InStr(LCase(arrClientes(indiceCliente).HttpData.Url), "http://") = 0 And InStr(LCase(arrClientes(indiceCliente).HttpData.Url), "https://") = 0 Then
                            arrClientes(indiceCliente).HttpData.Url = "http://" & arrClientes(indiceCliente).HttpData.Url
                        End If

                    Case Is = 6

                        arrClientes(indiceCliente).HttpData.Pwd = Trim(TableCli.Rows(0).Item("Envio_Http_Password"))
                        arrClientes(indiceCliente).HttpData.Url = Trim(TableCli.Rows(0).Item("Envio_Http_Url"))

                        If InStr(LCase(arrClientes(indiceCliente).HttpData.Url), "http://") = 0 And InStr(LCase(arrClientes(indiceCliente).HttpData.Url), "https://") = 0 Then
                            arrClientes(indiceCliente).HttpData.Url = "http://" & arrClientes(indiceCliente).HttpData.Url
                        End If

                    Case Is = 7

                        arrClientes(indiceCliente).HttpData.Pwd = Trim(TableCli.Rows(0).Item("Envio_Http_Password"))
                        arrClientes(indiceCliente).HttpData.Url = Trim(TableCli.Rows(0).Item("Envio_Http_Url"))

                        If InStr(LCase(arrClientes(indiceCliente).HttpData.Url), "http://") = 0 And InStr(LCase(arrClientes(indiceCliente).HttpData.Url), "https://") = 0 Then
                            arrClientes(indiceCliente).HttpData.Url = "http://" & arrClientes(indiceCliente).HttpData.Url
                        End If

                End Select

                ' The thread is created only after every field is filled, so it starts with the
                ' complete client data. It receives the slot index and the protocol type.
                arrClientes(indiceCliente).Thread = New ClassThread(indiceCliente, arrClientes(indiceCliente).idTipoProtocolo)
                ' Running Thread.
                arrClientes(indiceCliente).Thread.Start()

            End If

            TableCli = Nothing

        Catch ex As Exception
            WriteLog("RellenarDatosCliente: " & ex.ToString, 0)
            bMySqlConnection = False
            GuardarComoCorreo(odbcMysql, "Error, Transmisor, RellenarDatosCliente", "Maquina: " & Maquina & ".Error en RellenarDatosCliente: Sentencia Sql = " & sql & ". ERR = " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Returns 0 when at least one allowed service matches the file, -1 when none match or the
    ''' query fails, and 1 when reading the count throws. This count ignores idCuarentena; idTabla
    ''' and the teams are matched as in the client searches.
    ''' </summary>
    Public Function CheckIfExistenServicios() As Integer

        Dim TblSer As DataTable
        Dim sql As String

        ' -1 is also returned when the count comes back as DBNull; that path writes no log entry.
        CheckIfExistenServicios = -1

        sql = "SELECT COUNT(idServicio) FROM Servicios"
        sql = sql & " WHERE Prohibido = 0"
        sql = sql & " AND SiglasProducto = ?"
        sql = sql & " AND idCompe = " & Trim(strArchivoEncontrado.idCompe)
        If strArchivoEncontrado.idTabla <> 0 Then
            sql = sql & " AND idTabla =  " & Trim(strArchivoEncontrado.idTabla)
        Else
            sql = sql & " AND (idEquipo =  0"
            sql = sql & " OR idEquipo =  " & Trim(strArchivoEncontrado.idLoc)
            sql = sql & " OR idEquipo =  " & Trim(strArchivoEncontrado.idVis)
            sql = sql & ")"
        End If

        TblSer = New DataTable

        Try
            With New Odbc.OdbcDataAdapter(sql, odbcMysql)
                ' The only "?" in the statement is bound here, by position.
                .SelectCommand.Parameters.AddWithValue("@SiglasProducto", Trim(strArchivoEncontrado.SiglasServicio))
                .Fill(TblSer)
                .Dispose()
            End With
        Catch ex As Exception
            WriteLog("CheckIfExistenServicios: SQL sentence " & sql & ". ERR: " & ex.ToString, 0)
            bMySqlConnection = False
            Exit Function
        End Try

        Try
            If TblSer.Rows.Count > 0 Then

                If Not IsDBNull(TblSer.Rows(0).Item(0)) Then

                    ' The count is compared through Visual Basic's implicit numeric conversion of
                    ' the cell value.
                    If TblSer.Rows(0).Item(0) <> 0 Then

                        CheckIfExistenServicios = 0

                    Else
                        WriteLog("CheckIfExistenServicios, No existe servicio: Sentencia Sql = " & sql & ".  Fichero: " & strArchivoEncontrado.Archivo, 0)
                        CheckIfExistenServicios = -1

                    End If

                End If

            Else
                WriteLog("CheckIfExistenServicios, No existe servicio: Sentencia Sql = " & sql & ".  Fichero: " & strArchivoEncontrado.Archivo, 0)
            End If

        Catch ex As Exception
            WriteLog("Error en CheckIfExistenServicios: Sentencia Sql = " & sql & ". ERR = " & ex.ToString, 0)
            bMySqlConnection = False
            CheckIfExistenServicios = 1
        End Try

    End Function

    ''' <summary>
    ''' Loads every allowed client for the file's service without excluding those already active,
    ''' and registers each through GetIndiceCliente, which may add client slots and start threads. A
    ''' row with a send type outside the allowed set is logged with nbServicio.
    ''' </summary>
    Public Sub BuscarClientesParaServicioNuevo(IndiceServicio As Int16)

        Dim TableTrs As DataTable
        Dim sql As String
        Dim OdbcCmmd As Odbc.OdbcCommand
        Dim i As Integer
        Dim IndiceCliente As Int16

        sql = "SELECT SER.*, CLI.idTipoEnvio FROM Servicios SER, Clientes CLI"
        sql = sql & " WHERE Prohibido = 0 AND SER.idCuarentena = 0"
        sql = sql & " AND SiglasProducto = ?"
        sql = sql & " AND idCompe = " & Trim(strArchivoEncontrado.idCompe)

        If strArchivoEncontrado.idTabla <> 0 Then

            sql = sql & " AND idTabla =  " & Trim(strArchivoEncontrado.idTabla)

        Else

            sql = sql & " AND (idEquipo =  0"
            sql = sql & " OR idEquipo =  " & Trim(strArchivoEncontrado.idLoc)
            sql = sql & " OR idEquipo =  " & Trim(strArchivoEncontrado.idVis)
            sql = sql & ")"

        End If

        ' The list is appended as it is and must already be a parenthesised SQL list.
        If ListaClientesSeleccionados <> "" Then
            sql = sql & " AND SER.idCliente IN " & ListaClientesSeleccionados
        End If

        sql = sql & " AND SER.idCliente = CLI.idCliente"

        TableTrs = New DataTable

        Try
            With New Odbc.OdbcDataAdapter(sql, odbcMysql)
                .SelectCommand.Parameters.AddWithValue("@SiglasProducto", Trim(strArchivoEncontrado.SiglasServicio))
                .Fill(TableTrs)
                .Dispose()
            End With
        Catch ex As Exception
            WriteLog("BuscarClientesParaServicioNuevo: SQL sentence " & sql & ". ERR: " & ex.ToString, 0)
            bMySqlConnection = False
            Exit Sub
        End Try

        Try
            For i = 0 To TableTrs.Rows.Count - 1

                Select Case TableTrs.Rows(i).Item("idTipoEnvio")

                    Case 1, 2, 4, 5, 6, 7

                        IndiceCliente = GetIndiceCliente(TableTrs.Rows(i).Item("idCliente"))

                        AnadirServicioCliente(IndiceServicio, IndiceCliente, TableTrs.Rows(i).Item("idServicio"), TableTrs.Rows(i).Item("idProducto"))

                    Case Else

                        WriteLog("BuscarClientesParaServicioNuevo, no existe servicio, o tipo de envio,  transmitible para " & strArchivoEncontrado.nbServicio, 0)

                End Select

            Next

            TableTrs = Nothing

        Catch ex As Exception
            WriteLog("Error en BuscarClientesParaServicioNuevo: " & ex.ToString, 0)
            bMySqlConnection = False
            GuardarComoCorreo(odbcMysql, "Error, Transmisor, BuscarClientesParaServicioNuevo", "Maquina: " & Maquina & ". Error en BuscarClientesParaServicioNuevo: Sentencia Sql = " & sql & ". ERR = " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Polls Seguridad for a stop request for this machine, keyed as "PARAR-TRS-" plus the machine
    ''' name. When the row exists, the routine sets bPararTransmisiones and returns True. It then
    ''' renames the row to the "PARADO-TRS-" key and deletes the "TRS-" key for the machine. If the
    ''' SELECT fails, it returns False, clears bMySqlConnection and leaves bPararTransmisiones
    ''' unchanged.
    ''' </summary>
    Public Function ComprobarSiParar() As Boolean

        Dim TblTrs As DataTable
        Dim sql As String
        Dim cmmd As Odbc.OdbcCommand
        Dim FinCopia As String
        Dim sFechaFinCopia As String
        Dim Desbloqueado As String

        sFechaFinCopia = Format(My.Computer.Clock.GmtTime.Year, "0000") & "-" & Format(My.Computer.Clock.GmtTime.Month, "00") & "-" & Format(My.Computer.Clock.GmtTime.Day, "00")
        sFechaFinCopia = sFechaFinCopia & "T" & Format(My.Computer.Clock.GmtTime.Hour, "00") & ":" & Format(My.Computer.Clock.GmtTime.Minute, "00") & ":" & Format(My.Computer.Clock.GmtTime.Second, "00")


        FinCopia = "PARAR-TRS-" & My.Computer.Name
        Desbloqueado = "PARADO-TRS-" & My.Computer.Name
        ComprobarSiParar = False

        Try

            sql = "SELECT * FROM Seguridad WHERE FinCopia = '" & FinCopia & "'"
            TblTrs = New DataTable
            Try
                With New Odbc.OdbcDataAdapter(sql, odbcMysql)
                    .Fill(TblTrs)
                    .Dispose()
                End With
            Catch ex As Exception
                WriteLog("ComprobarSiParar: SQL sentence " & sql & ". ERR: " & ex.ToString, 0)
                bMySqlConnection = False
                Exit Function
            End Try

            If TblTrs.Rows.Count > 0 Then

                ' Existe la Actualización

                bPararTransmisiones = True

                ComprobarSiParar = True
                ' Renaming the row means the next poll no longer finds the stop key, so one
                ' request yields True once. Errors from this UPDATE and the DELETE below are
                ' ignored.
                sql = "UPDATE Seguridad SET FinCopia ='" & Desbloqueado & "' WHERE FinCopia = '" & FinCopia & "'"
                cmmd = New Odbc.OdbcCommand(sql, odbcMysql)

                Try
                    cmmd.ExecuteNonQuery()
                Catch ex As Exception
                End Try

                cmmd = Nothing

                FinCopia = "TRS-" & UCase(My.Computer.Name)
                ' FinCopia starts with TRS- at this point, so the key deleted is
                ' 'TRS-' plus the machine name in upper case. The stop keys above use the name
                ' as returned, without changing case.
                sql = "DELETE FROM Seguridad WHERE FinCopia = '" & FinCopia & "'"

                cmmd = New Odbc.OdbcCommand(sql, odbcMysql)

                Try
                    cmmd.ExecuteNonQuery()
                Catch ex As Exception
                End Try

            Else

                ' With no matching row the flag is reset on every poll, so it reflects only the
                ' latest check.
                bPararTransmisiones = False

            End If

            TblTrs = Nothing

        Catch ex As Exception
            WriteLog("ComprobarSiParar. ERR: " & ex.ToString, 0)
        End Try

    End Function

    ''' <summary>
    ''' Searches the log tree, including subfolders, for RES_CLI_*.txt files and replays each one
    ''' through ActualizarResultadosDesdeFichero. The file for the current hour and minute in
    ''' today's folder is skipped. For example, at 14:05 the skipped path ends in
    ''' sFechaHoy\RES_CLI_14_05.txt.
    ''' </summary>
    Public Sub ActualizarResultadosDesdeTexto()

        Dim sHoraMinuto As String
        Dim sFicheroResultados As String

        sHoraMinuto = Format(My.Computer.Clock.LocalTime.Hour, "00") & "_" & Format(My.Computer.Clock.LocalTime.Minute, "00")

        Try

            For Each sFicheroResultados In My.Computer.FileSystem.GetFiles(DiscoBase & "\Drasara\log\", FileIO.SearchOption.SearchAllSubDirectories, "RES_CLI_*.txt")

                ' GetFullPath and the separator replacement put the built path in the same full
                ' form that GetFiles returns, so that the plain string comparison can match it.
                If sFicheroResultados <> IO.Path.GetFullPath((DiscoBase & "\Drasara\log\" & sFechaHoy & "\RES_CLI_" & sHoraMinuto & ".txt").Replace("\"c, IO.Path.DirectorySeparatorChar)) Then

                    ActualizarResultadosDesdeFichero(sFicheroResultados, "")

                End If

            Next


        Catch ex As Exception
            WriteLog(ex.ToString, 0)
        End Try

    End Sub
    ''' <summary>
    ''' Treats each line of the file as one SQL statement and runs them in order. It does nothing
    ''' when the file is missing or bMySqlConnection is False. When every statement succeeds, the
    ''' file is deleted. Any other exception, such as a read failure, is swallowed by the outer
    ''' catch.
    ''' </summary>
    Public Sub ActualizarResultadosDesdeFichero(sFicheroResultados As String, sLogfile As String)

        Dim aSentenciasSql() As String
        Dim i As Integer
        Dim cmmd As Odbc.OdbcCommand
        Dim bErrorEndSentencia As Boolean

        Try

            If File.Exists(sFicheroResultados) = True Then

                If bMySqlConnection = True Then

                    ' Soyel ultimo en comprobar que la conexión mysql esta bien

                    bErrorEndSentencia = False

                    ' An empty file gives a zero-length array; UBound is then -1, so the loop is
                    ' skipped and the file is deleted.
                    aSentenciasSql = File.ReadAllLines(sFicheroResultados)

                    For i = 0 To UBound(aSentenciasSql)

                        cmmd = New Odbc.OdbcCommand(aSentenciasSql(i), odbcMysql)

                        Try
                            cmmd.ExecuteNonQuery()
                        Catch ex As Exception
                            ' Clearing the flag makes every later replay call skip its work until
                            ' other code sets the flag again.
                            bMySqlConnection = False
                            WriteLog("No se puede actualizar el resultado guardado en el archivo " & sFicheroResultados & ex.ToString & " SentenciaSQL = " & aSentenciasSql(i), 0)
                            bErrorEndSentencia = True
                            ' Leaving at the first failure keeps in the file only the failed
                            ' statement and those after it, so the next pass does not run again
                            ' the ones that already succeeded.
                            File.WriteAllLines(sFicheroResultados, aSentenciasSql.Skip(i))
                            Exit Sub
                        End Try

                    Next

                    If bErrorEndSentencia = False Then

                        Try
                            File.Delete(sFicheroResultados)
                        Catch ex As Exception
                        End Try

                    End If

                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same scan as ActualizarResultadosDesdeTexto, but for MAIL_CLI_*.txt files; the file for the
    ''' current minute in today's folder is skipped.
    ''' </summary>
    Public Sub ActualizarCorreosDesdeTexto()

        Dim sHoraMinuto As String
        Dim sFicheroCorroeos As String

        sHoraMinuto = Format(My.Computer.Clock.LocalTime.Hour, "00") & "_" & Format(My.Computer.Clock.LocalTime.Minute, "00")

        Try

            For Each sFicheroCorroeos In My.Computer.FileSystem.GetFiles(DiscoBase & "\Drasara\log\", FileIO.SearchOption.SearchAllSubDirectories, "MAIL_CLI_*.txt")


                If sFicheroCorroeos <> IO.Path.GetFullPath((DiscoBase & "\Drasara\log\" & sFechaHoy & "\MAIL_CLI_" & sHoraMinuto & ".txt").Replace("\"c, IO.Path.DirectorySeparatorChar)) Then

                    ActualizarCorreosDesdeFichero(sFicheroCorroeos)

                End If

            Next

        Catch ex As Exception
            WriteLog(ex.ToString, 0)
        End Try

    End Sub

    ''' <summary>
    ''' Replays mail statements line by line, the same way as ActualizarResultadosDesdeFichero. One
    ''' difference: a failed statement here does not clear bMySqlConnection. The file is deleted
    ''' only when every line succeeds.
    ''' </summary>
    Public Sub ActualizarCorreosDesdeFichero(sFicheroCorroeos As String)

        Dim aSentenciasSql() As String
        Dim i As Integer
        Dim cmmd As Odbc.OdbcCommand
        Dim bErrorEndSentencia As Boolean

        Try

            If File.Exists(sFicheroCorroeos) = True Then

                If bMySqlConnection = True Then

                    ' Soyel ultimo en comprobar que la conexión mysql esta bien

                    bErrorEndSentencia = False

                    aSentenciasSql = File.ReadAllLines(sFicheroCorroeos)

                    For i = 0 To UBound(aSentenciasSql)

                        cmmd = New Odbc.OdbcCommand(aSentenciasSql(i), odbcMysql)

                        Try
                            cmmd.ExecuteNonQuery()
                        Catch ex As Exception
                            WriteLog("No se puede actualizar el resultado guardado en el archivo " & sFicheroCorroeos & ex.ToString & " SentenciaSQL = " & aSentenciasSql(i), 0)
                            bErrorEndSentencia = True
                            ' The failed statement and every later one are kept. For example, a
                            ' failure at index 2 of five lines leaves the last three lines in the
                            ' file.
                            File.WriteAllLines(sFicheroCorroeos, aSentenciasSql.Skip(i))
                            Exit Sub
                        End Try

                    Next

                    If bErrorEndSentencia = False Then

                        Try
                            File.Delete(sFicheroCorroeos)
                        Catch ex As Exception
                        End Try

                    End If

                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Deletes the Seguridad rows whose FinCopia equals sFunc, using the connection the caller
    ''' supplies. The key is bound as a positional parameter, and a Nothing argument becomes an
    ''' empty string. All errors are ignored, so the caller gets no sign of failure.
    ''' </summary>
    Public Sub BorrarRegistroParado(odbcMysqlTmp As Odbc.OdbcConnection, sFunc As String)

        Dim sql As String
        Dim OdbcCmmd As Odbc.OdbcCommand

        Try

            sql = "DELETE FROM Seguridad WHERE FinCopia = ?"
            OdbcCmmd = New Odbc.OdbcCommand(sql, odbcMysqlTmp)
            OdbcCmmd.Parameters.AddWithValue("@FinCopia", If(sFunc, ""))
            Try
                OdbcCmmd.ExecuteNonQuery()
            Catch ex As Exception
            End Try

        Catch ex As Exception
        End Try
    End Sub

End Module

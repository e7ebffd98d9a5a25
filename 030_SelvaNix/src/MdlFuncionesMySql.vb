' Database helpers for a transmitter process that matches a found file (described by
' strArchivoEncontrado) against the Servicios and Clientes tables. Matching clients get a slot in
' the shared arrClientes array, with their delivery settings loaded and a ClassThread started.
' Each client-service pair gets a cell in arrTransmisiones. The same shared connection bdMySQL
' serves every query; any database error clears bConexionMySql, and AbrirBaseMySql reopens only
' the connections whose flag is False, so it must run before the other methods and again after a
' failure. Other helpers store file contents in Envios_Ficheros, record a UTC activity stamp in
' Seguridad, and fill WinForms lists.
Option Strict Off
Option Explicit On
Imports ADODB
Module MdlFuncionesMySql
    ''' <summary>
    ''' Each of the two connections is reopened only when its own flag is False. The main one is
    ''' closed and dropped first. The TH one is simply replaced by a new object. Calling this
    ''' repeatedly is therefore cheap while both links are up.
    ''' </summary>
    Public Sub AbrirBaseMySql()

        If bConexionMySql = False Then

            Try
                ' Close throws when bdMySQL was never opened or is already broken. The Catch only
                ' keeps the flag False, so the reopen below still runs.
                bdMySQL.Close()
                bdADO = Nothing
                bConexionMySql = False
            Catch ex As Exception
                bConexionMySql = False
            End Try
            Try
                bdADO = New ADOconnection
                bdMySQL = bdADO.OpenDatabase("", "", "rallalin_allsports", 4, "W")
                ' A Nothing result without an exception is also treated as a failed connection.
                If IsNothing(bdMySQL) = False Then
                    bConexionMySql = True
                Else
                    bConexionMySql = False
                End If
            Catch ex As Exception
                bConexionMySql = False
            End Try
        End If
        ' The TH connection has its own ADOconnection object and flag, so a failure on one
        ' connection leaves the other's state untouched.
        If bConexionMySqlTH = False Then
            Try
                bdADOTH = New ADOconnection
                bdMySQLTH = bdADOTH.OpenDatabase("", "", "rallalin_allsports", 4, "W")
                If IsNothing(bdMySQLTH) = False Then
                    bConexionMySqlTH = True
                Else
                    bConexionMySqlTH = False
                End If
            Catch ex As Exception
                bConexionMySqlTH = False
            End Try
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Doubles backslashes and single quotes so the value can sit inside a quoted SQL literal:
    ''' O'Neil\x becomes O''Neil\\x. It is applied only to text values placed between quotes.
    ''' Numeric ids elsewhere are concatenated without it.
    ''' </summary>
    Private Function EscaparSql(ByVal sValor As String) As String
        Return Replace(Replace(sValor, "\", "\\"), "'", "''")
    End Function
    ''' <summary>
    ''' Returns 0 when at least one non-prohibited service matches the current file. It returns -1
    ''' when the count is zero, no row comes back, or the count is DBNull, and the DBNull case is
    ''' not logged. It returns 1 when the query throws, so callers can tell a database failure from
    ''' "no services".
    ''' </summary>
    Public Function CheckIfExistenServicios() As Integer
        Dim res As Integer
        Dim sSql As String
        Dim AdoServicios As Recordset

        res = -1
        sSql = "SELECT COUNT(idServicio) FROM Servicios"
        sSql = sSql & " WHERE Prohibido = 0"
        sSql = sSql & " AND SiglasProducto = '" & EscaparSql(Trim(strArchivoEncontrado.SiglasServicio)) & "'"
        sSql = sSql & " AND idCompe = " & Trim(strArchivoEncontrado.idCompe)
        ' A nonzero idTabla narrows the match to that table only. Otherwise the match takes rows
        ' with idEquipo 0 plus rows for either of the file's two ids. For example, idLoc 12 and
        ' idVis 30 give AND (idEquipo = 0 OR idEquipo = 12 OR idEquipo = 30).
        If strArchivoEncontrado.idTabla <> 0 Then
            sSql = sSql & " AND idTabla =  " & Trim(strArchivoEncontrado.idTabla)
        Else
            sSql = sSql & " AND (idEquipo =  0"
            sSql = sSql & " OR idEquipo =  " & Trim(strArchivoEncontrado.idLoc)
            sSql = sSql & " OR idEquipo =  " & Trim(strArchivoEncontrado.idVis)
            sSql = sSql & ")"
        End If
        Try
            AdoServicios = New ADODB.Recordset
            AdoServicios.Open(sSql, bdMySQL)
            ' A COUNT without GROUP BY always yields one row, so the EOF branch only logs when the
            ' driver returns nothing at all.
            If AdoServicios.EOF = False Then
                If IsDBNull(AdoServicios.Fields(0).Value) = False Then
                    If AdoServicios.Fields(0).Value <> 0 Then
                        res = 0
                    Else
                        'No hay servicios asociados.
                        WriteLog(FicheroLog, "CheckIfExistenServicios, No existe servicio: Sentencia Sql = " & sSql & ".  Fichero: " & strArchivoEncontrado.Archivo, 0)
                        res = -1
                    End If
                End If
            Else
                WriteLog(FicheroLog, "CheckIfExistenServicios, No existe servicio: Sentencia Sql = " & sSql & ".  Fichero: " & strArchivoEncontrado.Archivo, 0)
            End If
            AdoServicios.Close()
            AdoServicios = Nothing
            Return res
        Catch ex As Exception
            WriteLog(FicheroLog, "Error en CheckIfExistenServicios: Sentencia Sql = " & sSql & ". ERR = " & ex.ToString, 0)
            ' Clearing the flag makes the next AbrirBaseMySql call reopen the main connection.
            bConexionMySql = False
            res = 1
            Return res
        End Try
    End Function
    ''' <summary>
    ''' Uses the same service filter as CheckIfExistenServicios, but also excludes quarantined
    ''' services and joins Clientes to get each client's idTipoEnvio. For every row with a supported
    ''' delivery type, it finds or creates the client's slot and writes the service into
    ''' arrTransmisiones at that slot and column IndiceServicio.
    ''' </summary>
    Public Sub BuscarClientesParaServicioNuevo(ByVal IndiceServicio As Short)
        Dim sSql As String
        Dim AdoClientes As Recordset
        Dim idCliente As Integer
        Dim indiceCliente As Short

        sSql = "SELECT SER.*, CLI.idTipoEnvio FROM Servicios SER, Clientes CLI"
        sSql = sSql & " WHERE Prohibido = 0 AND SER.idCuarentena = 0"
        sSql = sSql & " AND SiglasProducto = '" & EscaparSql(Trim(strArchivoEncontrado.SiglasServicio)) & "'"
        sSql = sSql & " AND idCompe = " & Trim(strArchivoEncontrado.idCompe)
        If strArchivoEncontrado.idTabla <> 0 Then
            sSql = sSql & " AND idTabla =  " & Trim(strArchivoEncontrado.idTabla)
        Else
            sSql = sSql & " AND (idEquipo =  0"
            sSql = sSql & " OR idEquipo =  " & Trim(strArchivoEncontrado.idLoc)
            sSql = sSql & " OR idEquipo =  " & Trim(strArchivoEncontrado.idVis)
            sSql = sSql & ")"
        End If
        ' ListaClientesSeleccionados is appended verbatim after IN, so it must already be a
        ' parenthesised list such as (3,7,9). An empty string means no client restriction.
        If ListaClientesSeleccionados <> "" Then
            sSql = sSql & " AND SER.idCliente IN " & ListaClientesSeleccionados
        End If
        sSql = sSql & " AND SER.idCliente = CLI.idCliente"

        Try
            AdoClientes = New ADODB.Recordset
            AdoClientes.Open(sSql, bdMySQL)
            While AdoClientes.EOF = False
                ' Types 1, 2, 4, 5 and 6 are the same set RellenarDatosCliente accepts when
                ' loading a client. Rows with any other type are logged and skipped.
                Select Case AdoClientes.Fields("idTipoEnvio").Value
                    Case 2, 5, 6, 1, 4
                        idCliente = AdoClientes.Fields("idCliente").Value
                        ' GetIndiceCliente may create the slot, load the client and start its
                        ' thread on the first service found for that client.
                        indiceCliente = GetIndiceCliente(idCliente)
                        AnadirServicioCliente(IndiceServicio, indiceCliente, AdoClientes.Fields("idServicio").Value, AdoClientes.Fields("idProducto").Value)
                    Case Else
                        WriteLog(FicheroLog, "BuscarClientesParaServicioNuevo, no existe servicio transmitible para " & strArchivoEncontrado.nbServicio, 0)
                End Select
                AdoClientes.MoveNext()
            End While
            AdoClientes.Close()
            AdoClientes = Nothing
        Catch ex As Exception
            WriteLog(FicheroLog, "Error en BuscarClientesParaServicioNuevo: " & ex.ToString, 0)
            bConexionMySql = False
            ' Besides logging, sends a notification mail containing the machine name, the SQL text
            ' and the exception.
            Call Enviarcorreo("", "avisos@soporte.example", "Error, Transmisor, BuscarClientesParaServicioNuevo", "Maquina: " & Maquina & ". Error en BuscarClientesParaServicioNuevo: Sentencia Sql = " & sSql & ". ERR = " & ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Finds the slot in three stages. First it looks for a slot already holding idCliente. Next it
    ''' takes the first free slot, marked by idCliente -1. Otherwise it grows both shared arrays by
    ''' 10 and uses the first new slot. Only new clients are loaded and counted. For example, with
    ''' NumeroMaximoClientes 20 and all slots taken, arrClientes is resized to upper bound 30, slots
    ''' 20 to 29 are initialised, 20 is returned, and the maximum becomes 30. Returns -1 on any
    ''' exception.
    ''' </summary>
    Public Function GetIndiceCliente(ByVal idCliente As Integer) As Short
        Dim indice As Short
        Dim indice_libre As Short
        Dim indice2 As Short

        Try
            indice_libre = -1
            indice2 = -1
            For indice = 0 To NumeroMaximoClientes - 1
                If arrClientes(indice).idCliente = idCliente Then
                    indice2 = indice
                    indice_libre = indice
                    Exit For
                End If
            Next
            ' An existing client returns straight away, without reloading its data or starting
            ' another thread.
            If indice_libre = -1 Then
                For indice = 0 To NumeroMaximoClientes - 1
                    If arrClientes(indice).idCliente = -1 Then
                        indice2 = indice
                        indice_libre = indice
                        Exit For
                    End If
                Next
                If indice2 = -1 Then
                    ' Both arrays grow together because arrTransmisiones is indexed by the same
                    ' client index. ReDim Preserve can only change the last dimension of a
                    ' multidimensional array. The two-dimensional array is therefore rebuilt and
                    ' copied element by element.
                    ReDim Preserve arrClientes(NumeroMaximoClientes + 10)
                    InicializarArrayClientes(NumeroMaximoClientes, NumeroMaximoClientes + 10 - 1)
                    Dim arrTransmisionesNuevo(NumeroMaximoClientes + 10, NumeroMaximoServicios) As STR__CLIENTES_SERVICIOS
                    If arrTransmisiones IsNot Nothing Then
                        ' Math.Min keeps both loop bounds inside the old and the new array
                        ' whatever their current upper bounds are.
                        For i As Integer = 0 To Math.Min(UBound(arrTransmisiones, 1), NumeroMaximoClientes + 10)
                            For j As Integer = 0 To Math.Min(UBound(arrTransmisiones, 2), NumeroMaximoServicios)
                                arrTransmisionesNuevo(i, j) = arrTransmisiones(i, j)
                            Next
                        Next
                    End If
                    arrTransmisiones = arrTransmisionesNuevo
                    ' Initialises the new client rows (old maximum up to old maximum + 9) across
                    ' every service column.
                    InicializarArrayTransmisiones(NumeroMaximoClientes, NumeroMaximoClientes + 10 - 1, 0, NumeroMaximoServicios - 1)
                    indice2 = NumeroMaximoClientes
                    indice_libre = NumeroMaximoClientes
                    ' The maximum is raised only after its old value has served as the new slot
                    ' index and as the start of the initialised ranges.
                    NumeroMaximoClientes = NumeroMaximoClientes + 10
                End If
                ' The slot index is filled from the database and its delivery thread started
                ' before the index is handed back to the caller.
                RellenarDatosCliente(indice2, idCliente)
                WriteLog(FicheroLog, "Alta de cliente, el indice de cliente " & Trim(indice2) & " corresponde a idCliente " & Trim(idCliente), 1)
                NumeroClientesActivos += 1
            End If
            Return indice_libre
        Catch ex As Exception
            WriteLog(FicheroLog, "GetIndiceCliente, err " & ex.ToString, 1)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Loads the client row only when its idTipoEnvio is 1, 2, 4, 5 or 6, then fills the common
    ''' fields. Types 1 and 4 fill FtpData; types 2, 5 and 6 fill HttpData. A ClassThread is created
    ''' and started with the slot index and protocol. When no row matches, the slot is left
    ''' untouched and no thread is started.
    ''' </summary>
    Public Sub RellenarDatosCliente(ByVal indiceCliente As Short, ByVal idCliente As Integer)
        Dim sSql As String
        Dim AdoCliente As Recordset

        ' Under Option Strict Off, Trim turns the integer id into text for the SQL string.
        sSql = "SELECT * FROM Clientes WHERE idCliente = " & Trim(idCliente) & ""
        sSql = sSql & " AND (idTipoEnvio = " & Trim(1) & " OR IdTipoEnvio = " & Trim(2) & ""
        sSql = sSql & " OR IdTipoEnvio = " & Trim(4) & " OR IdTipoEnvio = " & Trim(5) & ""
        sSql = sSql & " OR IdTipoEnvio = " & Trim(6) & ")"

        Try
            AdoCliente = New ADODB.Recordset
            AdoCliente.Open(sSql, bdMySQL)
            If AdoCliente.EOF = False Then
                arrClientes(indiceCliente).idCliente = idCliente
                arrClientes(indiceCliente).Cliente = Trim(AdoCliente.Fields("nbCliente").Value)
                arrClientes(indiceCliente).DirectorioTransmision = ""
                arrClientes(indiceCliente).Estado = 0
                arrClientes(indiceCliente).idTipoProtocolo = AdoCliente.Fields("idTipoEnvio").Value
                arrClientes(indiceCliente).NivelTrace = AdoCliente.Fields("Trace").Value
                arrClientes(indiceCliente).bEmailError = AdoCliente.Fields("emailError").Value
                arrClientes(indiceCliente).EmailErrorAdd = Trim(AdoCliente.Fields("emailErrorAdd").Value)

                ' The stored idTipoEnvio picks which column group is copied. The FTP and HTTP
                ' columns of the other protocol are not read.
                Select Case arrClientes(indiceCliente).idTipoProtocolo
                    Case 1
                        arrClientes(indiceCliente).FtpData.Directorio = Trim(AdoCliente.Fields("Envio_Ftp_Directorio").Value)
                        arrClientes(indiceCliente).FtpData.FtpAdd = Trim(AdoCliente.Fields("Envio_Ftp_Host").Value)
                        arrClientes(indiceCliente).FtpData.FtpPassive = AdoCliente.Fields("Envio_Ftp_Passive").Value
                        arrClientes(indiceCliente).FtpData.TLS = AdoCliente.Fields("Envio_Ftp_ftps").Value
                        arrClientes(indiceCliente).FtpData.Port = Trim(AdoCliente.Fields("Envio_Ftp_Puerto").Value)
                        arrClientes(indiceCliente).FtpData.Pwd = Trim(AdoCliente.Fields("Envio_Ftp_Password").Value)
                        arrClientes(indiceCliente).FtpData.User = Trim(AdoCliente.Fields("Envio_Ftp_Usuario").Value)
                    Case 2
                        arrClientes(indiceCliente).HttpData.Pwd = Trim(AdoCliente.Fields("Envio_Http_Password").Value)
                        arrClientes(indiceCliente).HttpData.Url = Trim(AdoCliente.Fields("Envio_Http_Url").Value)
                        If InStr(LCase(arrClientes(indiceCliente).HttpData.Url), "http://") = 0 And InStr(LCase(arrClientes(indiceCliente).HttpData.Url), "https://") = 0 Then
                            arrClientes(indiceCliente).HttpData.Url = "http://" & arrClientes(indiceCliente).HttpData.Url
                        End If
                        ' Only type 2 reads the HTTP user; types 5 and 6 set the password and URL
                        ' only.
                        arrClientes(indiceCliente).HttpData.User = Trim(AdoCliente.Fields("Envio_Http_Usuario").Value)
                    Case 4
                        arrClientes(indiceCliente).FtpData.Directorio = Trim(AdoCliente.Fields("Envio_Ftp_Directorio").Value)
                        arrClientes(indiceCliente).FtpData.FtpAdd = Trim(AdoCliente.Fields("Envio_Ftp_Host").Value)
                        ' Type 4 reads the same FTP columns as type 1 but forces passive mode and
                        ' TLS to 0, whatever values are stored.
                        arrClientes(indiceCliente).FtpData.FtpPassive = 0
                        arrClientes(indiceCliente).FtpData.TLS = 0
                        arrClientes(indiceCliente).FtpData.Port = Trim(AdoCliente.Fields("Envio_Ftp_Puerto").Value)
                        arrClientes(indiceCliente).FtpData.Pwd = Trim(AdoCliente.Fields("Envio_Ftp_Password").Value)
                        arrClientes(indiceCliente).FtpData.User = Trim(AdoCliente.Fields("Envio_Ftp_Usuario").Value)
                    Case 5
                        arrClientes(indiceCliente).HttpData.Pwd = Trim(AdoCliente.Fields("Envio_Http_Password").Value)
                        arrClientes(indiceCliente).HttpData.Url = Trim(AdoCliente.Fields("Envio_Http_Url").Value)
                        If InStr(LCase(arrClientes(indiceCliente).HttpData.Url), "http://") = 0 And InStr(LCase(arrClientes(indiceCliente).HttpData.Url), "https://") = 0 Then
                            arrClientes(indiceCliente).HttpData.Url = "http://" & arrClientes(indiceCliente).HttpData.Url
                        End If
                    Case 6
                        arrClientes(indiceCliente).HttpData.Pwd = Trim(AdoCliente.Fields("Envio_Http_Password").Value)
                        arrClientes(indiceCliente).HttpData.Url = Trim(AdoCliente.Fields("Envio_Http_Url").Value)
                        If InStr(LCase(arrClientes(indiceCliente).HttpData.Url), "http://") = 0 And InStr(LCase(arrClientes(indiceCliente).HttpData.Url), "https://") = 0 Then
                            arrClientes(indiceCliente).HttpData.Url = "http://" & arrClientes(indiceCliente).HttpData.Url
                        End If
                End Select

                AdoCliente.Close()
                AdoCliente = Nothing
                'inicializar thread
                arrClientes(indiceCliente).Thread = New ClassThread(indiceCliente, arrClientes(indiceCliente).idTipoProtocolo)
                arrClientes(indiceCliente).Thread.Start()
            Else
                AdoCliente.Close()
                AdoCliente = Nothing
            End If
        Catch ex As Exception
            WriteLog(FicheroLog, "RellenarDatosCliente: " & ex.ToString, 0)
            bConexionMySql = False
            Call Enviarcorreo("", "avisos@soporte.example", "Error, Transmisor, RellenarDatosCliente", "Maquina: " & Maquina & ".Error en RellenarDatosCliente: Sentencia Sql = " & sSql & ". ERR = " & ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Overwrites the cell for this client and service. It stores the ids and resets the update
    ''' flag, state, retry count and elapsed seconds to zero. Calling it again for a pair that
    ''' already exists restarts that pair's transmission state. Both indices must be within the
    ''' current bounds of arrTransmisiones.
    ''' </summary>
    Public Sub AnadirServicioCliente(ByVal indiceServicio As Short, ByVal indiceCliente As Short, ByVal idServicio As Integer, ByVal idProducto As Integer)
        arrTransmisiones(indiceCliente, indiceServicio).idServicio = idServicio
        arrTransmisiones(indiceCliente, indiceServicio).idProducto = idProducto
        arrTransmisiones(indiceCliente, indiceServicio).bActualizado = False
        arrTransmisiones(indiceCliente, indiceServicio).idEstadoTrs = 0
        arrTransmisiones(indiceCliente, indiceServicio).nReintentos = 0
        arrTransmisiones(indiceCliente, indiceServicio).SegundosDesdeUltimoIntento = 0
    End Sub
    ''' <summary>
    ''' Fills the combo with ELista items from ClientesMaster, ordered by name.
    ''' </summary>
    Public Sub ListaClientesMaster(ByVal cb1 As System.Windows.Forms.ComboBox)
        'lista clientes master en el combo
        Dim AdoQueryCln As Recordset
        Dim sSql As String

        sSql = ""

        Try
            AdoQueryCln = New ADODB.Recordset
            sSql = "SELECT nbClienteMaster, idClienteMaster FROM ClientesMaster ORDER By nbClienteMaster"
            AdoQueryCln.Open(sSql, bdMySQL)
            ' The combo is cleared only after the query has opened, so a failing query leaves the
            ' previous items in place.
            cb1.Items.Clear()
            Do While AdoQueryCln.EOF = False
                cb1.Items.Add(New ELista(Trim(AdoQueryCln.Fields("nbClienteMaster").Value), AdoQueryCln.Fields("idClienteMaster").Value, ""))
                AdoQueryCln.MoveNext()
            Loop
            AdoQueryCln.Close()
            AdoQueryCln = Nothing
        Catch ex As Exception
            MsgBox("Error accediendo Base de datos, no se puee sacar lista de Clientes Master. " & ex.ToString, MsgBoxStyle.Critical, "Atención")
            WriteLog(FicheroLog, "Error en ListaClientesMaster: " & ex.ToString, 0)
            bConexionMySql = False
        End Try
    End Sub
    ''' <summary>
    ''' Lists the non-quarantined clients of one master client, ordered by name, as ELista items.
    ''' </summary>
    Public Sub ListaClientes(ByVal Lst As System.Windows.Forms.CheckedListBox, ByVal idClienteMaster As Integer)
        'lista clientes del cliente master en la lista
        Dim AdoQueryCln As Recordset
        Dim sSql As String

        sSql = ""

        Try
            AdoQueryCln = New ADODB.Recordset
            sSql = "SELECT nbCliente, idCliente FROM Clientes WHERE idCuarentena = 0 " & _
                " AND  idClienteMaster = " & Trim(idClienteMaster) & " ORDER BY nbCliente"
            AdoQueryCln.Open(sSql, bdMySQL)
            ' Clearing after the query opens keeps the old items when the query fails.
            Lst.Items.Clear()
            Do While AdoQueryCln.EOF = False
                Lst.Items.Add(New ELista(Trim(AdoQueryCln.Fields("nbCliente").Value), AdoQueryCln.Fields("idCliente").Value, ""))
                AdoQueryCln.MoveNext()
            Loop
            AdoQueryCln.Close()
            AdoQueryCln = Nothing
        Catch ex As Exception
            MsgBox("Error accediendo Base de datos, no se puee sacar lista de Clientes. " & ex.ToString, MsgBoxStyle.Critical, "Atención")
            WriteLog(FicheroLog, "Error en ListaClientes: " & ex.ToString, 0)
            bConexionMySql = False
        End Try
    End Sub
    ''' <summary>
    ''' Reads the whole file as text in the system's default encoding, then inserts it into
    ''' Envios_Ficheros under sClave only if that key has no row yet. An existing key keeps its
    ''' stored content. The file is read outside the Try, so a read error reaches the caller instead
    ''' of being logged here.
    ''' </summary>
    Public Sub GuardarArchivoATransmitir(ByVal sClave As String, ByVal sFicheroATransmitir As String)
        Dim IniTime As Integer
        Dim FinTime As Integer
        Dim oRs As ADODB.Recordset
        Dim sSql As String
        Dim sFichero As String
        Dim Texto As String
        sFichero = GetFileInString2(sFicheroATransmitir)

        sSql = ""

        Try
            IniTime = My.Computer.Clock.TickCount
            oRs = New ADODB.Recordset
            sSql = "SELECT *  FROM Envios_Ficheros WHERE idFicheroEnviado = '" & EscaparSql(Trim(sClave)) & "'"
            ' A dynamic cursor with optimistic locking lets AddNew and Update run through the same
            ' recordset.
            oRs.Open(sSql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If oRs.EOF = True Then
                oRs.AddNew()
                oRs.Fields("idFicheroEnviado").Value = sClave
                oRs.Fields("FicheroEnviado").Value = sFichero
                oRs.Update()
            End If
            oRs.Close()
            oRs = Nothing
            FinTime = My.Computer.Clock.TickCount
            ' Elapsed milliseconds are split into whole seconds and a remainder. For example, 2345
            ' ms is logged as 2 sgs y 345 milesimas.
            IniTime = FinTime - IniTime
            Texto = "GuardarArchivoATransmitir, " & sFicheroATransmitir & " Ha tardado: " & Trim(IniTime \ 1000) & " sgs y " & Trim(IniTime Mod 1000) & " milesimas. "
            WriteLog(FicheroLog, Texto, 1)
        Catch ex As Exception
            WriteLog(FicheroLog, "Error en GuardarArchivoATransmitir: " & sFicheroATransmitir & ". ERR: " & ex.ToString, 0)
            bConexionMySql = False

            Call Enviarcorreo("", "avisos@soporte.example", "Error, Transmisor, GuardarArchivoATransmitir", "Maquina: " & Maquina & ". Error en GuardarArchivoATransmitir: Sentencia Sql = " & sSql & ". ERR = " & ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Decodes the bytes with Encoding.Default, so bytes outside that code page may not come back
    ''' unchanged.
    ''' </summary>
    Private Function GetFileInString2(ByVal szfile As String) As String
        Dim tEncoder As System.Text.Encoding
        tEncoder = System.Text.Encoding.Default
        Dim byData() As Byte = My.Computer.FileSystem.ReadAllBytes(szfile)
        Dim tResult2 As String = ""
        tResult2 = tEncoder.GetString(byData)
        GetFileInString2 = tResult2

    End Function
    ''' <summary>
    ''' Works like BuscarClientesParaServicioNuevo, but first excludes the clients that
    ''' GetClientesYaActivosConServicio reports as already active for this service index. Only
    ''' clients not yet attached to the service get a transmission cell, so existing cells keep
    ''' their state.
    ''' </summary>
    Public Sub BuscarClientesNoActivosParaServicio(ByVal IndiceServicio As Short)
        Dim sSql As String
        Dim AdoClientes As Recordset
        Dim idCliente As Integer
        Dim indiceCliente As Short
        Dim ClientesYaActivosConServicio As String

        ClientesYaActivosConServicio = GetClientesYaActivosConServicio(IndiceServicio)

        sSql = "SELECT SER.*, CLI.idTipoEnvio FROM Servicios SER, Clientes CLI"
        sSql = sSql & " WHERE Prohibido = 0 AND SER.idCuarentena = 0"
        sSql = sSql & " AND SiglasProducto = '" & EscaparSql(Trim(strArchivoEncontrado.SiglasServicio)) & "'"
        sSql = sSql & " AND idCompe = " & Trim(strArchivoEncontrado.idCompe)
        If strArchivoEncontrado.idTabla <> 0 Then
            sSql = sSql & " AND idTabla =  " & Trim(strArchivoEncontrado.idTabla)
        Else
            sSql = sSql & " AND (idEquipo =  0"
            sSql = sSql & " OR idEquipo =  " & Trim(strArchivoEncontrado.idLoc)
            sSql = sSql & " OR idEquipo =  " & Trim(strArchivoEncontrado.idVis)
            sSql = sSql & ")"
        End If
        ' The list is appended verbatim after NOT IN and must already be parenthesised. An empty
        ' string adds no exclusion.
        If ClientesYaActivosConServicio <> "" Then
            sSql = sSql & " AND SER.idCliente NOT IN " & ClientesYaActivosConServicio
        End If
        If ListaClientesSeleccionados <> "" Then
            sSql = sSql & " AND SER.idCliente IN " & ListaClientesSeleccionados
        End If
        sSql = sSql & " AND SER.idCliente = CLI.idCliente"

        Try
            AdoClientes = New ADODB.Recordset
            AdoClientes.Open(sSql, bdMySQL)
            While AdoClientes.EOF = False
                ' Accepts the same five delivery types as the other search. Rows of other types
                ' are skipped here without logging.
                If AdoClientes.Fields("idTipoEnvio").Value = 1 Or AdoClientes.Fields("idTipoEnvio").Value = 2 Or AdoClientes.Fields("idTipoEnvio").Value = 4 Or AdoClientes.Fields("idTipoEnvio").Value = 5 Or AdoClientes.Fields("idTipoEnvio").Value = 6 Then
                    idCliente = AdoClientes.Fields("idCliente").Value
                    indiceCliente = GetIndiceCliente(idCliente)
                    AnadirServicioCliente(IndiceServicio, indiceCliente, AdoClientes.Fields("idServicio").Value, AdoClientes.Fields("idProducto").Value)
                End If
                AdoClientes.MoveNext()
            End While
            AdoClientes.Close()
            AdoClientes = Nothing
        Catch ex As Exception
            WriteLog(FicheroLog, "Error en BuscarClientesNoActivosParaServicio: " & ex.ToString, 0)
            bConexionMySql = False
            Call Enviarcorreo("", "avisos@soporte.example", "Error, Transmisor, BuscarClientesNoActivosParaServicio", "Maquina: " & Maquina & ". Error en BuscarClientesParaServicioNuevo: Sentencia Sql = " & sSql & ". ERR = " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the current UTC time into InicioCopia of the Seguridad row keyed by TRS- plus the
    ''' machine name. The UPDATE only touches an existing row, which IniciarActividad creates.
    ''' Errors are swallowed and do not clear bConexionMySql.
    ''' </summary>
    Public Sub ActualizarActividad()
        Dim sFechaHoraActual As String
        Dim sSql As String
        Dim sFinCopia As String
        ' Obtiene la hora en formato ISO 8601 : yyyy-mm-ddThh:mm:ss  
        sFechaHoraActual = String.Format("{0:0000}", My.Computer.Clock.GmtTime.Year) _
            & "-" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Month) _
            & "-" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Day) _
            & "T" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Hour) _
            & ":" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Minute) _
            & ":" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Second)


        ' For a machine named PC01 the key is TRS-PC01, so each machine keeps its own row.
        sFinCopia = "TRS-" & My.Computer.Name
        sSql = "UPDATE Seguridad SET InicioCopia = '" & sFechaHoraActual & "' WHERE FinCopia = '" & EscaparSql(sFinCopia) & "'"
        Try
            bdMySQL.Execute(sSql)
        Catch EX As Exception

        End Try



    End Sub
    ''' <summary>
    ''' Upserts the Seguridad row for this machine. It opens the row by key, adds it when missing,
    ''' then sets InicioCopia and saves. Running this first makes later ActualizarActividad calls
    ''' find a row to update. Errors are ignored.
    ''' </summary>
    Public Sub IniciarActividad()

        Dim oRs As Recordset
        Dim sSql As String
        Dim sFechaHoraActual As String
        Dim sFinCopia As String
        ' Obtiene la hora en formato ISO 8601 : yyyy-mm-ddThh:mm:ss
        sFechaHoraActual = String.Format("{0:0000}", My.Computer.Clock.GmtTime.Year) _
          & "-" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Month) _
          & "-" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Day) _
          & "T" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Hour) _
          & ":" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Minute) _
          & ":" & String.Format("{0:00}", My.Computer.Clock.GmtTime.Second)
        sFinCopia = "TRS-" & My.Computer.Name
        Try
            sSql = "SELECT * FROM Seguridad WHERE FinCopia = '" & EscaparSql(sFinCopia) & "'"
            oRs = New ADODB.Recordset
            oRs.Open(sSql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            ' Only a new row needs its FinCopia key set. An existing row already carries it.
            If oRs.EOF = True Then
                oRs.AddNew()
                oRs.Fields("FinCopia").Value = sFinCopia
            End If
            oRs.Fields("InicioCopia").Value = sFechaHoraActual
            oRs.Update()
            oRs.Close()
            oRs = Nothing
        Catch EX As Exception

        End Try
    End Sub
End Module

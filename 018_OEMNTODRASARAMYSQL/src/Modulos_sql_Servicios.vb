Imports System.Data.Odbc

''' <summary>
''' Servicios de los clientes (tabla Servicios) por ODBC, para frmServicios_UTIL.
''' </summary>
Module Modulos_sql_Servicios

    ''' <summary>
    ''' SELECT de servicios con sus nombres; termina en un WHERE al que se añaden condiciones con AND.
    ''' Da las columnas clave de Servicios tal cual (sin usrAlta), para copiarlas por nombre.
    ''' </summary>
    Public Function Formar_Query_Servicios() As String
        Dim strSQL As String
        strSQL = "SELECT IFNULL(CLI.nbCliente,'') as nbCliente"
        strSQL = strSQL & ", IFNULL(COM.nbCompe,'') as nbCompe"
        strSQL = strSQL & ", IFNULL(PRO.nbProducto,'') as nbProducto"
        strSQL = strSQL & ", SER.idServicio, SER.idCompe, SER.idCliente, SER.idProducto, SER.SiglasProducto, SER.idEquipo, SER.idTabla"
        strSQL = strSQL & ", IFNULL(COM.idDeporte,0) as idDeporte"
        strSQL = strSQL & " FROM Servicios SER"
        strSQL = strSQL & " LEFT OUTER JOIN Clientes CLI ON SER.idCliente = CLI.idCliente"
        strSQL = strSQL & " LEFT OUTER JOIN Productos PRO ON SER.idProducto = PRO.idProducto"
        strSQL = strSQL & " LEFT OUTER JOIN Competiciones COM ON SER.idCompe = COM.idCompe"
        strSQL = strSQL & " WHERE idServicio > 0"
        strSQL = strSQL & "   AND COM.idEstado = 0"
        Formar_Query_Servicios = strSQL
    End Function

    Public Sub Cargar_Servicios_DataGrid(ByVal dgv As DataGridView, ByVal sWhere As String)
        Cargar_DataGrid(dgv, Formar_Query_Servicios() & " " & sWhere & " ORDER BY nbCliente, COM.idDeporte, nbCompe, SER.SiglasProducto")
    End Sub

    ''' <summary>
    ''' Competiciones (abiertas) en que el cliente tiene servicios, una por fila, para el alta masiva.
    ''' </summary>
    Public Sub Cargar_Servicios_DataGrid_Altas_Masivas(ByVal dgv As DataGridView, ByVal sWhere As String)
        Cargar_DataGrid(dgv, "SELECT DISTINCT SER.idCompe, COM.nbCompe, COM.idDeporte FROM Servicios SER, Competiciones COM" &
                        " WHERE COM.idCompe = SER.idCompe AND COM.idEstado = 0 " & sWhere & " ORDER BY COM.idDeporte, COM.nbCompe")
    End Sub

    ''' <summary>
    ''' Deportes con servicios del cliente (iCli -1 = todos), con " [TODOS]" (-1) delante.
    ''' </summary>
    Public Sub Cargar_Servicios_Deportes_Combo(ByVal cbDep As ComboBox, ByVal iCli As Integer)
        Dim dt As DataTable = Leer_Tabla("SELECT DISTINCT COM.idDeporte FROM Servicios SER, Competiciones COM" &
                                         " WHERE COM.idCompe = SER.idCompe AND (? = -1 OR SER.idCliente = ?) ORDER BY 1", iCli, iCli)
        If dt Is Nothing Then Exit Sub
        cbDep.Items.Clear()
        cbDep.Items.Add(New addLista(" [TODOS]", -1, 0))
        For Each r As DataRow In dt.Rows
            cbDep.Items.Add(New addLista(Trim(Array_Deportes(CInt(r("idDeporte"))).sDes), CInt(r("idDeporte")), 0))
        Next
        cbDep.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Competiciones con servicios (-1 = sin filtro), " [TODAS]" (-1) delante y un separador
    ''' (-10 + deporte) por deporte cuando no se filtra por deporte.
    ''' </summary>
    Public Sub Cargar_Servicios_Competiciones_Combo(ByVal cbCom As ComboBox, ByVal iCli As Integer, ByVal iDep As Integer)
        Dim dt As DataTable = Leer_Tabla("SELECT DISTINCT SER.idCompe, COM.nbCompe, COM.idDeporte FROM Competiciones COM, Servicios SER" &
                                         " WHERE COM.idCompe = SER.idCompe AND (? = -1 OR COM.idDeporte = ?) AND (? = -1 OR SER.idCliente = ?)" &
                                         " ORDER BY 3, 2", iDep, iDep, iCli, iCli)
        If dt Is Nothing Then Exit Sub
        cbCom.Items.Clear()
        cbCom.Items.Add(New addLista(" [TODAS]", -1, 0))
        Dim iDepAux As Integer = If(iDep = -1, 0, iDep)
        For Each r As DataRow In dt.Rows
            If iDepAux <> r("idDeporte") Then
                cbCom.Items.Add(New addLista("-------- " & Array_Deportes(CInt(r("idDeporte"))).sDes & " ----------", CInt(-10 + r("idDeporte")), 0))
            End If
            If Trim(r("nbCompe")) <> "" Then cbCom.Items.Add(New addLista(Trim(r("nbCompe")), CInt(r("idCompe")), 0))
            iDepAux = r("idDeporte")
        Next
        cbCom.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Productos con servicios "SIG-Nombre" (-1 = sin filtro), " [TODOS]" (-1) delante.
    ''' </summary>
    Public Sub Cargar_Servicios_Productos_Combo(ByVal cb As ComboBox, ByVal iCli As Integer, ByVal iDep As Integer, ByVal iCom As Integer)
        Dim dt As DataTable = Leer_Tabla("SELECT DISTINCT SER.idProducto, IFNULL(SER.SiglasProducto,'') as SiglasProducto, IFNULL(PRO.nbProducto,'') as nbProducto FROM Servicios SER" &
                                         " LEFT OUTER JOIN Productos PRO ON PRO.idProducto = SER.idProducto" &
                                         " LEFT OUTER JOIN Competiciones COM ON COM.idCompe = SER.idCompe" &
                                         " WHERE idServicio > 0 AND (? = -1 OR SER.idCliente = ?) AND (? = -1 OR COM.idDeporte = ?) AND (? = -1 OR COM.idCompe = ?)",
                                         iCli, iCli, iDep, iDep, iCom, iCom)
        If dt Is Nothing Then Exit Sub
        cb.Items.Clear()
        cb.Items.Add(New addLista(" [TODOS]", -1, 0))
        For Each r As DataRow In dt.Rows
            cb.Items.Add(New addLista(Trim(r("SiglasProducto")) & "-" & Trim(r("nbProducto")), CInt(r("idProducto")), 0))
        Next
        cb.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Da a la competición idDes los servicios de idOri que aún no tiene (mismo cliente, producto,
    ''' equipo y tabla). Devuelve los servicios dados de alta.
    ''' </summary>
    Public Function Servicios_Copiar_EntreCompeticiones(ByVal idOri As Integer, ByVal idDes As Integer) As Integer
        Dim iTotal As Integer = 0
        Dim dtOri As DataTable = Leer_Tabla("SELECT * FROM Servicios WHERE idCompe = ?", idOri)
        If dtOri Is Nothing Then Return 0
        For Each r As DataRow In dtOri.Rows
            Dim dtDes As DataTable = Leer_Tabla("SELECT idServicio FROM Servicios WHERE idCompe = ? AND idCliente = ? AND idProducto = ? AND idEquipo = ? AND idTabla = ?",
                                                idDes, r("idCliente"), r("idProducto"), r("idEquipo"), r("idTabla"))
            If dtDes Is Nothing Then Exit For
            If dtDes.Rows.Count = 0 Then
                Dim sCampos As String = "idServicio", sValores As String = "?"
                Dim cmd As New OdbcCommand("", odbcMysql)
                cmd.Parameters.AddWithValue("?", Sacar_Maximo_id_Tabla("Servicios", "idServicio", ""))
                For Each col As DataColumn In dtOri.Columns
                    If col.ColumnName <> "idServicio" Then
                        sCampos = sCampos & "," & col.ColumnName : sValores = sValores & ",?"
                        cmd.Parameters.AddWithValue("?", If(col.ColumnName = "idCompe", idDes, r(col)))
                    End If
                Next
                cmd.CommandText = "INSERT INTO Servicios (" & sCampos & ") VALUES (" & sValores & ")"
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & cmd.CommandText & ", Err: " & ex.ToString)
                    Exit For
                End Try
                iTotal = iTotal + 1
            End If
        Next
        Return iTotal
    End Function

End Module

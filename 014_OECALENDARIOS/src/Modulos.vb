Imports System.Data.Odbc

Module Modulos

    Public Function CheckIfMaquinaDefinida(ByVal nbMaquina As String) As String
        Return nbMaquina
    End Function

    'Unidades (DiscoDat) de las máquinas con transmisor
    Public Sub Sacar_Maquinas_Transmisor(ByVal controlCombo As ComboBox)
        controlCombo.Items.Clear()
        Try
            For Each row As DataRow In Leer_Tabla("SELECT DiscoDat FROM Maquinas WHERE Servidor <> -1 AND Transmisor = 1 ORDER BY nbMaquina").Rows
                controlCombo.Items.Add(Trim(row("DiscoDat")))
            Next
        Catch ex As Exception
            MsgBox("Sacar_Maquinas_Transmisor, Err: " & ex.Message)
        End Try
    End Sub

    '****************************************************************************************************************
    'Estados del partido (ConceptosDeportes idTipo 8): 0 SIN COMENZAR ... 7 FINALIZADO, 9 APLAZADO
    '****************************************************************************************************************
    Public Sub Cargar_Estados_Array()
        Dim tbTmp As New DataTable
        ReDim Array_Estados(99)
        Try
            Dim da As New OdbcDataAdapter("SELECT idConcepto, nbConcepto FROM ConceptosDeportes WHERE idDeporte = 0 AND idTipo = 8", odbcMysql)
            da.Fill(tbTmp)
            da.Dispose()
        Catch ex As Exception
            MsgBox("Cargar_Estados_Array, Err: " & ex.Message)
            Exit Sub
        End Try
        For Each row As DataRow In tbTmp.Rows
            If row("idConcepto") >= 0 And row("idConcepto") <= 99 Then Array_Estados(row("idConcepto")) = Trim(row("nbConcepto"))
        Next
    End Sub

    '****************************************************************************************************************
    'Títulos de las fases por CodFase: 1 Final, 2 Semifinales, 3 Cuartos, 4 Octavos ...
    '****************************************************************************************************************
    Public Sub Cargar_Titulos_Fases()
        Array_Titulos_Fases(10) = "1ª Ronda"
        Array_Titulos_Fases(9) = "2ª Ronda"
        Array_Titulos_Fases(8) = "3ª Ronda"
        Array_Titulos_Fases(7) = "4ª Ronda"
        Array_Titulos_Fases(6) = "5ª Ronda"
        Array_Titulos_Fases(5) = "6ª Ronda"
        Array_Titulos_Fases(4) = "Octavos"
        Array_Titulos_Fases(3) = "Cuartos"
        Array_Titulos_Fases(2) = "Semifinales"
        Array_Titulos_Fases(1) = "Final"
        Array_Titulos_Fases(0) = ""
    End Sub

    '****************************************************************************************************************
    'Deportes (Conceptos idTipo 4): columna 0 nombre, columna 1 código. Rellena Array_Deportes
    '****************************************************************************************************************
    Public Sub Cargar_Deportes_DataGrid(ByVal dgv As DataGridView, ByVal sWhere As String)
        Dim ds As New DataSet
        Dim sqltmp As String = "SELECT nbConcepto, idConcepto, abrConcepto FROM Conceptos WHERE idTipo = 4"
        If Trim(sWhere) <> "" Then sqltmp = sqltmp & " " & sWhere
        sqltmp = sqltmp & " ORDER BY nbConcepto"
        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(ds)
            da.Dispose()
            dgv.DataSource = ds.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.ReadOnly = True
        dgv.Columns(0).Width = 265
        dgv.Columns(1).Width = 50
        For Each row As DataRow In ds.Tables(0).Rows
            Array_Deportes(row("idConcepto")).sDes = Trim(row("nbConcepto"))
            Array_Deportes(row("idConcepto")).sSig = Trim(row("abrConcepto") & "")
        Next
    End Sub

    '****************************************************************************************************************
    'TRUE si ningún partido de la competición ha comenzado (idEstado 0 SIN COMENZAR o 9 APLAZADO)
    '****************************************************************************************************************
    Public Function Comprobar_Calendario_Sin_Resultados(ByVal idCompe As Integer) As Boolean
        Dim tbTmp As New DataTable
        Try
            Dim da As New OdbcDataAdapter("SELECT COUNT(*) FROM Calendario WHERE idCompe = ? AND idEstado NOT IN (0, 9)", odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@idCompe", idCompe)
            da.Fill(tbTmp)
            da.Dispose()
        Catch ex As Exception
            MsgBox("Comprobar_Calendario_Sin_Resultados, Err: " & ex.Message)
            Return False
        End Try
        Return tbTmp.Rows(0)(0) = 0
    End Function

    Public Function Sacar_Maximo_idCal(ByVal idCompe As Integer) As Integer
        Dim tbTmp As New DataTable
        Dim da As New OdbcDataAdapter("SELECT IFNULL(MAX(idCal),0) FROM Calendario WHERE idCompe = ?", odbcMysql)
        da.SelectCommand.Parameters.AddWithValue("@idCompe", idCompe)
        da.Fill(tbTmp)
        da.Dispose()
        Return tbTmp.Rows(0)(0)
    End Function

    '****************************************************************************************************************
    'Valores distintos de un campo del calendario de la competición activa en un combo (addLista)
    '****************************************************************************************************************
    Public Sub Cargar_Combo_Calendario(ByVal cb As ComboBox, ByVal sCampo As String, ByVal sWhere As String)
        Dim tbTmp As New DataTable
        cb.Items.Clear()
        cb.Text = ""
        Try
            Dim da As New OdbcDataAdapter("SELECT DISTINCT " & sCampo & " FROM Calendario WHERE idCompe = ?" & sWhere & " ORDER BY 1", odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@idCompe", iCompe_ACTIVA)
            da.Fill(tbTmp)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sql campo " & sCampo & ", Err: " & ex.Message)
            Exit Sub
        End Try
        For Each row As DataRow In tbTmp.Rows
            If Not IsDBNull(row(0)) Then
                Select Case sCampo
                    Case "CodFase"
                        Dim sFase As String = Trim(row(0))
                        If row(0) >= 0 And row(0) <= 10 Then sFase = sFase & " " & Array_Titulos_Fases(row(0))
                        cb.Items.Add(New addLista(sFase, row(0), 0))
                    Case "Jornada"
                        cb.Items.Add(New addLista("Jornada " & Trim(row(0)), row(0), 0))
                    Case Else
                        If Trim(row(0)) <> "" Then cb.Items.Add(New addListaChar(Trim(row(0)), Trim(row(0))))
                End Select
            End If
        Next
    End Sub

    '****************************************************************************************************************
    'PARTIDOS DEL CALENDARIO DE LA COMPETICIÓN ACTIVA, filtrados por fase, jornada, grupo y fecha NBA elegidos.
    'dgvEqu recibe los equipos del calendario. iOrigen 1 = formulario calendario
    '****************************************************************************************************************
    Public Sub Sacar_Partidos_Calendario(ByVal dgvPar As DataGridView, ByVal dgvEqu As DataGridView, ByVal cbJor As ComboBox,
                                         ByVal cbFas As ComboBox, ByVal cbGru As ComboBox, ByVal cbFec As ComboBox, ByVal iOrigen As Short)
        Dim sqltmp As String
        Dim lstParametros As New List(Of Object)
        Dim tbPar As New DataTable
        Dim tbEqu As New DataTable

        sqltmp = "SELECT idCal, CodFase, Jornada, Grupo, Orden, Fecha, Hora, FechaNBA, nbLoc, nbVis, ResLoc, ResVis"
        sqltmp = sqltmp & ", PaisLoc, PaisVis, idEstado, idTV, GSDirecto, idLoc, idVis, idEstadio"
        sqltmp = sqltmp & " FROM Calendario WHERE idCompe = ?"
        lstParametros.Add(iCompe_ACTIVA)
        If cbFas.SelectedIndex >= 0 Then
            sqltmp = sqltmp & " AND CodFase = ?"
            lstParametros.Add(cbFas.SelectedItem.indice)
        End If
        If cbJor.SelectedIndex >= 0 Then
            sqltmp = sqltmp & " AND Jornada = ?"
            lstParametros.Add(cbJor.SelectedItem.indice)
        End If
        If cbGru.SelectedIndex >= 0 Then
            sqltmp = sqltmp & " AND Grupo = ?"
            lstParametros.Add(cbGru.SelectedItem.indice)
        End If
        If cbFec.SelectedIndex >= 0 Then
            sqltmp = sqltmp & " AND FechaNBA LIKE ?"
            lstParametros.Add(cbFec.SelectedItem.indice & "%")
        End If
        sqltmp = sqltmp & " ORDER BY CodFase DESC, Jornada, Orden, Fecha, Hora, idCal"

        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            For Each oParametro As Object In lstParametros
                da.SelectCommand.Parameters.AddWithValue("?", oParametro)
            Next
            da.Fill(tbPar)
            da.Dispose()

            da = New OdbcDataAdapter("SELECT idLoc AS idEquipo, nbLoc AS nbEquipo, PaisLoc AS Pais FROM Calendario WHERE idCompe = ? AND idLoc > 0" &
                                     " UNION SELECT idVis, nbVis, PaisVis FROM Calendario WHERE idCompe = ? AND idVis > 0 ORDER BY 2", odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@idCompe", iCompe_ACTIVA)
            da.SelectCommand.Parameters.AddWithValue("@idCompe2", iCompe_ACTIVA)
            da.Fill(tbEqu)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        'Nombre del estado de cada partido
        tbPar.Columns.Add("Estado", GetType(String))
        For Each row As DataRow In tbPar.Rows
            If Not IsDBNull(row("idEstado")) And Array_Estados IsNot Nothing Then
                If row("idEstado") >= 0 And row("idEstado") <= UBound(Array_Estados) Then row("Estado") = Array_Estados(row("idEstado"))
            End If
        Next
        tbPar.AcceptChanges()

        dgvPar.DataSource = tbPar
        dgvPar.RowHeadersVisible = False
        dgvPar.AllowUserToAddRows = False
        dgvPar.AllowUserToDeleteRows = False
        'Sólo se editan fecha, hora y fecha NBA desde el formulario calendario
        For Each col As DataGridViewColumn In dgvPar.Columns
            col.ReadOnly = Not (col.Name = "Fecha" Or col.Name = "Hora" Or col.Name = "FechaNBA")
        Next
        dgvPar.Columns("idLoc").Visible = False
        dgvPar.Columns("idVis").Visible = False
        dgvPar.Columns("idEstadio").Visible = False

        dgvEqu.DataSource = tbEqu
        dgvEqu.RowHeadersVisible = False
        dgvEqu.AllowUserToAddRows = False
        dgvEqu.ReadOnly = True
    End Sub

    '****************************************************************************************************************
    'FECHA USA (NUEVA YORK) DE UN PARTIDO: Fecha AAAAMMDD y Hora HHMM se toman como UTC y se pasan a la hora del Este.
    'Con iJor = 0 sólo se formatea la fecha: "20150501" -> "2015-05-01"
    '****************************************************************************************************************
    Public Sub Sacar_Jornada_NBA_USA(ByVal sFecha As String, ByVal sHora As String, ByVal iJor As Short, ByRef sFechaUSA As String)
        Dim dateUTC As DateTime
        Dim dateEst As DateTime
        Dim easternTimeZone As TimeZoneInfo

        sFechaUSA = ""
        If Len(Trim(sFecha)) < 8 Then Exit Sub
        If iJor = 0 Then
            sFechaUSA = Mid(sFecha, 1, 4) & "-" & Mid(sFecha, 5, 2) & "-" & Mid(sFecha, 7, 2)
            Exit Sub
        End If
        Try
            easternTimeZone = TimeZoneInfo.FindSystemTimeZoneById("Eastern Standard Time")
        Catch ex As Exception
            easternTimeZone = TimeZoneInfo.FindSystemTimeZoneById("America/New_York")
        End Try
        If Len(Trim(sHora)) >= 4 Then
            dateUTC = New DateTime(CInt(Mid(sFecha, 1, 4)), CInt(Mid(sFecha, 5, 2)), CInt(Mid(sFecha, 7, 2)), CInt(Mid(sHora, 1, 2)), CInt(Mid(sHora, 3, 2)), 0, DateTimeKind.Utc)
        Else
            dateUTC = New DateTime(CInt(Mid(sFecha, 1, 4)), CInt(Mid(sFecha, 5, 2)), CInt(Mid(sFecha, 7, 2)), 0, 0, 0, DateTimeKind.Utc)
        End If
        dateEst = TimeZoneInfo.ConvertTimeFromUtc(dateUTC, easternTimeZone)
        sFechaUSA = String.Format("{0:0000}-{1:00}-{2:00}T{3:00}:{4:00}:00", dateEst.Year, dateEst.Month, dateEst.Day, dateEst.Hour, dateEst.Minute)
        sFechaUSA = sFechaUSA & easternTimeZone.GetUtcOffset(dateEst).ToString
    End Sub

    '****************************************************************************************************************
    'FECHA UTC DE LOS PARTIDOS DE UNA COMPETICIÓN (idCal = -99 TODOS). Los partidos sin fecha no se tocan.
    '****************************************************************************************************************
    Public Sub PonerFechaUTC(ByVal idCompe As Integer, ByVal idCal As Integer)
        Dim sqltmp As String
        Dim tbTmp As New DataTable

        sqltmp = "SELECT idCal, Fecha, Hora FROM Calendario WHERE idCompe = ?"
        If idCal <> -99 Then sqltmp = sqltmp & " AND idCal = ?"
        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@idCompe", idCompe)
            If idCal <> -99 Then da.SelectCommand.Parameters.AddWithValue("@idCal", idCal)
            da.Fill(tbTmp)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For Each row As DataRow In tbTmp.Rows
            If Trim(row("Fecha") & "") <> "" Then
                Try
                    Dim cmd As New OdbcCommand("UPDATE Calendario SET FechaUTC = ? WHERE idCompe = ? AND idCal = ?", odbcMysql)
                    cmd.Parameters.AddWithValue("@FechaUTC", PonerFechaHoraUTC(Trim(row("Fecha")), Trim(row("Hora") & "")))
                    cmd.Parameters.AddWithValue("@idCompe", idCompe)
                    cmd.Parameters.AddWithValue("@idCal", row("idCal"))
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("PonerFechaUTC, Err: " & ex.ToString)
                    Exit Sub
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fecha AAAAMMDD y Hora HHMM locales a "AAAA-MM-DDTHH:MI:SS" UTC. Sin hora: "AAAA-MM-DDT".
    ''' </summary>
    Public Function PonerFechaHoraUTC(ByVal sFecha As String, ByVal sHora As String) As String
        If Len(Trim(sFecha)) < 8 Then Return ""
        If Len(Trim(sHora)) < 4 Then Return Mid(sFecha, 1, 4) & "-" & Mid(sFecha, 5, 2) & "-" & Mid(sFecha, 7, 2) & "T"
        Dim dLocal As New DateTime(CInt(Mid(sFecha, 1, 4)), CInt(Mid(sFecha, 5, 2)), CInt(Mid(sFecha, 7, 2)), CInt(Mid(sHora, 1, 2)), CInt(Mid(sHora, 3, 2)), 0, DateTimeKind.Local)
        Return dLocal.ToUniversalTime().ToString("yyyy-MM-dd\THH:mm:ss")
    End Function

    '****************************************************************************************************************
    'SQL CON PARÁMETROS "?" (por posición) SOBRE LA CONEXIÓN odbcMysql
    '****************************************************************************************************************
    Public Function Leer_Tabla(ByVal sqltmp As String, ByVal ParamArray Parametros() As Object) As DataTable
        Dim tbTmp As New DataTable
        Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
        For Each oParametro As Object In Parametros
            da.SelectCommand.Parameters.AddWithValue("?", oParametro)
        Next
        da.Fill(tbTmp)
        da.Dispose()
        Return tbTmp
    End Function

    Public Function Ejecutar_Sql(ByVal sqltmp As String, ByVal ParamArray Parametros() As Object) As Integer
        Dim cmd As New OdbcCommand(sqltmp, odbcMysql)
        For Each oParametro As Object In Parametros
            cmd.Parameters.AddWithValue("?", oParametro)
        Next
        Return cmd.ExecuteNonQuery()
    End Function

End Module

' Reads football match data through the shared odbcMysql connection for three jobs: summing one
' team's goal, penalty and card figures into a lista_datos_F3 record, finding finished fixtures
' not yet stored in PartidosFutbol and importing them, and looking up a stored alias for a name.
' Each method builds its SQL by concatenating the integer arguments and fills a DataTable through
' an OdbcDataAdapter. On a query error each method shows the SQL and the exception in a message
' box and exits early. The import check calls mdl_ImportarF24.ImportarF24ParaGraficoAs, which is
' expected to add the missing PartidosFutbol rows that the statistics query later sums.
Option Strict Off
Option Explicit On
Module Modulos_AS_Clasificcion

    ''' <summary>
    ''' Fills datos_F3 with one team's totals over a competition and season. The record changes only
    ''' when the query succeeds.
    ''' </summary>
    Public Sub Leer_Clasificacion_Resto(ByVal iCompeElvitra As Integer, ByVal iTemElvitra As Integer, ByVal iEquElvitra As Integer, ByRef datos_F3 As lista_datos_F3)

        ' IFNULL turns a SUM over no matching rows into 0 instead of NULL. For example, two
        ' matches with first-half goals 1 and 0 and second-half goals 2 and 1 give GolesMarcados =
        ' 4.
        Dim sqlTmp As String = "SELECT IFNULL(SUM(GolesMarcados_1P+GolesMarcados_2P),0) as GolesMarcados"
        sqlTmp = sqlTmp & ", IFNULL(SUM(GolesMarcados_1P),0) as GolesMarcados_1P"
        sqlTmp = sqlTmp & ", IFNULL(SUM(GolesMarcados_2P),0) as GolesMarcados_2P"
        sqlTmp = sqlTmp & ", IFNULL(SUM(GolesMarcados_Cabeza),0) as GolesMarcados_Cabeza"
        sqlTmp = sqlTmp & ", IFNULL(SUM(GolesMarcados_Falta),0) as GolesMarcados_Falta"
        sqlTmp = sqlTmp & ", IFNULL(SUM(GolesMarcados_Estrategia),0) as GolesMarcados_Estrategia"
        sqlTmp = sqlTmp & ", IFNULL(SUM(GolesEncajados_1P+GolesEncajados_2P),0) as GolesEncajados"
        sqlTmp = sqlTmp & ", IFNULL(SUM(GolesEncajados_1P),0) as GolesEncajados_1P"
        sqlTmp = sqlTmp & ", IFNULL(SUM(GolesEncajados_2P),0) as GolesEncajados_2P"
        sqlTmp = sqlTmp & ", IFNULL(SUM(GolesEncajados_Cabeza),0) as GolesEncajados_Cabeza"
        sqlTmp = sqlTmp & ", IFNULL(SUM(GolesEncajados_Falta),0) as GolesEncajados_Falta"
        sqlTmp = sqlTmp & ", IFNULL(SUM(GolesEncajados_Estrategia),0) as GolesEncajados_Estrategia"
        sqlTmp = sqlTmp & ", IFNULL(SUM(PenaltisFavor_Lanzados),0) as PenaltisFavor_Lanzados"
        sqlTmp = sqlTmp & ", IFNULL(SUM(PenaltisFavor_Marcados),0) as PenaltisFavor_Marcados"
        sqlTmp = sqlTmp & ", IFNULL(SUM(PenaltisContra_Lanzados),0) as PenaltisContra_Lanzados"
        sqlTmp = sqlTmp & ", IFNULL(SUM(PenaltisContra_Marcados),0) as PenaltisContra_Marcados"
        sqlTmp = sqlTmp & ", IFNULL(SUM(TarjetasAmarillas),0) as TarjetasAmarillas"
        sqlTmp = sqlTmp & ", IFNULL(SUM(TarjetasAmarillasRival),0) as TarjetasAmarillasRival"
        sqlTmp = sqlTmp & ", IFNULL(SUM(TarjetasRojas),0) as TarjetasRojas"
        sqlTmp = sqlTmp & ", IFNULL(SUM(TarjetasRojasRival),0) as TarjetasRojasRival"
        ' An aggregate with no GROUP BY returns one row even when nothing matches, so
        ' PartidosJugados is then 0 and every sum is 0.
        sqlTmp = sqlTmp & ", IFNULL(Count(*),0) as PartidosJugados"

        sqlTmp = sqlTmp & " FROM PartidosFutbol"
        ' Trim on an Integer relies on Option Strict Off to convert the number to text for the
        ' concatenation.
        sqlTmp = sqlTmp & " WHERE idCompeElvitra = " & Trim(iCompeElvitra)
        sqlTmp = sqlTmp & "   AND idSeasonElvitra = " & Trim(iTemElvitra)
        sqlTmp = sqlTmp & "   AND idEquipoElvitra = " & Trim(iEquElvitra)

        Dim dt As New DataTable

        Dim i As Integer

        Try
            Dim da As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            ' If the query fails, datos_F3 keeps whatever values the caller passed in.
            MsgBox("sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If dt.Rows.Count > 0 Then

            With datos_F3

                ' i is never assigned, so it keeps its default 0 and every read comes from the
                ' single aggregate row.
                .GF_TOT = dt.Rows(i).Item("GolesMarcados")
                .GF_1P = dt.Rows(i).Item("GolesMarcados_1P")
                .GF_2P = dt.Rows(i).Item("GolesMarcados_2P")
                .GF_CAB = dt.Rows(i).Item("GolesMarcados_Cabeza")
                .GF_FAL = dt.Rows(i).Item("GolesMarcados_Falta")
                .GF_EST = dt.Rows(i).Item("GolesMarcados_Estrategia")
                .GC_TOT = dt.Rows(i).Item("GolesEncajados")
                .GC_1P = dt.Rows(i).Item("GolesEncajados_1P")
                .GC_2P = dt.Rows(i).Item("GolesEncajados_2P")
                .GC_CAB = dt.Rows(i).Item("GolesEncajados_Cabeza")
                .GC_FAL = dt.Rows(i).Item("GolesEncajados_Falta")
                .GC_EST = dt.Rows(i).Item("GolesEncajados_Estrategia")
                .PF_LAN = dt.Rows(i).Item("PenaltisFavor_Lanzados")
                .PF_MAR = dt.Rows(i).Item("PenaltisFavor_Marcados")
                .PC_LAN = dt.Rows(i).Item("PenaltisContra_Lanzados")
                .PC_MAR = dt.Rows(i).Item("PenaltisContra_Marcados")
                .TA_EQU = dt.Rows(i).Item("TarjetasAmarillas")
                .TA_RIV = dt.Rows(i).Item("TarjetasAmarillasRival")
                .TR_EQU = dt.Rows(i).Item("TarjetasRojas")
                .TR_RIV = dt.Rows(i).Item("TarjetasRojasRival")

                ' The team id comes from the argument, because the query does not select it.
                .idEqu = iEquElvitra
                .PJ_F24 = dt.Rows(i).Item("PartidosJugados")
            End With

        End If

        dt = Nothing

    End Sub
    ''' <summary>
    ''' First maps the external competition and season ids to the internal idCompe. It then checks
    ''' each of that competition's fixtures with idEstado = 7 and imports those missing from
    ''' PartidosFutbol.
    ''' </summary>
    Public Function ComprobarSiTodosLosPartidosEstanEnPartidosFutbol(ByVal idCompeElvitra As Integer, ByVal idSeasonElvitra As Integer) As String

        ComprobarSiTodosLosPartidosEstanEnPartidosFutbol = ""

        Dim dt As DataTable

        Dim i As Integer

        Dim sqlTmp As String = "SELECT idCompe FROM Competiciones WHERE idCompeElvitra =" & Trim(CStr(idCompeElvitra)) & " AND idSeasonElvitra = " & Trim(CStr(idSeasonElvitra))

        dt = New DataTable

        Try
            Dim da As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try

        Dim idCompe As Integer
        If dt.Rows.Count > 0 Then
            idCompe = dt.Rows(0).Item("idCompe")
        Else
            ' When no competition matches, idCompe is -1, and the Calendario query filters on that
            ' value.
            idCompe = -1
        End If

        dt = Nothing

        Dim dt2 As DataTable

        Dim salida As String = ""

        ComprobarSiTodosLosPartidosEstanEnPartidosFutbol = ""

        ' Only nbLoc, nbVis and the other listed columns are selected, but the loop uses just
        ' idCalElvitra.
        sqlTmp = "SELECT codFase, Jornada, nbLoc, nbVis, idCalElvitra FROM Calendario WHERE idCompe =" & Trim(CStr(idCompe)) & " AND idEstado = 7"

        dt = New DataTable

        Try
            Dim da As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try

        For i = 0 To dt.Rows.Count - 1

            ' Runs one existence query per fixture, matching on idCalElvitra.
            sqlTmp = "SELECT  idCalElvitra FROM PartidosFutbol WHERE idCalElvitra =" & Trim(dt.Rows(i).Item("idCalElvitra"))

            dt2 = New DataTable

            Try
                Dim da2 As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
                da2.Fill(dt2)
                da2.Dispose()
            Catch ex As Exception
                MsgBox("sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                ' A failure here leaves the loop, so later fixtures go unchecked while imports
                ' already done remain.
                Exit Function
            End Try

            ' Only fixtures whose idCalElvitra has no row in PartidosFutbol are imported, so fixtures
            ' already stored are skipped on a rerun.
            If dt2.Rows.Count = 0 Then
                ' Passes the external competition and season ids, not idCompe, together with the
                ' fixture id converted to Long.
                Call mdl_ImportarF24.ImportarF24ParaGraficoAs(idCompeElvitra, idSeasonElvitra, CLng(dt.Rows(i).Item("idCalElvitra")))
            End If

            dt2 = Nothing

        Next
        dt = Nothing
        ComprobarSiTodosLosPartidosEstanEnPartidosFutbol = salida

    End Function

    ''' <summary>
    ''' Has no As clause, so under Option Strict Off it returns Object. The result is nbDefaultName
    ''' unless an Alias row matches the item type, the item id and idAliasCliente.
    ''' </summary>
    Public Function GetAlias(ByVal idTipoAlias As Integer, ByVal idItem As Integer, ByVal nbDefaultName As String, ByVal idAliasCliente As Short)

        ' Set first so that every early exit, including the error paths below, returns the default
        ' name.
        GetAlias = nbDefaultName

        Try

            Dim sql As String = "SELECT nbAlias FROM Alias"
            sql = sql & " WHERE idTipoItem = " & Trim(idTipoAlias)
            sql = sql & " AND idItem = " & Trim(idItem)
            sql = sql & " AND idAlias = " & Trim(idAliasCliente)

            Dim dt As New DataTable
            Try
                Dim da As New Odbc.OdbcDataAdapter(sql, odbcMysql)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox("sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Function
            End Try

            If dt.Rows.Count > 0 Then

                ' Only the first matching row is used, trimmed of surrounding spaces.
                GetAlias = Trim(dt.Rows(0).Item("nbAlias"))

            End If

            ' The outer Catch below discards any other exception, so the function still returns
            ' the current value of GetAlias.
            dt = Nothing

        Catch ex As Exception

        End Try

    End Function

End Module

' Loads players into a DataGridView, builds that grid's fixed columns, inserts a new player, looks
' up a team id or country code by name, and recomputes Davis tie results from their matches. The
' grid loaders share one layout: 1 name, 2 full name, 3 team name, 4 idJugador, 5 Pais, 6
' idEquipo. All database work goes through the shared odbcMysql connection. When a statement
' fails, a message box shows the SQL and the error, and the routine returns at once, keeping any
' work already done.
Imports System.Data.Odbc
Module Modulos_sql_Jugadores
    ''' <summary>
    ''' Rebuilds the grid, then picks the query by the global iProcedenciaWEB: 1 lists the players
    ''' registered in competition iCom through JugadoresTemporadas, 2 lists the players of sport
    ''' iDep, optionally limited to team iEqu. Any other value leaves sSql empty.
    ''' </summary>
    Sub Cargar_Jugadores_Competicion_Datagrid(dataGrid As System.Windows.Forms.DataGridView, iDep As Short, iCom As Integer, iEqu As Integer, iTipoEqu As Short)
        Sacar_Cabeceras_DataGrid_JUG(dataGrid)
        Dim sSql As String = ""
        Select Case iProcedenciaWEB
            Case 1
                sSql = "SELECT IFNULL(JUG.nbJugador, '')   as nbJugador  "
                sSql = sSql & ", IFNULL(JUG.ncJugador, '')  as ncJugador  "
                ' These defaults cover players with no matching Jugadores or Equipos row, so the
                ' loop never trims a DBNull from these columns.
                sSql = sSql & ", IFNULL(JUG.Pais, 'ZZZ')    as Pais "
                sSql = sSql & ", IFNULL(TEM.idJugador, 0)    as idJugador "
                sSql = sSql & ", IFNULL(TEM.idEquipo, 0)    as idEquipo "
                sSql = sSql & ", IFNULL(EQU.nbEquipo, '')   as nbEquipo  "
                sSql = sSql & ", IFNULL(EQU.abrEquipo, '')  as abrEquipo "
                sSql = sSql & " FROM JugadoresTemporadas TEM"
                sSql = sSql & " LEFT OUTER JOIN Jugadores JUG  ON JUG.idJugador = TEM.idJugador"
                sSql = sSql & " LEFT OUTER JOIN Equipos   EQU  ON EQU.idEquipo  = TEM.idEquipo"
                sSql = sSql & " WHERE idCompe = " & Trim(iCom)
                sSql = sSql & " ORDER BY nbJugador"
            Case 2
                ' This branch has no team join, so nbEquipo comes back empty and grid column 3
                ' stays blank. ncJugador, Pais, idJugador and idEquipo come straight from the
                ' Jugadores row.
                sSql = "SELECT JUG.* "
                sSql = sSql & ", '' as nbEquipo "
                sSql = sSql & ", '' as abrEquipo "
                sSql = sSql & " FROM Jugadores JUG"
                sSql = sSql & " WHERE idDeporte = " & Trim(iDep)
                ' An iEqu of zero or less adds no team filter. So does an iTipoEqu other than 1,
                ' which filters on idEquipo, or 2, which filters on idEquipoSeleccion.
                If iEqu > 0 Then
                    Select Case iTipoEqu
                        Case 1
                            sSql = sSql & " AND idEquipo = " & Trim(iEqu)
                        Case 2
                            sSql = sSql & " AND idEquipoSeleccion = " & Trim(iEqu)
                    End Select
                End If
                ' Only this branch leaves out names containing DUPLICADO.
                sSql = sSql & " AND nbJugador not LIKE '%DUPLICADO%' "
                sSql = sSql & " ORDER BY nbJugador"
        End Select
        Dim dt As New DataTable
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        ' Each result appends one grid row and fills cells by index. Column 0, the checkbox in
        ' dgvJUG, is left unset.
        For i As Integer = 0 To dt.Rows.Count - 1
            dataGrid.Rows.Add()
            dataGrid.Item(1, dataGrid.RowCount - 1).Value = Trim(dt.Rows(i)("nbJugador"))
            dataGrid.Item(2, dataGrid.RowCount - 1).Value = Trim(dt.Rows(i)("ncJugador"))
            dataGrid.Item(3, dataGrid.RowCount - 1).Value = Trim(dt.Rows(i)("nbEquipo"))
            dataGrid.Item(4, dataGrid.RowCount - 1).Value = Trim(dt.Rows(i)("idJugador"))
            dataGrid.Item(5, dataGrid.RowCount - 1).Value = Trim(dt.Rows(i)("Pais"))
            dataGrid.Item(6, dataGrid.RowCount - 1).Value = Trim(dt.Rows(i)("idEquipo"))
        Next
        dt = Nothing
    End Sub
    ''' <summary>
    ''' Lists every player of sport iDep with their team. It does not rebuild the columns, so the
    ''' grid must already have at least seven, and new rows are appended after any existing ones.
    ''' </summary>
    Sub Cargar_Jugadores_Todos_Datagrid(dataGrid As System.Windows.Forms.DataGridView, iDep As Short)

        Dim sSql As String = ""
        sSql = "SELECT nbJugador  "
        sSql = sSql & ", ncJugador  "
        ' The loop trims these raw columns directly, so they must not be NULL in Jugadores.
        sSql = sSql & ", JUG.Pais "
        sSql = sSql & ", idJugador "
        sSql = sSql & ", IFNULL(EQU.idEquipo, 0)    as idEquipo "
        sSql = sSql & ", IFNULL(EQU.nbEquipo, '')   as nbEquipo  "
        sSql = sSql & ", IFNULL(EQU.abrEquipo, '')  as abrEquipo "
        sSql = sSql & " FROM Jugadores JUG"
        sSql = sSql & " LEFT OUTER JOIN Equipos   EQU  ON EQU.idEquipo  = JUG.idEquipo"
        sSql = sSql & " WHERE JUG.idDeporte = " & Trim(iDep)
        ' A player whose idEquipo is NULL is also dropped, because NULL <> 9999 is not true in
        ' SQL.
        sSql = sSql & "   AND JUG.idEquipo <> 9999"
        sSql = sSql & " ORDER BY nbJugador"

        Dim dt As New DataTable
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For i As Integer = 0 To dt.Rows.Count - 1
            dataGrid.Rows.Add()
            dataGrid.Item(1, dataGrid.RowCount - 1).Value = Trim(dt.Rows(i)("nbJugador"))
            dataGrid.Item(2, dataGrid.RowCount - 1).Value = Trim(dt.Rows(i)("ncJugador"))
            dataGrid.Item(3, dataGrid.RowCount - 1).Value = Trim(dt.Rows(i)("nbEquipo"))
            dataGrid.Item(4, dataGrid.RowCount - 1).Value = Trim(dt.Rows(i)("idJugador"))
            dataGrid.Item(5, dataGrid.RowCount - 1).Value = Trim(dt.Rows(i)("Pais"))
            dataGrid.Item(6, dataGrid.RowCount - 1).Value = Trim(dt.Rows(i)("idEquipo"))
        Next
        dt = Nothing

    End Sub
    ''' <summary>
    ''' Resets a grid to 100 columns named c0 to c99, each 200 wide, and makes it read-only with no
    ''' user row adding or deleting. The array bound 99 gives 100 slots because VB array bounds are
    ''' inclusive.
    ''' </summary>
    Sub Sacar_Cabeceras_DataGrid_JUG(dataGrid As System.Windows.Forms.DataGridView)
        Dim cols As Short = 99
        Dim tColumnas(cols) As DataGridViewColumn
        Dim i As Short
        Dim j As Short
        If dataGrid.ColumnCount > 0 Then
            ' Walking from the last index down means Columns.Item(j) still exists after each
            ' removal.
            For j = CShort(dataGrid.ColumnCount - 1) To 0 Step -1
                dataGrid.Columns.Remove(dataGrid.Columns.Item(j).Name)
            Next
        End If
        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True
        Dim s As String
        For i = 0 To cols
            s = dataGrid.Name
            Select Case s
                ' Only a grid named dgvJUG gets a checkbox in column 0. Every other grid gets text
                ' columns throughout.
                Case "dgvJUG"
                    If i = 0 Then
                        tColumnas(i) = New DataGridViewCheckBoxColumn
                    Else
                        tColumnas(i) = New DataGridViewTextBoxColumn
                    End If
                Case Else
                    tColumnas(i) = New DataGridViewTextBoxColumn
            End Select
            ' For example, i = 7 gives the name "c7".
            tColumnas(i).Name = "c" & Trim(i)
            tColumnas(i).Width = 200
        Next
        dataGrid.Columns.AddRange(tColumnas)
        s = dataGrid.Name
        ' For dgvJUG, columns 1, 2 and 4 are renamed to field names so callers can address them by
        ' name. Columns 3, 5 and 6 keep their c names. Other grids keep all c names and have no
        ' header text.
        Select Case s
            Case "dgvJUG"
                dataGrid.Columns(1).HeaderText = "Jugador"
                dataGrid.Columns(2).HeaderText = "Nombre Competo"
                dataGrid.Columns(4).HeaderText = "NidJugador"
                dataGrid.Columns(6).HeaderText = "idEquipo"
                dataGrid.Columns(0).Width = 40
                dataGrid.Columns(1).Name = "nbJugador"
                dataGrid.Columns(2).Name = "ncJugador"
                dataGrid.Columns(4).Name = "idJugador"
        End Select
    End Sub
    ''' <summary>
    ''' Inserts a Jugadores row and returns its new idJugador, or -1 if the insert fails. The id is
    ''' the value Sacar_Maximo_id_Tabla_con_Rangos returns for this table, key and sport. nbJug
    ''' fills both nbJugador and ncJugador, idEquipo fills both idEquipo and idEquipoPlantilla, and
    ''' idWeb goes to idJugadorWeb.
    ''' </summary>
    Function DarDeAltaCorredor(idDeporte As Short, nbJug As String, sPais As String, idEquipo As Integer, idWeb As String) As Integer
        DarDeAltaCorredor = -1
        Dim iMax As Integer = Sacar_Maximo_id_Tabla_con_Rangos("Jugadores", "idJugador", "", "JUGADORES", idDeporte)

        DarDeAltaCorredor = -1

        Dim sSql As String
        sSql = "INSERT INTO  Jugadores ("
        sSql = sSql & "idJugador"
        sSql = sSql & ",nbJugador"
        sSql = sSql & ",ncJugador"
        sSql = sSql & ",idEquipo"
        sSql = sSql & ",idDeporte"
        sSql = sSql & ",abrJugador"
        sSql = sSql & ",Pais"
        sSql = sSql & ",Dorsal"
        sSql = sSql & ",idEquipoPlantilla"
        sSql = sSql & ",idEquipoSeleccion"
        sSql = sSql & ",DorsalSeleccion"
        sSql = sSql & ",idDemarcacion"
        sSql = sSql & ",idDemarcacionDet"
        sSql = sSql & ",Altura"
        sSql = sSql & ",Peso"
        sSql = sSql & ",FechaNac"
        sSql = sSql & ",LocalidadNac"
        sSql = sSql & ",ProvinciaNac"
        sSql = sSql & ",PaisNac"
        sSql = sSql & ",LocalidadNacING"
        sSql = sSql & ",ProvinciaNacING"
        sSql = sSql & ",Nombre"
        sSql = sSql & ",Apellidos"
        sSql = sSql & ",InternacionalChk"
        sSql = sSql & ",InternacionalNro"
        sSql = sSql & ",InternacionalDebut"
        sSql = sSql & ",idConcepto2"
        sSql = sSql & ",idConcepto3"
        sSql = sSql & ",idConcepto5"
        sSql = sSql & ",idConcepto6"
        sSql = sSql & ",Comunitario"
        sSql = sSql & ",Ficha"
        sSql = sSql & ",Rescision"
        sSql = sSql & ",FinContrato"
        sSql = sSql & ",idJugadorElvitra"
        sSql = sSql & ",idJugadorGsm"
        sSql = sSql & ",idJugadorWeb"
        sSql = sSql & ",idEstadoJug"
        sSql = sSql & ",usrAlta"
        sSql = sSql & ",usrModif"
        sSql = sSql & ",usrBaja"
        sSql = sSql & ",webJugador"
        ' The values below match the column list above one for one, in the same order. For
        ' example, the two -1 literals go to idJugadorElvitra and idJugadorGsm, and '9999' goes to
        ' FechaNac. Adding a column means adding a value at the same position.
        sSql = sSql & ") VALUES ("
        sSql = sSql & Trim(iMax)
        sSql = sSql & ",'" & FormatMysqlText(nbJug) & "'"
        sSql = sSql & ",'" & FormatMysqlText(nbJug) & "'"
        sSql = sSql & "," & Trim(idEquipo)
        sSql = sSql & "," & Trim(idDeporte)
        sSql = sSql & ",''"
        sSql = sSql & ",'" & FormatMysqlText(sPais) & "'"
        sSql = sSql & ",0"
        sSql = sSql & "," & Trim(idEquipo)
        sSql = sSql & ",0"
        sSql = sSql & ",0"
        sSql = sSql & ",0"
        sSql = sSql & ",0"
        sSql = sSql & ",0"
        sSql = sSql & ",0"
        sSql = sSql & ",'9999'"
        sSql = sSql & ",''"
        sSql = sSql & ",''"
        sSql = sSql & ",''"
        sSql = sSql & ",''"
        sSql = sSql & ",''"
        sSql = sSql & ",''"
        sSql = sSql & ",''"
        sSql = sSql & ",0"
        sSql = sSql & ",0"
        sSql = sSql & ",''"
        sSql = sSql & ",0"
        sSql = sSql & ",0"
        sSql = sSql & ",0"
        sSql = sSql & ",0"
        sSql = sSql & ",0"
        sSql = sSql & ",0"
        sSql = sSql & ",0"
        sSql = sSql & ",0"
        sSql = sSql & ",-1"
        sSql = sSql & ",-1"
        sSql = sSql & ",'" & FormatMysqlText(idWeb) & "'"
        sSql = sSql & ",0"
        sSql = sSql & ",'20231207-13:00--OPTAES13'"
        sSql = sSql & ",'20231207-13:00--OPTAES13'"
        sSql = sSql & ",''"
        sSql = sSql & ",''"
        sSql = sSql & ")"
        Try
            Dim odbcCmd As New OdbcCommand(sSql, odbcMysql)
            odbcCmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
            Exit Function
        End Try
        ' This is reached only after a successful insert. On failure the earlier -1 stays as the
        ' result.
        DarDeAltaCorredor = iMax

    End Function
    ''' <summary>
    ''' Finds a team of sport 9 by abbreviation, upper-casing both sides, so " rma" and "RMA" match
    ''' the same row. It returns the first match's idEquipo. It returns 881 when nothing matches,
    ''' when the query fails (after the message box), or when the outer catch swallows an error.
    ''' </summary>
    Function GetidEquipoUsingSiglas(sSiglas As String) As Integer
        GetidEquipoUsingSiglas = 881
        Try
            Dim sSqlmaxR As String = "SELECT idEquipo FROM Equipos WHERE idDeporte = 9 AND UCASE(abrEquipo) = '" & FormatMysqlText(UCase(Trim(sSiglas))) & "'"
            Dim dtMaxR As New DataTable
            Try
                Dim daMaxR As New OdbcDataAdapter(sSqlmaxR, odbcMysql)
                daMaxR.Fill(dtMaxR)
                daMaxR.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sSqlmaxR & ". Err: " & ex.ToString)
                Exit Function
            End Try
            If (dtMaxR.Rows.Count > 0) Then
                GetidEquipoUsingSiglas = CInt(dtMaxR.Rows(0)("idEquipo"))
            End If
            dtMaxR = Nothing
        Catch ex As Exception
        End Try
    End Function
    Function GetPaisUsingIntName(sIntName As String) As String
        ' Apostrophes become spaces before binding. For example, "Cote d'Ivoire" is searched as
        ' "COTE D IVOIRE", so nbPaisINT must hold that form to match. With no match or on error
        ' the result stays 'ZZZ'.
        sIntName = Replace(sIntName, "'", " ")
        GetPaisUsingIntName = "ZZZ"
        Try
            ' ODBC binds ? placeholders by position, so the parameter name added below is not used
            ' for matching.
            Dim sSqlmaxR As String = "SELECT Pais FROM Paises WHERE UCASE(nbPaisINT) = ?"
            Dim dtMaxR As New DataTable
            Try
                Dim daMaxR As New OdbcDataAdapter(sSqlmaxR, odbcMysql)
                daMaxR.SelectCommand.Parameters.AddWithValue("@nbPaisINT", UCase(Trim(sIntName)))
                daMaxR.Fill(dtMaxR)
                daMaxR.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sSqlmaxR & ". Err: " & ex.ToString)
                Exit Function
            End Try
            If (dtMaxR.Rows.Count > 0) Then
                GetPaisUsingIntName = Trim(dtMaxR.Rows(0)("Pais"))
            End If
            dtMaxR = Nothing
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' For each CalendarioDavis tie in the competition, reads its Calendario matches (linked by
    ''' idCalDavis) and counts the matches each country won. It then writes ResLoc, ResVis and
    ''' idEstado back to the tie.
    ''' </summary>
    Sub ResultadosDavis(idCompe As Integer)

        ' buscar paises
        Dim sSql As String = "SELECT * FROM CalendarioDavis WHERE idCompe = " & Trim(idCompe)
        Dim dt As New DataTable
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i As Integer = 0 To dt.Rows.Count - 1
            Dim sPaisLoc As String = dt.Rows(i)("PaisLoc")
            Dim sPaisVis As String = dt.Rows(i)("PaisVis")
            Dim iPartidos As Integer = 0
            Dim iFinales As Integer = 0
            Dim iPendientes As Integer = 0
            Dim iPaisLoc As Integer = 0
            Dim iPaisVis As Integer = 0

            sSql = "SELECT * FROM Calendario WHERE idCompe = " & Trim(idCompe) & " AND idCalDavis = " & Trim(dt.Rows(i)("idCal"))
            Dim dt2 As New DataTable
            ' A failed read or update ends the whole run. Ties already processed keep their
            ' updated values.
            Try
                Dim da2 As New OdbcDataAdapter(sSql, odbcMysql)
                da2.Fill(dt2)
                da2.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            For j As Integer = 0 To dt2.Rows.Count - 1
                iPartidos = iPartidos + 1
                ' State 7 is a finished match that awards a point, 100 is finished with no point,
                ' and 0 is pending. Any other state counts only toward iPartidos.
                Select Case dt2.Rows(j)("idEstado")
                    Case 7
                        iFinales = iFinales + 1
                        ' A match may list the countries in either order, so its score is mapped
                        ' onto the tie's sides. For example, in tie ESP–ITA, a match stored as
                        ' ITA–ESP with ResLoc 3 and ResVis 1 adds one to iPaisVis. Equal scores
                        ' fall to the Else branch.
                        If Trim(dt2.Rows(j)("PaisLoc")) = sPaisLoc Then
                            If dt2.Rows(j)("ResLoc") > dt2.Rows(j)("ResVis") Then
                                iPaisLoc = iPaisLoc + 1
                            Else
                                iPaisVis = iPaisVis + 1
                            End If
                        Else
                            If dt2.Rows(j)("ResLoc") > dt2.Rows(j)("ResVis") Then
                                iPaisVis = iPaisVis + 1
                            Else
                                iPaisLoc = iPaisLoc + 1
                            End If
                        End If
                    Case 0
                        iPendientes = iPendientes + 1
                    Case 100
                        iFinales = iFinales + 1
                End Select
            Next
            dt2 = Nothing
            sSql = "UPDATE CalendarioDavis SET ResLoc=" & Trim(iPaisLoc) & ", ResVis=" & Trim(iPaisVis)
            ' A tie becomes 7 only when every match is in state 7 or 100. A tie with no matches
            ' has 0 = 0, so it is written as 7 with a score of 0–0.
            If iPartidos = iFinales Then
                sSql = sSql & ",idEstado=7"
            Else
                sSql = sSql & ",idEstado=0"
            End If
            sSql = sSql & " WHERE idCompe = " & Trim(idCompe) & " AND idCal = " & Trim(dt.Rows(i)("idCal"))
            Try
                Dim odbcCmd As New OdbcCommand(sSql, odbcMysql)
                odbcCmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                Exit Sub
            End Try

        Next

        dt = Nothing

    End Sub

End Module

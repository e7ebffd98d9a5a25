' Lists the teams registered in one competition in a DataGridView. It first rebuilds the grid's
' columns through the players' header routine, then reads EquiposTemporadas joined to Equipos for
' competition iCom. It writes one row per team into the same column layout the player grids use:
' name in 1, Pais in 5, idEquipo in 6, with 2 to 4 filled with blanks and "0".
Imports System.Data.Odbc
Module Modulos_sql_Equipos

    Sub Cargar_Equipos_Competicion_Datagrid(dataGrid As System.Windows.Forms.DataGridView, iDep As Short, iCom As Integer, iTipoEqu As Short)
        ' This must run first: it removes every column and adds the fresh ones whose indices 1 to
        ' 6 are written below.
        Modulos_sql_Jugadores.Sacar_Cabeceras_DataGrid_JUG(dataGrid)

        Dim sSql As String = ""
        sSql = "SELECT IFNULL(EQU.nbEquipo, '')   as nbEquipo  "
        sSql = sSql & ", IFNULL(TEM.idEquipo, 0)    as idEquipo "
        sSql = sSql & ", IFNULL(EQU.abrEquipo, '')  as abrEquipo "
        ' When the LEFT JOIN finds no Equipos row, the IFNULL defaults keep DBNull out of the Trim
        ' calls in the loop.
        sSql = sSql & ", IFNULL(EQU.Pais, 'ZZZ')    as Pais "
        sSql = sSql & " FROM EquiposTemporadas TEM"
        sSql = sSql & " LEFT OUTER JOIN Equipos   EQU  ON EQU.idEquipo  = TEM.idEquipo"
        sSql = sSql & " WHERE idCompe = " & Trim(iCom)
        sSql = sSql & " ORDER BY nbEquipo"
        Dim dt As New DataTable
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            ' On failure the grid keeps its new columns but gets no rows.
            Exit Sub
        End Try
        For i As Integer = 0 To dt.Rows.Count - 1
            dataGrid.Rows.Add()
            dataGrid.Item(1, dataGrid.RowCount - 1).Value = Trim(dt.Rows(i)("nbEquipo"))
            dataGrid.Item(2, dataGrid.RowCount - 1).Value = ""
            dataGrid.Item(3, dataGrid.RowCount - 1).Value = ""
            dataGrid.Item(4, dataGrid.RowCount - 1).Value = "0"
            dataGrid.Item(5, dataGrid.RowCount - 1).Value = Trim(dt.Rows(i)("Pais"))
            dataGrid.Item(6, dataGrid.RowCount - 1).Value = Trim(dt.Rows(i)("idEquipo"))
        Next
        dt = Nothing

    End Sub

End Module

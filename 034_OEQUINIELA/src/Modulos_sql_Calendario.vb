' Builds one SELECT over the Calendario table and joins each match's home and away team ids to
' Quiniela_Equipos and Equipos for extra names and ids. It runs the query on the shared odbcMysql
' connection and binds the result to a grid. The WHERE clause depends on the competition type
' already loaded in Datos_Compe, so that competition's data must be read before this is called.
' After binding, the grid is made read-only and its team and score columns are sized.
Imports System
Imports System.Windows.Forms
Module Modulos_sql_Calendario

    ''' <summary>
    ''' Loads the matches of competition iCom into dgv. The filter depends on
    ''' Datos_Compe.idTipoCompe, not on iCom, so Datos_Compe must already hold this competition.
    ''' Types 1, 2, 6, 10, 11, 12 and 13 filter by phase and matchday and ignore sFecha. Every other
    ''' type (4 and 5, the date ones) filters by date and ignores iFas and iJor.
    ''' </summary>
    Public Sub Sacar_Calendario_Datagrid(ByVal dgv As DataGridView, ByVal iCom As Short, iFas As Short, iJor As Short, sFecha As String)

        Dim ds As New DataSet
        Dim sqltmp As String
        Dim cmdCal As New Odbc.OdbcCommand

        '/////////////////////  LOAD TEAMS    ///////////////////////////////////////////////
        '-------------------------------------------------------------------
        sqltmp = "SELECT  nbLoc"
        sqltmp = sqltmp & ", nbVis"
        sqltmp = sqltmp & ", ResLoc"
        sqltmp = sqltmp & ", ResVis"
        sqltmp = sqltmp & ", idLoc"
        sqltmp = sqltmp & ", idVis"
        sqltmp = sqltmp & ", idCal"
        sqltmp = sqltmp & ", CodFase"
        sqltmp = sqltmp & ", Jornada"
        sqltmp = sqltmp & ", Fecha"
        sqltmp = sqltmp & ", idEstado"
        ' IFNULL turns a team missing from either joined table into an empty string, so matches
        ' without a match in those tables still appear and the cells hold text rather than DBNull.
        sqltmp = sqltmp & ", IFNULL(LOC.nbEquipo,'') as nbLocQUI"
        sqltmp = sqltmp & ", IFNULL(VIS.nbEquipo,'') as nbVisQUI"
        sqltmp = sqltmp & ", IFNULL(OPTALOC.idEquipoElvitra,'') as idLocElvitra"
        sqltmp = sqltmp & ", IFNULL(OPTAVIS.idEquipoElvitra,'') as idVisElvitra"
        sqltmp = sqltmp & ", idCalElvitra as game_id"
        sqltmp = sqltmp & " FROM Calendario CAL"
        ' Each team id is joined twice under separate aliases: to Quiniela_Equipos for the name
        ' (LOC, VIS) and to Equipos for idEquipoElvitra (OPTALOC, OPTAVIS).
        sqltmp = sqltmp & " LEFT OUTER JOIN Quiniela_Equipos LOC ON LOC.idEquipo = CAL.idLoc"
        sqltmp = sqltmp & " LEFT OUTER JOIN Quiniela_Equipos VIS ON VIS.idEquipo = CAL.idVis"
        sqltmp = sqltmp & " LEFT OUTER JOIN Equipos OPTALOC ON OPTALOC.idEquipo = CAL.idLoc"
        sqltmp = sqltmp & " LEFT OUTER JOIN Equipos OPTAVIS ON OPTAVIS.idEquipo = CAL.idVis"

        Select Case Datos_Compe.idTipoCompe
            Case 1, 2, 6, 10, 11, 12, 13 ' liga
                sqltmp = sqltmp & " WHERE idCompe = " & Trim(iCom)
                sqltmp = sqltmp & "   AND CodFase = " & Trim(iFas)
                sqltmp = sqltmp & "   AND Jornada = " & Trim(iJor)
            Case Else
                sqltmp = sqltmp & " WHERE idCompe = " & Trim(iCom)
                ' ODBC binds parameters by position, so this ? takes the single parameter added on
                ' the next line; the name @Fecha plays no part in the matching.
                sqltmp = sqltmp & "   AND Fecha = ?"
                cmdCal.Parameters.AddWithValue("@Fecha", Trim(sFecha))
        End Select

        cmdCal.CommandText = sqltmp
        cmdCal.Connection = odbcMysql
        ' odbcAdapter is a module-level variable shared with the other grid loaders, and each call
        ' replaces it.
        odbcAdapter = New Odbc.OdbcDataAdapter(cmdCal)
        Try
            odbcAdapter.Fill(ds)
            dgv.DataSource = ds.Tables(0).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ' On failure the grid keeps whatever source it had, and none of the formatting below
            ' runs.
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True
        Select Case Nivel_Usuario
            Case Is = 99
            Case Else
        End Select

        ' These lookups depend on the column names produced by the SELECT above, so renaming a
        ' selected column breaks them.
        dgv.Columns("nbLoc").Width = 160
        dgv.Columns("nbVis").Width = 160
        dgv.Columns("ResLoc").Width = 50
        dgv.Columns("ResVis").Width = 50
        dgv.Columns("nbLoc").HeaderText = "Local"
        dgv.Columns("nbVis").HeaderText = "Visitante"

        ' Binding leaves a row selected by default; clearing it means no match appears chosen when
        ' the grid is shown.
        dgv.ClearSelection()

    End Sub


End Module

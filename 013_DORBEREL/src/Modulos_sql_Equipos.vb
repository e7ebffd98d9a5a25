''' <summary>
''' Loads teams into a read-only DataGridView and builds a team filter from the team-season table.
''' Cargar_Equipos_DataGrid assembles its query in the shared sql variable, joins in names for
''' division, sport, stadium, president and coach, and fills the grid through the shared odbcAdapter
''' on odbcMySQL. Sacar_Where_Equipos_Temporadas returns a condition listing one competition's
''' teams; a caller can prefix it with AND and pass it as the grid routine's sWhere.
''' </summary>
Module Modulos_sql_Equipos
    ''' <summary>
    ''' iDep &gt; 0 limits the grid to one sport, and an iTipEqu of -1 disables the team-type
    ''' filter. sWhere is appended with no leading space, so it must start with one plus its own
    ''' AND.
    ''' </summary>
    Public Sub Cargar_Equipos_DataGrid(ByVal dgv As DataGridView, ByVal iDep As Int16, ByVal iTipEqu As Int16, ByVal sWhere As String)
        '--- vamos a crear la tabla que queremos visualizar en el dataGrid
        Dim dataSet_ As System.Data.DataSet
        Dim exp As Exception
        Dim iTipoConcepDivisionEqu As Int16

        dataSet_ = New System.Data.DataSet
        iTipoConcepDivisionEqu = 5   '--- Divisiones equipo
        sql = "SELECT IFNULL(DEP.abrConcepto,'') as nbDeporte"
        sql = sql & ", idEquipo"
        sql = sql & ", nbEquipo"
        sql = sql & ", IFNULL(CON.nbConcepto,'') as nbDivision"
        sql = sql & ", IFNULL(EST.nbEstadio,'') as nbEstadio"
        sql = sql & ", IFNULL(ENT.nbEntrenador,'') as nbEntrenador"
        sql = sql & ", IFNULL(PRE.nbPresidente,'') as nbPresidente"
        sql = sql & ", EQU.Pais"
        sql = sql & ", EQU.Localidad"
        sql = sql & ", EQU.Provincia"
        sql = sql & ", nbEquipoOficial"
        sql = sql & ", idTipoEquipo"
        sql = sql & ", Division"
        sql = sql & ", EQU.idEntrenador"
        sql = sql & ", EQU.idEstadio"
        sql = sql & ", EQU.idPresidente"
        sql = sql & ", EQU.idDeporte"
        sql = sql & ", PaginaWeb"
        sql = sql & ", abrEquipo"
        sql = sql & ", Grupo"
        sql = sql & ", InternacionalRkg"
        sql = sql & ", EQU.Fundacion"
        sql = sql & ", idEquipoElvitra"

        sql = sql & " FROM Equipos EQU"
        sql = sql & " LEFT OUTER JOIN ConceptosDeportes CON ON CON.idConcepto = EQU.Division"
        ' Division names may be defined either for the team's sport or with idDeporte 0 for all
        ' sports. If both exist for the same division, the team appears twice.
        sql = sql & "                                      AND (CON.idDeporte  = EQU.idDeporte OR CON.idDeporte  = 0)"
        sql = sql & "                                      AND CON.idTipo     = " & Trim(CInt(iTipoConcepDivisionEqu))
        sql = sql & " LEFT OUTER JOIN Conceptos DEP         ON DEP.idConcepto = EQU.idDeporte"
        sql = sql & "                                      AND DEP.idTipo     = 4"
        sql = sql & " LEFT OUTER JOIN Estadios EST          ON EST.idEstadio  = EQU.idEstadio"
        sql = sql & " LEFT OUTER JOIN Presidentes PRE       ON PRE.idPresidente  = EQU.idPresidente"
        sql = sql & " LEFT OUTER JOIN Entrenadores ENT      ON ENT.idEntrenador  = EQU.idEntrenador"

        sql = sql & "  WHERE idEquipo > 0"
        If iDep > 0 Then
            sql = sql & "  AND EQU.idDeporte = " & Trim(CInt(iDep))
        End If
        If iTipEqu <> -1 Then
            sql = sql & "  AND idTipoEquipo = " & Trim(CInt(iTipEqu))
        End If

        If sWhere <> "" Then
            '--- si quieren filtrar por algún otro campo lo añadiríamos en esta varible que llega como parámetro
            sql = sql & sWhere

        End If
        sql = sql & " ORDER BY nbEquipo, nbDivision"
        '--- creamos el adaptador con la SQL formada a partir del Where que nos llega como parámetro -----------------

        odbcAdapter = New System.Data.Odbc.OdbcDataAdapter(sql, odbcMySQL)
        Try
            ' Utilizamos el Fill del adaptador para rellenar el DataSet. 
            odbcAdapter.Fill(dataSet_)
            ' Una vez hecho esto, asociamos al dataGrid el DataSet relleno en el paso anterio.
            dgv.DataSource = dataSet_.Tables(0).DefaultView


        Catch exp
            ' On failure the grid keeps its previous DataSource and the formatting below is
            ' skipped.
            MessageBox.Show(exp.Message)
            Exit Sub
        End Try

        '---para evitar que el usuario pueda insetar nuevas filas directamente en el propio dataGrid
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        Select Case Nivel_Usuario

            Case Is = 99     '--- Administrador


            Case Else


        End Select

        '---formateo del datagrid------------------------------------------------------------------------------------

        dgv.Columns("nbDeporte").Width = 50
        dgv.Columns("idEquipo").Width = 50
        dgv.Columns("nbEquipo").Width = 170
        dgv.Columns("nbDivision").Width = 165
        dgv.Columns("idEquipo").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idEquipo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns("nbDeporte").Visible = True
        If iDep > 0 Then dgv.Columns("nbDeporte").Visible = False
        ' Freezing nbEquipo also freezes every column displayed to its left, including idEquipo,
        ' so sport, id and name stay visible during horizontal scrolling.
        dgv.Columns("nbDeporte").Frozen = True
        dgv.Columns("nbEquipo").Frozen = True
        '----------------------------------------------------------------------------------------------------------
        If dgv.RowCount > 0 Then dgv.Item(0, 0).Selected = False
        dgv.ClearSelection()

    End Sub


    ''' <summary>
    ''' Returns a condition over idEquipo for the teams of competition iCom: teams 4 and 7 give "
    ''' idEquipo IN(4,7)". With no teams it returns " idEquipo = -1", which Cargar_Equipos_DataGrid
    ''' never matches because it requires idEquipo &gt; 0. The result begins with a space but no
    ''' AND. The call overwrites the shared sql variable.
    ''' </summary>
    Public Function Sacar_Where_Equipos_Temporadas(ByVal iCom As Integer) As String
        Dim cadaux As String
        Dim oRs As ADODB.Recordset
        sql = "SELECT * FROM EquiposTemporadas"
        sql = sql & " WHERE idCompe = " & Trim(iCom)
        oRs = New ADODB.Recordset
        oRs.Open(sql, bdMySQL)
        cadaux = ""
        Do While oRs.EOF = False
            ' The comma goes before every id except the first, so the list never has a leading or
            ' trailing comma.
            If cadaux <> "" Then
                cadaux = cadaux & ","
            End If
            cadaux = cadaux & Trim(oRs.Fields("idEquipo").Value)
            oRs.MoveNext()
        Loop
        oRs.Close()
        oRs = Nothing
        If cadaux <> "" Then
            cadaux = " idEquipo IN(" & cadaux & ")"
        Else
            cadaux = " idEquipo = -1"
        End If
        Sacar_Where_Equipos_Temporadas = cadaux
    End Function

End Module

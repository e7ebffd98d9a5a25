' Fills the tennis follow-up grids from the Calendario and Competiciones tables through ADODB
' queries on the shared bdMySQL connection, building each statement in the shared sql string.
' Sacar_Resultados_Tenis is the refresh entry point: it pauses the timer, rebuilds the headers of
' three grids with Sacar_Cabeceras_Datagrid_SEG, and calls Sacar_Carrusel_Tenis once per grid with
' a different state filter. Sacar_Competiciones_Seguimento lists the competitions of the carousel
' date in another grid. Headers must be rebuilt before filling, because the fill code writes by
' column index 0 to 7.
Imports ADODB
Imports System.XML
Imports ClsXML = OE_DLL_XML_MYSQL.clsTrataXML

Module Modulos_TENIS_Seguimiento
    Public Sub Sacar_Resultados_Tenis(ByVal dgvDTO As DataGridView, ByVal dgvSC As DataGridView, ByVal dgvFIN As DataGridView, _
                                      ByVal timer As Timer)
        Dim rs As Recordset
        Dim sOrder As String, sWhere As String
        Dim aGames(3) As String

        ' The timer stays disabled for the whole rebuild and is switched back on only after the
        ' third grid is filled.
        timer.Enabled = False
        Sacar_Cabeceras_Datagrid_SEG(dgvDTO)
        Sacar_Cabeceras_Datagrid_SEG(dgvSC)
        Sacar_Cabeceras_Datagrid_SEG(dgvFIN)

        sOrder = " ORDER BY nbLoc"
        ' State 1 rows are taken without a date filter, while the later queries for states above 1
        ' and for state 0 are limited to sFechaCarrusel. Each string starts with WHERE because
        ' Sacar_Carrusel_Tenis appends its own AND conditions.
        sWhere = " WHERE CAL.idEstado = 1"

        Sacar_Carrusel_Tenis(dgvDTO, sWhere, sOrder)
        dgvDTO.Refresh()

        sWhere = " WHERE CAL.idEstado > 1 AND Fecha = """ & sFechaCarrusel & """"
        Sacar_Carrusel_Tenis(dgvFIN, sWhere, sOrder)
        dgvFIN.Refresh()

        ' State 0 matches go to dgvSC sorted by start time instead of by home name.
        sOrder = " ORDER BY Hora"
        sWhere = " WHERE CAL.idEstado = 0 AND Fecha = """ & sFechaCarrusel & """"

        Sacar_Carrusel_Tenis(dgvSC, sWhere, sOrder)
        dgvSC.Refresh()

        timer.Enabled = True
    End Sub

    ''' <summary>
    ''' Lists the distinct competitions on sFechaCarrusel with competition type 2 or 11 in either
    ''' tennis sport; when bTodas is False, only Division 1 is kept. Column 0 holds idCompe padded
    ''' to five digits, so 42 becomes 00042.
    ''' </summary>
    Public Sub Sacar_Competiciones_Seguimento(ByVal DataGrid As DataGridView, ByVal bTodas As Boolean)
        Dim rs As Recordset

        sql = "SELECT DISTINCT CAL.idCompe, nbCompe, idTipoCompe"
        sql = sql & " FROM Calendario CAL"
        sql = sql & " LEFT OUTER JOIN Competiciones  COM  ON CAL.idCompe = COM.idCompe"
        sql = sql & " WHERE Fecha = """ & sFechaCarrusel & """"
        sql = sql & "   AND idTipoCompe IN (" & Trim(2) & "," & Trim(11) & ")"
        If Not bTodas Then sql = sql & "   AND Division = 1"
        sql = sql & " AND idDeporte IN(" & DEP_TENIS_MAS.ToString & "," & DEP_TENIS_FEM.ToString & ")"
        sql = sql & " ORDER BY nbCompe"

        rs = New Recordset
        rs.Open(sql, bdMySQL)

        Sacar_Cabeceras_Datagrid_SEG(DataGrid)
        DataGrid.Rows.Clear()

        Do While Not rs.EOF
            DataGrid.Rows.Add()
            DataGrid.Item(0, DataGrid.RowCount - 1).Value = Format(rs.Fields("idCompe").Value, "00000")
            DataGrid.Item(1, DataGrid.RowCount - 1).Value = Trim(rs.Fields("nbCompe").Value)
            DataGrid.Item(2, DataGrid.RowCount - 1).Value = Trim(rs.Fields("idTipoCompe").Value)

            rs.MoveNext()
        Loop

        rs.Close()
        rs = Nothing

        ' Clears the selection on the first cell after filling, so no row appears chosen.
        If DataGrid.RowCount > 0 Then
            DataGrid.Item(0, 0).Selected = False
        End If

    End Sub

    ''' <summary>
    ''' Each calendar match becomes two grid rows, home and then away. sWhere must begin with WHERE,
    ''' since the fixed filters below are appended with AND, and sOrder must be a complete ORDER BY
    ''' clause. The grid's Name decides whether columns 2 to 7 get the total and set scores or
    ''' column 2 gets the time.
    ''' </summary>
    Public Sub Sacar_Carrusel_Tenis(ByVal dataGrid As DataGridView, ByVal sWhere As String, ByVal sOrder As String)
        Dim rs As Recordset
        ' cambio alternates per match: the first match stays plain, the second gets both rows
        ' shaded silver with a dark column 2, the third is plain again, and so on.
        Dim cambio As Boolean = False

        sql = "SELECT CAL.* "
        sql = sql & ", idDeporte"
        sql = sql & ", nbCompe"
        sql = sql & " FROM Calendario CAL"
        sql = sql & " LEFT OUTER JOIN Competiciones  COM  ON CAL.idCompe = COM.idCompe"
        sql = sql & sWhere
        sql = sql & " AND idTipoCompe IN (" & Trim(2) & "," & Trim(11) & ")"
        sql = sql & " AND idLoc > 0"
        sql = sql & " AND idVis > 0"
        sql = sql & " AND idDeporte IN(" & Trim(DEP_TENIS_MAS) & "," & Trim(DEP_TENIS_FEM) & ")"
        sql = sql & sOrder

        rs = New Recordset
        rs.Open(sql, bdMySQL)

        ' The Try starts after Open, so the Finally closes the recordset whether or not filling
        ' the grid throws.
        Try
        'relleno el datagrid...
        '----------------------
        dataGrid.Rows.Clear()
        Do While Not rs.EOF
            dataGrid.Rows.Add()
            Select Case rs.Fields("idDeporte").Value
                Case DEP_TENIS_MAS
                    dataGrid.Item(0, dataGrid.Rows.Count - 1).Value = "M"
                Case DEP_TENIS_FEM
                    dataGrid.Item(0, dataGrid.Rows.Count - 1).Value = "F"
                Case DEP_TENIS_MIX
                    dataGrid.Item(0, dataGrid.Rows.Count - 1).Value = "X"
            End Select

            ' Column 0 becomes the letter chosen from idDeporte plus the competition name, for
            ' example M - followed by the name.
            dataGrid.Item(0, dataGrid.Rows.Count - 1).Value = dataGrid.Item(0, dataGrid.Rows.Count - 1).Value + " - " + Trim(rs.Fields("nbCompe").Value)

            dataGrid.Item(1, dataGrid.Rows.Count - 1).Value = Trim(rs.Fields("nbLoc").Value)
            ' For doubles, when idLoc2 is positive the partner is appended, and Servicio 1 marks
            ' this side with a (*) prefix; home A with partner B serving gives (*)  A # B.
            If rs.Fields("idLoc2").Value > 0 Then dataGrid.Item(1, dataGrid.Rows.Count - 1).Value = dataGrid.Item(1, dataGrid.Rows.Count - 1).Value + " # " + Trim(rs.Fields("nbLoc2").Value)
            If rs.Fields("Servicio").Value = 1 Then dataGrid.Item(1, dataGrid.Rows.Count - 1).Value = "(*)  " + dataGrid.Item(1, dataGrid.Rows.Count - 1).Value
            Select Case dataGrid.Name
                Case "dgvDTO", "dgvFIN"
                    dataGrid.Item(2, dataGrid.Rows.Count - 1).Value = Trim(rs.Fields("ResLoc").Value)
                    For I As Int16 = 1 To 5
                        ' Set scores RESL1 to RESL5 go to columns 3 to 7, and a NULL set leaves
                        ' its cell empty.
                        If Not IsDBNull(rs.Fields("RESL" & Trim(I)).Value) Then dataGrid.Item(I + 2, dataGrid.Rows.Count - 1).Value = Trim(rs.Fields("RESL" & Trim(I)).Value)
                    Next
                Case "dgvSC"
                    dataGrid.Item(2, dataGrid.Rows.Count - 1).Value = Trim(rs.Fields("Hora").Value)
            End Select

            'COLORES..
            '---------
            If cambio Then
                For I As Int16 = 0 To dataGrid.ColumnCount - 1
                    dataGrid.Item(I, dataGrid.Rows.Count - 1).Style.BackColor = Color.Silver
                Next
                dataGrid.Item(2, dataGrid.Rows.Count - 1).Style.BackColor = Color.DimGray
                dataGrid.Item(2, dataGrid.Rows.Count - 1).Style.ForeColor = Color.White
            End If

            dataGrid.Rows.Add()
            dataGrid.Item(1, dataGrid.Rows.Count - 1).Value = Trim(rs.Fields("nbVis").Value)
            ' The away row also uses idLoc2 to decide whether a second name is shown, and Servicio
            ' 2 marks the away side.
            If rs.Fields("idLoc2").Value > 0 Then dataGrid.Item(1, dataGrid.Rows.Count - 1).Value = dataGrid.Item(1, dataGrid.Rows.Count - 1).Value + " # " + Trim(rs.Fields("nbVis2").Value)
            If rs.Fields("Servicio").Value = 2 Then dataGrid.Item(1, dataGrid.Rows.Count - 1).Value = "(*)  " + dataGrid.Item(1, dataGrid.Rows.Count - 1).Value
            Select Case dataGrid.Name
                Case "dgvDTO", "dgvFIN"
                    dataGrid.Item(2, dataGrid.Rows.Count - 1).Value = Trim(rs.Fields("ResVis").Value)
                    For I As Int16 = 1 To 5
                        If Not IsDBNull(rs.Fields("RESV" & Trim(I)).Value) Then dataGrid.Item(I + 2, dataGrid.Rows.Count - 1).Value = Trim(rs.Fields("RESV" & Trim(I)).Value)
                    Next
                Case "dgvSC"
            End Select

            'COLORES..
            '---------
            If Not cambio Then
                cambio = True
            Else
                For I As Int16 = 0 To dataGrid.ColumnCount - 1
                    dataGrid.Item(I, dataGrid.Rows.Count - 1).Style.BackColor = Color.Silver
                Next
                dataGrid.Item(2, dataGrid.Rows.Count - 1).Style.BackColor = Color.DimGray
                dataGrid.Item(2, dataGrid.Rows.Count - 1).Style.ForeColor = Color.White

                cambio = False
            End If

            rs.MoveNext()
        Loop

        If dataGrid.Rows.Count > 0 Then dataGrid.Item(0, 0).Selected = False

        Finally
            rs.Close()
            rs = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Removes any existing columns, recreates the nine columns c0 to c8, and titles them by grid
    ''' Name. dgvCom gets competition id, name and type and leaves early, so it has no black column
    ''' 2; dgvSC gets Hora, and any other grid gets Total and Set1 to Set5.
    ''' </summary>
    Public Sub Sacar_Cabeceras_Datagrid_SEG(ByVal dataGrid As DataGridView)
        'si ya hay cabeceras las borramos....
        '------------------------------------
        If dataGrid.ColumnCount > 0 Then
            For i As Int16 = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("c" & Trim(CStr(i)))
            Next
        End If
        With dataGrid
            .RowHeadersVisible = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .ReadOnly = True
        End With

        For i As Int16 = 0 To 8
            dataGrid.Columns.Add("c" & Trim(CStr(i)), "c" & Trim(CStr(i)))
            dataGrid.Columns(i).Width = 40
            dataGrid.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            dataGrid.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next

        Select Case dataGrid.Name
            Case "dgvCom"
                dataGrid.Columns(0).HeaderText = "idCompe"
                dataGrid.Columns(1).HeaderText = "Competición"
                dataGrid.Columns(2).HeaderText = "TipoCompe"

                dataGrid.Columns(0).Width = 60
                dataGrid.Columns(1).Width = 200
                dataGrid.Columns(2).Width = 100

                dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                Exit Sub
            Case Else
                dataGrid.Columns(0).HeaderText = "M/F"
                dataGrid.Columns(1).HeaderText = "Partido"
                Select Case dataGrid.Name
                    Case "dgvSC"
                        dataGrid.Columns(2).HeaderText = "Hora"
                    Case Else
                        dataGrid.Columns(2).HeaderText = "Total"
                        dataGrid.Columns(3).HeaderText = "Set1"
                        dataGrid.Columns(4).HeaderText = "Set2"
                        dataGrid.Columns(5).HeaderText = "Set3"
                        dataGrid.Columns(6).HeaderText = "Set4"
                        dataGrid.Columns(7).HeaderText = "Set5"
                End Select

                ' Column 2, which holds the total or the time, is drawn white on black in every
                ' score grid.
                dataGrid.Columns(2).DefaultCellStyle.BackColor = Color.Black
                dataGrid.Columns(2).DefaultCellStyle.ForeColor = Color.White

                dataGrid.Columns(0).Width = 20
                dataGrid.Columns(1).Width = 150

                dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        End Select
    End Sub
End Module

''' <summary>
''' Fills player grids from the MySQL connection bdMySQL through ADODB recordsets, building each
''' query in sql, a variable declared outside these methods. Sacar_Jugadores_Cabeceras creates an
''' eleven-column layout that both loaders write into by position: 0 tick, 1 shirt number, 2 name, 3
''' demarcation name, 4 idJugador, 5 team, 6 idDemarcacion, 7 idPuesto, 8 idPosicion, 9
''' idEquipoPlantilla. Sacar_Plantilla needs that layout in place first, while
''' Cargar_Jugadores_Competicion_Datagrid creates it itself. Sacar_Cabeceras_DataGrid builds a
''' separate hundred-column layout chosen by the grid's name.
''' </summary>
Module Modulos_sql_Jugadores
    ''' <summary>
    ''' Appends one row per season squad member of team iEqu in competition iCom, limited to the
    ''' position ids in sJugadorIN and sorted by name. Only rows whose idPuesto equals iTipoJugador
    ''' are ticked, painted green and counted, and txtTotal receives that count rather than the row
    ''' total.
    ''' </summary>
    Public Sub Sacar_Plantilla(ByVal dgv As DataGridView, ByVal iCom As Integer, ByVal iEqu As Integer, ByVal sJugadorIN As String, ByVal iTipoJugador As Short, ByVal txtTotal As TextBox, ByVal idTipoEqu As Short)
        Dim rsPlantillas As ADODB.Recordset
        Dim lCant As Short
        Dim sPuestos As String

        sql = "SELECT nbJugador"
        sql = sql + ", TEM.idJugador as idJugador"
        ' idTipoEqu chooses which shirt number is aliased as Dorsal: 1 uses the club number and 2
        ' the national-team number. The loop always reads Dorsal, so only these two values yield a
        ' column it can find.
        Select Case idTipoEqu
            Case 1 'Clubes
                sql = sql + ", JUG.Dorsal as Dorsal"
            Case 2 'Selecciones
                sql = sql + ", JUG.DorsalSeleccion as Dorsal"
        End Select
        sql = sql + ", idDemarcacion"
        sql = sql + ", idPuesto"
        sql = sql + ", idPosicion"
        sql = sql + ", IFNULL(CON.nbConcepto,'') as nbDemarcacion"
        sql = sql + ", TEM.idEquipoPlantilla as idEquipoPlantilla"
        sql = sql + " FROM JugadoresTemporadas TEM"
        sql = sql + " LEFT OUTER JOIN Jugadores JUG ON JUG.idJugador = TEM.idJugador"
        ' The demarcation name comes from a ConceptosDeportes entry of type 1 for the player's
        ' sport or for sport 0; when none matches, IFNULL returns an empty string.
        sql = sql + " LEFT OUTER JOIN ConceptosDeportes CON ON CON.idConcepto = JUG.idDemarcacion"
        sql = sql + "                                      AND (CON.idDeporte = JUG.idDeporte OR CON.idDeporte  = 0)"
        sql = sql + "                                      AND CON.idTipo     = 1"
        sql = sql + " WHERE idCompe = " & Trim(CStr(iCom))
        sql = sql + "   AND TEM.idEquipo = " & Trim(CStr(iEqu))

        'Solo se admiten numeros y separadores en la lista de puestos
        sPuestos = ""
        ' The surviving characters go unquoted into the IN clause; for example " 1, 3 " becomes
        ' "1,3", giving idPuesto IN (1,3).
        For Each cPuesto As Char In Trim(sJugadorIN)
            If Char.IsDigit(cPuesto) Or cPuesto = ","c Or cPuesto = "-"c Then
                sPuestos = sPuestos & cPuesto
            End If
        Next
        sql = sql + "   AND idPuesto IN (" & sPuestos & ")"
        sql = sql + " ORDER BY nbJugador"

        rsPlantillas = New ADODB.Recordset
        rsPlantillas.Open(sql, bdMySQL)

        lCant = 0
        While rsPlantillas.EOF = False
            dgv.Rows.Add()
            ' With iTipoJugador = 2 and rows whose idPuesto values are 1, 2 and 2, two rows are
            ' ticked and the total shows 2.
            If rsPlantillas.Fields("idPuesto").Value = iTipoJugador Then
                dgv.Item(0, dgv.RowCount - 1).Value = True
                lCant = lCant + 1
                If dgv.Item(0, dgv.RowCount - 1).Value = True Then
                    dgv.Item(0, dgv.RowCount - 1).Style.BackColor = Color.LimeGreen
                End If
            End If

            dgv.Item(1, dgv.RowCount - 1).Value = Trim(rsPlantillas.Fields("Dorsal").Value)
            dgv.Item(2, dgv.RowCount - 1).Value = Trim(rsPlantillas.Fields("nbJugador").Value)
            dgv.Item(3, dgv.RowCount - 1).Value = Trim(rsPlantillas.Fields("nbDemarcacion").Value)

            dgv.Item(6, dgv.RowCount - 1).Value = Trim(rsPlantillas.Fields("idDemarcacion").Value)

            dgv.Item(4, dgv.RowCount - 1).Value = Trim(rsPlantillas.Fields("idJugador").Value)
            ' Column 5 holds the requested team id, not a value read from the row.
            dgv.Item(5, dgv.RowCount - 1).Value = Trim(CStr(iEqu))
            dgv.Item(7, dgv.RowCount - 1).Value = Trim(rsPlantillas.Fields("idPuesto").Value)
            dgv.Item(8, dgv.RowCount - 1).Value = Trim(rsPlantillas.Fields("idPosicion").Value)
            dgv.Item(9, dgv.RowCount - 1).Value = Trim(rsPlantillas.Fields("idEquipoPlantilla").Value)

            rsPlantillas.MoveNext()
        End While
        rsPlantillas.Close()
        rsPlantillas = Nothing
        txtTotal.Text = Trim(CStr(lCant))

        dgv.ClearSelection()

    End Sub
    ''' <summary>
    ''' Makes dgv a read-only grid without row headers and adds columns C0 to C10, eleven in all,
    ''' because nombreColumna(10) spans indexes 0 to 10. Column 0 is a check box, the others are
    ''' text, and all are 40 pixels wide until the widths set below. Headers are set only for
    ''' columns 0 to 6.
    ''' </summary>
    Public Sub Sacar_Jugadores_Cabeceras(ByVal dgv As DataGridView)
        Dim x As Short
        Dim nombreColumna(10) As DataGridViewColumn

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        'dgv
        For x = 0 To nombreColumna.Length - 1
            Select Case x
                Case 0
                    nombreColumna(x) = New DataGridViewCheckBoxColumn
                Case Else
                    nombreColumna(x) = New DataGridViewTextBoxColumn
            End Select
            nombreColumna(x).Name = "C" & Trim(CStr(x))
            nombreColumna(x).Width = 40
        Next x
        'ENDFOR

        dgv.Columns.AddRange(nombreColumna)

        'Cabeceras
        dgv.Columns(0).HeaderText = ""
        dgv.Columns(1).HeaderText = "Dor."
        dgv.Columns(2).HeaderText = "Jugador"
        dgv.Columns(3).HeaderText = "Demarcacion"
        dgv.Columns(4).HeaderText = "idJugador"
        dgv.Columns(5).HeaderText = "idEquipo"
        dgv.Columns(6).HeaderText = "idDemarcacion"

        dgv.Columns(2).Width = 145
        dgv.Columns(3).Width = 100
        dgv.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
    End Sub
    ''' <summary>
    ''' Lists every player whose own record has idEquipo = iEqu, sorted by name, after setting up
    ''' the columns through Sacar_Jugadores_Cabeceras. idPuesto and idPosicion are selected as the
    ''' constant 0, so columns 7 and 8 always hold "0", and the check column is never set.
    ''' </summary>
    Public Sub Cargar_Jugadores_Competicion_Datagrid(ByVal dataGrid As DataGridView, ByVal iEqu As Integer)
        Dim rsJugadores As ADODB.Recordset

        rsJugadores = New ADODB.Recordset

        'SACAR CABECERAS DE DATAGRIDVIEW
        Sacar_Jugadores_Cabeceras(dataGrid)

        sql = "SELECT nbJugador"
        sql = sql + ", idJugador"
        sql = sql + ", Dorsal"
        sql = sql + ", DorsalSeleccion"
        sql = sql + ", idDemarcacion"
        sql = sql + ", 0 as idPuesto"
        sql = sql + ", 0 as idPosicion"
        sql = sql + ", IFNULL(CON.nbConcepto,'') as nbDemarcacion"
        sql = sql + ", idEquipoPlantilla"
        sql = sql + " FROM Jugadores JUG"
        sql = sql + " LEFT OUTER JOIN ConceptosDeportes CON ON CON.idConcepto = JUG.idDemarcacion"
        sql = sql + "                                      AND (CON.idDeporte = JUG.idDeporte OR CON.idDeporte  = 0)"
        sql = sql + "                                      AND CON.idTipo     = 1"
        sql = sql + " WHERE JUG.idEquipo = " & Trim(CStr(iEqu))
        sql = sql + " ORDER BY nbJugador"

        rsJugadores.Open(sql, bdMySQL)

        While rsJugadores.EOF = False
            dataGrid.Rows.Add()

            dataGrid.Item(1, dataGrid.RowCount - 1).Value = Trim(rsJugadores.Fields("Dorsal").Value)
            dataGrid.Item(2, dataGrid.RowCount - 1).Value = Trim(rsJugadores.Fields("nbJugador").Value)
            dataGrid.Item(3, dataGrid.RowCount - 1).Value = Trim(rsJugadores.Fields("nbDemarcacion").Value)

            dataGrid.Item(6, dataGrid.RowCount - 1).Value = Trim(rsJugadores.Fields("idDemarcacion").Value)

            dataGrid.Item(4, dataGrid.RowCount - 1).Value = Trim(rsJugadores.Fields("idJugador").Value)
            dataGrid.Item(5, dataGrid.RowCount - 1).Value = Trim(CStr(iEqu))
            dataGrid.Item(7, dataGrid.RowCount - 1).Value = Trim(rsJugadores.Fields("idPuesto").Value)
            dataGrid.Item(8, dataGrid.RowCount - 1).Value = Trim(rsJugadores.Fields("idPosicion").Value)
            dataGrid.Item(9, dataGrid.RowCount - 1).Value = Trim(rsJugadores.Fields("idEquipoPlantilla").Value)

            rsJugadores.MoveNext()
        End While
        rsJugadores.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds dataGrid as a read-only grid of 100 text columns named c0 to c99, each 200 pixels
    ''' wide, since ReDim(99) and the loop 0 To 99 both cover 100 indexes. Before that, existing
    ''' columns are removed by the names C0 onward. Only a grid named dgvJUG gets a check box in
    ''' column 0 that is 40 pixels wide, plus headers on columns 1 to 3.
    ''' </summary>
    Public Sub Sacar_Cabeceras_DataGrid(ByVal dataGrid As DataGridView)
        Dim i As Short
        Dim x As Short
        Dim nombreColumna() As DataGridViewColumn
        Dim MaxIteraciones As Short = 99
        ReDim nombreColumna(MaxIteraciones)

        'COMPROBAR numero de columnas existentes
        If dataGrid.ColumnCount > 0 Then
            For x = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("C" & Trim(CStr(x)))
            Next x
        End If

        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True

        For i = 0 To MaxIteraciones
            Select Case dataGrid.Name
                Case "dgvJUG"
                    Select Case i
                        Case 0
                            nombreColumna(i) = New DataGridViewCheckBoxColumn
                        Case Else
                            nombreColumna(i) = New DataGridViewTextBoxColumn
                    End Select
                Case Else
                    nombreColumna(i) = New DataGridViewTextBoxColumn
            End Select
            nombreColumna(i).Name = "c" & Trim(CStr(i))
            nombreColumna(i).Width = 200
        Next i

        dataGrid.Columns.AddRange(nombreColumna)

        Select Case dataGrid.Name
            Case "dgvJUG"
                dataGrid.Columns(1).HeaderText = "Jugador"
                dataGrid.Columns(2).HeaderText = "Nombre Competo"
                dataGrid.Columns(3).HeaderText = "NidJugador"
                dataGrid.Columns(0).Width = 40
        End Select
    End Sub
End Module

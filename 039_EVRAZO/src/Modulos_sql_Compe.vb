' Builds SQL text over the Competiciones and CompeticionesUID tables, optionally filtered by
' sport, state and team type. The results go either into a ComboBox, read through an ADODB
' recordset on bdMySQL, or into a DataGridView, filled through an OdbcDataAdapter on odbcMySQL.
' Every routine writes its query into the shared sql variable, and the combo loader also reuses
' the shared rsInfo recordset, so each call overwrites whatever another routine left in them. The
' grid loaders share one sequence: bind the table's DefaultView, lock the grid read-only, hide
' columns by Nivel_Usuario, then size and colour the id column. Sacar_Id_Quinela is a single
' lookup that returns one competition id.
Imports System.Data.Odbc

Module Modulos_sql_Compe

    ''' <summary>
    ''' Fills the combo with competitions ordered by sport, then by name, and each item carries the
    ''' trimmed name, idCompe and Temporada. iDep &gt; 0 restricts the list to that sport, and
    ''' iEstado and iTipoEqu filter unless they are -1. bTodas puts a [TODAS] item with id -99 first
    ''' and selects it.
    ''' </summary>
    Public Sub Cargar_Competiciones_Combo( _
        ByVal controlCombo As ComboBox, _
        ByVal iDep As Integer, _
        ByVal iEstado As Int16, _
        ByVal iTipoEqu As Int16, _
        ByVal bTodas As Boolean)

        ' Holds the last sport id seen, and a header is added whenever the current row's idDeporte
        ' differs from it. Because it starts at 0, a first group whose idDeporte is 0 gets no
        ' header.
        Dim sDep As Int16 = 0

        'Cargo datos
        controlCombo.Items.Clear()

        ' idDeporte drives the header grouping below, so it has to stay in the select list and
        ' first in the ORDER BY.
        sql = " SELECT idDeporte"
        sql = sql & ", nbCompe"
        sql = sql & ", idCompe"
        sql = sql & ", IFNULL(DEP.nbConcepto,'') as nbDeporte"
        sql = sql & ", Temporada"
        sql = sql & " FROM Competiciones COM "
        ' The LEFT OUTER JOIN keeps competitions whose sport has no matching type-4 concept, and
        ' IFNULL turns the missing name into an empty string so the Trim below never receives
        ' Null.
        sql = sql & " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte"
        sql = sql & "                                  AND DEP.idTipo = 4"
        sql = sql & " WHERE idCompe > 0"

        ' Trim converts the integer to text for concatenation. A zero or negative value leaves the
        ' sport unfiltered.
        If iDep > 0 Then
            sql = sql & " AND idDeporte = " & Trim(iDep)
        End If

        ' Any value except -1 filters, including other negative numbers, whereas the grid loaders
        ' skip the state filter for every negative value.
        If iEstado <> -1 Then
            sql = sql & " AND idEstado = " & Trim(iEstado)
        End If

        If iTipoEqu <> -1 Then
            sql = sql & " AND idTipoEquipo = " & Trim(iTipoEqu)
        End If

        sql = sql & " ORDER BY idDeporte, nbCompe"

        rsInfo = New ADODB.Recordset
        rsInfo.Open(sql, bdMySQL)

        controlCombo.Items.Clear()
        If bTodas Then
            controlCombo.Items.Add(New addLista("[TODAS]", -99, 0))
        End If

        Do While Not rsInfo.EOF
            If sDep <> rsInfo.Fields("idDeporte").Value Then
                ' Headers appear only when iDep is negative. For example, iDep = -1 with rows
                ' whose idDeporte is 3, 3, 5 gives a header with id -3, two competitions, a header
                ' with id -5, then one competition; with iDep = 0 the same rows give no headers. A
                ' header's id is the negated sport id, so it cannot clash with competition ids,
                ' which the query keeps above zero.
                If iDep < 0 Then
                    controlCombo.Items.Add(New addLista("----------- " & Trim(rsInfo.Fields("nbDeporte").Value) & " -------------", -1 * rsInfo.Fields("idDeporte").Value, 0))
                End If
            End If
            controlCombo.Items.Add(New addLista(Trim(rsInfo.Fields("nbCompe").Value), rsInfo.Fields("idCompe").Value, rsInfo.Fields("Temporada").Value))
            sDep = rsInfo.Fields("idDeporte").Value
            rsInfo.MoveNext()
        Loop

        If bTodas Then
            controlCombo.SelectedIndex = 0
        End If

        rsInfo.Close()
        rsInfo = Nothing

        ' A single entry is auto-selected. With bTodas and no rows, that entry is [TODAS], which
        ' is already selected above.
        If controlCombo.Items.Count = 1 Then
            controlCombo.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Binds the full competition record set to the grid, ordered by name. iEstado filters only
    ''' when it is zero or positive, and iDep only when it is positive. sWhere is appended verbatim
    ''' straight after the WHERE conditions with no separator, so it must begin with its own leading
    ''' space and a connective such as AND.
    ''' </summary>
    Public Sub Cargar_Competiciones_DataGrid( _
        ByVal dgv As DataGridView, _
        ByVal iDep As Int16, _
        ByVal iEstado As Int16, _
        ByVal sWhere As String)

        Dim ds As New DataSet

        sql = ""
        ' Column order matters. The level-based hiding below works by position, treating columns 0
        ' to 2 (nbDeporte, idCompe, nbCompe) apart from nbCompeOficial onward, so inserting a
        ' column before position 3 changes what stays visible.
        sql = "SELECT IFNULL(DEP.abrConcepto,'') as nbDeporte"
        sql = sql & ", idCompe"
        sql = sql & ", nbCompe"
        sql = sql & ", nbCompeOficial"
        sql = sql & ", Temporada"
        sql = sql & ", idTipoCompe"
        sql = sql & ", idTipoEquipo"
        sql = sql & ", Division"
        sql = sql & ", Pais"
        sql = sql & ", chkNacional"
        sql = sql & ", opcResultados"
        sql = sql & ", opcClasificacion"
        sql = sql & ", opcCarrusel"
        sql = sql & ", PuntosGanar"
        sql = sql & ", PuntosEmpatar"
        sql = sql & ", PuntosPerder"
        sql = sql & ", NTitulares"
        sql = sql & ", NReservas"
        sql = sql & ", Cambios"
        sql = sql & ", Njornadas"
        sql = sql & ", opcAgencia"
        sql = sql & ", PaginaWeb"
        sql = sql & ", idEstado"
        sql = sql & ", COM.idDeporte"
        sql = sql & ", chkOndenOctavos"
        sql = sql & ", chkPF5"
        sql = sql & ", idTipoClasificacion"
        sql = sql & ", idTipoPrevia"
        sql = sql & ", idCompeUnico"
        sql = sql & ", idTipoFicha"
        sql = sql & ", idCategoriaAgenda"
        sql = sql & ", FechaInicio"
        sql = sql & ", FechaFin"
        sql = sql & ", InfoAdicional"
        sql = sql & ", idCompeElvitra"
        sql = sql & ", idSeasonElvitra"
        sql = sql & ", idDirectosElvitra"
        sql = sql & ", bdPruebas"
        sql = sql & ", JornadaInicio"
        sql = sql & ", NVersionCal"
        sql = sql & ", usrAlta"
        sql = sql & ", usrModif"
        sql = sql & ", usrCrea"
        sql = sql & " FROM Competiciones COM"
        sql = sql & " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte"
        sql = sql & "                              AND DEP.idTipo     = 4"
        sql = sql & " WHERE idCompe > 0"

        If iEstado >= 0 Then
            sql = sql & " AND idEstado = " & Trim(iEstado)
        End If

        If iDep > 0 Then
            sql = sql & " AND COM.idDeporte = " & Trim(iDep)
        End If

        If sWhere <> "" Then
            sql = sql & sWhere
        End If

        sql = sql & " ORDER BY nbCompe"

        'Cargo datos
        odbcAdapter = New OdbcDataAdapter(sql, odbcMySQL)

        ' If the query fails, the message is shown and the routine returns before any grid setup,
        ' so the grid keeps its previous DataSource.
        Try
            odbcAdapter.Fill(ds)
            dgv.DataSource = ds.Tables(0).DefaultView
        Catch exc As Exception
            MessageBox.Show(exc.Message)
            Return
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        'Oculto columnas y/o filas segun el Nivel de opciones que tenga el usuario conectado
        Select Case Nivel_Usuario
            ' For every level except 99, column 0 (nbDeporte here) and columns 3 onward are
            ' hidden, leaving idCompe and nbCompe. Level 99 sees every column.
            Case Is <> 99 'Programador
                'Columna ID (que a su vez indica el estado de baja logica)
                dgv.Columns(0).Visible = False
                'Visibilidad de columnas despues del codigo tipoCompe (que son las que tienen datos sensibles)
                For i As Int16 = 3 To dgv.ColumnCount - 1
                    dgv.Columns(i).Visible = False
                Next

            Case Else

        End Select

        dgv.Columns("nbDeporte").Width = 50
        dgv.Columns("idCompe").Width = 50
        dgv.Columns("nbCompe").Width = 265

        'Si el combo de deporte llega a Todas, muestro la columna deporte sino, la quito de la vista
        dgv.Columns("nbDeporte").Visible = True
        If iDep > 0 Then
            dgv.Columns("nbDeporte").Visible = False
        End If

        ' The guard is needed because Item(0, 0) throws on an empty grid. Clearing it removes the
        ' default first-cell selection made on binding.
        If dgv.RowCount > 0 Then
            'Quito la marca (color azul)
            dgv.Item(0, 0).Selected = False
        End If

        'Formateo el datagrid
        dgv.Columns("idCompe").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idCompe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

    End Sub

    ''' <summary>
    ''' Uses the same query, grid setup and column rules as Cargar_Competiciones_DataGrid. Only the
    ''' ORDER BY differs: rows are grouped by sport id before being sorted by name.
    ''' </summary>
    Public Sub Cargar_Competiciones_DataGrid_Deportes( _
        ByVal dgv As DataGridView, _
        ByVal iDep As Int16, _
        ByVal iEstado As Int16, _
        ByVal sWhere As String)

        Dim ds As New DataSet

        sql = ""
        sql = "SELECT IFNULL(DEP.abrConcepto,'') as nbDeporte"
        sql = sql & ", idCompe"
        sql = sql & ", nbCompe"
        sql = sql & ", nbCompeOficial"
        sql = sql & ", Temporada"
        sql = sql & ", idTipoCompe"
        sql = sql & ", idTipoEquipo"
        sql = sql & ", Division"
        sql = sql & ", Pais"
        sql = sql & ", chkNacional"
        sql = sql & ", opcResultados"
        sql = sql & ", opcClasificacion"
        sql = sql & ", opcCarrusel"
        sql = sql & ", PuntosGanar"
        sql = sql & ", PuntosEmpatar"
        sql = sql & ", PuntosPerder"
        sql = sql & ", NTitulares"
        sql = sql & ", NReservas"
        sql = sql & ", Cambios"
        sql = sql & ", Njornadas"
        sql = sql & ", opcAgencia"
        sql = sql & ", PaginaWeb"
        sql = sql & ", idEstado"
        sql = sql & ", COM.idDeporte"
        sql = sql & ", chkOndenOctavos"
        sql = sql & ", chkPF5"
        sql = sql & ", idTipoClasificacion"
        sql = sql & ", idTipoPrevia"
        sql = sql & ", idCompeUnico"
        sql = sql & ", idTipoFicha"
        sql = sql & ", idCategoriaAgenda"
        sql = sql & ", FechaInicio"
        sql = sql & ", FechaFin"
        sql = sql & ", InfoAdicional"
        sql = sql & ", idCompeElvitra"
        sql = sql & ", idSeasonElvitra"
        sql = sql & ", idDirectosElvitra"
        sql = sql & ", bdPruebas"
        sql = sql & ", JornadaInicio"
        sql = sql & ", NVersionCal"
        sql = sql & ", usrAlta"
        sql = sql & ", usrModif"
        sql = sql & ", usrCrea"
        sql = sql & " FROM Competiciones COM"
        sql = sql & " LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte"
        sql = sql & "                              AND DEP.idTipo     = 4"
        sql = sql & " WHERE idCompe > 0"

        If iEstado >= 0 Then
            sql = sql & " AND idEstado = " & Trim(iEstado)
        End If

        If iDep > 0 Then
            sql = sql & " AND COM.idDeporte = " & Trim(iDep)
        End If

        If sWhere <> "" Then
            sql = sql & sWhere
        End If

        ' Sorting by sport first keeps each sport's competitions next to each other in the grid.
        sql = sql & " ORDER BY COM.idDeporte, nbCompe"

        'Cargo datos
        odbcAdapter = New OdbcDataAdapter(sql, odbcMySQL)

        Try
            odbcAdapter.Fill(ds)
            dgv.DataSource = ds.Tables(0).DefaultView
        Catch exc As Exception
            MessageBox.Show(exc.Message)
            Return
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        'Oculto columnas y/o filas segun el Nivel de opciones que tenga el usuario conectado
        Select Case Nivel_Usuario
            Case Is <> 99 'Programador
                'Columna ID (que a su vez indica el estado de baja logica)
                dgv.Columns(0).Visible = False
                'Visibilidad de columnas despues del codigo tipoCompe (que son las que tienen datos sensibles)
                For i As Int16 = 3 To dgv.ColumnCount - 1
                    dgv.Columns(i).Visible = False
                Next

            Case Else

        End Select

        dgv.Columns("nbDeporte").Width = 50
        dgv.Columns("idCompe").Width = 50
        dgv.Columns("nbCompe").Width = 265

        'Si el combo de deporte llega a Todas, muestro la columna deporte sino, la quito de la vista
        dgv.Columns("nbDeporte").Visible = True
        If iDep > 0 Then
            dgv.Columns("nbDeporte").Visible = False
        End If

        If dgv.RowCount > 0 Then
            'Quito la marca (color azul)
            dgv.Item(0, 0).Selected = False
        End If

        'Formateo el datagrid
        dgv.Columns("idCompe").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idCompe").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

    End Sub

    ''' <summary>
    ''' Lists CompeticionesUID rows ordered by name, optionally limited to one sport when iDep &gt;
    ''' 0. sWhere is trimmed only for the emptiness test and is appended untrimmed, so it needs its
    ''' own leading space and AND.
    ''' </summary>
    Public Sub Cargar_CompeticionesUID_DataGrid( _
        ByVal dgv As DataGridView, _
        ByVal iDep As Int16, _
        ByVal sWhere As String)

        Dim ds As New DataSet


        sql = ""
        sql = "SELECT idCompeUnico"
        sql = sql & ", nbCompe"
        sql = sql & ", idCompeElvitra"
        sql = sql & ", idDeporte"
        sql = sql & " FROM CompeticionesUID"
        sql = sql & " WHERE idCompeUnico > 0"

        If iDep > 0 Then
            sql = sql & " AND idDeporte = " & Trim(iDep)
        End If

        If Trim(sWhere) <> "" Then
            sql = sql & sWhere
        End If

        sql = sql & " ORDER BY nbCompe"

        'Cargo datos
        odbcAdapter = New OdbcDataAdapter(sql, odbcMySQL)

        Try
            odbcAdapter.Fill(ds)
            dgv.DataSource = ds.Tables(0).DefaultView
        Catch exc As Exception
            MessageBox.Show(exc.Message)
            Return
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        'Oculto columnas y/o filas segun el Nivel de opciones que tenga el usuario conectado
        Select Case Nivel_Usuario
            ' Here column 0 is idCompeUnico and column 3 is idDeporte, so levels other than 99 see
            ' only nbCompe and idCompeElvitra. The width and colour set below on idCompeUnico
            ' still apply, but they are visible only at level 99.
            Case Is <> 99 'Programador
                'Columna ID (que a su vez indica el estado de baja logica)
                dgv.Columns(0).Visible = False
                'Visibilidad de columnas despues del codigo tipoCompe (que son las que tienen datos sensibles)
                For i As Int16 = 3 To dgv.ColumnCount - 1
                    dgv.Columns(i).Visible = False
                Next

            Case Else

        End Select

        dgv.Columns("idCompeUnico").Width = 50
        dgv.Columns("nbCompe").Width = 265

        If dgv.RowCount > 0 Then
            'Quito la marca (color azul)
            dgv.Item(0, 0).Selected = False
        End If

        'Formateo el datagrid
        dgv.Columns("idCompeUnico").DefaultCellStyle.BackColor = Color.SkyBlue
        dgv.Columns("idCompeUnico").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

    End Sub

    ''' <summary>
    ''' Returns the idCompe of a competition with idTipoCompe 10 and idEstado 0, or -1 when there is
    ''' none. When several rows match, the query has no ORDER BY, so which row comes first is left
    ''' to the database.
    ''' </summary>
    Public Function Sacar_Id_Quinela() As Integer

        'Cargo datos
        sql = "SELECT * FROM Competiciones"
        sql = sql & " WHERE idTipoCompe = " & Trim(10)
        sql = sql & "   AND idEstado    = " & Trim(0)

        Dim rs As New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        Sacar_Id_Quinela = -1
        If Not rs.EOF Then
            Sacar_Id_Quinela = rs.Fields("idCompe").Value
        End If

        rs.Close()
        rs = Nothing

    End Function

End Module

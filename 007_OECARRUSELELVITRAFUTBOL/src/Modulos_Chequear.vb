''' <summary>
''' Sets up the layout of the competitions grid and the matches grid.
''' </summary>
Module Modulos_Chequear

    ''' <summary>
    ''' Styles the columns the competitions grid already has and adds none, so COL_COM_ACT and
    ''' COL_COM_DESCOMPE must already exist.
    ''' </summary>
    Public Sub Sacar_Cabeceras_Grid_Compe(ByVal dataGrid As DataGridView)


        '--- Ocultar el encabezado de las filas, para que no nos salga un caracter
        dataGrid.RowHeadersVisible = False

        'No permitir que el usuario introduzca datos
        dataGrid.AllowUserToAddRows = False

        'No se va permitir que se borre una fila
        dataGrid.AllowUserToDeleteRows = False

        dataGrid.AllowUserToOrderColumns = False

        'Ponemos todas las columnas centradas excepto la de nombre de competiciones
        For i As Short = 2 To dataGrid.ColumnCount - 1
            dataGrid.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next

        ' This runs after the centring loop so the competition name column is always left-aligned,
        ' whatever its index.
        dataGrid.Columns(COL_COM_DESCOMPE).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        ' Every column starts at 60 pixels and cannot be sorted, so the width overrides below must
        ' come after this loop.
        For i As Integer = 0 To dataGrid.ColumnCount - 1
            dataGrid.Columns(i).Width = 60
            dataGrid.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        dataGrid.Columns(COL_COM_ACT).Width = 30
        dataGrid.Columns(COL_COM_DESCOMPE).Width = 190

        dataGrid.RowsDefaultCellStyle.BackColor = Color.White
        dataGrid.AlternatingRowsDefaultCellStyle.BackColor = Color.WhiteSmoke


    End Sub
    Public Sub Sacar_Partidos_Competicion_Cabeceras(ByVal dataGrid As DataGridView)

        ' The bound is the last index, so the array holds COL_PAR_NUM_COLUMNAS + 1 columns, the
        ' same range the loop below fills.
        Dim oColumna(COL_PAR_NUM_COLUMNAS) As DataGridViewColumn

        'Borramos las cabeceras existentes
        If dataGrid.ColumnCount > 0 Then
            For iColumna As Integer = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("c" & Trim(iColumna))
            Next
        End If

        'Ocultar el encabezado de las filas, para que no nos salga un caracter
        dataGrid.RowHeadersVisible = False

        'No permitir que el usuario introduzca datos
        dataGrid.AllowUserToAddRows = False

        'No se va permitir que se borre una fila
        dataGrid.AllowUserToDeleteRows = False

        dataGrid.AllowUserToOrderColumns = False

        'Al ser SYTETRO de solo lectura, ponemos el grid en ReadOnly
        dataGrid.ReadOnly = True

        'Añadimos las cabeceras definitivas
        For iColumna As Integer = 0 To COL_PAR_NUM_COLUMNAS

            ' A checkbox holds the update flag, buttons hold result and status changes, and every
            ' other column is text.
            Select Case iColumna
                Case COL_PAR_ACT
                    oColumna(iColumna) = New DataGridViewCheckBoxColumn
                Case COL_PAR_RES, COL_PAR_BTNEST
                    oColumna(iColumna) = New DataGridViewButtonColumn
                Case Else
                    oColumna(iColumna) = New DataGridViewTextBoxColumn
            End Select

            ' The name is "c" followed by the index, for example "c3".
            oColumna(iColumna).Name = "c" & Trim(iColumna)

            oColumna(iColumna).Width = 100
            oColumna(iColumna).SortMode = DataGridViewColumnSortMode.Automatic
        Next iColumna
        ' AddRange keeps array order, so each column's index equals its COL_PAR_ constant, which
        ' the header, width and alignment lines rely on.
        dataGrid.Columns.AddRange(oColumna)

        'Estableciendo las cabeceras
        dataGrid.Columns(COL_PAR_ACT).HeaderText = "¿Actualizar?"
        dataGrid.Columns(COL_PAR_HOR).HeaderText = "Hora"
        dataGrid.Columns(COL_PAR_LOC).HeaderText = "Local"
        dataGrid.Columns(COL_PAR_VIS).HeaderText = "Visitante"
        dataGrid.Columns(COL_PAR_RES).HeaderText = "Resultado"
        dataGrid.Columns(COL_PAR_EST).HeaderText = "Estado"
        dataGrid.Columns(COL_PAR_IDEST).HeaderText = "id Estado"
        dataGrid.Columns(COL_PAR_BTNEST).HeaderText = "Cambiar Estado"
        dataGrid.Columns(COL_PAR_IDCAL).HeaderText = "idCal"
        dataGrid.Columns(COL_PAR_IDCALOP).HeaderText = "idCalElvitra"
        dataGrid.Columns(COL_PAR_IDCOMPE).HeaderText = "idCompe"
        dataGrid.Columns(COL_PAR_IDCOMPEOP).HeaderText = "idCompeElvitra"
        dataGrid.Columns(COL_PAR_IDSEASON).HeaderText = "idSeason"
        dataGrid.Columns(COL_PAR_FEC).HeaderText = "Fecha"
        dataGrid.Columns(COL_PAR_JOR).HeaderText = "Jornada"
        dataGrid.Columns(COL_PAR_CODFAS).HeaderText = "Fase"
        dataGrid.Columns(COL_PAR_IDLOC).HeaderText = "id Loc"
        dataGrid.Columns(COL_PAR_IDVIS).HeaderText = "id Vis"
        dataGrid.Columns(COL_PAR_IDLOCOP).HeaderText = "id Loc Elvitra"
        dataGrid.Columns(COL_PAR_IDVISOP).HeaderText = "id Vis Elvitra"

        dataGrid.Columns(COL_PAR_CAMRES).HeaderText = "R"
        dataGrid.Columns(COL_PAR_CAMEST).HeaderText = "E"
        dataGrid.Columns(COL_PAR_RESL).HeaderText = "Goles Loc"
        dataGrid.Columns(COL_PAR_RESV).HeaderText = "Goles Vis"
        dataGrid.Columns(COL_PAR_PENL).HeaderText = "Penaltis Loc"
        dataGrid.Columns(COL_PAR_PENV).HeaderText = "Penaltis Vis"

        'Estableciendo los anchos
        dataGrid.Columns(COL_PAR_ACT).Width = 80
        dataGrid.Columns(COL_PAR_CAMRES).Width = 20
        dataGrid.Columns(COL_PAR_CAMEST).Width = 20
        dataGrid.Columns(COL_PAR_HOR).Width = 40
        dataGrid.Columns(COL_PAR_EST).Width = 60
        dataGrid.Columns(COL_PAR_BTNEST).Width = 150

        'Estableciendo los alineamientos

        For i As Integer = 0 To dataGrid.ColumnCount - 1
            ' Everything is centred first, then the team names and the R and E columns are set
            ' apart below.
            dataGrid.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next

        dataGrid.Columns(COL_PAR_LOC).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dataGrid.Columns(COL_PAR_VIS).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dataGrid.Columns(COL_PAR_CAMRES).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dataGrid.Columns(COL_PAR_CAMEST).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        'Si se está utilizando el carrusel para chequear, ocultamos la columna que hace referencia a si actualizar o no el partido
        Select Case iOpcionCarrusel
            Case OPC_CARRUSEL_CHEQUEAR
                dataGrid.Columns(COL_PAR_ACT).Visible = False
        End Select

    End Sub

End Module

''' <summary>
''' Formats WinForms DataGridView controls for sports tables: match lists, standings, results,
''' player and driver rankings and summary figures. Most routines take a grid that already has its
''' columns, usually bound from data. They block user row adding, deleting and column reordering,
''' then give every column a base width, centred text and no header sorting. Named columns then get
''' their own widths, alignments, captions, shading and visibility, and many routines also set the
''' height of the rows already present. Each routine ends by clearing the selection, except the two
''' that build columns themselves (a fixed 51-column header grid, and a copy of another grid's
''' column layout). The F3 and MR4_F1 routines also call helpers in other modules, and the GARBETO
''' routine reads the sport code from Variables_Comunes.
''' </summary>
Module Modulos_WelrodorLio_2015_Datagrid

    ''' <summary>
    ''' Lays out a match grid where EQUL is 120 px and right-aligned and EQUV is 120 px and
    ''' left-aligned, so their text meets at the centre. Row height is fixed at 15. The grid must
    ''' have columns EQUL, EQUV, GRUPO and nbTV: looking up a missing name returns Nothing and the
    ''' property access on it throws.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Cabeceras_Datagrid_F1(dgv As DataGridView, bGrupos As Boolean)
        Dim i As Int16
        Dim iHeight As Int16 = 15

        '*******************************************************
        '******** Sacar_Cabeceras_Datagrid_F1 ********
        '*******************************************************
        'Inicializamos propiedades
        dgv.RowHeadersVisible = False
        ' Switching off user row adding also removes the editing placeholder row, so the height
        ' loop below only touches data rows.
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        ' ReadOnly False leaves cells editable by the user; only adding and deleting rows and
        ' reordering columns are blocked.
        dgv.ReadOnly = False

        'CORRECTO.... SACA TODAS LAS COLUMNAS Y SU VALOR 
        For i = 0 To dgv.ColumnCount - 1
            ' The base width and centring come first because the named overrides below must win;
            ' moving this loop after them would reset every column to 30 px.
            dgv.Columns(i).Width = 30
            dgv.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter     '*** Alineamiento del texto ***
            ' NotSortable keeps the row order the data source gave; clicking a header no longer
            ' reorders rows.
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable     '*** Quitar orden por títulos ***
        Next i

        dgv.Columns("EQUL").Width = 120
        dgv.Columns("EQUV").Width = 120
        dgv.Columns("EQUL").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns("EQUV").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' GRUPO is only shown when the caller asks for groups; its data stays in the grid either
        ' way.
        dgv.Columns("GRUPO").Visible = bGrupos
        dgv.Columns("nbTV").Width = 120


        'Ajustar las filas a la altura iHeight
        For i = 0 To dgv.RowCount - 1
            ' Only rows present now get height 15; rows added to the grid after this call keep the
            ' default height, so the routine has to run again after rebinding.
            dgv.Rows(i).Height = iHeight
        Next

        '****************************** FIN CABECERAS **************************************

        'Para quitar el cuadrito activado
        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Same preparation as the F1 routine, but for a grid with PARTIDO, FECHA, HORA, GRUPO and nbTV
    ''' columns, and with the row height supplied by the caller instead of fixed.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Cabeceras_Datagrid_F1_PROX(dgv As DataGridView, bGrupos As Boolean, iHeight As Int16)
        Dim i As Int16

        '*******************************************************
        '******** Sacar_Cabeceras_Datagrid_F1 ********
        '*******************************************************
        'Inicializamos propiedades
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = False

        'CORRECTO.... SACA TODAS LAS COLUMNAS Y SU VALOR 
        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).Width = 30
            dgv.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter     '*** Alineamiento del texto ***
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable     '*** Quitar orden por títulos ***
        Next i

        ' PARTIDO gets 150 px and left alignment; FECHA and HORA get 80 px but keep the centred
        ' alignment from the loop.
        dgv.Columns("PARTIDO").Width = 150
        dgv.Columns("FECHA").Width = 80
        dgv.Columns("HORA").Width = 80
        dgv.Columns("PARTIDO").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns("GRUPO").Visible = bGrupos
        dgv.Columns("nbTV").Width = 120


        '*** Ajustar las filas a la altura iHeight ***
        For i = 0 To dgv.RowCount - 1
            dgv.Rows(i).Height = iHeight
        Next

        '****************************** FIN CABECERAS **************************************

        'Para quitar el cuadrito activado
        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Narrower variant of F1: EQUL and EQUV shrink to 85 px and FECHA widens to 150. nbTV is not
    ''' touched, so it stays at the base 30 px. Passing iHeight = -1 leaves the existing row heights
    ''' alone.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Cabeceras_Datagrid_F1_Reducido(dgv As DataGridView, bGrupos As Boolean, iHeight As Int16)
        Dim i As Int16

        '*******************************************************
        '******** Sacar_Cabeceras_Datagrid_F1 ********
        '*******************************************************
        'Inicializamos propiedades
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = False

        'CORRECTO.... SACA TODAS LAS COLUMNAS Y SU VALOR 
        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).Width = 30
            dgv.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter     '*** Alineamiento del texto ***
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable     '*** Quitar orden por títulos ***
        Next i

        dgv.Columns("EQUL").Width = 85
        dgv.Columns("EQUV").Width = 85
        dgv.Columns("EQUL").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns("EQUV").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns("FECHA").Width = 150
        dgv.Columns("GRUPO").Visible = bGrupos

        '*** Ajustar las filas a la altura iHeight ***
        If iHeight <> -1 Then
            ' -1 is the only value that skips resizing; any other iHeight is applied to every
            ' current row.
            For i = 0 To dgv.RowCount - 1
                dgv.Rows(i).Height = iHeight
            Next
        End If

        '****************************** FIN CABECERAS **************************************

        'Para quitar el cuadrito activado
        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Formats a detailed standings grid and its companion header grid dgvCab. It captions all stat
    ''' columns, shades the points and separator columns, and freezes the team column. It then hides
    ''' columns by competition code and by position ranges. Finally it places dgvCab over the same
    ''' horizontal span, has Sacar_Cabeceras_Datagrid_CAB build its columns for round iJor, and
    ''' hides header blocks whose detail columns ended up hidden.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Cabeceras_Datagrid_F3(dgv As DataGridView, dgvCab As DataGridView, iCom As Integer, iJor As Int16, iHeight As Int16, bGrupos As Boolean)
        Dim i As Int16

        '*******************************************************
        '******** Sacar_Cabeceras_Datagrid_F3 ********
        '*******************************************************
        'Inicializamos propiedades
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = False

        'CORRECTO.... SACA TODAS LAS COLUMNAS Y SU VALOR 
        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).Width = 30
            dgv.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter     '*** Alineamiento del texto ***
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable     '*** Quitar orden por títulos ***
        Next i

        ' The same short captions ("Pt", "PJ", "GF"...) are reused for the unsuffixed, C-suffixed
        ' and F-suffixed column groups, so the captions alone don't tell the groups apart on
        ' screen.
        dgv.Columns("PTO").HeaderText = ""
        dgv.Columns("EQU").HeaderText = "Equipo"
        dgv.Columns("PUN").HeaderText = "Pt"
        dgv.Columns("PJ").HeaderText = "PJ"
        dgv.Columns("PG").HeaderText = "PG"
        dgv.Columns("PE").HeaderText = "PE"
        dgv.Columns("PP").HeaderText = "PP"
        dgv.Columns("GF").HeaderText = "GF"
        dgv.Columns("GC").HeaderText = "GC"
        dgv.Columns("DIF").HeaderText = "DIF"

        dgv.Columns("PUNC").HeaderText = "Pt"
        dgv.Columns("PJC").HeaderText = "PJ"
        dgv.Columns("PGC").HeaderText = "PG"
        dgv.Columns("PEC").HeaderText = "PE"
        dgv.Columns("PPC").HeaderText = "PP"
        dgv.Columns("GFC").HeaderText = "GF"
        dgv.Columns("GCC").HeaderText = "GC"

        dgv.Columns("PUNF").HeaderText = "Pt"
        dgv.Columns("PJF").HeaderText = "PJ"
        dgv.Columns("PGF").HeaderText = "PG"
        dgv.Columns("PEF").HeaderText = "PE"
        dgv.Columns("PPF").HeaderText = "PP"
        dgv.Columns("GFF").HeaderText = "GF"
        dgv.Columns("GCF").HeaderText = "GC"

        dgv.Columns("GF_TOT").HeaderText = "Total"
        dgv.Columns("GF_1P").HeaderText = "1P"
        dgv.Columns("GF_2P").HeaderText = "2P"
        dgv.Columns("GF_CAB").HeaderText = "Cabeza"
        dgv.Columns("GF_FAL").HeaderText = "Falta"
        dgv.Columns("GF_EST").HeaderText = "Estrategia"

        dgv.Columns("GC_TOT").HeaderText = "Total"
        dgv.Columns("GC_1P").HeaderText = "1P"
        dgv.Columns("GC_2P").HeaderText = "2P"
        dgv.Columns("GC_CAB").HeaderText = "Cabeza"
        dgv.Columns("GC_FAL").HeaderText = "Falta"
        dgv.Columns("GC_EST").HeaderText = "Estrategia"

        ' The SEPARA columns are narrow shaded spacers (15–20 px, WhiteSmoke) between column
        ' groups; two carry a short label and three are blank.
        dgv.Columns("SEPARA1").HeaderText = "Fº"
        dgv.Columns("SEPARA2").HeaderText = "Cª"
        dgv.Columns("SEPARA3").HeaderText = ""
        dgv.Columns("SEPARA4").HeaderText = ""
        dgv.Columns("SEPARA5").HeaderText = ""

        dgv.Columns("PF_LAN").HeaderText = "T"
        dgv.Columns("PF_MAR").HeaderText = "G"
        dgv.Columns("PC_LAN").HeaderText = "T"
        dgv.Columns("PC_MAR").HeaderText = "G"

        dgv.Columns("TA_EQU").HeaderText = "Prop"
        dgv.Columns("TA_RIV").HeaderText = "Riv"
        dgv.Columns("TR_EQU").HeaderText = "Pro"
        dgv.Columns("TR_RIV").HeaderText = "Riv"
        dgv.Columns("PJ_F24").HeaderText = "PJ F24"

        dgv.Columns("idEqu").HeaderText = "idEquipoElvitra"

        dgv.Columns("DIF").Visible = False
        ' Header text is centred here for all columns at once, through the grid-wide header style
        ' rather than per column.
        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgv.Columns("EQU").Width = 150
        dgv.Columns("PJ_F24").Width = 70
        dgv.Columns("idEqu").Width = 70

        dgv.Columns("SEPARA1").Width = 20
        dgv.Columns("SEPARA2").Width = 20
        dgv.Columns("SEPARA3").Width = 15
        dgv.Columns("SEPARA4").Width = 15
        dgv.Columns("SEPARA5").Width = 15

        dgv.Columns("EQU").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        dgv.Columns("PTO").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        dgv.Columns("PUN").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        dgv.Columns("PUNC").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        dgv.Columns("PUNF").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        dgv.Columns("GF_TOT").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        dgv.Columns("GC_TOT").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        dgv.Columns("SEPARA1").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        dgv.Columns("SEPARA2").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        dgv.Columns("SEPARA3").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        dgv.Columns("SEPARA4").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        dgv.Columns("SEPARA5").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke

        ' Freezing EQU keeps it fixed while the other columns scroll horizontally; under
        ' DataGridView rules every column to its left is frozen with it.
        dgv.Columns("EQU").Frozen = True

        '*** Igual que en la clasificación ***
        dgv.Columns("DIF").Visible = False
        dgv.Columns("PUNC").Visible = False
        dgv.Columns("PUNF").Visible = False

        ' Only competition 102 changes the layout here. With any other iCom the C and F stat
        ' columns (apart from PUNC and PUNF, hidden just above), the first two separators and the
        ' PF/PC columns stay visible.
        Select Case iCom

            Case 102

                dgv.Columns("PJC").Visible = False
                dgv.Columns("PJF").Visible = False
                dgv.Columns("GFC").Visible = False
                dgv.Columns("GCC").Visible = False
                dgv.Columns("GFF").Visible = False
                dgv.Columns("GCF").Visible = False

                dgv.Columns("SEPARA1").Visible = False
                dgv.Columns("SEPARA2").Visible = False

                dgv.Columns("PF_LAN").Visible = False
                dgv.Columns("PF_MAR").Visible = False
                dgv.Columns("PC_LAN").Visible = False
                dgv.Columns("PC_MAR").Visible = False

        End Select

        dgv.Columns("GRUPO").Visible = bGrupos

        ' Hides a run of columns by position, from GF_TOT up to but not including SEPARA1,
        ' whatever their names. For example, with GF_TOT at index 30 and SEPARA1 at 43, columns 30
        ' to 42 are hidden. This depends on the column order of the source. If SEPARA1 came before
        ' GF_TOT, the loop would not run.
        For i = dgv.Columns("GF_TOT").Index To dgv.Columns("SEPARA1").Index - 1
            dgv.Columns(i).Visible = False
        Next i

        ' This range stops just before GRUPO, so GRUPO keeps the bGrupos setting made above.
        For i = dgv.Columns("SEPARA3").Index To dgv.Columns("GRUPO").Index - 1
            dgv.Columns(i).Visible = False
        Next i

        '*** Sacar las columnas de cabecera ***
        dgvCab.Left = dgv.Left
        dgvCab.Width = dgv.Width

        ' The lines after this call expect dgvCab to have columns named GF_TOT, GC_TOT, TA and TR.
        Call Sacar_Cabeceras_Datagrid_CAB(dgv, dgvCab, iJor)

        ' The range loop above starts at GF_TOT, so whenever GF_TOT comes before SEPARA1 that
        ' column is already hidden and this branch hides the matching header block. The checks
        ' below tie the GC_TOT, TA and TR header blocks to their detail columns in the same way.
        If dgv.Columns("GF_TOT").Visible = False Then
            dgvCab.Columns("GF_TOT").Visible = False
        End If
        If dgv.Columns("GC_TOT").Visible = False Then
            dgvCab.Columns("GC_TOT").Visible = False
        End If

        If dgv.Columns("TA_EQU").Visible = False Then
            dgvCab.Columns("TA").Visible = False
        End If
        If dgv.Columns("TR_EQU").Visible = False Then
            dgvCab.Columns("TR").Visible = False
        End If

        'Ajustar las filas a la altura iHeight
        For i = 0 To dgv.RowCount - 1
            ' Heights are set last, after all visibility changes; like the other routines, this
            ' only affects rows already present.
            dgv.Rows(i).Height = iHeight
        Next

        '****************************** FIN CABECERAS **************************************

        'Para quitar el cuadrito activado
        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Formats a compact standings grid. Every stat column gets a caption, and the team column EQU
    ''' is headed "Jornada n" from iJor (Trim turns 7 into "Jornada 7"), made 150 px wide,
    ''' left-aligned and frozen. The points columns are shaded and row height is fixed at 17. GRUPO
    ''' is shown only when bGrupos is True.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Cabeceras_Datagrid_CLF2B(dgv As DataGridView, iJor As Int16, bGrupos As Boolean)
        Dim i As Int16
        Dim iHeight As Int16 = 17

        '*******************************************************
        '******** Sacar_Cabeceras_Datagrid_CLF_TV_2000 ********
        '*******************************************************
        'Inicializamos propiedades
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = False

        'CORRECTO.... SACA TODAS LAS COLUMNAS Y SU VALOR 
        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).Width = 30
            dgv.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter     '*** Alineamiento del texto ***
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable     '*** Quitar orden por títulos ***
        Next i

        dgv.Columns("GRUPO").HeaderText = "Grupo"
        dgv.Columns("PTO").HeaderText = ""
        dgv.Columns("EQU").HeaderText = "Jornada " & Trim(iJor)
        dgv.Columns("PUN").HeaderText = "Pt"
        dgv.Columns("PJ").HeaderText = "PJ"
        dgv.Columns("PG").HeaderText = "PG"
        dgv.Columns("PE").HeaderText = "PE"
        dgv.Columns("PP").HeaderText = "PP"
        dgv.Columns("GF").HeaderText = "GF"
        dgv.Columns("GC").HeaderText = "GC"
        dgv.Columns("PUNC").HeaderText = "Pt"
        dgv.Columns("PJC").HeaderText = "PJ"
        dgv.Columns("PGC").HeaderText = "PG"
        dgv.Columns("PEC").HeaderText = "PE"
        dgv.Columns("PPC").HeaderText = "PP"
        dgv.Columns("GFC").HeaderText = "GF"
        dgv.Columns("GCC").HeaderText = "GC"
        dgv.Columns("PUNF").HeaderText = "Pt"
        dgv.Columns("PJF").HeaderText = "PJ"
        dgv.Columns("PGF").HeaderText = "PG"
        dgv.Columns("PEF").HeaderText = "PE"
        dgv.Columns("PPF").HeaderText = "PP"
        dgv.Columns("GFF").HeaderText = "GF"
        dgv.Columns("GCF").HeaderText = "GC"

        ' One grid-wide header style centres every caption, including the left-aligned EQU column.
        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        '*** Equipo ***
        dgv.Columns("EQU").Width = 150
        dgv.Columns("EQU").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        '*** Alineamos los datos separadores a los encabezados ***
        dgv.Columns("PTO").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        dgv.Columns("PUN").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        dgv.Columns("PUNC").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        dgv.Columns("PUNF").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke

        dgv.Columns("EQU").Frozen = True
        dgv.Columns("GRUPO").Visible = bGrupos

        '*** Ajustar las filas a la altura Height ***
        For i = 0 To dgv.RowCount - 1
            dgv.Rows(i).Height = iHeight
        Next

        '****************************** FIN CABECERAS **************************************

        'Para quitar el cuadrito activado
        dgv.ClearSelection()

    End Sub


    ''' <summary>
    ''' Formats a results grid with two match columns. Partido and Partido2 get 210 px, left
    ''' alignment and their own name as caption, and GRUPO is captioned. Every other column is 30 px
    ''' and centred, and rows are set to 17 px.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Cabeceras_Datagrid_RES2B(dgv As DataGridView)
        Dim i As Int16
        Dim iHeight As Int16 = 17

        '*******************************************************
        '******** Sacar_Cabeceras_Datagrid_CLF_TV_2000 ********
        '*******************************************************
        'Inicializamos propiedades
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = False
        dgv.RowHeadersVisible = False
        dgv.Columns(0).Width = 5

        'CORRECTO.... SACA TODAS LAS COLUMNAS Y SU VALOR 
        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).Width = 30
            dgv.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter     '*** Alineamiento del texto ***
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable     '*** Quitar orden por títulos ***
        Next i

        dgv.Columns("GRUPO").HeaderText = "Grupo"
        dgv.Columns("Partido").HeaderText = "Partido"
        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' These widths are set after the base loop, so the 210 px takes effect over the 30 px
        ' given to every column.
        dgv.Columns("Partido").Width = 210
        dgv.Columns("Partido").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns("Partido2").HeaderText = "Partido2"
        dgv.Columns("Partido2").Width = 210
        dgv.Columns("Partido2").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft


        '*** Ajustar las filas a la altura Height ***
        For i = 0 To dgv.RowCount - 1
            dgv.Rows(i).Height = iHeight
        Next

        '****************************** FIN CABECERAS **************************************

        'Para quitar el cuadrito activado
        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Formats a standings grid whose C and F stat columns keep their suffix in the caption (PJC,
    ''' GFF...) and start at 40 px. All three points columns are hidden. For sport code 3 or 103 the
    ''' three PE columns are hidden as well; other codes leave them visible.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Cabeceras_Datagrid_GARBETO(dgv As DataGridView, iJor As Int16)
        Dim i As Int16
        Dim iHeight As Int16 = 17

        '*******************************************************
        '******** Sacar_Cabeceras_Datagrid_CAB ********
        '*******************************************************
        'Inicializamos propiedades
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = False

        'CORRECTO.... SACA TODAS LAS COLUMNAS Y SU VALOR 
        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).Width = 40
            dgv.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter     '*** Alineamiento del texto ***
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable     '*** Quitar orden por títulos ***
        Next i

        dgv.Columns("PTO").HeaderText = ""
        dgv.Columns("GRUPO").HeaderText = "Grupo"
        dgv.Columns("EQU").HeaderText = "Jornada " & Trim(iJor)
        dgv.Columns("PUN").HeaderText = "Pt"
        dgv.Columns("PJ").HeaderText = "PJ"
        dgv.Columns("PG").HeaderText = "PG"
        dgv.Columns("PE").HeaderText = "PE"
        dgv.Columns("PP").HeaderText = "PP"
        dgv.Columns("GF").HeaderText = "GF"
        dgv.Columns("GC").HeaderText = "GC"
        dgv.Columns("PUNC").HeaderText = "Pt"
        dgv.Columns("PJC").HeaderText = "PJC"
        dgv.Columns("PGC").HeaderText = "PGC"
        dgv.Columns("PEC").HeaderText = "PEC"
        dgv.Columns("PPC").HeaderText = "PPC"
        dgv.Columns("GFC").HeaderText = "GFC"
        dgv.Columns("GCC").HeaderText = "GCC"
        dgv.Columns("PUNF").HeaderText = "Pt"
        dgv.Columns("PJF").HeaderText = "PJF"
        dgv.Columns("PGF").HeaderText = "PGF"
        dgv.Columns("PEF").HeaderText = "PEF"
        dgv.Columns("PPF").HeaderText = "PPF"
        dgv.Columns("GFF").HeaderText = "GFF"
        dgv.Columns("GCF").HeaderText = "GCF"

        dgv.Columns("PUN").Visible = False
        dgv.Columns("PUNC").Visible = False
        dgv.Columns("PUNF").Visible = False

        ' The sport code comes from shared module state, not from a parameter, so the layout
        ' depends on what was stored in Variables_Comunes.CodigoDeporte before this call.
        Select Case Variables_Comunes.CodigoDeporte
            Case 3, 103
                dgv.Columns("PE").Visible = False
                dgv.Columns("PEC").Visible = False
                dgv.Columns("PEF").Visible = False
        End Select

        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        '*** Equipo ***
        dgv.Columns("EQU").Width = 150
        dgv.Columns("EQU").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        '*** Alineamos los datos separadores a los encabezados ***
        dgv.Columns("PTO").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        ' The C-suffixed group is shaded as a block, which sets it apart from the unsuffixed and
        ' F-suffixed groups on either side.
        dgv.Columns("PJC").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        dgv.Columns("PGC").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        dgv.Columns("PEC").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        dgv.Columns("PPC").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        dgv.Columns("GFC").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        dgv.Columns("GCC").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        dgv.Columns("PUN").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        dgv.Columns("PUNC").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke
        dgv.Columns("PUNF").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke

        dgv.Columns("EQU").Frozen = True

        '*** Ajustar las filas a la altura Height ***
        For i = 0 To dgv.RowCount - 1
            dgv.Rows(i).Height = iHeight
        Next

        '****************************** FIN CABECERAS **************************************

        'Para quitar el cuadrito activado
        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Formats a player list grid: all columns 45 px and centred, and JUG 130 px and left-aligned.
    ''' Row heights are left as they are.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Cabeceras_Datagrid_BC_PARTIDO(dgv As DataGridView)
        Dim i As Int16

        '*******************************************************
        '******** Sacar_Cabeceras_Datagrid_F1 ********
        '*******************************************************
        'Inicializamos propiedades
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = False

        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).Width = 45
            dgv.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter     '*** Alineamiento del texto ***
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable     '*** Quitar orden por títulos ***
        Next

        '*** Sacar lista de jugadores ***
        dgv.Columns("JUG").Width = 130
        dgv.Columns("JUG").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        '*** Para quitar el cuadrito activado
        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Formats a results grid: FECHA, EQUL and EQUV at 150 px, with EQUL right-aligned and EQUV
    ''' left-aligned so the two names meet at the centre, RESL and RESV at 50 px, and centred
    ''' headers. Row heights are untouched.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Cabeceras_Datagrid_Resultados_GARBETO(dgv As DataGridView)
        Dim i As Int16

        '*******************************************************
        '******** Sacar_Cabeceras_Datagrid_F1PLUS ********
        '*******************************************************
        'Inicializamos propiedades
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = False

        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).Width = 30
            dgv.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter     '*** Alineamiento del texto ***
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable     '*** Quitar orden por títulos ***
        Next

        dgv.Columns("FECHA").Width = 150
        dgv.Columns("EQUL").Width = 150
        dgv.Columns("EQUV").Width = 150
        dgv.Columns("EQUL").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns("EQUV").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns("RESL").Width = 50
        dgv.Columns("RESV").Width = 50
        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter     '*** Alineamiento del encabezado ***

        '*** Para quitar el cuadrito activado
        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Formats a ranking grid. nbTipo, nbAccion and puesto are always hidden, and iProtagonista
    ''' decides the rest. 1 hides JUG; 2 hides EQU; 3 hides EQU and widens TOT, PEN and PRO to 75 px
    ''' with longer captions. Any other value leaves JUG and EQU both visible. Rows get the caller's
    ''' height.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Cabeceras_Datagrid_F15(dgv As DataGridView, iProtagonista As Int16, iHeight As Int16)
        Dim i As Int16

        '*******************************************************
        '******** WelrodorLio_Sacar_Cabeceras_Datagrid_F15 ********
        '*******************************************************
        'Inicializamos propiedades
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = False

        'CORRECTO.... SACA TODAS LAS COLUMNAS Y SU VALOR 
        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).Width = 40
            dgv.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter     '*** Alineamiento del texto ***
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable     '*** Quitar orden por títulos ***
        Next i

        '*** Encabezados del datagridview ***
        dgv.Columns("JUG").HeaderText = "Jugador"
        dgv.Columns("EQU").HeaderText = "Equipo"
        dgv.Columns("TOT").HeaderText = "Total"

        ' JUG and EQU are narrowed to 60 px from the 40-px base and left-aligned; this runs before
        ' the Select, so the case 3 widths override the base for TOT, PEN and PRO.
        dgv.Columns("JUG").Width = 60
        dgv.Columns("EQU").Width = 60
        dgv.Columns("JUG").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns("EQU").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        dgv.Columns("nbTipo").Visible = False
        dgv.Columns("nbAccion").Visible = False
        dgv.Columns("puesto").Visible = False

        Select Case iProtagonista
            Case 1
                dgv.Columns("JUG").Visible = False
            Case 2
                dgv.Columns("EQU").Visible = False
            ' Case 3 is the only branch that touches PEN and PRO, so those columns need to exist
            ' only when iProtagonista is 3.
            Case 3
                dgv.Columns("EQU").Visible = False
                dgv.Columns("PEN").HeaderText = "Penalti"
                dgv.Columns("PRO").HeaderText = "Promedio"
                dgv.Columns("TOT").Width = 75
                dgv.Columns("PEN").Width = 75
                dgv.Columns("PRO").Width = 75
        End Select

        '*** Ajustar las filas a la altura iHeight ***
        For i = 0 To dgv.RowCount - 1
            dgv.Rows(i).Height = iHeight
        Next

        '****************************** FIN CABECERAS **************************************

        'Para quitar el cuadrito activado
        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Formats a summary grid whose first column, nbAccion, holds row labels: blank caption, 70 px,
    ''' left-aligned. TOTAL and the maximum/minimum columns get captions marked with + and -, and
    ''' the two jornada columns are 80 px. Row height is fixed at 21.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Cabeceras_Datagrid_CIFRAS(dgv As DataGridView)
        Dim i As Int16
        Dim iHeight As Int16 = 21

        '*******************************************************
        '******** Sacar_Cabeceras_Datagrid_CIFRAS ********
        '*******************************************************
        'Inicializamos propiedades
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = False

        'CORRECTO.... SACA TODAS LAS COLUMNAS Y SU VALOR 
        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).Width = 40
            dgv.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter     '*** Alineamiento del texto ***
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable     '*** Quitar orden por títulos ***
        Next i

        dgv.Columns("nbAccion").HeaderText = ""
        dgv.Columns("TOTAL").HeaderText = "Total"
        dgv.Columns("MAX_JOR").HeaderText = "Jornada +"
        dgv.Columns("MAX_TOTAL").HeaderText = "Total +"
        dgv.Columns("MIN_JOR").HeaderText = "Jornada -"
        dgv.Columns("MIN_TOTAL").HeaderText = "Total -"

        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgv.Columns("nbAccion").Width = 70
        dgv.Columns("MAX_JOR").Width = 80
        dgv.Columns("MIN_JOR").Width = 80

        dgv.Columns("nbAccion").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft


        '*** Ajustar las filas a la altura Height ***
        For i = 0 To dgv.RowCount - 1
            dgv.Rows(i).Height = iHeight
        Next

        '****************************** FIN CABECERAS **************************************

        'Para quitar el cuadrito activado
        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Rebuilds dgvCab from scratch as a read-only grid of text columns named c0, c1 and onward,
    ''' each 38 px and top-centred. Column 1 is then made a 70-px, left-aligned, blank-captioned
    ''' column and frozen; under DataGridView rules column 0 is frozen with it.
    ''' </summary>
    Public Sub Sacar_Cabeceras_Datagrid_CUADRO(dgvCab As DataGridView)
        Dim i As Int16
        Dim iNumeroColumnas As Integer = 50
        ' iNumeroColumnas is used as the upper bound, so this array holds 51 entries (0 to 50).
        ' The loop fills every one before AddRange adds them in a single call.
        Dim coltextAux(iNumeroColumnas) As System.Windows.Forms.DataGridViewColumn

        '*******************************************************
        '******** Sacar_Cabeceras_Datagrid_Cabecera ********
        '*******************************************************
        'Borro las columnas del 1 al dgvCab.ColumnCount 
        If dgvCab.ColumnCount > 0 Then
            dgvCab.Columns.Clear()
        End If

        'Inicializamos propiedades 
        dgvCab.RowHeadersVisible = False
        dgvCab.AllowUserToAddRows = False
        dgvCab.AllowUserToDeleteRows = False
        dgvCab.AllowUserToOrderColumns = False
        ' Unlike the other routines, this grid is made read-only, so its cells can't be edited.
        dgvCab.ReadOnly = True

        For i = 0 To iNumeroColumnas
            ' Create a new TextBoxColumn and add it to the DataGridView.
            coltextAux(i) = New DataGridViewTextBoxColumn()
            ' Trim turns the index into text, so the names run "c0", "c1" … "c50".
            coltextAux(i).Name = "c" & Trim(i)
            coltextAux(i).Width = 38
            coltextAux(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter     '*** Alineamiento del texto ***
            coltextAux(i).SortMode = DataGridViewColumnSortMode.NotSortable     '*** Quitar orden por títulos ***
        Next i

        dgvCab.Columns.AddRange(coltextAux)

        dgvCab.Columns(0).HeaderText = ""
        dgvCab.Columns(1).HeaderText = ""

        dgvCab.Columns(1).Width = 70
        dgvCab.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        '**** ¿FREEZE? ****
        dgvCab.Columns(1).Frozen = True

    End Sub

    ''' <summary>
    ''' Formats a grid of 1/X/2 columns: SIGNO1, SIGNOX and SIGNO2 are captioned "1", "X" and "2"
    ''' and stay at the 50-px base. PARTIDO is 150 px and left-aligned. Row heights are untouched.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Cabeceras_Datagrid_QUI(dgv As DataGridView)
        Dim i As Int16

        '*******************************************************
        '******** Sacar_Cabeceras_Datagrid_MR1 ********
        '*******************************************************
        'Inicializamos propiedades
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = False


        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).Width = 50
            dgv.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter     '*** Alineamiento del texto ***
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable     '*** Quitar orden por títulos ***
        Next i

        '*** Encabezados del datagridview ***
        dgv.Columns("SIGNO1").HeaderText = "1"
        dgv.Columns("SIGNOX").HeaderText = "X"
        dgv.Columns("SIGNO2").HeaderText = "2"

        dgv.Columns("PARTIDO").Width = 150
        dgv.Columns("PARTIDO").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        'Para quitar el cuadrito activado
        dgv.ClearSelection()

    End Sub

    ''' <summary>
    ''' Formats a race result grid; iDep decides which name columns show. With 10, piloto shows at
    ''' 165 px and driver, equipo and time are hidden. With 11, driver and equipo show and piloto is
    ''' hidden. Any other value keeps the grid's existing visibility. The grid needs pos, driver,
    ''' piloto, equipo, time and completo.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Cabeceras_Datagrid_MR1(iDep As Int16, dgv As DataGridView)
        Dim i As Int16

        '*******************************************************
        '******** Sacar_Cabeceras_Datagrid_MR1 ********
        '*******************************************************
        'Inicializamos propiedades
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = False


        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).Width = 50
            dgv.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter     '*** Alineamiento del texto ***
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable     '*** Quitar orden por títulos ***
        Next i

        dgv.Columns("pos").Width = 30
        dgv.Columns("driver").Width = 100
        dgv.Columns("driver").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns("piloto").Width = 100
        dgv.Columns("piloto").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns("equipo").Width = 65
        dgv.Columns("equipo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns("time").Width = 70
        dgv.Columns("time").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgv.Columns("completo").Width = 70
        dgv.Columns("completo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        Select Case iDep
            Case 10
                dgv.Columns("driver").Visible = False
                dgv.Columns("piloto").Visible = True
                dgv.Columns("equipo").Visible = False
                dgv.Columns("time").Visible = False
                ' This 165 px is set after the shared 100 px for piloto, so it takes effect for
                ' this case only.
                dgv.Columns("piloto").Width = 165

            Case 11
                dgv.Columns("driver").Visible = True
                dgv.Columns("piloto").Visible = False
                dgv.Columns("equipo").Visible = True
        End Select


        '*** Para quitar el cuadrito activado ***
        dgv.ClearSelection()

        '****************************** FIN CABECERAS **************************************


    End Sub

    ''' <summary>
    ''' Formats a driver points grid: pos 30 px, driver and piloto 100 px and left-aligned, points
    ''' 60 px and right-aligned. iDep 10 shows piloto at 165 px and hides driver and equipo; 11
    ''' shows driver and hides piloto and equipo. equipo is only referenced inside the two cases, so
    ''' it must exist only when iDep is 10 or 11.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Cabeceras_Datagrid_MR4(iDep As Int16, dgv As DataGridView)
        Dim i As Int16

        '*******************************************************
        '******** Sacar_Cabeceras_Datagrid_MR1 ********
        '*******************************************************
        'Inicializamos propiedades
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = False


        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).Width = 50
            dgv.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter     '*** Alineamiento del texto ***
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable     '*** Quitar orden por títulos ***
        Next i

        dgv.Columns("pos").Width = 30
        dgv.Columns("driver").Width = 100
        dgv.Columns("driver").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns("piloto").Width = 100
        dgv.Columns("piloto").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns("points").Width = 60
        dgv.Columns("points").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        Select Case iDep
            Case 10
                dgv.Columns("driver").Visible = False
                dgv.Columns("piloto").Visible = True
                dgv.Columns("equipo").Visible = False
                dgv.Columns("piloto").Width = 165

            Case 11
                dgv.Columns("driver").Visible = True
                dgv.Columns("piloto").Visible = False
                dgv.Columns("equipo").Visible = False
        End Select


        '*** Para quitar el cuadrito activado ***
        dgv.ClearSelection()

        '****************************** FIN CABECERAS **************************************


    End Sub

    ''' <summary>
    ''' Formats a season standings grid and adds one column per round, filled from the
    ''' comma-separated text in each row's puntos_jornada. Every column is hidden first, then pos,
    ''' driver, points and pais are shown again. The first row's list decides how many J columns are
    ''' created, and each row's own list is then copied cell by cell into J1, J2 and so on. Finally
    ''' the grid width is set to fit the visible columns plus 20 px.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Cabeceras_Datagrid_MR4_F1(dgv As DataGridView)
        Dim i As Int16
        Dim sPuntosJornada() As String

        '*******************************************************
        '******** Sacar_Cabeceras_Datagrid_MR1 ********
        '*******************************************************
        'Inicializamos propiedades
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = False


        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).Width = 50
            dgv.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomCenter     '*** Alineamiento del texto ***
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable     '*** Quitar orden por títulos ***
            ' Hiding every column inside the base loop keeps any other source column out of view
            ' unless it is named below; puntos_jornada stays hidden and only feeds the J columns.
            dgv.Columns(i).Visible = False
        Next i
        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomCenter

        dgv.Columns("pos").Visible = True
        dgv.Columns("driver").Visible = True
        dgv.Columns("points").Visible = True
        dgv.Columns("pais").Visible = True

        dgv.Columns("driver").Width = 100
        dgv.Columns("driver").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns("points").Width = 60
        dgv.Columns("points").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.Columns("points").DefaultCellStyle.BackColor = Drawing.Color.WhiteSmoke


        '*** Sacamos las jornadas de puntos del carrera ***
        sPuntosJornada = Split(dgv("puntos_jornada", 0).Value, ",")

        '** Vemos los pixeles que ocupa todo para luego sacar el width total del datagridview **
        Dim iTot As Int16
        ' iTot starts from the columns visible at this point: pos and pais at the 50-px base,
        ' driver at 100 and points at 60 give 260.
        iTot = 0
        For i = 0 To dgv.ColumnCount - 1
            If dgv.Columns(i).Visible = True Then
                iTot = iTot + dgv.Columns(i).Width
            End If
        Next

        Dim inum As Int16
        ' inum is the position just after pais, and each J column is passed position inum + i + 1;
        ' with pais at index 5, J1 is passed 7, J2 8, and so on.
        inum = dgv.Columns("pais").Index + 1

        For i = 0 To sPuntosJornada.Length - 1
            ' The new column is looked up again by the name "J"&n, so the call must create it
            ' under exactly that name. Each column is passed width 35 and its actual width is
            ' added to iTot: with three rounds, 260 + 3 × 35 = 365.
            Modulos_DataGridView.Crear_TextColumn_Datagrid(dgv, "J" & Trim(i + 1), inum + (i + 1), 35)
            dgv.Columns("J" & Trim(i + 1)).HeaderText = "J" & Trim(i + 1)
            dgv.Columns("J" & Trim(i + 1)).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            iTot = iTot + dgv.Columns("J" & Trim(i + 1)).Width

        Next i

        For i = 0 To dgv.RowCount - 1
            ' Each row is split on its own text. Values beyond the existing J columns are skipped
            ' by the Contains check, and a row with fewer values leaves its later J cells unset.
            sPuntosJornada = Split(dgv("puntos_jornada", i).Value, ",")
            For j As Int16 = 0 To sPuntosJornada.Length - 1
                If dgv.Columns.Contains("J" & Trim(j + 1)) Then
                    dgv("J" & Trim(j + 1), i).Value = sPuntosJornada(j)
                End If
            Next j
        Next i

        ' With the example above, the grid becomes 365 + 20 = 385 px wide.
        dgv.Width = iTot + 20


        '*** Para quitar el cuadrito activado ***
        dgv.ClearSelection()

        '****************************** FIN CABECERAS **************************************


    End Sub

    ''' <summary>
    ''' Formats a team points grid: team and equipo 100 px and left-aligned, points 60 px and
    ''' right-aligned, the rest 50 px and centred. Visibility and row heights are untouched.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Cabeceras_Datagrid_MR5(dgv As DataGridView)
        Dim i As Int16

        '*******************************************************
        '******** Sacar_Cabeceras_Datagrid_MR1 ********
        '*******************************************************
        'Inicializamos propiedades
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = False


        For i = 0 To dgv.ColumnCount - 1
            dgv.Columns(i).Width = 50
            dgv.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter     '*** Alineamiento del texto ***
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable     '*** Quitar orden por títulos ***
        Next i

        dgv.Columns("team").Width = 100
        dgv.Columns("team").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns("equipo").Width = 100
        dgv.Columns("equipo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgv.Columns("points").Width = 60
        dgv.Columns("points").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        '*** Para quitar el cuadrito activado ***
        dgv.ClearSelection()

        '****************************** FIN CABECERAS **************************************


    End Sub

    ''' <summary>
    ''' Makes dgv a column-for-column copy of dgvCLF's layout: same count, order, captions, widths
    ''' and visibility. Every copy is right-aligned and not sortable, and no rows are copied. dgv is
    ''' left editable.
    ''' </summary>
    Public Sub WelrodorLio_Sacar_Cabeceras_Datagrid_MR6_F1(dgv As DataGridView, dgvCLF As DataGridView)
        Dim i As Int16
        ' The upper bound ColumnCount − 1 gives exactly one slot per dgvCLF column; if dgvCLF has
        ' no columns, the array is empty and nothing is added.
        Dim coltextAux(dgvCLF.ColumnCount - 1) As System.Windows.Forms.DataGridViewColumn

        '*******************************************************
        '******** Sacar_Cabeceras_Datagrid_Cabecera ********
        '*******************************************************
        'Borro las columnas del 1 al dgvCab.ColumnCount 
        If dgv.ColumnCount > 0 Then
            dgv.Columns.Clear()
        End If

        'Inicializamos propiedades 
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = False

        For i = 0 To dgvCLF.ColumnCount - 1
            ' Create a new TextBoxColumn and add it to the DataGridView.
            coltextAux(i) = New DataGridViewTextBoxColumn()
            ' Each column first gets the source name with a "c" prefix (points becomes cpoints).
            ' The loop after AddRange then gives it back the exact source name.
            coltextAux(i).Name = "c" & dgvCLF.Columns(i).Name
            coltextAux(i).HeaderText = dgvCLF.Columns(i).HeaderText
            coltextAux(i).Width = dgvCLF.Columns(i).Width
            ' Every copied column is right-aligned, whatever alignment the matching dgvCLF column
            ' has.
            coltextAux(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            coltextAux(i).SortMode = DataGridViewColumnSortMode.NotSortable     '*** Quitar orden por títulos ***
            ' Visibility is copied as it stands at call time; later changes on dgvCLF are not
            ' carried over to dgv.
            coltextAux(i).Visible = dgvCLF.Columns(i).Visible
        Next i

        dgv.Columns.AddRange(coltextAux)

        '*** Ponemos los nombres de las columnas clasificación para que sea equivalente ***
        For i = 0 To dgvCLF.ColumnCount - 1
            ' AddRange keeps the array order, so index i in dgv is the copy of index i in dgvCLF,
            ' and renaming by index gives each copy its source's name.
            dgv.Columns(i).Name = dgvCLF.Columns(i).Name
        Next i


    End Sub


End Module

''' <summary>
''' Loads a competition's match list, fetched through Mdl_Bajar, into the dgvCal grid, matches each
''' source team id against the local Equipos table, and inserts the chosen rows into the Calendario
''' table. On its first activation the form fills its status and phase tables, copies the selected
''' competition into the text boxes, and shows the matchday-range and phase controls according to
''' the competition type. btnCargar_Click builds the grid through Sacar_Calendario_Elvitra. That
''' method caches team matches in array_EQUIPOS and enables btnCargarCal only when every team is
''' matched. btnCargarCal_Click validates the phase and range, then writes rows through
''' Grabar_Calendario_MySQL, which applies the same matchday filter used to hide grid rows. Every
''' query builds the shared sql string and runs on the shared bdMySQL connection.
''' </summary>
Public Class FrmImportarCal

    ''' <summary>
    ''' Set by dgvCal_CellContentClick from the clicked row: the two team ids come from columns 7
    ''' and 8, the game id from column 9, and the names and scores from columns 2 to 5.
    ''' </summary>
    Public iPartido, iLoc, iVis As Integer
    Public sLoc, sVis, sResLoc, sResVis As String

    Public iJugLoc, iJugVis As Integer
    Public sJugLoc, sJugVis As String
    Public bProrroga As String

    ''' <summary>
    ''' Both arrays have slots 0 to 99. array_FASES_GARBETO is filled from slot 1, so a round value
    ''' indexes it directly.
    ''' </summary>
    Public array_FASES(99) As String
    Public array_FASES_GARBETO(99) As String

    ''' <summary>
    ''' Only slots 0 and 1 are filled. Every loaded row shows slot 0 in column 6.
    ''' </summary>
    Public array_ESTADOS(99) As String

    ''' <summary>
    ''' Set to True in Load and cleared on the first Activated event. This makes the setup in
    ''' FrmImportarCal_Activated run once, not each time the form regains focus.
    ''' </summary>
    Public bActivate As Boolean
    Private Sub FrmImportarCal_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Activated fires again whenever the form is re-focused. Without this guard the grid setup
        ' and phase loading would repeat.
        If bActivate = False Then
            Exit Sub
        End If
        bActivate = False

        ' The status and phase arrays must be filled before any grid load, because
        ' Sacar_Calendario_Elvitra reads array_ESTADOS(0) and array_FASES_GARBETO for every row.
        Cargar_Estados()

        Cargar_Fases()
        Cargar_Fases_GARBETO()

        txtIdCompe.Text = lCodCSel
        txtCompe.Text = sCompeticionSel
        txtTempOP.Text = iTemporadaSel
        txtIdCompeOP.Text = lIdCElvitraSel

        Mdl_Funciones.Cargar_Titulos_Fases()

        ' iTipoCompeticion is stored before Existe_Calendario_Garbeto runs, because that function
        ' chooses its WHERE clause from it.
        iTipoCompeticion = Mdl_Bajar.GetTipoCompeticionB(lCodCSel)
        Select Case iTipoCompeticion
            ' Eliminatory competitions show both the matchday range and the phase combo. cbFas is
            ' filled with that competition's phases, and Comprobar_Datos_Entrada later requires
            ' one of them to be chosen.
            Case TIPO_ELIMINATORIAS
                GroupBoxJOR.Visible = True
                GroupBoxELI.Visible = True

                Mdl_Bajar.Cargar_Fases_Competicion(cbFas, lCodCSel)

            Case Else
                Dim bExisteCalendarioGarbeto As Boolean
                ' For other competition types, an existing calendar brings up the matchday range
                ' so that only part of it is reloaded. The range box is moved to where the phase
                ' box sits. With no calendar, the range is preset to 1–99 so that every matchday
                ' passes the filter.
                bExisteCalendarioGarbeto = Existe_Calendario_Garbeto()
                If bExisteCalendarioGarbeto Then
                    GroupBoxJOR.Visible = True
                    GroupBoxJOR.Left = GroupBoxELI.Left
                Else
                    txt_DesdeJor.Text = "1"
                    txt_HastaJor.Text = "99"
                End If
        End Select
    End Sub


    ''' <summary>
    ''' Runs before Activated. It arms bActivate and fills cbTipoPartidos, which btnCargar_Click
    ''' requires a choice from.
    ''' </summary>
    Private Sub FrmImportarCal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        CenterToParent()
        bActivate = True
        ' Concept rows of type 14, ordered by id, become ELista items built from the name and the
        ' id.
        sql = "SELECT * FROM Conceptos "
        sql += " WHERE idTipo = 14"
        sql += " ORDER BY IdConcepto"

        Dim rec As New ADODB.Recordset
        rec.Open(sql, bdMySQL)
        While Not rec.EOF
            cbTipoPartidos.Items.Add(New ELista(rec.Fields("nbConcepto").Value, rec.Fields("idConcepto").Value, ""))
            rec.MoveNext()
        End While
        rec.Close()
        rec = Nothing
    End Sub

#Region "Sacar_Calendario_Elvitra"
    ''' <summary>
    ''' One cached team. NID is the source id, NOM is the name from Mdl_Bajar.GetDSTeamName, NIDGS
    ''' and NOMGS are the matched local team id and name, NESTGS and CESTGS are its stadium name and
    ''' id, and PAIS is its country. NIDGS and CESTGS hold -1 when there is no match.
    ''' </summary>
    Public Structure str_EQU
        Public NOM As String
        Public NID As Integer
        Public NOMGS As String
        Public NIDGS As Integer
        Public NESTGS As String
        Public CESTGS As Integer
        Public PAIS As String
    End Structure

    ''' <summary>
    ''' The highest slot in use in array_EQUIPOS. Slot 0 is never filled by Sacar_Equipo_Nombre.
    ''' Because the cache is not reset between loads, it keeps growing across repeated clicks of
    ''' btnCargar. Only slots 1 to 999 can be filled; the 1000th distinct team id is out of range.
    ''' </summary>
    Public indEQU As Int16 = 0
    Public array_EQUIPOS(999) As str_EQU

    ''' <summary>
    ''' Rebuilds the grid columns, gets the match table for lIdCElvitraSel and iTemporadaSel, and
    ''' adds one grid row per match. Each row holds the source values in columns 0 to 9, then the
    ''' matched local team data, the phase code, and the date and time. Unmatched teams are counted
    ''' and their cells painted red. btnCargarCal is enabled only when that count is zero and the
    ''' competition text box still equals lIdCElvitraSel.
    ''' </summary>
    Public Sub Sacar_Calendario_Elvitra()

        Dim i As Int16
        Dim iFila As Int16
        Dim iloc As Integer
        Dim iVis As Integer
        Dim dia_gs As Integer
        Dim iCodCompeElvitra As Integer

        'elvitra
        Dim array_BLOCKS() As Object
        ' The inline notes put block_id n at index n-1, so index 0 is block_id 1. Indexes 0 and 24
        ' hold blank names.
        ReDim array_BLOCKS(103)
        array_BLOCKS(0) = ""    'block_id=1
        array_BLOCKS(1) = "A"
        array_BLOCKS(2) = "B"
        array_BLOCKS(3) = "C"
        array_BLOCKS(4) = "D"
        array_BLOCKS(5) = "E"
        array_BLOCKS(6) = "F"
        array_BLOCKS(7) = "G"
        array_BLOCKS(8) = "H"
        array_BLOCKS(9) = "1"
        array_BLOCKS(10) = "2"
        array_BLOCKS(11) = "3"
        array_BLOCKS(12) = "4"
        array_BLOCKS(13) = "5"
        array_BLOCKS(14) = "6"
        array_BLOCKS(15) = "7"
        array_BLOCKS(16) = "8"
        array_BLOCKS(17) = "9"
        array_BLOCKS(18) = "10"
        array_BLOCKS(19) = "East"
        array_BLOCKS(20) = "West"
        array_BLOCKS(21) = "11"
        array_BLOCKS(22) = "12"
        array_BLOCKS(23) = "I"
        array_BLOCKS(24) = "" ' block_id=25
        array_BLOCKS(25) = "J"
        array_BLOCKS(26) = "K"
        array_BLOCKS(27) = "L"
        array_BLOCKS(28) = "North"
        array_BLOCKS(29) = "South"
        array_BLOCKS(30) = "Red"
        array_BLOCKS(31) = "White"
        array_BLOCKS(32) = "Division One" ' block_id=33
        array_BLOCKS(33) = "Division Two"

        array_BLOCKS(34) = "Northern Group A"
        array_BLOCKS(35) = "Northern Group B"
        array_BLOCKS(36) = "Northern Group C"  'block_id=37
        array_BLOCKS(37) = "Northern Group D"
        array_BLOCKS(38) = "Northern Group E"
        array_BLOCKS(39) = "Northern Group F"
        array_BLOCKS(40) = "Northern Group G"
        array_BLOCKS(41) = "Northern Group H"

        array_BLOCKS(42) = "Southern Group A"
        array_BLOCKS(43) = "Southern Group B"
        array_BLOCKS(44) = "Southern Group C"
        array_BLOCKS(45) = "Southern Group D"
        array_BLOCKS(46) = "Southern Group E"
        array_BLOCKS(47) = "Southern Group F"
        array_BLOCKS(48) = "Southern Group G"
        array_BLOCKS(49) = "Southern Group H"

        array_BLOCKS(50) = "13" ' block_id=51
        array_BLOCKS(51) = "14"
        array_BLOCKS(52) = "15"
        array_BLOCKS(53) = "16"
        array_BLOCKS(54) = "17"
        array_BLOCKS(55) = "18"
        array_BLOCKS(56) = "19"
        array_BLOCKS(57) = "20"
        array_BLOCKS(58) = "21"
        array_BLOCKS(59) = "22"
        array_BLOCKS(60) = "23"
        array_BLOCKS(61) = "24"
        array_BLOCKS(62) = "25"
        array_BLOCKS(63) = "26"
        array_BLOCKS(64) = "27"
        array_BLOCKS(65) = "28"
        array_BLOCKS(66) = "29"
        array_BLOCKS(67) = "30"

        array_BLOCKS(68) = "Championship" ' block_id=69
        array_BLOCKS(69) = "Relegation"

        array_BLOCKS(70) = "Championship Group A"
        array_BLOCKS(71) = "Championship Group B"
        array_BLOCKS(72) = "Championship Group C"
        array_BLOCKS(73) = "Championship Group D"
        array_BLOCKS(74) = "Championship Group 1"  'block_id=75
        array_BLOCKS(75) = "Championship Group 2"
        array_BLOCKS(76) = "Championship Group 3"
        array_BLOCKS(77) = "Championship Group 4"
        array_BLOCKS(78) = "Relegation Group A"
        array_BLOCKS(79) = "Relegation Group B"
        array_BLOCKS(80) = "Relegation Group C"
        array_BLOCKS(81) = "Relegation Group D"
        array_BLOCKS(82) = "Relegation Group 1"
        array_BLOCKS(83) = "Relegation Group 2"
        array_BLOCKS(84) = "Relegation Group 3"
        array_BLOCKS(85) = "Relegation Group 4"

        array_BLOCKS(86) = "31" 'block_id=87
        array_BLOCKS(87) = "32" 'block_id=88

        array_BLOCKS(88) = "A1"  'block_id=89
        array_BLOCKS(89) = "A2"
        array_BLOCKS(90) = "A3"
        array_BLOCKS(91) = "A4"
        array_BLOCKS(92) = "B1"  'block_id=93
        array_BLOCKS(93) = "B2"
        array_BLOCKS(94) = "B3"
        array_BLOCKS(95) = "B4"
        array_BLOCKS(96) = "C1"  'block_id=97
        array_BLOCKS(97) = "C2"
        array_BLOCKS(98) = "C3"
        array_BLOCKS(99) = "C4"
        array_BLOCKS(100) = "D1"  'block_id=101
        array_BLOCKS(101) = "D2"
        array_BLOCKS(102) = "D3"
        array_BLOCKS(103) = "D4"

        ' The columns must exist before rows are added, because every cell below is addressed by
        ' column index.
        Sacar_Partidos_Cabeceras()

        '---------------------------------------------------------

        Dim iEquipos_Sin_Casar As Integer = 0
        Dim sql_where As String
        Dim sql_orderby As String
        Dim dr() As DataRow
        Dim sComandoSql As String
        Dim partidos As DataTable
        Dim fechaHora As Date
        Dim iloc2, iVis2 As Integer

        iEquipos_Sin_Casar = 0
        ' The string returned here is passed straight to CargarPartidosF1. The rows are then read
        ' from the "Calendario" table of Mdl_Bajar.DsBaseDatos.
        sComandoSql = Mdl_Bajar.BajarArchivoTipoCompeticion(lIdCElvitraSel, iTemporadaSel, "f1")

        Mdl_Bajar.CargarPartidosF1(sComandoSql)

        sql_where = "game_id <> ''"
        sql_orderby = "fecha, game_id"
        partidos = Mdl_Bajar.DsBaseDatos.Tables.Item("Calendario")
        ' Only matches with a non-blank game_id are used. They are ordered by fecha, then game_id,
        ' and this order becomes the grid order and therefore the insertion order.
        dr = partidos.Select(sql_where, sql_orderby)

        For i = 0 To dr.Count - 1
            dgvCal.Rows.Add()
            dgvCal.Item(0, dgvCal.Rows.Count - 1).Value = Trim(dr(i).Item("match_day"))  'iLinea
            dgvCal.Item(1, dgvCal.Rows.Count - 1).Value = Trim(dr(i).Item("game_date"))  'sDiaSem
            ' The id is trimmed and converted to Integer when passed, so a non-numeric home_id
            ' throws. The returned value is the array_EQUIPOS slot used for columns 12 to 19.
            iloc2 = Sacar_Equipo_Nombre(Trim(dr(i).Item("home_id")), "L")
            dgvCal.Item(2, dgvCal.Rows.Count - 1).Value = Trim(dr(i).Item("home_name"))  'sLoc
            dgvCal.Item(3, dgvCal.Rows.Count - 1).Value = "" ' sResLoc
            dgvCal.Item(4, dgvCal.Rows.Count - 1).Value = "" 'sResVis
            iVis2 = Sacar_Equipo_Nombre(Trim(dr(i).Item("away_id")), "V")
            dgvCal.Item(5, dgvCal.Rows.Count - 1).Value = Trim(dr(i).Item("away_name")) 'sVis
            dgvCal.Item(6, dgvCal.Rows.Count - 1).Value = Trim(array_ESTADOS(0))

            dgvCal.Item(7, dgvCal.Rows.Count - 1).Value = Trim(dr(i).Item("home_id")) 'iLoc
            dgvCal.Item(8, dgvCal.Rows.Count - 1).Value = Trim(dr(i).Item("away_id")) 'iVis
            dgvCal.Item(9, dgvCal.Rows.Count - 1).Value = Trim(dr(i).Item("game_id")) ' iPartido
            dgvCal.Item(23, dgvCal.Rows.Count - 1).Value = Trim(dr(i).Item("round"))
            dgvCal.Item(24, dgvCal.Rows.Count - 1).Value = Trim(dr(i).Item("group_name"))  'grupo

            ' A blank round gives phase code "0".
            Select Case Trim(dr(i).Item("round"))
                Case ""
                    dgvCal.Item(25, dgvCal.Rows.Count - 1).Value = "0"
                Case Else
                    ' A non-blank round is used as an index into array_FASES_GARBETO, which
                    ' Cargar_Fases_GARBETO fills from slot 1 in descending codFase order. With
                    ' phases 10, 20 and 30, round 1 maps to 30 and round 3 to 10. The round must
                    ' be a number from 0 to 99; anything else throws.
                    dgvCal.Item(25, dgvCal.Rows.Count - 1).Value = array_FASES_GARBETO(Trim(dr(i).Item("round")))
            End Select

            dgvCal.Item(11, dgvCal.Rows.Count - 1).Value = "SSTZ"

            dgvCal.Item(12, dgvCal.Rows.Count - 1).Value = Trim(array_EQUIPOS(iloc2).NOMGS)
            dgvCal.Item(13, dgvCal.Rows.Count - 1).Value = Trim(array_EQUIPOS(iVis2).NOMGS)
            dgvCal.Item(14, dgvCal.Rows.Count - 1).Value = Trim(array_EQUIPOS(iloc2).NIDGS)
            dgvCal.Item(15, dgvCal.Rows.Count - 1).Value = Trim(array_EQUIPOS(iVis2).NIDGS)
            dgvCal.Item(16, dgvCal.Rows.Count - 1).Value = Trim(array_EQUIPOS(iloc2).NESTGS)
            dgvCal.Item(17, dgvCal.Rows.Count - 1).Value = Trim(array_EQUIPOS(iloc2).CESTGS)
            dgvCal.Item(18, dgvCal.Rows.Count - 1).Value = Trim(array_EQUIPOS(iloc2).PAIS)
            dgvCal.Item(19, dgvCal.Rows.Count - 1).Value = Trim(array_EQUIPOS(iVis2).PAIS)

            dgvCal.Item(20, dgvCal.Rows.Count - 1).Value = "0"

            ' NIDGS -1 means Sacar_idEquipo_Elvitra found no Equipos row for that source id. A
            ' match with two unmatched teams adds 2 to the count.
            If array_EQUIPOS(iloc2).NIDGS = -1 Then
                iEquipos_Sin_Casar = iEquipos_Sin_Casar + 1
                dgvCal.Item(2, dgvCal.Rows.Count - 1).Style.BackColor = Color.Red
                dgvCal.Item(2, dgvCal.Rows.Count - 1).Style.ForeColor = Color.White
                dgvCal.Item(7, dgvCal.Rows.Count - 1).Style.BackColor = Color.Red
                dgvCal.Item(7, dgvCal.Rows.Count - 1).Style.ForeColor = Color.White
            End If
            If array_EQUIPOS(iVis2).NIDGS = -1 Then
                iEquipos_Sin_Casar = iEquipos_Sin_Casar + 1
                dgvCal.Item(5, dgvCal.Rows.Count - 1).Style.BackColor = Color.Red
                dgvCal.Item(5, dgvCal.Rows.Count - 1).Style.ForeColor = Color.White
                dgvCal.Item(8, dgvCal.Rows.Count - 1).Style.BackColor = Color.Red
                dgvCal.Item(8, dgvCal.Rows.Count - 1).Style.ForeColor = Color.White
            End If

            ' Although the test is on the hora field, the time is read from game_date at fixed
            ' positions. Year is taken from positions 1–4, month 6–7, day 9–10, hour 12–13 and
            ' minute 15–16, so a yyyy-MM-dd HH:mm shape is assumed.
            If Trim(dr(i).Item("hora")) <> "" Then
                fechaHora = New Date(Mid(Trim(dr(i).Item("game_date")), 1, 4), Mid(Trim(dr(i).Item("game_date")), 6, 2), Mid(Trim(dr(i).Item("game_date")), 9, 2), Mid(Trim(dr(i).Item("game_date")), 12, 2), Mid(Trim(dr(i).Item("game_date")), 15, 2), 0)
                ' One hour is added before formatting. For example, 19:30 gives column 22 "2030".
                ' 23:30 gives "0030", and because the shifted value is used, column 21 then takes
                ' the following day.
                fechaHora = fechaHora.AddHours(1)
                dgvCal.Item(22, dgvCal.Rows.Count - 1).Value = String.Format("{0:00}", fechaHora.Hour) & String.Format("{0:00}", fechaHora.Minute)
            Else
                ' Without hora only the date part is parsed, and column 22 stays blank.
                fechaHora = New Date(Mid(Trim(dr(i).Item("game_date")), 1, 4), Mid(Trim(dr(i).Item("game_date")), 6, 2), Mid(Trim(dr(i).Item("game_date")), 9, 2))
                dgvCal.Item(22, dgvCal.Rows.Count - 1).Value = ""
            End If
            ' Column 21 is the shifted date as yyyyMMdd, with a four-digit year and two-digit
            ' month and day.
            dgvCal.Item(21, dgvCal.Rows.Count - 1).Value = String.Format("{0:0000}", fechaHora.Year) & String.Format("{0:00}", fechaHora.Month) & String.Format("{0:00}", fechaHora.Day)

            iFila = dgvCal.Rows.Count - 1

        Next i

        ' btnCargar_Click disables btnCargarCal before calling this method, so the button stays
        ' off whenever any team is unmatched.
        If iEquipos_Sin_Casar = 0 Then
            btnCargarCal.Enabled = True
        Else
            MsgBox("EXISTEN EQUIPOS SIN CASAR. CASARLOS EN EN MANTENIMIENTO Y VOLVER A CARGAR", MsgBoxStyle.Exclamation, "")
        End If

        ' The load always uses lIdCElvitraSel, not the text box. If the box has been edited to
        ' another value, both buttons are disabled.
        If Trim(txtIdCompeOP.Text) <> Trim(lIdCElvitraSel) Then
            btnCargarCal.Enabled = False
            btnCargarRes.Enabled = False
        End If

    End Sub

    Public Sub Sacar_Partidos(ByVal iJornada As Int16)
    End Sub

    ''' <summary>
    ''' Returns the array_EQUIPOS slot for source team iEqu. A slot already holding that id is
    ''' reused. Otherwise the next slot is claimed and named with Mdl_Bajar.GetDSTeamName. In both
    ''' cases Sacar_idEquipo_Elvitra re-queries the local match into the slot, so a team matched in
    ''' maintenance between loads is picked up without clearing the cache.
    ''' </summary>
    Public Function Sacar_Equipo_Nombre(ByVal iEqu As Integer, ByVal sTipo As String) As Integer
        Dim Rdo As Integer

        Dim obj As New MySQLDriverCS.MySQLCommand


        Rdo = -1
        If indEQU > 0 Then
            ' The scan runs from slot 0 to indEQU inclusive.
            For i As Integer = 0 To indEQU
                If array_EQUIPOS(i).NID = iEqu Then
                    Rdo = i
                    Sacar_idEquipo_Elvitra(iEqu, i, sTipo)
                    GoTo Salida_Sacar_Equipo_Nombre
                End If
            Next
        End If
        ' A new team always goes into the next slot, so the first team lands in slot 1.
        indEQU = indEQU + 1
        array_EQUIPOS(indEQU).NID = iEqu
        array_EQUIPOS(indEQU).NOM = Mdl_Bajar.GetDSTeamName(iEqu)

        Sacar_idEquipo_Elvitra(iEqu, indEQU, sTipo)

        Rdo = indEQU

Salida_Sacar_Equipo_Nombre:
        Return Rdo

    End Function

    ''' <summary>
    ''' Looks up the local team whose idEquipoElvitra equals iEqu within the current CodigoDeporte,
    ''' joined to its stadium. The result is written into slot ind of array_EQUIPOS.
    ''' </summary>
    Public Function Sacar_idEquipo_Elvitra(ByVal iEqu As Integer, ByVal ind As Int16, ByVal sTipo As String) As Integer
        Dim iEquipoHome As Integer
        Dim iContinuar As Integer
        Dim sLib As String
        Dim rec As New ADODB.Recordset

        '13-04-2010
        sql = "SELECT idEquipo"
        sql = sql & ", nbEquipo"
        sql = sql & ", EQU.Pais"
        sql = sql & ", EQU.idEstadio as idEstadio"
        sql = sql & ", nbEstadio"
        sql = sql & " FROM Equipos EQU"
        sql = sql & " LEFT OUTER JOIN Estadios  EST  ON EST.idEstadio = EQU.idEstadio"
        sql = sql & " WHERE idEquipoElvitra = " & Trim(iEqu)
        sql = sql & " AND EQU.idDeporte = " & Trim(CodigoDeporte)
        rec.Open(sql, bdMySQL)

        ' The slot is reset first, so a team with no local match ends up with NIDGS -1 and blank
        ' fields even if the slot held older values. The caller treats -1 as unmatched.
        array_EQUIPOS(ind).NIDGS = -1
        array_EQUIPOS(ind).NOMGS = ""
        array_EQUIPOS(ind).CESTGS = -1
        array_EQUIPOS(ind).NESTGS = ""
        array_EQUIPOS(ind).PAIS = ""

        ' Only the first returned row is used. The team id is copied unconditionally, while each
        ' other column is copied only when it is not null, otherwise keeping the reset values.
        If rec.EOF = False Then
            array_EQUIPOS(ind).NIDGS = rec.Fields("idEquipo").Value
            If Not IsDBNull(rec.Fields("nbEquipo").Value) Then array_EQUIPOS(ind).NOMGS = rec.Fields("nbEquipo").Value
            If Not IsDBNull(rec.Fields("idEstadio").Value) Then array_EQUIPOS(ind).CESTGS = rec.Fields("idEstadio").Value
            If Not IsDBNull(rec.Fields("nbEstadio").Value) Then array_EQUIPOS(ind).NESTGS = rec.Fields("nbEstadio").Value
            If Not IsDBNull(rec.Fields("Pais").Value) Then array_EQUIPOS(ind).PAIS = rec.Fields("Pais").Value
        End If

        rec.Close()
        rec = Nothing

    End Function

    ''' <summary>
    ''' Recreates the 51 text columns c0 to c50, each 70 pixels wide, and makes the grid read-only
    ''' with no user-added or user-deleted rows. Only the columns shown to the user get headers and
    ''' wider sizes; columns such as 23 to 25, which hold round, group and phase code, are left
    ''' without headers.
    ''' </summary>
    Public Sub Sacar_Partidos_Cabeceras()
        Dim MiColumna() As DataGridViewColumn
        Dim iColum As Integer
        Dim i As Int16

        iColum = 50

        ReDim MiColumna(iColum)
        ' The column count is read once at loop start, and columns are removed by name.
        If dgvCal.ColumnCount > 0 Then
            For i = 0 To dgvCal.ColumnCount - 1
                dgvCal.Columns.Remove("C" & Trim(i))
            Next
        End If

        dgvCal.RowHeadersVisible = False ' desaparezca los 3d
        dgvCal.AllowUserToAddRows = False
        dgvCal.AllowUserToDeleteRows = False
        dgvCal.AllowUserToOrderColumns = False
        dgvCal.ReadOnly = True
        For i = 0 To iColum
            MiColumna(i) = New DataGridViewTextBoxColumn()
            MiColumna(i).Name = "c" & Trim(i)
            MiColumna(i).Width = 70
        Next

        dgvCal.Columns.AddRange(MiColumna)
        Me.Refresh()

        dgvCal.Columns(0).HeaderText = "Matchday"
        dgvCal.Columns(1).HeaderText = " Date"
        dgvCal.Columns(2).HeaderText = "Home Team"
        dgvCal.Columns(3).HeaderText = ""
        dgvCal.Columns(4).HeaderText = ""
        dgvCal.Columns(5).HeaderText = "Away Team"
        dgvCal.Columns(6).HeaderText = "State"
        dgvCal.Columns(7).HeaderText = "Home Team_id"
        dgvCal.Columns(8).HeaderText = "Away Team_id"

        dgvCal.Columns(9).HeaderText = "game id"

        dgvCal.Columns(11).HeaderText = "game_system_id"

        dgvCal.Columns(12).HeaderText = "Equipo_Loc_GS"""
        dgvCal.Columns(13).HeaderText = "Equipo_Vis_GS"
        dgvCal.Columns(14).HeaderText = "Codigo_Loc_GS"
        dgvCal.Columns(15).HeaderText = "Codigo_Vis_GS"
        dgvCal.Columns(16).HeaderText = "Estadio_GS"
        dgvCal.Columns(17).HeaderText = "idEstadio_GS"
        dgvCal.Columns(18).HeaderText = "Pais_Loc_GS"
        dgvCal.Columns(19).HeaderText = "Pais_Vis_GS"
        dgvCal.Columns(20).HeaderText = "id Estado Elvitra"
        dgvCal.Columns(21).HeaderText = "Fecha GS"
        dgvCal.Columns(22).HeaderText = "Hora GS"

        dgvCal.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgvCal.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        dgvCal.Columns(0).Width = 70
        dgvCal.Columns(1).Width = 100
        dgvCal.Columns(2).Width = 150
        dgvCal.Columns(5).Width = 150
        dgvCal.Columns(3).Width = 50
        dgvCal.Columns(4).Width = 50

    End Sub


    Private Sub dgvCal_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCal.CellContentClick

        Dim iFila As Integer

        ' The row comes from the current cell, not from e.RowIndex. The values are assigned into
        ' Integer and String fields, so a non-numeric id in column 7, 8 or 9 throws.
        iFila = dgvCal.CurrentCell.RowIndex

        iLoc = dgvCal.Item(7, iFila).Value
        iVis = dgvCal.Item(8, iFila).Value
        iPartido = dgvCal.Item(9, iFila).Value

        sLoc = dgvCal.Item(2, iFila).Value
        sVis = dgvCal.Item(5, iFila).Value
        sResLoc = dgvCal.Item(3, iFila).Value
        sResVis = dgvCal.Item(4, iFila).Value

    End Sub
#End Region

#Region "Actualizar calendario"
    Sub Comprobar_Directorios()

    End Sub


    ''' <summary>
    ''' Inputs are validated before anything is written. The message reports how many rows
    ''' Grabar_Calendario_MySQL inserted, which is 0 when it exits early.
    ''' </summary>
    Private Sub btnCargarCal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCargarCal.Click

        Dim bDatosOK As Boolean

        bDatosOK = Comprobar_Datos_Entrada()

        If bDatosOK = False Then
            Exit Sub
        End If

        'Actualizar calendario en BBDD 
        Dim iNumRegInsertados As Int16
        iNumRegInsertados = Grabar_Calendario_MySQL()

        If iNumRegInsertados > 0 Then
        End If

        MsgBox("número de partidos dados de alta " & Trim(iNumRegInsertados))
    End Sub

    ''' <summary>
    ''' Returns True only when every visible control passes. Each failed check shows a message, and
    ''' Exit Function then returns the default False. A phase is required when GroupBoxELI is
    ''' visible. When GroupBoxJOR is visible, both range boxes must be non-blank and numeric with
    ''' start ≤ end, so start 5 with end 3 is rejected.
    ''' </summary>
    Public Function Comprobar_Datos_Entrada() As Boolean
        If GroupBoxELI.Visible Then
            If cbFas.SelectedIndex < 0 Then
                MsgBox("DEBE DE ELEGIR UNA FASE", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If
        End If
        If GroupBoxJOR.Visible Then
            If Trim(txt_DesdeJor.Text) = "" Then
                MsgBox("DEBE DE INDICAR DESDE QUE JORNADA (ELVITRA) EMPIEZA LA FASE", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If
            If IsNumeric(txt_DesdeJor.Text) = False Then
                MsgBox("EL VALOR 'DESDE QUE JORNADA (ELVITRA)' DEBE DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If
            If Trim(txt_HastaJor.Text) = "" Then
                MsgBox("DEBE DE INDICAR DESDE QUE JORNADA (ELVITRA) EMPIEZA LA FASE", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If
            If IsNumeric(txt_HastaJor.Text) = False Then
                MsgBox("EL VALOR 'DESDE QUE JORNADA (ELVITRA)' DEBE DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If
            If CInt(txt_DesdeJor.Text) > CInt(txt_HastaJor.Text) Then
                MsgBox("EL VALOR DESDE DEBE DE SER MENOR QUE EL VALOR HASTA", MsgBoxStyle.Exclamation, "")
                Exit Function
            End If
        End If

        Return True
    End Function


    ''' <summary>
    ''' Inserts the grid rows that pass the matchday filter into Calendario and returns the count
    ''' inserted. Each row gets the next idCal after the competition's current maximum. If the
    ''' chosen phase or range already has rows, only Nivel_Usuario 99 may continue, after
    ''' confirming, and the new rows are added beside the existing ones. Everyone else gets a
    ''' message and 0.
    ''' </summary>
    Function Grabar_Calendario_MySQL() As Int16
        Dim row As Int16
        Dim sHora As String
        Dim sMinuto As String
        Dim partidos() As String
        Dim rs As ADODB.Recordset
        Dim iContad As Integer = 0
        Dim bAnyadir As Boolean
        Dim lIdCalSel As Integer
        Dim iNumRegGrabados As Int16 = 0
        Dim Resp As Integer
        Dim sMensaje As String
        Dim iNumPartidosPorGrupo As Int16
        Dim iFilaEmpiezaGrupo As Int16
        Dim iGrupoActual As Int16

        '06-05-2010
        iContad = 0
        ' IFNULL turns an empty competition into 0, so its first match gets idCal 1. If MAX is 41,
        ' the next rows get 42, 43 and so on.
        sql = "SELECT IFNULL(MAX(idCal),0) FROM Calendario"
        sql = sql & " WHERE idCompe = " & Trim(lCodCSel)
        Dim rec As New ADODB.Recordset
        rec.Open(sql, bdMySQL)
        iContad = 1
        If rec.EOF = False Then
            iContad = rec.Fields(0).Value + 1
        End If
        rec.Close()
        rec = Nothing

        ' This reads row 0 of the grid, so at least one loaded row is needed; an empty grid throws
        ' here.
        If InStr(dgvCal.Item(1, 0).Value, ":") > 0 Then
            partidos = Mid(dgvCal.Item(1, 0).Value, 12).Split(":")
            sHora = partidos(0)
            sMinuto = partidos(1)
        Else
            sHora = Mid(dgvCal.Item(1, 0).Value, 12, 2)
            sMinuto = Mid(dgvCal.Item(1, 0).Value, 15, 2)
        End If

        ' The existence query is opened dynamic and optimistic because, when the user proceeds,
        ' the same recordset is the one AddNew appends to.
        sql = "SELECT * FROM Calendario"
        sql = sql & " WHERE idCompe = " & Trim(lCodCSel)
        If GroupBoxELI.Visible Then
            sql = sql & " AND codFase = " & Trim(cbFas.SelectedItem.indice)
        End If
        If GroupBoxJOR.Visible Then
            sql = sql & " AND Jornada BETWEEN " & CInt(txt_DesdeJor.Text) & " AND " & CInt(txt_HastaJor.Text)
        End If
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF = False Then
            ' The comparison result is turned into a string and back into a Boolean, so the prompt
            ' appears exactly when Nivel_Usuario is 99.
            If UCase(Nivel_Usuario = 99) Then
                Resp = MsgBox("ESTA COMPETICION YA TIENE CALENDARIO " & Chr(13) & Chr(13) & "¿ DESEAS CARGARLO AHORA ?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                If Resp = MsgBoxResult.No Then
                    rs.Close()
                    GoTo Salir_Graba
                Else
                    GoTo Grabar
                End If
            Else
                MsgBox("Esta competición ya tiene calendario. Borrarlo y volver a cargar", MsgBoxStyle.Exclamation, "")
                rs.Close()
                GoTo Salir_Graba
            End If
        End If


Grabar:

        Dim bIntroducirJornada As Boolean
        Dim iJornadaGs As Int16
        Dim i As Int16


        For row = 0 To dgvCal.Rows.Count - 1
            bIntroducirJornada = False

            iJornadaGs = dgvCal.Item(0, row).Value
            If GroupBoxJOR.Visible Then
                ' This is the same start–end test btnCargar_Click uses to hide rows, so the hidden
                ' rows are also the ones skipped here.
                If CShort(dgvCal.Item(0, row).Value) >= CShort(txt_DesdeJor.Text) And CShort(dgvCal.Item(0, row).Value) <= CShort(txt_HastaJor.Text) Then
                    bIntroducirJornada = True
                End If
            Else
                bIntroducirJornada = True
            End If
            ' For eliminatory phases the stored matchday is renumbered so that the range start
            ' becomes 1. With start 5, source matchday 7 is stored as 3.
            If GroupBoxELI.Visible Then
                If CShort(txt_DesdeJor.Text) <> 1 Then
                    iJornadaGs = iJornadaGs - (CShort(txt_DesdeJor.Text) - 1)
                End If
            End If


            If bIntroducirJornada = True Then
                rs.AddNew()
                rs.Fields("idCompe").Value = lCodCSel
                rs.Fields("idCal").Value = iContad
                rs.Fields("Jornada").Value = iJornadaGs
                If GroupBoxELI.Visible Then
                    rs.Fields("CodFase").Value = cbFas.SelectedItem.indice
                End If
                rs.Fields("idLoc").Value = Trim(dgvCal.Item(14, row).Value)
                rs.Fields("nbLoc").Value = Trim(dgvCal.Item(12, row).Value)
                rs.Fields("idVis").Value = Trim(dgvCal.Item(15, row).Value)
                rs.Fields("nbVis").Value = Trim(dgvCal.Item(13, row).Value)
                rs.Fields("Fecha").Value = dgvCal.Item(21, row).Value
                rs.Fields("Hora").Value = dgvCal.Item(22, row).Value

                ' A numeric group is zero-padded to two digits, so "3" becomes "03". Text is
                ' stored as is, and a blank group leaves the field unset.
                If Trim(dgvCal.Item(24, row).Value) <> "" Then
                    If IsNumeric(dgvCal.Item(24, row).Value) Then
                        rs.Fields("Grupo").Value = String.Format("{0:00}", CShort(dgvCal.Item(24, row).Value))
                    Else
                        rs.Fields("Grupo").Value = dgvCal.Item(24, row).Value
                    End If
                End If

                rs.Fields("idEstadio").Value = Trim(dgvCal.Item(17, row).Value)
                rs.Fields("PaisLoc").Value = Trim(dgvCal.Item(18, row).Value)
                rs.Fields("PaisVis").Value = Trim(dgvCal.Item(19, row).Value)
                rs.Fields("idCalElvitra").Value = Trim(dgvCal.Item(9, row).Value)

                ' usrAlta combines sFechaHoy with a fixed suffix that marks automatic loads.
                rs.Fields("usrAlta").Value = sFechaHoy & "-AUTO PrivoTec"
                rs.Update()
                iNumRegGrabados = iNumRegGrabados + 1
                ' idCal advances only for inserted rows, so ids stay consecutive.
                iContad = iContad + 1

            End If
        Next row

        rs.Close()
        Grabar_Calendario_MySQL = iNumRegGrabados

Salir_Graba:
    End Function

    Sub Cargar_Estados()
        array_ESTADOS(0) = "Prematch"
        array_ESTADOS(1) = "Fulltime"

    End Sub

    ''' <summary>
    ''' Fills array_FASES_GARBETO from index 1 with the competition's phase codes in descending
    ''' codFase order, which is what lets a numeric round index it. Slots above the phase count keep
    ''' old or empty values. More than 99 phases would overrun the array.
    ''' </summary>
    Sub Cargar_Fases_GARBETO()
        Dim i As Int16 = 0
        Dim rec As ADODB.Recordset
        sql = "SELECT * FROM CompeticionesFases"
        sql = sql & " WHERE idCompe = " & Trim(lCodCSel)
        sql += " ORDER BY codFase DESC"
        rec = New ADODB.Recordset
        rec.Open(sql, bdMySQL)
        While Not rec.EOF
            i = i + 1
            array_FASES_GARBETO(i) = rec.Fields("CodFase").Value
            rec.MoveNext()
        End While
        rec.Close()
        rec = Nothing

    End Sub


    ''' <summary>
    ''' Fixed phase labels by position, with slot 0 blank.
    ''' </summary>
    Sub Cargar_Fases()

        array_FASES(0) = ""
        array_FASES(1) = "Final"
        array_FASES(2) = "Round of 16"
        array_FASES(3) = "Quarter-Finals"
        array_FASES(4) = "Semi-Finals"
        array_FASES(5) = "Qualifier"
        array_FASES(6) = "3rd and 4th Place"

    End Sub


    ''' <summary>
    ''' The range must be valid and a match type chosen before loading. The calendar check runs
    ''' first, so its warning reflects the database before any insert. After the grid is built, rows
    ''' outside the start–end matchday range are hidden rather than removed, and the total counts
    ''' only visible rows. The cursor is reset only on the normal path, after the total message.
    ''' </summary>
    Private Sub btnCargar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCargar.Click

        Dim iNumPartidos As Int16
        Dim iExisteCal As Boolean = False
        Dim r As Int16
        Dim bAnyadirJOR As Boolean

        iExisteCal = Existe_Calendario_Garbeto()

        If cbTipoPartidos.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR EL TIPO DE PARTIDOS ELVITRA", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        btnCargarCal.Enabled = False
        Sacar_Calendario_Elvitra()

        iNumPartidos = 0

        ' Each row's matchday in column 0 is converted with CShort, so a blank or non-numeric
        ' matchday throws when the range filter applies.
        For r = 0 To dgvCal.Rows.Count - 1
            bAnyadirJOR = False
            If GroupBoxJOR.Visible Then
                If CShort(dgvCal.Item(0, r).Value) >= CShort(txt_DesdeJor.Text) And CShort(dgvCal.Item(0, r).Value) <= CShort(txt_HastaJor.Text) Then
                    bAnyadirJOR = True
                End If
            Else
                bAnyadirJOR = True
            End If

            If bAnyadirJOR = False Then
                dgvCal.Rows(r).Visible = False
            Else
                iNumPartidos = iNumPartidos + 1
            End If
        Next

        MsgBox("TOTAL PARTIDOS " & Trim(iNumPartidos), MsgBoxStyle.OkOnly)

        Me.Cursor = Cursors.Default

        ' Both user levels get the same warning here. Any different handling happens only in
        ' Grabar_Calendario_MySQL.
        If iExisteCal = True Then
            Select Case Nivel_Usuario
                Case 99
                    MsgBox("ESTA COMPETICIÓN YA TIENE CALENDARIO", MsgBoxStyle.Exclamation, "")
                Case Else
                    MsgBox("ESTA COMPETICIÓN YA TIENE CALENDARIO", MsgBoxStyle.Exclamation, "")
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Returns True when Calendario already has rows for the selected competition, narrowed by
    ''' phase and range for eliminatory competitions or by range alone otherwise. When the range box
    ''' is visible and its inputs fail validation, it returns False without querying, after the
    ''' validation messages.
    ''' </summary>
    Function Existe_Calendario_Garbeto() As Boolean
        Dim bExisteCalendario As Boolean = False
        Dim bCorrectos As Boolean = False

        If GroupBoxJOR.Visible Then
            bCorrectos = Comprobar_Datos_Entrada()
            If bCorrectos = False Then
                Exit Function
            End If
        End If

        sql = "SELECT * FROM Calendario"
        sql = sql & " WHERE idCompe = " & Trim(lCodCSel)
        ' The phase filter uses cbFas.SelectedItem, which Comprobar_Datos_Entrada guarantees only
        ' while GroupBoxELI is visible.
        If GroupBoxJOR.Visible Then
            Select Case iTipoCompeticion
                Case TIPO_ELIMINATORIAS
                    sql = sql & " AND codFase = " & Trim(cbFas.SelectedItem.indice)
                    sql = sql & " AND Jornada BETWEEN " & CInt(txt_DesdeJor.Text) & " AND " & CInt(txt_HastaJor.Text)
                Case Else
                    sql = sql & " AND Jornada BETWEEN " & CInt(txt_DesdeJor.Text) & " AND " & CInt(txt_HastaJor.Text)
            End Select
        End If

        Dim rec As New ADODB.Recordset
        rec.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rec.EOF = False Then
            bExisteCalendario = True
        End If
        rec.Close()

        Existe_Calendario_Garbeto = bExisteCalendario
    End Function
#End Region


    Private Sub btnCargarRes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCargarRes.Click

        MsgBox("Opcion no permitida ")

    End Sub

    ''' <summary>
    ''' Writes final scores back to Calendario for grid rows already stored under their game id in
    ''' idCalElvitra. It returns a summary such as "3 de 5 Terminados": 3 rows updated out of 5
    ''' eligible rows found.
    ''' </summary>
    Public Function Grabar_Resultados_MySQL() As String
        Dim r As Int16
        Dim i As Int16 = 0
        Dim rs As ADODB.Recordset
        Dim sCodCompe As String
        Dim iNumPartidos As Int16 = 0

        ' The competition code is zero-padded to five digits, so 42 becomes "00042".
        sCodCompe = String.Format("{0:00000}", lCodCSel)

        ' One query per grid row matches it by idCalElvitra. Only rows with status "11" and both
        ' scores filled get updated, with idEstado set to 7.
        For r = 0 To dgvCal.Rows.Count - 1

            sql = "SELECT * FROM Calendario"
            sql = sql & " WHERE idCompe = " & Trim(lCodCSel)
            ' The game id in column 9 is converted with CLng, so a non-numeric id throws.
            sql = sql & "   AND idCalElvitra = " & CLng(Trim(dgvCal.Item(9, r).Value))
            rs = New ADODB.Recordset
            rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                If Trim(dgvCal.Item(20, r).Value) = "11" Then

                    iNumPartidos = iNumPartidos + 1

                    ' A row with status "11" but a missing score counts toward the total without
                    ' being updated.
                    If Trim(Trim(dgvCal.Item(3, r).Value)) <> "" And Trim(dgvCal.Item(4, r).Value) <> "" Then
                        rs.Fields("ResLoc").Value = Trim(dgvCal.Item(3, r).Value)
                        rs.Fields("ResVis").Value = Trim(dgvCal.Item(4, r).Value)
                        rs.Fields("idEstado").Value = 7

                        rs.Update()
                        i = i + 1
                    End If
                End If
            End If
            rs.Close()
        Next r


        Grabar_Resultados_MySQL = Trim(i) & " de " & Trim(iNumPartidos) & " Terminados"


    End Function

End Class

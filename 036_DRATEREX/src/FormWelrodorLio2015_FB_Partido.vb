' Drives a form that builds two Illustrator graphics for one football match: a comparison of the
' two teams and a side-by-side sheet of up to four chosen players. The user picks a competition,
' loads that day's matches, picks a match, loads its players and then chooses players. Each
' handler stores ids in form fields or text boxes, and the next step reads them. BtnJugSel writes
' the match figures into DgvEq and DgvJug in a fixed row order, and the chart routines read those
' grids back by row index and column name, so the grids pass the data from the loading side to the
' drawing side. Generating opens each template through COM, fills named text items, adjusts layers
' and bars, and saves the document twice before closing it.
Imports Illustrator

Public Class FormWelrodorLio2015_FB_Partido

    ''' <summary>
    ''' Competition, season and match ids set by btn_Cargar_Click and
    ''' cbPartidos_SelectedIndexChanged; BtnJug_Click passes all three to the download and reader
    ''' calls, so a match must be chosen before players are loaded.
    ''' </summary>
    Dim idCompeElvitra As Integer
    Dim idSeasonElvitra As Integer
    Dim idPartidoElvitra As Integer


    ''' <summary>
    ''' Fills the competition combo on opening and hides the match, player and grid frames; each
    ''' frame is shown later by the step that fills it (Frame1 by btn_Cargar, Frame3 by BtnJug,
    ''' Frame4 by BtnJugSel).
    ''' </summary>
    Private Sub FormWelrodorLio2015_FB_Partido_Load(sender As Object, e As EventArgs) Handles Me.Load
        CenterToParent()
        CbCom.Items.Clear()
        CargarCompeticionesPartidosDirecto(CbCom)


        Frame1.Visible = False
        Frame3.Visible = False
        Frame4.Visible = False
    End Sub

    ''' <summary>
    ''' Copies the chosen competition's ids into the two text boxes that btn_Cargar_Click reads. The
    ''' item's indice2 is expected to hold competition and season joined by '#', so '12#2015' gives
    ''' competition 12 and season 2015; text after a second '#' is not used.
    ''' </summary>
    Private Sub CbCom_TextChanged(sender As Object, e As EventArgs) Handles CbCom.TextChanged
        ' The guard skips text that matches no item, because TextChanged can also fire while the
        ' box has no selection.
        If CbCom.SelectedIndex > -1 Then
            Dim vecec() As String
            vecec = Split(CbCom.SelectedItem.indice2, "#")
            TxtIdCompe.Text = vecec(0)
            TxtIdSeason.Text = vecec(1)
        End If
    End Sub

    ''' <summary>
    ''' Loads the matches for the chosen competition and season into cbPartidos, using the shared
    ''' sFechaGrafico value; as the confirmation message says, the list is for the selected day.
    ''' </summary>
    Private Sub btn_Cargar_Click(sender As Object, e As EventArgs) Handles btn_Cargar.Click
        ' Only the competition box is tested, but the season box is also converted to Integer on
        ' the next line, so it must hold a number as well.
        If IsNumeric(TxtIdCompe.Text) Then
            idCompeElvitra = TxtIdCompe.Text
            idSeasonElvitra = TxtIdSeason.Text

            CargarPartidos(cbPartidos, idCompeElvitra, idSeasonElvitra, sFechaGrafico)
            Frame1.Visible = True


            MsgBox("Partidos del día seleccionado cargados.", MsgBoxStyle.Information, "")
        End If
    End Sub

    ''' <summary>
    ''' Records the chosen match id for BtnJug_Click; the item's indice is trimmed and converted to
    ''' Integer, so it has to be numeric text.
    ''' </summary>
    Private Sub cbPartidos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbPartidos.SelectedIndexChanged
        If cbPartidos.SelectedIndex > -1 Then
            txt_idPartido.Text = Trim(cbPartidos.SelectedItem.indice)
            idPartidoElvitra = Trim(cbPartidos.SelectedItem.indice)
        End If
    End Sub

    ''' <summary>
    ''' Fetches the match file for the stored ids, reads its team and player figures into the shared
    ''' lists, and splits the players between the two team list boxes. Both shared lists are first
    ''' replaced with new empty lists, so figures from a match loaded earlier cannot mix in.
    ''' </summary>
    Private Sub BtnJug_Click(sender As Object, e As EventArgs) Handles BtnJug.Click
        Dim sFicheroXmlF9 As String

        ' The 'F9' string and the three stored ids select the file; the returned path goes to the
        ' reader below.
        sFicheroXmlF9 = OMO_Descargar_Fichero(Nothing, "F9", idCompeElvitra, idSeasonElvitra, idPartidoElvitra, 0, False)

        lista_jugadores_F9_Gra = New List(Of lista_datos_F9_Jug_Graf)
        lista_Equipos_F9_Gra = New List(Of lista_datos_F9_Eq_Graf)

        ' The team list returned by the reader replaces the empty one just made; the player list
        ' is only read in the loop below, so players appear only if that list has been filled by
        ' the time the loop runs.
        lista_Equipos_F9_Gra = Leer_Xml_F9_Gra_Par(idCompeElvitra, idSeasonElvitra, idPartidoElvitra, sFicheroXmlF9)

        Dim idEquL As Integer
        Dim idEquV As Integer

        Frame3.Visible = True

        ' Entry 0 is treated as the local side and entry 1 as the visitor throughout the form
        ' (grid columns EQUL and EQUV, chart items ending _L and _V), so at least two team entries
        ' are needed here.
        idEquL = lista_Equipos_F9_Gra(0).idEquipo
        idEquV = lista_Equipos_F9_Gra(1).idEquipo

        LstJugadores1.Items.Clear()
        LstJugadores2.Items.Clear()
        For Each juga In lista_jugadores_F9_Gra
            ' Any player whose team id differs from the local one goes to the second list, so only
            ' the local team id is tested.
            If juga.idEquipo = idEquL Then
                LstJugadores1.Items.Add(New addListaIntChar(juga.nbJugador, juga.idJugador, ""))
            Else
                LstJugadores2.Items.Add(New addListaIntChar(juga.nbJugador, juga.idJugador, ""))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds the double-clicked local player to the selection. The cap of 4 matches the chart's
    ''' sublayers JUGADOR_1 to JUGADOR_4. No check stops the same player being added twice, and each
    ''' entry becomes its own grid column.
    ''' </summary>
    Private Sub LstJugadores1_DoubleClick(sender As Object, e As EventArgs) Handles LstJugadores1.DoubleClick
        If LstJugadores1.SelectedIndex > -1 Then
            If LstJugadoresSel.Items.Count >= 4 Then
                MsgBox("ERROR: NO SE PUEDEN SELECIONAR MAS DE 4 JUGADORES. ", MsgBoxStyle.Critical, "ATENCIÖN")
                Exit Sub
            Else
                LstJugadoresSel.Items.Add(New addListaIntChar(LstJugadores1.SelectedItem.nombre, LstJugadores1.SelectedItem.indice, ""))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as LstJugadores1_DoubleClick for the visiting side; both feed the one LstJugadoresSel
    ''' list, so up to 4 players may come from either team in any mix.
    ''' </summary>
    Private Sub LstJugadores2_DoubleClick(sender As Object, e As EventArgs) Handles LstJugadores2.DoubleClick
        If LstJugadores2.SelectedIndex > -1 Then
            If LstJugadoresSel.Items.Count >= 4 Then
                MsgBox("ERROR: NO SE PUEDEN SELECIONAR MAS DE 4 JUGADORES. ", MsgBoxStyle.Critical, "ATENCIÖN")
                Exit Sub
            Else
                LstJugadoresSel.Items.Add(New addListaIntChar(LstJugadores2.SelectedItem.nombre, LstJugadores2.SelectedItem.indice, ""))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Empties the selection and hides the grids. For any earlier selection of one or more players,
    ''' the column check in btn_Generar_Grafico_Click no longer matches after this, until
    ''' BtnJugSel_Click rebuilds DgvJug.
    ''' </summary>
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        LstJugadoresSel.Items.Clear()
        Frame4.Visible = False
    End Sub

    ''' <summary>
    ''' Sets up the three-column team grid. The column names Concepto, EQUL and EQUV are the keys
    ''' that SacarEstadisticasEquipos and Rellenar_Grafico_Partido_Futbol_Equipos look up, so
    ''' renaming them means changing those methods too. The headers show the two team names, so
    ''' lista_Equipos_F9_Gra must already be loaded.
    ''' </summary>
    Sub PonerCabecerasEquipos()
        DgvEq.ColumnCount = 3
        DgvEq.RowHeadersVisible = False

        DgvEq.AllowUserToAddRows = False
        DgvEq.AllowUserToDeleteRows = False
        DgvEq.AllowUserToOrderColumns = False
        DgvEq.ReadOnly = False

        DgvEq.Columns(0).HeaderText = "Concepto"
        DgvEq.Columns(1).HeaderText = lista_Equipos_F9_Gra(0).nbEquipo
        DgvEq.Columns(2).HeaderText = lista_Equipos_F9_Gra(1).nbEquipo

        Dim i As Short

        ' The width of 30 set here is overridden to 100 by name just below. This loop matters for
        ' the centre alignment and for disabling sorting, since a re-sorted grid would break the
        ' fixed row order that is later read by index.
        For i = 0 To DgvEq.ColumnCount - 1
            DgvEq.Columns(i).Width = 30
            DgvEq.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            DgvEq.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next i

        DgvEq.Columns(0).Name = "Concepto"
        DgvEq.Columns(1).Name = "EQUL"
        DgvEq.Columns(2).Name = "EQUV"

        DgvEq.Columns("Concepto").Width = 100
        DgvEq.Columns("EQUL").Width = 100
        DgvEq.Columns("EQUV").Width = 100

        ' Local figures sit against the right edge and visitor figures against the left, so the
        ' two columns face each other across the middle.
        DgvEq.Columns("EQUL").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DgvEq.Columns("EQUV").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        DgvEq.ClearSelection()
    End Sub

    ''' <summary>
    ''' Builds one Concepto column plus one column per selected player, named JUG1, JUG2, … in
    ''' selection order; with 3 players the grid has 4 columns: Concepto, JUG1, JUG2, JUG3.
    ''' btn_Generar_Grafico_Click compares this count with the selection to detect a stale grid.
    ''' </summary>
    Sub PonerCabecerasJugadores()
        DgvJug.ColumnCount = LstJugadoresSel.Items.Count + 1
        DgvJug.RowHeadersVisible = False

        DgvJug.AllowUserToAddRows = False
        DgvJug.AllowUserToDeleteRows = False
        DgvJug.AllowUserToOrderColumns = False
        DgvJug.ReadOnly = False

        DgvJug.Columns(0).HeaderText = "Concepto"
        DgvJug.Columns(0).Name = "Concepto"

        Dim i As Short
        For i = 0 To LstJugadoresSel.Items.Count - 1
            DgvJug.Columns(i + 1).HeaderText = LstJugadoresSel.Items(i).nombre
            ' Trim on the number turns it into text, so i = 0 gives the name JUG1.
            DgvJug.Columns(i + 1).Name = "JUG" & Trim(i + 1)
        Next i


        For i = 0 To DgvJug.ColumnCount - 1
            DgvJug.Columns(i).Width = 100
            DgvJug.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            DgvJug.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next i

        DgvJug.ClearSelection()
    End Sub


    ''' <summary>
    ''' Rows are cleared before the headers are reset, so each click rebuilds both grids from
    ''' scratch. The headers must exist before the fill methods run, because those address cells by
    ''' column name. The chart button is enabled only once the grids hold data.
    ''' </summary>
    Private Sub BtnJugSel_Click(sender As Object, e As EventArgs) Handles BtnJugSel.Click
        Frame4.Visible = True
        DgvEq.Rows.Clear()
        PonerCabecerasEquipos()

        DgvJug.Rows.Clear()
        PonerCabecerasJugadores()

        SacarEstadisticasEquipos(DgvEq)
        SacarEstadisticasJugadores(DgvJug)

        btn_Generar_Grafico.Enabled = True
    End Sub

    ''' <summary>
    ''' Writes 13 rows in a fixed order: 0 team names, 1 goals, 2 possession, 3 shots (on target), 4
    ''' shots off target, 5 saves, 6 crosses, 7 offsides, 8 recoveries, 9 losses, 10 fouls, 11
    ''' passes (good), 12 dribbles (good). Rellenar_Grafico_Partido_Futbol_Equipos reads cells by
    ''' these indices, so adding, removing or moving a row here shifts every later chart field.
    ''' </summary>
    Sub SacarEstadisticasEquipos(ByVal DgvE As DataGridView)
        Dim sIdAlias As String = ""

        ' Each row is appended first and then filled at RowCount - 1, which is the row just added.
        DgvE.Rows.Add()
        DgvE.Item("Concepto", DgvE.RowCount - 1).Value = "Nombre equipo"

        ' The displayed name comes from Sacar_Alias_Equipo_con_idElvitra, which is given the id
        ' and the raw nbEquipo; the same sIdAlias variable is passed to both calls.
        DgvE.Item("EQUL", DgvE.RowCount - 1).Value = Sacar_Alias_Equipo_con_idElvitra(lista_Equipos_F9_Gra(0).idEquipo, lista_Equipos_F9_Gra(0).nbEquipo, 1, idDeporteGarbeto, sIdAlias)
        DgvE.Item("EQUV", DgvE.RowCount - 1).Value = Sacar_Alias_Equipo_con_idElvitra(lista_Equipos_F9_Gra(1).idEquipo, lista_Equipos_F9_Gra(1).nbEquipo, 1, idDeporteGarbeto, sIdAlias)

        DgvE.Rows.Add()
        DgvE.Item("Concepto", DgvE.RowCount - 1).Value = "Goles"

        DgvE.Item("EQUL", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(0).iNroGoles))
        DgvE.Item("EQUV", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(1).iNroGoles))

        DgvE.Rows.Add()
        DgvE.Item("Concepto", DgvE.RowCount - 1).Value = "Posesión"

        ' Must run before the possession cells are written. It rounds the local value in place in
        ' the shared list and sets the visitor to 100 minus it, and the team chart's bar widths
        ' later use these same rounded values.
        QuitarDecimalesPosesion()

        DgvE.Item("EQUL", DgvE.RowCount - 1).Value = Trim(lista_Equipos_F9_Gra(0).Posesion) + "%"
        DgvE.Item("EQUV", DgvE.RowCount - 1).Value = Trim(lista_Equipos_F9_Gra(1).Posesion) + "%"

        DgvE.Rows.Add()
        DgvE.Item("Concepto", DgvE.RowCount - 1).Value = "Remates (a puerta)"

        ' Paired figures are shown as 'total (subset)'; for example, 12 shots with 5 on target
        ' gives '12 (5)'.
        DgvE.Item("EQUL", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(0).iNroRem)) + " (" + Trim(CStr(lista_Equipos_F9_Gra(0).iNroRemPor)) + ")"
        DgvE.Item("EQUV", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(1).iNroRem)) + " (" + Trim(CStr(lista_Equipos_F9_Gra(1).iNroRemPor)) + ")"

        DgvE.Rows.Add()
        DgvE.Item("Concepto", DgvE.RowCount - 1).Value = "Remates fuera"

        DgvE.Item("EQUL", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(0).iNroRemOff))
        DgvE.Item("EQUV", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(1).iNroRemOff))

        DgvE.Rows.Add()
        DgvE.Item("Concepto", DgvE.RowCount - 1).Value = "Paradas del portero"

        DgvE.Item("EQUL", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(0).iNroPar))
        DgvE.Item("EQUV", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(1).iNroPar))

        DgvE.Rows.Add()
        DgvE.Item("Concepto", DgvE.RowCount - 1).Value = "Centros al área"

        DgvE.Item("EQUL", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(0).iNroCentA))
        DgvE.Item("EQUV", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(1).iNroCentA))

        DgvE.Rows.Add()
        DgvE.Item("Concepto", DgvE.RowCount - 1).Value = "Fueras de juego"

        DgvE.Item("EQUL", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(0).iNroFJ))
        DgvE.Item("EQUV", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(1).iNroFJ))

        DgvE.Rows.Add()
        DgvE.Item("Concepto", DgvE.RowCount - 1).Value = "Recuperaciones"

        DgvE.Item("EQUL", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(0).iNroBR))
        DgvE.Item("EQUV", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(1).iNroBR))

        DgvE.Rows.Add()
        DgvE.Item("Concepto", DgvE.RowCount - 1).Value = "Perdidas"

        DgvE.Item("EQUL", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(0).iNroBP))
        DgvE.Item("EQUV", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(1).iNroBP))

        DgvE.Rows.Add()
        DgvE.Item("Concepto", DgvE.RowCount - 1).Value = "Faltas cometidas"
        DgvE.Item("EQUL", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(0).iNroFalC))
        DgvE.Item("EQUV", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(1).iNroFalC))

        DgvE.Rows.Add()
        DgvE.Item("Concepto", DgvE.RowCount - 1).Value = "Pases (bien)"
        DgvE.Item("EQUL", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(0).iNroPases)) + " (" + Trim(CStr(lista_Equipos_F9_Gra(0).iNroPasesOK)) + ")"
        DgvE.Item("EQUV", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(1).iNroPases)) + " (" + Trim(CStr(lista_Equipos_F9_Gra(1).iNroPasesOK)) + ")"

        DgvE.Rows.Add()
        DgvE.Item("Concepto", DgvE.RowCount - 1).Value = "Regates (bien)"
        DgvE.Item("EQUL", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(0).iNroRG)) + " (" + Trim(CStr(lista_Equipos_F9_Gra(0).iNroRGOK)) + ")"
        DgvE.Item("EQUV", DgvE.RowCount - 1).Value = Trim(CStr(lista_Equipos_F9_Gra(1).iNroRG)) + " (" + Trim(CStr(lista_Equipos_F9_Gra(1).iNroRGOK)) + ")"

    End Sub

    ''' <summary>
    ''' Fills 13 rows with one column per selected player, in this order: 0 name, 1 age, 2 minutes,
    ''' 3 goals, 4 shots (on target), 5 crosses, 6 offsides, 7 recoveries, 8 losses, 9 fouls
    ''' committed, 10 fouls received, 11 passes (good), 12 dribbles (good).
    ''' Rellenar_Grafico_Partido_Futbol_Jugadores reads them by these indices. Each block looks the
    ''' player up by id in lista_jugadores_F9_Gra: with no match the cell stays empty, and with
    ''' several matches the last one wins.
    ''' </summary>
    Sub SacarEstadisticasJugadores(ByVal DgvJ As DataGridView)
        Dim rAux As Short
        DgvJ.Rows.Add()
        DgvJ.Item("Concepto", DgvJ.RowCount - 1).Value = "Nb Jugador"

        For rAux = 0 To LstJugadoresSel.Items.Count - 1
            Dim idJugador As Integer
            idJugador = LstJugadoresSel.Items(rAux).indice

            ' Selection position rAux maps to column JUG(rAux + 1), matching the names set in
            ' PonerCabecerasJugadores.
            For Each lista In (From reslist In lista_jugadores_F9_Gra Where reslist.idJugador = idJugador Select reslist)
                DgvJ.Item("JUG" & Trim(rAux + 1), DgvJ.RowCount - 1).Value = lista.nbJugador
            Next lista
        Next rAux

        DgvJ.Rows.Add()
        DgvJ.Item("Concepto", DgvJ.RowCount - 1).Value = "Edad"


        For rAux = 0 To LstJugadoresSel.Items.Count - 1
            Dim iEdad As String

            Dim idJugador As Integer
            idJugador = LstJugadoresSel.Items(rAux).indice

            ' Age comes from GetEdadConIdElvitra rather than from the match list, so this row is
            ' written even for a player with no entry there; the chart later appends ' años' to
            ' it.
            iEdad = Trim(GetEdadConIdElvitra(idJugador))

            DgvJ.Item("JUG" & Trim(rAux + 1), DgvJ.RowCount - 1).Value = Trim(iEdad)
        Next rAux

        DgvJ.Rows.Add()
        DgvJ.Item("Concepto", DgvJ.RowCount - 1).Value = "Minutos"


        For rAux = 0 To LstJugadoresSel.Items.Count - 1
            Dim idJugador As Integer
            idJugador = LstJugadoresSel.Items(rAux).indice

            For Each lista In (From reslist In lista_jugadores_F9_Gra Where reslist.idJugador = idJugador Select reslist)
                DgvJ.Item("JUG" & Trim(rAux + 1), DgvJ.RowCount - 1).Value = lista.numeroMin
            Next lista
        Next rAux

        DgvJ.Rows.Add()
        DgvJ.Item("Concepto", DgvJ.RowCount - 1).Value = "Goles"

        For rAux = 0 To LstJugadoresSel.Items.Count - 1
            Dim idJugador As Integer
            idJugador = LstJugadoresSel.Items(rAux).indice

            For Each lista In (From reslist In lista_jugadores_F9_Gra Where reslist.idJugador = idJugador Select reslist)
                DgvJ.Item("JUG" & Trim(rAux + 1), DgvJ.RowCount - 1).Value = lista.inroGoles
            Next lista
        Next rAux

        DgvJ.Rows.Add()
        DgvJ.Item("Concepto", DgvJ.RowCount - 1).Value = "Remates (a puerta)"

        For rAux = 0 To LstJugadoresSel.Items.Count - 1
            Dim idJugador As Integer
            idJugador = LstJugadoresSel.Items(rAux).indice

            For Each lista In (From reslist In lista_jugadores_F9_Gra Where reslist.idJugador = idJugador Select reslist)
                ' Same 'total (subset)' text as the team grid; for example, 3 shots with 1 on
                ' target gives '3 (1)'.
                DgvJ.Item("JUG" & Trim(rAux + 1), DgvJ.RowCount - 1).Value = Trim(CStr(lista.iNroRem)) + " (" + Trim(CStr(lista.iNroRemPor)) + ")"
            Next lista
        Next rAux

        DgvJ.Rows.Add()
        DgvJ.Item("Concepto", DgvJ.RowCount - 1).Value = "Centros al área"

        For rAux = 0 To LstJugadoresSel.Items.Count - 1
            Dim idJugador As Integer
            idJugador = LstJugadoresSel.Items(rAux).indice

            For Each lista In (From reslist In lista_jugadores_F9_Gra Where reslist.idJugador = idJugador Select reslist)
                DgvJ.Item("JUG" & Trim(rAux + 1), DgvJ.RowCount - 1).Value = lista.iNroCentA
            Next lista
        Next rAux

        DgvJ.Rows.Add()
        DgvJ.Item("Concepto", DgvJ.RowCount - 1).Value = "Fueras de juego"
        For rAux = 0 To LstJugadoresSel.Items.Count - 1
            Dim idJugador As Integer
            idJugador = LstJugadoresSel.Items(rAux).indice

            For Each lista In (From reslist In lista_jugadores_F9_Gra Where reslist.idJugador = idJugador Select reslist)
                DgvJ.Item("JUG" & Trim(rAux + 1), DgvJ.RowCount - 1).Value = lista.iNroFJ
            Next lista
        Next rAux

        DgvJ.Rows.Add()
        DgvJ.Item("Concepto", DgvJ.RowCount - 1).Value = "Recuperaciones"
        For rAux = 0 To LstJugadoresSel.Items.Count - 1
            Dim idJugador As Integer
            idJugador = LstJugadoresSel.Items(rAux).indice

            For Each lista In (From reslist In lista_jugadores_F9_Gra Where reslist.idJugador = idJugador Select reslist)
                DgvJ.Item("JUG" & Trim(rAux + 1), DgvJ.RowCount - 1).Value = lista.iNroBR
            Next lista
        Next rAux


        DgvJ.Rows.Add()
        DgvJ.Item("Concepto", DgvJ.RowCount - 1).Value = "Pérdidas"
        For rAux = 0 To LstJugadoresSel.Items.Count - 1
            Dim idJugador As Integer
            idJugador = LstJugadoresSel.Items(rAux).indice

            For Each lista In (From reslist In lista_jugadores_F9_Gra Where reslist.idJugador = idJugador Select reslist)
                DgvJ.Item("JUG" & Trim(rAux + 1), DgvJ.RowCount - 1).Value = lista.iNroBP
            Next lista
        Next rAux

        DgvJ.Rows.Add()
        DgvJ.Item("Concepto", DgvJ.RowCount - 1).Value = "Faltas cometidas"
        For rAux = 0 To LstJugadoresSel.Items.Count - 1
            Dim idJugador As Integer
            idJugador = LstJugadoresSel.Items(rAux).indice

            For Each lista In (From reslist In lista_jugadores_F9_Gra Where reslist.idJugador = idJugador Select reslist)
                DgvJ.Item("JUG" & Trim(rAux + 1), DgvJ.RowCount - 1).Value = lista.iNroFalC
            Next lista
        Next rAux

        DgvJ.Rows.Add()
        DgvJ.Item("Concepto", DgvJ.RowCount - 1).Value = "Faltas recibidas"
        For rAux = 0 To LstJugadoresSel.Items.Count - 1
            Dim idJugador As Integer
            idJugador = LstJugadoresSel.Items(rAux).indice

            For Each lista In (From reslist In lista_jugadores_F9_Gra Where reslist.idJugador = idJugador Select reslist)
                DgvJ.Item("JUG" & Trim(rAux + 1), DgvJ.RowCount - 1).Value = lista.iNroFalR
            Next lista
        Next rAux

        DgvJ.Rows.Add()
        DgvJ.Item("Concepto", DgvJ.RowCount - 1).Value = "Pases (bien)"

        For rAux = 0 To LstJugadoresSel.Items.Count - 1
            Dim idJugador As Integer
            idJugador = LstJugadoresSel.Items(rAux).indice

            For Each lista In (From reslist In lista_jugadores_F9_Gra Where reslist.idJugador = idJugador Select reslist)
                DgvJ.Item("JUG" & Trim(rAux + 1), DgvJ.RowCount - 1).Value = Trim(CStr(lista.iNroPases)) + " (" + Trim(CStr(lista.iNroPasesOK)) + ")"
            Next lista
        Next rAux

        DgvJ.Rows.Add()
        DgvJ.Item("Concepto", DgvJ.RowCount - 1).Value = "Regates (bien)"

        For rAux = 0 To LstJugadoresSel.Items.Count - 1
            Dim idJugador As Integer
            idJugador = LstJugadoresSel.Items(rAux).indice

            For Each lista In (From reslist In lista_jugadores_F9_Gra Where reslist.idJugador = idJugador Select reslist)
                DgvJ.Item("JUG" & Trim(rAux + 1), DgvJ.RowCount - 1).Value = Trim(CStr(lista.iNroRg)) + " (" + Trim(CStr(lista.iNroRGOK)) + ")"
            Next lista
        Next rAux

    End Sub

    ''' <summary>
    ''' Builds the player chart and then the team chart from the two grids. The guard stops on an
    ''' empty team grid or on a player grid whose column count is no longer the selection count plus
    ''' one; for example, 3 selected players need 4 columns.
    ''' </summary>
    Private Sub btn_Generar_Grafico_Click(sender As Object, e As EventArgs) Handles btn_Generar_Grafico.Click

        If DgvEq.Rows.Count = 0 OrElse DgvJug.ColumnCount <> LstJugadoresSel.Items.Count + 1 Then
            MsgBox("Hay que seleccionar jugador y cargar sus datos antes de generar el gráfico.", MsgBoxStyle.Critical, "")
            Exit Sub
        End If


        Dim sFicheroPlantilla As String
        Dim sFicheroFinal As String

        ' Template and output names carry no folder. WelrodorLio_Preparar_Ficheros receives them
        ' together with the folder name 'Futbol', and the closing message shows the Futbol folder
        ' under DIR_ELRANEX_GRAFICOS_2015.
        sFicheroPlantilla = "WelrodorLio_Plantilla_Futbol_Partido_Jugadores"
        ' Output name example: a match "A - B" with 3 players gives
        ' "WelrodorLio_Plantilla_Futbol_Partido_A-_B_Jugadores_3".
        sFicheroFinal = "WelrodorLio_Plantilla_Futbol_Partido_" + Replace(cbPartidos.SelectedItem.nombre, " - ", "-_") + "_Jugadores_" + Trim(CStr(LstJugadoresSel.Items.Count))
        ' Each chart job opens, fills, saves and closes its own document and clears appRef and
        ' documentRef when it finishes.
        WelrodorLio_Grupos_Preparar_Grafico_Partido_Futbol_Jugadores(sFicheroPlantilla, sFicheroFinal, ChkActPlantilla.Checked)

        sFicheroPlantilla = "WelrodorLio_Plantilla_Futbol_Partido_Equipos"
        ' The team file name uses the same match text with ' - ' replaced by '-_', and ends in
        ' _Equipos instead of the player count.
        sFicheroFinal = "WelrodorLio_Plantilla_Futbol_Partido_" + Replace(cbPartidos.SelectedItem.nombre, " - ", "-_") + "_Equipos"
        WelrodorLio_Grupos_Preparar_Grafico_Partido_Futbol_Equipos(sFicheroPlantilla, sFicheroFinal, ChkActPlantilla.Checked)

        MsgBox("GRÁFICOS GENERADOS" & vbCr & vbCr & "C:" & DIR_ELRANEX_GRAFICOS_2015 & "Futbol", MsgBoxStyle.Information, "")
    End Sub

    ''' <summary>
    ''' Runs one chart job: start Illustrator, prepare the template and output files, fill the
    ''' document, save it and close it. The document is saved twice, once to sFicheroDes and once to
    ''' sFicheroFin plus '.ai'. appRef and documentRef are shared variables that the fill step sets;
    ''' they are cleared here so the next job starts from its own CreateObject.
    ''' </summary>
    Sub WelrodorLio_Grupos_Preparar_Grafico_Partido_Futbol_Jugadores(ByVal sFicPlantilla As String, sFicFinal As String, ByVal bActPlantilla As Boolean)

        Arrancar_Illustrator()
        WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla)
        Me.Cursor = Cursors.WaitCursor

        Rellenar_Grafico_Partido_Futbol_Jugadores()

        WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")
        appRef.ActiveDocument.Close()
        documentRef = Nothing
        appRef = Nothing

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same sequence as the player job, but with the team fill step.
    ''' </summary>
    Sub WelrodorLio_Grupos_Preparar_Grafico_Partido_Futbol_Equipos(ByVal sFicPlantilla As String, sFicFinal As String, ByVal bActPlantilla As Boolean)

        Arrancar_Illustrator()
        WelrodorLio_Preparar_Ficheros(sFicPlantilla, sFicFinal, "Futbol", bActPlantilla)
        Me.Cursor = Cursors.WaitCursor

        Rellenar_Grafico_Partido_Futbol_Equipos()

        WelrodorLio_Grabar_Grafico("AI", sFicheroDes)
        WelrodorLio_Grabar_Grafico("AI", sFicheroFin & ".ai")
        appRef.ActiveDocument.Close()
        documentRef = Nothing
        appRef = Nothing

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the prepared document and writes the 13 player-grid rows into text items whose names
    ''' end in the player's position; for example, GOLES_2 gets row 3 of column JUG2. It then
    ''' removes the sublayers of unused player slots, resizes the footer line and moves the logo to
    ''' fit the columns that remain.
    ''' </summary>
    Sub Rellenar_Grafico_Partido_Futbol_Jugadores()
        Dim rAux As Short
        Dim iAux As Short

        ' Opens sFicheroDes itself, so this must run only after WelrodorLio_Preparar_Ficheros has
        ' prepared the files.
        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)


        'NOMBRE JUGADOR
        For rAux = 1 To LstJugadoresSel.Items.Count
            WelrodorLio_Rellenar_Grafico_Textos(CStr(DgvJug.Item("JUG" & Trim(CStr(rAux)), 0).Value), "NOMBRE_" & Trim(CStr(rAux)))
        Next rAux

        'ANNOS
        For rAux = 1 To LstJugadoresSel.Items.Count
            ' The age text is joined with ' años' before conversion, so '27' becomes '27 años'.
            WelrodorLio_Rellenar_Grafico_Textos(CStr(DgvJug.Item("JUG" & Trim(CStr(rAux)), 1).Value + " años"), "ANNOS_" & Trim(CStr(rAux)))
        Next rAux

        'MINUTOS
        For rAux = 1 To LstJugadoresSel.Items.Count
            WelrodorLio_Rellenar_Grafico_Textos(DgvJug.Item("JUG" & Trim(CStr(rAux)), 2).Value, "MINUTOS_" & Trim(CStr(rAux)))
        Next rAux

        'GOLES
        For rAux = 1 To LstJugadoresSel.Items.Count
            WelrodorLio_Rellenar_Grafico_Textos(DgvJug.Item("JUG" & Trim(CStr(rAux)), 3).Value, "GOLES_" & Trim(CStr(rAux)))
        Next rAux

        'REMATES
        For rAux = 1 To LstJugadoresSel.Items.Count
            WelrodorLio_Rellenar_Grafico_Textos(DgvJug.Item("JUG" & Trim(CStr(rAux)), 4).Value, "REMATES_" & Trim(CStr(rAux)))
        Next rAux

        ' CENTROS
        For rAux = 1 To LstJugadoresSel.Items.Count
            WelrodorLio_Rellenar_Grafico_Textos(DgvJug.Item("JUG" & Trim(CStr(rAux)), 5).Value, "CENTROS_" & Trim(CStr(rAux)))
        Next rAux

        'FUERA_J
        For rAux = 1 To LstJugadoresSel.Items.Count
            WelrodorLio_Rellenar_Grafico_Textos(DgvJug.Item("JUG" & Trim(CStr(rAux)), 6).Value, "FUERAS_J_" & Trim(CStr(rAux)))
        Next rAux

        'RECUPERACIONES
        For rAux = 1 To LstJugadoresSel.Items.Count
            WelrodorLio_Rellenar_Grafico_Textos(DgvJug.Item("JUG" & Trim(CStr(rAux)), 7).Value, "RECUPERACIONES_" & Trim(CStr(rAux)))
        Next rAux

        'PERDIDAS
        For rAux = 1 To LstJugadoresSel.Items.Count
            WelrodorLio_Rellenar_Grafico_Textos(DgvJug.Item("JUG" & Trim(CStr(rAux)), 8).Value, "PERDIDAS_" & Trim(CStr(rAux)))
        Next rAux

        'FALTAS_C
        For rAux = 1 To LstJugadoresSel.Items.Count
            WelrodorLio_Rellenar_Grafico_Textos(DgvJug.Item("JUG" & Trim(CStr(rAux)), 9).Value, "FALTAS_C_" & Trim(CStr(rAux)))
        Next rAux

        'FALTAS_R
        For rAux = 1 To LstJugadoresSel.Items.Count
            WelrodorLio_Rellenar_Grafico_Textos(DgvJug.Item("JUG" & Trim(CStr(rAux)), 10).Value, "FALTAS_R_" & Trim(CStr(rAux)))
        Next rAux

        'PASES
        For rAux = 1 To LstJugadoresSel.Items.Count
            WelrodorLio_Rellenar_Grafico_Textos(DgvJug.Item("JUG" & Trim(CStr(rAux)), 11).Value, "PASES_" & Trim(CStr(rAux)))
        Next rAux

        'REGATES
        For rAux = 1 To LstJugadoresSel.Items.Count
            WelrodorLio_Rellenar_Grafico_Textos(DgvJug.Item("JUG" & Trim(CStr(rAux)), 12).Value, "REGATES_" & Trim(CStr(rAux)))
        Next rAux

        Dim vpos As Double

        ' Deletes sublayers JUGADOR_(n+1) to JUGADOR_4 inside GRAFICO_JUGADORES, where n is the
        ' selection count. With 2 players, JUGADOR_3 and JUGADOR_4 go; with 4, the range 5 To 4 is
        ' empty and nothing is removed.
        For iAux = 1 To appRef.ActiveDocument.Layers.Count
            If appRef.ActiveDocument.Layers.Item(iAux).Name = "GRAFICO_JUGADORES" Then
                For rAux = LstJugadoresSel.Items.Count + 1 To 4
                    Dim p As String
                    p = "JUGADOR_" & Trim(CStr(rAux))
                    For y = 1 To appRef.ActiveDocument.Layers.Item(iAux).Layers.Count
                        If appRef.ActiveDocument.Layers.Item(iAux).Layers.Item(y).Name = p Then
                            ' A failed delete is ignored, and the search stops at the first
                            ' sublayer with the wanted name.
                            Try
                                appRef.ActiveDocument.Layers.Item(iAux).Layers.Item(y).Delete()
                            Catch ex As Exception

                            End Try
                            Exit For
                        End If
                    Next
                Next
            End If
        Next

        ' Records the left edge of LINEA_FINAL in the PIE sublayer before any resizing; if several
        ' items share that name, the last one wins. The logo positions below are offsets from this
        ' value.
        For rAux = 1 To appRef.ActiveDocument.Layers.Item("GRAFICO_JUGADORES").Layers.Item("PIE").PageItems.Count
            If appRef.ActiveDocument.Layers.Item("GRAFICO_JUGADORES").Layers.Item("PIE").PageItems.Item(rAux).Name = "LINEA_FINAL" Then
                vpos = appRef.ActiveDocument.Layers.Item("GRAFICO_JUGADORES").Layers.Item("PIE").PageItems.Item(rAux).Left
            End If
        Next





        ' Shortens the footer line and moves the logo for 1 to 3 players; with 4 players the
        ' template layout is left as it is. In every case the line width minus the logo offset is
        ' 47.56 (121.312 - 73.752, 171.712 - 124.152, 226.312 - 178.752), so the logo's left edge
        ' sits 47.56 points before the right end of the resized line. With vpos 20 and 2 players,
        ' the line spans 20 to 191.712 and the logo starts at 144.152.
        Select Case LstJugadoresSel.Items.Count

            Case 1
                For rAux = 1 To appRef.ActiveDocument.Layers.Item("GRAFICO_JUGADORES").Layers.Item("PIE").PageItems.Count
                    If appRef.ActiveDocument.Layers.Item("GRAFICO_JUGADORES").Layers.Item("PIE").PageItems.Item(rAux).Name = "LINEA_FINAL" Then
                        appRef.ActiveDocument.Layers.Item("GRAFICO_JUGADORES").Layers.Item("PIE").PageItems.Item(rAux).Width = 121.312
                    End If

                    If appRef.ActiveDocument.Layers.Item("GRAFICO_JUGADORES").Layers.Item("PIE").PageItems.Item(rAux).Name = "LOGO" Then
                        appRef.ActiveDocument.Layers.Item("GRAFICO_JUGADORES").Layers.Item("PIE").PageItems.Item(rAux).Left = vpos + 73.752
                    End If
                Next


            Case 2

                For rAux = 1 To appRef.ActiveDocument.Layers.Item("GRAFICO_JUGADORES").Layers.Item("PIE").PageItems.Count
                    If appRef.ActiveDocument.Layers.Item("GRAFICO_JUGADORES").Layers.Item("PIE").PageItems.Item(rAux).Name = "LINEA_FINAL" Then
                        appRef.ActiveDocument.Layers.Item("GRAFICO_JUGADORES").Layers.Item("PIE").PageItems.Item(rAux).Width = 171.712
                    End If

                    If appRef.ActiveDocument.Layers.Item("GRAFICO_JUGADORES").Layers.Item("PIE").PageItems.Item(rAux).Name = "LOGO" Then
                        appRef.ActiveDocument.Layers.Item("GRAFICO_JUGADORES").Layers.Item("PIE").PageItems.Item(rAux).Left = vpos + 124.152
                    End If
                Next

            Case 3
                For rAux = 1 To appRef.ActiveDocument.Layers.Item("GRAFICO_JUGADORES").Layers.Item("PIE").PageItems.Count
                    If appRef.ActiveDocument.Layers.Item("GRAFICO_JUGADORES").Layers.Item("PIE").PageItems.Item(rAux).Name = "LINEA_FINAL" Then
                        appRef.ActiveDocument.Layers.Item("GRAFICO_JUGADORES").Layers.Item("PIE").PageItems.Item(rAux).Width = 226.312
                        ' This case re-reads the line's left edge inside the loop, so the logo
                        ' offset is added to whichever vpos is current when LOGO is reached.
                        vpos = appRef.ActiveDocument.Layers.Item("GRAFICO_JUGADORES").Layers.Item("PIE").PageItems.Item(rAux).Left
                    End If

                    If appRef.ActiveDocument.Layers.Item("GRAFICO_JUGADORES").Layers.Item("PIE").PageItems.Item(rAux).Name = "LOGO" Then
                        appRef.ActiveDocument.Layers.Item("GRAFICO_JUGADORES").Layers.Item("PIE").PageItems.Item(rAux).Left = vpos + 178.752
                    End If
                Next


            Case 4

        End Select
    End Sub


    ''' <summary>
    ''' Opens the prepared team template and copies grid cells into text items: column EQUL goes
    ''' into the local items and EQUV into the _V items, following the row indices set in
    ''' SacarEstadisticasEquipos (row 0 names, row 1 goals into RESL and RESV, and so on). It then
    ''' sizes the two possession bars and places the visitor bar after the local one.
    ''' </summary>
    Sub Rellenar_Grafico_Partido_Futbol_Equipos()
        Dim rAux As Short
        Dim inicio As Double
        Dim ancho As Double

        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroDes)


        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUL", 0).Value, "EQUL")
        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUV", 0).Value, "EQUV")

        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUL", 1).Value, "RESL")
        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUV", 1).Value, "RESV")

        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUL", 2).Value, "POS_L")
        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUV", 2).Value, "POS_V")


        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUL", 3).Value, "REMATES_L")
        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUV", 3).Value, "REMATES_V")

        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUL", 4).Value, "REMATES_F_L")
        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUV", 4).Value, "REMATES_F_V")

        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUL", 5).Value, "PARADAS_L")
        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUV", 5).Value, "PARADAS_V")

        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUL", 6).Value, "CENTROS_A_L")
        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUV", 6).Value, "CENTROS_A_V")


        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUL", 7).Value, "FUERA_J_L")
        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUV", 7).Value, "FUERA_J_V")


        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUL", 8).Value, "RECUPERACIONES_L")
        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUV", 8).Value, "RECUPERACIONES_V")

        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUL", 9).Value, "PERDIDAS_L")
        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUV", 9).Value, "PERDIDAS_V")


        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUL", 10).Value, "FALTAS_L")
        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUV", 10).Value, "FALTAS_V")

        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUL", 11).Value, "PASES_L")
        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUV", 11).Value, "PASES_V")


        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUL", 12).Value, "REGATES_L")
        WelrodorLio_Rellenar_Grafico_Textos(DgvEq.Item("EQUV", 12).Value, "REGATES_V")


        ' Bar length scales a full width of 61 by the rounded possession: 53 gives 61 * 53 / 100 =
        ' 32.33 and 47 gives 28.67, so the two bars together are 61 wide. The local bar's left
        ' edge and new width are kept for placing the visitor bar.
        For rAux = 1 To appRef.ActiveDocument.Layers.Item("FUTBOL_EQUIPOS").Layers.Item("POSESION").PageItems.Count
            If appRef.ActiveDocument.Layers.Item("FUTBOL_EQUIPOS").Layers.Item("POSESION").PageItems.Item(rAux).Name = "BARRA_POS_L" Then
                appRef.ActiveDocument.Layers.Item("FUTBOL_EQUIPOS").Layers.Item("POSESION").PageItems.Item(rAux).Width = 61 * lista_Equipos_F9_Gra(0).Posesion / 100
                inicio = appRef.ActiveDocument.Layers.Item("FUTBOL_EQUIPOS").Layers.Item("POSESION").PageItems.Item(rAux).Left
                ancho = appRef.ActiveDocument.Layers.Item("FUTBOL_EQUIPOS").Layers.Item("POSESION").PageItems.Item(rAux).width

            End If


            If appRef.ActiveDocument.Layers.Item("FUTBOL_EQUIPOS").Layers.Item("POSESION").PageItems.Item(rAux).Name = "BARRA_POS_V" Then
                appRef.ActiveDocument.Layers.Item("FUTBOL_EQUIPOS").Layers.Item("POSESION").PageItems.Item(rAux).Width = 61 * lista_Equipos_F9_Gra(1).Posesion / 100
            End If

        Next

        ' A second pass is needed because BARRA_POS_V may come before BARRA_POS_L in the item
        ' list, and its position depends on the local bar's final width. The visitor bar starts
        ' 0.7 after the local bar ends, so a left edge of 100 and a width of 32.33 put it at
        ' 133.03.
        For rAux = 1 To appRef.ActiveDocument.Layers.Item("FUTBOL_EQUIPOS").Layers.Item("POSESION").PageItems.Count
            If appRef.ActiveDocument.Layers.Item("FUTBOL_EQUIPOS").Layers.Item("POSESION").PageItems.Item(rAux).Name = "BARRA_POS_V" Then
                appRef.ActiveDocument.Layers.Item("FUTBOL_EQUIPOS").Layers.Item("POSESION").PageItems.Item(rAux).Left = inicio + ancho + 0.7
            End If
        Next


    End Sub


    ''' <summary>
    ''' Rounds the local possession, held as text with a comma decimal, to a whole number and sets
    ''' the visitor to 100 minus that. '52,6' splits into '52' and '6'; a one-digit fraction is
    ''' scaled to 60, which is at least 50, so local becomes 53 and visitor 47. '52,45' gives 45, so
    ''' the result is 52 and 48. A value with no comma, including one already rounded by an earlier
    ''' call, leaves both entries unchanged.
    ''' </summary>
    Sub QuitarDecimalesPosesion()
        Dim laux() As String
        ' Posesion2 is read, but the visitor figure below is derived from the local one, so the
        ' two values sum to 100.
        Dim Posesion1 As String = Trim(lista_Equipos_F9_Gra(0).Posesion)
        Dim Posesion2 As String = Trim(lista_Equipos_F9_Gra(1).Posesion)

        laux = Split(Posesion1, ",")

        ' UBound is used as a Boolean: 0 (no comma) is False, and any positive upper bound is
        ' True.
        If UBound(laux) Then
            Dim aux1 As Short
            aux1 = laux(1)

            If Len(laux(1)) = 1 Then
                aux1 = aux1 * 10
            End If

            If aux1 >= 50 Then
                ' laux(0) + 1 adds numerically because one operand is a number, so '52' + 1 gives
                ' 53.
                lista_Equipos_F9_Gra(0).Posesion = Trim(CStr(CInt(laux(0) + 1)))
                lista_Equipos_F9_Gra(1).Posesion = Trim(CStr(100 - CInt(laux(0) + 1)))
            Else
                lista_Equipos_F9_Gra(0).Posesion = Trim(CStr(CInt(laux(0))))
                lista_Equipos_F9_Gra(1).Posesion = Trim(CStr(100 - CInt(laux(0))))
            End If
        End If
    End Sub
End Class

' Loads per-player match statistics into a 24-column grid, lets the operator add, correct or drop
' rows, and writes them into the Palmares_Jugadores and Palmares_Jugadores_Partidos tables over
' the shared bdMySQL connection. In the interactive path, the competition, season and match combos
' are chosen in that order and set the selection fields; the chosen match's '#'-separated record
' is split into sDatos, and CargarDatosPartidoF9 then downloads, saves and parses the match XML
' feed to fill the grid before BtnActualizar_Click commits it. In the batch path,
' CargarPartidosSeleccionYaExistentes walks a competition's stored match files. For each file it
' calls SacarDatosGeneralesPartido to build sDatos, CargarDatosPartido to fill the grid and
' Actualizar_Partido to commit and clear it. Every row builder and both commit routines address
' grid cells by fixed column index, so the column order set in PonerCabecerasDG must stay in step
' with all of them.
Imports ADODB

Public Class FrmPartidosSeleccion

    ''' <summary>
    ''' Selection state shared by the handlers. The competition ids come from cbCom's item and the
    ''' season from CbTemp. Button3_Click, CargarDatosPartido and CargarDatosPartidoF9 copy them
    ''' into every grid row, and the batch loader overwrites them for each file.
    ''' </summary>
    Dim idCompUnicoSel As Integer
    Dim idCompeElvitraSel As Integer
    Dim idCompeSel As Integer
    Dim idSeasonElvitraSel As Integer
    ''' <summary>
    ''' Stored in the grid's idTemp column, then written as Year in Palmares_Jugadores and as
    ''' idTemporada in Palmares_Jugadores_Partidos.
    ''' </summary>
    Dim idTempSel As Short
    Dim idParSel As Integer
    ''' <summary>
    ''' Countries of the local and visitor teams of the selected match, set when a match is chosen;
    ''' a hand-picked player must belong to one of them.
    ''' </summary>
    Dim sPaisL As String
    Dim sPaisV As String
    ''' <summary>
    ''' Current match record split on '#'. As built by SacarDatosGeneralesPartido: 0 calendar match
    ''' id, 1 and 2 local and visitor team codes, 3 and 4 their goals, 5 and 6 their
    ''' NumGolesLanzaPenaltys values, 7 phase code, 8 Jornada plus JornadaFase, 9 the feed match id,
    ''' 10 the date as yyyymmdd. CargarDatosPartidoF9 also reads indices 11 and 12, which only the
    ''' match combo's record can supply.
    ''' </summary>
    Dim sDatos() As String
    ''' <summary>
    ''' Team and country of the hand-picked player; LimpiarCampos resets sPaisSel to empty and
    ''' idEquipoSel to -1.
    ''' </summary>
    Dim idEquipoSel As Integer
    Dim idEquipoElvitraSel As Integer
    ''' <summary>
    ''' Match id taken from sDatos(0) in the interactive path; Button3_Click uses it for the
    ''' existence check and the idPartido column.
    ''' </summary>
    Dim idPartidoSel As Integer
    Dim sPaisSel As String
    Dim OLdRowSel As Short
    Dim RowSel As Short
    Dim urlF9 As String
    ''' <summary>
    ''' Feed document and node lists, used only by CargarDatosPartidoF9: the document, its TeamData
    ''' nodes, the MatchPlayer nodes of the team being read, and the Stat nodes of the player being
    ''' read.
    ''' </summary>
    Dim XmlFileEv As Xml.XmlDocument
    Dim XmlEvents As Xml.XmlNodeList
    Dim XmlJug As Xml.XmlNodeList
    Dim XmlData As Xml.XmlNodeList
    Private Sub FrmPartidosSeleccion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Places the form at the top-left of the screen. The match panels and the commit and
        ' cancel buttons stay hidden until a match is chosen, so at start only the competition
        ' combo is filled.
        Me.Top = 0
        Me.Left = 0
        Me.Frame2.Visible = False
        Me.Frame4.Visible = False
        Me.BtnActualizar.Visible = False
        Me.BtnCancelar.Visible = False
        Call CargarCompeticiones_idUnico(Me.cbCom, 1, False, 2)
    End Sub

    ''' <summary>
    ''' Sets the layout that every row builder and both commit routines read by index. Columns 0-2
    ''' hold player id, name and team; 3-9 the player's stats; 10-15 team, competition, season, two
    ''' further ids and match; 16 opponent; 17 side (1 local, 2 visitor); 18 date; 19 match type;
    ''' 20-23 team goals for and against plus NGPF and NGPC. Inserting or moving a column means
    ''' changing all those index uses.
    ''' </summary>
    Public Sub PonerCabecerasDG()
        Me.DG1.ColumnCount = 24
        Me.DG1.AllowUserToAddRows = False
        Me.DG1.AllowUserToDeleteRows = True
        Me.DG1.AllowUserToOrderColumns = False
        ' Cells can't be typed into; values are entered through the edit controls, and
        ' DG1_CellMouseClick moves a row back into them for correction.
        Me.DG1.ReadOnly = True
        Me.DG1.Columns(0).HeaderText = "idJugador"
        Me.DG1.Columns(1).HeaderText = "Jugador"
        Me.DG1.Columns(2).HeaderText = "Equipo"
        Me.DG1.Columns(3).HeaderText = "NGF"
        Me.DG1.Columns(4).HeaderText = "NGC"
        Me.DG1.Columns(5).HeaderText = "NTA"
        Me.DG1.Columns(6).HeaderText = "NTR"
        Me.DG1.Columns(7).HeaderText = "NMJ"
        Me.DG1.Columns(8).HeaderText = "NMT"
        Me.DG1.Columns(9).HeaderText = "NAG"
        Me.DG1.Columns(10).HeaderText = "idEquipo"
        Me.DG1.Columns(11).HeaderText = "idCompeUnico"
        Me.DG1.Columns(12).HeaderText = "idTemp"
        Me.DG1.Columns(13).HeaderText = "idCompeElvitra"
        Me.DG1.Columns(14).HeaderText = "idEquipoElvitra"
        Me.DG1.Columns(15).HeaderText = "idPartido"
        Me.DG1.Columns(16).HeaderText = "idEqContrario"
        Me.DG1.Columns(17).HeaderText = "idLV"
        Me.DG1.Columns(18).HeaderText = "Fecha"
        Me.DG1.Columns(19).HeaderText = "Tipo partido"
        Me.DG1.Columns(20).HeaderText = "NGF"
        Me.DG1.Columns(21).HeaderText = "NGC"
        Me.DG1.Columns(22).HeaderText = "NGPF"
        Me.DG1.Columns(23).HeaderText = "NGPC"


        ' Only the first nine columns get explicit widths; the rest keep the grid's defaults.
        Me.DG1.Columns(0).Width = 100
        Me.DG1.Columns(1).Width = 200
        Me.DG1.Columns(2).Width = 150
        Me.DG1.Columns(3).Width = 50
        Me.DG1.Columns(4).Width = 50
        Me.DG1.Columns(5).Width = 50
        Me.DG1.Columns(6).Width = 50
        Me.DG1.Columns(7).Width = 50
        Me.DG1.Columns(8).Width = 50
    End Sub
    ''' <summary>
    ''' Choosing a competition invalidates everything that depends on it. The season and match
    ''' combos, the panels, the buttons and the grid are reset before the season combo is refilled.
    ''' </summary>
    Private Sub cbCom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCom.SelectedIndexChanged
        Dim i As Short
        ' A -1 index arrives when the combo is cleared or reset; this guard, like those in the
        ' other combo handlers, turns those events into no-ops.
        If Me.cbCom.SelectedIndex < 0 Then Exit Sub
        Me.CbTemp.Items.Clear()
        Me.cbPar.Items.Clear()
        Me.Frame2.Visible = False
        Me.Frame4.Visible = False
        Me.BtnActualizar.Visible = False
        Me.BtnCancelar.Visible = False
        Me.DG1.Rows.Clear()
        Call CargarAnnos_Combo(Me.CbTemp, 1990, 1, "DESC")
        ' SelectedItem is read late-bound, so the combo's items must expose indice and indicealfa.
        ' indice is the unique competition id used in queries and rows; indicealfa becomes
        ' idCompeElvitraSel, used in the feed file name and the idCompeElvitra column.
        idCompUnicoSel = Me.cbCom.SelectedItem.indice
        idCompeElvitraSel = Me.cbCom.SelectedItem.indicealfa
    End Sub
    Private Sub CbTemp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbTemp.SelectedIndexChanged
        If Me.CbTemp.SelectedIndex < 0 Then Exit Sub
        Me.cbPar.Items.Clear()
        Me.Frame2.Visible = False
        Me.Frame4.Visible = False
        Me.DG1.Rows.Clear()
        ' Choosing a season resolves the competition id for that season and loads its matches into
        ' cbPar.
        idTempSel = Me.CbTemp.SelectedItem.indice
        ' idSeasonElvitraSel is handed to GetIdCompeUsandoUnico here and is assigned nowhere else
        ' in this class, yet CargarDatosPartidoF9 builds the saved feed file name from it.
        idCompeSel = GetIdCompeUsandoUnico(bdMySQL, idCompUnicoSel, idTempSel, idCompeElvitraSel, idSeasonElvitraSel)
        ' Each match item's indicealfa carries the '#'-separated record that
        ' cbPar_SelectedIndexChanged splits into sDatos.
        Call CargarPartidosMySql(Me.cbPar, idCompUnicoSel, idTempSel)
    End Sub
    ''' <summary>
    ''' Opening a match makes the panels visible, gives the grid its columns, turns the item's
    ''' record into sDatos and loads the feed into the grid. BtnActualizar is shown disabled and is
    ''' enabled only when the feed load succeeds or Button3_Click adds a row by hand.
    ''' </summary>
    Private Sub cbPar_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbPar.SelectedIndexChanged
        Dim bBaseDatosExiste As Boolean
        Dim strError As String
        Dim fBase As ADODB.Field
        If Me.cbPar.SelectedIndex < 0 Then Exit Sub
        Me.Frame2.Visible = True
        Me.Frame4.Visible = True
        Call PonerCabecerasDG()
        strError = Me.cbPar.SelectedItem.indicealfa
        ' Example: a record "100#7#9#2#1#0#0#..." gives match id 100, local team 7 and visitor
        ' team 9. The CInt calls below throw if these parts are missing or not numeric.
        sDatos = Split(CStr(Me.cbPar.SelectedItem.indicealfa), "#")
        Me.BtnActualizar.Visible = True
        Me.BtnActualizar.Enabled = False
        Me.BtnCancelar.Visible = True
        ' Countries of both teams; BtnBuscarJ_Click and Lst1_SelectedIndexChanged reject players
        ' from any other country.
        sPaisL = GetPaisEquipo(CInt(sDatos(1)))
        sPaisV = GetPaisEquipo(CInt(sDatos(2)))
        idPartidoSel = CInt(sDatos(0))
        ' False means the download, save or parse threw. A document without TeamData nodes shows
        ' its own message and still returns True, which enables BtnActualizar.
        If CargarDatosPartidoF9() = False Then
            MsgBox("El partido NO existe en las bases de OPTAES. Si se ha hecho en directo o se ha hecho ficha en Elvitra, " & _
                   " prueba a cargar los datos del partido por el procedimiento normal y lo vuelves a intentar", MsgBoxStyle.Information, "Atención")
        Else
            Me.BtnActualizar.Enabled = True
        End If

        Me.Lst1.Visible = True
        ' Lists the players of both countries, passed as a quoted list shaped "'A', 'B'", so a
        ' player can be picked from Lst1 instead of typing an id.
        Call ListarPorPaisFechaActPalmaresSeleccion(Me.Lst1, "'" & sPaisL & "', '" & sPaisV & "'", "")
    End Sub

    ''' <summary>
    ''' Looks up a typed player id. If the player belongs to one of the match's two countries, the
    ''' description is shown and the seven stat combos are filled for entry.
    ''' </summary>
    Private Sub BtnBuscarJ_Click(sender As Object, e As EventArgs) Handles BtnBuscarJ.Click
        Dim i As Short
        Dim bEncontrado As Boolean
        Dim sDatosJugador As String
        If Not IsNumeric(Me.TxtId.Text) Then
            MsgBox("EL ID DEL JUGADOR DEBE DE SER NÚMERICO.", MsgBoxStyle.Critical, "ATENCIÓN")
            Exit Sub
        End If
        ' sPaisSel is cleared first, so the country test below sees only what this lookup leaves
        ' in it.
        sPaisSel = ""
        sDatosJugador = BuscarDatosJugador(CInt(Me.TxtId.Text), sPaisSel, idEquipoSel, idEquipoElvitraSel, i)
        ' An empty description means the id is unknown.
        If sDatosJugador = "" Then
            MsgBox("No existe el ID tecleado", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        Else
            ' A player is refused only when the country matches neither team.
            If sPaisSel <> sPaisL And sPaisSel <> sPaisV Then
                MsgBox("El jugador seleccionado no pertenece a ninguna de las selecciones que participan en el partido. Jugador: " & sDatosJugador & ". Pais: " & sPaisSel, MsgBoxStyle.Critical, "Atención")
                Exit Sub
            Else
                Me.TxtJug.Text = sDatosJugador
            End If
        End If
        ' Each stat combo is loaded through CargarNumeros; Button3_Click later requires a
        ' selection in all seven.
        Call CargarNumeros(Me.CbNGM, False)
        Call CargarNumeros(Me.CbNGE, False)
        Call CargarNumeros(Me.CbNTA, False)
        Call CargarNumeros(Me.CbNTR, False)
        Call CargarNumeros(Me.CbNMJ, False)
        Call CargarNumeros(Me.CbNMT, False)
        Call CargarNumeros(Me.CbNAG, False)
        ' i starts at 0 and is passed to BuscarDatosJugador; a value of 1 afterwards sets Label9
        ' to "PAR", and nothing in this class sets the label back.
        If i = 1 Then Me.Label9.Text = "PAR"
    End Sub

    ''' <summary>
    ''' Adds one hand-entered row to the grid after three gates. The id must be numeric, the player
    ''' must not already be recorded for this competition, season and match, and all seven stat
    ''' combos must have a selection. Cells are appended in the PonerCabecerasDG column order so the
    ''' commit routines can read them by index.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If Not IsNumeric(Me.TxtId.Text) Then
            MsgBox("EL ID DE UN JUGADOR HA DE SER NUMERICO.", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        If CheckIfExistePartidoJugador(idCompUnicoSel, idTempSel, idPartidoSel, CInt(Me.TxtId.Text)) Then
            MsgBox("LOS DATOS DE ESTE PARTIDO YA HAN SIDO ACTUALIZADOS PARA ESTE JUGADOR. NO se actualizaran de nuevo.", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        If Me.CbNGM.SelectedIndex < 0 Then
            MsgBox("HAY QUE ELEGIR UN VALOR VALIDO PARA EN Nº DE GOLES MARCADOS (-1 = DESCONOCIDO)", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        If Me.CbNGE.SelectedIndex < 0 Then
            MsgBox("HAY QUE ELEGIR UN VALOR VALIDO PARA EN Nº DE GOLES ENCAJADOS(-1 = DESCONOCIDO)", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        If Me.CbNTA.SelectedIndex < 0 Then
            MsgBox("HAY QUE ELEGIR UN VALOR VALIDO PARA EN Nº DE TARJETAS AMARILLAS (-1 = DESCONOCIDO)", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        If Me.CbNTR.SelectedIndex < 0 Then
            MsgBox("HAY QUE ELEGIR UN VALOR VALIDO PARA EN Nº DE TARJETAS ROJAS (-1 = DESCONOCIDO)", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        If Me.CbNMJ.SelectedIndex < 0 Then
            MsgBox("HAY QUE ELEGIR UN VALOR VALIDO PARA EN Nº DE MINUTOS JUGADOS (-1 = DESCONOCIDO)", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        If Me.CbNMT.SelectedIndex < 0 Then
            MsgBox("HAY QUE ELEGIR UN VALOR VALIDO PARA EN Nº DE MINUTOS TITULAR (-1 = DESCONOCIDO)", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        If Me.CbNAG.SelectedIndex < 0 Then
            MsgBox("HAY QUE ELEGIR UN VALOR VALIDO PARA EN Nº DE ASISTENCIAS DE GOL (-1 = DESCONOCIDO)", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If

        Dim row As New DataGridViewRow
        Dim objCell As DataGridViewCell
        Dim i As Byte
        objCell = New DataGridViewTextBoxCell
        objCell.Value = Trim(Me.TxtId.Text)
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        objCell.Value = Trim(Me.TxtJug.Text)
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        ' For hand-entered rows, column 2 (Equipo) receives the player's country.
        objCell.Value = sPaisSel
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        ' Each stat is the selected item's indice, so whatever value the combo uses for unknown
        ' (the messages above say -1) is stored as is.
        objCell.Value = Trim(Me.CbNGM.SelectedItem.indice)
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        objCell.Value = Trim(Me.CbNGE.SelectedItem.indice)
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        objCell.Value = Trim(Me.CbNTA.SelectedItem.indice)
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        objCell.Value = Trim(Me.CbNTR.SelectedItem.indice)
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        objCell.Value = Trim(Me.CbNMJ.SelectedItem.indice)
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        objCell.Value = Trim(Me.CbNMT.SelectedItem.indice)
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        objCell.Value = Trim(Me.CbNAG.SelectedItem.indice)
        row.Cells.Add(objCell)

        objCell = New DataGridViewTextBoxCell
        ' Columns 10-15 come from the selection fields: the picked player's team, competition,
        ' season, the two other ids and the match.
        objCell.Value = Trim(idEquipoSel)
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        objCell.Value = Trim(idCompUnicoSel)
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        objCell.Value = Trim(idTempSel)
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        objCell.Value = Trim(idCompeElvitraSel)
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        objCell.Value = Trim(idEquipoElvitraSel)
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        objCell.Value = Trim(idPartidoSel)
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        Dim iTmp As Short
        ' Side and opponent come from comparing the player's team with the local code in
        ' sDatos(1). With sDatos "100#7#9#2#1#0#0#...", a player of team 7 gets opponent 9 and
        ' side 1; any other player gets opponent 7 and side 2.
        If idEquipoSel = CInt(sDatos(1)) Then
            objCell.Value = sDatos(2)
            iTmp = 1
        Else
            objCell.Value = sDatos(1)
            iTmp = 2
        End If
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        objCell.Value = Trim(iTmp)
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        ' The date comes from sDatos(10); column 19 is always "2" for rows built here.
        objCell.Value = Trim(sDatos(10))
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        objCell.Value = "2"  'Temporada Normal
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        ' Team score columns are oriented to the player's side. In the example above, side 1 gives
        ' NGF 2 and NGC 1, while side 2 gives NGF 1 and NGC 2. The same swap applies to sDatos(5)
        ' and sDatos(6) in columns 22 and 23.
        If iTmp = 1 Then
            objCell.Value = Trim(sDatos(3))
        Else
            objCell.Value = Trim(sDatos(4))
        End If
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        If iTmp = 1 Then
            objCell.Value = Trim(sDatos(4))
        Else
            objCell.Value = Trim(sDatos(3))
        End If
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        If iTmp = 1 Then
            objCell.Value = Trim(sDatos(5))
        Else
            objCell.Value = Trim(sDatos(6))
        End If
        row.Cells.Add(objCell)
        objCell = New DataGridViewTextBoxCell
        If iTmp = 1 Then
            objCell.Value = Trim(sDatos(6))
        Else
            objCell.Value = Trim(sDatos(5))
        End If
        row.Cells.Add(objCell)
        Me.DG1.Rows.Add(row)
        ' Enabling the commit here lets a match whose feed couldn't be read still be saved from
        ' hand-entered rows; the edit controls are then cleared for the next player.
        Me.BtnActualizar.Enabled = True
        Call LimpiarCampos()

    End Sub

    ''' <summary>
    ''' Resets both the index and the text of every entry control, plus the hand-picked player's
    ''' country and team, so no value from the previous player is reused.
    ''' </summary>
    Public Sub LimpiarCampos()
        Me.CbNGM.SelectedIndex = -1
        Me.CbNGM.Text = ""
        Me.CbNGE.SelectedIndex = -1
        Me.CbNGE.Text = ""
        Me.CbNTA.SelectedIndex = -1
        Me.CbNTA.Text = ""
        Me.CbNTR.SelectedIndex = -1
        Me.CbNTR.Text = ""
        Me.CbNMJ.SelectedIndex = -1
        Me.CbNMJ.Text = ""
        Me.CbNMT.SelectedIndex = -1
        Me.CbNMT.Text = ""
        Me.CbNAG.SelectedIndex = -1
        Me.CbNAG.Text = ""
        Me.TxtJug.Text = ""
        Me.TxtId.Text = ""
        sPaisSel = ""
        idEquipoSel = -1
    End Sub

    ''' <summary>
    ''' Clicking a row offers to remove it. On Yes, the row's values are first copied back into the
    ''' id, name and seven stat controls and into the selection fields, so removal works as taking
    ''' the row out for correction and re-adding it with Button3_Click. On No, the yellow highlight
    ''' is undone by painting the row white.
    ''' </summary>
    Private Sub DG1_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DG1.CellMouseClick
        Dim i, j As Short
        Dim RowSel As Short
        Dim lResDel As MsgBoxResult
        ' Clicks on the header row carry a negative index and are ignored.
        If e.RowIndex < 0 Then Exit Sub
        RowSel = Me.DG1.CurrentRow.Index
        If RowSel < 0 Then Exit Sub
        For j = 0 To Me.DG1.Columns.Count - 1
            Me.DG1(j, RowSel).Style.BackColor = Color.Yellow
        Next
        lResDel = MsgBox("¿Quieres eleminar el registro seleccionado?", MsgBoxStyle.YesNo, "Atención")
        If lResDel = MsgBoxResult.Yes Then
            Me.TxtId.Text = Trim(Me.DG1.Item(0, RowSel).Value)
            Me.TxtJug.Text = Trim(Me.DG1.Item(1, RowSel).Value)
            sPaisSel = Trim(Me.DG1.Item(2, RowSel).Value)
            ' Each combo is matched by comparing item indice with the cell value. The loops don't
            ' stop early, so the last matching item wins, and a combo not yet filled by
            ' CargarNumeros stays unselected.
            For i = 0 To Me.CbNGM.Items.Count - 1
                If Me.CbNGM.Items(i).indice = CInt(Me.DG1.Item(3, RowSel).Value) Then
                    Me.CbNGM.SelectedIndex = i
                End If
            Next
            For i = 0 To Me.CbNGE.Items.Count - 1
                If Me.CbNGE.Items(i).indice = CInt(Me.DG1.Item(4, RowSel).Value) Then
                    Me.CbNGE.SelectedIndex = i
                End If
            Next
            For i = 0 To Me.CbNTA.Items.Count - 1
                If Me.CbNTA.Items(i).indice = CInt(Me.DG1.Item(5, RowSel).Value) Then
                    Me.CbNTA.SelectedIndex = i
                End If
            Next
            For i = 0 To Me.CbNTR.Items.Count - 1
                If Me.CbNTR.Items(i).indice = CInt(Me.DG1.Item(6, RowSel).Value) Then
                    Me.CbNTR.SelectedIndex = i
                End If
            Next
            For i = 0 To Me.CbNMJ.Items.Count - 1
                If Me.CbNMJ.Items(i).indice = CInt(Me.DG1.Item(7, RowSel).Value) Then
                    Me.CbNMJ.SelectedIndex = i
                End If
            Next
            For i = 0 To Me.CbNMT.Items.Count - 1
                If Me.CbNMT.Items(i).indice = CInt(Me.DG1.Item(8, RowSel).Value) Then
                    Me.CbNMT.SelectedIndex = i
                End If
            Next
            For i = 0 To Me.CbNAG.Items.Count - 1
                If Me.CbNAG.Items(i).indice = CInt(Me.DG1.Item(9, RowSel).Value) Then
                    Me.CbNAG.SelectedIndex = i
                End If
            Next
            ' Team, competition and season are restored from columns 10-12, overwriting the
            ' current selection; CInt throws if those cells are empty.
            idEquipoSel = CInt(Trim(Me.DG1.Item(10, RowSel).Value))
            idCompUnicoSel = CInt(Trim(Me.DG1.Item(11, RowSel).Value))
            idTempSel = CInt(Trim(Me.DG1.Item(12, RowSel).Value))

            ' CurrentRow is the clicked row, the same one RowSel was taken from.
            Me.DG1.Rows.Remove(Me.DG1.CurrentRow)
        Else
            For j = 0 To Me.DG1.Columns.Count - 1
                Me.DG1(j, RowSel).Style.BackColor = Color.White
            Next
        End If

    End Sub

    Private Sub Btn4_Click(sender As Object, e As EventArgs) Handles Btn4.Click
        ' Clears only the entry controls; the grid is untouched.
        Call LimpiarCampos()
    End Sub

    ''' <summary>Descarta el partido elegido sin grabar: deja el formulario como tras elegir competición.</summary>
    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        ' The -1 index raises cbPar's SelectedIndexChanged, which exits at its guard, so no feed
        ' is reloaded.
        Me.cbPar.SelectedIndex = -1
        Me.Frame2.Visible = False
        Me.Frame4.Visible = False
        Me.BtnActualizar.Visible = False
        Me.BtnCancelar.Visible = False
        Me.DG1.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Commits every grid row, then shows a message, clears the entry controls and the grid, and
    ''' hides the panels. Each row is written with its own recordset updates, so rows before a
    ''' failing one stay written.
    ''' </summary>
    Private Sub BtnActualizar_Click(sender As Object, e As EventArgs) Handles BtnActualizar.Click
        Dim i As Short
        Dim sSql As String
        Dim rsActJug As ADODB.Recordset
        Dim sUsrMod As String
        Dim sFechaHoraAct As String
        ' Builds the usrModif stamp from sFechaHoy, '-', hour and minute as two digits, '-', and
        ' the machine name; hour 9 and minute 5 give "-09:05-". Mid keeps at most the first 50
        ' characters.
        sFechaHoraAct = sFechaHoy + "-" + Format(My.Computer.Clock.LocalTime.Hour, "00") + ":" + _
                          Format(My.Computer.Clock.LocalTime.Minute, "00") + "-" + Trim(Maquina)
        sUsrMod = Mid(sFechaHoraAct, 1, 50)
        Me.Cursor = Cursors.WaitCursor
        ' The upper bound is read once; rows are only cleared after the loop.
        For i = 0 To Me.DG1.Rows.Count - 1
            ' Season totals in Palmares_Jugadores are kept only for rows whose competition column
            ' holds 21; every row, whatever its competition, gets a per-match record below.
            If CInt(Trim(Me.DG1.Item(11, i).Value)) = 21 Then
                ' The total is keyed by protagonist type 6, competition, year (the season column),
                ' team and player.
                sSql = "SELECT * FROM Palmares_Jugadores WHERE idTipoProtagonista = 6"
                sSql = sSql & " AND idCompeUnico = " & CInt(Trim(Me.DG1.Item(11, i).Value))
                sSql = sSql & " AND Year = " & CInt(Trim(Me.DG1.Item(12, i).Value))
                sSql = sSql & " AND idEquipo =" & CInt(Trim(Me.DG1.Item(10, i).Value))
                sSql = sSql & " AND idProtagonista =" & CInt(Trim(Me.DG1.Item(0, i).Value))
                rsActJug = New ADODB.Recordset
                rsActJug.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' For an existing total, appearances go up by one and each stat is added. NMS
                ' grows by minutes played minus minutes as starter: 90 and 90 add 0, 30 and 0 add
                ' 30.
                If Not rsActJug.EOF Then
                    rsActJug.Fields("NPJ").Value = rsActJug.Fields("NPJ").Value + 1
                    rsActJug.Fields("NGF").Value = rsActJug.Fields("NGF").Value + _
                                                   CShort(Trim(Me.DG1.Item(3, i).Value))
                    rsActJug.Fields("NGC").Value = rsActJug.Fields("NGC").Value + _
                                                   CShort(Trim(Me.DG1.Item(4, i).Value))
                    rsActJug.Fields("NTA").Value = rsActJug.Fields("NTA").Value + _
                                                   CShort(Trim(Me.DG1.Item(5, i).Value))
                    rsActJug.Fields("NTR").Value = rsActJug.Fields("NTR").Value + _
                                                   CShort(Trim(Me.DG1.Item(6, i).Value))
                    rsActJug.Fields("NMJ").Value = rsActJug.Fields("NMJ").Value + _
                                                   CShort(Trim(Me.DG1.Item(7, i).Value))
                    rsActJug.Fields("NMT").Value = rsActJug.Fields("NMT").Value + _
                                                   CShort(Trim(Me.DG1.Item(8, i).Value))
                    rsActJug.Fields("NMS").Value = rsActJug.Fields("NMS").Value + _
                                                   (CShort(Trim(Me.DG1.Item(7, i).Value)) - _
                                                    CShort(Trim(Me.DG1.Item(8, i).Value)))
                    rsActJug.Fields("NAG").Value = rsActJug.Fields("NAG").Value + _
                                                   CShort(Trim(Me.DG1.Item(9, i).Value))
                Else
                    ' With no total yet, a new record starts at NPJ 1 with this match's values,
                    ' including the id columns 13 and 14 that the update branch doesn't touch.
                    rsActJug.AddNew()
                    rsActJug.Fields("idTipoProtagonista").Value = 6
                    rsActJug.Fields("idProtagonista").Value = CInt(Me.DG1.Item(0, i).Value)
                    rsActJug.Fields("idCompeUnico").Value = CInt(Me.DG1.Item(11, i).Value)
                    rsActJug.Fields("idEquipo").Value = CInt(Me.DG1.Item(10, i).Value)
                    rsActJug.Fields("Year").Value = CInt(Me.DG1.Item(12, i).Value)
                    rsActJug.Fields("idCompeElvitra").Value = CInt(Me.DG1.Item(13, i).Value)
                    rsActJug.Fields("idEquipoElvitra").Value = CInt(Me.DG1.Item(14, i).Value)
                    rsActJug.Fields("NPJ").Value = 1
                    rsActJug.Fields("NGF").Value = CShort(Trim(Me.DG1.Item(3, i).Value))
                    rsActJug.Fields("NGC").Value = CShort(Trim(Me.DG1.Item(4, i).Value))
                    rsActJug.Fields("NTA").Value = CShort(Trim(Me.DG1.Item(5, i).Value))
                    rsActJug.Fields("NTR").Value = CShort(Trim(Me.DG1.Item(6, i).Value))
                    rsActJug.Fields("NMJ").Value = CShort(Trim(Me.DG1.Item(7, i).Value))
                    rsActJug.Fields("NMT").Value = CShort(Trim(Me.DG1.Item(8, i).Value))
                    rsActJug.Fields("NMS").Value = CShort(Trim(Me.DG1.Item(7, i).Value)) - _
                                                   CShort(Trim(Me.DG1.Item(8, i).Value))
                    rsActJug.Fields("NAG").Value = CShort(Trim(Me.DG1.Item(9, i).Value))
                End If
                ' The stamp is set on both inserted and updated records before Update sends the
                ' change.
                rsActJug.Fields("usrModif").Value = sUsrMod
                rsActJug.Update()
                rsActJug.Close()
                rsActJug = Nothing
            End If
            ' The per-match record is keyed by type 6, competition, season (idTemporada), match
            ' and player. If it is absent, it is created with its key and team. If it exists, the
            ' fields below are overwritten, so committing the same row twice rewrites this record
            ' while the season total above is incremented again.
            sSql = "SELECT * FROM Palmares_Jugadores_Partidos WHERE idTipoProtagonista = 6"
            sSql = sSql & " AND idCompeUnico = " & CInt(Trim(Me.DG1.Item(11, i).Value))
            sSql = sSql & " AND idTemporada = " & CInt(Trim(Me.DG1.Item(12, i).Value))
            sSql = sSql & " AND idPartido =" & CInt(Trim(Me.DG1.Item(15, i).Value))
            sSql = sSql & " AND idProtagonista =" & CInt(Trim(Me.DG1.Item(0, i).Value))
            rsActJug = New ADODB.Recordset
            rsActJug.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rsActJug.EOF Then
                rsActJug.AddNew()
                rsActJug.Fields("idTipoProtagonista").Value = 6
                rsActJug.Fields("idProtagonista").Value = CInt(Me.DG1.Item(0, i).Value)
                rsActJug.Fields("idCompeUnico").Value = CInt(Me.DG1.Item(11, i).Value)
                rsActJug.Fields("idTemporada").Value = CInt(Me.DG1.Item(12, i).Value)
                rsActJug.Fields("idPartido").Value = CInt(Me.DG1.Item(15, i).Value)
                rsActJug.Fields("idEquipo").Value = CInt(Me.DG1.Item(10, i).Value)
            End If
            ' Match-level fields come from columns 16-23: opponent, side, date, type and the team
            ' score columns.
            rsActJug.Fields("idEquipoContrario").Value = CInt(Me.DG1.Item(16, i).Value)
            rsActJug.Fields("idLV").Value = CInt(Me.DG1.Item(17, i).Value)
            rsActJug.Fields("Fecha").Value = Trim(Me.DG1.Item(18, i).Value)
            rsActJug.Fields("idTipoPartido").Value = CInt(Me.DG1.Item(19, i).Value)
            rsActJug.Fields("NGF").Value = CInt(Me.DG1.Item(20, i).Value)
            rsActJug.Fields("NGC").Value = CInt(Me.DG1.Item(21, i).Value)
            rsActJug.Fields("NGPF").Value = CInt(Me.DG1.Item(22, i).Value)
            rsActJug.Fields("NGPC").Value = CInt(Me.DG1.Item(23, i).Value)
            rsActJug.Fields("usrModif").Value = sUsrMod
            rsActJug.Update()
            rsActJug.Close()
            rsActJug = Nothing
        Next
        Me.Cursor = Cursors.Default
        MsgBox("Datos actualizados.", MsgBoxStyle.Information, "Atención")
        Call LimpiarCampos()
        Me.DG1.Rows.Clear()
        Me.Frame2.Visible = False
        Me.Frame4.Visible = False
    End Sub

    ''' <summary>
    ''' Fills the grid from a match file's Alineacion table, one row for each entry with Tiempo
    ''' above 0, in the same column layout as the other builders. It requires sDatos to hold this
    ''' match's record, as SacarDatosGeneralesPartido leaves it, and the selection fields to be set.
    ''' The file lives in a folder named by the five-digit competition number, so competition 25
    ''' gives "00025\" under sDirPartidos. Players already recorded for the match are counted and
    ''' reported at the end instead of being added.
    ''' </summary>
    Public Sub CargarDatosPartido(ByVal szNombrePartido As String, ByVal iCompe As Integer, ByVal sDirPartidos As String)
        Dim i As Integer
        Dim fCABcan As ADODB.Field
        Dim fCodLV As ADODB.Field
        Dim bdCan As ADODB.Connection
        Dim rsCAB As ADODB.Recordset
        Dim rsEq As ADODB.Recordset
        Dim sCONN As String
        Dim sSql As String
        Dim row As DataGridViewRow
        Dim objCell As DataGridViewCell
        Dim iCodLV As Short
        Dim iTmp As Short
        Dim bExiste As Boolean
        Dim sTmp As String
        Dim bCabNomIgual As Boolean
        Dim rsC As ADODB.Recordset
        Dim objdb As New ADOconnection
        Dim iNoAct As Short
        iNoAct = 0
        ' DiscoBase is assigned here before use; SacarDatosGeneralesPartido and
        ' CargarDatosPartidoF9 also build paths from it.
        DiscoBase = Unidad_Servidor
        bdCan = objdb.OpenDatabase(DiscoBase, sDirPartidos & Format(iCompe, "00000") & "\", szNombrePartido, 5)
        sSql = "SELECT * FROM Alineacion WHERE Tiempo > 0 ORDER BY LocalVisitante"
        rsCAB = New ADODB.Recordset
        rsCAB.Open(sSql, bdCan)
        Do While Not rsCAB.EOF
            ' The existence check uses sDatos(0) as the match id, the same value written to column
            ' 15.
            If CheckIfExistePartidoJugador(idCompUnicoSel, idTempSel, sDatos(0), _
                                           CInt(rsCAB.Fields("NIDJugador").Value)) Then
                iNoAct = iNoAct + 1
            Else
                ' The side comes from LocalVisitante, where "L" means 1. If reading that column
                ' throws, as it does for a file without it, the CodLV column is used instead, with
                ' 1 meaning local.
                Try
                    If Trim(rsCAB.Fields("LocalVisitante").Value) = "L" Then
                        iCodLV = 1
                    Else
                        iCodLV = 2
                    End If
                Catch ex As Exception
                    If Trim(rsCAB.Fields("CodLV").Value) = 1 Then
                        iCodLV = 1
                    Else
                        iCodLV = 2
                    End If
                End Try
                row = New DataGridViewRow
                objCell = New DataGridViewTextBoxCell
                objCell.Value = Trim(rsCAB.Fields("NIDJugador").Value)
                row.Cells.Add(objCell)
                objCell = New DataGridViewTextBoxCell
                objCell.Value = Trim(rsCAB.Fields("Jugador").Value)
                row.Cells.Add(objCell)
                objCell = New DataGridViewTextBoxCell
                objCell.Value = Trim(rsCAB.Fields("NombreEquipo").Value)
                row.Cells.Add(objCell)

                objCell = New DataGridViewTextBoxCell
                ' The four stat columns are read from this side's player table;
                ' GetColFromJugadores gives -1 when the player has no row there.
                objCell.Value = Trim(GetColFromJugadores(bdCan, iCodLV, rsCAB.Fields("NIDJugador").Value, "NumGolesAFavor"))
                row.Cells.Add(objCell)
                objCell = New DataGridViewTextBoxCell
                objCell.Value = Trim(GetColFromJugadores(bdCan, iCodLV, rsCAB.Fields("NIDJugador").Value, "NumGolesEnContra"))
                row.Cells.Add(objCell)
                objCell = New DataGridViewTextBoxCell
                objCell.Value = Trim(GetColFromJugadores(bdCan, iCodLV, rsCAB.Fields("NIDJugador").Value, "NumTarjetasAmarillas"))
                row.Cells.Add(objCell)
                objCell = New DataGridViewTextBoxCell
                objCell.Value = Trim(GetColFromJugadores(bdCan, iCodLV, rsCAB.Fields("NIDJugador").Value, "NumTarjetasRojas"))
                row.Cells.Add(objCell)
                objCell = New DataGridViewTextBoxCell
                ' Minutes played are Tiempo integer-divided by 60: 5430 gives 90, and 59 gives 0.
                objCell.Value = Trim(rsCAB.Fields("Tiempo").Value \ 60)
                row.Cells.Add(objCell)
                objCell = New DataGridViewTextBoxCell
                ' Minutes as starter equal minutes played for CodPuesto 1, 3, 5 or 7 and are 0
                ' otherwise. A file without CodPuesto falls back to the Puesto letter codes T, C,
                ' E or P.
                Try
                    Select Case rsCAB.Fields("CodPuesto").Value
                        Case 1, 3, 5, 7
                            objCell.Value = Trim(rsCAB.Fields("Tiempo").Value \ 60)
                        Case Else
                            objCell.Value = "0"
                    End Select

                Catch ex As Exception
                    Select Case Trim(rsCAB.Fields("Puesto").Value)
                        Case "T", "C", "E", "P"
                            objCell.Value = Trim(rsCAB.Fields("Tiempo").Value \ 60)
                        Case Else
                            objCell.Value = "0"
                    End Select
                End Try
                row.Cells.Add(objCell)
                objCell = New DataGridViewTextBoxCell
                If rsCAB.Fields("NIDJugador").Value = 1 Then
                    objCell.Value = Trim(GetColFromJugadores(bdCan, iCodLV, rsCAB.Fields("NIDJugador").Value, "NumParadas"))
                Else
                    objCell.Value = Trim(GetColFromJugadores(bdCan, iCodLV, rsCAB.Fields("NIDJugador").Value, "NumAsistenciasGol"))
                End If
                row.Cells.Add(objCell)

                objCell = New DataGridViewTextBoxCell
                objCell.Value = Trim(rsCAB.Fields("CodigoEquipo").Value)
                row.Cells.Add(objCell)
                objCell = New DataGridViewTextBoxCell
                objCell.Value = Trim(idCompUnicoSel)
                row.Cells.Add(objCell)
                objCell = New DataGridViewTextBoxCell
                objCell.Value = Trim(idTempSel)
                row.Cells.Add(objCell)
                objCell = New DataGridViewTextBoxCell
                objCell.Value = Trim(idCompeElvitraSel)
                row.Cells.Add(objCell)
                objCell = New DataGridViewTextBoxCell
                ' Column 14 is looked up from the file's team code through GetIdEquipoElvitra.
                objCell.Value = Trim(GetIdEquipoElvitra(rsCAB.Fields("CodigoEquipo").Value))
                row.Cells.Add(objCell)
                objCell = New DataGridViewTextBoxCell
                objCell.Value = Trim(sDatos(0))
                row.Cells.Add(objCell)
                objCell = New DataGridViewTextBoxCell
                ' The side is recomputed here from the team code against sDatos(1), replacing the
                ' value read from the file for the remaining columns; the score columns are then
                ' swapped as in Button3_Click.
                If rsCAB.Fields("CodigoEquipo").Value = CInt(sDatos(1)) Then
                    objCell.Value = sDatos(2)
                    iCodLV = 1
                Else
                    objCell.Value = sDatos(1)
                    iCodLV = 2
                End If
                row.Cells.Add(objCell)
                objCell = New DataGridViewTextBoxCell
                objCell.Value = Trim(iCodLV)
                row.Cells.Add(objCell)
                objCell = New DataGridViewTextBoxCell
                objCell.Value = Trim(sDatos(10))
                row.Cells.Add(objCell)
                objCell = New DataGridViewTextBoxCell
                objCell.Value = "2"  'Temporada Normal
                row.Cells.Add(objCell)
                objCell = New DataGridViewTextBoxCell
                If iCodLV = 1 Then
                    objCell.Value = Trim(sDatos(3))
                Else
                    objCell.Value = Trim(sDatos(4))
                End If
                row.Cells.Add(objCell)
                objCell = New DataGridViewTextBoxCell
                If iCodLV = 1 Then
                    objCell.Value = Trim(sDatos(4))
                Else
                    objCell.Value = Trim(sDatos(3))
                End If
                row.Cells.Add(objCell)
                objCell = New DataGridViewTextBoxCell
                If iCodLV = 1 Then
                    objCell.Value = Trim(sDatos(5))
                Else
                    objCell.Value = Trim(sDatos(6))
                End If
                row.Cells.Add(objCell)
                objCell = New DataGridViewTextBoxCell
                If iCodLV = 1 Then
                    objCell.Value = Trim(sDatos(6))
                Else
                    objCell.Value = Trim(sDatos(5))
                End If
                row.Cells.Add(objCell)
                Me.DG1.Rows.Add(row)
            End If
            rsCAB.MoveNext()
        Loop
        rsCAB.Close()
        rsCAB = Nothing
        bdCan.Close()
        objdb = Nothing
        ' Skipped players are reported once, after the whole lineup is read.
        If iNoAct > 0 Then
            MsgBox("LOS DATOS DE ESTE PARTIDO YA ESTABAN ACTULIZADOS PARA " & Trim(iNoAct) & _
                   " JUGADORES, LOS DATOS DE ESTOS JUGAODRES NO HAN SIDO INCLUIDOS Y NO SE ACTUALIZARAN.", MsgBoxStyle.Critical, "Atención")
        End If
    End Sub

    ''' <summary>
    ''' Returns one integer column for a player: from EquipoLocal when iCodLV is 1, otherwise from
    ''' EquipoVisitante. It gives -1 when no row matches and takes the first row when several do.
    ''' sCol is pasted into the SQL text as a column name, and the callers here pass fixed names.
    ''' </summary>
    Function GetColFromJugadores(ByVal bdTmp As ADODB.Connection, ByVal iCodLV As Short, ByVal lNidJug As Integer, ByVal sCol As String) As Integer
        Dim rsGen As ADODB.Recordset
        Dim sSql As String
        If iCodLV = 1 Then
            sSql = " SELECT " & sCol & " FROM EquipoLocal WHERE NIDJugador = " & Trim(lNidJug)
        Else
            sSql = " SELECT " & sCol & " FROM EquipoVisitante WHERE NIDJugador = " & Trim(lNidJug)
        End If
        GetColFromJugadores = -1
        rsGen = New ADODB.Recordset
        rsGen.Open(sSql, bdTmp)
        If Not rsGen.EOF Then
            GetColFromJugadores = rsGen.Fields(sCol).Value
        End If
        rsGen.Close()
        rsGen = Nothing
    End Function

    ''' <summary>
    ''' Picking a country loads its teams into CbEquipo and hides the player list until a team is
    ''' chosen.
    ''' </summary>
    Private Sub CbPais_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbPais.SelectedIndexChanged
        Dim iTmp As Short
        If Me.CbPais.SelectedIndex < 0 Then Exit Sub
        Call CargarEquiposPaisTipoEq(Me.CbEquipo, Me.CbPais.SelectedItem.indicealfa, 1, 1, False, 2)
        Me.Lst1.Visible = False
    End Sub

    ''' <summary>
    ''' Lists the chosen team's players in Lst1, read over bdMySQL.
    ''' </summary>
    Private Sub CbEquipo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbEquipo.SelectedIndexChanged
        Dim i As Short
        If Me.CbEquipo.SelectedIndex < 0 Then Exit Sub
        Me.Lst1.Visible = True
        Call CargarJugadoresEquipoFromMySql(bdMySQL, CInt(Me.CbEquipo.SelectedItem.indice), Me.Lst1, "")
    End Sub

    ''' <summary>
    ''' Picking a listed player goes through the same lookup and country check as BtnBuscarJ_Click,
    ''' and a rejected pick clears TxtId. The name shown comes from the item's nombre rather than
    ''' from the lookup's description.
    ''' </summary>
    Private Sub Lst1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Lst1.SelectedIndexChanged
        Dim sDatosJugador As String
        Dim i As Short
        If Me.Lst1.SelectedIndex < 0 Then Exit Sub
        Me.TxtId.Text = Me.Lst1.SelectedItem.indice
        sDatosJugador = BuscarDatosJugador(CInt(Me.TxtId.Text), sPaisSel, idEquipoSel, idEquipoElvitraSel, i)
        If sPaisSel <> sPaisL And sPaisSel <> sPaisV Then
            MsgBox("El jugador seleccionado no pertenece a ninguna de las selecciones que participan en el partido. Jugador: " & sDatosJugador & ". Pais: " & sPaisSel, MsgBoxStyle.Critical, "Atención")
            Me.TxtId.Text = ""
            Exit Sub
        Else
            Me.TxtJug.Text = Me.Lst1.SelectedItem.nombre
        End If
        Call CargarNumeros(Me.CbNGM, False)
        Call CargarNumeros(Me.CbNGE, False)
        Call CargarNumeros(Me.CbNTA, False)
        Call CargarNumeros(Me.CbNTR, False)
        Call CargarNumeros(Me.CbNMJ, False)
        Call CargarNumeros(Me.CbNMT, False)
        Call CargarNumeros(Me.CbNAG, False)
        If i = 1 Then Me.Label9.Text = "PAR"
    End Sub

    ''' <summary>
    ''' Batch-commits every stored match of one competition. The competition database is looked for
    ''' under the main folder and, if its .Mdb isn't there, under the DiscoH folder. Match files
    ''' named like "00025_*.Mdb" are then searched in all subfolders of the competition's Partidos
    ''' folder. For each file, the selection fields are set, SacarDatosGeneralesPartido builds
    ''' sDatos, CargarDatosPartido fills the grid and Actualizar_Partido writes and clears it, so
    ''' files are handled strictly one at a time.
    ''' </summary>
    Sub CargarPartidosSeleccionYaExistentes(ByVal idComp As Integer, ByVal lidCompUnico As Integer, ByVal lidCompElvitra As Integer, ByVal idTemp As Integer)
        Dim fCan As String
        Dim objCan As ADODB.Connection
        Dim objdb As ADOconnection
        Dim Can As String
        Dim iPos As Short
        Dim sPathFileCan As String
        Dim sPathDiscoBase As String
        Dim sPathDiscoLocal As String
        Dim SPathDBComp As String
        Dim iResto As Integer
        Dim sPathDBPartidos As String
        Dim sPartido As String
        Dim Partidos As FileIO.SearchOption
        Dim iNumPartidosTemp As Short
        Dim sNomFileTmp As String
        sNomFileTmp = ""
        iNumPartidosTemp = 0
        DiscoBase = Unidad_Servidor
        sPathDBPartidos = "\Drasara\BasesDatos\"
        ' For competition 25 this checks DiscoBase & "\Drasara\BasesDatos\00025.Mdb".
        sNomFileTmp = DiscoBase & sPathDBPartidos & Format(idComp, "00000") & ".Mdb"
        If My.Computer.FileSystem.FileExists(sNomFileTmp) = False Then
            sPathDBPartidos = "\DiscoH\Drasara\BasesDatos\"
        End If
        objdb = New ADOconnection
        objCan = objdb.OpenDatabase(DiscoBase, sPathDBPartidos, Format(idComp, "00000"), 5)
        sPathFileCan = DiscoBase & "\Drasara\Partidos\" & _
            Format(idComp, "00000")
        sPartido = Format(idComp, "00000") & "_*.Mdb"
        iNumPartidosTemp = 0
        Try
            ' GetFiles throws if the folder is missing; the Catch below tells that case apart from
            ' a failure inside a file by the counter.
            For Each Partido As String In My.Computer.FileSystem.GetFiles(sPathFileCan, FileIO.SearchOption.SearchAllSubDirectories, sPartido)
                iNumPartidosTemp = iNumPartidosTemp + 1
                iPos = InStrRev(Partido, "\")
                If iPos <> 0 Then
                    ' Only the file name is kept, upper-cased with its .MDB ending removed, so
                    ' "00025_x.mdb" becomes "00025_X", the name the loaders open.
                    fCan = Mid(Partido, iPos + 1)
                Else
                    fCan = Partido
                End If
                fCan = Replace((UCase(fCan)), ".MDB", "")

                ' The selection fields are reset for each file because the loaders copy them into
                ' every row.
                idTempSel = idTemp
                idCompUnicoSel = lidCompUnico
                idCompeElvitraSel = lidCompElvitra
                Call PonerCabecerasDG()
                Call SacarDatosGeneralesPartido(objCan, fCan, idComp, "\Drasara\Partidos\")

                Call CargarDatosPartido(fCan, idComp, "\Drasara\Partidos\")
                Call Actualizar_Partido()

            Next
        Catch ex As Exception
            ' A failure after at least one file was counted reports that file and stops, leaving
            ' earlier matches committed. A failure before any file, such as a missing folder,
            ' passes silently, and the DiscoH folder is tried next.
            If iNumPartidosTemp > 0 Then
                MsgBox("No se ha podido cargar el partido " & fCan & "; no se cargan los siguientes. Err:" & ex.Message, MsgBoxStyle.Critical, "Atención")
                objCan.Close()
                Exit Sub
            End If
        End Try
        ' When the main folder yielded no files, the same sequence runs over the DiscoH folder;
        ' here no Try block surrounds it, so an exception leaves the method before objCan is
        ' closed.
        If iNumPartidosTemp = 0 Then
            sPathFileCan = DiscoBase & "\DiscoH\Drasara\Partidos\" & _
            Format(idComp, "00000")
            sPartido = Format(idComp, "00000") & "_*.Mdb"
            For Each Partido As String In My.Computer.FileSystem.GetFiles(sPathFileCan, FileIO.SearchOption.SearchAllSubDirectories, sPartido)
                iNumPartidosTemp = iNumPartidosTemp + 1
                iPos = InStrRev(Partido, "\")
                If iPos <> 0 Then
                    fCan = Mid(Partido, iPos + 1)
                Else
                    fCan = Partido
                End If
                fCan = Replace((UCase(fCan)), ".MDB", "")
                idTempSel = idTemp
                idCompUnicoSel = lidCompUnico
                idCompeElvitraSel = lidCompElvitra
                Call PonerCabecerasDG()
                Call SacarDatosGeneralesPartido(objCan, fCan, idComp, "\DiscoH\Drasara\Partidos\")

                Call CargarDatosPartido(fCan, idComp, "\DiscoH\Drasara\Partidos\")

                Call Actualizar_Partido()

            Next
        End If
        objCan.Close()
        objdb = Nothing

        MsgBox("Fin de carga de partidos", MsgBoxStyle.Information, "Atención")
    End Sub

    ''' <summary>
    ''' Writes the grid rows by the same rules as BtnActualizar_Click, then clears the grid, entry
    ''' controls and panels. It shows no message, which lets the batch loop in
    ''' CargarPartidosSeleccionYaExistentes continue without input.
    ''' </summary>
    Private Sub Actualizar_Partido()
        Dim i As Short
        Dim sSql As String
        Dim rsActJug As ADODB.Recordset
        Dim sUsrMod As String
        Dim sFechaHoraAct As String
        sFechaHoraAct = sFechaHoy + "-" + Format(My.Computer.Clock.LocalTime.Hour, "00") + ":" + _
                          Format(My.Computer.Clock.LocalTime.Minute, "00") + "-" + Trim(Maquina)
        sUsrMod = Mid(sFechaHoraAct, 1, 50)
        Me.Cursor = Cursors.WaitCursor
        For i = 0 To Me.DG1.Rows.Count - 1
            ' As in the interactive commit, only rows with competition 21 update season totals;
            ' every row gets its per-match record below.
            If CInt(Me.DG1.Item(11, i).Value) = 21 Then
                sSql = "SELECT * FROM Palmares_Jugadores WHERE idTipoProtagonista = 6"
                sSql = sSql & " AND idCompeUnico = " & CInt(Trim(Me.DG1.Item(11, i).Value))
                sSql = sSql & " AND Year = " & CInt(Trim(Me.DG1.Item(12, i).Value))
                sSql = sSql & " AND idEquipo =" & CInt(Trim(Me.DG1.Item(10, i).Value))
                sSql = sSql & " AND idProtagonista =" & CInt(Trim(Me.DG1.Item(0, i).Value))
                rsActJug = New ADODB.Recordset
                rsActJug.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' The existing total is incremented with this match's figures; otherwise a new one
                ' starts at NPJ 1, with NMS derived as minutes played minus minutes as starter.
                If Not rsActJug.EOF Then
                    rsActJug.Fields("NPJ").Value = rsActJug.Fields("NPJ").Value + 1
                    rsActJug.Fields("NGF").Value = rsActJug.Fields("NGF").Value + _
                                                   CShort(Trim(Me.DG1.Item(3, i).Value))
                    rsActJug.Fields("NGC").Value = rsActJug.Fields("NGC").Value + _
                                                   CShort(Trim(Me.DG1.Item(4, i).Value))
                    rsActJug.Fields("NTA").Value = rsActJug.Fields("NTA").Value + _
                                                   CShort(Trim(Me.DG1.Item(5, i).Value))
                    rsActJug.Fields("NTR").Value = rsActJug.Fields("NTR").Value + _
                                                   CShort(Trim(Me.DG1.Item(6, i).Value))
                    rsActJug.Fields("NMJ").Value = rsActJug.Fields("NMJ").Value + _
                                                   CShort(Trim(Me.DG1.Item(7, i).Value))
                    rsActJug.Fields("NMT").Value = rsActJug.Fields("NMT").Value + _
                                                   CShort(Trim(Me.DG1.Item(8, i).Value))
                    rsActJug.Fields("NMS").Value = rsActJug.Fields("NMS").Value + _
                                                   (CShort(Trim(Me.DG1.Item(7, i).Value)) - _
                                                    CShort(Trim(Me.DG1.Item(8, i).Value)))
                    rsActJug.Fields("NAG").Value = rsActJug.Fields("NAG").Value + _
                                                   CShort(Trim(Me.DG1.Item(9, i).Value))
                Else
                    rsActJug.AddNew()
                    rsActJug.Fields("idTipoProtagonista").Value = 6
                    rsActJug.Fields("idProtagonista").Value = CInt(Me.DG1.Item(0, i).Value)
                    rsActJug.Fields("idCompeUnico").Value = CInt(Me.DG1.Item(11, i).Value)
                    rsActJug.Fields("idEquipo").Value = CInt(Me.DG1.Item(10, i).Value)
                    rsActJug.Fields("Year").Value = CInt(Me.DG1.Item(12, i).Value)
                    rsActJug.Fields("idCompeElvitra").Value = CInt(Me.DG1.Item(13, i).Value)
                    rsActJug.Fields("idEquipoElvitra").Value = CInt(Me.DG1.Item(14, i).Value)
                    rsActJug.Fields("NPJ").Value = 1
                    rsActJug.Fields("NGF").Value = CShort(Trim(Me.DG1.Item(3, i).Value))
                    rsActJug.Fields("NGC").Value = CShort(Trim(Me.DG1.Item(4, i).Value))
                    rsActJug.Fields("NTA").Value = CShort(Trim(Me.DG1.Item(5, i).Value))
                    rsActJug.Fields("NTR").Value = CShort(Trim(Me.DG1.Item(6, i).Value))
                    rsActJug.Fields("NMJ").Value = CShort(Trim(Me.DG1.Item(7, i).Value))
                    rsActJug.Fields("NMT").Value = CShort(Trim(Me.DG1.Item(8, i).Value))
                    rsActJug.Fields("NMS").Value = CShort(Trim(Me.DG1.Item(7, i).Value)) - _
                                                   CShort(Trim(Me.DG1.Item(8, i).Value))
                    rsActJug.Fields("NAG").Value = CShort(Trim(Me.DG1.Item(9, i).Value))
                End If
                rsActJug.Fields("usrModif").Value = sUsrMod
                rsActJug.Update()
                rsActJug.Close()
                rsActJug = Nothing
            End If
            ' The per-match record is found or created by the same key as in BtnActualizar_Click,
            ' and its match-level fields are overwritten either way.
            sSql = "SELECT * FROM Palmares_Jugadores_Partidos WHERE idTipoProtagonista = 6"
            sSql = sSql & " AND idCompeUnico = " & CInt(Trim(Me.DG1.Item(11, i).Value))
            sSql = sSql & " AND idTemporada = " & CInt(Trim(Me.DG1.Item(12, i).Value))
            sSql = sSql & " AND idPartido =" & CInt(Trim(Me.DG1.Item(15, i).Value))
            sSql = sSql & " AND idProtagonista =" & CInt(Trim(Me.DG1.Item(0, i).Value))
            rsActJug = New ADODB.Recordset
            rsActJug.Open(sSql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rsActJug.EOF Then
                rsActJug.AddNew()
                rsActJug.Fields("idTipoProtagonista").Value = 6
                rsActJug.Fields("idProtagonista").Value = CInt(Me.DG1.Item(0, i).Value)
                rsActJug.Fields("idCompeUnico").Value = CInt(Me.DG1.Item(11, i).Value)
                rsActJug.Fields("idTemporada").Value = CInt(Me.DG1.Item(12, i).Value)
                rsActJug.Fields("idPartido").Value = CInt(Me.DG1.Item(15, i).Value)
                rsActJug.Fields("idEquipo").Value = CInt(Me.DG1.Item(10, i).Value)
            End If
            rsActJug.Fields("idEquipoContrario").Value = CInt(Me.DG1.Item(16, i).Value)
            rsActJug.Fields("idLV").Value = CInt(Me.DG1.Item(17, i).Value)
            rsActJug.Fields("Fecha").Value = Trim(Me.DG1.Item(18, i).Value)
            rsActJug.Fields("idTipoPartido").Value = CInt(Me.DG1.Item(19, i).Value)
            rsActJug.Fields("NGF").Value = CInt(Me.DG1.Item(20, i).Value)
            rsActJug.Fields("NGC").Value = CInt(Me.DG1.Item(21, i).Value)
            rsActJug.Fields("NGPF").Value = CInt(Me.DG1.Item(22, i).Value)
            rsActJug.Fields("NGPC").Value = CInt(Me.DG1.Item(23, i).Value)
            rsActJug.Fields("usrModif").Value = sUsrMod
            rsActJug.Update()
            rsActJug.Close()
            rsActJug = Nothing
        Next
        Me.Cursor = Cursors.Default
        Call LimpiarCampos()
        Me.DG1.Rows.Clear()
        Me.Frame2.Visible = False
        Me.Frame4.Visible = False
    End Sub

    ''' <summary>
    ''' Builds sDatos for one match file from its DatosGenerales and Equipos tables and from the
    ''' fixture found in the competition database's Calendario. The string is assembled with the
    ''' placeholders G_L, G_V, G_P_L and G_P_V, which are then replaced with goal figures before it
    ''' is split on '#' into 11 fields. WriteLog marks the start and end of each file.
    ''' </summary>
    Sub SacarDatosGeneralesPartido(ByVal bdCompe As ADODB.Connection, ByVal szPartido As String, _
                                   ByVal idComp As Integer, sDirPartidos As String)
        Dim objReg As System.Reflection.FieldInfo
        Dim fCABcan As ADODB.Field
        Dim fCodLV As ADODB.Field
        Dim bdCan As ADODB.Connection
        Dim rsCAB As ADODB.Recordset
        Dim rsEq As ADODB.Recordset
        Dim sCONN As String
        Dim sSql As String
        Dim row As DataGridViewRow
        Dim objCell As DataGridViewCell
        Dim iCodLV As Short
        Dim iTmp As Short
        Dim bExiste As Boolean
        Dim sTmp As String
        Dim bCabNomIgual As Boolean
        Dim rsC As ADODB.Recordset
        Dim objdb As ADOconnection
        Dim iNoAct As Short
        Dim idComAux As Short
        Dim iTempAux As Short
        Dim lNumGolAux As Integer
        Dim sTiempoPrg As Double
        Dim sTiempoCalleGenera As Double
        Dim sAuxAux As String
        Dim id As Integer
        Dim rsPP As ADODB.Recordset
        Dim rsPPElvitra As ADODB.Recordset
        Dim iCodCompeElvitra As Integer
        Dim iSeason As Integer
        Dim sFechaPartido As String
        Dim iCompeUnico As Integer
        WriteLog(" Se va procesar: " & szPartido)
        objdb = New ADOconnection
        bdCan = objdb.OpenDatabase(DiscoBase, sDirPartidos & Format(idComp, "00000") & "\", szPartido, 5)
        sSql = "SELECT * FROM DatosGenerales"
        rsCAB = New ADODB.Recordset
        sTmp = ""
        rsCAB.Open(sSql, bdCan)
        ' Only the first DatosGenerales row is read. If the table is empty, sTmp stays empty and
        ' sDatos becomes a single empty field, so later reads of index 1 and above throw.
        If Not rsCAB.EOF Then
            ' The fixture is matched on local and visitor codes, phase, Jornada and JornadaFase;
            ' idCal becomes field 0 and idCalElvitra field 9.
            sSql = "SELECT idCal, idCalElvitra, CodFase FROM Calendario WHERE CodigoLocal = " & CInt(Trim(rsCAB.Fields("CodLocal").Value))
            sSql = sSql & " AND CodigoVisitante = " & CInt(Trim(rsCAB.Fields("CodVisitante").Value))
            sSql = sSql & " AND CodFase = " & CInt(Trim(rsCAB.Fields("CodFase").Value))
            sSql = sSql & " AND Jornada = " & CInt(Trim(rsCAB.Fields("Jornada").Value))
            sSql = sSql & " AND JornadaFase = " & CInt(Trim(rsCAB.Fields("JornadaFase").Value))
            rsPP = New ADODB.Recordset
            rsPP.Open(sSql, bdCompe)
            If Not rsPP.EOF Then
                iCompeUnico = rsPP.Fields("idCal").Value
                id = rsPP.Fields("idCalElvitra").Value
            Else
                iCompeUnico = -1
                id = -1
                MsgBox("No existe el partido " & szPartido & " en el calendario", MsgBoxStyle.Critical, "Atención")
            End If
            rsPP.Close()
            rsPP = Nothing
            sTmp = Trim(CStr(iCompeUnico)) & "#"
            sTmp = sTmp & Trim(rsCAB.Fields("CodLocal").Value) & "#"
            sTmp = sTmp & Trim(rsCAB.Fields("CodVisitante").Value) & "#"
            sTmp = sTmp & "G_L" & "#"
            sTmp = sTmp & "G_V" & "#"
            sTmp = sTmp & "G_P_L" & "#"
            sTmp = sTmp & "G_P_V" & "#"
            sTmp = sTmp & Trim(rsCAB.Fields("CodFase").Value) & "#"
            ' Jornada and JornadaFase are added before being written; numeric values 3 and 1 give
            ' 4.
            sTmp = sTmp & Trim(rsCAB.Fields("Jornada").Value + rsCAB.Fields("JornadaFase").Value) & "#"
            sTmp = sTmp & Trim(CStr(id)) & "#"
            ' Field 10 keeps characters 1-4, 6-7 and 9-10 of Fecha, which turns a yyyy-mm-dd value
            ' into yyyymmdd.
            sTmp = sTmp & Mid(rsCAB.Fields("Fecha").Value, 1, 4) & Mid(rsCAB.Fields("Fecha").Value, 6, 2) & Mid(rsCAB.Fields("Fecha").Value, 9, 2)
        End If
        rsCAB.Close()
        rsCAB = Nothing

        sSql = "SELECT * FROM Equipos"
        rsCAB = New ADODB.Recordset
        rsCAB.Open(sSql, bdCan)
        ' The Equipos row named "Local" fills the local goal placeholders, and any other row fills
        ' the visitor ones. The penalty figure is read from NumGolesLanzaPenaltys, or from
        ' GolesLanzaPenaltys when that read throws. "G_L" doesn't occur inside "G_P_L", so
        ' replacing one leaves the other intact. A placeholder with no matching row stays as
        ' literal text in sDatos.
        Do While Not rsCAB.EOF
            If Trim(rsCAB.Fields("Nombre").Value) = "Local" Then
                sTmp = Replace(sTmp, "G_L", Trim(rsCAB.Fields("NumGolesAFavor").Value))
                Try
                    sTmp = Replace(sTmp, "G_P_L", Trim(rsCAB.Fields("NumGolesLanzaPenaltys").Value))
                Catch ex As Exception
                    sTmp = Replace(sTmp, "G_P_L", Trim(rsCAB.Fields("GolesLanzaPenaltys").Value))
                End Try
            Else
                sTmp = Replace(sTmp, "G_V", Trim(rsCAB.Fields("NumGolesAFavor").Value))
                Try
                    sTmp = Replace(sTmp, "G_P_V", Trim(rsCAB.Fields("NumGolesLanzaPenaltys").Value))
                Catch ex As Exception
                    sTmp = Replace(sTmp, "G_P_V", Trim(rsCAB.Fields("GolesLanzaPenaltys").Value))
                End Try
            End If
            rsCAB.MoveNext()
        Loop
        rsCAB.Close()
        rsCAB = Nothing
        ' The split happens after all placeholders are replaced, giving the 11-field layout
        ' described at sDatos.
        sDatos = Split(sTmp, "#")
        bdCan.Close()
        objdb = Nothing
        WriteLog(" Procesado: " & szPartido)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
    End Sub

    ''' <summary>
    ''' Downloads the match's results XML feed and saves a copy under the competition's F9 folder.
    ''' It then reloads the copy from disk and adds a grid row for each player with minutes played
    ''' other than 0 who isn't already recorded for the match. It needs sDatos from the match combo,
    ''' since the team column reads indices 11 and 12, and the selection fields set by the combo
    ''' handlers.
    ''' </summary>
    Public Function CargarDatosPartidoF9() As Boolean
        Dim sEst As String
        Dim nStats As Xml.XmlNodeList
        Dim iEquipo As Short
        Dim iNid As Integer
        Dim idJugador As Integer
        Dim i As Short
        Dim sPosJug As String
        Dim sPais As String
        Dim j As Short
        Dim k As Short
        Dim row As DataGridViewRow
        Dim objCell As DataGridViewCell
        Dim iCodLV As Short
        Dim sPosi As String
        Dim sEstPla As String
        Dim sPass As String
        Dim sAux As String
        Dim bNoAct As Boolean
        Dim sNoAct As String
        sNoAct = ""
        CargarDatosPartidoF9 = True
        Dim url As String
        Dim sNomFileF9 As String
        sNomFileF9 = "srml-" & Trim(idCompeElvitraSel) & "-" & Trim(idSeasonElvitraSel) & "-" & "f" & sDatos(9) & "-matchresults.xml"
        ' Tokens in the URL template are replaced in turn: GGG with the feed match id sDatos(9),
        ' TT with "f9", and the user and password tokens with the OMO_USER and OMO_PASSWORD
        ' values.
        urlF9 = ElvitraURLPartido
        urlF9 = Replace(urlF9, "GGG", sDatos(9))
        urlF9 = Replace(urlF9, "TT", "f9")
        urlF9 = Replace(urlF9, "OMO_USER", OMO_USER)
        urlF9 = Replace(urlF9, "OMO_PASSWORD", OMO_PASSWORD)
        ' With competition 8, season 5 and match id 123, this template gives
        ' "srml-8-5-f123-matchresults.xml".
        sNomFileF9 = "srml-CCC-SSSS-fGGG-matchresults.xml"
        sNomFileF9 = Replace(sNomFileF9, "-CCC", "-" & Trim(idCompeElvitraSel))
        sNomFileF9 = Replace(sNomFileF9, "-SSSS", "-" & Trim(idSeasonElvitraSel))
        sNomFileF9 = Replace(sNomFileF9, "GGG", Trim(sDatos(9)))
        Try
            XmlFileEv = New Xml.XmlDocument
            ' XmlResolver is set to Nothing so that external resources referenced inside the
            ' document aren't fetched while loading.
            XmlFileEv.XmlResolver = Nothing
            XmlFileEv.Load(urlF9)
        Catch ex As Exception
            MsgBox(" CargarDatosPartidoF9: No se ha podido cargar el archivo: " & sNomFileF9 & ". Err:" & ex.ToString, MsgBoxStyle.Critical, "Atención")
            CargarDatosPartidoF9 = False
            Exit Function
        End Try
        Dim sDirF9 As String
        Dim sFileF9 As String
        sDirF9 = ""
        sFileF9 = ""
        Try
            ' The copy goes to DiscoBase\Drasara\elvitra\Xml\<five-digit competition>\F9\, created
            ' by CrearDirectoriosNecesarios, and all parsing is done on the reloaded copy.
            sDirF9 = "Drasara\elvitra\Xml\" & Format(idCompeElvitraSel, "00000") & "\F9\"
            CrearDirectoriosNecesarios(DiscoBase, sDirF9)
            sDirF9 = DiscoBase & "\" & sDirF9
            sFileF9 = sDirF9 & sNomFileF9
            XmlFileEv.Save(sFileF9)
            XmlEvents = Nothing
            XmlFileEv = New Xml.XmlDocument
            XmlFileEv.XmlResolver = Nothing
            XmlFileEv.Load(sFileF9)
            ' Each TeamData node under SoccerFeed/SoccerDocument/MatchData is one team with its
            ' lineup.
            XmlEvents = XmlFileEv.SelectNodes("SoccerFeed/SoccerDocument/MatchData/TeamData")
            If XmlEvents.Count = 0 Then
                MsgBox("ERROR. El archivo F9 descargado de este partido no existe o no es correcto: " & sFileF9, MsgBoxStyle.Critical, "Atención")
            Else
                Dim idEqF9 As String
                Dim idEqLoc As Integer
                Dim idEqVisi As Integer
                Dim sSide As String
                Dim idJugadorF9 As String
                For i = 0 To XmlEvents.Count - 1
                    ' Team references lose their first character before conversion, so a reference
                    ' like "t55" yields 55; PlayerRef follows the same rule.
                    idEqF9 = Trim(XmlEvents.Item(i).SelectSingleNode("@TeamRef").Value)
                    sSide = Trim(XmlEvents.Item(i).SelectSingleNode("@Side").Value)
                    If sSide = "Home" Then
                        idEqLoc = CInt(Mid(idEqF9, 2))
                    Else
                        idEqVisi = CInt(Mid(idEqF9, 2))
                    End If
                    XmlJug = XmlEvents.Item(i).SelectNodes("PlayerLineUp/MatchPlayer")
                    For j = 0 To XmlJug.Count - 1
                        idJugadorF9 = Trim(XmlJug.Item(j).SelectSingleNode("@PlayerRef").Value)
                        idJugador = CInt(Mid(idJugadorF9, 2))
                        sPass = Trim(XmlJug.Item(j).SelectSingleNode("@Status").Value)
                        sPosJug = Trim(XmlJug.Item(j).SelectSingleNode("@Position").Value)
                        XmlData = XmlJug.Item(j).SelectNodes("Stat")
                        ' strEst is shared storage that collects one player's figures;
                        ' ResetStrEstadisticasJG is called before each player's Stat nodes are
                        ' read.
                        ResetStrEstadisticasJG()
                        For k = 0 To XmlData.Count - 1
                            sEst = Trim(XmlData.Item(k).SelectSingleNode("@Type").Value)
                            ' Stat types not listed here are ignored. goals_conceded is kept only
                            ' for goalkeepers, and saves go to NPA, which takes the place of
                            ' assists in column 9 for goalkeepers.
                            Select Case sEst
                                Case "yellow_card"
                                    strEst.NTA = CShort(Trim(XmlData.Item(k).InnerText))
                                Case "goals_conceded"
                                    If sPosJug = "Goalkeeper" Then
                                        strEst.NGC = CShort(Trim(XmlData.Item(k).InnerText))
                                    End If
                                Case "saves"
                                    strEst.NPA = CShort(Trim(XmlData.Item(k).InnerText))
                                Case "goals"
                                    strEst.NGF = CShort(Trim(XmlData.Item(k).InnerText))
                                Case "red_card"
                                    strEst.NTR = CShort(Trim(XmlData.Item(k).InnerText))
                                Case "goal_assist"
                                    strEst.NAG = CShort(Trim(XmlData.Item(k).InnerText))
                                ' mins_played sets NMJ, and also NMT for a player whose Status is
                                ' "Start"; any other status puts the minutes into NMS. A starter
                                ' with 90 gets NMJ 90 and NMT 90, while a substitute with 25 gets
                                ' NMJ 25 and NMS 25.
                                Case "mins_played"
                                    strEst.NMJ = CShort(Trim(XmlData.Item(k).InnerText))
                                    If sPass = "Start" Then
                                        strEst.NMT = strEst.NMJ
                                    Else
                                        strEst.NMS = strEst.NMJ
                                    End If
                            End Select
                        Next k
                        iNid = 0
                        ' GetNByIDsJugador maps the feed player id. The iNid it leaves serves as
                        ' the player id in column 0 and in the existence check, and its returned
                        ' text fills column 1 and the skipped-players list.
                        sPais = GetNByIDsJugador(iNid, idJugador, lNidSelGSM)
                        ' Players with 0 minutes played are left out entirely, including from the
                        ' skipped list.
                        If strEst.NMJ <> 0 Then
                            If CheckIfExistePartidoJugador(idCompUnicoSel, idTempSel, CInt(sDatos(0)), iNid) = False Then
                                row = New DataGridViewRow
                                objCell = New DataGridViewTextBoxCell
                                objCell.Value = Trim(iNid)
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                objCell.Value = sPais
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                ' i is the TeamData position. The first node (i = 0) takes column
                                ' 2 from sDatos(11) and the team id from sDatos(1); the second
                                ' takes them from sDatos(12) and sDatos(2).
                                If i = 0 Then
                                    objCell.Value = Trim(sDatos(11))
                                Else
                                    objCell.Value = Trim(sDatos(12))
                                End If
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                objCell.Value = Trim(CInt(strEst.NGF))
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                objCell.Value = Trim(CInt(strEst.NGC))
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                objCell.Value = Trim(CInt(strEst.NTA))
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                objCell.Value = Trim(CInt(strEst.NTR))
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                objCell.Value = Trim(CInt(strEst.NMJ))
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                objCell.Value = Trim(strEst.NMT)
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                If sPosJug = "Goalkeeper" Then
                                    objCell.Value = Trim(CInt(strEst.NPA))
                                Else
                                    objCell.Value = Trim(CInt(strEst.NAG))
                                End If
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                If i = 0 Then
                                    objCell.Value = Trim(sDatos(1))
                                Else
                                    objCell.Value = Trim(sDatos(2))
                                End If
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                objCell.Value = Trim(idCompUnicoSel)
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                objCell.Value = Trim(idTempSel)
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                objCell.Value = Trim(idCompeElvitraSel)
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                ' Column 14 holds the feed team reference without its first
                                ' character.
                                objCell.Value = Mid(idEqF9, 2)
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                objCell.Value = Trim(sDatos(0))
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                ' Side, opponent and score orientation follow the Side attribute:
                                ' "Home" gives side 1 and opponent sDatos(2), and anything else
                                ' gives side 2 and opponent sDatos(1).
                                If sSide = "Home" Then
                                    objCell.Value = sDatos(2)
                                    iCodLV = 1
                                Else
                                    objCell.Value = sDatos(1)
                                    iCodLV = 2
                                End If
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                objCell.Value = Trim(CStr(iCodLV))
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                objCell.Value = Trim(sDatos(10))
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                objCell.Value = "2"  'Temporada Normal
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                If iCodLV = 1 Then
                                    objCell.Value = Trim(sDatos(3))
                                Else
                                    objCell.Value = Trim(sDatos(4))
                                End If
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                If iCodLV = 1 Then
                                    objCell.Value = Trim(sDatos(4))
                                Else
                                    objCell.Value = Trim(sDatos(3))
                                End If
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                If iCodLV = 1 Then
                                    objCell.Value = Trim(sDatos(5))
                                Else
                                    objCell.Value = Trim(sDatos(6))
                                End If
                                row.Cells.Add(objCell)
                                objCell = New DataGridViewTextBoxCell
                                If iCodLV = 1 Then
                                    objCell.Value = Trim(sDatos(6))
                                Else
                                    objCell.Value = Trim(sDatos(5))
                                End If
                                row.Cells.Add(objCell)
                                Me.DG1.Rows.Add(row)
                            Else
                                sNoAct = sNoAct & sPais & vbCrLf
                            End If
                        End If
                    Next
                Next
                ' Players already recorded are listed together in one message after both teams are
                ' read.
                If sNoAct <> "" Then
                    MsgBox("LOS DATOS DE ESTE PARTIDO PARA LOS SIGUINETES JUGADORES YA ESTABAN ACTULIZADOS (no se actualizan):  " & _
                                vbCrLf & sNoAct, MsgBoxStyle.Critical, "Atención")
                End If

            End If
        Catch ex As Exception
            ' Any exception during save, reload or parsing, such as a missing attribute or a
            ' non-numeric stat, ends the load with False; rows added before the failure stay in
            ' the grid.
            MsgBox("CargarDatosPartidoF9: No se ha podido salvar el archivo: " & sFileF9 & ". Err:" & ex.ToString, MsgBoxStyle.Critical, "Atención")
            CargarDatosPartidoF9 = False
            Exit Function
        End Try
    End Function

End Class

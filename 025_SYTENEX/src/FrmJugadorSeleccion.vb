' Shows a player's national-team record in three read-only grids and lets the user pick the
' player, delete records and stamp a check date. A player is chosen by typing an id or through one
' of two combo chains: country, team, player, or competition, team, player. Both routes check the
' id with BuscarDatosJugador. They then fill DG1 with totals and key matches, DG2 with
' per-competition rows and DG3 with every match. Each fill rebuilds its grid's columns, so cell
' order must follow header order. Double-clicking a DG2 or DG3 row offers to delete its database
' row, then rebuilds the grids.
Imports ADODB

Public Class FrmJugadorSeleccion
    ''' <summary>
    ''' One-shot flag. The combo boxes are filled on the first Paint rather than on Load, and this
    ''' flag stops every later repaint from reloading them.
    ''' </summary>
    Dim bActivateJ As Boolean
    ''' <summary>
    ''' Row index last painted yellow in DG3, where -1 means none. DetallePartidosJugador resets it
    ''' to -1 because rebuilt rows no longer match the old index.
    ''' </summary>
    Dim OldSelRow As Short
    ''' <summary>
    ''' Row index last painted yellow in DG2, where -1 means none. DatosJugadorPorCompeticion resets it.
    ''' </summary>
    Dim OldSelRowCompe As Short = -1

    Private Sub FrmJugadorSeleccion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Places the form at the top-left corner of its container each time it loads.
        Me.Top = 0
        Me.Left = 0
    End Sub

    Private Sub FrmJugadorSeleccion_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        If bActivateJ = False Then
            bActivateJ = True
            ' Only the country and competition lists are loaded up front; the team and player
            ' combos are filled later by the selection handlers.
            CargarPaises(CbPais)
            CargarCompeticiones_TipoEquipo(CbCompe, 1, 2)
        End If
    End Sub

    ''' <summary>
    ''' Sets DG1 to 17 columns for the single summary row that ListarResumenJugador builds: eight
    ''' totals, then three groups of date, result and rival. Rows are not cleared here; the search
    ''' and player-selection handlers clear DG1 before filling it.
    ''' </summary>
    Sub PonerCabecerasDGResumen()
        ' ********************
        '    Total partidos participado
        ' ********************

        DG1.ColumnCount = 17
        DG1.AllowUserToAddRows = False
        DG1.AllowUserToDeleteRows = True
        DG1.AllowUserToOrderColumns = False
        DG1.ReadOnly = True

        DG1.Columns(0).HeaderText = "NPJ"
        DG1.Columns(1).HeaderText = "NGF"
        DG1.Columns(2).HeaderText = "NGC"
        DG1.Columns(3).HeaderText = "NTA"
        DG1.Columns(4).HeaderText = "NTR"
        DG1.Columns(5).HeaderText = "NMJ"
        DG1.Columns(6).HeaderText = "NMT"
        DG1.Columns(7).HeaderText = "NAG"
        DG1.Columns(8).HeaderText = "P.Debut"
        DG1.Columns(9).HeaderText = "Resul."
        DG1.Columns(10).HeaderText = "Rival"
        DG1.Columns(11).HeaderText = "P. Partido"
        DG1.Columns(12).HeaderText = "Resul."
        DG1.Columns(13).HeaderText = "Rival"
        DG1.Columns(14).HeaderText = "U.Partido"
        DG1.Columns(15).HeaderText = "Resul."
        DG1.Columns(16).HeaderText = "Rival"
        DG1.Columns(0).Width = 40
        DG1.Columns(1).Width = 40
        DG1.Columns(2).Width = 40
        DG1.Columns(3).Width = 40
        DG1.Columns(4).Width = 40
        DG1.Columns(5).Width = 40
        DG1.Columns(6).Width = 40
        DG1.Columns(7).Width = 40
        DG1.Columns(8).Width = 80
        DG1.Columns(9).Width = 60
        DG1.Columns(10).Width = 110
        DG1.Columns(11).Width = 80
        DG1.Columns(12).Width = 60
        DG1.Columns(13).Width = 110
        DG1.Columns(14).Width = 80
        DG1.Columns(15).Width = 60
        DG1.Columns(16).Width = 110

    End Sub
    Private Sub BtnBuscarJ_Click(sender As Object, e As EventArgs) Handles BtnBuscarJ.Click
        Dim cn As String
        Dim iSeleccion As Integer
        Dim iDorsal As Short
        Dim iOrdenJug As Integer
        Dim sNationalPl As String = ""

        ' Non-numeric input is ignored without any message; only a numeric id reaches the lookup.
        If IsNumeric(TxtId.Text) = True Then
            ' An empty result means the id matches no player; any other result is taken as the
            ' player's name and shown in TxtJug.
            cn = BuscarDatosJugador(TxtId.Text, sNationalPl, idSeleccionSel, iOrdenJug, iDorsal)
            Select Case cn
                Case ""
                    MsgBox("No existe el ID tecleado", MsgBoxStyle.Critical, "Atención")
                Case Else
                    TxtJug.Text = cn
                    ' Shared selection state. BtnCmd1, Button1, BtnChk and both grid double-click
                    ' handlers read idJugadorSel later, so it must be set before the grids are
                    ' used.
                    idJugadorSel = TxtId.Text
                    JugadorSel = cn
                    Me.Cursor = Cursors.WaitCursor
                    ' All three grids are emptied before refilling, because ListarResumenJugador
                    ' appends its row to DG1 without clearing it.
                    DG1.Rows.Clear()
                    DG2.Rows.Clear()
                    DG3.Rows.Clear()
                    ListarResumenJugador(idJugadorSel)
                    DatosJugadorPorCompeticion(TxtId.Text)
                    DetallePartidosJugador(TxtId.Text)
                    Me.Cursor = Cursors.Default
                    ' The check date is stored per player under the same 6 that the grid queries
                    ' use as idTipoProtagonista.
                    Label2.Text = "Datos comprobados a fecha de: " & GetFechaActualizacion(6, TxtId.Text, "FechaActualizacionSeleccion")
            End Select
        End If


    End Sub

    Private Sub CbEquipo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbEquipo.SelectedIndexChanged
        If CbEquipo.SelectedIndex < 0 Then Exit Sub
        ' Second step of the country path: fills cbJugador with the players of the team chosen in
        ' CbEquipo.
        CargarJugadoresEquipoFromMySqlToCb(bdMySQL, CbEquipo.SelectedItem.indice, cbJugador, "")
    End Sub

    ''' <summary>
    ''' First step of the country path. It clears the competition path's combos so that only one
    ''' path is active at a time. Setting CbCompe.SelectedIndex to -1 raises that combo's handler,
    ''' which returns at once because of its own negative-index guard. It then loads CbEquipo with
    ''' the teams of the chosen country, keyed by the item's indicealfa.
    ''' </summary>
    Private Sub CbPais_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbPais.SelectedIndexChanged
        If CbPais.SelectedIndex < 0 Then Exit Sub
        CbCompe.SelectedIndex = -1
        CbCompe.Text = ""
        CbEquipo2.SelectedIndex = -1
        CbEquipo2.Text = ""
        cbJugador.Text = ""
        cbJugador.SelectedIndex = -1
        CargarEquiposPaisTipoEq(CbEquipo, CbPais.SelectedItem.indicealfa, 0, 1, False, 2)
    End Sub

    ''' <summary>
    ''' Last step of either path. The chosen item supplies the id and name directly, and then the
    ''' same lookup as the search button confirms the id before the grids are filled.
    ''' </summary>
    Private Sub cbJugador_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbJugador.SelectedIndexChanged
        Dim cn As String
        Dim iSeleccion As Integer
        Dim iDorsal As Short
        Dim iOrdenJug As Integer
        Dim sNationalPl As String = ""

        If cbJugador.SelectedIndex < 0 Then Exit Sub
        TxtId.Text = cbJugador.SelectedItem.indice
        TxtJug.Text = cbJugador.SelectedItem.nombre
        JugadorSel = cbJugador.SelectedItem.nombre
        idJugadorSel = cbJugador.SelectedItem.indice

        ' The grids are cleared before the id check, so an id the lookup does not know leaves all
        ' three grids empty.
        DG1.Rows.Clear()
        DG2.Rows.Clear()
        DG3.Rows.Clear()
        If IsNumeric(TxtId.Text) = True Then
            cn = BuscarDatosJugador(TxtId.Text, sNationalPl, idSeleccionSel, iOrdenJug, iDorsal)
            Select Case cn
                Case ""
                    MsgBox("No existe el ID tecleado", MsgBoxStyle.Critical, "Atención")
                Case Else
                    Me.Cursor = Cursors.WaitCursor
                    ' CInt converts the text id here; the other two fill calls receive the string,
                    ' which is converted implicitly to their Integer parameter.
                    ListarResumenJugador(CInt(TxtId.Text))
                    DatosJugadorPorCompeticion(TxtId.Text)
                    DetallePartidosJugador(TxtId.Text)
                    Me.Cursor = Cursors.Default
                    Label2.Text = "Datos comprobados a fecha de: " & GetFechaActualizacion(6, TxtId.Text, "FechaActualizacionSeleccion")
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Defines DG2's 12 columns. Columns 10 and 11 carry the record ids that
    ''' DG2_CellMouseDoubleClick reads to decide whether a row can be deleted, so their positions
    ''' must not change.
    ''' </summary>
    Sub PonerCabecerasResumenCompeticiones()
        DG2.Rows.Clear()
        DG2.ColumnCount = 12
        DG2.AllowUserToAddRows = False
        DG2.AllowUserToDeleteRows = True
        DG2.AllowUserToOrderColumns = False
        DG2.ReadOnly = True

        DG2.Columns(0).HeaderText = "Competición"
        DG2.Columns(1).HeaderText = "Temp."
        DG2.Columns(2).HeaderText = "NPJ"
        DG2.Columns(3).HeaderText = "NGF"
        DG2.Columns(4).HeaderText = "NGC"
        DG2.Columns(5).HeaderText = "NTA"
        DG2.Columns(6).HeaderText = "NTR"
        DG2.Columns(7).HeaderText = "NMJ"
        DG2.Columns(8).HeaderText = "NMT"
        DG2.Columns(9).HeaderText = "NAG/PA"
        DG2.Columns(10).HeaderText = "idPalmares"
        DG2.Columns(11).HeaderText = "idCompeUnico"

        DG2.Columns(0).Width = 150
        DG2.Columns(1).Width = 45
        DG2.Columns(2).Width = 30
        DG2.Columns(3).Width = 30
        DG2.Columns(4).Width = 30
        DG2.Columns(5).Width = 30
        DG2.Columns(6).Width = 30
        DG2.Columns(7).Width = 35
        DG2.Columns(8).Width = 35
        DG2.Columns(9).Width = 30
        DG2.Columns(10).Width = 110
    End Sub
    ''' <summary>
    ''' Fills DG2 with one row per competition record for the player, oldest Year first. Only
    ''' records with at least one match played (NPJ &gt; 0) whose competition has idTipoEquipo 2 are
    ''' listed.
    ''' </summary>
    Sub DatosJugadorPorCompeticion(idJugador As Integer)
        Dim rsAux As Recordset
        Dim strSQL As String
        Dim row As DataGridViewRow
        Dim cell As DataGridViewCell

        PonerCabecerasResumenCompeticiones()
        OldSelRowCompe = -1

        ' Joins each record with its competition to get nbCompe; the player id is concatenated
        ' into the SQL text as a number.
        strSQL = "SELECT Palmares_Jugadores.*, CompeticionesUID.* FROM Palmares_Jugadores, CompeticionesUID "
        strSQL = strSQL & " WHERE idTipoProtagonista = " & 6
        strSQL = strSQL & " AND idProtagonista = " & Trim(idJugador)
        strSQL = strSQL & " AND NPJ > 0 "
        strSQL = strSQL & " AND Palmares_Jugadores.idCompeUnico = CompeticionesUID.idCompeUnico"
        strSQL = strSQL & " AND  CompeticionesUID.idTipoEquipo = " & Trim(2)
        strSQL = strSQL & " ORDER BY Year"
        rsAux = New ADODB.Recordset
        rsAux.Open(strSQL, bdMySQL, CursorTypeEnum.adOpenUnspecified, LockTypeEnum.adLockUnspecified)
        ' Cells are added in the same order as the headers set by
        ' PonerCabecerasResumenCompeticiones; a missing or reordered cell would shift every later
        ' column, including the two id columns.
        Do While rsAux.EOF = False
            row = New DataGridViewRow
            cell = New DataGridViewTextBoxCell()
            cell.Value = Trim(rsAux.Fields("nbCompe").Value)
            row.Cells.Add(cell)
            cell = New DataGridViewTextBoxCell()
            cell.Value = Trim(rsAux.Fields("Year").Value)
            row.Cells.Add(cell)
            cell = New DataGridViewTextBoxCell()
            cell.Value = Trim(rsAux.Fields("NPJ").Value)
            row.Cells.Add(cell)
            cell = New DataGridViewTextBoxCell()
            cell.Value = Trim(rsAux.Fields("NGF").Value)
            row.Cells.Add(cell)
            cell = New DataGridViewTextBoxCell()
            cell.Value = Trim(rsAux.Fields("NGC").Value)
            row.Cells.Add(cell)
            cell = New DataGridViewTextBoxCell()
            cell.Value = Trim(rsAux.Fields("NTA").Value)
            row.Cells.Add(cell)
            cell = New DataGridViewTextBoxCell()
            cell.Value = Trim(rsAux.Fields("NTR").Value)
            row.Cells.Add(cell)
            cell = New DataGridViewTextBoxCell()
            cell.Value = Trim(rsAux.Fields("NMJ").Value)
            row.Cells.Add(cell)
            cell = New DataGridViewTextBoxCell()
            cell.Value = Trim(rsAux.Fields("NMT").Value)
            row.Cells.Add(cell)
            cell = New DataGridViewTextBoxCell()
            cell.Value = Trim(rsAux.Fields("NAG").Value)
            row.Cells.Add(cell)
            cell = New DataGridViewTextBoxCell()
            cell.Value = Trim(rsAux.Fields("idPalmares").Value)
            row.Cells.Add(cell)
            cell = New DataGridViewTextBoxCell()
            cell.Value = Trim(rsAux.Fields("idCompeUnico").Value)
            row.Cells.Add(cell)
            DG2.Rows.Add(row)
            rsAux.MoveNext()
        Loop
        rsAux.Close()
        rsAux = Nothing
    End Sub
    ''' <summary>
    ''' Defines DG3's six columns. Column 5 holds idPalmaresPartido, which DG3_CellMouseDoubleClick
    ''' reads to find the row to delete.
    ''' </summary>
    Sub PonerCabecerasDetallePartidos()
        DG3.Rows.Clear()
        DG3.ColumnCount = 6
        DG3.AllowUserToAddRows = False
        DG3.AllowUserToDeleteRows = True
        DG3.AllowUserToOrderColumns = False
        DG3.ReadOnly = True

        DG3.Columns(0).HeaderText = "Competición"
        DG3.Columns(1).HeaderText = "Temp."
        DG3.Columns(2).HeaderText = "Fecha"
        DG3.Columns(3).HeaderText = "Rival"
        DG3.Columns(4).HeaderText = "Res."
        DG3.Columns(5).HeaderText = "Id"

        DG3.Columns(0).Width = 150
        DG3.Columns(1).Width = 45
        DG3.Columns(2).Width = 65
        DG3.Columns(3).Width = 90
        DG3.Columns(4).Width = 50
        DG3.Columns(5).Width = 150

    End Sub

    ''' <summary>
    ''' Fills DG3 with every match recorded for the player, ordered by date, and names the opposing
    ''' team through a join with Equipos. Unlike DatosJugadorPorCompeticion, this query has no NPJ
    ''' or idTipoEquipo filter.
    ''' </summary>
    Sub DetallePartidosJugador(idJugador As Integer)
        Dim rsAux As Recordset
        Dim strSQL As String
        Dim row As DataGridViewRow
        Dim cell As DataGridViewCell
        Dim sResultado As String
        Dim sAgregadoPartido As String

        PonerCabecerasDetallePartidos()

        OldSelRow = -1
        ' ********************
        '    Detalle partidos
        ' ********************
        strSQL = "SELECT Palmares_Jugadores_Partidos.*, CompeticionesUID.*, Equipos.NbEquipo FROM Palmares_Jugadores_Partidos, CompeticionesUID, Equipos"
        strSQL = strSQL & " WHERE idTipoProtagonista = " & 6
        strSQL = strSQL & " AND idProtagonista = " & Trim(idJugador)
        strSQL = strSQL & " AND Palmares_Jugadores_Partidos.idCompeUnico = CompeticionesUID.idCompeUnico"
        ' Inner join: a match whose idEquipoContrario has no row in Equipos is left out of the
        ' list.
        strSQL = strSQL & " AND Palmares_Jugadores_Partidos.idEquipoContrario = Equipos.idEquipo"
        strSQL = strSQL & " ORDER BY Fecha"
        rsAux = New ADODB.Recordset
        rsAux.Open(strSQL, bdMySQL, CursorTypeEnum.adOpenUnspecified, LockTypeEnum.adLockUnspecified)
        Do While rsAux.EOF = False
            row = New DataGridViewRow
            ' Nombre Competicion
            cell = New DataGridViewTextBoxCell()
            cell.Value = Trim(rsAux.Fields("nbCompe").Value)
            row.Cells.Add(cell)
            ' idTemporada
            cell = New DataGridViewTextBoxCell()
            cell.Value = Trim(rsAux.Fields("idTemporada").Value)
            row.Cells.Add(cell)
            ' Fecha comp.
            cell = New DataGridViewTextBoxCell()
            ' Fecha is read as yyyymmdd text, and the three Mid calls cut out characters 1-4, 5-6
            ' and 7-8, so eight digits yyyymmdd are shown as yyyy-mm-dd.
            cell.Value = Mid(Trim(rsAux.Fields("Fecha").Value), 1, 4) & "-" & Mid(Trim(rsAux.Fields("Fecha").Value), 5, 2) & "-" & Mid(Trim(rsAux.Fields("Fecha").Value), 7, 2)
            row.Cells.Add(cell)
            ' Nombre equipo
            cell = New DataGridViewTextBoxCell()
            cell.Value = Trim(rsAux.Fields("nbEquipo").Value)
            row.Cells.Add(cell)
            ' Resultado
            sResultado = Trim(rsAux.Fields("NGF").Value) & " - " & Trim(rsAux.Fields("NGC").Value)
            If rsAux.Fields("NGPF").Value <> 0 Or rsAux.Fields("NGPC").Value <> 0 Then
                sResultado = sResultado & "(" & Trim(rsAux.Fields("NGPF").Value) & "-" & Trim(rsAux.Fields("NGPC").Value) & ")"
            End If
            cell = New DataGridViewTextBoxCell()
            cell.Value = sResultado
            row.Cells.Add(cell)
            ' idPartido
            cell = New DataGridViewTextBoxCell()
            cell.Value = Trim(rsAux.Fields("idPalmaresPartido").Value)
            row.Cells.Add(cell)
            DG3.Rows.Add(row)
            rsAux.MoveNext()
        Loop
        rsAux.Close()
        rsAux = Nothing
    End Sub
    ''' <summary>
    ''' Sets iFormatoProcedencia to 1000, then opens FrmaAnadir modally. After the dialog closes, it
    ''' rebuilds all three grids for idJugadorSel, so they show the database as it stands then.
    ''' </summary>
    Private Sub BtnCmd1_Click(sender As Object, e As EventArgs) Handles BtnCmd1.Click
        iFormatoProcedencia = 1000
        Dim fDialogo = New FrmaAnadir
        fDialogo.ShowDialog()
        fDialogo.Close()
        fDialogo = Nothing
        Me.Cursor = Cursors.WaitCursor
        ListarResumenJugador(idJugadorSel)
        DatosJugadorPorCompeticion(idJugadorSel)
        DetallePartidosJugador(idJugadorSel)
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Builds the single DG1 row. It holds eight totals from GetSumEstadisticaJugador, one per
    ''' statistic name, followed by three matches from GetDatosPartidoSeleccion. The parameter has
    ''' no declared type, so it takes both the Integer idJugadorSel and the CInt value passed by the
    ''' player combo.
    ''' </summary>
    Sub ListarResumenJugador(idJugador)
        Dim rsAux As Recordset
        Dim strSQL As String
        Dim row As DataGridViewRow
        Dim cell As DataGridViewCell
        Dim aSplit() As String
        Dim sCamposPartido As String
        Dim iEstado As Short

        PonerCabecerasDGResumen()

        ' *************************
        '    Participaciones
        ' *************************
        row = New DataGridViewRow

        cell = New DataGridViewTextBoxCell()
        ' Every total reads the idJugador argument, the player being listed.
        cell.Value = GetSumEstadisticaJugador(idJugador, "NPJ")
        row.Cells.Add(cell)

        cell = New DataGridViewTextBoxCell()
        cell.Value = GetSumEstadisticaJugador(idJugador, "NGF")
        row.Cells.Add(cell)

        cell = New DataGridViewTextBoxCell()
        cell.Value = GetSumEstadisticaJugador(idJugador, "NGC")
        row.Cells.Add(cell)

        cell = New DataGridViewTextBoxCell()
        cell.Value = GetSumEstadisticaJugador(idJugador, "NTA")
        row.Cells.Add(cell)

        cell = New DataGridViewTextBoxCell()
        cell.Value = GetSumEstadisticaJugador(idJugador, "NTR")
        row.Cells.Add(cell)

        cell = New DataGridViewTextBoxCell()
        cell.Value = GetSumEstadisticaJugador(idJugador, "NMJ")
        row.Cells.Add(cell)

        cell = New DataGridViewTextBoxCell()
        cell.Value = GetSumEstadisticaJugador(idJugador, "NMT")
        row.Cells.Add(cell)

        cell = New DataGridViewTextBoxCell()
        cell.Value = GetSumEstadisticaJugador(idJugador, "NAG")
        row.Cells.Add(cell)

        ' GetDatosPartidoSeleccion returns '#'-separated fields, read here as yyyymmdd date,
        ' result and rival to match the DG1 headers. The reads of aSplit(1) and aSplit(2) need at
        ' least three fields.
        sCamposPartido = GetDatosPartidoSeleccion(idJugador, 0) 'Debut
        aSplit = Split(sCamposPartido, "#")
        cell = New DataGridViewTextBoxCell()
        cell.Value = Mid(aSplit(0), 1, 4) & "-" & Mid(aSplit(0), 5, 2) & "-" & Mid(aSplit(0), 7, 2)
        row.Cells.Add(cell)
        cell = New DataGridViewTextBoxCell()
        cell.Value = aSplit(1)
        row.Cells.Add(cell)
        cell = New DataGridViewTextBoxCell()
        cell.Value = aSplit(2)
        row.Cells.Add(cell)

        ' Mode 2 is called before mode 1 because the columns after the debut group are P. Partido
        ' (11-13) and then U.Partido (14-16); swapping the calls would swap those groups.
        sCamposPartido = GetDatosPartidoSeleccion(idJugador, 2)
        aSplit = Split(sCamposPartido, "#")
        cell = New DataGridViewTextBoxCell()
        cell.Value = Mid(aSplit(0), 1, 4) & "-" & Mid(aSplit(0), 5, 2) & "-" & Mid(aSplit(0), 7, 2)
        row.Cells.Add(cell)
        cell = New DataGridViewTextBoxCell()
        cell.Value = aSplit(1)
        row.Cells.Add(cell)
        cell = New DataGridViewTextBoxCell()
        cell.Value = aSplit(2)
        row.Cells.Add(cell)

        sCamposPartido = GetDatosPartidoSeleccion(idJugador, 1)
        aSplit = Split(sCamposPartido, "#")
        cell = New DataGridViewTextBoxCell()
        cell.Value = Mid(aSplit(0), 1, 4) & "-" & Mid(aSplit(0), 5, 2) & "-" & Mid(aSplit(0), 7, 2)
        row.Cells.Add(cell)
        cell = New DataGridViewTextBoxCell()
        cell.Value = aSplit(1)
        row.Cells.Add(cell)
        cell = New DataGridViewTextBoxCell()
        cell.Value = aSplit(2)
        row.Cells.Add(cell)
        ' The row is added only after all 17 cells exist, so DG1 always gets a complete row.
        DG1.Rows.Add(row)
    End Sub
    ''' <summary>
    ''' Works like BtnCmd1 but sets iFormatoProcedencia to 1001, and afterwards rebuilds only DG1
    ''' and DG3, leaving DG2 as it was.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        iFormatoProcedencia = 1001
        Dim fDialogo = New FrmaAnadir
        fDialogo.ShowDialog()
        fDialogo.Close()
        fDialogo = Nothing
        ListarResumenJugador(idJugadorSel)
        DetallePartidosJugador(idJugadorSel)
    End Sub

    ''' <summary>
    ''' After a Yes, stores today's local date as an eight-character yyyymmdd string for
    ''' idJugadorSel, then shows it by reading it back.
    ''' </summary>
    Private Sub BtnChk_Click(sender As Object, e As EventArgs) Handles BtnChk.Click
        Dim MensajeDeConfirmacion As MsgBoxResult = MsgBox("¿Quieres grabar que a día de hoy, los datos relativos a la selección de este jugador, están actualizados correctamenete?", MsgBoxStyle.YesNo, "Atención")
        Dim FechaActual As String
        Dim iAno As Integer
        Dim iMes As Integer
        Dim iDia As Integer
        Dim sProtagonistas As String
        Dim aSplit() As String
        Dim sFechaComprobacion As String
        Dim i As Integer
        Dim cn As String

        If MensajeDeConfirmacion = MsgBoxResult.No Then
            Exit Sub
        Else
            ' The year is padded to four digits and the month and day to two, so month 3 and day 7
            ' contribute "0307", matching the yyyymmdd layout that Fecha uses.
            FechaActual = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
            FechaActual = FechaActual & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
            FechaActual = FechaActual & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

            SetFechaActualizacion(6, idJugadorSel, "FechaActualizacionSeleccion", FechaActual)
            ' Reads the stored value back rather than showing FechaActual, so the label reflects
            ' what SetFechaActualizacion saved.
            Label2.Text = "Datos comprobados a fecha de: " & GetFechaActualizacion(6, TxtId.Text, "FechaActualizacionSeleccion")
        End If
    End Sub
    ''' <summary>
    ''' Highlights the double-clicked match row and offers to delete it. The previously highlighted
    ''' row is first painted white through OldSelRow, so only one row is yellow at a time.
    ''' </summary>
    Private Sub DG3_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DG3.CellMouseDoubleClick
        Dim iRow As Short
        Dim clRestore As Color
        Dim indice As Short
        Dim idPartido As Integer
        Dim cn As String
        Dim rsAux As Recordset
        Dim strSQL As String
        Dim MensajeDeConfirmacion As MsgBoxResult
        Dim i As Short

        ' A double-click on a header gives RowIndex -1 and is ignored.
        If e.RowIndex < 0 Then Exit Sub
        iRow = e.RowIndex

        If (OldSelRow > -1) Then
            clRestore = System.Drawing.Color.White
            For indice = 0 To DG3.Columns.Count - 1
                DG3.Item(indice, OldSelRow).Style.BackColor = clRestore
            Next
        End If
        OldSelRow = iRow

        For indice = 0 To DG3.Columns.Count - 1
            DG3.Item(indice, iRow).Style.BackColor = System.Drawing.Color.Yellow
        Next indice

        MensajeDeConfirmacion = MsgBox("¿Quieres eliminar el partido seleccionado de la lista?", MsgBoxStyle.YesNo, "Atención")
        If MensajeDeConfirmacion = MsgBoxResult.Yes Then
            ' Column 5 is idPalmaresPartido from DetallePartidosJugador; the trimmed string is
            ' converted implicitly to Integer.
            idPartido = Trim(DG3.Item(5, iRow).Value)
            strSQL = "SELECT * FROM Palmares_Jugadores_Partidos WHERE idPalmaresPartido = " & Trim(idPartido)
            rsAux = New ADODB.Recordset
            ' A dynamic cursor with optimistic locking is opened so the fetched row can be deleted
            ' through the recordset; the EOF check skips the delete when no row matches.
            rsAux.Open(strSQL, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rsAux.EOF = False Then rsAux.Delete(AffectEnum.adAffectCurrent)
            rsAux.Close()
            rsAux = Nothing
            ' Rebuilding DG3 also resets OldSelRow, because the deleted row's index no longer
            ' matches. DG1 and DG2 are not rebuilt here.
            DetallePartidosJugador(idJugadorSel)
        Else
            ' On No, OldSelRow equals the clicked row, so this removes the yellow highlight that
            ' was just applied.
            For i = 0 To DG3.Columns.Count - 1
                DG3.Item(i, OldSelRow).Style.BackColor = System.Drawing.Color.White
            Next
        End If
    End Sub
    ''' <summary>
    ''' Uses the same highlight-and-confirm flow as DG3, for competition records. Column 10 gives
    ''' idPalmares and column 11 gives idCompeUnico.
    ''' </summary>
    Private Sub DG2_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DG2.CellMouseDoubleClick
        Dim iRow As Short
        Dim clRestore As Color
        Dim indice As Short
        Dim iPalmares As Integer
        Dim cn As String
        Dim rsAux As Recordset
        Dim strSQL As String
        Dim MensajeDeConfirmacion As MsgBoxResult
        Dim i As Short
        Dim idCompeUnico As Integer

        If e.RowIndex < 0 Then Exit Sub
        iRow = e.RowIndex

        If (OldSelRowCompe > -1) Then
            clRestore = System.Drawing.Color.White
            For indice = 0 To DG2.Columns.Count - 1
                DG2.Item(indice, OldSelRowCompe).Style.BackColor = clRestore
            Next
        End If
        OldSelRowCompe = iRow

        For indice = 0 To DG2.Columns.Count - 1
            DG2.Item(indice, iRow).Style.BackColor = System.Drawing.Color.Yellow
        Next indice
        MensajeDeConfirmacion = MsgBox("¿Quieres eliminar el registro seleccionado de la lista?", MsgBoxStyle.YesNo, "Atención")
        If MensajeDeConfirmacion = MsgBoxResult.Yes Then
            iPalmares = Trim(DG2.Item(10, iRow).Value)
            idCompeUnico = Trim(DG2.Item(11, iRow).Value)
            ' Only records whose idCompeUnico is zero or less can be deleted here. Any positive
            ' value shows a warning and returns, and the row stays highlighted.
            If idCompeUnico > 0 Then
                MsgBox("El registro de la competición seleccionada no se puede eliminar de esta forma.", MsgBoxStyle.Exclamation, "Atención")
                Exit Sub
            End If
            strSQL = "SELECT * FROM Palmares_Jugadores WHERE idPalmares = " & Trim(iPalmares)
            rsAux = New ADODB.Recordset
            rsAux.Open(strSQL, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rsAux.EOF = False Then rsAux.Delete(AffectEnum.adAffectCurrent)
            rsAux.Close()
            rsAux = Nothing

            ' All three grids are rebuilt from the database after the delete.
            ListarResumenJugador(idJugadorSel)
            DetallePartidosJugador(idJugadorSel)
            DatosJugadorPorCompeticion(idJugadorSel)
        Else
            For i = 0 To DG2.Columns.Count - 1
                DG2.Item(i, OldSelRowCompe).Style.BackColor = System.Drawing.Color.White
            Next
        End If
    End Sub
    ''' <summary>
    ''' First step of the competition path. It clears the country path's combos and then loads
    ''' CbEquipo2 with the teams of the chosen competition. Clearing CbPais, CbEquipo and cbJugador
    ''' raises their handlers, which return at once on the -1 index.
    ''' </summary>
    Private Sub CbCompe_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbCompe.SelectedIndexChanged
        If CbCompe.SelectedIndex < 0 Then Exit Sub
        CbPais.SelectedIndex = -1 : CbPais.Text = ""
        CbEquipo.SelectedIndex = -1 : CbEquipo.Text = ""
        cbJugador.Text = "" : cbJugador.SelectedIndex = -1
        CargarEquipos(CbEquipo2, CbCompe.SelectedItem.indice)
    End Sub

    Private Sub CbEquipo2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbEquipo2.SelectedIndexChanged
        If CbEquipo2.SelectedIndex < 0 Then Exit Sub
        ' Players are loaded by both competition and team, so this reads CbCompe.SelectedItem. The
        ' country path clears CbEquipo2 before CbCompe's selection goes, so this handler exits on
        ' its guard before reaching an empty CbCompe.
        CargarJugadoresEquipoFromJugadoresTemporada(bdMySQL, CbCompe.SelectedItem.indice, CbEquipo2.SelectedItem.indice, cbJugador)
    End Sub
End Class

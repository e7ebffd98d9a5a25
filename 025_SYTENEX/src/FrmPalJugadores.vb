Public Class FrmPalJugadores
    Private Sub FrmPalJugadores_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Location = FrmMain.Location
        Me.Text = "PALMARÉS DE " & UCase(nbProtagonista) & "     ID=" & Trim(idProtagonista)


        cbTipoEqu.Items.Add(New ELista("[Todos]", -1, ""))
        cbTipoEqu.Items.Add(New ELista("Clubs", 1, ""))
        cbTipoEqu.Items.Add(New ELista("Selecciones", 2, ""))
        cbTipoEqu.SelectedIndex = 1


        ' The indice values 1, 2 and 3 drive the Select Case in Sacar_Palmares_Jugadores, decide
        ' which grid columns Añadir_Linea fills, and decide what the click and double-click
        ' handlers allow. Selecting index 2 fires cbPal_SelectedIndexChanged, so the grid is first
        ' filled here in the detailed view, before the editor combos below are loaded and while
        ' cbCom has no selection.
        cbPal.Items.Add(New ELista("Títulos", 1, ""))
        cbPal.Items.Add(New ELista("Trayectoria resumida", 2, ""))
        cbPal.Items.Add(New ELista("Trayectoria detallada", 3, ""))
        cbPal.SelectedIndex = 2

        ' cbCom (filter) and cbTComp (editor) are filled by the same loader, so
        ' cbCom_SelectedIndexChanged can find the same competition in cbTComp by comparing indice
        ' values.
        Call CargarCompeticiones_idUnico(Me.cbCom, 1, False, 0)
        Call CargarCompeticiones_idUnico(Me.cbTComp, 1, False, 0)
        ' The team, title and season combos feed the editor. dgvPAL_CellClick selects their
        ' entries by matching indice against grid columns 15, 14 and 19.
        Call CargarEquiposPaisTipoEq(cbEqT, "ZZZ", 0, 1, False, 0)
        Call CargarTitulos(cbTitT, 1, 1)
        Call CargarAnnos_Combo(cbTemD, 1960, 1, "DESC")
        Call CargarAnnos_Combo(cbTemH, 1960, 1, "DESC")

        'CARGAMOS COMBOS CON NUMEROS
        CargarNumeros(Me.CbNPJ, True)
        ' The six number combos hold the stat values that btnModificar saves. A row click selects
        ' the entry whose indice equals the grid cell, and an unmatched value leaves the combo
        ' empty.
        CargarNumeros(Me.CbNGM, True)
        CargarNumeros(Me.CbNGE, True)
        CargarNumeros(Me.CbNTA, True)
        CargarNumeros(Me.CbNTR, True)
        CargarNumeros(Me.CbNAG, True)

        ' Minutes are typed as free text. Empty means unknown: btnModificar stores it as -1, and a
        ' row click shows -1 as empty.
        TxtNMJ.Text = ""
        TxtNMT.Text = ""
        TxtNMS.Text = ""


        Me.txtIdJugador.Text = Trim(idProtagonista)
        Me.txtJugador.Text = Trim(nbProtagonista)
        Me.txtJugadorNC.Text = Trim(ncProtagonista)
    End Sub
    ''' <summary>
    ''' Limpiar_Campos runs before the guard, so the editor is also cleared when the selection
    ''' becomes -1.
    ''' </summary>
    Private Sub cbPal_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPal.SelectedIndexChanged
        Call Limpiar_Campos(True)
        If cbPal.SelectedIndex < 0 Then Exit Sub

        Call Sacar_Palmares_Jugadores()
    End Sub
    ''' <summary>
    ''' Clearing cbCom fires cbCom_SelectedIndexChanged, which clears the editor and then leaves at
    ''' its SelectedIndex guard without reloading. This keeps a competition picked under the
    ''' previous team type from filtering the detailed view. A single reload then follows.
    ''' </summary>
    Private Sub cbTipoEqu_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTipoEqu.SelectedIndexChanged
        Call Limpiar_Campos(True)
        If cbPal.SelectedIndex < 0 Then Exit Sub
        If cbTipoEqu.SelectedIndex < 0 Then Exit Sub

        cbCom.SelectedIndex = -1
        cbCom.Text = ""

        Call Limpiar_Campos(True)

        Call Sacar_Palmares_Jugadores()
    End Sub
    ''' <summary>
    ''' The grid is reloaded first because the reload does not touch cbTComp. Then the same
    ''' competition is preselected in the editor's cbTComp by comparing trimmed indice values. A
    ''' competition filter is also what lets dgvPAL_CellClick enable cbTemH for multi-season edits.
    ''' </summary>
    Private Sub cbCom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCom.SelectedIndexChanged
        Call Limpiar_Campos(True)

        If cbCom.SelectedIndex < 0 Then Exit Sub
        If cbPal.SelectedIndex < 0 Then Exit Sub
        If cbTipoEqu.SelectedIndex < 0 Then Exit Sub


        Call Sacar_Palmares_Jugadores()


        cbTComp.SelectedIndex = -1
        cbTComp.Text = ""
        For i As Short = 0 To cbTComp.Items.Count - 1
            If Trim(cbTComp.Items(i).indice) = Trim(cbCom.SelectedItem.indice) Then
                cbTComp.SelectedIndex = i
                Exit For
            End If
        Next i

    End Sub
    ''' <summary>
    ''' Resetting bLineaPar and iTemporadaAnterior makes the first row of every rebuild start a new
    ''' season in the default colour. Seasons then alternate default / WhiteSmoke. For example, rows
    ''' 2024, 2024, 2023 come out default, default, WhiteSmoke.
    ''' </summary>
    Public Sub Sacar_Palmares_Jugadores()

        bLineaPar = False
        iTemporadaAnterior = 0

        Select Case cbPal.SelectedItem.indice
            Case 1 : Call Sacar_Palmares_Jugadores_Titulos()
            Case 2 : Call Sacar_Palmares_Jugadores_Trayectoria()
            Case 3 : Call Sacar_Palmares_Jugadores_Trayectoria_Detallada()
        End Select

        ' After the refill, any selection left on row 0 is dropped, so no row looks picked while
        ' the editor is empty.
        If dgvPAL.RowCount > 0 Then
            dgvPAL.Rows(0).Selected = False
        End If

    End Sub
    ''' <summary>
    ''' Titles view: one query over all seasons, newest first and by descending idTitulo within a
    ''' season. Unlike the trajectory views, it adds no placeholder rows for empty seasons.
    ''' </summary>
    Public Sub Sacar_Palmares_Jugadores_Titulos()
        Dim rsTemp As ADODB.Recordset

        'CABECERAS DEL GRID
        Call Sacar_Palmares_Cabeceras(dgvPAL, cbPal.SelectedItem.indice)
        dgvPAL.Rows.Clear()

        sql = "SELECT idPalmares"
        sql = sql & ", idProtagonista"
        sql = sql & ", idTipoProtagonista"

        sql = sql & ", JUG.idTitulo"

        sql = sql & ", Year"
        sql = sql & ", JUG.Pais"
        sql = sql & ", JUG.idEquipo"
        sql = sql & ", ExtraInfo"
        sql = sql & ", idProtagonistaElvitra"
        sql = sql & ", JUG.idEquipoElvitra"
        sql = sql & ", JUG.idCompeUnico"
        sql = sql & ", JUG.idCompeElvitra"
        sql = sql & ", NPJ"
        sql = sql & ", NGF"
        sql = sql & ", NGC"
        sql = sql & ", NTA"
        sql = sql & ", NTR"
        sql = sql & ", NMJ"
        sql = sql & ", NMT"
        sql = sql & ", NMS"
        sql = sql & ", NAG"

        sql = sql & ", IFNULL(EQU.nbEquipo,'') as nbEquipo"

        sql = sql & ", IFNULL(TIT.nbTitulo,'') as nbTitulo"

        sql = sql & ", IFNULL(COM.nbCompe,'') as nbCompe"

        sql = sql & " FROM Palmares_Jugadores JUG"
        sql = sql & " LEFT OUTER JOIN Equipos           EQU ON JUG.idEquipo     = EQU.idEquipo"
        ' The sport condition sits in the join rather than in WHERE, so a record whose title does
        ' not match still appears, with an empty nbTitulo from IFNULL.
        sql = sql & " LEFT OUTER JOIN Palmares_Titulos  TIT ON JUG.idTitulo     = TIT.idTitulo AND TIT.idDeporte = 1"
        sql = sql & " LEFT OUTER JOIN CompeticionesUID  COM ON JUG.idCompeUnico = COM.idCompeUnico"

        sql = sql & " WHERE IdTipoProtagonista = " & Trim(6)
        sql = sql & "   AND idProtagonista = " & Trim(idProtagonista)
        ' With indice 1 or 2, the WHERE condition on EQU.idTipoEquipo also drops records whose
        ' idEquipo has no row in Equipos, because the outer join leaves that column NULL.
        Select Case cbTipoEqu.SelectedItem.indice
            Case 1, 2 : sql = sql & "   AND EQU.idTipoEquipo = " & Trim(cbTipoEqu.SelectedItem.INDICE)
        End Select

        ' With cbPal on Títulos, only records with idTitulo above 0 are kept. btnEliminarTIT sets
        ' idTitulo to 0, so a cleared title disappears from this view.
        Select Case cbPal.SelectedItem.indice
            Case 1 : sql = sql & "   AND JUG.idTitulo > 0 "
        End Select

        sql = sql & " ORDER BY Year DESC, idTitulo DESC"

        rsTemp = New ADODB.Recordset
        rsTemp.Open(sql, bdMySQL)
        While rsTemp.EOF = False
            Call Sacar_Palmares_Jugadores_Añadir_Linea(rsTemp)
            rsTemp.MoveNext()
        End While
        rsTemp.Close()
    End Sub
    ''' <summary>
    ''' Summarized view: one grouped query per season, from the current local year down to 1960 (in
    ''' 2025 that is 66 queries). The stats of each team within the season are summed. The recordset
    ''' has no title, competition or id-of-record fields, which is why Añadir_Linea fills those
    ''' columns only for views 1 and 3.
    ''' </summary>
    Public Sub Sacar_Palmares_Jugadores_Trayectoria()
        Dim rsTemp As ADODB.Recordset

        'CABECERAS DEL GRID
        Call Sacar_Palmares_Cabeceras(dgvPAL, cbPal.SelectedItem.indice)
        dgvPAL.Rows.Clear()


        Dim i As Short
        For i = My.Computer.Clock.LocalTime.Year To 1960 Step -1
            sql = "SELECT  idProtagonista"
            sql = sql & ", Year"

            sql = sql & ", JUG.idEquipo"
            sql = sql & ", IFNULL(EQU.nbEquipo,'') as nbEquipo"

            sql = sql & ", SUM(NPJ) as NPJ"
            sql = sql & ", SUM(NGF) as NGF"
            sql = sql & ", SUM(NGC) as NGC"
            sql = sql & ", SUM(NTA) as NTA"
            sql = sql & ", SUM(NTR) as NTR"
            sql = sql & ", SUM(NMJ) as NMJ"
            sql = sql & ", SUM(NMT) as NMT"
            sql = sql & ", SUM(NMS) as NMS"
            sql = sql & ", SUM(NAG) as NAG"

            sql = sql & " FROM Palmares_Jugadores JUG"
            sql = sql & " LEFT OUTER JOIN Equipos           EQU ON JUG.idEquipo = EQU.idEquipo"

            sql = sql & " WHERE IdTipoProtagonista = " & Trim(6)
            sql = sql & "   AND idProtagonista = " & Trim(idProtagonista)
            sql = sql & "   AND Year = " & Trim(i)
            Select Case cbTipoEqu.SelectedItem.indice
                Case 1, 2 : sql = sql & "   AND EQU.idTipoEquipo = " & Trim(cbTipoEqu.SelectedItem.INDICE)
            End Select

            sql = sql & " GROUP BY idProtagonista, Year, JUG.idEquipo, nbEquipo"

            sql = sql & " ORDER BY Year DESC, idEquipo"

            rsTemp = New ADODB.Recordset
            rsTemp.Open(sql, bdMySQL)

            ' A season with no records still gets a row through the empty-line variant, so every
            ' season from the current year to 1960 appears.
            If rsTemp.EOF Then
                Call Sacar_Palmares_Jugadores_Añadir_Linea_VACIA(i)
            Else
                While rsTemp.EOF = False
                    Call Sacar_Palmares_Jugadores_Añadir_Linea(rsTemp)
                    rsTemp.MoveNext()
                End While
            End If

            rsTemp.Close()

        Next i
    End Sub
    ''' <summary>
    ''' Detailed view: the same per-season loop as the summarized view, but with one row per record,
    ''' the title and competition joins, and the optional cbCom filter. The ids stored in columns
    ''' 13–18 are what the edit, delete and double-click handlers later read back.
    ''' </summary>
    Public Sub Sacar_Palmares_Jugadores_Trayectoria_Detallada()
        Dim rsTemp As ADODB.Recordset

        'CABECERAS DEL GRID
        Call Sacar_Palmares_Cabeceras(dgvPAL, cbPal.SelectedItem.indice)
        dgvPAL.Rows.Clear()


        Dim i As Short
        For i = My.Computer.Clock.LocalTime.Year To 1960 Step -1
            sql = "SELECT idPalmares"
            sql = sql & ", idProtagonista"
            sql = sql & ", idTipoProtagonista"

            sql = sql & ", JUG.idTitulo"

            sql = sql & ", Year"
            sql = sql & ", JUG.Pais"
            sql = sql & ", JUG.idEquipo"
            sql = sql & ", ExtraInfo"
            sql = sql & ", idProtagonistaElvitra"
            sql = sql & ", JUG.idEquipoElvitra"
            sql = sql & ", JUG.idCompeUnico"
            sql = sql & ", JUG.idCompeElvitra"
            sql = sql & ", NPJ"
            sql = sql & ", NGF"
            sql = sql & ", NGC"
            sql = sql & ", NTA"
            sql = sql & ", NTR"
            sql = sql & ", NMJ"
            sql = sql & ", NMT"
            sql = sql & ", NMS"
            sql = sql & ", NAG"

            sql = sql & ", IFNULL(EQU.nbEquipo,'') as nbEquipo"

            sql = sql & ", IFNULL(TIT.nbTitulo,'') as nbTitulo"

            sql = sql & ", IFNULL(COM.nbCompe,'') as nbCompe"

            sql = sql & " FROM Palmares_Jugadores JUG"
            sql = sql & " LEFT OUTER JOIN Equipos           EQU ON JUG.idEquipo     = EQU.idEquipo"
            sql = sql & " LEFT OUTER JOIN Palmares_Titulos  TIT ON JUG.idTitulo     = TIT.idTitulo AND TIT.idDeporte = 1"
            sql = sql & " LEFT OUTER JOIN CompeticionesUID  COM ON JUG.idCompeUnico = COM.idCompeUnico"

            sql = sql & " WHERE IdTipoProtagonista = " & Trim(6)
            sql = sql & "   AND idProtagonista = " & Trim(idProtagonista)
            sql = sql & "   AND Year = " & Trim(i)
            Select Case cbTipoEqu.SelectedItem.indice
                Case 1, 2 : sql = sql & "   AND EQU.idTipoEquipo = " & Trim(cbTipoEqu.SelectedItem.INDICE)
            End Select

            ' The competition filter exists only in this view. The other two views ignore cbCom.
            If cbCom.SelectedIndex >= 0 Then
                sql = sql & "   AND JUG.idCompeUnico = " & Trim(cbCom.SelectedItem.Indice)
            End If

            ' Within a season, rows are grouped by team and then sorted by title name.
            sql = sql & " ORDER BY Year DESC, idEquipo, nbTitulo"

            rsTemp = New ADODB.Recordset
            rsTemp.Open(sql, bdMySQL)
            If rsTemp.EOF Then
                Call Sacar_Palmares_Jugadores_Añadir_Linea_VACIA(i)
            Else
                While rsTemp.EOF = False
                    Call Sacar_Palmares_Jugadores_Añadir_Linea(rsTemp)
                    rsTemp.MoveNext()
                End While
            End If
            rsTemp.Close()

        Next i
    End Sub
    ''' <summary>
    ''' Appends one row at the bottom of dgvPAL using the column layout from
    ''' Sacar_Palmares_Cabeceras. Column 0 shows the season as Year-(Year+1), for example 2023 gives
    ''' "2023-2024". Column 19 keeps the bare year, which the click handler and the buttons use to
    ''' find the season and the record.
    ''' </summary>
    Public Sub Sacar_Palmares_Jugadores_Añadir_Linea(ByVal rsTmp As ADODB.Recordset)
        Dim i As Short

        dgvPAL.Rows.Add()
        dgvPAL.Item(0, dgvPAL.RowCount - 1).Value = Trim(rsTmp("Year").Value) & "-" & Trim(rsTmp("Year").Value + 1)

        dgvPAL.Item(1, dgvPAL.RowCount - 1).Value = rsTmp("nbEquipo").Value

        ' Only the title and detailed recordsets contain nbTitulo and nbCompe. In the summarized
        ' view columns 2 and 3 stay empty.
        Select Case cbPal.SelectedItem.indice
            Case 1, 3
                dgvPAL.Item(2, dgvPAL.RowCount - 1).Value = rsTmp("nbTitulo").Value
                dgvPAL.Item(3, dgvPAL.RowCount - 1).Value = Trim(rsTmp("nbCompe").Value)
        End Select

        dgvPAL.Item(4, dgvPAL.RowCount - 1).Value = rsTmp("NPJ").Value
        dgvPAL.Item(5, dgvPAL.RowCount - 1).Value = rsTmp("NGF").Value
        dgvPAL.Item(6, dgvPAL.RowCount - 1).Value = rsTmp("NGC").Value
        dgvPAL.Item(7, dgvPAL.RowCount - 1).Value = rsTmp("NTA").Value
        dgvPAL.Item(8, dgvPAL.RowCount - 1).Value = rsTmp("NTR").Value
        dgvPAL.Item(9, dgvPAL.RowCount - 1).Value = rsTmp("NMJ").Value
        dgvPAL.Item(10, dgvPAL.RowCount - 1).Value = rsTmp("NMT").Value
        dgvPAL.Item(11, dgvPAL.RowCount - 1).Value = rsTmp("NMS").Value
        dgvPAL.Item(12, dgvPAL.RowCount - 1).Value = rsTmp("NAG").Value

        dgvPAL.Item(15, dgvPAL.RowCount - 1).Value = rsTmp("idEquipo").Value

        dgvPAL.Item(19, dgvPAL.RowCount - 1).Value = Trim(rsTmp("Year").Value)

        ' The record ids are only selected in views 1 and 3. In the summarized view columns 13,
        ' 14, 16, 17 and 18 stay unset, and the click handler refuses edits there anyway.
        Select Case cbPal.SelectedItem.indice
            Case 1, 3
                dgvPAL.Item(16, dgvPAL.RowCount - 1).Value = rsTmp("idCompeUnico").Value
                dgvPAL.Item(13, dgvPAL.RowCount - 1).Value = rsTmp("idPalmares").Value
                dgvPAL.Item(14, dgvPAL.RowCount - 1).Value = rsTmp("idTitulo").Value

                dgvPAL.Item(17, dgvPAL.RowCount - 1).Value = rsTmp("idEquipoElvitra").Value
                dgvPAL.Item(18, dgvPAL.RowCount - 1).Value = rsTmp("idCompeElvitra").Value
        End Select

        ' A new season flips the stripe, while a row of the same season copies each cell colour
        ' from the row above (RowCount - 2). The first row of a rebuild always takes the
        ' new-season branch because iTemporadaAnterior was reset to 0, so a row above exists
        ' whenever the copy branch runs.
        If iTemporadaAnterior <> Trim(rsTmp("Year").Value) Then
            If bLineaPar = True Then
                'CAMBIO DE COLOR EN EL GRID
                For i = 0 To dgvPAL.ColumnCount - 1
                    dgvPAL.Item(i, dgvPAL.RowCount - 1).Style.BackColor = Color.WhiteSmoke
                Next i
                bLineaPar = False
            Else
                bLineaPar = True
            End If
        Else
            For i = 0 To dgvPAL.ColumnCount - 1
                dgvPAL.Item(i, dgvPAL.RowCount - 1).Style.BackColor = dgvPAL.Item(i, dgvPAL.RowCount - 2).Style.BackColor
            Next i
        End If

        iTemporadaAnterior = Trim(rsTmp("Year").Value)
    End Sub
    ''' <summary>
    ''' Adds a placeholder row for a season without records. Columns 1–3 stay blank, columns 4 up to
    ''' the last of the 30 columns get "-1", and then column 19 gets the year back and column 16
    ''' gets "-99". Because column 13 is also "-1", a double click on such a row in the detailed
    ''' view queries idPalmares = -1.
    ''' </summary>
    Public Sub Sacar_Palmares_Jugadores_Añadir_Linea_VACIA(ByVal iTem As Short)
        Dim i As Short

        dgvPAL.Rows.Add()
        dgvPAL.Item(0, dgvPAL.RowCount - 1).Value = Trim(iTem) & "-" & Trim(iTem + 1)

        For i = 4 To dgvPAL.ColumnCount - 1
            dgvPAL.Item(i, dgvPAL.RowCount - 1).Value = "-1"
        Next i

        dgvPAL.Item(19, dgvPAL.RowCount - 1).Value = Trim(iTem)
        dgvPAL.Item(16, dgvPAL.RowCount - 1).Value = "-99"

        ' The striping rule is the same as in Sacar_Palmares_Jugadores_Añadir_Linea, so
        ' placeholder rows alternate with real seasons.
        If iTemporadaAnterior <> iTem Then
            If bLineaPar = True Then
                'CAMBIO DE COLOR EN EL GRID
                For i = 0 To dgvPAL.ColumnCount - 1
                    dgvPAL.Item(i, dgvPAL.RowCount - 1).Style.BackColor = Color.WhiteSmoke
                Next i
                bLineaPar = False
            Else
                bLineaPar = True
            End If
        Else
            For i = 0 To dgvPAL.ColumnCount - 1
                dgvPAL.Item(i, dgvPAL.RowCount - 1).Style.BackColor = dgvPAL.Item(i, dgvPAL.RowCount - 2).Style.BackColor
            Next i
        End If

        iTemporadaAnterior = iTem
    End Sub
    ''' <summary>
    ''' Rebuilds the grid's fixed layout on every reload; the callers clear the rows right after.
    ''' The grid is read-only for the user, and all edits go through the editor controls.
    ''' </summary>
    Public Sub Sacar_Palmares_Cabeceras(ByVal dataGrid As DataGridView, ByVal iPal As Short)

        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True

        ' Thirty columns are created but only 0–19 get headers. Columns 0–12 are shown values and
        ' 13–19 carry ids and the year for the handlers. The loops that write "-1" from column 4
        ' to ColumnCount - 1 therefore also overwrite the id columns, which is why the callers
        ' restore column 19 afterwards.
        dataGrid.ColumnCount = 30

        dataGrid.Columns(0).HeaderText = "Temporada"
        dataGrid.Columns(2).HeaderText = "Titulo"
        dataGrid.Columns(1).HeaderText = "Equipo"
        dataGrid.Columns(3).HeaderText = "Competición"

        dataGrid.Columns(4).HeaderText = "PJ"
        dataGrid.Columns(5).HeaderText = "GF"
        dataGrid.Columns(6).HeaderText = "GC"
        dataGrid.Columns(7).HeaderText = "TA"
        dataGrid.Columns(8).HeaderText = "TR"

        dataGrid.Columns(9).HeaderText = "MJ"
        dataGrid.Columns(10).HeaderText = "MT"
        dataGrid.Columns(11).HeaderText = "MS"
        dataGrid.Columns(12).HeaderText = "AG/PAR"

        dataGrid.Columns(13).HeaderText = "idPalmares"
        dataGrid.Columns(14).HeaderText = "idTitulo"
        dataGrid.Columns(15).HeaderText = "idEquipo"
        dataGrid.Columns(16).HeaderText = "idCompe"
        dataGrid.Columns(17).HeaderText = "idEquipoElvitra"
        dataGrid.Columns(18).HeaderText = "idCompeElvitra"
        dataGrid.Columns(19).HeaderText = "Año"

        dataGrid.Columns(0).Width = 80
        dataGrid.Columns(2).Width = 200
        dataGrid.Columns(1).Width = 200
        dataGrid.Columns(3).Width = 200

        dataGrid.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dataGrid.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dataGrid.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft


    End Sub

    Private Sub FrmPalJugadores_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Move
    End Sub

    ''' <summary>
    ''' Loads the clicked row into the editor and stores its index in the shared iRowPalJUG, which
    ''' the three buttons use. A header click gives RowIndex -1 and does nothing. The summarized
    ''' view only shows a warning, because its rows are sums over several records.
    ''' </summary>
    Private Sub dgvPAL_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPAL.CellClick
        iRowPalJUG = e.RowIndex
        If iRowPalJUG < 0 Then Exit Sub


        Select Case cbPal.SelectedItem.indice
            Case 1
            Case 2 : MsgBox("NO SE PUEDE MODIFICAR NUNGÚN DATO DESDE ESTA OPCIÓN", vbExclamation)
                Exit Sub
            Case 3
        End Select

        Dim i As Short

        '--------------------------------------------------------------------------------------------------------
        cbTemD.SelectedIndex = -1
        cbTemD.Text = ""
        For i = 0 To cbTemD.Items.Count - 1
            If cbTemD.Items(i).indice = dgvPAL.Rows(iRowPalJUG).Cells(19).Value Then
                cbTemD.SelectedIndex = i
                Exit For
            End If
        Next i
        '--------------------------------------------------------------------------------------------------------
        cbTemH.SelectedIndex = -1
        cbTemH.Text = ""
        For i = 0 To cbTemH.Items.Count - 1
            If cbTemH.Items(i).indice = dgvPAL.Rows(iRowPalJUG).Cells(19).Value Then
                cbTemH.SelectedIndex = i
                Exit For
            End If
        Next i
        '--------------------------------------------------------------------------------------------------------
        cbEqT.SelectedIndex = -1
        cbEqT.Text = ""
        For i = 0 To cbEqT.Items.Count - 1
            If cbEqT.Items(i).indice = dgvPAL.Rows(iRowPalJUG).Cells(15).Value Then
                cbEqT.SelectedIndex = i
                Exit For
            End If
        Next i
        '--------------------------------------------------------------------------------------------------------
        cbTComp.SelectedIndex = -1
        cbTComp.Text = ""
        If Trim(dgvPAL.Rows(iRowPalJUG).Cells(16).Value) <> "-1" Then
            For i = 0 To cbTComp.Items.Count - 1
                If Trim(cbTComp.Items(i).indice) = Trim(dgvPAL.Rows(iRowPalJUG).Cells(16).Value) Then
                    cbTComp.SelectedIndex = i
                    Exit For
                End If
            Next i
        End If
        '--------------------------------------------------------------------------------------------------------
        cbTitT.SelectedIndex = -1
        cbTitT.Text = ""
        For i = 0 To cbTitT.Items.Count - 1
            If Trim(cbTitT.Items(i).indice) = Trim(dgvPAL.Rows(iRowPalJUG).Cells(14).Value) Then
                cbTitT.SelectedIndex = i
                Exit For
            End If
        Next i
        '--------------------------------------------------------------------------------------------------------
        CbNPJ.SelectedIndex = -1
        CbNPJ.Text = ""
        For i = 0 To CbNPJ.Items.Count - 1
            If Trim(CbNPJ.Items(i).indice) = Trim(dgvPAL.Rows(iRowPalJUG).Cells(4).Value) Then
                CbNPJ.SelectedIndex = i
                Exit For
            End If
        Next i
        '--------------------------------------------------------------------------------------------------------
        CbNGM.SelectedIndex = -1
        CbNGM.Text = ""
        For i = 0 To CbNGM.Items.Count - 1
            If Trim(CbNGM.Items(i).indice) = Trim(dgvPAL.Rows(iRowPalJUG).Cells(5).Value) Then
                CbNGM.SelectedIndex = i
                Exit For
            End If
        Next i
        '--------------------------------------------------------------------------------------------------------
        CbNGE.SelectedIndex = -1
        CbNGE.Text = ""
        For i = 0 To CbNGE.Items.Count - 1
            If Trim(CbNGE.Items(i).indice) = Trim(dgvPAL.Rows(iRowPalJUG).Cells(6).Value) Then
                CbNGE.SelectedIndex = i
                Exit For
            End If
        Next i
        '--------------------------------------------------------------------------------------------------------
        CbNTA.SelectedIndex = -1
        CbNTA.Text = ""
        For i = 0 To CbNTA.Items.Count - 1
            If Trim(CbNTA.Items(i).indice) = Trim(dgvPAL.Rows(iRowPalJUG).Cells(7).Value) Then
                CbNTA.SelectedIndex = i
                Exit For
            End If
        Next i
        '--------------------------------------------------------------------------------------------------------
        CbNTR.SelectedIndex = -1
        CbNTR.Text = ""
        For i = 0 To CbNTR.Items.Count - 1
            If Trim(CbNTR.Items(i).indice) = Trim(dgvPAL.Rows(iRowPalJUG).Cells(8).Value) Then
                CbNTR.SelectedIndex = i
                Exit For
            End If
        Next i
        '--------------------------------------------------------------------------------------------------------
        CbNAG.SelectedIndex = -1
        CbNAG.Text = ""
        For i = 0 To Me.CbNAG.Items.Count - 1
            If Trim(CbNAG.Items(i).indice) = Trim(dgvPAL.Rows(iRowPalJUG).Cells(12).Value) Then
                CbNAG.SelectedIndex = i
                Exit For
            End If
        Next i
        '--------------------------------------------------------------------------------------------------------
        TxtNMJ.Text = Trim(dgvPAL.Rows(iRowPalJUG).Cells(9).Value)
        If TxtNMJ.Text = "-1" Then TxtNMJ.Text = ""
        TxtNMT.Text = Trim(dgvPAL.Rows(iRowPalJUG).Cells(10).Value)
        If TxtNMT.Text = "-1" Then TxtNMT.Text = ""
        TxtNMS.Text = Trim(dgvPAL.Rows(iRowPalJUG).Cells(11).Value)
        If TxtNMS.Text = "-1" Then TxtNMS.Text = ""

        ' Extending an edit over several seasons is only possible while a filter competition is
        ' chosen in cbCom.
        cbTemH.Enabled = False
        If cbCom.SelectedIndex >= 0 Then cbTemH.Enabled = True

        btnEliminar.Enabled = True
        btnEliminarTIT.Enabled = True
        btnModificar.Enabled = True

    End Sub
    ''' <summary>
    ''' Clears the editor and disables the action buttons, leaving the grid untouched.
    ''' </summary>
    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Call Limpiar_Campos(True)
    End Sub
    ''' <summary>
    ''' Resets every editor input and forgets the selected row (iRowPalJUG = -1). It also disables
    ''' Eliminar, EliminarTIT and Modificar, which only dgvPAL_CellClick enables again. Clearing
    ''' cbTemH fires its handler, which leaves at its guard.
    ''' </summary>
    Public Sub Limpiar_Campos(ByVal bTodo As Boolean)

        cbEqT.SelectedIndex = -1
        cbEqT.Text = ""
        cbTComp.SelectedIndex = -1
        cbTComp.Text = ""
        cbTitT.SelectedIndex = -1
        cbTitT.Text = ""

        CbNPJ.SelectedIndex = -1 : CbNPJ.Text = ""
        CbNGM.SelectedIndex = -1 : CbNGM.Text = ""
        CbNGE.SelectedIndex = -1 : CbNGE.Text = ""
        CbNTA.SelectedIndex = -1 : CbNTA.Text = ""
        CbNTR.SelectedIndex = -1 : CbNTR.Text = ""
        CbNAG.SelectedIndex = -1 : CbNAG.Text = ""
        TxtNMJ.Text = ""
        TxtNMT.Text = ""
        TxtNMS.Text = ""

        iRowPalJUG = -1

        btnEliminar.Enabled = False
        btnEliminarTIT.Enabled = False
        btnModificar.Enabled = False

        cbTemD.SelectedIndex = -1
        cbTemD.Text = ""
        cbTemH.SelectedIndex = -1
        cbTemH.Text = ""

        cbTemD.Enabled = False
        cbTemH.Enabled = False
    End Sub
    ''' <summary>
    ''' Removes a title without deleting the record. It finds the player's record for the clicked
    ''' row's season (column 19), the team in cbEqT and the competition in cbTComp, then sets
    ''' idTitulo to 0. Only the first matching record is changed, because Update acts on the current
    ''' row.
    ''' </summary>
    Private Sub btnEliminarTIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminarTIT.Click
        Dim rsTemp As ADODB.Recordset


        If cbEqT.SelectedIndex = -1 Then MsgBox("DEBE DE ELEGIR UN EQUIPO", vbExclamation) : Exit Sub
        If cbTComp.SelectedIndex = -1 Then MsgBox("DEBE DE ELEGIR UNA COMPETICIÓN", vbExclamation) : Exit Sub

        SiNo = MsgBox("SE VA A ELIMINAR EL TÍTULO" & Chr(13) & Chr(13) & "¿ ESTÁS SEGURO ?", vbQuestion + vbYesNo)
        If SiNo = vbNo Then Exit Sub

        sql = "SELECT * FROM Palmares_Jugadores"
        sql = sql & " WHERE idProtagonista = " & Trim(idProtagonista)
        sql = sql & "   AND idTipoProtagonista = " & Trim(6)
        sql = sql & "   AND Year = " & Trim(dgvPAL.Rows(iRowPalJUG).Cells(19).Value)
        sql = sql & "   AND idEquipo = " & Trim(cbEqT.SelectedItem.indice)
        sql = sql & "   AND idCompeUnico = " & Trim(cbTComp.SelectedItem.indice)

        rsTemp = New ADODB.Recordset
        ' The ADO arguments 2 and 3 open a dynamic cursor with optimistic locking, so the
        ' recordset can be changed and written back.
        rsTemp.Open(sql, bdMySQL, 2, 3)

        If rsTemp.EOF Then
            MsgBox("ERROR NO ENCUENTRA LA COMPETICIÓN / TÍTULO DEL JUGADOR", vbCritical)
            rsTemp.Close()
            Exit Sub
        Else
            rsTemp.Fields("idTitulo").Value = 0
            rsTemp.Update()
        End If
        rsTemp.Close()

        ' The grid row is patched instead of reloaded. The grid marks "no title" with "-1" while
        ' the database holds 0.
        dgvPAL.Rows(iRowPalJUG).Cells(2).Value = ""
        dgvPAL.Rows(iRowPalJUG).Cells(14).Value = "-1"

        Call Limpiar_Campos(True)

        MsgBox("TÍTULO BORRADO", vbInformation)

    End Sub
    ''' <summary>
    ''' Deletes the record behind the clicked row. The season comes from column 19, the team from
    ''' cbEqT and the competition from column 16 of the grid rather than from cbTComp. Only the
    ''' first matching record is deleted.
    ''' </summary>
    Private Sub btnEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminar.Click
        Dim rsTemp As ADODB.Recordset

        ' Deletion is only offered while a filter competition is selected.
        If cbCom.SelectedIndex < 0 Then MsgBox("Hay que elegir un competición", vbCritical) : Exit Sub
        If cbEqT.SelectedIndex = -1 Then MsgBox("DEBE DE ELEGIR UN EQUIPO", vbExclamation) : Exit Sub

        SiNo = MsgBox("SE VA A ELIMINAR LA COMPETICIÓN" & Chr(13) & Chr(13) & "¿ ESTÁS SEGURO ?", vbQuestion + vbYesNo)
        If SiNo = vbNo Then Exit Sub

        sql = "SELECT * FROM Palmares_Jugadores"
        sql = sql & " WHERE idProtagonista = " & Trim(idProtagonista)
        sql = sql & "   AND idTipoProtagonista = " & Trim(6)
        sql = sql & "   AND Year = " & Trim(dgvPAL.Rows(iRowPalJUG).Cells(19).Value)
        sql = sql & "   AND idEquipo = " & Trim(cbEqT.SelectedItem.indice)
        sql = sql & "   AND idCompeUnico = " & Trim(dgvPAL.Rows(iRowPalJUG).Cells(16).Value)

        rsTemp = New ADODB.Recordset
        rsTemp.Open(sql, bdMySQL, 2, 3)

        If rsTemp.EOF Then
            MsgBox("ERROR NO ENCUENTRA LA COMPETICIÓN / TÍTULO DEL JUGADOR", vbCritical)
            rsTemp.Close()
            Exit Sub
        Else
            rsTemp.Fields("idTitulo").Value = 0
            rsTemp.Delete()
        End If
        rsTemp.Close()

        ' The row stays in the grid but is blanked like a placeholder: text columns emptied,
        ' columns 4 onward set to "-1" and the year restored. Column 16 ends as "-1" rather than
        ' the "-99" of a generated placeholder.
        dgvPAL.Rows(iRowPalJUG).Cells(2).Value = ""
        dgvPAL.Rows(iRowPalJUG).Cells(3).Value = ""
        dgvPAL.Rows(iRowPalJUG).Cells(1).Value = ""

        Dim i As Short
        Dim sAnno As String = Trim(dgvPAL.Rows(iRowPalJUG).Cells(19).Value)
        For i = 4 To dgvPAL.ColumnCount - 1
            dgvPAL.Item(i, iRowPalJUG).Value = "-1"
        Next i

        dgvPAL.Item(19, iRowPalJUG).Value = sAnno

        Call Limpiar_Campos(True)

        MsgBox("TÍTULO BORRADO", vbInformation)

    End Sub
    ''' <summary>
    ''' Saves the editor values for every season from cbTemD to cbTemH. For each season it updates
    ''' the record matching player, season, team and competition, or inserts one when none exists,
    ''' and then patches the grid. nb_Usuario is sFechaHoy, the hour and minute as two digits each
    ''' (09:05 gives "0905") and Maquina, cut to 50 characters.
    ''' </summary>
    Private Sub btnModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModificar.Click
        Dim iRowPalGrabar As Short
        Dim rsTemp As ADODB.Recordset
        Dim nb_Usuario As String
        Dim iDesde As Short
        Dim fecha, hora As Date


        nb_Usuario = Mid(sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & _
        String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Trim(Maquina), 1, 50)

        '(-1= Desconocido)

        If cbTemD.SelectedIndex < 0 Then MsgBox("DEBE DE ELEGIR UNA TEMPORADA", vbExclamation) : Exit Sub
        ' An empty "to" season defaults to the "from" season, giving a single-season edit.
        If cbTemH.SelectedIndex < 0 Then cbTemH.SelectedIndex = cbTemD.SelectedIndex
        If cbTemH.SelectedItem.indice < cbTemD.SelectedItem.indice Then _
            MsgBox("LA TEMPORADA HASTA DEBE DE SER MAYOR QUE LA TEMPORADA DESDE", vbExclamation) : Exit Sub

        If cbEqT.SelectedIndex = -1 Then MsgBox("DEBE DE ELEGIR UN EQUIPO", vbExclamation) : Exit Sub
        If cbTComp.SelectedIndex = -1 Then MsgBox("DEBE DE ELEGIR UNA COMPETICIÓN", vbExclamation) : Exit Sub

        If CbNPJ.SelectedIndex = -1 Then MsgBox("DEBE DE ELEGIR EL Nº DE PARTIDOS JUGADOS (-1=Desconocido)", vbExclamation) : Exit Sub
        If CbNGM.SelectedIndex = -1 Then MsgBox("DEBE DE ELEGIR EL Nº DE GOLES MARCADOS (-1=Desconocido)", vbExclamation) : Exit Sub
        If CbNGE.SelectedIndex = -1 Then MsgBox("DEBE DE ELEGIR EL Nº DE GOLES ENCAJADOS (-1=Desconocido)", vbExclamation) : Exit Sub
        If CbNTA.SelectedIndex = -1 Then MsgBox("DEBE DE ELEGIR EL Nº DE TARJETAS AMARILLAS (-1=Desconocido)", vbExclamation) : Exit Sub
        If CbNTR.SelectedIndex = -1 Then MsgBox("DEBE DE ELEGIR EL Nº DE TARJETAS ROJAS (-1=Desconocido)", vbExclamation) : Exit Sub
        If CbNAG.SelectedIndex = -1 Then MsgBox("DEBE DE ELEGIR EL Nº DE ASISTENCIAS DE GOL (-1=Desconocido)", vbExclamation) : Exit Sub

        ' The nested If accepts numbers and empty text, and rejects anything else. Empty is saved
        ' as -1.
        If IsNumeric(TxtNMJ.Text) = False Then If Trim(TxtNMJ.Text) <> "" Then MsgBox("EL VALOR DE MINUTOS JUGADOS DEBE SER NUMERICO O VACIO(desconocido)", vbExclamation) : Exit Sub
        If IsNumeric(TxtNMT.Text) = False Then If Trim(TxtNMT.Text) <> "" Then MsgBox("EL VALOR DE MINUTOS TITULAR DEBE SER NUMERICO O VACIO(desconocido)", vbExclamation) : Exit Sub
        If IsNumeric(TxtNMS.Text) = False Then If Trim(TxtNMS.Text) <> "" Then MsgBox("EL VALOR DE MINUTOS JUGADOS COMO SUPLENTE DEBE SER NUMERICO O VACIO(desconocido)", vbExclamation) : Exit Sub


        ' Grid patching starts at the clicked row. The index falls by one per season because the
        ' grid lists seasons newest first; for example, clicking row 5 for 2020 with a range up to
        ' 2022 patches rows 5, 4 and 3, when each season occupies one row.
        iRowPalGrabar = iRowPalJUG

        For iDesde = cbTemD.SelectedItem.indice To cbTemH.SelectedItem.indice
            sql = "SELECT * FROM Palmares_Jugadores"
            sql = sql & " WHERE idProtagonista = " & Trim(idProtagonista)
            sql = sql & "   AND idTipoProtagonista = " & Trim(6)
            sql = sql & "   AND Year = " & Trim(iDesde)
            sql = sql & "   AND idEquipo = " & Trim(cbEqT.SelectedItem.indice)
            sql = sql & "   AND idCompeUnico = " & Trim(cbTComp.SelectedItem.indice)

            rsTemp = New ADODB.Recordset
            rsTemp.Open(sql, bdMySQL, 2, 3)

            ' On insert, only the key and id fields are set here. The title, stats and audit
            ' fields below are written for both new and existing records.
            If rsTemp.EOF Then
                'NO ENCUENTRA LA COMPETICIÓN / TÍTULO DEL JUGADOR (ALTA)

                rsTemp.AddNew()
                rsTemp.Fields("idProtagonista").Value = idProtagonista
                rsTemp.Fields("idTipoProtagonista").Value = CShort(6)
                rsTemp.Fields("Year").Value = Trim(iDesde)

                rsTemp.Fields("idEquipo").Value = Trim(cbEqT.SelectedItem.indice)

                rsTemp.Fields("idEquipoElvitra").Value = Trim(cbEqT.SelectedItem.indiceAlfa)

                rsTemp.Fields("idCompeUnico").Value = Trim(cbTComp.SelectedItem.indice)
                rsTemp.Fields("idCompeElvitra").Value = Trim(cbTComp.SelectedItem.indiceAlfa)
                rsTemp.Fields("idProtagonistaElvitra").Value = idProtagonistaOP
            End If

            ' The title is reset to 0 before applying cbTitT, so saving with no title chosen
            ' removes an existing title.
            rsTemp.Fields("idTitulo").Value = 0
            If cbTitT.SelectedIndex >= 0 Then
                rsTemp.Fields("idTitulo").Value = cbTitT.SelectedItem.indice
            End If
            rsTemp.Fields("Pais").Value = "ZZZ"
            rsTemp.Fields("usrModif").Value = nb_Usuario

            rsTemp.Fields("NPJ").Value = Trim(CbNPJ.SelectedItem.indice)
            rsTemp.Fields("NGF").Value = Trim(CbNGM.SelectedItem.indice)
            rsTemp.Fields("NGC").Value = Trim(CbNGE.SelectedItem.indice)
            rsTemp.Fields("NTA").Value = Trim(CbNTA.SelectedItem.indice)
            rsTemp.Fields("NTR").Value = Trim(CbNTR.SelectedItem.indice)

            rsTemp.Fields("NAG").Value = Trim(CbNAG.SelectedItem.indice)

            If Trim(TxtNMJ.Text) <> "" Then
                rsTemp.Fields("NMJ").Value = Trim(Me.TxtNMJ.Text)
            Else
                rsTemp.Fields("NMJ").Value = -1
            End If

            If Trim(TxtNMT.Text) <> "" Then
                rsTemp.Fields("NMT").Value = Trim(Me.TxtNMT.Text)
            Else
                rsTemp.Fields("NMT").Value = -1
            End If

            If Trim(TxtNMS.Text) <> "" Then
                rsTemp.Fields("NMS").Value = Trim(Me.TxtNMS.Text)
            Else
                rsTemp.Fields("NMS").Value = -1
            End If

            rsTemp.Update()
            rsTemp.Close()

            ' The grid row mirrors what was saved, using the names from the combos instead of a
            ' reload. A missing title is shown as an empty name with "-1" in column 14.
            dgvPAL.Rows(iRowPalGrabar).Cells(2).Value = ""
            dgvPAL.Rows(iRowPalGrabar).Cells(14).Value = "-1"
            If cbTitT.SelectedIndex >= 0 Then
                dgvPAL.Rows(iRowPalGrabar).Cells(2).Value = cbTitT.SelectedItem.nombre
                dgvPAL.Rows(iRowPalGrabar).Cells(14).Value = cbTitT.SelectedItem.indice
            End If

            dgvPAL.Rows(iRowPalGrabar).Cells(1).Value = cbEqT.SelectedItem.nombre
            dgvPAL.Rows(iRowPalGrabar).Cells(15).Value = cbEqT.SelectedItem.indice
            dgvPAL.Rows(iRowPalGrabar).Cells(17).Value = cbEqT.SelectedItem.indiceAlfa

            dgvPAL.Rows(iRowPalGrabar).Cells(3).Value = cbTComp.SelectedItem.nombre
            dgvPAL.Rows(iRowPalGrabar).Cells(16).Value = cbTComp.SelectedItem.indice
            dgvPAL.Rows(iRowPalGrabar).Cells(18).Value = cbTComp.SelectedItem.indicealfa

            dgvPAL.Rows(iRowPalGrabar).Cells(4).Value = Trim(CbNPJ.SelectedItem.indice)
            dgvPAL.Rows(iRowPalGrabar).Cells(5).Value = Trim(CbNGM.SelectedItem.indice)
            dgvPAL.Rows(iRowPalGrabar).Cells(6).Value = Trim(CbNGE.SelectedItem.indice)
            dgvPAL.Rows(iRowPalGrabar).Cells(7).Value = Trim(CbNTA.SelectedItem.indice)
            dgvPAL.Rows(iRowPalGrabar).Cells(8).Value = Trim(CbNTR.SelectedItem.indice)

            dgvPAL.Rows(iRowPalGrabar).Cells(12).Value = Trim(CbNAG.SelectedItem.indice)

            If Trim(TxtNMJ.Text) <> "" Then
                dgvPAL.Rows(iRowPalGrabar).Cells(9).Value = Trim(Me.TxtNMJ.Text)
            Else
                dgvPAL.Rows(iRowPalGrabar).Cells(9).Value = "-1"
            End If


            If Trim(TxtNMT.Text) <> "" Then
                dgvPAL.Rows(iRowPalGrabar).Cells(10).Value = Trim(Me.TxtNMT.Text)
            Else
                dgvPAL.Rows(iRowPalGrabar).Cells(10).Value = "-1"
            End If

            If Trim(TxtNMS.Text) <> "" Then
                dgvPAL.Rows(iRowPalGrabar).Cells(11).Value = Trim(Me.TxtNMS.Text)
            Else
                dgvPAL.Rows(iRowPalGrabar).Cells(11).Value = "-1"
            End If

            iRowPalGrabar -= 1
        Next iDesde


        ' The editor is cleared once, after all seasons are written.
        Call Limpiar_Campos(True)


        MsgBox("COMPETICION ACTUALIZADA", vbInformation)
    End Sub
    ''' <summary>
    ''' Only warns when "to" is earlier than "from"; the selection is kept. btnModificar repeats the
    ''' check before saving.
    ''' </summary>
    Private Sub cbTemH_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTemH.SelectedIndexChanged
        If cbTemH.SelectedIndex < 0 Then Exit Sub

        If cbTemH.SelectedItem.indice < cbTemD.SelectedItem.indice _
         Then MsgBox("LA TEMPORADA HASTA DEBE DE SER MAYOR QUE LA TEMPORADA DESDE", vbExclamation) : Exit Sub
    End Sub

    ''' <summary>
    ''' Only the detailed view reacts: the titles view does nothing and the summarized view leaves
    ''' at once. The row is painted yellow before the question, so the user sees which record is
    ''' meant. If the answer is No, the yellow stays until the next rebuild.
    ''' </summary>
    Private Sub dgvPAL_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPAL.CellDoubleClick
        Dim iRowPalGrabar As Short
        Dim iCol As Short
        Dim rsTemp As ADODB.Recordset
        Dim sSql As String

        Select Case cbPal.SelectedItem.indice
            Case 1
            Case 2 : Exit Sub


            Case 3
                iRowPalGrabar = e.RowIndex
                If iRowPalGrabar < 0 Then Exit Sub

                For iCol = 0 To dgvPAL.Columns.Count - 1
                    dgvPAL.Item(iCol, iRowPalGrabar).Style.BackColor = Color.Yellow
                Next iCol

                Dim siPal As Integer
                ' Column 13 holds idPalmares in the detailed view, and "-1" on placeholder rows.
                siPal = Trim(dgvPAL.Item(13, iRowPalGrabar).Value)

                Dim respuesta As MsgBoxResult
                respuesta = MsgBox("¿Quieres eliminar la linea seleccionada?", vbYesNo, "Atención")
                If respuesta = vbYes Then
                    sSql = "SELECT * FROM Palmares_Jugadores WHERE idPalmares = " & Trim(siPal)

                    rsTemp = New ADODB.Recordset
                    rsTemp.Open(sSql, bdMySQL, 2, 3)

                    ' Delete(1) removes only the current record, the one matching the single
                    ' idPalmares.
                    If rsTemp.EOF = False Then rsTemp.Delete(1)

                    rsTemp.Close()
                    rsTemp = Nothing

                    dgvPAL.Rows.Clear()

                    ' A full reload rebuilds the grid and its striping, since deleting a record
                    ' can leave a season empty.
                    Call Sacar_Palmares_Jugadores()

                End If

        End Select

    End Sub
End Class

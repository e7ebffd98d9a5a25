' Runs a multi-purpose utility window whose behaviour is chosen by the shared value
' iFormatoProcedencia (2200 to 2206). The load handler shows or hides group boxes and fills the
' combo boxes for the chosen mode. A selection in cbDep, cbCom or cbEqu then calls a matching pair
' of routines: one lays out the dgvInfo columns, and the other runs an ADODB query against bdMySQL
' and fills the rows. Most modes are read-only listings of teams or players. In mode 2205 the grid
' is editable, and the accept button first validates the edited appearance counts with
' ComprobarJugadoresInt before writing them through ActualizarDatosInternacionalidades. In mode
' 2206, picking a competition starts a long batch of updates.
Imports ADODB
Public Class FrmUtils

    ''' <summary>
    ''' Pins the form to the top-left corner, then prepares the controls for the current mode. Any
    ''' value outside 2200 to 2206 leaves the controls as designed and loads nothing.
    ''' </summary>
    Private Sub FrmUtils_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Short

        Me.Top = 0
        Me.Left = 0

        Select Case iFormatoProcedencia
            Case 2203
                GroupBox2.Visible = False
                GroupBox8.Visible = True
                Cargar_Conceptos(cbDep, 4, "nbConcepto")
                ' Setting SelectedIndex raises cbDep_SelectedIndexChanged at once. That handler
                ' has no branch for 2203, so here the loop only fixes the sport. If no item has
                ' indice 1, nothing is selected.
                For i = 0 To cbDep.Items.Count - 1
                    If cbDep.Items(i).indice = 1 Then
                        cbDep.SelectedIndex = i
                        Exit For
                    End If
                Next
                ' Disabled after the selection, so the user cannot switch sport and the combo
                ' stays on indice 1.
                cbDep.Enabled = False
                ' Competitions go into cbCom; picking one fires cbCom_SelectedIndexChanged, which
                ' builds the team check grid.
                GetCompeticionesFichas_Cb(cbCom)
            Case 2200
                GroupBox2.Visible = False
                GroupBox8.Visible = False
                Cargar_Conceptos(cbDep, 4, "nbConcepto")
                ' Same lookup as in 2203, but here the selection event immediately fills the grid
                ' with teams lacking a coach. If no item matches, the grid stays empty.
                For i = 0 To cbDep.Items.Count - 1
                    If cbDep.Items(i).indice = 1 Then
                        cbDep.SelectedIndex = i
                        Exit For
                    End If
                Next
                cbDep.Enabled = False

            Case 2201
                GroupBox2.Visible = False
                GroupBox8.Visible = False
                Cargar_Conceptos(cbDep, 4, "nbConcepto")
                ' Selecting indice 1 here immediately lists teams lacking a president.
                For i = 0 To cbDep.Items.Count - 1
                    If cbDep.Items(i).indice = 1 Then
                        cbDep.SelectedIndex = i
                        Exit For
                    End If
                Next
                cbDep.Enabled = False
            Case 2202
                GroupBox1.Visible = False
                GroupBox8.Visible = True

                GroupBox2.Visible = False
                ' Only the competition combo is shown; choosing one lists players with no
                ' trajectory.
                CargarCompeticiones_Temporadas(cbCom, 1)
            Case 2204
                GroupBox1.Visible = True
                GroupBox1.Text = "Más o Menos jugadores de"
                GroupBox8.Visible = False
                GroupBox2.Visible = True
                GroupBox2.Text = "Número de jugadores"
                ' In this mode cbDep is reused as a more/less switch. Its indice 1 means strictly
                ' more than and 2 means strictly less than, as ListarNumJugadores reads them.
                ' Selecting index 0 fires cbDep_SelectedIndexChanged, which ignores 2204.
                cbDep.Items.Add(New ELista("Más de...", 1, "+"))
                cbDep.Items.Add(New ELista("Menos de...", 2, "-"))
                cbDep.SelectedIndex = 0
                Dim x As Short
                x = 16
                ' Fills cbEqu with the thresholds 16 through 35 inclusive, twenty entries whose
                ' indice is the number itself; picking one runs the listing.
                Do While x <= 35
                    cbEqu.Items.Add(New ELista(Trim(x), x, Trim(x)))
                    x = x + 1
                Loop
            Case 2205
                GroupBox1.Visible = False
                GroupBox8.Visible = True
                GroupBox2.Visible = False
                ' Picking a competition here reveals the team combo and fills it with that
                ' competition's teams.
                CargarCompeticiones_Temporadas(cbCom, 1)
            Case 2206
                GroupBox1.Visible = False
                GroupBox8.Visible = True
                GroupBox2.Visible = False
                ' Competitions come from a different loader in this mode; selecting one starts the
                ' batch in cbCom_SelectedIndexChanged.
                CargarCompeticiones_TipoEquipo(cbCom, 1, 2)

        End Select
    End Sub

    ''' <summary>
    ''' Only modes 2200 and 2201 react here. The -1 guard skips events raised when no item is
    ''' selected.
    ''' </summary>
    Private Sub cbDep_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDep.SelectedIndexChanged
        If cbDep.SelectedIndex > -1 Then
            Select Case iFormatoProcedencia
                Case 2200
                    GroupBox7.Text = "Equipos sin entrenador"
                    PonerCabecerasEquipos(dgvInfo)
                    ' The condition string is appended verbatim to the WHERE clause, so it must be
                    ' a complete SQL boolean expression. Both 0 and 4097 in idEntrenador count as
                    ' a match.
                    ListarEquiposFichas(dgvInfo, "(idEntrenador = 0 OR idEntrenador = 4097)", cbDep.SelectedItem.indice)
                Case 2201
                    GroupBox7.Text = "Equipos sin presidenter"
                    PonerCabecerasEquipos(dgvInfo)
                    ListarEquiposFichas(dgvInfo, "idPresidente = 0", cbDep.SelectedItem.indice)
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Five read-only columns whose order must match the cells written by ListarEquipos and
    ''' ListarEquiposFichas: name, country, then the three ids.
    ''' </summary>
    Public Sub PonerCabecerasEquipos(ByVal dataGrid As DataGridView)
        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True
        dataGrid.ColumnCount = 5
        dataGrid.Columns(0).HeaderText = "Equipo"
        dataGrid.Columns(1).HeaderText = "Pais"
        dataGrid.Columns(2).HeaderText = "idEquipo"
        dataGrid.Columns(3).HeaderText = "idEquipoElvitra"
        dataGrid.Columns(4).HeaderText = "idEquipoGsm"
        dataGrid.Columns(0).Width = 250
        dataGrid.Columns(1).Width = 150
        dataGrid.Columns(2).Width = 100
        dataGrid.Columns(3).Width = 100
        dataGrid.Columns(4).Width = 100
    End Sub

    ''' <summary>
    ''' Lists the teams of one sport that also satisfy sCond, which is inserted after AND unchanged.
    ''' Each row fills columns 0 to 4 in the layout from PonerCabecerasEquipos. The grid is cleared
    ''' first, so an empty result leaves it empty.
    ''' </summary>
    Public Sub ListarEquipos(ByVal dgvpal As DataGridView, ByVal sCond As String, ByVal idDeporte As Short)
        Dim rsPal As Recordset
        Dim sql As String

        sql = "SELECT  * FROM Equipos WHERE idDeporte = " & Trim(idDeporte) & " AND " & sCond
        rsPal = New Recordset
        rsPal.Open(sql, bdMySQL)
        dgvpal.Rows.Clear()
        Do While Not rsPal.EOF
            ' Rows.Add appends a row that RowCount - 1 then addresses. This relies on
            ' AllowUserToAddRows being False; otherwise the last row would be the new-row
            ' placeholder.
            dgvpal.Rows.Add()
            dgvpal(0, dgvpal.RowCount - 1).Value = Trim(rsPal.Fields("nbEquipo").Value)
            dgvpal(1, dgvpal.RowCount - 1).Value = Trim(rsPal.Fields("Pais").Value)
            dgvpal(2, dgvpal.RowCount - 1).Value = Trim(rsPal.Fields("idEquipo").Value)
            dgvpal(3, dgvpal.RowCount - 1).Value = Trim(rsPal.Fields("idEquipoElvitra").Value)
            dgvpal(4, dgvpal.RowCount - 1).Value = Trim(rsPal.Fields("idEquipoGsm").Value)
            rsPal.MoveNext()
        Loop
        rsPal.Close()
        rsPal = Nothing
    End Sub

    ''' <summary>
    ''' Dispatches on the mode when a competition is picked. The listing branches set the wait
    ''' cursor around the fill, because each row may call further helpers.
    ''' </summary>
    Private Sub cbCom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCom.SelectedIndexChanged
        Select Case iFormatoProcedencia
            Case 2203
                Me.Cursor = Cursors.WaitCursor
                PonerCabecerarEquipoCompe(dgvInfo)
                ListarEquiposCompe_Chk(dgvInfo, cbCom.SelectedItem.indice)
                Me.Cursor = Cursors.Default

            Case 2202
                Me.Cursor = Cursors.WaitCursor
                PonerCabeceraJugadoresSinTrayectoria(dgvInfo)
                ListarJugadoresSinTrayectoria(dgvInfo, cbCom.SelectedItem.indice)
                Me.Cursor = Cursors.Default

            Case 2205
                GroupBox2.Visible = True
                ' Fills cbEqu with the competition's teams; the player grid appears only after a
                ' team is picked in cbEqu_SelectedIndexChanged.
                CargarEquipos(cbEqu, cbCom.SelectedItem.indice)

            Case 2206

                Dim continuar As MsgBoxResult
                ' Answering No exits before the cursor changes or any step runs.
                continuar = MsgBox("Este proceso es largo, actualiza previamente las estadisticas de todas las competiciones de selecciones. ¿Quieres continuar?", vbYesNo, "atención")
                If continuar = vbNo Then Exit Sub

                Me.Cursor = Cursors.WaitCursor
                Dim idTemp, alfas(), idx, idy As String
                ' The item's indicealfa holds '#'-separated fields. The third and fourth (indexes
                ' 2 and 3) are passed to BajarArchivoF40, so the string needs at least four fields
                ' or the indexing throws.
                alfas = Split(cbCom.SelectedItem.indicealfa, "#")
                idx = alfas(2)
                idy = alfas(3)
                ' The four steps run in this order, and the value returned by BajarArchivoF40 goes
                ' straight to ActualizarInternacionalidadesDesdeF40. The cursor is reset only if
                ' every step returns normally.
                CargarPartidosSeleccionesAutomaticamente()
                ActualizarEstadisticasCompeticionesSeleccion(bdMySQL)
                idTemp = BajarArchivoF40(idx, idy)
                ActualizarInternacionalidadesDesdeF40(idTemp)
                Me.Cursor = Cursors.Default
                MsgBox("Datos Actualizados", MsgBoxStyle.Information, "Atención")

        End Select
    End Sub


    ''' <summary>
    ''' Reacts to a pick in cbEqu, which holds a threshold in mode 2204 and a team in mode 2205.
    ''' </summary>
    Private Sub cbEqu_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbEqu.SelectedIndexChanged
        Select Case iFormatoProcedencia
            Case 2204
                Me.Cursor = Cursors.WaitCursor
                PonerCabecerarNumJugadores(dgvInfo)
                ' Passes cbDep's indice (1 for more, 2 for less) and the chosen threshold. For
                ' example, 'Más de...' with 20 lists pairs whose squad count is 21 or more.
                ListarNumJugadores(dgvInfo, cbDep.SelectedItem.indice, cbEqu.SelectedItem.indice)
                Me.Cursor = Cursors.Default
            Case 2205
                GroupBox4.Text = "Internacionalidades Jugador"
                Me.Cursor = Cursors.WaitCursor
                PonerCabecerarJugadoresInt(dgvInfo)
                ' In mode 2205 cbEqu is filled only after a competition pick, so cbCom already has
                ' a selection when this runs.
                ListarJugadoresInt(dgvInfo, cbCom.SelectedItem.indice, cbEqu.SelectedItem.indice)
                Me.Cursor = Cursors.Default
                ' Each new team pick re-enables the save button, which btnAceptar_Click disables
                ' after a successful write.
                btnAceptar.Text = "Actualizar Lista en la B.D."
                btnAceptar.Width = 250
                btnAceptar.Left = GroupBox2.Left
                btnAceptar.Enabled = True
                btnAceptar.Visible = True

        End Select
    End Sub


    ''' <summary>
    ''' Four read-only columns matching what ListarEquiposCompe_Chk writes: team, president name,
    ''' coach name and squad count.
    ''' </summary>
    Public Sub PonerCabecerarEquipoCompe(ByVal dataGrid As DataGridView)
        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True
        dataGrid.ColumnCount = 4
        dataGrid.Columns(0).HeaderText = "Equipo"
        dataGrid.Columns(1).HeaderText = "Presidente"
        dataGrid.Columns(2).HeaderText = "Entrenador"
        dataGrid.Columns(3).HeaderText = "Jugadores en Plantilla"
        dataGrid.Columns(0).Width = 210
        dataGrid.Columns(1).Width = 230
        dataGrid.Columns(2).Width = 230
        dataGrid.Columns(3).Width = 200

    End Sub

    ''' <summary>
    ''' Columns 0 to 2 receive team, squad count and competition name from ListarNumJugadores.
    ''' </summary>
    Public Sub PonerCabecerarNumJugadores(ByVal dataGrid As DataGridView)
        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True
        dataGrid.ColumnCount = 4
        dataGrid.Columns(0).HeaderText = "Equipo"
        dataGrid.Columns(1).HeaderText = "Jugadores en Plantilla"
        dataGrid.Columns(2).HeaderText = "Competición"
        dataGrid.Columns(3).HeaderText = ""
        dataGrid.Columns(0).Width = 230
        dataGrid.Columns(1).Width = 230
        dataGrid.Columns(2).Width = 210
        dataGrid.Columns(3).Width = 210

    End Sub

    ''' <summary>
    ''' Builds the editable grid for mode 2205. Column 1 (NPJ) is the value the user edits, and
    ''' columns 2 to 5 show the other summed statistics, locked. Column 6 keeps the hidden player id
    ''' and column 7 shows NPJ-a read-only. Columns 8 to 16 are hidden; column 12 among them keeps
    ''' the NPJ loaded from the database.
    ''' </summary>
    Public Sub PonerCabecerarJugadoresInt(ByVal dataGrid As DataGridView)
        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        ' The grid as a whole is made editable; single columns are then locked below.
        dataGrid.ReadOnly = False
        dataGrid.ColumnCount = 18
        dataGrid.Columns(0).HeaderText = "Jugador"
        dataGrid.Columns(1).HeaderText = "NPJ"
        dataGrid.Columns(2).HeaderText = "NGF"
        dataGrid.Columns(3).HeaderText = "NTA"
        dataGrid.Columns(4).HeaderText = "NTR"
        dataGrid.Columns(5).HeaderText = "NGEncajados"
        dataGrid.Columns(2).ReadOnly = True
        dataGrid.Columns(3).ReadOnly = True
        dataGrid.Columns(4).ReadOnly = True
        dataGrid.Columns(5).ReadOnly = True
        dataGrid.Columns(6).HeaderText = "idJugador"
        dataGrid.Columns(7).HeaderText = "NPJ-a"
        dataGrid.Columns(8).HeaderText = "NGF-a"
        dataGrid.Columns(9).HeaderText = "NTA-a"
        dataGrid.Columns(10).HeaderText = "NTR-a"
        dataGrid.Columns(11).HeaderText = "NGEncajados-a"
        dataGrid.Columns(12).HeaderText = "NPJ Original"
        dataGrid.Columns(17).HeaderText = "idEquipo Seleccion"
        dataGrid.Columns(0).Width = 230
        dataGrid.Columns(1).Width = 120
        dataGrid.Columns(2).Width = 120
        dataGrid.Columns(3).Width = 120
        dataGrid.Columns(4).Width = 120
        dataGrid.Columns(5).Width = 120
        dataGrid.Columns(6).Width = 120
        dataGrid.Columns(7).Width = 120
        dataGrid.Columns(17).Width = 120
        dataGrid.Columns(6).Visible = False
        dataGrid.Columns(7).Visible = True
        dataGrid.Columns(7).ReadOnly = True
        dataGrid.Columns(8).Visible = False
        dataGrid.Columns(9).Visible = False
        dataGrid.Columns(10).Visible = False
        dataGrid.Columns(11).Visible = False
        dataGrid.Columns(12).Visible = False
        dataGrid.Columns(13).Visible = False
        dataGrid.Columns(14).Visible = False
        dataGrid.Columns(15).Visible = False
        dataGrid.Columns(16).Visible = False
    End Sub

    ''' <summary>
    ''' Layout for ListarJugadoresSinTrayectoria, which writes team, player and player id into
    ''' columns 0 to 2.
    ''' </summary>
    Public Sub PonerCabeceraJugadoresSinTrayectoria(ByVal dataGrid As DataGridView)
        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = True
        dataGrid.ColumnCount = 4
        dataGrid.Columns(0).HeaderText = "Equipo"
        dataGrid.Columns(1).HeaderText = "Jugador"
        dataGrid.Columns(2).HeaderText = "idJugador"
        dataGrid.Columns(0).Width = 210
        dataGrid.Columns(1).Width = 230
        dataGrid.Columns(2).Width = 230
        dataGrid.Columns(3).Width = 200

    End Sub


    ''' <summary>
    ''' For one competition, joins team seasons to teams ordered by team name. For each row it calls
    ''' three helpers for president name, coach name and squad size, so the cost grows with the
    ''' number of teams.
    ''' </summary>
    Public Sub ListarEquiposCompe_Chk(ByVal dgvPal As DataGridView, ByVal idCompe As Integer)
        Dim rsPal As Recordset
        Dim sql As String
        Dim idtemp As String

        idtemp = Mdl_Funciones.GetidTemporada(idCompe)
        sql = "SELECT EQT.idEquipo, EQT.Temporada, EQU.nbEquipo, EQU.idEntrenador, EQU.idPresidente " & _
        " FROM EquiposTemporadas EQT, Equipos EQU"
        sql &= " WHERE idCompe = " & Trim(idCompe)
        sql &= " AND  EQT.idEquipo = EQU.idEquipo"
        sql &= " ORDER BY EQU.nbEquipo"
        rsPal = New Recordset
        rsPal.Open(sql, bdMySQL)
        dgvPal.Rows.Clear()
        Do While Not rsPal.EOF
            dgvPal.Rows.Add()
            dgvPal(0, dgvPal.RowCount - 1).Value = Trim(rsPal.Fields("nbEquipo").Value)
            dgvPal(1, dgvPal.RowCount - 1).Value = GetnbPresidente(rsPal.Fields("idPresidente").Value)
            dgvPal(2, dgvPal.RowCount - 1).Value = GetnbEntrenador(rsPal.Fields("idEntrenador").Value)
            ' The squad count is taken for this idCompe, so a team in several competitions shows
            ' only this competition's figure.
            dgvPal(3, dgvPal.RowCount - 1).Value = GetNumeroJugadoresPlantilla(rsPal.Fields("idEquipo").Value, idCompe)
            rsPal.MoveNext()

        Loop
        rsPal.Close()
        rsPal = Nothing
    End Sub

    ''' <summary>
    ''' Lists teams from the competitions returned by GetListaCompeticionesFichas that also meet
    ''' sCond. Only team columns are selected, so DISTINCT collapses a team that appears in several
    ''' of those competitions into one row.
    ''' </summary>
    Public Sub ListarEquiposFichas(ByVal dgvpal As DataGridView, ByVal sCond As String, ByVal idDeporte As Short)
        Dim rsPal As Recordset
        Dim sql As String
        Dim listCompeticiones As String

        listCompeticiones = GetListaCompeticionesFichas()

        sql = "SELECT DISTINCT EQT.idEquipo, EQU.nbEquipo, EQU.Pais, EQU.idEquipoElvitra, EQU.idEquipoGsm " & _
        "FROM EquiposTemporadas EQT, Equipos EQU"
        ' The list is spliced into IN(...) as text, so it must already be a comma-separated list
        ' of ids.
        sql &= " WHERE idCompe IN (" & listCompeticiones & ")"
        sql &= " AND EQT.idEquipo = EQU.idEquipo"
        sql &= " AND " & sCond
        sql &= " ORDER BY nbEquipo"

        rsPal = New Recordset
        rsPal.Open(sql, bdMySQL)
        dgvpal.Rows.Clear()
        Do While Not rsPal.EOF
            dgvpal.Rows.Add()
            dgvpal(0, dgvpal.RowCount - 1).Value = Trim(rsPal.Fields("nbEquipo").Value)
            dgvpal(1, dgvpal.RowCount - 1).Value = Trim(rsPal.Fields("Pais").Value)
            dgvpal(2, dgvpal.RowCount - 1).Value = Trim(rsPal.Fields("idEquipo").Value)
            dgvpal(3, dgvpal.RowCount - 1).Value = Trim(rsPal.Fields("idEquipoElvitra").Value)
            dgvpal(4, dgvpal.RowCount - 1).Value = Trim(rsPal.Fields("idEquipoGsm").Value)
            rsPal.MoveNext()
        Loop
        rsPal.Close()
        rsPal = Nothing

    End Sub

    ''' <summary>
    ''' Finds sport-1 players on the competition's teams whose id never appears as idProtagonista in
    ''' Palmares_Trayectoria, sorted by team and then player.
    ''' </summary>
    Public Sub ListarJugadoresSinTrayectoria(ByVal dgvpal As DataGridView, ByVal idCompe As Integer)
        Dim rsPal As Recordset
        Dim sql As String
        Dim ListEquipos As String

        ListEquipos = GetListaEquiposCompeticion(idCompe)

        sql = "SELECT JUG.idJugador,JUG.nbJugador, JUG.idEquipo, EQU.nbEquipo" & _
        " FROM Jugadores JUG, Equipos EQU "
        ' The correlated NOT EXISTS drops a player as soon as a single trajectory row refers to
        ' him.
        sql &= " WHERE  NOT EXISTS(SELECT DISTINCT(PAT.idProtagonista) FROM Palmares_Trayectoria PAT WHERE PAT.idProtagonista = JUG.idJugador)"
        sql &= " AND JUG.idEquipo = EQU.idEquipo"
        sql &= " AND JUG.idDeporte = 1" & " AND JUG.idEquipo IN (" & ListEquipos & ")"
        sql &= " ORDER BY EQU.nbEquipo, JUG.nbJugador"

        rsPal = New Recordset
        rsPal.Open(sql, bdMySQL)
        dgvpal.Rows.Clear()
        Do While Not rsPal.EOF
            dgvpal.Rows.Add()
            dgvpal(0, dgvpal.RowCount - 1).Value = Trim(rsPal.Fields("nbEquipo").Value)
            dgvpal(1, dgvpal.RowCount - 1).Value = Trim(rsPal.Fields("nbJugador").Value)
            dgvpal(2, dgvpal.RowCount - 1).Value = Trim(rsPal.Fields("idJugador").Value)
            rsPal.MoveNext()
        Loop
        rsPal.Close()
        rsPal = Nothing

    End Sub

    ''' <summary>
    ''' Walks every team-competition pair in the fichas competitions. It keeps pairs whose squad
    ''' count is strictly above iNumero when TipoMasMenos is 1, and strictly below it for any other
    ''' value. With iNumero 20, a squad of exactly 20 is listed in neither case.
    ''' </summary>
    Public Sub ListarNumJugadores(ByVal dgvpal As DataGridView, ByVal TipoMasMenos As Short, ByVal iNumero As Short)
        Dim rsPal As Recordset
        Dim NumJugadores As Short
        Dim ListCompeticiones As String

        ListCompeticiones = GetListaCompeticionesFichas()

        sql = "SELECT EQT.idEquipo, EQT.idCompe, EQU.nbEquipo, COM.nbCompe" & _
        " FROM EquiposTemporadas EQT, Equipos EQU, Competiciones COM"
        sql &= " WHERE EQT.idCompe IN(" & ListCompeticiones & ")"
        sql &= " AND EQT.idEquipo= EQU.idEquipo"
        sql &= " AND COM.idCompe = EQT.idCompe"
        sql &= " ORDER BY nbEquipo, nbCompe"


        rsPal = New Recordset
        rsPal.Open(sql, bdMySQL)
        dgvpal.Rows.Clear()
        Do While Not rsPal.EOF
            ' The count is fetched for every pair before filtering, so the work grows with all
            ' pairs, not with the rows shown.
            NumJugadores = GetNumeroJugadoresPlantilla(rsPal.Fields("idEquipo").Value, rsPal.Fields("idCompe").Value)
            If TipoMasMenos = 1 Then
                If NumJugadores > iNumero Then
                    dgvpal.Rows.Add()
                    dgvpal(0, dgvpal.RowCount - 1).Value = Trim(rsPal.Fields("nbEquipo").Value)
                    dgvpal(1, dgvpal.RowCount - 1).Value = Trim(NumJugadores)
                    dgvpal(2, dgvpal.RowCount - 1).Value = Trim(rsPal.Fields("nbCompe").Value)
                End If
            Else
                If NumJugadores < iNumero Then
                    dgvpal.Rows.Add()
                    dgvpal(0, dgvpal.RowCount - 1).Value = Trim(rsPal.Fields("nbEquipo").Value)
                    dgvpal(1, dgvpal.RowCount - 1).Value = Trim(NumJugadores)
                    dgvpal(2, dgvpal.RowCount - 1).Value = Trim(rsPal.Fields("nbCompe").Value)
                End If

            End If
            rsPal.MoveNext()
        Loop
        rsPal.Close()
        rsPal = Nothing

    End Sub

    ''' <summary>
    ''' Loads the players of one team in one competition into the 18-column grid from
    ''' PonerCabecerarJugadoresInt. Each statistic comes from GetSumEstadisticaJugador. NPJ, NTA,
    ''' NTR and NGC are also copied into hidden columns 12, 14, 15 and 16.
    ''' </summary>
    Public Sub ListarJugadoresInt(ByVal dgvpal As DataGridView, ByVal idCompe As Integer, ByVal idEquipo As Integer)
        Dim rsPal As Recordset
        Dim Calc As String


        Mdl_Globales.sql = "SELECT JUT.idJugador, JUG.nbJugador FROM JugadoresTemporadas JUT, Jugadores JUG"
        Mdl_Globales.sql &= " WHERE JUT.idCompe = " & Trim(idCompe)
        Mdl_Globales.sql &= " AND JUT.idEquipo = " & Trim(idEquipo)
        Mdl_Globales.sql &= " AND JUT.idJugador =  JUG.idJugador"
        Mdl_Globales.sql &= " ORDER BY nbJugador"

        rsPal = New Recordset
        rsPal.Open(Mdl_Globales.sql, bdMySQL)
        dgvpal.Rows.Clear()
        Do While Not rsPal.EOF
            dgvpal.Rows.Add()
            dgvpal(0, dgvpal.RowCount - 1).Value = Trim(rsPal.Fields("nbJugador").Value)
            Calc = GetSumEstadisticaJugador(rsPal.Fields("idJugador").Value, "NPJ")
            ' '-1' from the helper is shown as 0, which keeps the cell numeric so
            ' ComprobarJugadoresInt accepts it. For example, a player with no NPJ result gets 0 in
            ' columns 1 and 12.
            If Calc = "-1" Then Calc = 0
            dgvpal(1, dgvpal.RowCount - 1).Value = Calc
            ' Column 12 keeps the NPJ as loaded. It is the baseline against which
            ' ComprobarJugadoresInt and ActualizarDatosInternacionalidades compare the edited
            ' column 1.
            dgvpal(12, dgvpal.RowCount - 1).Value = Calc
            Calc = GetSumEstadisticaJugador(rsPal.Fields("idJugador").Value, "NGF")
            If Calc = "-1" Then Calc = 0
            dgvpal(2, dgvpal.RowCount - 1).Value = Calc
            Calc = GetSumEstadisticaJugador(rsPal.Fields("idJugador").Value, "NTA")
            If Calc = "-1" Then Calc = 0
            dgvpal(3, dgvpal.RowCount - 1).Value = Calc
            dgvpal(14, dgvpal.RowCount - 1).Value = Calc
            Calc = GetSumEstadisticaJugador(rsPal.Fields("idJugador").Value, "NTR")
            If Calc = "-1" Then Calc = 0
            dgvpal(4, dgvpal.RowCount - 1).Value = Calc
            dgvpal(15, dgvpal.RowCount - 1).Value = Calc
            Calc = GetSumEstadisticaJugador(rsPal.Fields("idJugador").Value, "NGC")
            If Calc = "-1" Then Calc = 0
            dgvpal(5, dgvpal.RowCount - 1).Value = Calc
            dgvpal(16, dgvpal.RowCount - 1).Value = Calc
            dgvpal(6, dgvpal.RowCount - 1).Value = Trim(rsPal.Fields("idJugador").Value)
            ' Columns 7 to 11 hold GetDatosCompeGenerica results for this player and team; column
            ' 7 (NPJ-a) feeds both the check and the saved value.
            dgvpal(7, dgvpal.RowCount - 1).Value = GetDatosCompeGenerica(rsPal.Fields("idJugador").Value, idEquipo, "NPJ")
            dgvpal(8, dgvpal.RowCount - 1).Value = GetDatosCompeGenerica(rsPal.Fields("idJugador").Value, idEquipo, "NGF")
            dgvpal(9, dgvpal.RowCount - 1).Value = GetDatosCompeGenerica(rsPal.Fields("idJugador").Value, idEquipo, "NTA")
            dgvpal(10, dgvpal.RowCount - 1).Value = GetDatosCompeGenerica(rsPal.Fields("idJugador").Value, idEquipo, "NTR")
            dgvpal(11, dgvpal.RowCount - 1).Value = GetDatosCompeGenerica(rsPal.Fields("idJugador").Value, idEquipo, "NGC")
            rsPal.MoveNext()
        Loop
        rsPal.Close()
        rsPal = Nothing

    End Sub

    ''' <summary>
    ''' Save handler for mode 2205. Validation must pass before any write, because
    ''' ActualizarDatosInternacionalidades converts cells with CInt. On failure the message is shown
    ''' and nothing is written.
    ''' </summary>
    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Dim resultado As String
        Select Case iFormatoProcedencia
            Case 2205
                resultado = ComprobarJugadoresInt()
                If resultado <> "" Then
                    MsgBox(resultado, MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                Else
                    Me.Cursor = Cursors.WaitCursor
                    ActualizarDatosInternacionalidades()
                    Me.Cursor = Cursors.Default
                    MsgBox("Datos Actualizados", MsgBoxStyle.Information, "Atención")
                    ' Disabled after saving; picking a team again in cbEqu reloads the grid and
                    ' enables it.
                    btnAceptar.Enabled = False
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Returns an empty string when the grid passes, otherwise the text to show. The first pass
    ''' collects every non-numeric cell in columns 1 to 5 as 'player(header)' lines. The count check
    ''' runs only when all those cells are numeric.
    ''' </summary>
    Function ComprobarJugadoresInt() As String
        Dim i As Short
        Dim j As Short
        Dim listerrores As String
        Dim error_final As String

        listerrores = ""
        error_final = ""

        For i = 0 To dgvInfo.RowCount - 1
            ' Columns 1 to 5 are the visible statistic columns; column 0 holds the name and is not
            ' checked.
            For j = 1 To 5
                If IsNumeric(dgvInfo(j, i).Value) = False Then
                    If listerrores = "" Then listerrores = "Hay datos no numericos: " & Chr(13) & Chr(10)
                    listerrores = listerrores + dgvInfo(0, i).Value + "(" + dgvInfo.Columns(j).HeaderText + ")" + vbCr + vbLf
                End If

            Next
        Next


        'SIGUIENTE COMPROBACION
        If listerrores <> "" Then
            error_final = listerrores
        Else
            For i = 0 To dgvInfo.RowCount - 1
                ' And binds tighter than Or, so this reads (NPJ-a = 0 And NPJ < original) Or NPJ <
                ' original - NPJ-a. When NPJ-a is 0 both sides test the same thing, so a row fails
                ' when the edited NPJ falls below original minus NPJ-a. Example: with original 10
                ' and NPJ-a 3, entering 6 fails and 7 passes.
                If CInt(dgvInfo(7, i).Value) = 0 And CInt(dgvInfo(1, i).Value) < CInt(dgvInfo(12, i).Value) Or CInt(dgvInfo(1, i).Value) < (CInt(dgvInfo(12, i).Value) - CInt(dgvInfo(7, i).Value)) Then
                    listerrores = "ERROR!!! Jugador: " & Trim(dgvInfo(0, i).Value) & ". Estas intentando poner menos NPJ de los que hay registrados en la B.D: en los que ha jugado minutos. Comprueba en Jugador Selección los partidos que ha jugado. Se le asigna el NPJ Original"
                    ' The offending cell is reset to the loaded value and the loop stops, so only
                    ' the first failing row is reported. The reset row then equals column 12, and
                    ' a later save skips it.
                    dgvInfo(1, i).Value = dgvInfo(12, i).Value
                    Exit For
                End If
            Next
            If listerrores <> "" Then
                error_final = listerrores
            End If
        End If
        ComprobarJugadoresInt = error_final
    End Function

    ''' <summary>
    ''' Writes one summary row into Palmares_Jugadores for each player whose column 1 differs from
    ''' column 12; unchanged rows are skipped.
    ''' </summary>
    Sub ActualizarDatosInternacionalidades()
        Dim i, NPJT As Short
        Dim rsJugador As Recordset
        Dim sql, Idtemp As String

        Idtemp = ""

        For i = 0 To dgvInfo.RowCount - 1
            If CInt(dgvInfo(1, i).Value) <> CInt(dgvInfo(12, i).Value) Then
                ' The stored NPJ adds the edit's difference to NPJ-a. Example: original 10, NPJ-a
                ' 3 and entered 12 give NPJT = 12 - 10 + 3 = 5.
                NPJT = CInt(dgvInfo(1, i).Value) - CInt(dgvInfo(12, i).Value) + CInt(dgvInfo(7, i).Value)
                ' The row is keyed by idTipoProtagonista 6, the player id, idCompeUnico -2 and
                ' Year -1. A new row is created with the same key values, so a later save finds
                ' and updates it instead of adding another.
                sql = "SELECT * FROM Palmares_Jugadores WHERE idTipoProtagonista = 6"
                sql &= " AND idProtagonista = " & Trim(dgvInfo(6, i).Value)
                sql &= " AND idCompeUnico = " & Trim(-2)
                sql &= " AND Year = " & Trim(-1)
                rsJugador = New Recordset
                ' Cursor type 2 (adOpenDynamic) and lock type 3 (adLockOptimistic) make the
                ' recordset updatable, which the field assignments and Update require.
                rsJugador.Open(sql, bdMySQL, 2, 3)
                If Not rsJugador.EOF Then
                    rsJugador.Fields("NPJ").Value = NPJT
                Else
                    ' With no matching row, a new one is added holding the key fields, fixed
                    ' defaults and NPJT; every other statistic is stored as -1.
                    rsJugador.AddNew()
                    rsJugador.Fields("idTipoProtagonista").Value = 6
                    rsJugador.Fields("idProtagonista").Value = CInt(Trim(dgvInfo(6, i).Value))
                    rsJugador.Fields("idTitulo").Value = 0
                    rsJugador.Fields("idCompeUnico").Value = -2
                    rsJugador.Fields("Year").Value = -1
                    rsJugador.Fields("Pais").Value = "ZZZ"
                    rsJugador.Fields("idEquipo").Value = GetIdEquipoSeleccion(CInt(Trim(dgvInfo(6, i).Value)), Idtemp)
                    rsJugador.Fields("idEquipoElvitra").Value = 0
                    rsJugador.Fields("ExtraInfo").Value = ""
                    rsJugador.Fields("UsrModif").Value = UsrModif
                    rsJugador.Fields("idCompeElvitra").Value = 0

                    rsJugador.Fields("NPJ").Value = NPJT
                    rsJugador.Fields("NGF").Value = -1
                    rsJugador.Fields("NGC").Value = -1
                    rsJugador.Fields("NTA").Value = -1
                    rsJugador.Fields("NTR").Value = -1
                    rsJugador.Fields("NMJ").Value = -1
                    rsJugador.Fields("NMT").Value = -1
                    rsJugador.Fields("NMS").Value = -1
                    rsJugador.Fields("NAG").Value = -1
                    rsJugador.Fields("NRT").Value = -1
                    rsJugador.Fields("NRP").Value = -1
                    rsJugador.Fields("NTP").Value = -1
                    rsJugador.Fields("NPB").Value = -1
                    rsJugador.Fields("NDE").Value = -1
                    rsJugador.Fields("NIN").Value = -1
                    rsJugador.Fields("NPA").Value = -1
                    rsJugador.Fields("NFC").Value = -1
                    rsJugador.Fields("NFF").Value = -1
                    rsJugador.Fields("NPC").Value = -1
                    rsJugador.Fields("NPF").Value = -1
                    rsJugador.Fields("NVC").Value = -1
                    rsJugador.Fields("NVE").Value = -1
                    rsJugador.Fields("NPT").Value = -1

                End If
                ' Update commits either the changed NPJ or the new row, and the recordset is
                ' closed before the next player.
                rsJugador.Update()
                rsJugador.Close()
                rsJugador = Nothing
            End If
        Next

    End Sub
End Class
